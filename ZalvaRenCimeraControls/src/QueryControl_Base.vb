' Common base for the query input controls. A caller calls Initialise with the type ID, the field
' ID and the field type; Initialise stores them, resets the remembered value and then calls the
' subclass's InitialiseControl to build its contents. Subclasses must override InitialiseControl
' and Values, since the base versions throw. They report edits through NotifyValueChange and
' NotifyEnterPressed, which raise the public events.
Imports ZalvaRen.Cimera.Common

Public Class QueryControl_Base
    Inherits System.Windows.Forms.UserControl

    Protected mstrTypeObjID As String
    Protected mstrFieldObjID As String
    Protected meFieldType As FieldDef.FieldType
    Private mstrCurrentValue As String

    Public Event ValueChanged(ByVal rstrValue As String)
    Public Event EnterPressed()

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub Initialise(ByVal rstrTypeObjID As String, ByVal rstrFieldObjID As String, ByVal reFieldType As FieldDef.FieldType)
        mstrTypeObjID = rstrTypeObjID
        mstrFieldObjID = rstrFieldObjID
        meFieldType = reFieldType
        mstrCurrentValue = ""
        InitialiseControl()
    End Sub

    Protected Overridable Sub InitialiseControl()
        Throw New NotImplementedException(Me.GetType().Name & " is a subclass of QueryControl_Base and must override the InitialiseControl method")
    End Sub

    Public Overridable Property Values() As Strings
        Get
            Throw New NotImplementedException(Me.GetType().Name & " is a subclass of QueryControl_Base and must override the Values property")
        End Get
        Set(ByVal value As Strings)
            Throw New NotImplementedException(Me.GetType().Name & " is a subclass of QueryControl_Base and must override the Values property")
        End Set
    End Property

    Protected Sub NotifyValueChange(ByVal rstrValue As String)
        ' Repeats are suppressed: after Initialise the remembered value is empty, so an empty
        ' value raises nothing and a first "abc" raises the event once.
        If rstrValue <> mstrCurrentValue Then
            mstrCurrentValue = rstrValue
            RaiseEvent ValueChanged(mstrCurrentValue)
        End If
    End Sub

    Protected Sub NotifyEnterPressed()
        RaiseEvent EnterPressed()
    End Sub

End Class
