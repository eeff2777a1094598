Imports System.IO
Imports System.Runtime.Serialization
Imports System.Xml

''' <summary>
''' One database of CimeraDB.config: its ID, main database, optional reporting database,
''' item library, plug-ins folder, full-text index and working calendar.
''' </summary>
<Serializable()>
Public Class CimeraDb
    Implements ICimeraSerializable, ISerializable

    ''' <summary>
    ''' The database schema level this build reads and writes.
    ''' </summary>
    Public Const cintSchemaLevel As Integer = 1

    ''' <summary>
    ''' Compared without regard to letter case when the collection looks a database up by ID. The
    ''' XML constructor stores an absent ID attribute as "".
    ''' </summary>
    Private mstrDBID As String
    Private mstrDescription As String
    ''' <summary>
    ''' Always set by the XML constructor. Item library, plug-ins folder and database folder are all
    ''' read from it, so those members fail if it is Nothing.
    ''' </summary>
    Private mzMainDb As DbInfo
    ''' <summary>
    ''' Nothing when the Database element has no ReportingDatabase child, or when position 3 of a
    ''' serialized form is null.
    ''' </summary>
    Private mzReportingDb As DbInfo
    ''' <summary>
    ''' Counts only together with a reporting database; IsReportingDbEnabled checks both.
    ''' </summary>
    Private mblnReportingDbEnabled As Boolean
    Private mblnEnabled As Boolean
    Private mblnIndexed As Boolean
    ''' <summary>
    ''' "" means the Index folder beside the item library. A set value may hold environment
    ''' variables, which are expanded only when read through GetIndexDir.
    ''' </summary>
    Private mstrIndexDir As String
    Private mstrSchedulerUserID As String
    Private mstrWebUrl As String
    Private mzWorkingCalendar As WorkingCalendar

    ''' <summary>
    ''' Every other constructor feeds through this one. It stores the arguments without checks.
    ''' </summary>
    Public Sub New(ByVal rstrDBID As String, ByVal rstrDescription As String, ByVal rzMainDb As DbInfo, ByVal rzReportingDb As DbInfo,
                   ByVal rblnReportingDbEnabled As Boolean, ByVal rblnEnabled As Boolean, ByVal rblnIndexed As Boolean, ByVal rstrIndexDir As String,
                   ByVal rstrSchedulerUserID As String, ByVal rstrWebUrl As String, ByVal rzWorkingCalendar As WorkingCalendar)
        mstrDBID = rstrDBID
        mstrDescription = rstrDescription
        mzMainDb = rzMainDb
        mzReportingDb = rzReportingDb
        mblnReportingDbEnabled = rblnReportingDbEnabled
        mblnEnabled = rblnEnabled
        mblnIndexed = rblnIndexed
        mstrIndexDir = rstrIndexDir
        mstrSchedulerUserID = rstrSchedulerUserID
        mstrWebUrl = rstrWebUrl
        mzWorkingCalendar = rzWorkingCalendar
    End Sub

    ''' <summary>
    ''' Reads a Database element of CimeraDB.config. A ReportingDatabase child element, with
    ''' the same connection attributes and an Enabled flag, gives the reporting database.
    ''' Working hours default to 09:00-17:00 Monday to Friday.
    ''' </summary>
    Public Sub New(ByVal rzElement As XmlElement)
        ' Reporting database and flag are passed as Nothing and False here and filled in below.
        ' Missing text attributes become "" because GetAttribute returns "". Enabled defaults to
        ' True and Indexed to False.
        Me.New(rzElement.GetAttribute("ID"), rzElement.GetAttribute("Description"), New DbInfo(rzElement), Nothing, False,
               IsTrue(rzElement, "Enabled", True), IsTrue(rzElement, "Indexed", False), rzElement.GetAttribute("IndexDir"),
               rzElement.GetAttribute("SchedulerUserID"), rzElement.GetAttribute("WebUrl"),
               New WorkingCalendar(AttributeOr(rzElement, "WorkingDays", "Mon,Tue,Wed,Thu,Fri"),
                                   New CimeraTime(AttributeOr(rzElement, "WorkingHoursStart", "09:00")),
                                   New CimeraTime(AttributeOr(rzElement, "WorkingHoursEnd", "17:00")),
                                   rzElement.GetAttribute("Holidays")))
        ' Only a direct ReportingDatabase child is found. Without one, the reporting database
        ' stays Nothing and disabled.
        Dim lzReporting As XmlElement = TryCast(rzElement.SelectSingleNode("ReportingDatabase"), XmlElement)
        If lzReporting IsNot Nothing Then
            mzReportingDb = New DbInfo(lzReporting)
            ' A ReportingDatabase element without an Enabled attribute counts as enabled.
            mblnReportingDbEnabled = IsTrue(lzReporting, "Enabled", True)
        End If
    End Sub

    ''' <summary>
    ''' Only a missing attribute takes the default. WorkingDays="" is passed on as "", not as Mon to
    ''' Fri.
    ''' </summary>
    Private Shared Function AttributeOr(ByVal rzElement As XmlElement, ByVal rstrName As String, ByVal rstrDefault As String) As String
        Return If(rzElement.HasAttribute(rstrName), rzElement.GetAttribute(rstrName), rstrDefault)
    End Function

    ''' <summary>
    ''' Only "True" in any letter case reads as true. For example, "1" or "yes" read as False, and a
    ''' missing attribute gives rblnDefault.
    ''' </summary>
    Private Shared Function IsTrue(ByVal rzElement As XmlElement, ByVal rstrName As String, ByVal rblnDefault As Boolean) As Boolean
        If Not rzElement.HasAttribute(rstrName) Then Return rblnDefault
        Return String.Equals(rzElement.GetAttribute(rstrName), "True", StringComparison.OrdinalIgnoreCase)
    End Function

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Positions 0 to 10 follow the argument order of SerializeObject, so the two must change
        ' together.
        Me.New(rzSO.GetString(0), rzSO.GetString(1), New DbInfo(rzSO.GetSO(2)), If(rzSO.IsNull(3), Nothing, New DbInfo(rzSO.GetSO(3))),
               rzSO.GetBoolean(4), rzSO.GetBoolean(5), rzSO.GetBoolean(6), rzSO.GetString(7), rzSO.GetString(8), rzSO.GetString(9),
               New WorkingCalendar(rzSO.GetSO(10)))
    End Sub

    ''' <summary>
    ''' The whole object travels as the single "BASE" string written by GetObjectData.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

