Partial Public Class Form_BulkUpdate

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cmdUpdate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblHeading As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents cboNewBucket As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents staStatusBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdStop As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cboItemsToUpdate As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblBucketDesc As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim UltraStatusPanel1 As Infragistics.Win.UltraWinStatusBar.UltraStatusPanel = New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel
        Dim Appearance45 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form_BulkUpdate))
        Me.cmdUpdate = New Infragistics.Win.Misc.UltraButton
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton
        Me.cboNewBucket = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.lblHeading = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.staStatusBar = New Infragistics.Win.UltraWinStatusBar.UltraStatusBar
        Me.cboItemsToUpdate = New Infragistics.Win.UltraWinEditors.UltraComboEditor
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.lblBucketDesc = New Infragistics.Win.Misc.UltraLabel
        Me.cmdStop = New Infragistics.Win.Misc.UltraButton
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        CType(Me.cboNewBucket, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboItemsToUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdate.Location = New System.Drawing.Point(504, 176)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(72, 24)
        Me.cmdUpdate.TabIndex = 0
        Me.cmdUpdate.Text = "&Update"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(584, 176)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 24)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "&Close"
        '
        'cboNewBucket
        '
        Me.cboNewBucket.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboNewBucket.Location = New System.Drawing.Point(120, 72)
        Me.cboNewBucket.Name = "cboNewBucket"
        Me.cboNewBucket.Size = New System.Drawing.Size(536, 21)
        Me.cboNewBucket.TabIndex = 7
        '
        'lblHeading
        '
        Me.lblHeading.Location = New System.Drawing.Point(8, 8)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(464, 24)
        Me.lblHeading.TabIndex = 8
        Me.lblHeading.Text = "lblHeading"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(8, 72)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(88, 24)
        Me.UltraLabel2.TabIndex = 9
        Me.UltraLabel2.Text = "Into Bucket"
        '
        'staStatusBar
        '
        Me.staStatusBar.Location = New System.Drawing.Point(0, 208)
        Me.staStatusBar.Name = "staStatusBar"
        UltraStatusPanel1.SizingMode = Infragistics.Win.UltraWinStatusBar.PanelSizingMode.Spring
        Me.staStatusBar.Panels.AddRange(New Infragistics.Win.UltraWinStatusBar.UltraStatusPanel() {UltraStatusPanel1})
        Me.staStatusBar.Size = New System.Drawing.Size(666, 24)
        Me.staStatusBar.TabIndex = 10
        Me.staStatusBar.UseMnemonic = False
        '
        'cboItemsToUpdate
        '
        Appearance45.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cboItemsToUpdate.Appearance = Appearance45
        Me.cboItemsToUpdate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.cboItemsToUpdate.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown
        Me.cboItemsToUpdate.Location = New System.Drawing.Point(120, 40)
        Me.cboItemsToUpdate.MaxDropDownItems = 40
        Me.cboItemsToUpdate.Name = "cboItemsToUpdate"
        Me.cboItemsToUpdate.Size = New System.Drawing.Size(536, 21)
        Me.cboItemsToUpdate.TabIndex = 11
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(8, 40)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(96, 24)
        Me.UltraLabel1.TabIndex = 12
        Me.UltraLabel1.Text = "Move Items"
        '
        'lblBucketDesc
        '
        Me.lblBucketDesc.Location = New System.Drawing.Point(120, 95)
        Me.lblBucketDesc.Name = "lblBucketDesc"
        Me.lblBucketDesc.Size = New System.Drawing.Size(536, 32)
        Me.lblBucketDesc.TabIndex = 13
        Me.lblBucketDesc.Text = "(These are the Buckets that Items of Type '<ITEMTYPE>' can be part of.)"
        '
        'cmdStop
        '
        Me.cmdStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdStop.Location = New System.Drawing.Point(8, 176)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.TabIndex = 14
        Me.cmdStop.Text = "Stop"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(8, 136)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(656, 32)
        Me.UltraLabel3.TabIndex = 15
        Me.UltraLabel3.Text = "Note: The most time consuming part of a bulk update is the refreshing of the OTHE" & _
            "R open Cimera screens. Minimizing the main screen, or changing the Items listed " & _
            "in Item Explorer to be NOT those being updated, will reduce the time taken."
        '
        'Form_BulkUpdate
        '
        Me.AcceptButton = Me.cmdUpdate
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(666, 232)
        Me.Controls.Add(Me.UltraLabel3)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.lblBucketDesc)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.cboItemsToUpdate)
        Me.Controls.Add(Me.staStatusBar)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.cboNewBucket)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdUpdate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form_BulkUpdate"
        Me.Text = "Update the Bucket on Multiple Items"
        CType(Me.cboNewBucket, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboItemsToUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
