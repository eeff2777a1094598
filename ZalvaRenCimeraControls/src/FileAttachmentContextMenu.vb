' Builds a fixed eight-entry context menu for file attachments and, on each BuildMenu call, shows
' entries by selection count and the ReadOnly flag. BuildMenu addresses Items by MenuItemEntry
' values, so the Add order in New must match them.
Partial Public Class FileAttachmentContextMenu
  Inherits ZalvaRen.Cimera.Controls.CimeraListViewContextMenu

  Private mblnReadOnly As Boolean = False

  ''' <summary>
  ''' Each value is the position of its entry in Items.
  ''' </summary>
  Public Enum MenuItemEntry
    ITEM_OPEN = 0
    ITEM_COPY = 1
    ITEM_SAVE = 2
    ITEM_SEP1 = 3
    ITEM_RENAME = 4
    ITEM_REMOVE = 5
    ITEM_SEP2 = 6
    ITEM_PROPERTIES = 7
  End Enum

  Public Sub New()
    Me.Items.Add(New System.Windows.Forms.ToolStripMenuItem("Open"))
    Me.Items.Add(New System.Windows.Forms.ToolStripMenuItem("Copy"))
    Me.Items.Add(New System.Windows.Forms.ToolStripMenuItem("Save..."))
    Me.Items.Add(New System.Windows.Forms.ToolStripSeparator)
    Me.Items.Add(New System.Windows.Forms.ToolStripMenuItem("Rename"))
    Me.Items.Add(New System.Windows.Forms.ToolStripMenuItem("Remove"))
    Me.Items.Add(New System.Windows.Forms.ToolStripSeparator)
    Me.Items.Add(New System.Windows.Forms.ToolStripMenuItem("Properties"))
    Me.DefaultItem = MenuItemEntry.ITEM_OPEN
  End Sub

  Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)
    Me.ClearMenu()
    ' With no selection no entry is made visible after ClearMenu.
    If rzSelectedListViewItems.Count <> 0 Then
      Me.Items(MenuItemEntry.ITEM_OPEN).Visible = True
      Me.Items(MenuItemEntry.ITEM_COPY).Visible = True
      Me.Items(MenuItemEntry.ITEM_SAVE).Visible = True
      ' Example: two items selected and not read-only shows every entry but Rename, which needs
      ' exactly one.
      If Not mblnReadOnly Then
        If rzSelectedListViewItems.Count = 1 Then
          Me.Items(MenuItemEntry.ITEM_RENAME).Visible = True
        End If
        Me.Items(MenuItemEntry.ITEM_SEP1).Visible = True
        Me.Items(MenuItemEntry.ITEM_REMOVE).Visible = True
      End If
      Me.Items(MenuItemEntry.ITEM_SEP2).Visible = True
      Me.Items(MenuItemEntry.ITEM_PROPERTIES).Visible = True
    End If
  End Sub

  ''' <summary>
  ''' Read only by BuildMenu, so a change shows on the next build.
  ''' </summary>
  Public Property [ReadOnly]() As Boolean
    Get
      [ReadOnly] = mblnReadOnly
    End Get
    Set(ByVal blnValue As Boolean)
      mblnReadOnly = blnValue
    End Set
  End Property
End Class
