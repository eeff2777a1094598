<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl_History
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.HistoryBrowser = New ZalvaRen.GUIUtilities.WebBrowser()
    Me.SuspendLayout()
    '
    'HistoryBrowser
    '
    Me.HistoryBrowser.Dock = System.Windows.Forms.DockStyle.Fill
    Me.HistoryBrowser.Location = New System.Drawing.Point(0, 0)
    Me.HistoryBrowser.MinimumSize = New System.Drawing.Size(0, 20)
    Me.HistoryBrowser.Name = "HistoryBrowser"
    Me.HistoryBrowser.ShowHeader = False
    Me.HistoryBrowser.Size = New System.Drawing.Size(150, 150)
    Me.HistoryBrowser.TabIndex = 1
    Me.HistoryBrowser.Title = ""
    '
    'UserControl_History
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.HistoryBrowser)
    Me.Name = "UserControl_History"
    Me.ResumeLayout(False)

  End Sub

    Friend WithEvents HistoryBrowser As GUIUtilities.WebBrowser
End Class
