' Stand-in for the Nevron licensing types (namespace Nevron): NLicense and NLicenseManager.
' They only hold what the caller gives them; nothing here checks or makes a key.

''' <summary>A licence key as given by the caller.</summary>
Public Class NLicense
    Private mstrKey As String

    Public Sub New(ByVal rstrKey As String)
        mstrKey = rstrKey
    End Sub

    Public ReadOnly Property Key As String
        Get
            Return mstrKey
        End Get
    End Property
End Class

''' <summary>The one licence manager of the process; it keeps the licence set on it.</summary>
Public Class NLicenseManager
    Private Shared ReadOnly mzInstance As New NLicenseManager
    Private mzLicense As NLicense

    Private Sub New()
    End Sub

    Public Shared ReadOnly Property Instance As NLicenseManager
        Get
            Return mzInstance
        End Get
    End Property

    Public Sub SetLicense(ByVal rzLicense As NLicense)
        mzLicense = rzLicense
    End Sub

    Public ReadOnly Property License As NLicense
        Get
            Return mzLicense
        End Get
    End Property

    ''' <summary>When True no further licences are looked for beside the application.</summary>
    Public Property LockLicense As Boolean
End Class
