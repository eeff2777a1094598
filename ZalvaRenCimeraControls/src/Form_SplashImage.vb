Imports ZalvaRen.Cimera.Common

''' <summary>
''' The start-up picture: the bitmap given, with the version written in its lower right corner.
''' Shown without a border while the client connects and logs on, closed once the main window is up.
''' </summary>
Public Class Form_SplashImage

    Private mzImage As Bitmap
    Private mstrVersion As String

    Public Sub New(ByVal rzImage As Bitmap, ByVal rstrVersion As String)
        InitializeComponent()
        mzImage = rzImage
        mstrVersion = rstrVersion
        ' The form takes the size of the picture.
        Me.ClientSize = rzImage.Size
    End Sub

    Public Sub Splash()
        Me.Show()
        Application.DoEvents()
    End Sub

    Public Sub CloseSplash()
        Me.Close()
    End Sub

    Private Sub Form_SplashImage_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        Try
            e.Graphics.DrawImage(mzImage, 0, 0, mzImage.Width, mzImage.Height)
            If mstrVersion <> "" Then
                Dim lstrText As String = "Version " & mstrVersion
                Dim lzSize As SizeF = e.Graphics.MeasureString(lstrText, Me.Font)
                e.Graphics.DrawString(lstrText, Me.Font, Brushes.Black, Me.ClientSize.Width - lzSize.Width - 8, Me.ClientSize.Height - lzSize.Height - 6)
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub Form_SplashImage_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        mzImage.Dispose()
    End Sub

End Class
