' Shows a window listing one kind of cached metadata object for the session (buckets, item types,
' links, valid links, lifecycles, statuses, groups or roles), and offers a shared routine that
' exports all cached metadata as XML files. Display reuses an open window for the same type or
' creates one. Initialize builds the list and context menu, fills the list, and registers the form
' so UpdateHandler receives change notifications. LoadCacheObjectList sets the ID prefix that
' UpdateHandler filters on, so it must run before notifications arrive.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports ZalvaRen.Cimera.Common

Public Class Form_CacheAdministration

    Inherits CimeraForm
    Implements IUpdateHandler

    ''' <summary>
    ''' The object type this window lists; Display compares it by reference to find an already open
    ''' window for the same type.
    ''' </summary>
    Private mzObjType As Type
    ''' <summary>
    ''' Three-letter ID prefix such as "BKT:" for buckets, set by LoadCacheObjectList and matched
    ''' against incoming object IDs in UpdateHandler.
    ''' </summary>
    Private mstrObjPrefix As String


    ''' <summary>
    ''' Keeps one window per object type by searching the global open-forms list before creating a
    ''' new instance.
    ''' </summary>
    Public Shared Function Display(ByRef rzObjType As Type) As Form_CacheAdministration


        Dim rzAdminCacheObj As Form_CacheAdministration = Nothing

#Disable Warning BC42016 ' Conversion from 'CimeraForm' to 'Form_CacheAdministration' might be unsuccessful at runtime.
        For Each rzForm As CimeraForm In CimeraGlobal.gzOpenForms
            ' The exact runtime type is checked first, and AndAlso short-circuits, so the
            ' DirectCast is only reached for forms of this class.
            If rzForm.GetType() Is GetType(Form_CacheAdministration) AndAlso DirectCast(rzForm, Form_CacheAdministration).mzObjType Is rzObjType Then

                rzAdminCacheObj = rzForm
                Exit For

            End If
        Next
