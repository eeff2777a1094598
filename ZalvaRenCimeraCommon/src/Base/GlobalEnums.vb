''' <summary>
''' How much of an item a request asks for, from the ID alone up to everything for update.
''' </summary>
Public Enum ge_CIDetail
    None = 0
    ID
    Minimum
    Summary
    Standard
    BasicPlus
    BasicWithLinks
    AllFields
    Full
    FullForUpdate
End Enum

''' <summary>
''' How much of a link a request asks for.
''' </summary>
Public Enum ge_CILinkDetail
    Standard = 0
    Editable
    ExpandedLink
End Enum

''' <summary>
''' The basic kinds of object that fields, display items and links attach to.
''' </summary>
Public Enum ge_BasicObjectType
    CIObject = 0
    CIVersion
    CIType
    RelationshipType
End Enum

''' <summary>
''' A setting that is on, off, or left to the default.
''' </summary>
Public Enum ge_TriState
    useDefault = 0
    yes
    no
End Enum
