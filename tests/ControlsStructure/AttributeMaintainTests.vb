Imports ZalvaRen.Cimera.Common
Imports ZalvaRen.Cimera.Controls

''' <summary>The attribute row the display-item, section and field editors are made of.</summary>
Public Class AttributeMaintainTests

    <Fact>
    Public Sub NumericRowKeepsDefaultInheritOrTheNumberGiven()
        ' The row is hosted on a shown form, because a WinForms control reports Visible as False
        ' while its parent is not shown.
        Using lzForm As New Form, lzRow As New usercontrol_admin_attributeMaintain
            lzForm.Controls.Add(lzRow)
            lzForm.Show()
            ' 120 keeps the number and shows txtNumeric, while -1 hides it.
            lzRow.DefaultInheritNumeric_OptionSet = 120
            Assert.Equal(120, lzRow.DefaultInheritNumeric_OptionSet)
            Assert.True(lzRow.Controls.Find("txtNumeric", True)(0).Visible)
            lzRow.DefaultInheritNumeric_OptionSet = -1
            Assert.Equal(-1, lzRow.DefaultInheritNumeric_OptionSet)
            Assert.False(lzRow.Controls.Find("txtNumeric", True)(0).Visible)
            ' The label "-2" reads back as "Default".
            lzRow.DefaultInheritNumeric_Label = "-2"
            Assert.Equal("Default", lzRow.DefaultInheritNumeric_Label)
        End Using
    End Sub

    <Fact>
    Public Sub InheritMarkerShowsAsInheritAndReadsBackOnlyWhenHandled()
        Using lzRow As New usercontrol_admin_attributeMaintain
            ' The "#I" marker shows as "Inherit", and TextBox_Value returns "#I" only once
            ' TextBoxHandlesInherited is True.
            lzRow.TextBox_Value = "#I"
            Assert.Equal("Inherit", lzRow.Controls.Find("txtTextBox", True)(0).Text)
            Assert.Equal("Inherit", lzRow.TextBox_Value)
            lzRow.TextBoxHandlesInherited = True
            Assert.Equal("#I", lzRow.TextBox_Value)
            ' The combo is populated before a value is set on it.
            lzRow.PopulateCombo_InheritableBoolean()
            lzRow.Combo_InheritableBoolean = FormDisplayItem.InheritableBoolean.Yes
            Assert.Equal(FormDisplayItem.InheritableBoolean.Yes, lzRow.Combo_InheritableBoolean)
        End Using
    End Sub

End Class
