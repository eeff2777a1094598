''' <summary>
''' A file attached to an item field or a history entry. ItemLibraryID is the stored file's ID
''' (FIL:...) once uploaded; until then it holds the local path, as FilePath does.
''' Packed as SerializedData: Name, ItemLibraryID, FilePath, FileSize, LastUpdated.
''' </summary>
<Serializable()>
Public Class FileAttachmentsEntry

    Public Property Name As String
    Public Property ItemLibraryID As String
    Public Property FilePath As String
    Public Property FileSize As Long
    Public Property LastUpdated As CimeraDateTime

    Public Sub New(ByVal rstrName As String, ByVal rstrItemLibraryID As String, ByVal rstrFilePath As String, ByVal rlngFileSize As Long, ByVal rzLastUpdated As CimeraDateTime)
        Name = rstrName
        ItemLibraryID = rstrItemLibraryID
        FilePath = rstrFilePath
        FileSize = rlngFileSize
        LastUpdated = If(rzLastUpdated, New CimeraDateTime(""))
    End Sub

    Public Sub New(ByVal rzData As SerializedData)
        Me.New(rzData.Values(0), rzData.Values(1), rzData.Values(2), Long.Parse(rzData.Values(3), Globalization.CultureInfo.InvariantCulture), New CimeraDateTime(rzData.Values(4)))
    End Sub

    Public Function SerializeData() As SerializedData
        Return New SerializedData(Name, ItemLibraryID, FilePath, FileSize.ToString(Globalization.CultureInfo.InvariantCulture), LastUpdated.ToString)
    End Function

End Class

''' <summary>
''' The files of an attachments field or history entry, read by 1-based position or by
''' ItemLibraryID. Packed as SerializedData, one packed entry per value.
''' </summary>
<Serializable()>
Public Class FileAttachmentCollection
    Inherits ListCollection(Of FileAttachmentsEntry)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rzData As SerializedData)
        For Each lstrEntry As String In rzData.Values
            mzList.Add(New FileAttachmentsEntry(New SerializedData(lstrEntry)))
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As FileAttachmentsEntry
        Get
            Return mzList(rintIndex - 1)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal rstrItemLibraryID As String) As FileAttachmentsEntry
        Get
            Return mzList.First(Function(lzEntry) lzEntry.ItemLibraryID = rstrItemLibraryID)
        End Get
    End Property

    Public Function Exists(ByVal rstrItemLibraryID As String) As Boolean
        Return mzList.Any(Function(lzEntry) lzEntry.ItemLibraryID = rstrItemLibraryID)
    End Function

    ''' <summary>The names of the files packed in an attachments field's value, joined by the separator.</summary>
    Public Shared Function NamesOf(ByVal rstrValue As String, ByVal rstrSeparator As String) As String
        Return String.Join(rstrSeparator, New FileAttachmentCollection(New SerializedData(rstrValue)).Select(Function(lzFile) lzFile.Name))
    End Function

    Public Sub Add(ByVal rzEntry As FileAttachmentsEntry)
        If Exists(rzEntry.ItemLibraryID) Then Throw New ArgumentException("Attachment " & rzEntry.ItemLibraryID & " already present")
        mzList.Add(rzEntry)
    End Sub

    Public Sub Remove(ByVal rstrItemLibraryID As String)
        mzList.Remove(Item(rstrItemLibraryID))
    End Sub

    Public Function SerializeData() As SerializedData
        Return New SerializedData(mzList.Select(Function(lzEntry) lzEntry.SerializeData.ToString).ToArray)
    End Function


End Class

