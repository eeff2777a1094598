''' <summary>
''' Menu item that runs a link integrity check over the selected valid links and item types and
''' shows any min/max violations. The selection is turned into two key lists, the session check
''' fills an error collection, and the outcome is shown either as a message or in the integrity
''' errors form.
''' </summary>
Public Class MenuItem_CheckValidLinkItemLimits
    Inherits CimeraMenuItem

    Public Sub New()
        MyBase.New("Find Items that violate min/max links")
    End Sub

    Public Sub New(ByVal rstrText As String)
        MyBase.New(rstrText)
    End Sub


    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

        Try
            Dim zErrorInfo As New Common.ErrorInfo
            Dim zVLCheck As New Common.KeyList
            Dim zItemTypeCheck As New Common.KeyList
            ' Objects that are neither valid links nor item types are skipped; a selected object
            ' that is not a CacheObject throws and is reported by the Catch.
            For Each zCacheObject As Common.CacheObject In rzContextMenu.SelectedItems
                Select Case True
                    Case TypeOf zCacheObject Is Common.ValidLink
                        Dim zValidLink As Common.ValidLink = DirectCast(zCacheObject, Common.ValidLink)
                        ' Owner valid links add one key with a ":N" suffix, and other types add
                        ' two keys, so a non-owner link with ID X adds "X:F" and "X:R".
                        If zValidLink.Type = Common.ValidLink.LinkType.Owner Then
                            zVLCheck.Add(zValidLink.ObjectID & ":N")
                        Else
                            zVLCheck.Add(zValidLink.ObjectID & ":F")
                            zVLCheck.Add(zValidLink.ObjectID & ":R")
                        End If
                    Case TypeOf zCacheObject Is Common.ItemType
                        Dim zItemType As Common.ItemType = DirectCast(zCacheObject, Common.ItemType)
                        zItemTypeCheck.Add(zItemType.ObjectID)
                        ' Besides its plain ID, a versionable item type adds a second key with a
                        ' ":V" suffix.
                        If zItemType.IsVersionable Then zItemTypeCheck.Add(zItemType.ObjectID & ":V")
                End Select
            Next

            Dim zIntegrityErrors As Common.ItemIntegrityErrorsCollection = Nothing
            Dim intResult As Int32 = gzSession.CheckItemIntegrity( _
                Common.ItemIntegrityCheckFlags.Links, _
                zVLCheck, zItemTypeCheck, Nothing, zIntegrityErrors, _
                zErrorInfo)

            ' Any positive result is shown to the user, but only results above RC_WARNING stop
            ' here; warnings go on to show the integrity findings.
            If intResult > 0 Then
                'some error occurred
                Form_ErrorDisplay.Display(zErrorInfo)
                'is failure significant
                If intResult > Cimera.Common.RC_WARNING Then Return
            End If

            ' An empty error collection gets a message box instead of the errors form.
            If zIntegrityErrors.Count = 0 Then
                MsgBox("No link min/max violations found", MsgBoxStyle.OkOnly, "Item Integrity Checking")
                Return
            End If

            form_admin_ItemIntegrityErrors.Display(zIntegrityErrors)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG038(ex))
        End Try

    End Sub

End Class
