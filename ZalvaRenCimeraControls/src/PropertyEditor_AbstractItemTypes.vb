Imports ZalvaRen.Cimera.Common

''' <summary>
''' Edits a property holding a list of item type names. The names are converted to keys, the
''' multi-select dialog is opened, and the chosen keys are converted back to names. The item type
''' identified by ItemTypeObjectId is used to exclude its relatives from the choices.
''' </summary>
Public Class PropertyEditor_AbstractItemTypes
    Implements IEditProperty

    Public ItemTypeObjectId As String

    Public Sub New(ByVal rItemTypeObjectId As String)
        Me.ItemTypeObjectId = rItemTypeObjectId
    End Sub

    Public Function EditProperty(ByVal rProp As PropString, ByRef rstrValue As String) As System.Windows.Forms.DialogResult Implements IEditProperty.EditProperty
        Dim zITYKL As KeyList
        Dim zDescendents As KeyList
        Dim zExcludedList As KeyList
        Dim zDialogResult As DialogResult

        ' The current names become the preselection, and the same KeyList is passed ByRef so that
        ' it receives the result.
        zITYKL = gzSession.Cache.CITypes.RawItemTypes.FindByNames(rstrValue).KeyList
        zExcludedList = Nothing
        ' For a cached item type, the descendants and exclusive ancestors are merged with
        ' AddIfNotPresent so that a key found in both appears once. For an item type not in the
        ' cache, the exclusion list stays Nothing.
        If gzSession.Cache.CITypes.Exists(ItemTypeObjectId) Then
            zDescendents = gzSession.Cache.CITypes.GetDescendents(ItemTypeObjectId)
            zExcludedList = gzSession.Cache.CITypes.GetAncestorsExclusive(ItemTypeObjectId)
            zDescendents.AddIfNotPresent(zExcludedList)
            zExcludedList = zDescendents
        End If

        zDialogResult = Form_SelectMultipleItemTypes.DisplayModal(ItemTypes.ItemTypeCategoryFlags.Abstract Or ItemTypes.ItemTypeCategoryFlags.Unversioned Or ItemTypes.ItemTypeCategoryFlags.Versioned, zExcludedList, True, "Select supplemental Item Types", "Select supplemental Item Types", zITYKL)

        If zDialogResult = Windows.Forms.DialogResult.OK Then
            ' rstrValue is rewritten only on OK, from the returned keys, which the dialog was told
            ' to keep in selection order.
            rstrValue = gzSession.Cache.CITypes.RawItemTypes.GetNames(zITYKL).ToString
        End If

        Return zDialogResult
    End Function

    Public Sub DisplayProperty(ByVal rProp As PropString, ByRef rstrValue As String) Implements IEditProperty.DisplayProperty
        Form_StringEditor.DisplayModal(rProp, rstrValue, True)
    End Sub

    Public Function ShowDisplayInEditMode() As Boolean Implements IEditProperty.ShowDisplayInEditMode
        Return True
    End Function
End Class
