-- The starter content of a new Cimera database, run after CimeraSchema.sql: its schema and
-- cache levels, and the logon of the administrator, userid ADMIN with password admin
-- (PasswordKey is SecurityServices.GetKeyFromPassword("admin")). The server gives the
-- administrator its User object. Change the password after the first logon.

INSERT INTO DBInfo (SchemaLevel, CacheLevel) VALUES (1, 0);

INSERT INTO UserSecurity (UserObjectID, Userid, PasswordKey, IsAdministrator, IsEnabled)
VALUES ('USR:ADMIN', 'ADMIN', 'jGl25bVBBBW96Qi9Te4V37Fnqchz/Eu4qB9vKrRIqRg=', 1, 1);
