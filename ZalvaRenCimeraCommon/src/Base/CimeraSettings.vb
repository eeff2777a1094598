Imports System.Globalization
Imports System.IO
Imports System.Xml

''' <summary>
''' A client settings file (CimeraClient.config, CimeraClientComm.config) in the .config form:
''' configuration/appSettings/add key= value=. With no folder given, the file lives in the
''' user's application data folder; when it is not there yet but one stands beside the program,
''' that one is read, and saving writes the user's own copy.
''' </summary>
Public Class CimeraSettings

    Private mstrSavePath As String
    Private mstrReadFrom As String
    Private mblnDefaultDir As Boolean
    Private mzValues As New Dictionary(Of String, String)(StringComparer.Ordinal)
    Private mzOrder As New List(Of String)

#Region " Constructors "
    Public Sub New(ByVal rstrFileName As String)
        Me.New("", rstrFileName)
    End Sub

    Public Sub New(ByVal rstrDir As String, ByVal rstrFileName As String)
        mblnDefaultDir = String.IsNullOrEmpty(rstrDir)
        If mblnDefaultDir Then rstrDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ZalvaRen", "Cimera")
        mstrSavePath = Path.Combine(rstrDir, rstrFileName)
        mstrReadFrom = mstrSavePath
    End Sub
#End Region

#Region " Load and save "
    ''' <summary>
    ''' Reads the file. A missing file is written empty when rblnCreateIfMissing, otherwise it
    ''' is a warning; a file that cannot be read is an error. Returns the highest return code.
    ''' </summary>
    Public Function LoadSettings(ByRef rzErr As ErrorInfo, ByVal rblnCreateIfMissing As Boolean) As Integer
        mzValues.Clear()
        mzOrder.Clear()
        mstrReadFrom = mstrSavePath
        If Not File.Exists(mstrReadFrom) AndAlso mblnDefaultDir Then
            Dim lstrBeside As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Path.GetFileName(mstrSavePath))
            If File.Exists(lstrBeside) Then mstrReadFrom = lstrBeside
        End If
        If Not File.Exists(mstrReadFrom) Then
            If rblnCreateIfMissing Then Return SaveSettings(rzErr)
            Return rzErr.AddError(CimeraError.CIM002(mstrReadFrom))
        End If
        Try
            Dim lzDoc As New XmlDocument With {.XmlResolver = Nothing}
            lzDoc.Load(mstrReadFrom)
            For Each lzNode As XmlNode In lzDoc.SelectNodes("configuration/appSettings/add")
                Dim lzElement As XmlElement = CType(lzNode, XmlElement)
                SetString(lzElement.GetAttribute("key"), lzElement.GetAttribute("value"))
            Next
            Return RC_OK
        Catch ex As Exception When TypeOf ex Is XmlException OrElse TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Return rzErr.AddError(CimeraError.CIM003(mstrReadFrom, ex))
        End Try
    End Function

    ''' <summary>
    ''' Writes every setting, in the order first set, creating the folder when needed.
    ''' </summary>
    Public Function SaveSettings(ByRef rzErr As ErrorInfo) As Integer
        Try
            Dim lzDoc As New XmlDocument
            lzDoc.AppendChild(lzDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
            Dim lzSettings As XmlElement = CType(lzDoc.AppendChild(lzDoc.CreateElement("configuration")).AppendChild(lzDoc.CreateElement("appSettings")), XmlElement)
            For Each lstrKey As String In mzOrder
                Dim lzAdd As XmlElement = lzDoc.CreateElement("add")
                lzAdd.SetAttribute("key", lstrKey)
                lzAdd.SetAttribute("value", mzValues(lstrKey))
                lzSettings.AppendChild(lzAdd)
            Next
            Directory.CreateDirectory(Path.GetDirectoryName(mstrSavePath))
            lzDoc.Save(mstrSavePath)
            Return RC_OK
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is XmlException
            Return rzErr.AddError(CimeraError.CIM004(mstrSavePath, ex))
        End Try
    End Function

    ''' <summary>
    ''' The file the settings were last read from.
    ''' </summary>
    Public ReadOnly Property SettingsFileName_ReadFrom() As String
        Get
            Return mstrReadFrom
        End Get
    End Property
#End Region

#Region " Values "
    ''' <summary>
    ''' The setting names, in the order first set (a copy, so settings may be deleted while
    ''' going through it).
    ''' </summary>
    Public ReadOnly Property Keys() As KeyList
        Get
            Return New KeyList(CType(mzOrder, IEnumerable))
        End Get
    End Property

    Public Function GetString(ByVal rstrKey As String, ByVal rstrDefault As String) As String
        Dim lstrValue As String = Nothing
        If mzValues.TryGetValue(rstrKey, lstrValue) Then Return lstrValue
        Return rstrDefault
    End Function

    ''' <summary>
    ''' The default also stands for a value that is not a whole number.
    ''' </summary>
    Public Function GetInteger(ByVal rstrKey As String, ByVal rintDefault As Integer) As Integer
        Dim lintValue As Integer
        If Integer.TryParse(GetString(rstrKey, ""), NumberStyles.Integer, CultureInfo.InvariantCulture, lintValue) Then Return lintValue
        Return rintDefault
    End Function

    Public Function GetBoolean(ByVal rstrKey As String, ByVal rblnDefault As Boolean) As Boolean
        Dim lblnValue As Boolean
        If Boolean.TryParse(GetString(rstrKey, ""), lblnValue) Then Return lblnValue
        Return rblnDefault
    End Function

    Public Sub SetString(ByVal rstrKey As String, ByVal rstrValue As String)
        If Not mzValues.ContainsKey(rstrKey) Then mzOrder.Add(rstrKey)
        mzValues(rstrKey) = If(rstrValue, "")
    End Sub

    Public Sub SetInteger(ByVal rstrKey As String, ByVal rintValue As Integer)
        SetString(rstrKey, rintValue.ToString(CultureInfo.InvariantCulture))
    End Sub

    Public Sub SetBoolean(ByVal rstrKey As String, ByVal rblnValue As Boolean)
        SetString(rstrKey, If(rblnValue, "True", "False"))
    End Sub

    Public Sub Delete(ByVal rstrKey As String)
        If mzValues.Remove(rstrKey) Then mzOrder.Remove(rstrKey)
    End Sub
#End Region

End Class
