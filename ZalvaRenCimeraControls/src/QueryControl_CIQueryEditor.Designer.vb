<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QueryControl_CIQueryEditor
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblType = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.chkVersions = New System.Windows.Forms.CheckBox()
        Me.lblBucket = New System.Windows.Forms.Label()
        Me.cboBucket = New System.Windows.Forms.ComboBox()
        Me.optAll = New System.Windows.Forms.RadioButton()
        Me.optAny = New System.Windows.Forms.RadioButton()
        Me.lvwConditions = New System.Windows.Forms.ListView()
        Me.colCondition = New System.Windows.Forms.ColumnHeader()
        Me.pnlButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.pnlTop.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblType)
        Me.pnlTop.Controls.Add(Me.cboType)
        Me.pnlTop.Controls.Add(Me.chkVersions)
        Me.pnlTop.Controls.Add(Me.lblBucket)
        Me.pnlTop.Controls.Add(Me.cboBucket)
        Me.pnlTop.Controls.Add(Me.optAll)
        Me.pnlTop.Controls.Add(Me.optAny)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(561, 58)
        Me.pnlTop.TabIndex = 0
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(3, 6)
        Me.lblType.Name = "lblType"
        Me.lblType.Text = "Find items of type:"
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.Location = New System.Drawing.Point(110, 3)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(200, 21)
        Me.cboType.TabIndex = 0
        '
        'chkVersions
        '
        Me.chkVersions.AutoSize = True
        Me.chkVersions.Location = New System.Drawing.Point(320, 5)
        Me.chkVersions.Name = "chkVersions"
        Me.chkVersions.TabIndex = 1
        Me.chkVersions.Text = "Versions"
        '
        'lblBucket
        '
        Me.lblBucket.AutoSize = True
        Me.lblBucket.Location = New System.Drawing.Point(3, 33)
        Me.lblBucket.Name = "lblBucket"
        Me.lblBucket.Text = "In bucket:"
        '
        'cboBucket
        '
        Me.cboBucket.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBucket.Location = New System.Drawing.Point(110, 30)
        Me.cboBucket.Name = "cboBucket"
        Me.cboBucket.Size = New System.Drawing.Size(200, 21)
        Me.cboBucket.TabIndex = 2
        '
        'optAll
        '
        Me.optAll.AutoSize = True
        Me.optAll.Checked = True
        Me.optAll.Location = New System.Drawing.Point(320, 31)
        Me.optAll.Name = "optAll"
        Me.optAll.TabIndex = 3
        Me.optAll.Text = "Match all conditions"
        '
        'optAny
        '
        Me.optAny.AutoSize = True
        Me.optAny.Location = New System.Drawing.Point(445, 31)
        Me.optAny.Name = "optAny"
        Me.optAny.TabIndex = 4
        Me.optAny.Text = "Match any"
        '
        'lvwConditions
        '
        Me.lvwConditions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colCondition})
        Me.lvwConditions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwConditions.FullRowSelect = True
        Me.lvwConditions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwConditions.HideSelection = False
        Me.lvwConditions.Location = New System.Drawing.Point(0, 58)
        Me.lvwConditions.Name = "lvwConditions"
        Me.lvwConditions.Size = New System.Drawing.Size(561, 129)
        Me.lvwConditions.TabIndex = 5
        Me.lvwConditions.View = System.Windows.Forms.View.Details
        '
        'colCondition
        '
        Me.colCondition.Width = 540
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdAdd)
        Me.pnlButtons.Controls.Add(Me.cmdEdit)
        Me.pnlButtons.Controls.Add(Me.cmdRemove)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 187)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(561, 29)
        Me.pnlButtons.TabIndex = 6
        '
        'cmdAdd
        '
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(90, 23)
        Me.cmdAdd.Text = "Add..."
        '
        'cmdEdit
        '
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(90, 23)
        Me.cmdEdit.Text = "Edit..."
        '
        'cmdRemove
        '
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(90, 23)
        Me.cmdRemove.Text = "Remove"
        '
        'QueryControl_CIQueryEditor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.lvwConditions)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlTop)
        Me.MinimumSize = New System.Drawing.Size(561, 187)
        Me.Name = "QueryControl_CIQueryEditor"
        Me.Size = New System.Drawing.Size(561, 216)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents chkVersions As System.Windows.Forms.CheckBox
    Friend WithEvents lblBucket As System.Windows.Forms.Label
    Friend WithEvents cboBucket As System.Windows.Forms.ComboBox
    Friend WithEvents optAll As System.Windows.Forms.RadioButton
    Friend WithEvents optAny As System.Windows.Forms.RadioButton
    Friend WithEvents lvwConditions As System.Windows.Forms.ListView
    Friend WithEvents colCondition As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button

End Class
