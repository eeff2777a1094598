''' <summary>
''' Wraps a check editor with a lockable ReadOnly mode in which user clicks cannot change the
''' checked state. Turning ReadOnly on records the current state in mblnChecked. The Checked setter
''' keeps that record in step with assignments made from code. OnCheckedValueChanged puts the
''' recorded state back whenever a change arrives while locked.
''' </summary>
Public Class UserControl_ReadOnlyCheckBox
    Inherits Infragistics.Win.UltraWinEditors.UltraCheckEditor

    Private mblnReadOnly As Boolean
    Private mblnChecked As Boolean

    Public Sub New()
        MyBase.New()

        ' This is necessary for the windows form designer.
        InitializeComponent()

        ' Add any initialization after InitializeComponent call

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
                ' The snapshot is taken only when the flag is switched on, and it is the state
                ' later changes are reverted to.
                mblnChecked = MyBase.Checked
            End If
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------------------
    '8/21/05 - Added set of properties to readonly checkbox.
    <System.ComponentModel.Category("Appearance"), System.ComponentModel.Browsable(True)> _
    Public Shadows Property Checked() As Boolean
        Get
            Return MyBase.Checked
        End Get
        Set(ByVal Value As Boolean)
            ' The record is updated before the base assignment, so the change this assignment
            ' causes matches at the comparison in OnCheckedValueChanged and is kept, not reverted.
            mblnChecked = Value
            MyBase.Checked = mblnChecked
        End Set
    End Property
    '--------------------------------------------------------------------------------------------------------------------------
    Protected Overrides Sub OnCheckedValueChanged()
        ' A mismatch while locked means the change did not come through the Checked setter, as
        ' with a click. The flag is cleared around the restore so any nested notification from
        ' that assignment takes the ordinary branch instead of looping. The reverted change itself
        ' is not passed to the base handler.
        If mblnReadOnly AndAlso MyBase.Checked <> mblnChecked Then
            mblnReadOnly = False
            MyBase.Checked = mblnChecked
            mblnReadOnly = True
        Else
            MyBase.OnCheckedValueChanged()
        End If
    End Sub
End Class
