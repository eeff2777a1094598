Option Explicit On
Imports ZalvaRen.Cimera.Common

''' <summary>
''' This form inherits from form and adds Cimera-specific functionality
''' It needs to be in the same namespace as GUIUtilities for the intellisense
''' to work properly from the code (notice that you can find the generated
''' designer namespace).
''' 
''' Also for mysterious reasons, the namespace must still match the solution 
''' name otherwise the visual studio designer will not allow you to drop
''' subclasses of CimeraForm loaded in other projects onto a MDI form.
''' 
''' The other consideration is that the name cannot be the same as
''' a project in the solution.  Otherwise, the stacktrace shows
''' "System.Runtime.Serialization.dll" when setting the MDIParent.
''' </summary>
''' <remarks></remarks>
Public Class CimeraForm

    Dim meLastNonMinimizedWindowState As Windows.Forms.FormWindowState
    Dim mzLastNonMinimizedWindowSize As System.Drawing.Size
    Dim mzLastNonMinimizedWindowLocation As System.Drawing.Point
    Dim mblnSavePosition As Boolean
    Dim mstrSubName As String
    Dim mblnFormAllowsHidingFromToolBar As Boolean
    Private mFormLocation As FormLocation

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Set font from gloab settings
        Me.Font = CimeraGlobal.CimeraDefaultFont
    End Sub

    ''' <summary>
    ''' The designers' base size is what Segoe UI measured where they were drawn (height 15). Where a
    ''' shorter font stands in for it, scaling to it would squeeze every button below the height that
    ''' shows its caption, so the scaling takes no height from a font shorter than the base.
    ''' </summary>
    Public Overrides Property AutoScaleBaseSize() As System.Drawing.Size
        Get
            Return New System.Drawing.Size(MyBase.AutoScaleBaseSize.Width, Math.Min(MyBase.AutoScaleBaseSize.Height, Font.Height))
        End Get
        Set(ByVal value As System.Drawing.Size)
            MyBase.AutoScaleBaseSize = value
        End Set
    End Property

    Private Sub CimeraForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The guard keeps the form from being listed twice.
            If Not CimeraGlobal.gzOpenForms Is Nothing AndAlso Not CimeraGlobal.gzOpenForms.Contains(Me) Then
                CimeraGlobal.gzOpenForms.Add(Me)
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub CimeraForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            ' Subclasses can veto closing by overriding CanClose. A vetoed close saves no
            ' position.
            If CanClose() = False Then
                e.Cancel = True
                Exit Sub
            End If

            If mblnSavePosition Then
                SavePosition()
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try

    End Sub

    Protected Overridable Function CanClose() As Boolean
        Return True
    End Function

    Private Sub CimeraForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            ' If the form is an UpdateHandler, remove it from the list
            If TypeOf Me Is IUpdateHandler AndAlso CimeraGlobal.gzUpdateHandlers.Contains(CType(CObj(Me), IUpdateHandler)) Then
                CimeraGlobal.gzUpdateHandlers.Remove(CType(CObj(Me), IUpdateHandler))
            End If

            If Not CimeraGlobal.gzOpenForms Is Nothing Then
                ' Remove form from form list
                CimeraGlobal.gzOpenForms.Remove(Me)
            End If

            If CimeraGlobal.gzSettings Is Nothing Then Exit Sub

            Dim lzErrInfo As New ErrorInfo

            ' Save settings here as we may create new colors with this particular form or douple click on a color and
            ' never close Cimera.
            If CimeraGlobal.gzSettings.SaveSettings(lzErrInfo) > 0 Then
                Form_ErrorDisplay.Display(lzErrInfo)
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub CimeraForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Try
            If Me.WindowState <> FormWindowState.Minimized Then
                ' The last non-minimized state is stored here, so Restore returns a minimized form
                ' to that state.
                meLastNonMinimizedWindowState = Me.WindowState
            End If
            If Me.WindowState = FormWindowState.Normal Then
                ' ClientSize is stored rather than Size so it matches how LoadLocationAndSize and
                ' LoadWidth restore it, and the border sizes don't creep into the saved value.
                mzLastNonMinimizedWindowSize = Me.ClientSize
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub CimeraForm_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        Try
            If Me.WindowState = FormWindowState.Normal Then mzLastNonMinimizedWindowLocation = Me.Location
        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Public Sub Restore()
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = meLastNonMinimizedWindowState
        End If
    End Sub

    Protected Sub LoadPosition(ByVal rstrSubName As String)
        PopulateFormLocationFromSettings()

        ' The sub name must be set before the saved values are read below.
        mFormLocation.SetSubName(rstrSubName)
        LoadLocationAndSize()
    End Sub

    ''' <summary>
    ''' Sets position and size.  Both must be set before setting the window state as setting the window state calls the size/location changed events.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub LoadLocationAndSize()
        ' The location must be applied before the size and window state. Setting WindowState
        ' raises the size and location changed events, which would otherwise record values from
        ' before the restore.
        LoadLocation()

        Dim lblnMaximize As Boolean = False

        If mFormLocation.IsSet AndAlso IsFormSizeFixed() = False Then
            Me.ClientSize = New Size(mFormLocation.Width, mFormLocation.Height)
            ' The saved size was scaled when it was shown; scaling it again at load would grow the form at each opening.
            Me.AutoScale = False
            ' The saved window state is the enum name, as written by SavePosition with
            ' WindowState.ToString.
            If mFormLocation.WindowState = FormWindowState.Maximized.ToString Then
                lblnMaximize = True
            End If
        End If

        ' Record the restored size before maximizing. Once maximized, SizeChanged no longer
        ' records sizes, so this keeps the saved size as the normal-window size.
        mzLastNonMinimizedWindowSize = Me.ClientSize

        If lblnMaximize Then
            Me.WindowState = FormWindowState.Maximized
        End If
    End Sub


    Protected Sub LoadLocation()
        PopulateFormLocationFromSettings()

        If mFormLocation.IsSet = False Then
            Me.StartPosition = FormStartPosition.WindowsDefaultLocation
        Else
            Me.StartPosition = FormStartPosition.Manual
            ' A location that is not fully on screen falls back to the primary screen's working
            ' area, so the window never opens out of view.
            If mFormLocation.IsLocationFullyOnScreen() Then
                Me.Top = mFormLocation.TopLeftY
                Me.Left = mFormLocation.TopLeftX
            Else
                Me.Top = Screen.PrimaryScreen.WorkingArea.Top
                Me.Left = Screen.PrimaryScreen.WorkingArea.Left
            End If
        End If

        'set defaults so the form doesn't immediately save location and next time it opens the window moved or resized
        mzLastNonMinimizedWindowLocation = Me.Location
        ' Position saving is switched on only after a location has been loaded. A form that never
        ' calls LoadLocation saves nothing unless SavePositionRequired is set.
        mblnSavePosition = True
    End Sub

    Protected Sub LoadWidth()
        PopulateFormLocationFromSettings()

        If IsFormSizeFixed() = False AndAlso mFormLocation.IsSet Then
            Me.ClientSize = New Size(mFormLocation.Width, Me.ClientSize.Height)
            ' As in LoadLocationAndSize: the saved width was scaled when it was shown, so it is not scaled again at load.
            Me.AutoScale = False
        End If

    End Sub

    Protected Sub LoadHeight(ByVal rintMinHeight As Integer)
        PopulateFormLocationFromSettings()

        If IsFormSizeFixed() = False Then
            Dim lintForceHeight As Integer = 0

            If mFormLocation.IsSet Then
                lintForceHeight = mFormLocation.Height
            End If

            ' The minimum wins over the saved height, e.g. saved 150 with minimum 200 gives 200.
            ' With the -1 default and no saved value, the height stays 0 and the form is left
            ' unchanged.
            lintForceHeight = Math.Max(rintMinHeight, lintForceHeight)

            If lintForceHeight > 0 Then Me.ClientSize = New Size(Me.ClientSize.Width, lintForceHeight)
        End If
    End Sub

    Protected Sub LoadHeight()
        LoadHeight(-1)
    End Sub

    ''' <summary>
    ''' Fixed-border forms keep their designed size, and only their location is restored.
    ''' </summary>
    Protected Function IsFormSizeFixed() As Boolean
        If Me.FormBorderStyle = FormBorderStyle.Fixed3D Then
            Return True
        End If

        If Me.FormBorderStyle = FormBorderStyle.FixedDialog Then
            Return True
        End If

        If Me.FormBorderStyle = FormBorderStyle.FixedSingle Then
            Return True
        End If

        If Me.FormBorderStyle = FormBorderStyle.FixedToolWindow Then
            Return True
        End If
        Return (False)
    End Function

    Protected Sub SavePosition()
        PopulateFormLocationFromSettings()
        ' place TopY and leftX in upper left corner of screen
        mFormLocation.SaveCurrentLocation(mzLastNonMinimizedWindowLocation.Y, mzLastNonMinimizedWindowLocation.X, _
                                                 mzLastNonMinimizedWindowSize.Width _
                                                 , mzLastNonMinimizedWindowSize.Height, Me.WindowState.ToString)
    End Sub

    Protected Property SavePositionRequired() As Boolean
        Get
            Return mblnSavePosition
        End Get
        Set(ByVal value As Boolean)
            mblnSavePosition = value
        End Set
    End Property

    Public ReadOnly Property FormAllowsHidingFromToolBar() As Boolean
        Get
            Return (mblnFormAllowsHidingFromToolBar)
        End Get

    End Property

    ''' <summary>
    ''' Escape triggers this off-screen button through CancelButton. Calling Close also covers forms
    ''' that are not shown modally.
    ''' </summary>
    Private Sub HiddenCancelButton_Click(sender As Object, e As EventArgs) Handles HiddenCancelButton.Click
        Close()
    End Sub

    Private Sub PopulateFormLocationFromSettings()
        If mFormLocation Is Nothing Then
            ' Created once and keyed by Me.Name. A later change to Name is not picked up.
            mFormLocation = New FormLocation(Me.Name)
        End If
    End Sub
End Class
