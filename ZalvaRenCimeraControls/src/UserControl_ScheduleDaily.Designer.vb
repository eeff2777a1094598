<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_ScheduleDaily
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents NumberOfMinutes As Infragistics.Win.UltraWinEditors.UltraNumericEditor
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmdWeekdays As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdAll As Infragistics.Win.Misc.UltraButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TimeEnd As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TimeStart As Infragistics.Win.UltraWinEditors.UltraDateTimeEditor
    Friend WithEvents chkTuesday As UserControl_ReadOnlyCheckBox
    Friend WithEvents chkWednesday As UserControl_ReadOnlyCheckBox
    Friend WithEvents chkThursday As UserControl_ReadOnlyCheckBox
    Friend WithEvents chkFriday As UserControl_ReadOnlyCheckBox
    Friend WithEvents chkSaturday As UserControl_ReadOnlyCheckBox
    Friend WithEvents chkSunday As UserControl_ReadOnlyCheckBox
    Friend WithEvents chkMonday As UserControl_ReadOnlyCheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.NumberOfMinutes = New Infragistics.Win.UltraWinEditors.UltraNumericEditor()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmdWeekdays = New Infragistics.Win.Misc.UltraButton()
        Me.cmdAll = New Infragistics.Win.Misc.UltraButton()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TimeEnd = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TimeStart = New Infragistics.Win.UltraWinEditors.UltraDateTimeEditor()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkTuesday = New ZalvaRen.Cimera.Controls.UserControl_ReadOnlyCheckBox()
        Me.chkWednesday = New ZalvaRen.Cimera.Controls.UserControl_ReadOnlyCheckBox()
        Me.chkThursday = New ZalvaRen.Cimera.Controls.UserControl_ReadOnlyCheckBox()
        Me.chkFriday = New ZalvaRen.Cimera.Controls.UserControl_ReadOnlyCheckBox()
        Me.chkSaturday = New ZalvaRen.Cimera.Controls.UserControl_ReadOnlyCheckBox()
        Me.chkSunday = New ZalvaRen.Cimera.Controls.UserControl_ReadOnlyCheckBox()
        Me.chkMonday = New ZalvaRen.Cimera.Controls.UserControl_ReadOnlyCheckBox()
        CType(Me.NumberOfMinutes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TimeStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkTuesday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkWednesday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkThursday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFriday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSaturday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSunday, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkMonday, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(104, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(40, 21)
        Me.Label15.TabIndex = 48
        Me.Label15.Text = "Every"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(216, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(216, 21)
        Me.Label14.TabIndex = 47
        Me.Label14.Text = "minutes (zero taken to mean '1 day')"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumberOfMinutes
        '
        Me.NumberOfMinutes.AlwaysInEditMode = True
        Me.NumberOfMinutes.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2013Button
        Me.NumberOfMinutes.Location = New System.Drawing.Point(144, 72)
        Me.NumberOfMinutes.MaskInput = "nnnn"
        Me.NumberOfMinutes.MaxValue = 1440
        Me.NumberOfMinutes.MinValue = 0
        Me.NumberOfMinutes.Name = "NumberOfMinutes"
        Me.NumberOfMinutes.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.NumberOfMinutes.Size = New System.Drawing.Size(64, 24)
        Me.NumberOfMinutes.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.NumberOfMinutes.TabIndex = 12
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(0, 73)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 21)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "Frequency"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdWeekdays
        '
        Me.cmdWeekdays.Location = New System.Drawing.Point(328, 6)
        Me.cmdWeekdays.Name = "cmdWeekdays"
        Me.cmdWeekdays.Size = New System.Drawing.Size(72, 24)
        Me.cmdWeekdays.TabIndex = 9
        Me.cmdWeekdays.Text = "Weekdays"
        '
        'cmdAll
        '
        Me.cmdAll.Location = New System.Drawing.Point(288, 6)
        Me.cmdAll.Name = "cmdAll"
        Me.cmdAll.Size = New System.Drawing.Size(32, 24)
        Me.cmdAll.TabIndex = 8
        Me.cmdAll.Text = "All"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(173, 40)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 21)
        Me.Label12.TabIndex = 42
        Me.Label12.Text = "and"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TimeEnd
        '
        Me.TimeEnd.AlwaysInEditMode = True
        Me.TimeEnd.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2013Button
        Me.TimeEnd.DateTime = New Date(2016, 6, 2, 0, 0, 0, 0)
        Me.TimeEnd.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.TimeEnd.FormatString = "hh:mm"
        Me.TimeEnd.Location = New System.Drawing.Point(208, 40)
        Me.TimeEnd.MaskInput = "{LOC}hh:mm"
        Me.TimeEnd.Name = "TimeEnd"
        Me.TimeEnd.Size = New System.Drawing.Size(64, 24)
        Me.TimeEnd.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.TimeEnd.TabIndex = 11
        Me.TimeEnd.Value = New Date(2016, 6, 2, 0, 0, 0, 0)
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(0, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 21)
        Me.Label11.TabIndex = 40
        Me.Label11.Text = "Run Between"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TimeStart
        '
        Me.TimeStart.AlwaysInEditMode = True
        Me.TimeStart.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2013Button
        Me.TimeStart.DateTime = New Date(2016, 6, 2, 0, 0, 0, 0)
        Me.TimeStart.DropDownButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.Never
        Me.TimeStart.FormatString = "hh:mm"
        Me.TimeStart.Location = New System.Drawing.Point(104, 40)
        Me.TimeStart.MaskInput = "{LOC}hh:mm"
        Me.TimeStart.Name = "TimeStart"
        Me.TimeStart.Size = New System.Drawing.Size(64, 24)
        Me.TimeStart.SpinButtonDisplayStyle = Infragistics.Win.ButtonDisplayStyle.OnMouseEnter
        Me.TimeStart.TabIndex = 10
        Me.TimeStart.Value = New Date(2016, 6, 2, 0, 0, 0, 0)
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 21)
        Me.Label10.TabIndex = 38
        Me.Label10.Text = "Days of Week"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkTuesday
        '
        Appearance1.TextHAlignAsString = "Center"
        Me.chkTuesday.Appearance = Appearance1
        Me.chkTuesday.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkTuesday.Location = New System.Drawing.Point(128, 4)
        Me.chkTuesday.Name = "chkTuesday"
        Me.chkTuesday.Size = New System.Drawing.Size(16, 32)
        Me.chkTuesday.TabIndex = 2
        Me.chkTuesday.Text = "T"
        '
        'chkWednesday
        '
        Appearance2.TextHAlignAsString = "Center"
        Me.chkWednesday.Appearance = Appearance2
        Me.chkWednesday.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkWednesday.Location = New System.Drawing.Point(152, 4)
        Me.chkWednesday.Name = "chkWednesday"
        Me.chkWednesday.Size = New System.Drawing.Size(16, 32)
        Me.chkWednesday.TabIndex = 3
        Me.chkWednesday.Text = "W"
        '
        'chkThursday
        '
        Appearance3.TextHAlignAsString = "Center"
        Me.chkThursday.Appearance = Appearance3
        Me.chkThursday.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkThursday.Location = New System.Drawing.Point(176, 4)
        Me.chkThursday.Name = "chkThursday"
        Me.chkThursday.Size = New System.Drawing.Size(16, 32)
        Me.chkThursday.TabIndex = 4
        Me.chkThursday.Text = "T"
        '
        'chkFriday
        '
        Appearance4.TextHAlignAsString = "Center"
        Me.chkFriday.Appearance = Appearance4
        Me.chkFriday.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkFriday.Location = New System.Drawing.Point(200, 4)
        Me.chkFriday.Name = "chkFriday"
        Me.chkFriday.Size = New System.Drawing.Size(16, 32)
        Me.chkFriday.TabIndex = 5
        Me.chkFriday.Text = "F"
        '
        'chkSaturday
        '
        Appearance5.TextHAlignAsString = "Center"
        Me.chkSaturday.Appearance = Appearance5
        Me.chkSaturday.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkSaturday.Location = New System.Drawing.Point(224, 4)
        Me.chkSaturday.Name = "chkSaturday"
        Me.chkSaturday.Size = New System.Drawing.Size(16, 32)
        Me.chkSaturday.TabIndex = 6
        Me.chkSaturday.Text = "S"
        '
        'chkSunday
        '
        Appearance6.TextHAlignAsString = "Center"
        Me.chkSunday.Appearance = Appearance6
        Me.chkSunday.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkSunday.Location = New System.Drawing.Point(248, 4)
        Me.chkSunday.Name = "chkSunday"
        Me.chkSunday.Size = New System.Drawing.Size(16, 32)
        Me.chkSunday.TabIndex = 7
        Me.chkSunday.Text = "S"
        '
        'chkMonday
        '
        Appearance7.TextHAlignAsString = "Center"
        Me.chkMonday.Appearance = Appearance7
        Me.chkMonday.CheckAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkMonday.Location = New System.Drawing.Point(104, 4)
        Me.chkMonday.Name = "chkMonday"
        Me.chkMonday.Size = New System.Drawing.Size(16, 32)
        Me.chkMonday.TabIndex = 1
        Me.chkMonday.Text = "M"
        '
        'UserControl_ScheduleDaily
        '
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.NumberOfMinutes)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.cmdWeekdays)
        Me.Controls.Add(Me.cmdAll)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TimeEnd)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TimeStart)
        Me.Controls.Add(Me.chkTuesday)
        Me.Controls.Add(Me.chkWednesday)
        Me.Controls.Add(Me.chkThursday)
        Me.Controls.Add(Me.chkFriday)
        Me.Controls.Add(Me.chkSaturday)
        Me.Controls.Add(Me.chkSunday)
        Me.Controls.Add(Me.chkMonday)
        Me.Controls.Add(Me.Label10)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "UserControl_ScheduleDaily"
        Me.Size = New System.Drawing.Size(440, 96)
        CType(Me.NumberOfMinutes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TimeStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkTuesday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkWednesday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkThursday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFriday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSaturday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSunday, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkMonday, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
