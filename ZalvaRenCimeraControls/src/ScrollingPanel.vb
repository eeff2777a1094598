Public Class ScrollingPanel
    Inherits Panel

    ''' <summary>
    ''' False except while EnsureControlVisible runs, so focus changes do not move the scroll
    ''' position.
    ''' </summary>
    Private mScrollToControlAllowed As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Properties
        Me.AutoScroll = True

    End Sub

    'OVERRIDING PROTECTED FUNCTION FROM THE 'PANEL' CLASS
    'THIS OVERRIDE ALLOWS US TO FORCE AN AUTOSCROLL AND THEN DISABLE THE AUTOSCROLL
    'DIRECTLY AFTER THAT. THIS WAY WE STOP MORE PaNELS THAT YET GET ADDED WILL SCROLL
    'INTO VIEW ON ITS OWN. WE ONLY WANT THIS TO HAPPEN WHEN WE CLICK ON SPECIFIC SCHEDULECONTROLS.
    'IF THE USER CLICKS ON HEADERS OR SOMEWHERE ELSE IN THE SCHEDULE WE DO NOT WANT TO CALL 'ScrollControltoView'
    Protected Overrides Function ScrollToControl(ByVal activeControl As Control) As System.Drawing.Point
        If mScrollToControlAllowed Then
            ScrollToControl = MyBase.ScrollToControl(activeControl)
        Else
            ' Returning the current display location leaves the scroll position where it is.
            ScrollToControl = Me.DisplayRectangle.Location
        End If
    End Function

    'FORCE 'SCROLL CONTROL INTO VIEW'. ALLOW IT AND THEN DISABLE IT
    Public Sub EnsureControlVisible(ByVal control As Control)
        mScrollToControlAllowed = True
        Try
            Me.ScrollControlIntoView(control)
        Finally
            ' Reset in Finally so an exception while scrolling cannot leave automatic scrolling
            ' switched on.
            mScrollToControlAllowed = False
        End Try
    End Sub

End Class
