Imports System.Globalization
Imports System.Runtime.Serialization

''' <summary>
''' One message: an ID (CIx999 plus a severity letter), its text, diagnostics, a return code and
''' an optional reason. The class and method that raised it are taken from the call stack.
''' Subclasses (CimeraUiError, CimeraGUIError, ...) only add shared factory functions.
''' </summary>
<Serializable()>
Public Class CimeraError
    Implements ICimeraSerializable, ISerializable

#Region " Enums "
    ''' <summary>
    ''' Class of error; the value is the return code it carries.
    ''' </summary>
    Public Enum ErrorClass As Integer
        ''' <summary>
        ''' The value is used directly as the return code.
        ''' </summary>
        errInformation = 1
        errWarning = 4
        errSimpleError = 8
        errUncommonError = 12
        ''' <summary>
        ''' errUncommonError, errEnvironmentError and ErrDatabase all carry 12, so the return code
        ''' alone cannot tell them apart.
        ''' </summary>
        errEnvironmentError = 12
        ErrDatabase = 12
        errUnhandledException = 16
    End Enum

    ''' <summary>
    ''' Return code thresholds that callers compare a result against.
    ''' </summary>
    Public Enum eErrorCode As Integer
        None = RC_OK
        UserHasNoRightsAccess = RC_WARNING
    End Enum

    ''' <summary>
    ''' Reason values carried by an error.
    ''' </summary>
    Public Enum eMODE As Integer
        CIMERA_STANDALONE = 1
    End Enum
#End Region

#Region " Declarations "
    Private mstrMessageID As String
    Private mstrMessageText As String
    Private mstrDiagnostics As String
    Private mintRC As Integer
    Private mintReason As Integer
    Private mstrClassName As String
    Private mstrMethodName As String
    ''' <summary>
    ''' Taken from Date.Now, so it is local time on the creating machine, not UTC.
    ''' </summary>
    Private mdtmCreated As Date
    Private mstrCreatedOnMachine As String
    Private Const mcstrDateFormat As String = "yyyy-MM-dd HH:mm:ss"
#End Region