''' <summary>
''' One entry of a history field: text and attachments written by a user at a time, perhaps
''' edited later. Times are kept in UTC with the writer's time zone name.
''' Packed as SerializedData: OriginalUserName, OriginalTimestamp, EditedUserName,
''' EditedTimestamp, TimeZoneName, Text, Attachments.
''' </summary>
<Serializable()>
Public Class HistoryEntry

    Public Property OriginalUserName As String = ""
    Public Property OriginalTimestamp As New CimeraDateTime("")
    Public Property EditedUserName As String = ""
    Public Property EditedTimestamp As New CimeraDateTime("")
    Public Property TimeZoneName As String
    Public Property Text As String = ""
    Public Property Attachments As New FileAttachmentCollection

    ''' <summary>
    ''' A new entry, not yet written: the server stamps the user and time when it is saved.
    ''' </summary>
    Public Sub New(ByVal rstrTimeZoneName As String)
        TimeZoneName = rstrTimeZoneName
    End Sub

    Public Sub New(ByVal rzData As SerializedData)
        OriginalUserName = rzData.Values(0)
        OriginalTimestamp = New CimeraDateTime(rzData.Values(1))
        EditedUserName = rzData.Values(2)
        EditedTimestamp = New CimeraDateTime(rzData.Values(3))
        TimeZoneName = rzData.Values(4)
        Text = rzData.Values(5)
        Attachments = New FileAttachmentCollection(New SerializedData(rzData.Values(6)))
    End Sub

    Public ReadOnly Property IsEmpty As Boolean
        Get
            Return Text.Trim = "" AndAlso Attachments.Count = 0
        End Get
    End Property

    Public Function GetOriginalTimestamp(ByVal rzTimeZone As TimeZoneInfo) As DateTime
        Return ToZone(OriginalTimestamp, rzTimeZone)
    End Function

    Public Function GetEditedTimestamp(ByVal rzTimeZone As TimeZoneInfo) As DateTime
        Return ToZone(EditedTimestamp, rzTimeZone)
    End Function

    Private Shared Function ToZone(ByVal rzTimestamp As CimeraDateTime, ByVal rzTimeZone As TimeZoneInfo) As DateTime
        If rzTimestamp.IsNull Then Return Nothing
        Return TimeZoneInfo.ConvertTimeFromUtc(DateTime.SpecifyKind(rzTimestamp.ToDateAndTime(CimeraDateTime.TimeZoneMode.Utc), DateTimeKind.Utc), rzTimeZone)
    End Function

    Public Function SerializeData() As SerializedData
        Return New SerializedData(OriginalUserName, OriginalTimestamp.ToString, EditedUserName, EditedTimestamp.ToString, TimeZoneName, Text, Attachments.SerializeData.ToString)
    End Function

End Class

''' <summary>
''' The stored entries of a history field, oldest first: the field's value is their packed form.
''' </summary>
<Serializable()>
Public Class HistoryEntryList

    Private ReadOnly mzList As New List(Of HistoryEntry)

    Public Sub New(ByVal rstrSerialized As String)
        For Each lstrEntry As String In New SerializedData(rstrSerialized).Values
            mzList.Add(New HistoryEntry(New SerializedData(lstrEntry)))
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As HistoryEntry
        Get
            Return mzList(rintIndex)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return mzList.Count
        End Get
    End Property

    ''' <summary>
    ''' Appends the non-empty entries of rzChanges; those not yet written are stamped with the user
    ''' and the time (UTC) of the update that saves them, written ones (a copied item's) keep theirs.
    ''' </summary>
    Public Sub ApplyChanges(ByVal rzChanges As HistoryEntryListChanges, ByVal rstrUserName As String, ByVal rdtmUtcNow As DateTime)
        For Each lzEntry As HistoryEntry In rzChanges.Entries
            If lzEntry.IsEmpty Then Continue For
            If lzEntry.OriginalTimestamp.IsNull Then
                lzEntry.OriginalUserName = rstrUserName
                lzEntry.OriginalTimestamp = New CimeraDateTime(rdtmUtcNow, CimeraDateTime.TimeZoneMode.Utc)
            End If
            mzList.Add(lzEntry)
        Next
    End Sub

    ''' <summary>The entries packed in a history field's value, each as its writer, local time and text, joined by the separator.</summary>
    Public Shared Function TextOf(ByVal rstrValue As String, ByVal rstrSeparator As String) As String
        Return String.Join(rstrSeparator, New HistoryEntryList(rstrValue).mzList.Select(Function(lzEntry) lzEntry.OriginalUserName & " " & lzEntry.GetOriginalTimestamp(TimeZoneInfo.Local).ToString("g") & rstrSeparator & lzEntry.Text))
    End Function

    ''' <summary>
    ''' The value a history field is saved with, given the value it was loaded with and the changes
    ''' the client sent as its new value.
    ''' </summary>
    Public Shared Function MergeChanges(ByVal rstrStoredValue As String, ByVal rstrChangesValue As String, ByVal rstrUserName As String, ByVal rdtmUtcNow As DateTime) As String
        Dim lzList As New HistoryEntryList(rstrStoredValue)
        lzList.ApplyChanges(New HistoryEntryListChanges(rstrChangesValue), rstrUserName, rdtmUtcNow)
        Return lzList.SerializeData.ToString
    End Function

    Public Function SerializeData() As SerializedData
        Return New SerializedData(mzList.Select(Function(lzEntry) lzEntry.SerializeData.ToString).ToArray)
    End Function

End Class

''' <summary>
''' The entries a user adds to a history field in one edit; sent as the field's new value.
''' </summary>
<Serializable()>
Public Class HistoryEntryListChanges

    Private ReadOnly mzList As New List(Of HistoryEntry)

    Public Sub New()
    End Sub

    Public Sub New(ByVal rstrSerialized As String)
        For Each lstrEntry As String In New SerializedData(rstrSerialized).Values
            mzList.Add(New HistoryEntry(New SerializedData(lstrEntry)))
        Next
    End Sub

    Public Sub Add(ByVal rzEntry As HistoryEntry)
        mzList.Add(rzEntry)
    End Sub

    Public ReadOnly Property Entries As IList(Of HistoryEntry)
        Get
            Return mzList
        End Get
    End Property

    Public Function IsEmpty() As Boolean
        Return mzList.All(Function(lzEntry) lzEntry.IsEmpty)
    End Function

    Public Function SerializeData() As SerializedData
        Return New SerializedData(mzList.Select(Function(lzEntry) lzEntry.SerializeData.ToString).ToArray)
    End Function

End Class

''' <summary>
''' The history display asks whether an entry's edited time is set.
''' </summary>
Public Module HistoryTimestampExtensions

    <System.Runtime.CompilerServices.Extension()>
    Public Function IsNotNull(ByVal rzTimestamp As CimeraDateTime) As Boolean
        Return rzTimestamp IsNot Nothing AndAlso Not rzTimestamp.IsNull
    End Function

End Module
