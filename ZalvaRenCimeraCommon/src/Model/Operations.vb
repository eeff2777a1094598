Imports System.IO
Imports System.Runtime.Serialization

''' <summary>
''' A daily schedule: on the chosen weekdays, from StartTime to EndTime, every Minutes minutes
''' (Minutes 0 = once, at StartTime).
''' </summary>
<Serializable()>
Public Class CalendarEntry_Daily
    Implements ICimeraSerializable

    ''' <summary>
    ''' The seven day flags run Sunday to Saturday, the order RunsOn indexes by DayOfWeek and the
    ''' order serialization writes them into slots 0 to 6. Reordering them would break both.
    ''' </summary>
    Public Property RunSunday As Boolean
    Public Property RunMonday As Boolean
    Public Property RunTuesday As Boolean
    Public Property RunWednesday As Boolean
    Public Property RunThursday As Boolean
    Public Property RunFriday As Boolean
    Public Property RunSaturday As Boolean
    ''' <summary>
    ''' Both times cross the wire as text through ToString and come back through CimeraTime's string
    ''' constructor. GetNextRunTime ignores EndTime when it is null or when Minutes is zero or
    ''' below.
    ''' </summary>
    Public Property StartTime As New CimeraTime
    Public Property EndTime As New CimeraTime
    ''' <summary>
    ''' Minutes is the gap between runs within a day. Zero or a negative value means one run per
    ''' chosen day, at StartTime.
    ''' </summary>
    Public Property Minutes As Int32

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Reads the slots in the order SerializeObject writes them: 0 to 6 are the day flags, 7 and 8
    ''' the times as text, 9 the interval. Both methods must change together.
    ''' </summary>
    Public Sub New(ByVal rzSO As SerializedObject)
        RunSunday = rzSO.GetBoolean(0)
        RunMonday = rzSO.GetBoolean(1)
        RunTuesday = rzSO.GetBoolean(2)
        RunWednesday = rzSO.GetBoolean(3)
        RunThursday = rzSO.GetBoolean(4)
        RunFriday = rzSO.GetBoolean(5)
        RunSaturday = rzSO.GetBoolean(6)
        StartTime = New CimeraTime(rzSO.GetString(7))
        EndTime = New CimeraTime(rzSO.GetString(8))
        Minutes = rzSO.GetInt(9)
    End Sub

    ''' <summary>
    ''' DayOfWeek numbers Sunday as 0 through Saturday as 6, so its integer value indexes the array
    ''' directly; Wednesday is 3 and picks RunWednesday.
    ''' </summary>
    Public Function RunsOn(ByVal reDay As DayOfWeek) As Boolean
        Return {RunSunday, RunMonday, RunTuesday, RunWednesday, RunThursday, RunFriday, RunSaturday}(CInt(reDay))
    End Function

    ''' <summary>The first run time after the given time, or Nothing when no weekday is chosen.</summary>
    Public Function GetNextRunTime(ByVal rdtmAfter As Date) As Date?
        ' Collapsing the window to StartTime when there is no end or no interval leaves a single
        ' candidate per day. For example, with Start 08:00, End 10:00 and Minutes 45, and a given
        ' time of Monday 08:50, the candidates are 08:00, 08:45 and 09:30, and Monday 09:30 is
        ' returned.
        Dim ltsStart As TimeSpan = StartTime.TimeOfDay
        Dim ltsEnd As TimeSpan = If(EndTime.IsNull OrElse Minutes <= 0, ltsStart, EndTime.TimeOfDay)
        ' Offsets 0 to 7 cover eight days, so a job whose only chosen weekday is today still finds
        ' a run once today's runs are past. With only Monday chosen, a single 08:00 run and a
        ' given time of Monday 11:00, the run is found at offset 7, the following Monday.
        For lintDay As Int32 = 0 To 7
            Dim ldtmDay As Date = rdtmAfter.Date.AddDays(lintDay)
            If Not RunsOn(ldtmDay.DayOfWeek) Then Continue For
            Dim ltsRun As TimeSpan = ltsStart
            ' Candidates are tried in time order up to the end of the window. Only a time strictly
            ' later than the given one counts, so a run at exactly that time yields the next run
            ' instead.
            While ltsRun <= ltsEnd
                If ldtmDay.Add(ltsRun) > rdtmAfter Then Return ldtmDay.Add(ltsRun)
                ' With Minutes zero or below, adding the interval would never move past ltsEnd,
                ' and the loop would never end; this exit stops it after the single StartTime
                ' candidate.
                If Minutes <= 0 Then Exit While
                ltsRun = ltsRun.Add(TimeSpan.FromMinutes(Minutes))
            End While
        Next
        ' Reached when no weekday is chosen. It is also reached when a positive Minutes is paired
        ' with an EndTime earlier than StartTime, because then the inner loop never runs.
        Return Nothing
    End Function

    ''' <summary>
    ''' Slot order must stay in step with the SerializedObject constructor above.
    ''' </summary>
    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, RunSunday, RunMonday, RunTuesday, RunWednesday, RunThursday, RunFriday,
                                    RunSaturday, StartTime.ToString, EndTime.ToString, Minutes)
    End Function

End Class

''' <summary>A job the scheduler runs (JOB:...): a plug-in class with its parameters, on a daily schedule.</summary>
<Serializable()>
Public Class ScheduledJob
    Inherits StoredCimeraObject

    ''' <summary>
    ''' Stored as an integer in slot 5; only Enabled lets GetNextRunTime report a run.
    ''' </summary>
    Public Enum JobStatus
        Disabled = 0
        Enabled = 1
    End Enum

    Private mstrName As String
    Private mstrDescription As String
    Private mstrJobClass As String
    Private mstrParameters As String
    Private meStatus As JobStatus
    Private mzSchedule As CalendarEntry_Daily
    Private mintUpdateLevel As Int32

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrDescription As String, ByVal rstrJobClass As String,
                   ByVal rstrParameters As String, ByVal reStatus As JobStatus, ByVal rzSchedule As CalendarEntry_Daily, ByVal rintUpdateLevel As Int32)
        ' Null text becomes "", so ToString and serialization never meet Nothing. A missing
        ' schedule becomes an empty CalendarEntry_Daily, which has no days chosen and so reports
        ' no run.
        mstrObjectID = If(rstrObjectID, "")
        mstrName = If(rstrName, "")
        mstrDescription = If(rstrDescription, "")
        mstrJobClass = If(rstrJobClass, "")
        mstrParameters = If(rstrParameters, "")
        meStatus = reStatus
        mzSchedule = If(rzSchedule, New CalendarEntry_Daily)
        mintUpdateLevel = rintUpdateLevel
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slot 6 holds the schedule as a nested serialized object, read back with GetSO. The other
        ' slots follow the order SerializeObject writes.
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetString(2), rzSO.GetString(3), rzSO.GetString(4),
               CType(rzSO.GetInt(5), JobStatus), New CalendarEntry_Daily(rzSO.GetSO(6)), rzSO.GetInt(7))
    End Sub

    ''' <summary>
    ''' Serialization constructor: the text kept under "BASE" is parsed into a SerializedObject and
    ''' handed to the slot-reading constructor, so both paths share one reader.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return mstrName
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return mstrDescription
        End Get
    End Property

    Public ReadOnly Property JobClass() As String
        Get
            Return mstrJobClass
        End Get
    End Property

    Public ReadOnly Property Parameters() As String
        Get
            Return mstrParameters
        End Get
    End Property

    ''' <summary>
    ''' Status is the job's only settable property, so enabling or disabling a job changes nothing
    ''' else on it.
    ''' </summary>
    Public Property Status() As JobStatus
        Get
            Return meStatus
        End Get
        Set(ByVal value As JobStatus)
            meStatus = value
        End Set
    End Property

    Public ReadOnly Property Schedule() As CalendarEntry_Daily
        Get
            Return mzSchedule
        End Get
    End Property

    Public ReadOnly Property UpdateLevel() As Int32
        Get
            Return mintUpdateLevel
        End Get
    End Property

    ''' <summary>When an enabled job next runs after the given time; Nothing for a disabled job.</summary>
    Public Function GetNextRunTime(ByVal rdtmAfter As Date) As Date?
        ' A disabled job reports no next run even when weekdays are chosen.
        If meStatus <> JobStatus.Enabled Then Return Nothing
        Return mzSchedule.GetNextRunTime(rdtmAfter)
    End Function

    Public Overrides Function ToString() As String
        Return mstrName & " (" & mstrObjectID & ")"
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrObjectID, mstrName, mstrDescription, mstrJobClass, mstrParameters,
                                    meStatus, mzSchedule, mintUpdateLevel)
    End Function

End Class

''' <summary>
''' Keyed by object ID through KeyOf; NewMember rebuilds each job from its serialized slot.
''' </summary>
<Serializable()>
Public Class ScheduledJobCollection
    Inherits ModelCollection(Of ScheduledJob)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As ScheduledJob) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As ScheduledJob
        Return New ScheduledJob(rzSO)
    End Function

