''' <summary>
''' What the servers report about themselves for the System Information and error screens. The
''' update server fills it first, then the indexing and reporting servers add their parts; a part
''' that cannot be had is explained in its ...Error and ...ErrorDetails texts.
''' </summary>
<Serializable()>
Public Class CimeraSystemInfo
    Public Property DBInfo_ConfigFilePath As String = ""

    Public Property IndexingServerStatus As CimeraServiceStatus = CimeraServiceStatus.Unknown
    Public Property IndexingServerConfig As New BackgroundServerConfig
    Public Property IndexingManagerStatus As CimeraServiceStatus = CimeraServiceStatus.Unknown
    Public Property IndexingManagerConfig As New IndexingManagerConfig
    Public Property IndexingManagerError As String = ""
    Public Property IndexingManagerErrorDetails As String = ""
    Public Property IndexingManagerLogRecentHistory As String = ""
    Public Property IndexingManagerEmailLogRecentHistory As String = ""

    Public Property ReportingServerStatus As CimeraServiceStatus = CimeraServiceStatus.Unknown
    Public Property ReportingServerConfig As New BackgroundServerConfig
    Public Property ReportingManagerStatus As CimeraServiceStatus = CimeraServiceStatus.Unknown
    Public Property ReportingManagerConfig As New ReportingManagerConfig
    Public Property ReportingManagerError As String = ""
    Public Property ReportingManagerErrorDetails As String = ""
    Public Property ReportingManagerLogRecentHistory As String = ""
    Public Property ReportingManagerEmailLogRecentHistory As String = ""

    Public Property MessagingStatus As CimeraServiceStatus = CimeraServiceStatus.Unknown
    Public Property MessagingConfig As New MessagingConfig

    Public Property SchedulerStatus As CimeraServiceStatus = CimeraServiceStatus.Unknown
    Public Property SchedulerConfig As New SchedulerConfig
    Public Property SchedulerLogRecentHistory As String = ""
End Class

''' <summary>
''' How a background server (indexing, reporting) polls the update server for changes.
''' </summary>
<Serializable()>
Public Class BackgroundServerConfig
    Public Property UpdateServerPollPeriodSec As Integer
    Public Property UpdateServerAddress As String = ""
    Public Property UpdateServerPort As Integer
    Public Property UpdateServerUri As String = ""
End Class

''' <summary>
''' Logging, mail notification and pacing shared by the indexing and reporting managers.
''' </summary>
<Serializable()>
Public Class ManagerConfig
    Public Property LogFilePath As String = ""
    Public Property EmailLogFilePath As String = ""
    Public Property EmailAddressNotifyOnInformation As String = ""
    Public Property EmailAddressNotifyOnWarning As String = ""
    Public Property EmailAddressNotifyOnError As String = ""
    Public Property EmailAddressFrom As String = ""
    Public Property SMTPServer As String = ""
    Public Property SleepPeriodMs As Integer
End Class

<Serializable()>
Public Class IndexingManagerConfig
    Inherits ManagerConfig
    Public Property LogActions As Boolean
    Public Property OptimizePeriodMins As Integer
    Public Property ItemBatchCount As Integer
    Public Property StopWordList As String = ""
    ''' <summary>
    ''' File extensions whose attachments are indexed as text.
    ''' </summary>
    Public Property TextExtensions As New Strings

    Public Function TextExtensionToString() As String
        Return TextExtensions.ToStringDelim(", ")
    End Function
End Class

<Serializable()>
Public Class ReportingManagerConfig
    Inherits ManagerConfig
    Public Property SqlTimeoutSecs As Integer
End Class

''' <summary>
''' How the server sends mail messages.
''' </summary>
<Serializable()>
Public Class MessagingConfig
    Public Property SMTPServer As String = ""
    Public Property EmailAddress As String = ""
    Public Property LogFilePath As String = ""
    Public Property SleepPeriodMs As Integer
    Public Property RetryPeriodMs As Integer
    Public Property MaxFailures As Integer
End Class

''' <summary>
''' The job scheduler: the user object ID it runs jobs as, its poll period and its log.
''' </summary>
<Serializable()>
Public Class SchedulerConfig
    Public Property Userid As String = ""
    Public Property SleepPeriodMs As Integer
    Public Property LogFilePath As String = ""
End Class
