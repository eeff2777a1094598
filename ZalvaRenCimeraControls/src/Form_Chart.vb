' Opens a chart window over a set of configuration items, a CIQuery or a DataTable, and hands the
' data to ChartControl1 together with a chart configuration. The two short Display overloads build
' a default configuration, a stacked bar counting items with monthly date grouping, and delegate
' to the full overload. Every path runs the common Initialise first, which sets the caption before
' it is copied into the chart's top title, and only then loads the data. Initialise returns the
' load result, but Display does not use it.
Imports ZalvaRen.Cimera.Common

Public Class Form_Chart

    ''' <summary>
    ''' Field-specifier string used as the first grouping in the default configurations.
    ''' </summary>
    Private Shared mcstrDefaultGroup1 As String = "FLD:O$CISTATUS"

#Region "Constructors"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region ' Constructors

#Region "Display methods"

    Public Shared Function Display(ByVal rzCIQuery As CIQuery, ByVal rstrFormTitle As String) As Form_Chart

        ' Passes Nothing for the item set, so the full overload loads from the query.
        Return Form_Chart.Display(Nothing, rzCIQuery, rstrFormTitle, New ChartUserConfig(mcstrDefaultGroup1, "", ChartUserConfig.ChartType.StackedBar, ChartUserConfig.ChartDataFormat.NumCIs, ChartUserConfig.DateGroupingPeriod.Month, 0, 0, 0, 0))

    End Function
    Public Shared Function Display(ByRef rzCIs As LiveObjects, ByVal rstrFormTitle As String) As Form_Chart

        Return Form_Chart.Display(rzCIs, Nothing, rstrFormTitle, New ChartUserConfig(mcstrDefaultGroup1, "", ChartUserConfig.ChartType.StackedBar, ChartUserConfig.ChartDataFormat.NumCIs, ChartUserConfig.DateGroupingPeriod.Month, 0, 0, 0, 0))

    End Function
    ''' <summary>
    ''' Creates, initialises and shows the form whatever the load result was, then returns the shown
    ''' form.
    ''' </summary>
    Public Shared Function Display(ByRef rzCIs As LiveObjects, _
                            ByVal rzCIQuery As CIQuery, _
                            ByVal rstrFormTitle As String, _
                            ByVal rzConfig As ChartUserConfig) As Form_Chart

        Dim zin As Form_Chart = New Form_Chart()
        zin.Initialise(rzCIs, rzCIQuery, rstrFormTitle, rzConfig)

        zin.Show()

        Return zin

    End Function
    Public Shared Function Display(ByVal rzDataTable As DataTable, _
                                ByVal rstrFormTitle As String, _
                                ByVal rzConfig As ChartUserConfig) As Form_Chart

        Dim zin As Form_Chart = New Form_Chart()
        zin.Initialise(rzDataTable, rstrFormTitle, rzConfig)

        zin.Show()

        Return zin

    End Function

#End Region ' Display methods

#Region "Initialise"

    Private Sub Initialise(ByVal rstrFormTitle As String)

        LoadLocationAndSize()

        ChartControl1.Dock = DockStyle.Fill

        ' An empty title falls back to "Chart". The chart's top title is copied from Text
        ' afterwards, so the caption must be set first.
        If rstrFormTitle = "" Then
            Me.Text = "Chart"
        Else
            Me.Text = rstrFormTitle
        End If

        ' Pin the options panel
        ChartControl1.Options_Pin()

        ' Set the chart title
        ChartControl1.Chart.ChartConfig.TitleTop = Text

    End Sub
    Private Function Initialise(ByRef rzCIs As LiveObjects, _
                                   ByVal rzCIQuery As CIQuery, _
                                   ByVal rstrFormTitle As String, _
                                   ByVal rzConfig As ChartUserConfig) As Integer

        Me.Initialise(rstrFormTitle)

        ' Load the data
        If Not rzCIQuery Is Nothing Then
            ' A non-null query takes precedence. The item set is loaded only when no query is
            ' given.
            Return ChartControl1.LoadData(rzCIQuery, rzConfig)
        Else
            Return ChartControl1.LoadData(rzCIs, rzConfig)
        End If

    End Function
    Private Function Initialise(ByVal rzDataTable As DataTable, _
                                   ByVal rstrFormTitle As String, _
                                   ByVal rzConfig As ChartUserConfig) As Integer

        ' Runs the same common setup as the item overload, then loads the table directly.
        Me.Initialise(rstrFormTitle)

        ' Load the data
        Return ChartControl1.LoadData(rzDataTable, rzConfig)

    End Function

#End Region ' Initialise

#Region "Event Handlers"

    Private Sub cmdHiddenCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHiddenCancelButton.Click
        Try

            ' Closes the form and then disposes it. Any exception is shown through the common
            ' error display instead of propagating.
            Me.Close()
            Me.Dispose()

        Catch ex As System.Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

#End Region

End Class