End Class

''' <summary>
''' An outside database (EXT:...) whose rows are reconciled into items of one item type: how to
''' connect, the SQL that reads the rows and what to do with rows that match no item.
''' </summary>
<Serializable()>
Public Class ExternalDataSource
    Inherits StoredCimeraObject

    ''' <summary>
    ''' Values are persisted as integers in slot 3, so the existing numbers must not change.
    ''' </summary>
    Public Enum DataSourceType
        ODBC = 0
        OLEDB = 1
        SQLSERVER = 2
        SQLITE = 3
    End Enum

    ''' <summary>
    ''' A Flags enum, so options combine bitwise and are persisted as one integer in slot 7. Test a
    ''' single option with And, not with equality.
    ''' </summary>
    <Flags()>
    Public Enum ReconcileOptions
        eNone = 0
        eCreateNew = 1
    End Enum

    Private mstrName As String
    Private mstrDescription As String
    Private meType As DataSourceType
    Private mstrConnectionString As String
    Private mstrSQL As String
    Private mstrItemType As String
    Private meOptions As ReconcileOptions
    ''' <summary>
    ''' Persisted in slot 8 through GetDate. It is the only value the class lets callers change
    ''' after construction.
    ''' </summary>
    Private mdtmLastSuccessfulRunUTC As Date
    Private mintTimeZoneIndex As Int32
    Private mintUpdateLevel As Int32

    Public Sub New(ByVal rstrObjectID As String, ByVal rstrName As String, ByVal rstrDescription As String, ByVal reType As DataSourceType,
                   ByVal rstrConnectionString As String, ByVal rstrSQL As String, ByVal rstrItemType As String,
                   ByVal reOptions As ReconcileOptions, ByVal rdtmLastSuccessfulRunUTC As Date, ByVal rintTimeZoneIndex As Int32,
                   ByVal rintUpdateLevel As Int32)
        mstrObjectID = If(rstrObjectID, "")
        mstrName = If(rstrName, "")
        mstrDescription = If(rstrDescription, "")
        meType = reType
        mstrConnectionString = If(rstrConnectionString, "")
        mstrSQL = If(rstrSQL, "")
        mstrItemType = If(rstrItemType, "")
        meOptions = reOptions
        mdtmLastSuccessfulRunUTC = rdtmLastSuccessfulRunUTC
        mintTimeZoneIndex = rintTimeZoneIndex
        mintUpdateLevel = rintUpdateLevel
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' Slots 0 to 10 follow the order SerializeObject writes, and the enums come back by
        ' casting the stored integers.
        Me.New(rzSO.GetString(0), rzSO.GetString(1), rzSO.GetString(2), CType(rzSO.GetInt(3), DataSourceType), rzSO.GetString(4),
               rzSO.GetString(5), rzSO.GetString(6), CType(rzSO.GetInt(7), ReconcileOptions), rzSO.GetDate(8), rzSO.GetInt(9), rzSO.GetInt(10))
    End Sub

    ''' <summary>
    ''' Rebuilds from the "BASE" text through the same slot reader as above.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return mstrName
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return mstrDescription
        End Get
    End Property

    Public ReadOnly Property Type() As DataSourceType
        Get
            Return meType
        End Get
    End Property

    Public ReadOnly Property ConnectionString() As String
        Get
            Return mstrConnectionString
        End Get
    End Property

    Public ReadOnly Property SQL() As String
        Get
            Return mstrSQL
        End Get
    End Property

    ''' <summary>The item type the rows become.</summary>
    Public ReadOnly Property ItemType() As String
        Get
            Return mstrItemType
        End Get
    End Property

    Public ReadOnly Property Options() As ReconcileOptions
        Get
            Return meOptions
        End Get
    End Property

    Public Property LastSuccessfulRunUTC() As Date
        Get
            Return mdtmLastSuccessfulRunUTC
        End Get
        Set(ByVal value As Date)
            mdtmLastSuccessfulRunUTC = value
        End Set
    End Property

    Public ReadOnly Property TimeZoneIndex() As Int32
        Get
            Return mintTimeZoneIndex
        End Get
    End Property

    Public ReadOnly Property UpdateLevel() As Int32
        Get
            Return mintUpdateLevel
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return mstrName & " (" & mstrObjectID & ")"
    End Function

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrObjectID, mstrName, mstrDescription, meType, mstrConnectionString, mstrSQL,
                                    mstrItemType, meOptions, mdtmLastSuccessfulRunUTC, mintTimeZoneIndex, mintUpdateLevel)
    End Function

