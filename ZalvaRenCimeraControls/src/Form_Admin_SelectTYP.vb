' Lets the user pick one or more item types from a modal list. DisplayModal builds the form and
' Initialise fills the list with cached types of the requested category, minus the excluded IDs.
' The chosen types are read back only when the dialog closes with OK. The form registers itself
' for object updates, so an updated item type is reselected in the list and focus moves to the OK
' button. The OK button tracks whether anything is selected, and double-clicking an entry accepts
' the dialog at once.
Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Common.ItemTypes

Public Class Form_Admin_SelectTYP
    Inherits CimeraForm
    Implements IUpdateHandler

    Private mzItemTypeIDsToExclude As Common.Strings
    Private WithEvents mlvwItemTypes As New ListView_Admin_ItemTypes

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Form Code "

    ''' <summary>
    ''' rzSelectedItemTypes is assigned only when the result is OK; on Cancel or any other result it
    ''' keeps whatever value the caller passed in.
    ''' </summary>
    Public Shared Function DisplayModal(ByVal rzItemTypesToExclude As KeyList, _
                                        ByVal reItemTypeCategory As ItemTypeCategoryFlags, _
                                        ByVal rblnMultiSelect As Boolean, _
                                        ByVal rstrTitleBarText As String, _
                                        ByVal rstrHeaderText As String, _
                                        ByRef rzSelectedItemTypes As ItemTypeCollection) As DialogResult

        Using Form As New Form_Admin_SelectTYP
            Form.Initialise(rzItemTypesToExclude, reItemTypeCategory, rblnMultiSelect, rstrTitleBarText, rstrHeaderText)
            Dim eResult As DialogResult = Form.ShowDialog()
            Select Case eResult
                Case DialogResult.OK
                    rzSelectedItemTypes = Form.GetAllSelectedItemTypes
            End Select
            Return eResult
        End Using
    End Function


    ''' <summary>
    ''' Must run before ShowDialog because it fills the list and sets the OK button's initial state.
    ''' </summary>
    Private Sub Initialise(ByVal rzItemTypeIDsToExclude As KeyList, _
                           ByVal reItemTypeCategory As ItemTypeCategoryFlags, _
                           ByVal rblnMultiSelect As Boolean, _
                           ByVal rstrTitleBarText As String, _
                           ByVal rstrHeaderText As String)
        LoadLocationAndSize()

        ' A missing exclusion list is replaced by an empty KeyList, so the field is never Nothing.
        If Not (rzItemTypeIDsToExclude Is Nothing) Then
            mzItemTypeIDsToExclude = rzItemTypeIDsToExclude
        Else
            mzItemTypeIDsToExclude = New KeyList()
        End If

        CimeraListControl1.Initialise(mlvwItemTypes, True)
        mlvwItemTypes.MultiSelect = rblnMultiSelect

        Me.Text = rstrTitleBarText
        ' An empty header collapses the label to zero height instead of leaving a blank strip.
        If rstrHeaderText = "" Then
            lblHeaderText.Height = 0
        Else
            lblHeaderText.Text = rstrHeaderText
        End If

        Dim zTypes As ItemTypeCollection = gzSession.Cache.CITypes.GetItemTypesByCategory(reItemTypeCategory, rzItemTypeIDsToExclude, gzSession.Cache)
        mlvwItemTypes.Load(zTypes)

        Dim zContextMenu As New ContextMenu_Listview_ItemTypes
        zContextMenu.DefaultItem = -1

        SetOkButtonStatus()

        gzUpdateHandlers.Add(Me)
    End Sub

    Public Overloads Sub UpdateHandler(ByVal reAction As Common.ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        mlvwItemTypes.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        If CacheBase.IsItemType(rstrObjID) Then
            If reAction = Common.ObjectAction.Update Then
                ' After an item type is updated, it is looked up again in its built form and
                ' selected, so the edited entry stays highlighted.
                Me.mlvwItemTypes.SelectItemTypes(gzSession.Cache.CITypes.GetItemTypesFromItemTypeIDs(New KeyList(rstrObjID), ItemTypes.eRawOrBuilt.eBuilt))
                Me.cmdOK.Focus()
            End If
        End If
    End Sub

    Public Function GetAllSelectedItemTypes() As ItemTypeCollection
        Return mlvwItemTypes.GetSelectedItemTypes
    End Function

#End Region

    Private Sub Item_DoubleClicked() Handles mlvwItemTypes.DoubleClickItemType
        ' Setting DialogResult on a modal form closes it, so a double-click accepts the dialog
        ' just as OK would.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub mlvwStatuses_SelectionChanged() Handles mlvwItemTypes.NoItemTypeSelected, mlvwItemTypes.OneItemTypeSelected
        SetOkButtonStatus()
    End Sub

    Private Sub SetOkButtonStatus()
        ' OK stays disabled while nothing is selected, so the button cannot accept an empty
        ' selection.
        cmdOK.Enabled = (mlvwItemTypes.SelectedItems.Count > 0)
    End Sub

End Class
