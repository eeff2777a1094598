Imports ZalvaRen.Cimera.Common

''' <summary>
''' Edits and displays a property that names a link, with the link type fixed by the constructor and
''' passed to the picker. EditProperty preselects the link matching the trimmed name and writes back
''' the chosen link's name on OK. DisplayProperty opens the link editor read-only, or reports that
''' the name is unknown.
''' </summary>
Public Class PropertyEditor_Link
    Implements IEditProperty

    Private mLinkType As Link.LinkType

    Public Sub New(ByVal rLinkType As Link.LinkType)
        mLinkType = rLinkType
    End Sub

    Public Function EditProperty(ByVal rProp As PropString, ByRef rstrValue As String) As System.Windows.Forms.DialogResult Implements IEditProperty.EditProperty
        Dim zLink As Link
        Dim zLinksSelectedObjectList As LinkCollection
        Dim zDialogResult As DialogResult

        rstrValue.Trim()
        zLink = gzSession.Cache.Links.FindByName(rstrValue.Trim())
        ' The same collection holds the preselection (the matching link, if any) and, ByRef,
        ' receives the picker's result.
        zLinksSelectedObjectList = New LinkCollection
        If Not zLink Is Nothing Then
            zLinksSelectedObjectList.Add(zLink)
        End If
        zDialogResult = Form_Admin_SelectLNK.DisplayModal(Nothing, False, "Select Link", "Select Link", mLinkType, zLinksSelectedObjectList)
        If zDialogResult = Windows.Forms.DialogResult.OK Then
            ' Only on OK is the value replaced, using the name of the item at index 1 of the
            ' returned collection.
            rstrValue = zLinksSelectedObjectList(1).Name
        End If
        Return zDialogResult
    End Function

    Public Sub DisplayProperty(ByVal rProp As PropString, ByRef rstrValue As String) Implements IEditProperty.DisplayProperty
        Dim zLink As Link

        zLink = gzSession.Cache.Links.FindByName(rstrValue)
        ' An unknown name produces a message, and the method returns without opening the editor.
        If zLink Is Nothing Then
            MsgBox("Link '" & rstrValue & "' not found", vbOKOnly, "Display Link")
            Return
        End If
        Form_LinkEditor.Display(zLink, DisplayMode.Display)
    End Sub

    Public Function ShowDisplayInEditMode() As Boolean Implements IEditProperty.ShowDisplayInEditMode
        Return True
    End Function
End Class