End Class

''' <summary>
''' Keyed by object ID; NewMember rebuilds each source from its slot.
''' </summary>
<Serializable()>
Public Class ExternalDataSourceCollection
    Inherits ModelCollection(Of ExternalDataSource)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As ExternalDataSource) As String
        Return rzItem.ObjectID
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As ExternalDataSource
        Return New ExternalDataSource(rzSO)
    End Function

End Class

''' <summary>A mail the server sends. Address lists are separated by commas.</summary>
<Serializable()>
Public Class CimeraMailMessage
    Implements ICimeraSerializable

    ''' <summary>
    ''' Every field starts as "", so a new message has no null address list when ToMailMessage
    ''' compares them with "".
    ''' </summary>
    Public Property From As String = ""
    Public Property [To] As String = ""
    Public Property Cc As String = ""
    Public Property Bcc As String = ""
    Public Property Subject As String = ""
    Public Property Body As String = ""

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        From = rzSO.GetString(0)
        [To] = rzSO.GetString(1)
        Cc = rzSO.GetString(2)
        Bcc = rzSO.GetString(3)
        Subject = rzSO.GetString(4)
        Body = rzSO.GetString(5)
    End Sub

    ''' <summary>The message for System.Net.Mail; empty address lists are left out.</summary>
    Public Function ToMailMessage() As Net.Mail.MailMessage
        Dim lzMessage As New Net.Mail.MailMessage()
        ' The MailAddress constructor throws on empty or malformed text, so From must hold a valid
        ' address before this is called.
        lzMessage.From = New Net.Mail.MailAddress(From)
        ' MailAddressCollection.Add accepts a comma-separated string, so one call adds every
        ' address in the list.
        If [To] <> "" Then lzMessage.To.Add([To])
        If Cc <> "" Then lzMessage.CC.Add(Cc)
        If Bcc <> "" Then lzMessage.Bcc.Add(Bcc)
        lzMessage.Subject = Subject
        lzMessage.Body = Body
        Return lzMessage
    End Function

    ''' <summary>
    ''' Slot order matches the constructor: From, To, Cc, Bcc, Subject, Body.
    ''' </summary>
    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, From, [To], Cc, Bcc, Subject, Body)
    End Function

