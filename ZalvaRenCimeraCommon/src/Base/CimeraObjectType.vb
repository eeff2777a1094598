''' <summary>
''' The kind of object an object ID names, from its prefix (see StringExtensions).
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
    PublishableItem
    ExternalDataSource
    ScheduledJob
    FileAttachment
End Enum
