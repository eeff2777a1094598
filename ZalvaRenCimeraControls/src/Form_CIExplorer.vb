Imports ZalvaRen.Cimera.Common

Public Class Form_CIExplorer
    Implements IUpdateHandler

#Region "Constructors"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Must follow InitializeComponent, because it uses CiExplorer1 and registers this form for
        ' updates.
        Initialize()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region ' Constructors

#Region "Initialise"

    Private Sub Initialize()

        LoadLocationAndSize()

        CiExplorer1.Initialize()

        ' Register for updates
        CimeraGlobal.gzUpdateHandlers.Add(Me)

    End Sub

#End Region ' Initialise

#Region "IUpdateHandler"

    ''' <summary>
    ''' Every change is forwarded unfiltered. The explorer control decides what is relevant.
    ''' </summary>
    Public Sub UpdateHandler(ByVal reAction As ObjectAction, ByVal rstrObjID As String, ByVal rzCimeraObject As CimeraObject) Implements IUpdateHandler.UpdateHandler
        CiExplorer1.UpdateHandler(reAction, rstrObjID, rzCimeraObject)
    End Sub

#End Region ' IUpdateHandler

End Class
