Imports ZalvaRen.Cimera.Common

''' <summary>
''' Edits and displays the parent (container) item type of an item type. The picker is limited by
''' category flags derived from Versionable. It also excludes the item type's descendants and the
''' root type, so neither can be chosen as the parent. DisplayProperty looks up a single name and
''' opens the item type editor read-only.
''' </summary>
Public Class PropertyEditor_ParentItemType
    Implements IEditProperty

    Public ItemTypeObjectId As String
    Public Versionable As Boolean

    Public Sub New(ByVal rItemTypeObjectId As String, ByVal rVersionable As Boolean)
        Me.ItemTypeObjectId = rItemTypeObjectId
        Me.Versionable = rVersionable
    End Sub

    Public Function EditProperty(ByVal rProp As PropString, ByRef rstrValue As String) As System.Windows.Forms.DialogResult Implements IEditProperty.EditProperty
        Dim zITYCollection As ItemTypeCollection
        Dim zFlags As ItemTypes.ItemTypeCategoryFlags
        Dim zExcludedList As KeyList
        Dim zDialogResult As DialogResult

        zITYCollection = gzSession.Cache.CITypes.RawItemTypes.FindByNames(rstrValue)

        ' ClassDesign is always included, with Versioned or Unversioned added, so Versionable =
        ' False gives ClassDesign Or Unversioned.
        zFlags = ItemTypes.ItemTypeCategoryFlags.ClassDesign
        If Versionable Then
            zFlags = zFlags Or ItemTypes.ItemTypeCategoryFlags.Versioned
        Else
            zFlags = zFlags Or ItemTypes.ItemTypeCategoryFlags.Unversioned
        End If

        zExcludedList = gzSession.Cache.CITypes.GetDescendents(ItemTypeObjectId)
        ' The root type key joins the descendants in the exclusion list, so it is never offered as
        ' a container.
        zExcludedList.Add("TYP:$ROOT")
        zDialogResult = Form_Admin_SelectTYP.DisplayModal(zExcludedList, zFlags, True, "Select Container Item Type", "Select Container Item Type", zITYCollection)

        If zDialogResult = Windows.Forms.DialogResult.OK Then
            ' On OK, the keys of the returned collection are turned back into names to form the
            ' new value.
            rstrValue = gzSession.Cache.CITypes.RawItemTypes.GetNames(zITYCollection.KeyList).ToString
        End If

        Return zDialogResult
    End Function

    Public Sub DisplayProperty(ByVal rProp As PropString, ByRef rstrValue As String) Implements IEditProperty.DisplayProperty
        Dim zITY As ItemType

        ' Uses a single-name lookup, whereas EditProperty uses FindByNames.
        zITY = gzSession.Cache.CITypes.RawItemTypes.FindByName(rstrValue)
        If zITY Is Nothing Then
            MsgBox("Item Type '" & rstrValue & "' not found", vbOKOnly, "Display Parent Item Type")
            Return
        End If
        Form_ItemTypeEditor.Display(zITY, DisplayMode.Display)

    End Sub

    Public Function ShowDisplayInEditMode() As Boolean Implements IEditProperty.ShowDisplayInEditMode
        Return True
    End Function
End Class
