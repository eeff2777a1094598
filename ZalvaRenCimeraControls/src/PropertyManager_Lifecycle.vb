' Builds the property group for a lifecycle with Name, Description and Id entries, each backed by
' a change handler here. Each handler validates the proposed text and writes it to the lifecycle
' only if it passes, otherwise returning the error for PropString to raise. Name and Description
' are read-only in Display mode, and Id is editable only in Create mode. A successful name change
' raises IdentityChanged.
#Region "Class 'PropertyManager_Lifecycle'"
Public Class PropertyManager_Lifecycle : Inherits PropertyManager

    Private mLifecycle As Common.LifeCycle
    Delegate Sub IdentityChangedEventHandler()
    Public Event IdentityChanged As IdentityChangedEventHandler

    Sub New(ByVal rLifecycle As Common.LifeCycle, ByVal rMode As DisplayMode)
        MyBase.New("Lifecycle", rMode)
        mLifecycle = rLifecycle
        ' The trailing numbers are the maximum lengths: 50 for the name, 250 for the description
        ' and 50 for the Id.
        PropertyGroup.Properties.Add(New PropString("Name", mLifecycle.Name, "", (Mode = DisplayMode.Display), HelpTextElement.LCY_Name, AddressOf NameChanged, 50))
        PropertyGroup.Properties.Add(New PropString("Description", mLifecycle.Description, "", (Mode = DisplayMode.Display), HelpTextElement.LCY_Description, AddressOf DescriptionChanged, 250))
        PropertyGroup.Properties.Add(New PropString("Id", mLifecycle.ObjectID, "", (Mode <> DisplayMode.Create), HelpTextElement.LCY_Id, AddressOf IdChanged, 50))
    End Sub

    Function IdChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        ' The Id is upper-cased before validation, so "abc" is checked and stored as "ABC".
        rProposedValue = rProposedValue.ToUpper

        Dim zErr As String = Common.LifeCycle.ValidateObjectId(rProposedValue)
        If zErr <> "" Then
            Return zErr
        Else
            mLifecycle.SetObjectID(rProposedValue)
            Return ""
        End If
    End Function

    Function NameChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim zErr As String = Common.CacheObject.ValidateName(rProposedValue)
        If zErr <> "" Then
            Return zErr
        ElseIf Not Common.LifeCycle.IsNameUnique(rProposedValue, mLifecycle.ObjectID, CimeraGlobal.gzSession.Cache) Then
            Return "Name is already in use"
        Else
            mLifecycle.Name = rProposedValue
            ' IdentityChanged is raised only after a name change is accepted, and never for Id or
            ' Description changes.
            RaiseEvent IdentityChanged()
            Return ""
        End If
    End Function

    Function DescriptionChanged(ByVal rProp As Prop, ByVal rProposedValue As String) As String
        Dim zErr As String = Common.CacheObject.ValidateDescription(rProposedValue)
        If zErr <> "" Then
            Return zErr
        Else
            mLifecycle.Description = rProposedValue
            Return ""
        End If
    End Function

End Class
#End Region
