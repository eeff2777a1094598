' Builds a request whose payload is a set number of 1024-character blocks, used to measure
' transfer between client and server. The constructor keeps both sizes and fills the payload to
' the outbound size. BuildReturnString then replaces the payload with one of the return size, so
' the same object can go back carrying a different amount of data.
Imports ZalvaRen.Cimera.Common

''' <summary>
''' Class which represent the server request for Band Width Test.
''' </summary>
<Serializable()> _
Public Class ServerRequest_BandWidthTest
    Inherits QueryServerRequest

#Region " Declarations "

    ''' <summary>
    ''' Payload list. Each entry is one 1024-character block, so the entry count equals the current
    ''' size in KB.
    ''' </summary>
    Private zDataToSend As Common.KeyList

    Private mintSizeOfReturnString_KB As Integer
    Private mintSizeOfStringToSend_KB As Integer
#End Region

#Region " Constructors "

    Sub New(ByVal rintSizeOfStringToSend_KB As Integer, ByVal rintSizeOfReturnString_KB As Integer)
        MyBase.New()

        mintSizeOfStringToSend_KB = rintSizeOfStringToSend_KB
        mintSizeOfReturnString_KB = rintSizeOfReturnString_KB
        BuildStringToSend(rintSizeOfStringToSend_KB)

    End Sub

#End Region

#Region " Methods "

    Public Sub BuildReturnString()
        BuildStringToSend(mintSizeOfReturnString_KB)

    End Sub

    ''' <summary>
    ''' Replaces the payload with a fresh list and discards any earlier blocks. For a size of 3 the
    ''' loop adds three 1024-character strings, 3072 characters in all. A size of zero or less
    ''' leaves the list empty.
    ''' </summary>
    Private Sub BuildStringToSend(ByVal rintRequiredStringSize_KB As Integer)
        zDataToSend = New Common.KeyList
        Dim lstrBaseString As String = "".PadRight(1024, "a"c)
        For x As Integer = 1 To rintRequiredStringSize_KB
            zDataToSend.Add(lstrBaseString)
        Next
    End Sub
#End Region

#Region " Base Abstract Implementations "

    Public Overrides Function DBAccessRequired() As DBAccessLevel
        Return DBAccessLevel.Read

    End Function
#End Region

#Region " ICimeraSerialize "

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        Me.New(New SerializedObject(info.GetString("BASE")))
    End Sub

    Public Sub New(ByVal rzSO As SerializedObject)
        zDataToSend = New Common.KeyList(rzSO.GetSO(0))
        ' Slots 1 and 2 hold the return size and then the send size, in the order SerializeObject
        ' writes them. Reading them the other way round would swap the two sizes.
        mintSizeOfReturnString_KB = CInt(rzSO.GetString(1))
        mintSizeOfStringToSend_KB = CInt(rzSO.GetString(2))
    End Sub

    Public Overrides Function SerializeObject() As SerializedObject
        Return New SerializedObject(Me.GetType.Name, Nothing, New Object() {zDataToSend, _
                                                               mintSizeOfReturnString_KB, _
                                                               mintSizeOfStringToSend_KB})

    End Function
#End Region

End Class
