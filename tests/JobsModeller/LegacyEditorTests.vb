Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls
Imports ZalvaRen.Cimera.UI

''' <summary>
''' The older field and layout editors, opened as
''' UserControl_Admin_FormDisplayItems opens them, on a type of the starter database.
''' </summary>
Public Class LegacyEditorTests
    Inherits GuiTest

    Private Shared Function HelpShown(rzForm As Form) As String
        ' Mono's browser control keeps no text to read back: the text comes from the form's help formatter.
        Return Part(Of HelpTextFormatter)(rzForm, "mzHelp").HTMLToString()
    End Function

    <Fact>
    Public Sub FormDisplayItemReactsToItsTypeAndToAHoveredAttribute()
        LogOn()
        Dim lzType As ItemType = gzSession.Cache.CITypes.RawItemTypes(ItemType.ROOT_UNVERSIONED)
        WhenShown(Of Form_Admin_FormDisplayItem)(
            Sub(f)
                Dim lzName As Infragistics.Win.UltraWinEditors.UltraTextEditor = Part(Of Infragistics.Win.UltraWinEditors.UltraTextEditor)(Part(Of Object)(f, "uc_Att_FieldName"), "txtTextBox")
                Assert.True(lzName.ReadOnly)
                Assert.False(Part(Of Control)(f, "pnlAttributes").Enabled)
                Part(Of Infragistics.Win.UltraWinEditors.UltraComboEditor)(f, "cboFDIType").Value = Form_Admin_FormDisplayItem.eFormDisplayItemType.CustomAction
                Assert.False(lzName.ReadOnly)
                Assert.True(Part(Of Control)(f, "pnlAttributes").Enabled)
                Assert.Contains("Form Display Item Type", HelpShown(f))
                Dim lzLabel As Control = Part(Of Control)(Part(Of Object)(f, "muc_Att_LabelWidth_Local"), "lblAttributeName")
                GetType(Control).GetMethod("OnMouseEnter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lzLabel, {EventArgs.Empty})
                Assert.Contains("The width of the label in pixels", HelpShown(f))
                Part(Of Infragistics.Win.Misc.UltraButton)(f, "cmdCancel").PerformClick()
            End Sub)
        Dim lzNew As FormDisplayItem = Nothing
        Form_Admin_FormDisplayItem.DisplayModal(Form_Admin_FormDisplayItem.Mode.eAdd, CimeraCommonFunctions.eItemVersionLink.Item,
            Form_Admin_FormDisplayItem.eFormDisplayItemType.Field, "", CimeraCommonFunctions.eInheritedOrLocal.Local, lzType.ObjectID, New KeyList,
            New FieldDefCollection, lzType.CIFields, New FormDisplayItemCollection, lzType.CIDisplayItems, New FormSectionCollection, lzType.CISections, Nothing, lzNew)
        Assert.Empty(ErrorsShown)
    End Sub

    ''' <summary>The XML that Display/Update/Clone (XML) offer for a type is its definition: what it inherits stays with its parent.</summary>
    <Fact>
    Public Sub ItemTypeXmlHoldsWhatTheTypeDefinesNotWhatItInherits()
        LogOn()
        Dim lstrXML As String = Part(Of Control)(Form_UpdateXML.Display("TYP:SERVER", DisplayMode.Update), "txtXML").Text
        Assert.Contains("SEC:SERVER", lstrXML)
        Assert.DoesNotContain("FLD:A$CIOBJID", lstrXML)
    End Sub

End Class
