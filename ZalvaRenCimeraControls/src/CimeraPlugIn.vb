''' <summary>
''' Abstract base for every plug-in kind. Each subclass supplies a description, and the base reports
''' the concrete runtime type name plus a category, found by testing which abstract plug-in subclass
''' the object derives from. Both category properties test the same subclasses in the same order and
''' return on the first match. A new plug-in kind therefore needs a case added to each list, placed
''' before the final CimeraPlugIn case.
''' </summary>
Public MustInherit Class CimeraPlugIn

    Public MustOverride Function GetDescription() As String

    Public ReadOnly Property Classname As String
        'this is the Namespace and ClassName combined e.g. My.Controls.DeleteTheModel
        Get
            ' GetType returns the runtime type, so this gives the concrete subclass's name and
            ' never CimeraPlugIn itself, since the class is MustInherit.
            Return Me.GetType.FullName.ToString
        End Get
    End Property

    Public ReadOnly Property PlugInType As String
        Get
            Const gblnIsTRUE As Boolean = True

            ' Select Case True evaluates each Case expression in order and takes the first one
            ' that equals True, which turns the chain into an ordered list of type tests.
            Select Case gblnIsTRUE
                Case TypeOf Me Is CimeraPlugInStandard
                    Return "CimeraPlugInStandard"
                Case TypeOf Me Is CimeraPlugInObjectAction
                    Return "CimeraPlugInObjectAction"
                Case TypeOf Me Is CimeraPlugInItemDisplay
                    Return "CimeraPlugInItemDisplay"
                Case TypeOf Me Is CimeraPlugInValidLinkAddItemsListAllowed
                    Return "CimeraPlugInValidLinkAddItemsListAllowed"
                Case TypeOf Me Is CimeraPlugInCustomAction
                    Return "CimeraPlugInCustomAction"
                Case TypeOf Me Is CimeraPlugInPreCreate
                    Return "CimeraPlugInPreCreate"
                Case TypeOf Me Is CimeraPlugInPostCreate
                    Return "CimeraPlugInPostCreate"
                Case TypeOf Me Is CimeraPlugInPreUpdate
                    Return "CimeraPlugInPreUpdate"
                Case TypeOf Me Is CimeraPlugInPostUpdate
                    Return "CimeraPlugInPostUpdate"
                Case TypeOf Me Is CimeraPlugInPreDelete
                    Return "CimeraPlugInPreDelete"
                Case TypeOf Me Is CimeraPlugInPostDelete
                    Return "CimeraPlugInPostDelete"

                ' Every plug-in is a CimeraPlugIn, so types outside the listed branches land here,
                ' such as a direct subclass of CimeraPlugInWithDiagnostics other than the
                ' ValidLink kind.
                Case TypeOf Me Is CimeraPlugIn
                    Return "CimeraPlugIn"
                Case Else
                    Return "Invalid Plugin Type"
            End Select

        End Get
    End Property

    Public ReadOnly Property PlugInTypeShort As String
        'this gives a shortened version of Plugintype, in a way more meaningful for us.
        Get
            Const gblnIsTRUE As Boolean = True

            ' Same tests and same order as PlugInType; only the returned labels differ, so keep
            ' both lists aligned.
            Select Case gblnIsTRUE
                Case TypeOf Me Is CimeraPlugInStandard
                    Return "Standard"
                Case TypeOf Me Is CimeraPlugInObjectAction
                    Return "Object Action"
                Case TypeOf Me Is CimeraPlugInItemDisplay
                    Return "Item Display Form Factory"
                Case TypeOf Me Is CimeraPlugInValidLinkAddItemsListAllowed
                    Return "ValidLink AddItems ListAllowed"
                Case TypeOf Me Is CimeraPlugInCustomAction
                    Return "Custom Action"
                Case TypeOf Me Is CimeraPlugInPreCreate
                    Return "Item Pre-Create"
                Case TypeOf Me Is CimeraPlugInPostCreate
                    Return "Item Post-Create"
                Case TypeOf Me Is CimeraPlugInPreUpdate
                    Return "Item Pre-Update"
                Case TypeOf Me Is CimeraPlugInPostUpdate
                    Return "Item Post-Update"
                Case TypeOf Me Is CimeraPlugInPreDelete
                    Return "Item Pre-Delete"
                Case TypeOf Me Is CimeraPlugInPostDelete
                    Return "Item Post-Delete"

                Case TypeOf Me Is CimeraPlugIn
                    Return "CimeraPlugInBase"
                Case Else
                    Return "Unknown Plugin Type"
            End Select
        End Get

    End Property

End Class