#Enable Warning BC42016 ' Conversion from 'CimeraForm' to 'Form_CacheAdministration' might be unsuccessful at runtime.

        ' If form is not already open , create a new instance of the form, initialize and display it
        If rzAdminCacheObj Is Nothing Then

            ' Initialize runs before Show so the list is already filled when the window first
            ' appears.
            rzAdminCacheObj = New Form_CacheAdministration
            rzAdminCacheObj.Initialize(rzObjType)
            rzAdminCacheObj.Show()

        Else
            'if the form is minimized , restore it
            If rzAdminCacheObj.WindowState = FormWindowState.Minimized Then
                rzAdminCacheObj.Restore()
            End If

            'activate the window
            rzAdminCacheObj.Activate()

        End If

        Return rzAdminCacheObj

    End Function

    ''' <summary>
    ''' Must be called once before the form is used; it sets the type, builds the controls, loads
    ''' the list, restores the saved position and registers for updates.
    ''' </summary>
    Public Sub Initialize(ByRef rzObjType As Type)


        mzObjType = rzObjType

        ' Assigning the handled fields here is what connects the Opening and DoubleClick handlers
        ' below.
        CacheObjectContextMenu = New CacheAdminContextMenu()

        lvwCacheObjects = New CacheObjectListView

        lvwCacheObjects.MultiSelect = False


        lvwCacheObjects.ContextMenuStrip = CacheObjectContextMenu
        CacheObjectListControl.Initialise(lvwCacheObjects, True)

        LoadCacheObjectList()

        ' The saved position is keyed by the type name, for example "Bucket", so each object
        ' type's window keeps its own placement.
        LoadPosition(rzObjType.Name)

        ' Spring sizing lets the database panel take the remaining width of the status bar.
        staStatusBar.Panels("DBID").SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        staStatusBar.Panels("DBID").Text = "Database : " & gzSession.CimeraDb.DBID

        ' From here on the form receives every object-change notification through UpdateHandler.
        gzUpdateHandlers.Add(Me)

    End Sub

    ''' <summary>
    ''' Rebuilds the entries from the current selection each time the menu opens; cancelling when
    ''' nothing is visible stops an empty menu from appearing, for example on a right-click with no
    ''' row selected.
    ''' </summary>
    Private Sub CacheObjectContextMenu_Popup(sender As Object, e As CancelEventArgs) Handles CacheObjectContextMenu.Opening

        Try
            CacheObjectContextMenu.BuildMenu(lvwCacheObjects.SelectedItems)
            e.Cancel = Not CacheObjectContextMenu.HasVisibleItems()
        Catch rzEX As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(rzEX))
        End Try

    End Sub

    Private Sub lvwCacheObjects_DoubleClick(sender As Object, e As EventArgs) Handles lvwCacheObjects.DoubleClick

        Try

            ' Guards against double-clicks on empty space, where no row is selected.
            If lvwCacheObjects.SelectedItems.Count > 0 Then
                CacheObjectContextMenu.DefaultAction(lvwCacheObjects.SelectedItems, False)
            End If

        Catch rzEx As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(rzEx))

        End Try

    End Sub

    ''' <summary>
    ''' Builds a new collection for the current type on each call, sets the window and label text,
    ''' and hands the collection to the list view.
    ''' </summary>
    Private Sub LoadCacheObjectList()


        Dim rzCacheObjColl As New CacheObjectCollection
        Dim rzCacheObj As CacheObject
        Dim intLoop As Integer
        Dim strDisplayObjectType As String = ""

        ' Select Case True runs the first case whose condition is true; types are compared by
        ' identity, so a subclass of a listed type matches no case and leaves the title and the
        ' list empty.
        Select Case True

            Case mzObjType Is GetType(Bucket)

                strDisplayObjectType = "Buckets"
                mstrObjPrefix = "BKT:"

                'Load list with Cache items
                For Each rzCacheObj In gzSession.Cache.Buckets
                    rzCacheObjColl.Add(rzCacheObj)
                Next

            Case mzObjType Is GetType(ItemType)

                strDisplayObjectType = "Item Types"
                mstrObjPrefix = "TYP:"
                ' Item types are read by 1-based index rather than enumerated; with a count of 3
                ' this adds definitions 1, 2 and 3, and with 0 it adds none.
                For intLoop = 1 To gzSession.Cache.CITypes.Count
                    rzCacheObjColl.Add(gzSession.Cache.CITypes.GetTypeDef(intLoop))
                Next

            Case mzObjType Is GetType(Link)

                strDisplayObjectType = "Links"
                mstrObjPrefix = "LNK:"

                'Load list with Cache items
                For Each rzCacheObj In gzSession.Cache.Links
                    rzCacheObjColl.Add(rzCacheObj)
                Next

            Case mzObjType Is GetType(ValidLink)

                strDisplayObjectType = "Valid Links"
                mstrObjPrefix = "VLK:"

                'Load list with Cache items
                For Each rzCacheObj In gzSession.Cache.ValidLinks
                    rzCacheObjColl.Add(rzCacheObj)
                Next

            Case mzObjType Is GetType(LifeCycle)

                strDisplayObjectType = "Lifecycles"
                mstrObjPrefix = "LCY:"

                'Load list with Cache items
                For Each rzCacheObj In gzSession.Cache.LifeCycles
                    rzCacheObjColl.Add(rzCacheObj)
                Next

            Case mzObjType Is GetType(Status)

                strDisplayObjectType = "Statuses"
                mstrObjPrefix = "STA:"

                'Load list with Cache items
                For Each rzCacheObj In gzSession.Cache.Statuses
                    rzCacheObjColl.Add(rzCacheObj)
                Next

            Case mzObjType Is GetType(Group)

                strDisplayObjectType = "Groups"
                mstrObjPrefix = "GRP:"

                'Load list with Cache items
                For Each rzCacheObj In gzSession.Cache.Groups
                    rzCacheObjColl.Add(rzCacheObj)
                Next

            Case mzObjType Is GetType(Role)

                strDisplayObjectType = "Roles"
                mstrObjPrefix = "ROL:"

                'Load list with Cache items
                For Each rzCacheObj In gzSession.Cache.Roles
                    rzCacheObjColl.Add(rzCacheObj)
                Next

        End Select

        Me.Text = "Administer " & strDisplayObjectType
        lblSelectObject.Text = "List of all " & strDisplayObjectType

        'Load Cache Control
        lvwCacheObjects.Load(rzCacheObjColl)

    End Sub

    ''' <summary>
    ''' Raised by the list control when it asks for a rebuild, which reloads the whole list from the
    ''' cache.
    ''' </summary>
    Private Sub cmdRefresh_Click() Handles CacheObjectListControl.RebuildList
        LoadCacheObjectList()
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Try

            Me.Close()
            Me.Dispose()

        Catch rzEx As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(rzEx))

        End Try
    End Sub

    ''' <summary>
    ''' Forwards only notifications for this window's object kind; an ID starting with "LNK:"
    ''' reaches the Links window but not the Roles window.
    ''' </summary>
    Public Sub UpdateHandler(reAction As ObjectAction, rstrObjID As String, rzAffectedObject As CimeraObject) Implements IUpdateHandler.UpdateHandler


        If rstrObjID.StartsWith(mstrObjPrefix) Then
            lvwCacheObjects.UpdateHandler(reAction, rstrObjID, rzAffectedObject)
        End If

    End Sub

    ''' <summary>
    ''' Gathers every cached metadata kind, including users, which the list window does not show,
    ''' and writes each object to its own XML file in a new folder per export.
    ''' </summary>
    Public Shared Sub Admin_MetadataExport()

        Try

            Dim strTempDirectory As String = CimeraCommonFunctions.CreateCimeraTempDirectoryAndSubDir("Admin Metadata Export\" & gzSession.CimeraDb.DBID)
            ' The timestamp uses hyphens instead of colons because colons are not allowed in
            ' Windows paths; each export in a different second gets its own folder.
            Dim strExportDirectory As String = IO.Path.Combine(strTempDirectory, gzSession.CimeraDb.DBID & " - " & Now.ToString("yyyy-MM-dd HH-mm-ss"))

            System.IO.Directory.CreateDirectory(strExportDirectory)

            'Load all object types that you want to export
            Dim rzCacheObjColl As New CacheObjectCollection
            For Each rzBucket In gzSession.Cache.Buckets
                rzCacheObjColl.Add(rzBucket)
            Next
            For intLoop = 1 To gzSession.Cache.CITypes.Count
                rzCacheObjColl.Add(gzSession.Cache.CITypes.GetTypeDef(intLoop))
            Next
            For Each rzLink In gzSession.Cache.Links
                rzCacheObjColl.Add(rzLink)
            Next
            For Each rzVLink In gzSession.Cache.ValidLinks
                rzCacheObjColl.Add(rzVLink)
            Next
            For Each rzLifecycle In gzSession.Cache.LifeCycles
                rzCacheObjColl.Add(rzLifecycle)
            Next
            For Each rzStatus In gzSession.Cache.Statuses
                rzCacheObjColl.Add(rzStatus)
            Next
            For Each rzGroup In gzSession.Cache.Groups
                rzCacheObjColl.Add(rzGroup)
            Next
            For Each rzUser In gzSession.Cache.Users
                rzCacheObjColl.Add(rzUser)
            Next
            For Each rzRole In gzSession.Cache.Roles
                rzCacheObjColl.Add(rzRole)
            Next

            Dim rzCXS As New CimeraXMLSerializer
            Dim rzXDOC As New System.Xml.XmlDocument
            Dim strXML As String = ""
            Dim rzCacheObj As CacheObject
            Dim strFileName As String = ""
            For intLoop = 1 To rzCacheObjColl.Count
                rzCacheObj = rzCacheObjColl.GetCacheObject(intLoop)
                strXML = rzCacheObj.XMLSerializeObject(rzCXS).OuterXml
                ' A single XmlDocument is reused; LoadXml replaces its previous content on each
                ' pass.
                rzXDOC.LoadXml(strXML)

                'ensures the cache update level is set to 0 so it updates the cache on import
                rzXDOC.SelectSingleNode("SO/Values/CacheUpdateLevel").InnerText = "000000"

                ' Colons in object IDs are replaced so they form valid file names, for example an
                ' ID "BKT:x" becomes "BKT-x.xml".
                strFileName = IO.Path.Combine(strExportDirectory, rzCacheObj.ObjectID.Replace(":", "-") & ".xml")
                rzXDOC.Save(strFileName)
            Next


            ' Offers to open the export folder once every object has been written.
            If MsgBox("Metadata successfully exported to: " & vbCrLf & vbCrLf _
                      & strExportDirectory & vbCrLf & vbCrLf _
                      & "Do you want to open the directory ?", MsgBoxStyle.YesNo, "Export Successful - Open Directory ?") = MsgBoxResult.Yes Then
                CimeraOpenFile(strExportDirectory)
            End If

        Catch rzEx As Exception

            Form_ErrorDisplay.Display(CimeraError.CIM001(rzEx))
        End Try

    End Sub

End Class

''' <summary>
''' Context menu for the cache list, offering display, update and clone for a single selected
''' object.
''' </summary>
Public Class CacheAdminContextMenu
    Inherits CimeraObjectListViewContextMenu

    ''' <summary>
    ''' Values are indexes into Items and must stay in the same order as the Add calls in New.
    ''' </summary>
    Public Enum MenuItemEntry

        ITEM_DISPLAY = 0
        ITEM_UPDATE

        ITEM_CLONE

    End Enum

    Public Sub New()

        ' Added in enum order so MenuItemEntry values index the right entries.
        Items.Add(New MenuItem_DisplayItem())
        Items.Add(New MenuItem_UpdateItem())
        Items.Add(New MenuItem_Clone())

        ' Display is made the default entry of the menu.
        DefaultItem = MenuItemEntry.ITEM_DISPLAY

    End Sub

    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)

        Me.ClearMenu()

        'Retrieve the selected view Objects and store in array list
        SelectedItems = New ArrayList
        For Each rzLVI As ListViewItem In rzSelectedListViewItems
            ' Each row's Tag is expected to hold a CimeraObject; CType throws if it holds another
            ' type.
            SelectedItems.Add(CType(rzLVI.Tag, CimeraObject))
        Next

        ' With zero or several rows selected no entry is made visible here, which lets the Opening
        ' handler cancel the menu.
        If SelectedItems.Count = 1 Then

            'Select case of selected object( group according to the type)
            Me.Items(MenuItemEntry.ITEM_DISPLAY).Visible = True
            Me.Items(MenuItemEntry.ITEM_UPDATE).Visible = True
            Me.Items(MenuItemEntry.ITEM_CLONE).Visible = True

        End If

    End Sub

End Class
