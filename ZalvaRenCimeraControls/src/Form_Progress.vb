''' <summary>
''' Progress window for long operations that run on the calling thread. The caller first sets the
''' message, title and whether interruption is allowed through one of the Initialise overloads, then
''' calls DisplayProgress repeatedly. Each DisplayProgress call makes the form visible and repaints
''' it. When interruption is allowed, the caller polls ProcessInterrupted between steps to learn
''' whether the user pressed the interrupt button.
''' </summary>
Public Class Form_Progress
    Inherits CimeraForm

#Region "Module-Level Variables"
    Private mblnProcessInterrupted As Boolean = False
#End Region

#Region "Public Methods"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Text = ""
        lblMessage.Text = ""
    End Sub

    Public Sub InitialiseForFileCopying(ByVal rstrMsg As String)
        Initialise(rstrMsg, "Copying : File Transfer In Progress", False, FormStartPosition.CenterScreen)
    End Sub
    Public Sub Initialise(ByVal rstrMsg As String, ByVal rstrTitle As String, ByVal rblnAllowInterruptingOfProcess As Boolean)
        Initialise(rstrMsg, rstrTitle, rblnAllowInterruptingOfProcess, FormStartPosition.CenterScreen)
    End Sub
    Public Sub Initialise(ByVal rstrMsg As String, ByVal rstrTitle As String, ByVal rblnAllowInterruptingOfProcess As Boolean, ByVal rzStartPosition As FormStartPosition)
        lblMessage.Text = rstrMsg
        Me.Text = rstrTitle
        AllowInterrupting = rblnAllowInterruptingOfProcess
        Me.StartPosition = rzStartPosition
    End Sub

    Public Sub DisplayProgress(ByVal rdblPercentage As Double)
        ' CInt rounds to the nearest integer and sends halves to the even neighbour, so 42.5
        ' becomes 42 and 43.5 becomes 44.
        DisplayProgress(CInt(rdblPercentage))
    End Sub

    Public Sub DisplayProgress(ByVal rintPercentage As Integer)
        ' Only the upper end is capped, so 130 shows as 100; values below the bar's minimum are
        ' passed through unchanged.
        ProgressBar1.Value = System.Math.Min(rintPercentage, 100)
        Me.Visible = True ' you never know :)
        ' Refresh repaints immediately, so the bar moves even while the caller keeps the UI thread
        ' busy with its work.
        Me.Refresh()
    End Sub

#End Region
    Private WriteOnly Property AllowInterrupting() As Boolean
        Set(ByVal Value As Boolean)
            If Value = False Then
                ' Collapsing the panel to zero height hides the interrupt button; passing True
                ' leaves the panel at its designed size.
                pnlInterrupt.Height = 0
            End If
        End Set
    End Property
    Public ReadOnly Property ProcessInterrupted() As Boolean
        Get
            Return mblnProcessInterrupted
        End Get
    End Property
    Private Sub btnInterruptProcess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInterruptProcess.Click
        Try
            ' This handler only raises the flag; the work stops only if the caller polls
            ' ProcessInterrupted. Disabling the button prevents a second request.
            mblnProcessInterrupted = True
            btnInterruptProcess.Text = "Interrupting..."
            btnInterruptProcess.Enabled = False
        Catch lzEx As Exception
            Form_ErrorDisplay.Display(Common.CimeraError.CIM001(lzEx))
        End Try
    End Sub
End Class
