<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Activity
  Inherits ZalvaRen.Cimera.Controls.CimeraForm

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
    Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Activity))
    Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
    Me.txtReason = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtAffectedObject = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtType = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtUser = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtDateTime = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.lvwReasonCIs = New ZalvaRen.Cimera.Controls.ObjectSpecListView()
    Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
    Me.txtActivityID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.txtSessionID = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
    Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.AuditHistory = New ZalvaRen.Cimera.Controls.UserControl_AuditHistory()
    Me.UltraTabPageControl1.SuspendLayout()
    CType(Me.txtReason, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtAffectedObject, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtType, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtUser, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtDateTime, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.UltraTabPageControl2.SuspendLayout()
    CType(Me.txtActivityID, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtSessionID, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.UltraTabControl1.SuspendLayout()
    Me.SuspendLayout()
    '
    'UltraTabPageControl1
    '
    Me.UltraTabPageControl1.Controls.Add(Me.txtReason)
    Me.UltraTabPageControl1.Controls.Add(Me.txtAffectedObject)
    Me.UltraTabPageControl1.Controls.Add(Me.txtType)
    Me.UltraTabPageControl1.Controls.Add(Me.txtUser)
    Me.UltraTabPageControl1.Controls.Add(Me.txtDateTime)
    Me.UltraTabPageControl1.Controls.Add(Me.lvwReasonCIs)
    Me.UltraTabPageControl1.Controls.Add(Me.Label4)
    Me.UltraTabPageControl1.Controls.Add(Me.Label5)
    Me.UltraTabPageControl1.Controls.Add(Me.Label6)
    Me.UltraTabPageControl1.Controls.Add(Me.Label2)
    Me.UltraTabPageControl1.Controls.Add(Me.Label7)
    Me.UltraTabPageControl1.Controls.Add(Me.Label8)
    Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 24)
    Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
    Me.UltraTabPageControl1.Size = New System.Drawing.Size(524, 259)
    '
    'txtReason
    '
    Me.txtReason.AlwaysInEditMode = True
    Me.txtReason.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtReason.Location = New System.Drawing.Point(120, 120)
    Me.txtReason.Multiline = True
    Me.txtReason.Name = "txtReason"
    Me.txtReason.ReadOnly = True
    Me.txtReason.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtReason.Size = New System.Drawing.Size(395, 60)
    Me.txtReason.TabIndex = 16
    Me.txtReason.Text = "txtReason"
    Me.txtReason.TextRenderingMode = CType(1, Infragistics.Win.TextRenderingMode)
    '
    'txtAffectedObject
    '
    Me.txtAffectedObject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtAffectedObject.Location = New System.Drawing.Point(120, 92)
    Me.txtAffectedObject.Name = "txtAffectedObject"
    Me.txtAffectedObject.ReadOnly = True
    Me.txtAffectedObject.Size = New System.Drawing.Size(395, 21)
    Me.txtAffectedObject.TabIndex = 15
    Me.txtAffectedObject.Text = "txtAffectedObject"
    Me.txtAffectedObject.TextRenderingMode = CType(1, Infragistics.Win.TextRenderingMode)
    '
    'txtType
    '
    Me.txtType.Location = New System.Drawing.Point(120, 65)
    Me.txtType.Name = "txtType"
    Me.txtType.ReadOnly = True
    Me.txtType.Size = New System.Drawing.Size(216, 21)
    Me.txtType.TabIndex = 14
    Me.txtType.Text = "txtType"
    Me.txtType.TextRenderingMode = CType(1, Infragistics.Win.TextRenderingMode)
    '
    'txtUser
    '
    Me.txtUser.Location = New System.Drawing.Point(120, 9)
    Me.txtUser.Name = "txtUser"
    Me.txtUser.ReadOnly = True
    Me.txtUser.Size = New System.Drawing.Size(216, 21)
    Me.txtUser.TabIndex = 13
    Me.txtUser.Text = "txtUser"
    Me.txtUser.TextRenderingMode = CType(1, Infragistics.Win.TextRenderingMode)
    '
    'txtDateTime
    '
    Me.txtDateTime.Location = New System.Drawing.Point(120, 37)
    Me.txtDateTime.Name = "txtDateTime"
    Me.txtDateTime.ReadOnly = True
    Me.txtDateTime.Size = New System.Drawing.Size(133, 21)
    Me.txtDateTime.TabIndex = 11
    Me.txtDateTime.Text = "txtDateTime"
    Me.txtDateTime.TextRenderingMode = CType(1, Infragistics.Win.TextRenderingMode)
    '
    'lvwReasonCIs
    '
    Me.lvwReasonCIs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lvwReasonCIs.BackColor = System.Drawing.SystemColors.Control
    Me.lvwReasonCIs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lvwReasonCIs.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
    Me.lvwReasonCIs.FullRowSelect = True
    Me.lvwReasonCIs.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
    Me.lvwReasonCIs.Location = New System.Drawing.Point(120, 185)
    Me.lvwReasonCIs.Name = "lvwReasonCIs"
    Me.lvwReasonCIs.Size = New System.Drawing.Size(395, 64)
    Me.lvwReasonCIs.TabIndex = 15
    Me.lvwReasonCIs.UseCompatibleStateImageBehavior = False
    Me.lvwReasonCIs.View = System.Windows.Forms.View.Details
    '
    'Label4
    '
    Me.Label4.BackColor = System.Drawing.Color.Transparent
    Me.Label4.Location = New System.Drawing.Point(8, 9)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(100, 24)
    Me.Label4.TabIndex = 3
    Me.Label4.Text = "User"
    Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label5
    '
    Me.Label5.BackColor = System.Drawing.Color.Transparent
    Me.Label5.Location = New System.Drawing.Point(8, 65)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(100, 24)
    Me.Label5.TabIndex = 4
    Me.Label5.Text = "Type"
    Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label6
    '
    Me.Label6.BackColor = System.Drawing.Color.Transparent
    Me.Label6.Location = New System.Drawing.Point(8, 92)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(100, 25)
    Me.Label6.TabIndex = 5
    Me.Label6.Text = "Primary object"
    Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.Color.Transparent
    Me.Label2.Location = New System.Drawing.Point(8, 37)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(100, 24)
    Me.Label2.TabIndex = 1
    Me.Label2.Text = "Date / Time"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label7
    '
    Me.Label7.BackColor = System.Drawing.Color.Transparent
    Me.Label7.Location = New System.Drawing.Point(8, 120)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(100, 55)
    Me.Label7.TabIndex = 6
    Me.Label7.Text = "Reason"
    '
    'Label8
    '
    Me.Label8.BackColor = System.Drawing.Color.Transparent
    Me.Label8.Location = New System.Drawing.Point(8, 185)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(100, 64)
    Me.Label8.TabIndex = 7
    Me.Label8.Text = "Reason Items"
    '
    'UltraTabPageControl2
    '
    Me.UltraTabPageControl2.Controls.Add(Me.txtActivityID)
    Me.UltraTabPageControl2.Controls.Add(Me.txtSessionID)
    Me.UltraTabPageControl2.Controls.Add(Me.Label1)
    Me.UltraTabPageControl2.Controls.Add(Me.Label3)
    Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
    Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
    Me.UltraTabPageControl2.Size = New System.Drawing.Size(524, 259)
    '
    'txtActivityID
    '
    Me.txtActivityID.AlwaysInEditMode = True
    Me.txtActivityID.Location = New System.Drawing.Point(120, 9)
    Me.txtActivityID.Name = "txtActivityID"
    Me.txtActivityID.ReadOnly = True
    Me.txtActivityID.Size = New System.Drawing.Size(240, 21)
    Me.txtActivityID.TabIndex = 1
    Me.txtActivityID.Text = "txtActivityID"
    Me.txtActivityID.TextRenderingMode = CType(1, Infragistics.Win.TextRenderingMode)
    '
    'txtSessionID
    '
    Me.txtSessionID.AlwaysInEditMode = True
    Me.txtSessionID.Location = New System.Drawing.Point(120, 37)
    Me.txtSessionID.Name = "txtSessionID"
    Me.txtSessionID.ReadOnly = True
    Me.txtSessionID.Size = New System.Drawing.Size(240, 21)
    Me.txtSessionID.TabIndex = 12
    Me.txtSessionID.Text = "txtSessionID"
    Me.txtSessionID.TextRenderingMode = CType(1, Infragistics.Win.TextRenderingMode)
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.Color.Transparent
    Me.Label1.Location = New System.Drawing.Point(8, 9)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(100, 24)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Activity Id"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.Color.Transparent
    Me.Label3.Location = New System.Drawing.Point(8, 37)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(100, 24)
    Me.Label3.TabIndex = 2
    Me.Label3.Text = "Session Id"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'UltraTabControl1
    '
    Me.UltraTabControl1.BackColorInternal = System.Drawing.SystemColors.Control
    Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
    Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
    Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
    Me.UltraTabControl1.Dock = System.Windows.Forms.DockStyle.Top
    Me.UltraTabControl1.Location = New System.Drawing.Point(0, 0)
    Me.UltraTabControl1.Name = "UltraTabControl1"
    Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
    Me.UltraTabControl1.Size = New System.Drawing.Size(528, 286)
    Me.UltraTabControl1.TabIndex = 18
    UltraTab1.TabPage = Me.UltraTabPageControl1
    UltraTab1.Text = "General"
    UltraTab2.TabPage = Me.UltraTabPageControl2
    UltraTab2.Text = "System"
    Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
    Me.UltraTabControl1.UseHotTracking = Infragistics.Win.DefaultableBoolean.[True]
    '
    'UltraTabSharedControlsPage1
    '
    Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
    Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
    Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(524, 259)
    '
    'Label9
    '
    Me.Label9.BackColor = System.Drawing.Color.Transparent
    Me.Label9.Dock = System.Windows.Forms.DockStyle.Top
    Me.Label9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label9.Location = New System.Drawing.Point(0, 286)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(528, 19)
    Me.Label9.TabIndex = 17
    Me.Label9.Text = "Actions"
    '
    'AuditHistory
    '
    Me.AuditHistory.Dock = System.Windows.Forms.DockStyle.Fill
    Me.AuditHistory.Location = New System.Drawing.Point(0, 305)
    Me.AuditHistory.Name = "AuditHistory"
    Me.AuditHistory.Size = New System.Drawing.Size(528, 181)
    Me.AuditHistory.TabIndex = 19
    '
    'Form_Activity
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
    Me.CancelButton = Nothing
    Me.ClientSize = New System.Drawing.Size(528, 486)
    Me.Controls.Add(Me.AuditHistory)
    Me.Controls.Add(Me.Label9)
    Me.Controls.Add(Me.UltraTabControl1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MinimumSize = New System.Drawing.Size(464, 443)
    Me.Name = "Form_Activity"
    Me.Text = "Form_Activity"
    Me.Controls.SetChildIndex(Me.UltraTabControl1, 0)
    Me.Controls.SetChildIndex(Me.Label9, 0)
    Me.Controls.SetChildIndex(Me.HiddenCancelButton, 0)
    Me.Controls.SetChildIndex(Me.AuditHistory, 0)
    Me.UltraTabPageControl1.ResumeLayout(False)
    Me.UltraTabPageControl1.PerformLayout()
    CType(Me.txtReason, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtAffectedObject, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtType, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtUser, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtDateTime, System.ComponentModel.ISupportInitialize).EndInit()
    Me.UltraTabPageControl2.ResumeLayout(False)
    Me.UltraTabPageControl2.PerformLayout()
    CType(Me.txtActivityID, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtSessionID, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.UltraTabControl1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
  Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
  Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
  Friend WithEvents txtReason As Infragistics.Win.UltraWinEditors.UltraTextEditor
  Friend WithEvents txtAffectedObject As Infragistics.Win.UltraWinEditors.UltraTextEditor
  Friend WithEvents txtType As Infragistics.Win.UltraWinEditors.UltraTextEditor
  Friend WithEvents txtUser As Infragistics.Win.UltraWinEditors.UltraTextEditor
  Friend WithEvents txtDateTime As Infragistics.Win.UltraWinEditors.UltraTextEditor
  Friend WithEvents lvwReasonCIs As ZalvaRen.Cimera.Controls.ObjectSpecListView
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
  Friend WithEvents txtActivityID As Infragistics.Win.UltraWinEditors.UltraTextEditor
  Friend WithEvents txtSessionID As Infragistics.Win.UltraWinEditors.UltraTextEditor
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label9 As System.Windows.Forms.Label
  Friend WithEvents AuditHistory As ZalvaRen.Cimera.Controls.UserControl_AuditHistory
  Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
End Class