#Region " Accessors "
    Public ReadOnly Property DBID() As String
        Get
            Return mstrDBID
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return mstrDescription
        End Get
    End Property

    Public ReadOnly Property MainDb() As DbInfo
        Get
            Return mzMainDb
        End Get
    End Property

    Public ReadOnly Property ReportingDb() As DbInfo
        Get
            Return mzReportingDb
        End Get
    End Property

    ''' <summary>
    ''' A reporting database that is configured but has Enabled="False" gives False, as does a
    ''' missing one.
    ''' </summary>
    Public Function IsReportingDbEnabled() As Boolean
        Return mzReportingDb IsNot Nothing AndAlso mblnReportingDbEnabled
    End Function

    Public ReadOnly Property Enabled() As Boolean
        Get
            Return mblnEnabled
        End Get
    End Property

    Public ReadOnly Property IsIndexed() As Boolean
        Get
            Return mblnIndexed
        End Get
    End Property

    Public ReadOnly Property SchedulerUserID() As String
        Get
            Return mstrSchedulerUserID
        End Get
    End Property

    Public ReadOnly Property WebUrl() As String
        Get
            Return mstrWebUrl
        End Get
    End Property

    Public ReadOnly Property WorkingCalendar() As WorkingCalendar
        Get
            Return mzWorkingCalendar
        End Get
    End Property

    ''' <summary>
    ''' Returned as stored, with no expansion; GetItemLibrary expands environment variables.
    ''' </summary>
    Public ReadOnly Property ItemLibrary() As String
        Get
            Return mzMainDb.ItemLibrary
        End Get
    End Property

    Public ReadOnly Property PluginsMasterDir() As String
        Get
            Return mzMainDb.PluginsMasterDir
        End Get
    End Property
#End Region

#Region " Folders "
    ''' <summary>
    ''' The database's own folder: the one holding the item library.
    ''' </summary>
    Private Function GetDatabaseDir() As String
        ' The trailing separators are trimmed first, so that a library path ending in a slash
        ' still gives its parent. Example: "D:\Cimera\Items\" becomes "D:\Cimera\Items" and then
        ' "D:\Cimera". Without the trim the result would be "D:\Cimera\Items".
        Return Path.GetDirectoryName(mzMainDb.ItemLibrary.TrimEnd(Path.DirectorySeparatorChar, "\"c, "/"c))
    End Function

    Public Function GetItemLibrary() As String
        Return Environment.ExpandEnvironmentVariables(mzMainDb.ItemLibrary)
    End Function

    ''' <summary>
    ''' PluginsMasterDir when set, otherwise PlugIns in the database's folder.
    ''' </summary>
    Public ReadOnly Property GetPluginsMasterDir() As String
        Get
            ' Only an empty PluginsMasterDir falls back to the database's folder.
            If mzMainDb.PluginsMasterDir <> "" Then Return Environment.ExpandEnvironmentVariables(mzMainDb.PluginsMasterDir)
            Return Path.Combine(GetDatabaseDir, "PlugIns")
        End Get
    End Property

    ''' <summary>
    ''' IndexDir when set, otherwise Index in the database's folder.
    ''' </summary>
    Public Function GetIndexDir() As String
        ' Example: with IndexDir empty and ItemLibrary "D:\Cimera\Items", the result is
        ' "D:\Cimera\Index".
        If mstrIndexDir <> "" Then Return Environment.ExpandEnvironmentVariables(mstrIndexDir)
        Return Path.Combine(GetDatabaseDir, "Index")
    End Function

    Public Shared Function GetSchemaLevel() As Integer
        Return cintSchemaLevel
    End Function
#End Region

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' The argument order here fixes the positions that the SerializedObject constructor reads.
        Return New SerializedObject(GetType(CimeraDb).Name, Nothing, mstrDBID, mstrDescription, mzMainDb, mzReportingDb, mblnReportingDbEnabled,
                                    mblnEnabled, mblnIndexed, mstrIndexDir, mstrSchedulerUserID, mstrWebUrl, mzWorkingCalendar)
    End Function

    Public Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        ' Stores the object's own serialized text under one key, read back by the protected
        ' constructor.
        info.AddValue("BASE", SerializeObject.ToString, GetType(String))
    End Sub

End Class
