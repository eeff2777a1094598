<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_admin_ExtractDatabase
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

    Friend WithEvents cmdExtractDatabase_Create As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdExtractDatabase_GetSchema As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdExtractDatabase_Update As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdExtractDatabase_DropTables As Infragistics.Win.Misc.UltraButton
    Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
    Friend WithEvents lblHeading As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel3 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel4 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents UltraLabel5 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtPrefix As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtXTRPrefix As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraLabel1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtViewLogFile As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel6 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtGetSchemaFromItemTypes As Infragistics.Win.Misc.UltraButton
    Friend WithEvents UltraLabel7 As Infragistics.Win.Misc.UltraLabel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(form_admin_ExtractDatabase))
        Me.cmdExtractDatabase_Create = New Infragistics.Win.Misc.UltraButton
        Me.cmdExtractDatabase_GetSchema = New Infragistics.Win.Misc.UltraButton
        Me.cmdExtractDatabase_Update = New Infragistics.Win.Misc.UltraButton
        Me.cmdExtractDatabase_DropTables = New Infragistics.Win.Misc.UltraButton
        Me.cmdClose = New Infragistics.Win.Misc.UltraButton
        Me.lblHeading = New Infragistics.Win.Misc.UltraLabel
        Me.txtPrefix = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.txtXTRPrefix = New Infragistics.Win.UltraWinEditors.UltraTextEditor
        Me.UltraLabel2 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel3 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel4 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel5 = New Infragistics.Win.Misc.UltraLabel
        Me.UltraLabel1 = New Infragistics.Win.Misc.UltraLabel
        Me.txtViewLogFile = New Infragistics.Win.Misc.UltraButton
        Me.UltraLabel6 = New Infragistics.Win.Misc.UltraLabel
        Me.txtGetSchemaFromItemTypes = New Infragistics.Win.Misc.UltraButton
        Me.UltraLabel7 = New Infragistics.Win.Misc.UltraLabel
        CType(Me.txtPrefix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtXTRPrefix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdExtractDatabase_Create
        '
        Me.cmdExtractDatabase_Create.Location = New System.Drawing.Point(56, 144)
        Me.cmdExtractDatabase_Create.Name = "cmdExtractDatabase_Create"
        Me.cmdExtractDatabase_Create.Size = New System.Drawing.Size(128, 32)
        Me.cmdExtractDatabase_Create.TabIndex = 9
        Me.cmdExtractDatabase_Create.Text = "Create Extract Database"
        '
        'cmdExtractDatabase_GetSchema
        '
        Me.cmdExtractDatabase_GetSchema.Location = New System.Drawing.Point(56, 304)
        Me.cmdExtractDatabase_GetSchema.Name = "cmdExtractDatabase_GetSchema"
        Me.cmdExtractDatabase_GetSchema.Size = New System.Drawing.Size(128, 32)
        Me.cmdExtractDatabase_GetSchema.TabIndex = 10
        Me.cmdExtractDatabase_GetSchema.Text = "Get Schema of Extract Database"
        '
        'cmdExtractDatabase_Update
        '
        Me.cmdExtractDatabase_Update.Location = New System.Drawing.Point(56, 184)
        Me.cmdExtractDatabase_Update.Name = "cmdExtractDatabase_Update"
        Me.cmdExtractDatabase_Update.Size = New System.Drawing.Size(128, 32)
        Me.cmdExtractDatabase_Update.TabIndex = 11
        Me.cmdExtractDatabase_Update.Text = "Update Extract Database"
        '
        'cmdExtractDatabase_DropTables
        '
        Me.cmdExtractDatabase_DropTables.Location = New System.Drawing.Point(56, 224)
        Me.cmdExtractDatabase_DropTables.Name = "cmdExtractDatabase_DropTables"
        Me.cmdExtractDatabase_DropTables.Size = New System.Drawing.Size(128, 32)
        Me.cmdExtractDatabase_DropTables.TabIndex = 12
        Me.cmdExtractDatabase_DropTables.Text = "Drop Tables from Extract Database"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(504, 384)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(72, 23)
        Me.cmdClose.TabIndex = 13
        Me.cmdClose.Text = "Close"
        '
        'lblHeading
        '
        Me.lblHeading.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHeading.Location = New System.Drawing.Point(0, 0)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Padding = New System.Windows.Forms.Padding(4)
        Me.lblHeading.Size = New System.Drawing.Size(582, 72)
        Me.lblHeading.TabIndex = 14
        Me.lblHeading.Text = "UltraLabel1"
        '
        'txtPrefix
        '
        Me.txtPrefix.Location = New System.Drawing.Point(72, 80)
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(80, 21)
        Me.txtPrefix.TabIndex = 15
        '
        'txtXTRPrefix
        '
        Appearance.BackColor = System.Drawing.Color.White
        Me.txtXTRPrefix.Appearance = Appearance
        Me.txtXTRPrefix.BackColor = System.Drawing.Color.White
        Me.txtXTRPrefix.Location = New System.Drawing.Point(24, 80)
        Me.txtXTRPrefix.Name = "txtXTRPrefix"
        Me.txtXTRPrefix.ReadOnly = True
        Me.txtXTRPrefix.Size = New System.Drawing.Size(40, 21)
        Me.txtXTRPrefix.TabIndex = 17
        Me.txtXTRPrefix.Text = "XTR_"
        '
        'UltraLabel2
        '
        Me.UltraLabel2.Location = New System.Drawing.Point(168, 80)
        Me.UltraLabel2.Name = "UltraLabel2"
        Me.UltraLabel2.Size = New System.Drawing.Size(408, 51)
        Me.UltraLabel2.TabIndex = 18
        Me.UltraLabel2.Text = "The requested action will be performed on the extract database with table names pr" & _
            "efixed with 'XTR_' and the value specified value"
        '
        'UltraLabel3
        '
        Me.UltraLabel3.Location = New System.Drawing.Point(200, 147)
        Me.UltraLabel3.Name = "UltraLabel3"
        Me.UltraLabel3.Size = New System.Drawing.Size(376, 32)
        Me.UltraLabel3.TabIndex = 19
        Me.UltraLabel3.Text = "Drop all tables, create a new set and populate them with all the items in the bas" & _
            "e Cimera tables"
        '
        'UltraLabel4
        '
        Me.UltraLabel4.Location = New System.Drawing.Point(200, 186)
        Me.UltraLabel4.Name = "UltraLabel4"
        Me.UltraLabel4.Size = New System.Drawing.Size(376, 32)
        Me.UltraLabel4.TabIndex = 20
        Me.UltraLabel4.Text = "Update the Extract Database tables with all additions, updates && deletions made " & _
            "since the last update/create"
        '
        'UltraLabel5
        '
        Me.UltraLabel5.Location = New System.Drawing.Point(200, 232)
        Me.UltraLabel5.Name = "UltraLabel5"
        Me.UltraLabel5.Size = New System.Drawing.Size(296, 24)
        Me.UltraLabel5.TabIndex = 21
        Me.UltraLabel5.Text = "Drop all the extract tables"
        '
        'UltraLabel1
        '
        Me.UltraLabel1.Location = New System.Drawing.Point(200, 272)
        Me.UltraLabel1.Name = "UltraLabel1"
        Me.UltraLabel1.Size = New System.Drawing.Size(296, 24)
        Me.UltraLabel1.TabIndex = 23
        Me.UltraLabel1.Text = "View the current log file"
        '
        'txtViewLogFile
        '
        Me.txtViewLogFile.Location = New System.Drawing.Point(56, 264)
        Me.txtViewLogFile.Name = "txtViewLogFile"
        Me.txtViewLogFile.Size = New System.Drawing.Size(128, 32)
        Me.txtViewLogFile.TabIndex = 22
        Me.txtViewLogFile.Text = "View the latest log file"
        '
        'UltraLabel6
        '
        Me.UltraLabel6.Location = New System.Drawing.Point(200, 344)
        Me.UltraLabel6.Name = "UltraLabel6"
        Me.UltraLabel6.Size = New System.Drawing.Size(376, 32)
        Me.UltraLabel6.TabIndex = 25
        Me.UltraLabel6.Text = "Get the schema that will be used when a set of extract tables are next created. T" & _
            "his is based on the Item Type definitions in the metadata"
        '
        'txtGetSchemaFromItemTypes
        '
        Me.txtGetSchemaFromItemTypes.Location = New System.Drawing.Point(56, 344)
        Me.txtGetSchemaFromItemTypes.Name = "txtGetSchemaFromItemTypes"
        Me.txtGetSchemaFromItemTypes.Size = New System.Drawing.Size(128, 32)
        Me.txtGetSchemaFromItemTypes.TabIndex = 24
        Me.txtGetSchemaFromItemTypes.Text = "Get Schema from Item Types"
        '
        'UltraLabel7
        '
        Me.UltraLabel7.Location = New System.Drawing.Point(200, 305)
        Me.UltraLabel7.Name = "UltraLabel7"
        Me.UltraLabel7.Size = New System.Drawing.Size(376, 31)
        Me.UltraLabel7.TabIndex = 26
        Me.UltraLabel7.Text = "Get the schema of the actual extract database, based on the tables that have been" & _
            " created (MS Access only)"
        '
        'form_admin_ExtractDatabase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(582, 412)
        Me.Controls.Add(Me.UltraLabel7)
        Me.Controls.Add(Me.UltraLabel6)
        Me.Controls.Add(Me.txtGetSchemaFromItemTypes)
        Me.Controls.Add(Me.UltraLabel1)
        Me.Controls.Add(Me.txtViewLogFile)
        Me.Controls.Add(Me.UltraLabel5)
        Me.Controls.Add(Me.UltraLabel4)
        Me.Controls.Add(Me.UltraLabel3)
        Me.Controls.Add(Me.UltraLabel2)
        Me.Controls.Add(Me.txtXTRPrefix)
        Me.Controls.Add(Me.txtPrefix)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdExtractDatabase_DropTables)
        Me.Controls.Add(Me.cmdExtractDatabase_Update)
        Me.Controls.Add(Me.cmdExtractDatabase_GetSchema)
        Me.Controls.Add(Me.cmdExtractDatabase_Create)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "form_admin_ExtractDatabase"
        Me.Text = "Extract Database Maintenance"
        CType(Me.txtPrefix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtXTRPrefix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
