''' <summary>
''' Wraps the framework print document so each page is split into a header band, a footer band and a
''' body rectangle between them. Callers handle this class's own PrintPage, BeginPrint and EndPrint
''' events instead of the base ones. For every page the body bounds are computed from the margins
''' and the two section heights, the caller draws the body, and then the header and footer are drawn
''' on top. Exceptions in any of the three hooks are shown in the error form instead of ending the
''' print job.
''' </summary>
Public Class CimeraPrintDoc
    Inherits System.Drawing.Printing.PrintDocument

    ''' <summary>
    ''' Page data handed to PrintPage handlers. HasMorePages is read back after the event, so a
    ''' handler sets it to ask for another page.
    ''' </summary>
    Public Class PrintPageEventArgs
        Public Graphics As System.Drawing.Graphics
        Public BodyBounds As System.Drawing.Rectangle
        Public PageSettings As System.Drawing.Printing.PageSettings
        Public HasMorePages As Boolean
        Public Header As DocSection
        Public Footer As DocSection
    End Class

    Public Delegate Sub PrintPageEventHandler(ByVal e As PrintPageEventArgs)
    ''' <summary>
    ''' Shadows hides the base event from code holding a CimeraPrintDoc reference. Handlers attached
    ''' through a plain PrintDocument reference still run, because MyBase.OnPrintPage raises the
    ''' base event first.
    ''' </summary>
    Public Shadows Event PrintPage As PrintPageEventHandler

    Public Delegate Sub BeginPrintEventHandler(ByVal e As System.Drawing.Printing.PrintEventArgs)
    Public Shadows Event BeginPrint As BeginPrintEventHandler

    Public Delegate Sub EndPrintEventHandler(ByVal e As System.Drawing.Printing.PrintEventArgs)
    Public Shadows Event EndPrint As EndPrintEventHandler

    '---------------------------------------------------------------------------------------------------
    Protected Overrides Sub OnBeginPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        Try
            MyBase.OnBeginPrint(e)
            RaiseEvent BeginPrint(e)
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------
    Protected Overrides Sub OnEndPrint(ByVal e As System.Drawing.Printing.PrintEventArgs)
        Try
            MyBase.OnEndPrint(e)
            RaiseEvent EndPrint(e)
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------
    Protected Overrides Sub OnPrintPage(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            MyBase.OnPrintPage(e)
            Dim zEventArgs As New PrintPageEventArgs
            zEventArgs.PageSettings = e.PageSettings
            zEventArgs.HasMorePages = e.HasMorePages
            zEventArgs.Graphics = e.Graphics
            zEventArgs.Header = mzHeader
            zEventArgs.Footer = mzFooter

            ' The body starts below the header plus a gap and ends above the footer plus a gap.
            ' With MarginBounds Top 100 and Height 900, header 50, footer 40 and both gaps 15, the
            ' body runs from Y 165 with height 900-(50+15+40+15) = 780.
            zEventArgs.BodyBounds = New System.Drawing.Rectangle(e.MarginBounds.Left, e.MarginBounds.Top + Header.Height + mintBodyTopMargin, _
                                                                 e.MarginBounds.Width, e.MarginBounds.Height - (Header.Height + mintBodyTopMargin + Footer.Height + mintBodyBottomMargin))
            RaiseEvent PrintPage(zEventArgs)

            ' Copies the handler's choice back to the framework, which decides from it whether to
            ' print another page.
            e.HasMorePages = zEventArgs.HasMorePages

            'Draw the header and footer
            mzHeader.Draw(e.Graphics, e.MarginBounds.Top, e.MarginBounds.Left, e.MarginBounds.Right)
            ' The footer's top edge is set so that its bottom edge rests on the bottom margin.
            mzFooter.Draw(e.Graphics, (e.MarginBounds.Top + e.MarginBounds.Height) - mzFooter.Height, e.MarginBounds.Left, e.MarginBounds.Right)

        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------------
    Private mzFont As System.Drawing.Font
    Public Property Font() As System.Drawing.Font
        Get
            Return mzFont
        End Get
        Set(ByVal Value As System.Drawing.Font)
            mzFont.Dispose()
            mzFont = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    Public Sub New(ByVal rzDefaultFont As System.Drawing.Font)
        MyBase.New()
        mzFont = rzDefaultFont
        ' Header and footer both start with the same font object that the document itself uses.
        mzHeader = New DocSection(rzDefaultFont)
        mzFooter = New DocSection(rzDefaultFont)
    End Sub

    '---------------------------------------------------------------------------------------------------
    Private mzHeader As DocSection
    Public Property Header() As DocSection
        Get
            Return mzHeader
        End Get
        Set(ByVal Value As DocSection)
            mzHeader.Dispose()
            mzHeader = Value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    Private mzFooter As DocSection
    Public Property Footer() As DocSection
        Get
            Return mzFooter
        End Get
        Set(ByVal Value As DocSection)
            mzFooter.Dispose()
            mzFooter = Value

        End Set
    End Property

    ''' <summary>
    ''' Gap between the header and the body, in the same units as MarginBounds. It is included in
    ''' the BodyBounds arithmetic.
    ''' </summary>
    Private mintBodyTopMargin As Integer = 15 'Scaled for the printer
    Private mintBodyBottomMargin As Integer = 15 'Scaled for the printer

End Class
