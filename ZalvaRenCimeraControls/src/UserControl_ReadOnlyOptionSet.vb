''' <summary>
''' Extends an option set with a lockable ReadOnly mode, using moValue as the value to restore. The
''' ValueChanged handler runs after the base value has already changed, and while locked it writes
''' moValue back. The Value and CheckedIndex setters refresh moValue, so changes made from code
''' survive the revert. Switching ReadOnly on captures the current value.
''' </summary>
Public Class UserControl_ReadOnlyOptionSet
    Inherits Infragistics.Win.UltraWinEditors.UltraOptionSet

    Private mblnReadOnly As Boolean


    '-- Added these because the ValueChanged event seems
    '   to fire each time a control is selected on the
    '   form containing this readonly control and then
    '   set to the original value of the option set --
    Private moValue As Object

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Private Sub UserControl2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ValueChanged
        Try
            If mblnReadOnly Then
                mblnReadOnly = False
                ' This writes moValue back on every change while locked, even when it is equal.
                ' The flag is cleared first so the ValueChanged raised by this assignment does not
                ' recurse. Failures are shown through Form_ErrorDisplay rather than thrown.
                MyBase.Value = moValue
                mblnReadOnly = True
            End If
        Catch ex As Exception
            Form_ErrorDisplay.Display(ZalvaRen.Cimera.Common.CimeraError.CIM001(ex))

        End Try
    End Sub

    <System.ComponentModel.Category("Behavior"), _
    System.ComponentModel.Browsable(True), _
    System.ComponentModel.DefaultValue(False)> _
   Public Property [ReadOnly]() As Boolean
        Get
            Return mblnReadOnly
        End Get
        Set(ByVal Value As Boolean)
            mblnReadOnly = Value
            If mblnReadOnly = True Then
                ' The snapshot is taken only when the control is locked. Unlocking leaves the
                ' stale value in place until the next write.
                moValue = MyBase.Value
            End If
        End Set
    End Property

    '8/5/05 - Added a shadowed property to handle readonly conditions.
    Public Shadows Property Value() As Object
        Get
            Return MyBase.Value
        End Get
        Set(ByVal Value As Object)
            ' moValue is set before the base assignment, so if locked, the handler restores this
            ' new value rather than the old one.
            moValue = Value
            MyBase.Value = Value
        End Set
    End Property
    '--------------------------------------------------------------------------------
    <System.ComponentModel.Category("Data"), _
    System.ComponentModel.Browsable(True)> _
    Public Shadows Property CheckedIndex() As Integer
        Get
            Return MyBase.CheckedIndex
        End Get
        Set(ByVal Value As Integer)
            ' While locked, the index change raises ValueChanged before moValue is updated.
            ' Clearing the flag stops the handler reverting it, and moValue then copies the value
            ' the new index produced.
            If mblnReadOnly Then
                mblnReadOnly = False
                MyBase.CheckedIndex = Value
                moValue = MyBase.Value
                mblnReadOnly = True
            Else
                MyBase.CheckedIndex = Value
            End If
        End Set
    End Property

End Class
