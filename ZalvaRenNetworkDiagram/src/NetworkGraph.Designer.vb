<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NetworkGraph
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Required by the Windows Form Designer
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Required method for Designer support - do not modify the contents of this method in the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NetworkGraph))
        Me.DrawingView = New Nevron.Diagram.WinForm.NDrawingView()
        Me.DrawingDocument = New Nevron.Diagram.NDrawingDocument()
        Me.SuspendLayout()
        '
        'DrawingView
        '
        Me.DrawingView.AllowDrop = True
        Me.DrawingView.DesignTimeState = CType(resources.GetObject("DrawingView.DesignTimeState"), Nevron.Diagram.NBinaryState)
        Me.DrawingView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DrawingView.Document = Me.DrawingDocument
        Me.DrawingView.Location = New System.Drawing.Point(0, 0)
        Me.DrawingView.Name = "DrawingView"
        Me.DrawingView.RenderTechnology = Nevron.GraphicsCore.RenderTechnology.GDIPlus
        Me.DrawingView.Size = New System.Drawing.Size(150, 150)
        Me.DrawingView.TabIndex = 0
        Me.DrawingView.Text = "NDrawingView1"
        '
        'DrawingDocument
        '
        Me.DrawingDocument.DesignTimeState = CType(resources.GetObject("DrawingDocument.DesignTimeState"), Nevron.Diagram.NBinaryState)
        '
        'NetworkGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DrawingView)
        Me.Name = "NetworkGraph"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DrawingView As Nevron.Diagram.WinForm.NDrawingView
    Friend WithEvents DrawingDocument As Nevron.Diagram.NDrawingDocument

End Class
