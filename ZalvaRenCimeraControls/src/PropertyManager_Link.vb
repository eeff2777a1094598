Imports ZalvaRen.Cimera.Common

''' <summary>
''' Builds the property list for a Link and writes accepted edits straight into that link. The
''' constructor adds one property per link field, each with a change callback. Each callback
''' validates the proposed value and returns an error text to reject it, or "" after updating mLink.
''' Accepted name changes raise IdentityChanged, and the Id can be edited only in Create mode.
''' </summary>
Public Class PropertyManager_Link
    Inherits PropertyManager

    Private mLink As Link
    Public LinkFieldsAndFormItems As FieldsAndFormItems

    Public Event IdentityChanged()

    Public Sub New(ByVal rLink As Link, ByVal rLinkFieldsAndFormItems As FieldsAndFormItems, ByVal rMode As DisplayMode)
        MyBase.New("Link", rMode)
        mLink = rLink
        LinkFieldsAndFormItems = rLinkFieldsAndFormItems
        ' The fourth argument is Mode = Display, so these text rows are read-only when the manager
        ' only displays the link.
        PropertyGroup.Properties.Add(New PropString("Name", mLink.Name, "", Mode = controls.DisplayMode.Display, HelpTextElement.LNK_Name, AddressOf NameChanged, 50, Nothing))
        PropertyGroup.Properties.Add(New PropString("Description", mLink.Description, "", Mode = controls.DisplayMode.Display, HelpTextElement.LNK_Description, AddressOf DescriptionChanged, 250, Nothing))
        PropertyGroup.Properties.Add(New PropNewSelectionListEnum(Of Link.LinkType)("Type", mLink.Type, Link.LinkType.ParentChild, True, HelpTextElement.LNK_LinkType, AddressOf LinkTypeChanged))
        PropertyGroup.Properties.Add(New PropString("Forward Text", mLink.ForwardText, "", Mode = controls.DisplayMode.Display, HelpTextElement.LNK_ForwardText, AddressOf ForwardTextChanged, 255, Nothing))
        PropertyGroup.Properties.Add(New PropString("Backward Text", mLink.BackwardText, "", Mode = controls.DisplayMode.Display, HelpTextElement.LNK_BackwardText, AddressOf BackwardTextChanged, 255, Nothing))
        If Mode = DisplayMode.Update Then
            ' This row appears only in Update mode, and it shows True when the link has at least
            ' one field.
            PropertyGroup.Properties.Add(New PropSelectionListBoolean("Fields defined on Link", (mLink.Fields.Count > 0), False, True, HelpTextElement.LNK_LinkFields, Nothing))
        End If
        ' The Id stays read-only in every mode except Create.
        PropertyGroup.Properties.Add(New PropString("Id", mLink.ObjectID, "", Not Mode = controls.DisplayMode.Create, HelpTextElement.LNK_Id, AddressOf IdChanged, 50, Nothing))
    End Sub

    Function IdChanged(rProp As Prop, rProposedValue As String) As String
        ' The value is uppercased before validation, so "abc" is checked and stored as "ABC".
        rProposedValue = rProposedValue.ToUpper()
        Dim zErrorString As String

        zErrorString = Link.ValidateObjectId(rProposedValue)
        If zErrorString <> "" Then
            Return zErrorString
        Else
            ' Stored through SetObjectID only after ValidateObjectId returns no error text.
            mLink.SetObjectID(rProposedValue)
            Return ""
        End If
    End Function

    Function NameChanged(rProp As Prop, rProposedValue As String) As String
        Dim zErrorString As String

        zErrorString = CacheObject.ValidateName(rProposedValue)
        If zErrorString <> "" Then
            Return zErrorString
        End If

        ' Runs only after the general name rules pass, and checks uniqueness against the cache
        ' with this link's own ID passed along.
        If Not Link.IsNameUnique(rProposedValue, mLink.ObjectID, gzSession.Cache) Then
            Return "Name is already in use"
        End If

        mLink.Name = rProposedValue
        ' Raised only after the new name is stored, so listeners see the updated name.
        RaiseEvent IdentityChanged()
        Return ""
    End Function

    Function DescriptionChanged(rProp As Prop, rProposedValue As String) As String
        Dim zErrorString As String

        zErrorString = CacheObject.ValidateDescription(rProposedValue)
        If zErrorString <> "" Then
            Return zErrorString
        End If
        mLink.Description = rProposedValue
        Return ""
    End Function

    Function LinkTypeChanged(rProp As Prop, rProposedValue As Link.LinkType) As String
        ' The value comes from the enum selection list and is stored without further checks, so
        ' the callback always returns "".
        mLink.Type = rProposedValue
        Return ""
    End Function

    Function ForwardTextChanged(rProp As Prop, rProposedValue As String) As String
        Dim zErrorString As String

        ' A non-empty error text rejects the value and leaves mLink.ForwardText unchanged.
        zErrorString = Link.ValidateForwardText(rProposedValue)
        If zErrorString <> "" Then
            Return zErrorString
        End If
        mLink.ForwardText = rProposedValue
        Return ""
    End Function

    Function BackwardTextChanged(rProp As Prop, rProposedValue As String) As String
        Dim zErrorString As String

        ' Follows the same pattern as the forward text: any error text rejects the value before
        ' mLink is touched.
        zErrorString = Link.ValidateBackwardText(rProposedValue)
        If zErrorString <> "" Then
            Return zErrorString
        End If
        mLink.BackwardText = rProposedValue
        Return ""
    End Function


End Class
