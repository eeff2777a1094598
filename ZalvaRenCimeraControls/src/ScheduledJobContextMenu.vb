Imports ZalvaRen.Cimera.Common
Imports System.Windows.Forms

Public Class ScheduledJobContextMenu
    Inherits CimeraObjectListViewContextMenu

    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)

        'First, clear the menu depending on what the object is...
        ClearMenu()

        'Always show the new options...
        Me.Items(MenuItemEntry.ITEM_NEW).Visible = True

        '-----------------------------------
        'And then rebuild it according to what has been selected...
        If (rzSelectedListViewItems.Count > 0) Then

            Me.Items(MenuItemEntry.ITEM_DISPLAY).Visible = True
            Me.Items(MenuItemEntry.ITEM_UPDATE).Visible = True
            Me.Items(MenuItemEntry.ITEM_DELETE).Visible = True
            Me.Items(MenuItemEntry.ITEM_HISTORY).Visible = True
            Me.Items(MenuItemEntry.ITEM_RUNADHOC).Visible = True
            Me.Items(MenuItemEntry.ITEM_JOBLOGS).Visible = True
            Me.Items(MenuItemEntry.ITEM_NEW_SEP).Visible = True


            ' Dynamically remove either "Enable" or "Disable" option depending on how many jobs have been chosen
            ' of each type - just to prevent having to set each on individually
            Dim CanBeEnabled As Boolean = True
            Dim CanBeDisabled As Boolean = True
            For Each rzLVI As ListViewItem In rzSelectedListViewItems
                ' Every selected item's Tag must hold a ScheduledJob, or the cast throws. Any
                ' status other than Enabled counts as not enabled here.
                If DirectCast(rzLVI.Tag, ScheduledJob).Status = ScheduledJob.JobStatus.Enabled Then
                    CanBeDisabled = False
                Else
                    CanBeEnabled = False
                End If
            Next

            Me.Items(MenuItemEntry.ITEM_DISABLE).Visible = CanBeEnabled
            Me.Items(MenuItemEntry.ITEM_ENABLE).Visible = CanBeDisabled
        End If

        'Build the list of selected items...
        SelectedItems = New ArrayList

        For Each rzLVI As ListViewItem In rzSelectedListViewItems
            ' Tags must also be CimeraObject instances. With no selection SelectedItems stays
            ' empty.
            SelectedItems.Add(DirectCast(rzLVI.Tag, CimeraObject))
        Next

        ' The separator before custom entries shows only when AddCustomItemsToMenu returns
        ' True.
        Me.Items(MenuItemEntry.ITEM_CUSTOM_SEP).Visible = Me.AddCustomItemsToMenu

    End Sub

    ''' <summary>
    ''' The order of these Add calls must match MenuItemEntry, because BuildMenu reaches items
    ''' only by those indexes.
    ''' </summary>
    Public Sub New()

        'Build up the menu, quick and easy...
        Me.Items.Add(New MenuItem_DisplayItem)
        Me.Items.Add(New MenuItem_UpdateItem)
        Me.Items.Add(New MenuItem_EnableJob)
        Me.Items.Add(New MenuItem_DisableJob)
        Me.Items.Add(New MenuItem_DeleteItem)
        Me.Items.Add(New MenuItem_DisplayHistory)
        Me.Items.Add(New MenuItem_RunAdhocJob)
        Me.Items.Add(New MenuItem_JobLogs)
        Me.Items.Add(New ToolStripSeparator)
        Me.Items.Add(New MenuItem_CreateJob)


        Me.Items.Add(New ToolStripSeparator)

        Me.DefaultItem = MenuItemEntry.ITEM_DISPLAY

    End Sub

#Region "Menu Item Enums"

    ''' <summary>
    ''' Each value is the index into Items of the entry added in New, so ITEM_CUSTOM_SEP = 10 is
    ''' the last separator. Adding, removing or reordering entries in either place means
    ''' changing the other to match.
    ''' </summary>
    Public Enum MenuItemEntry
        ITEM_DISPLAY = 0
        ITEM_UPDATE
        ITEM_ENABLE
        ITEM_DISABLE
        ITEM_DELETE
        ITEM_HISTORY
        ITEM_RUNADHOC
        ITEM_JOBLOGS
        ITEM_NEW_SEP
        ITEM_NEW
        ITEM_CUSTOM_SEP
    End Enum

#End Region

End Class
