''' <summary>
''' How much of an item a request asks for. Each level holds everything of the levels below it,
''' so callers may compare levels (a detail below Updateable is raised to Updateable for an
''' update).
''' </summary>
Public Enum ge_CIDetail
    ''' <summary>Nothing of this kind of object.</summary>
    None = 0
    ''' <summary>The object ID.</summary>
    ID
    ''' <summary>ID, name and item type.</summary>
    Minimum
    ''' <summary>Minimum plus the basic fields (status, bucket, dates).</summary>
    Summary
    ''' <summary>Summary plus the fields the item type shows.</summary>
    Standard
    ''' <summary>Every field of the item.</summary>
    AllFields
    ''' <summary>AllFields plus the item's links.</summary>
    WithLinks
    ''' <summary>Everything a form needs to edit the item.</summary>
    Updateable
    ''' <summary>The whole item: fields, links, attachments and history.</summary>
    Full
    ''' <summary>The whole item, read for an update.</summary>
    FullForUpdate
    ''' <summary>What a form shows of the item before it is edited (Session.GetCI's default).</summary>
    Editable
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
''' The side of an item type that fields, display items and links belong to: the item itself,
''' its versions, or a relationship (link) item.
''' </summary>
Public Enum ge_BasicObjectType
    CIObject = 0
    CIVersion
    RelationshipType
End Enum

''' <summary>
''' A setting that is on, off, or left to the default.
''' </summary>
Public Enum ge_TriState
    useDefault = 0
    yes
    no
    Null = useDefault : [False] = no : [True] = yes
End Enum