End Class

''' <summary>The mails an update gives rise to, sent by the server once the update is committed.</summary>
<Serializable()>
Public Class NotificationList
    Inherits SerializableList(Of CimeraMailMessage)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        MyBase.New(rzSO)
    End Sub

    ''' <summary>
    ''' Unlike the ModelCollection classes here, the list's NewMember returns nothing and adds each
    ''' rebuilt message itself.
    ''' </summary>
    Protected Overrides Sub NewMember(ByVal rzSO As SerializedObject)
        Add(New CimeraMailMessage(rzSO))
    End Sub

End Class

''' <summary>The item-integrity checks a run performs.</summary>
<Flags()>
Public Enum ItemIntegrityCheckFlags
    None = 0
    ''' <summary>Items must have no fewer and no more links than their valid links allow.</summary>
    Links = 1
    ''' <summary>
    ''' An alias carrying the same value 1, so testing either name checks the same bit.
    ''' </summary>
    eCheckLinkItemLimits = Links
End Enum

''' <summary>The integrity errors found on one item.</summary>
<Serializable()>
Public Class ItemIntegrityErrors
    Implements ICimeraSerializable

    Private mstrObjectId As String
    Private mstrObjectSpec As String
    Private mzErrors As New List(Of String)

    Public Sub New(ByVal rstrObjectId As String, ByVal rstrObjectSpec As String)
        mstrObjectId = If(rstrObjectId, "")
        mstrObjectSpec = If(rstrObjectSpec, "")
    End Sub

    ''' <summary>
    ''' Slots 0 and 1 are the ID and the spec, and every slot from 2 to the end is one error. The
    ''' error count is therefore Count minus 2, and with exactly two slots the list stays empty.
    ''' </summary>
    Public Sub New(ByVal rzSO As SerializedObject)
        Me.New(rzSO.GetString(0), rzSO.GetString(1))
        For lintIndex As Int32 = 2 To rzSO.Count - 1
            mzErrors.Add(rzSO.GetString(lintIndex))
        Next
    End Sub

    Public ReadOnly Property ObjectId() As String
        Get
            Return mstrObjectId
        End Get
    End Property

    Public ReadOnly Property ObjectSpec() As String
        Get
            Return mstrObjectSpec
        End Get
    End Property

    ''' <summary>
    ''' Returns the held list itself, so adding to it changes this entry; AddError relies on this.
    ''' </summary>
    Public ReadOnly Property Errors() As List(Of String)
        Get
            Return mzErrors
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        ' The errors follow the two fixed slots in list order, which is the layout the constructor
        ' reads back.
        Dim lzSlots As New List(Of Object) From {mstrObjectId, mstrObjectSpec}
        lzSlots.AddRange(mzErrors)
        Return New SerializedObject(Me.GetType.Name, Nothing, lzSlots.ToArray)
    End Function

