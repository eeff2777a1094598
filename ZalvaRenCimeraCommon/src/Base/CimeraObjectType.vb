''' <summary>
''' The kind of object an object ID names, from its prefix (see StringExtensions).
''' PublishableItem stands for both Query and Dashboard.
''' </summary>
Public Enum CimeraObjectType
    Unknown = 0
    CI
    CIStem
    CIVersion
    ItemType
    FieldDef
    User
    Group
    Role
    Bucket
    Status
    LifeCycle
    Link
    ValidLink
    CILink
    SecurityProfile
    Query
    Dashboard
    PublishableItem
    ExternalDataSource
    ScheduledJob
    FileAttachment
End Enum