#Region " Constructors "
    ''' <summary>
    ''' For the subclasses that only hold factory functions.
    ''' </summary>
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Every new error, apart from deserialized ones, passes through here, so the issuer is worked
    ''' out exactly once.
    ''' </summary>
    Public Sub New(ByVal rstrMessageID As String, ByVal rstrMessageText As String, ByVal rstrDiagnostics As String, ByVal rintRC As Integer, ByVal rintReason As Integer)
        mstrMessageID = rstrMessageID
        mstrMessageText = rstrMessageText
        mstrDiagnostics = rstrDiagnostics
        mintRC = rintRC
        mintReason = rintReason
        mdtmCreated = Date.Now
        mstrCreatedOnMachine = Environment.MachineName
        ' Must be called directly from this constructor: SetIssuer skips exactly two stack frames,
        ' itself and this constructor.
        SetIssuer()
    End Sub

    ''' <summary>
    ''' The severity value becomes the return code.
    ''' </summary>
    Public Sub New(ByVal rstrMessageID As String, ByVal rstrMessageText As String, ByVal rstrDiagnostics As String, ByVal reSeverity As Enums.rceErrSeverity, Optional ByVal rintReason As Integer = 0)
        Me.New(rstrMessageID, rstrMessageText, rstrDiagnostics, CInt(reSeverity), rintReason)
    End Sub

    Public Sub New(ByVal rstrMessageID As String, ByVal rstrMessageText As String, ByVal rstrDiagnostics As String, ByVal reClass As ErrorClass)
        Me.New(rstrMessageID, rstrMessageText, rstrDiagnostics, CInt(reClass), 0)
    End Sub

    ''' <summary>
    ''' Keeps the issuer, time and machine of the original error; SetIssuer is not run, so the
    ''' issuer is not replaced by the receiving side.
    ''' </summary>
    Public Sub New(ByVal rzSO As SerializedObject)
        mstrMessageID = rzSO.GetString(0)
        mstrMessageText = rzSO.GetString(1)
        mstrDiagnostics = rzSO.GetString(2)
        mintRC = rzSO.GetInt(3)
        mintReason = rzSO.GetInt(4)
        mstrClassName = rzSO.GetString(5)
        mstrMethodName = rzSO.GetString(6)
        mdtmCreated = rzSO.GetDate(7)
        mstrCreatedOnMachine = rzSO.GetString(8)
    End Sub

    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    ''' <summary>
    ''' The issuer is the first caller outside the error classes and their factories.
    ''' </summary>
    Private Sub SetIssuer()
        ' Skips SetIssuer and the constructor that called it; no file or line information is
        ' gathered.
        Dim lzTrace As New StackTrace(2, False)
        For i As Integer = 0 To lzTrace.FrameCount - 1
            Dim lzMethod As Reflection.MethodBase = lzTrace.GetFrame(i).GetMethod
            ' GetMethod can return Nothing for some frames; those are passed over.
            If lzMethod Is Nothing Then Continue For
            Dim lzType As Type = lzMethod.DeclaringType
            ' Frames of CimeraError and any subclass are skipped. Example: Foo.Load calls CIM003,
            ' which calls the severity constructor, which calls the five-argument one. After the
            ' two skipped frames, the severity constructor and CIM003 are passed over, so the
            ' issuer is Foo.Load.
            If lzType IsNot Nothing AndAlso GetType(CimeraError).IsAssignableFrom(lzType) Then Continue For
            ' A method with no declaring type gives an empty class name.
            mstrClassName = If(lzType Is Nothing, "", lzType.Name)
            mstrMethodName = lzMethod.Name
            Exit Sub
        Next
        ' Reached only when every remaining frame belongs to the error classes.
        mstrClassName = ""
        mstrMethodName = ""
    End Sub
#End Region

#Region " Accessors "
    Public ReadOnly Property MessageID() As String
        Get
            Return mstrMessageID
        End Get
    End Property

    Public ReadOnly Property MessageText() As String
        Get
            Return mstrMessageText
        End Get
    End Property

    Public ReadOnly Property Diagnostics() As String
        Get
            Return mstrDiagnostics
        End Get
    End Property

    Public ReadOnly Property RC() As Integer
        Get
            Return mintRC
        End Get
    End Property

    Public ReadOnly Property Reason() As Integer
        Get
            Return mintReason
        End Get
    End Property

    Public ReadOnly Property ClassName() As String
        Get
            Return mstrClassName
        End Get
    End Property

    Public ReadOnly Property MethodName() As String
        Get
            Return mstrMethodName
        End Get
    End Property

    Public ReadOnly Property CreatedDateTime() As Date
        Get
            Return mdtmCreated
        End Get
    End Property

    Public Function CreatedDateTimeToString() As String
        ' Invariant culture keeps the text the same on every machine.
        Return mdtmCreated.ToString(mcstrDateFormat, CultureInfo.InvariantCulture)
    End Function

    Public ReadOnly Property CreatedOnMachine() As String
        Get
            Return mstrCreatedOnMachine
        End Get
    End Property
#End Region

#Region " Common errors "
    Public Shared Function CIM001(ByVal rzEx As Exception) As CimeraError
        ' The ID ends in C here, W and E below, matching the severity passed. rzEx must not be
        ' Nothing, since its ToString is called; the full exception text, stack included, goes
        ' into Diagnostics.
        Return New CimeraError("CIM001C", "Unhandled exception occurred", "Exception: " & rzEx.ToString, Enums.rceErrSeverity.cerr_Critical)
    End Function

    Public Shared Function CIM002(ByVal rstrFilePath As String) As CimeraError
        Return New CimeraError("CIM002W", "Settings file not found", "File path: " & rstrFilePath, Enums.rceErrSeverity.cerr_Warning)
    End Function

    Public Shared Function CIM003(ByVal rstrFilePath As String, ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CIM003E", "Settings file could not be read", "File path: " & rstrFilePath & vbCrLf & "Exception: " & rzEx.ToString, Enums.rceErrSeverity.cerr_Error)
    End Function

    Public Shared Function CIM004(ByVal rstrFilePath As String, ByVal rzEx As Exception) As CimeraError
        Return New CimeraError("CIM004E", "Settings file could not be saved", "File path: " & rstrFilePath & vbCrLf & "Exception: " & rzEx.ToString, Enums.rceErrSeverity.cerr_Error)
    End Function
#End Region

    Public Overrides Function ToString() As String
        ' Diagnostics, return code and issuer are left out.
        Return mstrMessageID & " " & mstrMessageText
    End Function

#Region " Serialization "
    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' Fields are written at positions 0 to 8 in the order the SerializedObject constructor
        ' reads them.
        Return New SerializedObject(GetType(CimeraError).Name, Nothing, mstrMessageID, mstrMessageText, mstrDiagnostics, mintRC, mintReason, mstrClassName, mstrMethodName, mdtmCreated, mstrCreatedOnMachine)
    End Function

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        ' The same single "BASE" string is read back by the protected constructor.
        info.AddValue("BASE", SerializeObject.ToString, GetType(String))
    End Sub
#End Region

End Class
