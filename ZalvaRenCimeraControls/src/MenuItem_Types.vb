' Defines single-purpose context-menu entries. Each one overrides Click_Handler, which receives
' the owning CimeraContextMenu and acts on its SelectedItems. Most classes pair a constructor with
' a fixed caption and one that takes caption text, while the template and user-query entries take
' their caption from the object they wrap. Clicks either open an editor, report or run form for
' each selected item, or validate the selection and show the collected errors.
Imports ZalvaRen.Cimera.Common

Public Class MenuItem_SetPassword

    Inherits CimeraMenuItem

    Public Sub New()

        MyBase.New("Set Password")

    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        ' Every selected item must be a User, and one modal password dialog opens per user, one
        ' after another.
        For Each zUser As User In rzContextMenu.SelectedItems
            Form_SetPassword.DisplayModal(zUser.ObjectID)
        Next
    End Sub

End Class

Public Class MenuItem_Template

    Inherits CimeraMenuItem

    ''' <summary>
    ''' Captured at construction and reused on every click.
    ''' </summary>
    Private mzTemplate As CimeraTemplate

    Public Sub New(ByVal rzTemplate As CimeraTemplate)

        ' The template's Description becomes the menu caption.
        MyBase.New(rzTemplate.Description)
        mzTemplate = rzTemplate

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        ' Enable the creation of templates using multiple selected items.
        Dim zCIs As New CimeraObjects()
        ' The whole selection is gathered so that one FillTemplate call covers every selected
        ' object.
        For Each selectedItem As CimeraObject In rzContextMenu.SelectedItems
            zCIs.Add(selectedItem)
        Next

        Call CimeraCommonFunctions.FillTemplate(mzTemplate, zCIs)

    End Sub

End Class

Public Class MenuItem_UserQuery

    Inherits CimeraMenuItem

    Public Query As UserQuery

    Public Sub New(ByVal rzUserQuery As UserQuery)

        ' The caption comes from the query's publishing display name.
        MyBase.New(rzUserQuery.PublishingOptions.DisplayName)
        Query = rzUserQuery

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)
        ' Query is a public field and can be reassigned after construction, so it is checked
        ' before running.
        If Query IsNot Nothing Then
            DisplayPublishableItem(Query.ObjectID, PublishableItemDisplayMode.Run)
        End If
    End Sub

End Class

Public Class MenuItem_ReportLifeCycle

    Inherits CimeraMenuItem

    Public Sub New()

        MyBase.New("Lifecycle Report")

    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        ' A new report form is created for each click.
        Dim zForm As New Form_Admin_Reports
        zForm.DisplayLifeCycleReport()

    End Sub

End Class

Public Class MenuItem_ReportItemTypeInheritance

    Inherits CimeraMenuItem

    Public Sub New()

        MyBase.New("Item Type Inheritance Report")

    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        Dim zForm As New Form_Admin_Reports
        zForm.DisplayItemTypeInheritanceReport()

    End Sub

End Class

Public Class MenuItem_ReportValidLink

    Inherits CimeraMenuItem

    Public Sub New()

        MyBase.New("Valid Link Report")

    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        Dim zForm As New Form_Admin_Reports
        ' The valid-link report is built as a DataTable by GenerateDataTable(True) and shown in a
        ' grid form.
        Form_Grid.Display(Form_Admin_Reports.ValidLinksReportToDataTable.GenerateDataTable(True), "Valid Links Report", "ValidLinksReport")

    End Sub

End Class

Public Class MenuItem_UpdateItem

    Inherits CimeraMenuItem

    Public Sub New()

        MyBase.New("Update")

    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        ' OrElse skips the prompt for ten or fewer items. For example, with 11 selected the user
        ' must confirm, and Cancel opens nothing at all.
        If rzContextMenu.SelectedItems.Count <= 10 OrElse MsgBox("Opening lots of windows may take some time or cause your computer to run low on resources. Are you sure?", MsgBoxStyle.OkCancel, "Confirm Action") = MsgBoxResult.Ok Then
            Dim zCimeraObject As CimeraObject
            For Each zCimeraObject In rzContextMenu.SelectedItems
                Dim zKey As String = zCimeraObject.ObjectID
                ' CIs, stems and versions all go through UpdateCI with a new ContextList naming
                ' this item. Administrative types open their own editors, and every other type
                ' falls back to the XML editor.
                Select Case zCimeraObject.CimeraObjectType

                    Case CimeraObjectType.CI
                        UpdateCI(zKey, New ContextList(New Context(Me)))
                    Case CimeraObjectType.CIStem
                        UpdateCI(zKey, New ContextList(New Context(Me)))
                    Case CimeraObjectType.CIVersion
                        UpdateCI(zKey, New ContextList(New Context(Me)))
                    Case CimeraObjectType.User
                        Form_Admin_User.Display(zKey, Form_Admin_User.Mode.Update)
                    Case CimeraObjectType.Group
                        Form_Admin_Group.Display(zKey, Form_Admin_Group.Mode.eUpdate)
                    Case CimeraObjectType.Role                       ' BUG 3995
                        Form_Admin_Role.Display(zKey, Form_Admin_Role.Mode.eUpdate)
                    Case CimeraObjectType.Bucket
                        Form_Admin_Bucket.Display(zKey, Form_Admin_Bucket.Mode.eUpdate)
                    Case CimeraObjectType.Status                 ' BUG 4515
                        Form_StatusEditor.Display(zKey, DisplayMode.Update)
                    Case CimeraObjectType.LifeCycle
                        Form_LifecycleEditor.Display(zKey, DisplayMode.Update)
                    Case CimeraObjectType.Link
                        Form_LinkEditor.Display(zKey, DisplayMode.Update)
                    Case CimeraObjectType.ValidLink
                        Form_ValidLinkEditor.Display(zKey, DisplayMode.Update)
                    Case CimeraObjectType.ItemType
                        Form_ItemTypeEditor.Display(zKey, DisplayMode.Update)            ' 5117
                    Case CimeraObjectType.ExternalDataSource                             ' BUG 5238
                        Form_ExternalDataSource.Display(zKey, Form_ExternalDataSource.Mode.eUpdate)
                    Case CimeraObjectType.ScheduledJob                             ' BUG 6120
                        Form_ScheduledJob.Display(zKey, Form_ScheduledJob.Mode.eUpdate)
                    Case CimeraObjectType.SecurityProfile
                        Form_SecurityProfile.Display(zKey, Form_SecurityProfile.Mode.eUpdate)
                    Case Else
                        Form_UpdateXML.Display(zCimeraObject.ObjectID, DisplayMode.Update)
                End Select
            Next
        End If

    End Sub

End Class

Public Class MenuItem_UpdateItemXML

    Inherits CimeraMenuItem

    Public Sub New()

        MyBase.New("Update (XML)")

    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        Dim zCimeraObject As CimeraObject
        For Each zCimeraObject In rzContextMenu.SelectedItems
            Dim zKey As String = zCimeraObject.ObjectID
            ' The type code is the text before the first colon. A key such as "USR:x" opens the
            ' user form, while a key without a colon uses the whole key as its code.
            Dim zKeys() As String = zKey.Split(CChar(":"))
            Dim zTypeCode As String = zKeys(0)
            Select Case zTypeCode
                Case "USR"
                    Form_Admin_User.Display(zKey, Form_Admin_User.Mode.Update)
                Case Else
                    Form_UpdateXML.Display(zCimeraObject.ObjectID, DisplayMode.Update)
            End Select
        Next

    End Sub

End Class

Public Class MenuItem_RunQuery

    Inherits CimeraMenuItem

    Public Sub New()

        MyBase.New("Run")

    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        ' Every selected item must be a UserQuery, and each one opens its own run form.
        For Each zUserQuery As UserQuery In rzContextMenu.SelectedItems
            Form_Query.Display(zUserQuery, PublishableItemDisplayMode.Run)
        Next

    End Sub

End Class


Public Class MenuItem_RunDashboard

    Inherits CimeraMenuItem

    Public Sub New()

        MyBase.New("Run")

    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        ' Every selected item must be a Dashboard, and each one opens its own form.
        For Each zDashboard As Dashboard In rzContextMenu.SelectedItems
            Form_Dashboard.Display(zDashboard)
        Next

    End Sub

End Class

Public Class MenuItem_Validate_CacheObject

    Inherits CimeraMenuItem

    Public Sub New()

        MyBase.New("Validate")

    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        ' One ErrorInfo is shared across all selected objects, so errors accumulate and RC decides
        ' between the error display and the success message.
        Dim zErrorInfo As New ErrorInfo
        Try
            For Each zCacheObject As CacheObject In rzContextMenu.SelectedItems
                zCacheObject.CacheValidation(gzSession.Cache, gzSession.User, zErrorInfo)
            Next


            If zErrorInfo.RC > 0 Then
                Form_ErrorDisplay.Display(zErrorInfo)
            Else
                MsgBox("Cache validation successfully completed with zero errors.")
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG038(ex))
        End Try

    End Sub

End Class


Public Class MenuItem_Validate_ItemType

    Inherits CimeraMenuItem

    Public Sub New()

        MyBase.New("Validate Item Type")

    End Sub

    Public Sub New(ByVal rstrText As String)

        MyBase.New(rstrText)

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        Dim zKeyList As New KeyList
        ' Keys are collected so that a single CacheValidation call checks all selected item types
        ' against the cached CI types.
        For Each zItemType As ItemType In rzContextMenu.SelectedItems
            zKeyList.Add(zItemType.ObjectID)
        Next

        Dim zErrorInfo As New ErrorInfo

        ItemTypes.CacheValidation(gzSession.Cache, gzSession.User, gzSession.Cache.CITypes, zKeyList, zErrorInfo)

        ' A return code above zero means at least one validation error was recorded.
        If zErrorInfo.RC > 0 Then
            Form_ErrorDisplay.Display(zErrorInfo)
        Else
            MsgBox("Cache validation successfully completed with zero errors.")
        End If

    End Sub

End Class
