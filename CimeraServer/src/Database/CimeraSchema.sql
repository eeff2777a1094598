-- Schema of a Cimera database (SQLite). The server runs this script and CimeraSeed.sql, and
-- stores the objects of CimeraStarterObjects.xml, when a database listed in CimeraDB.config has
-- no file yet. Objects are kept in their serialized text form (SerializedObject.ToString) in the
-- Data columns; the other columns are what the server looks objects up by.

CREATE TABLE DBInfo (
    SchemaLevel   INTEGER NOT NULL,
    CacheLevel    INTEGER NOT NULL
);

-- Metadata and security cache objects: item types, buckets, lifecycles, statuses, links,
-- valid links, users, groups, roles. A deleted object keeps its row (IsDeleted = 1) so that
-- GetCacheUpdates can report it to caches below its level.
CREATE TABLE CacheObjects (
    ObjectID      TEXT PRIMARY KEY,
    ClassName     TEXT NOT NULL,
    Name          TEXT,
    CacheLevel    INTEGER NOT NULL,
    IsDeleted     INTEGER NOT NULL DEFAULT 0,
    Data          TEXT
);

-- Logon data of each user. PasswordKey is SecurityServices.GetKeyFromPassword of the password;
-- Privileges is the user's MemberPrivileges.
CREATE TABLE UserSecurity (
    UserObjectID  TEXT PRIMARY KEY,
    Userid        TEXT NOT NULL UNIQUE,
    PasswordKey   TEXT,
    IsAdministrator INTEGER NOT NULL DEFAULT 0,
    IsEnabled     INTEGER NOT NULL DEFAULT 1,
    Privileges    TEXT
);

-- Items (CI stems, versions and non-versionable CIs).
CREATE TABLE Items (
    ObjectID      TEXT PRIMARY KEY,
    ClassName     TEXT NOT NULL,
    ItemType      TEXT,
    Bucket        TEXT,
    StemObjectID  TEXT,
    Data          TEXT NOT NULL
);
CREATE INDEX Items_ItemType ON Items (ItemType);
CREATE INDEX Items_Stem ON Items (StemObjectID);

-- Links between items.
CREATE TABLE ItemLinks (
    ObjectID       TEXT PRIMARY KEY,
    SourceObjectID TEXT NOT NULL,
    TargetObjectID TEXT NOT NULL,
    ValidLinkKey   TEXT,
    Data           TEXT
);
CREATE INDEX ItemLinks_Source ON ItemLinks (SourceObjectID);
CREATE INDEX ItemLinks_Target ON ItemLinks (TargetObjectID);

-- Items held for update by a session.
CREATE TABLE ItemLocks (
    ObjectID      TEXT PRIMARY KEY,
    SessionID     TEXT NOT NULL,
    UserObjectID  TEXT,
    LockedAt      TEXT
);

-- The transaction log: one row per change, read by history and audit queries.
CREATE TABLE TransactionLog (
    ID              INTEGER PRIMARY KEY AUTOINCREMENT,
    LoggedAt        TEXT NOT NULL,
    UserObjectID    TEXT,
    SessionID       TEXT,
    ActivityType    INTEGER NOT NULL,
    PrimaryObjectID TEXT,
    Data            TEXT
);
CREATE INDEX TransactionLog_Object ON TransactionLog (PrimaryObjectID);

-- Named number sequences (GetNextAvailableNumber and generated object IDs).
CREATE TABLE Counters (
    KeyName       TEXT PRIMARY KEY,
    NextNumber    INTEGER NOT NULL
);

-- Other stored objects: publishable items (queries, dashboards), scheduled jobs, security
-- profiles and external data sources, told apart by Kind.
CREATE TABLE StoredObjects (
    ObjectID      TEXT PRIMARY KEY,
    Kind          TEXT NOT NULL,
    ClassName     TEXT,
    OwnerObjectID TEXT,
    Data          TEXT
);
CREATE INDEX StoredObjects_Kind ON StoredObjects (Kind);
