Imports ZalvaRen.Cimera.Common

''' <summary>
''' Edits and displays a property that names a lifecycle. EditProperty turns the trimmed name into
''' an object ID for preselection, opens the lifecycle picker and writes back the chosen name.
''' DisplayProperty looks the name up and opens the lifecycle editor read-only, or shows a message
''' when the lifecycle is not found.
''' </summary>
Public Class PropertyEditor_Lifecycle
    Implements IEditProperty

    Public Function EditProperty(ByVal rProp As PropString, ByRef rstrValue As String) As System.Windows.Forms.DialogResult Implements IEditProperty.EditProperty
        Dim zLifeCycle As LifeCycle
        Dim zLifeCycleObjectID As String
        Dim zLifeCyclesSelectedObjectList As LifeCycleCollection = Nothing
        Dim zDialogResult As DialogResult

        zLifeCycle = gzSession.Cache.LifeCycles.FindByName(rstrValue.Trim())

        ' Starts from an empty ID rather than Nothing, so the KeyList constructor still receives a
        ' string when no lifecycle matches the name.
        zLifeCycleObjectID = ""
        If Not zLifeCycle Is Nothing Then
            zLifeCycleObjectID = zLifeCycle.ObjectID
        End If

        zDialogResult = Form_Admin_SelectLCY.DisplayModal(Nothing, Nothing, New KeyList(zLifeCycleObjectID), False, "Select Lifecycle", "Select Lifecycle", zLifeCyclesSelectedObjectList)

        If zDialogResult = Windows.Forms.DialogResult.OK Then
            ' The picker fills the ByRef collection, and the name of the item at index 1 becomes
            ' the new value.
            rstrValue = zLifeCyclesSelectedObjectList(1).Name
        End If

        Return zDialogResult
    End Function

    Public Sub DisplayProperty(ByVal rProp As PropString, ByRef rstrValue As String) Implements IEditProperty.DisplayProperty
        Dim zLifeCycle As LifeCycle

        zLifeCycle = gzSession.Cache.LifeCycles.FindByName(rstrValue)

        ' When no lifecycle has this name, the user is told and the editor is not opened.
        If zLifeCycle Is Nothing Then
            MsgBox("Lifecycle '" & rstrValue & "' not found", vbOKOnly, "Display Lifecycle")
            Return
        End If

        Form_LifecycleEditor.Display(zLifeCycle, DisplayMode.Display)
    End Sub

    Public Function ShowDisplayInEditMode() As Boolean Implements IEditProperty.ShowDisplayInEditMode
        Return True
    End Function
End Class
