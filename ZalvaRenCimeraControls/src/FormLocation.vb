''' <summary>
''' Stores a form's position, size and window state as one settings string under the key Name &amp;
''' SubName &amp; "_LOCATION", in the order Y,X,Width,Height,State. Both constructors and SetSubName
''' load it right away through GetLocation. SaveCurrentLocation updates the fields and writes them
''' back. IsLocationFullyOnScreen lets a caller check that the saved box still fits on the monitors
''' before restoring it.
''' </summary>
Public Class FormLocation
    Public TopLeftY As Integer
    Public TopLeftX As Integer
    Public Width As Integer
    Public Height As Integer
    Public WindowState As String
    Public IsSet As Boolean

    Public Name As String
    Public SubName As String

    Public Sub New(rName As String)
        Me.New(rName, String.Empty)
    End Sub

    Public Sub New(rName As String, rSubName As String)
        Me.Name = rName
        Me.SubName = rSubName
        GetLocation()
    End Sub

    Public Sub SetSubName(rstrSubName As String)
        ' No underscore is added by the constructor. New("Main", "Ci") reads "MainCi_LOCATION",
        ' while New("Main") followed by SetSubName("Ci") reads "Main_Ci_LOCATION". An empty sub
        ' name keeps the old one.
        If rstrSubName <> "" Then
            SubName = "_" & rstrSubName
        End If
        GetLocation()
    End Sub

    Private Sub GetLocation()
        Dim zLocation As String = Settings_GetString(Name & SubName & "_LOCATION", "")
        ' On a missing key the fields keep whatever they held before, which means zeros on first
        ' load or the earlier values after SetSubName.
        If zLocation = "" Then
            IsSet = False
            Return
        Else
            IsSet = True
        End If

        Dim zLocArray() As String = zLocation.Split(","c)
        ' A bad or short value stops at the failing field. Fields parsed before it keep their new
        ' values, and IsSet stays True.
        Try
            TopLeftY = Convert.ToInt32(zLocArray(0))
            TopLeftX = Convert.ToInt32(zLocArray(1))
            Width = Convert.ToInt32(zLocArray(2))
            Height = Convert.ToInt32(zLocArray(3))
            WindowState = zLocArray(4)
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SaveCurrentLocation(rTopLeftY As Integer, rTopLeftX As Integer, rWidth As Integer, rHeight As Integer, rWindowState As String)
        TopLeftY = rTopLeftY
        TopLeftX = rTopLeftX
        Width = rWidth
        Height = rHeight
        WindowState = rWindowState
        IsSet = True
        ' For example, Y=100, X=50, 800x600 and state "Normal" saves as "100,50,800,600,Normal".
        Settings_SetString(Name & SubName & "_LOCATION", TopLeftY & "," & TopLeftX & "," & Width & "," & Height & "," & WindowState)
    End Sub

    ''' <summary>
    ''' Every corner must lie in some screen's working area, but the corners may be on different
    ''' monitors.
    ''' </summary>
    Public Function IsLocationFullyOnScreen() As Boolean
        'Check top left corner
        If Not IsPointOnScreen(Me.TopLeftX, Me.TopLeftY) Then Return False
        'Check bottom left corner
        If Not IsPointOnScreen(Me.TopLeftX, Me.TopLeftY + Me.Height) Then Return False
        'Check top right corner
        If Not IsPointOnScreen(Me.TopLeftX + Me.Width, Me.TopLeftY) Then Return False
        'Check bottom right corner
        If Not IsPointOnScreen(Me.TopLeftX + Me.Width, Me.TopLeftY + Me.Height) Then Return False
        Return True
    End Function

    Private Function IsPointOnScreen(pointX As Integer, pointY As Integer) As Boolean
        Dim zPoint As New Point(pointX, pointY)
        For Each sc As Screen In Screen.AllScreens
            ' Rectangle.Contains excludes the right and bottom edges. A corner at X=1920 on a
            ' working area 1920 wide is therefore off screen.
            If sc.WorkingArea.Contains(zPoint) Then Return True
        Next
        Return False
    End Function
End Class
