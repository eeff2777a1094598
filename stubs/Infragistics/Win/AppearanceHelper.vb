' Helpers of the Infragistics stand-in: turn Appearance settings into Windows Forms values.
Namespace Win

    Friend Module AppearanceHelper

        Friend Function ToContentAlignment(ByVal reH As HAlign, ByVal reV As VAlign, ByVal reDefault As ContentAlignment) As ContentAlignment
            Dim liDefault As Integer = CInt(Math.Log(CInt(reDefault), 2))
            Dim liCol As Integer = Array.IndexOf({HAlign.Left, HAlign.Center, HAlign.Right}, reH)
            Dim liRow As Integer = Array.IndexOf({VAlign.Top, VAlign.Middle, VAlign.Bottom}, reV)
            If liCol < 0 Then liCol = liDefault Mod 4
            If liRow < 0 Then liRow = liDefault \ 4
            Return CType(1 << (liRow * 4 + liCol), ContentAlignment)
        End Function

        Friend Function ToBorderStyle(ByVal reStyle As UIElementBorderStyle, ByVal reDefault As BorderStyle) As BorderStyle
            Select Case reStyle
                Case UIElementBorderStyle.Default
                    Return reDefault
                Case UIElementBorderStyle.None
                    Return BorderStyle.None
                Case UIElementBorderStyle.Raised, UIElementBorderStyle.Inset, UIElementBorderStyle.RaisedSoft, UIElementBorderStyle.InsetSoft, UIElementBorderStyle.Etched
                    Return BorderStyle.Fixed3D
                Case Else
                    Return BorderStyle.FixedSingle
            End Select
        End Function

        Friend Function ToFlatStyle(ByVal reStyle As UIElementButtonStyle) As FlatStyle
            Select Case reStyle
                ' Flat, borderless, popup-borderless and the Visual Studio 2005 flat look all
                ' collapse to Windows Forms Flat here, Default becomes Standard and every other
                ' button style System, so the library's own button looks are not reproduced.
                Case UIElementButtonStyle.Flat, UIElementButtonStyle.FlatBorderless, UIElementButtonStyle.Borderless, UIElementButtonStyle.PopupBorderless, UIElementButtonStyle.VisualStudio2005ButtonFlat
                    Return FlatStyle.Flat
                Case UIElementButtonStyle.Default
                    Return FlatStyle.Standard
                Case Else
                    Return FlatStyle.System
            End Select
        End Function

        Friend Function IsBorderless(ByVal reStyle As UIElementButtonStyle) As Boolean
            Return reStyle = UIElementButtonStyle.FlatBorderless OrElse reStyle = UIElementButtonStyle.Borderless OrElse reStyle = UIElementButtonStyle.PopupBorderless
        End Function

        ''' <summary>Raises the host's key and mouse events for what happens in an inner control.</summary>
        Friend Sub ForwardInput(ByVal rzInner As Control, ByVal rzHost As IInputHost)
            AddHandler rzInner.KeyDown, Sub(s, e) rzHost.RaiseKeyDown(e)
            AddHandler rzInner.KeyUp, Sub(s, e) rzHost.RaiseKeyUp(e)
            AddHandler rzInner.KeyPress, Sub(s, e) rzHost.RaiseKeyPress(e)
            AddHandler rzInner.MouseDown, Sub(s, e) rzHost.RaiseMouse(0, rzInner, e)
            AddHandler rzInner.MouseUp, Sub(s, e) rzHost.RaiseMouse(1, rzInner, e)
            AddHandler rzInner.MouseMove, Sub(s, e) rzHost.RaiseMouse(2, rzInner, e)
            AddHandler rzInner.MouseClick, Sub(s, e) rzHost.RaiseMouse(3, rzInner, e)
            AddHandler rzInner.MouseDoubleClick, Sub(s, e) rzHost.RaiseMouse(4, rzInner, e)
            AddHandler rzInner.MouseWheel, Sub(s, e) rzHost.RaiseMouse(5, rzInner, e)
            AddHandler rzInner.MouseEnter, Sub(s, e) rzHost.RaiseSimple(0, e)
            AddHandler rzInner.MouseLeave, Sub(s, e) rzHost.RaiseSimple(1, e)
            AddHandler rzInner.MouseHover, Sub(s, e) rzHost.RaiseSimple(2, e)
            AddHandler rzInner.Click, Sub(s, e) rzHost.RaiseSimple(3, e)
            AddHandler rzInner.DoubleClick, Sub(s, e) rzHost.RaiseSimple(4, e)
        End Sub

        Friend Function MoveMouse(ByVal rzInner As Control, ByVal rzHost As Control, ByVal e As MouseEventArgs) As MouseEventArgs
            Dim lzPoint As Point = rzHost.PointToClient(rzInner.PointToScreen(e.Location))
            Return New MouseEventArgs(e.Button, e.Clicks, lzPoint.X, lzPoint.Y, e.Delta)
        End Function
    End Module

    Friend Interface IInputHost
        Sub RaiseKeyDown(ByVal e As KeyEventArgs)
        Sub RaiseKeyUp(ByVal e As KeyEventArgs)
        Sub RaiseKeyPress(ByVal e As KeyPressEventArgs)
        Sub RaiseMouse(ByVal riKind As Integer, ByVal rzInner As Control, ByVal e As MouseEventArgs)
        Sub RaiseSimple(ByVal riKind As Integer, ByVal e As EventArgs)
    End Interface

End Namespace
