Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI
Imports Infragistics.Win.Misc

''' <summary>
''' The modeller's admin forms for buckets, statuses and lifecycles: an object created through its form, then
''' changed through it, against the starter database.
''' </summary>
Public Class AdminFormTests
    Inherits GuiTest

    ''' <summary>
    ''' Clicks the form's OK button, then pumps pending window messages with Application.DoEvents.
    ''' This way the work the click leaves queued has run before the caller's asserts read
    ''' ErrorsShown or the session cache.
    ''' </summary>
    Private Shared Sub OK(rzForm As Form)
        Part(Of UltraButton)(rzForm, "cmdOK").PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub BucketIsCreatedAndChangedThroughItsForm()
        OpenMain()
        Dim lzForm As Form_Admin_Bucket = Form_Admin_Bucket.DisplayAdd()
        ' The ID is typed as " sales ", in lower case and with spaces, yet the asserts look it up
        ' as "BKT:SALES". The form is therefore expected to trim the text, upper-case it and add
        ' the "BKT:" prefix.
        Part(Of Control)(lzForm, "txtObjID").Text = " sales "
        Part(Of Control)(lzForm, "txtName").Text = "Sales"
        OK(lzForm)
        Assert.Empty(ErrorsShown)
        Assert.Equal("Sales", gzSession.Cache.Buckets("BKT:SALES").Name)

        ' The second pass opens the stored bucket by its full ID in update mode and changes only
        ' its description.
        lzForm = Form_Admin_Bucket.Display("BKT:SALES", Form_Admin_Bucket.Mode.eUpdate)
        Part(Of Control)(lzForm, "txtDescription").Text = "sales servers"
        OK(lzForm)
        Assert.Empty(ErrorsShown)
        Assert.Equal("sales servers", gzSession.Cache.Buckets("BKT:SALES").Description)
    End Sub

    <Fact>
    Public Sub StatusIsCreatedAndChangedThroughItsForm()
        OpenMain()
        Form_Admin_Status.DisplayAdd()
        ' DisplayAdd's result is not used here; the form is looked up among the open forms
        ' instead. Single fails if no Form_Admin_Status is open, or if more than one is.
        Dim lzForm As Form_Admin_Status = Application.OpenForms.OfType(Of Form_Admin_Status).Single
        Part(Of Control)(lzForm, "txtObjID").Text = "draft"
        Part(Of Control)(lzForm, "txtName").Text = "Draft"
        OK(lzForm)
        Assert.Empty(ErrorsShown)
        Assert.Equal("Draft", gzSession.Cache.Statuses("STA:DRAFT").Name)

        Form_Admin_Status.Display("STA:DRAFT", Form_Admin_Status.Mode.eUpdate)
        ' Single here also needs the add form to have closed on the earlier OK; if it were still
        ' open there would be two such forms.
        lzForm = Application.OpenForms.OfType(Of Form_Admin_Status).Single
        Part(Of Infragistics.Win.UltraWinEditors.UltraCheckEditor)(lzForm, "chkFinal").Checked = True
        OK(lzForm)
        Assert.Empty(ErrorsShown)
        Assert.True(gzSession.Cache.Statuses("STA:DRAFT").IsFinal)
    End Sub

    ''' <summary>Picks the status with this name in the next status selection dialog.</summary>
    Private Sub PickStatus(rstrName As String)
        ' PickStatus only registers a handler for the next selection dialog that is shown. It must
        ' be called before the click that opens that dialog, as the lifecycle test does with
        ' cmdInitialStatusSelect and cmdStatusToSelect.
        WhenShown(Of Form_Admin_SelectSTA)(
            Sub(f)
                Dim lzList As ListView = Part(Of ListView)(f, "mlvwStatuses")
                ' Single with StartsWith needs exactly one status whose text begins with the name.
                ' "Draft" and "Live" share no prefix, but a second status starting with "Draft"
                ' would make it throw.
                lzList.Items.Cast(Of ListViewItem).Single(Function(i) i.Text.StartsWith(rstrName)).Selected = True
                ' The list reports a selection on mouse-up, as after a click.
                GetType(Control).GetMethod("OnMouseUp", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzList, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub LifecycleIsCreatedWithAChosenInitialStatusAndGetsATransitionThroughItsForm()
        OpenMain()
        ' Two statuses are created directly through the session rather than through a form, so the
        ' selection dialog has entries to pick from.
        Dim lzStatus As CacheObject = New Status("STA:DRAFT", "Draft", "", False, False, False, False, 0), lzErr As New ErrorInfo
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzStatus, Nothing, lzErr))
        lzStatus = New Status("STA:LIVE", "Live", "", False, False, False, False, 0)
        Assert.Equal(RC_OK, gzSession.CreateCacheObject(lzStatus, Nothing, lzErr))
        Form_Admin_LifeCycle.DisplayAdd()
        Dim lzForm As Form_Admin_LifeCycle = Application.OpenForms.OfType(Of Form_Admin_LifeCycle).Single
        Part(Of Control)(lzForm, "txtObjID").Text = "simple"
        Part(Of Control)(lzForm, "txtName").Text = "Simple"
        PickStatus("Draft")
        Part(Of UltraButton)(lzForm, "cmdInitialStatusSelect").PerformClick()
        OK(lzForm)
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
        ' The status was picked by its shown name "Draft", but the lifecycle keeps its object ID,
        ' "STA:DRAFT".
        Assert.Equal("STA:DRAFT", gzSession.Cache.LifeCycles("LCY:SIMPLE").InitialStatusObjectID)

        Form_Admin_LifeCycle.Display("LCY:SIMPLE", Form_Admin_LifeCycle.Mode.eUpdate)
        lzForm = Application.OpenForms.OfType(Of Form_Admin_LifeCycle).Single
        ' This is registered before cmdCreateTransition is clicked. The nested PickStatus
        ' registers the selection dialog's handler while the transition form is up, ahead of the
        ' cmdStatusToSelect click.
        WhenShown(Of Form_Admin_LifeCycleTransition)(
            Sub(f)
                Dim lzFrom As Infragistics.Win.UltraWinEditors.UltraComboEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "cboStatusFrom")
                ' The from-status is chosen by its DataValue, which is the object ID, rather than
                ' by its display text.
                lzFrom.SelectedItem = lzFrom.Items.Cast(Of Infragistics.Win.ValueListItem).Single(Function(i) CStr(i.DataValue) = "STA:DRAFT")
                PickStatus("Live")
                Part(Of UltraButton)(f, "cmdStatusToSelect").PerformClick()
                Part(Of UltraButton)(f, "cmdOK").PerformClick()
            End Sub)
        Part(Of UltraButton)(lzForm, "cmdCreateTransition").PerformClick()
        OK(lzForm)
        Assert.True(ErrorsShown.Count = 0, String.Join(vbLf, ErrorsShown))
        ' Assert.Single fails unless the lifecycle holds exactly one transition across all of its
        ' transition sets.
        Dim lzTransition As LifeCycleTransition = Assert.Single(gzSession.Cache.LifeCycles("LCY:SIMPLE").TransitionSets.GetTransitionsAll.Cast(Of LifeCycleTransition))
        ' Joining both IDs with ">" checks the two ends and their direction in one assert.
        Assert.Equal("STA:DRAFT>STA:LIVE", lzTransition.FromStatusObjectID & ">" & lzTransition.ToStatusObjectID)
    End Sub

End Class