End Class

<Serializable()>
Public Class ItemIntegrityErrorsCollection
    Inherits ModelCollection(Of ItemIntegrityErrors)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    Protected Overrides Function KeyOf(ByVal rzItem As ItemIntegrityErrors) As String
        ' Keyed by item ID, so each item has at most one entry in the collection.
        Return rzItem.ObjectId
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As ItemIntegrityErrors
        Return New ItemIntegrityErrors(rzSO)
    End Function

    ''' <summary>Records an error on an item, adding the item's entry the first time.</summary>
    Public Sub AddError(ByVal rstrObjectId As String, ByVal rstrObjectSpec As String, ByVal rstrError As String)
        ' The first error on an item creates its entry with that spec, and later calls only
        ' append. AddError("X","a","e1") followed by AddError("X","b","e2") gives one entry with
        ' spec "a" and errors e1 and e2.
        If Not Exists(rstrObjectId) Then Add(New ItemIntegrityErrors(rstrObjectId, rstrObjectSpec))
        Me.Item(rstrObjectId).Errors.Add(rstrError)
    End Sub

End Class

''' <summary>A file's path below a folder and its last write time, which can cross the wire.</summary>
<Serializable()>
Public Class SerializableFileInfo
    Implements ICimeraSerializable

    Private mstrRelativeFilePath As String
    Private mzLastUpdate As CimeraDateTime

    Public Sub New(ByVal rstrRelativeFilePath As String, ByVal rzLastUpdate As CimeraDateTime)
        mstrRelativeFilePath = rstrRelativeFilePath
        mzLastUpdate = rzLastUpdate
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ' The last update time crosses the wire as text, written by ToString and parsed back by
        ' CimeraDateTime's string constructor.
        Me.New(rzSO.GetString(0), New CimeraDateTime(rzSO.GetString(1)))
    End Sub

    Public ReadOnly Property RelativeFilePath() As String
        Get
            Return mstrRelativeFilePath
        End Get
    End Property

    Public ReadOnly Property LastUpdate() As CimeraDateTime
        Get
            Return mzLastUpdate
        End Get
    End Property

    Public Function SerializeObject() As SerializedObject Implements ICimeraSerializable.SerializeObject
        Return New SerializedObject(Me.GetType.Name, Nothing, mstrRelativeFilePath, mzLastUpdate.ToString)
    End Function

End Class

<Serializable()>
Public Class SerializableFileInfoCollection
    Inherits ModelCollection(Of SerializableFileInfo)

    Public Sub New()
    End Sub

    ''' <summary>Every file below the folder, keyed by its path relative to the folder.</summary>
    Public Sub New(ByVal rstrFolder As String)
        ' The root is made absolute and given exactly one trailing separator, so Substring cuts
        ' off the root and its separator alike. Both "C:\Data" and "C:\Data\" give "C:\Data\", and
        ' "C:\Data\sub\a.txt" becomes "sub\a.txt".
        Dim lstrRoot As String = Path.GetFullPath(rstrFolder).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        ' Searches every subfolder; Directory.GetFiles throws DirectoryNotFoundException when the
        ' folder does not exist.
        For Each lstrFile As String In Directory.GetFiles(lstrRoot, "*", SearchOption.AllDirectories)
            ' The write time is read in UTC and tagged with the Utc mode, so the value is marked
            ' as UTC and not as local time.
            Add(New SerializableFileInfo(lstrFile.Substring(lstrRoot.Length),
                                         New CimeraDateTime(File.GetLastWriteTimeUtc(lstrFile), CimeraDateTime.TimeZoneMode.Utc)))
        Next
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        ReadMembers(rzSO)
    End Sub

    ''' <summary>
    ''' Keyed by relative path, so the same file below two different roots gets the same key.
    ''' </summary>
    Protected Overrides Function KeyOf(ByVal rzItem As SerializableFileInfo) As String
        Return rzItem.RelativeFilePath
    End Function

    Protected Overrides Function NewMember(ByVal rzSO As SerializedObject) As SerializableFileInfo
        Return New SerializableFileInfo(rzSO)
    End Function

End Class
