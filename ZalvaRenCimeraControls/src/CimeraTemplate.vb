' Represents a report template file whose name encodes the object key it serves and a description.
' The constructor parses the name, IsSupporting tests a selection against the key, and Execute
' fills the template through WordWriter once per object. Execute does no key check of its own.
Imports ZalvaRen.Cimera.Common

Public Class CimeraTemplate

    ''' <summary>
    ''' Stored uppercase, with every '#' from the file name turned into ':'.
    ''' </summary>
    Private mstrObjectKey As String        'can also contain 4 qualifeirs/:V for versions (#V in the file name)
    Private mstrDesc As String
    Private mstrFilepath As String
    Public Const TEMPLATE_PREFIX As String = "TEMPLATE#"

    Public Sub New(ByVal rzFileinfo As System.IO.FileInfo)

        mstrFilepath = rzFileinfo.FullName
        ' Parsing example: TEMPLATE#SERVER#V Build sheet.docx gives key SERVER:V and description
        ' Build sheet. The name must contain a space after the key; without one, IndexOf returns
        ' -1 and Substring throws.
        mstrObjectKey = rzFileinfo.Name.Substring(TEMPLATE_PREFIX.Length).ToUpper
        mstrObjectKey = mstrObjectKey.Substring(0, mstrObjectKey.IndexOf(" "c))
        mstrObjectKey = mstrObjectKey.Replace("#"c, ":"c)
        ' 10 is the 9-character prefix plus the separating space; the replace is one-for-one, so
        ' the key length still fits the name.
        mstrDesc = rzFileinfo.Name.Substring(10 + mstrObjectKey.Length)

        ' The extension includes the dot, so .docx trims five characters.
        mstrDesc = mstrDesc.Substring(0, mstrDesc.Length - rzFileinfo.Extension.Length)

    End Sub

    ''' <summary>
    ''' Every object in the selection must match, so one mismatch rejects the whole selection; an
    ''' empty selection is rejected too.
    ''' </summary>
    Public Function IsSupporting(ByVal rzCimeraObjects As CimeraObjects) As Boolean

        'Need to examine the objects and see if our template supports them
        If rzCimeraObjects.Count = 0 Then Return False

        For j As Integer = 1 To rzCimeraObjects.Count
            Dim lzCimeraObject As CimeraObject = rzCimeraObjects.Item(j)

            Const gblnIsTRUE As Boolean = True
            Select Case gblnIsTRUE
                ' Versions need a key ending in :V; the two-character suffix is dropped before
                ' checking the type's ancestor list from the session cache.
                Case TypeOf lzCimeraObject Is CIVersion
                    If Not mstrObjectKey.EndsWith(":V") Then Return False
                    Dim lstrObjectKey As String = mstrObjectKey.Substring(0, mstrObjectKey.Length - 2)
                    If Not gzSession.Cache.CITypes.GetAncestors(CType(lzCimeraObject, CIObject).CIType).Contains(lstrObjectKey) Then Return False

                Case TypeOf lzCimeraObject Is CIStem, TypeOf lzCimeraObject Is NonVersionableCI
                    If Not gzSession.Cache.CITypes.GetAncestors(CType(lzCimeraObject, CIObject).CIType).Contains(mstrObjectKey) Then Return False

                ' Links match on the exact valid-link ID and need both endpoint IDs to be
                ' non-empty.
                Case TypeOf lzCimeraObject Is CILink
                    Dim lzLink As CILink = CType(lzCimeraObject, CILink)
                    If mstrObjectKey <> lzLink.ValidLinkObjectID Then Return False
                    If lzLink.SourceObjectID = "" OrElse lzLink.TargetObjectID = "" Then Return False

                Case Else
                    Return False
            End Select

        Next

        Return True

    End Function

    ''' <summary>
    ''' Each object gets a fresh data table and its own WordWriter display call, so n objects open n
    ''' filled documents. The first return code above RC_OK stops the loop and is returned.
    ''' </summary>
    Public Function Execute(ByVal rzCimeraObjects As CimeraObjects, ByVal rzErr As ErrorInfo) As Integer

        Dim lzWordWriter As New WordWriter
        Dim lintRC As Integer

        For j As Integer = 1 To rzCimeraObjects.Count

            Dim lhshData As New Hashtable
            Dim lzCimeraObject As CimeraObject = rzCimeraObjects.Item(j)

            Const gblnIsTRUE As Boolean = True
            Select Case gblnIsTRUE
                Case TypeOf lzCimeraObject Is CILink

                    Dim lzLink As CILink = CType(lzCimeraObject, CILink)

                    'Might need to grab the source and target objects (our tempalte might be requiring them)

                    Dim lzUIDs As KeyList = New KeyList    'UI = UniqueIdentifier
                    lzUIDs.Add(lzLink.SourceObjectID)
                    lzUIDs.Add(lzLink.TargetObjectID)
                    Dim lzCIObjects As LiveObjects = Nothing            'We don't care about CIDs
                    lintRC = gzSession.GetItems(lzUIDs, ge_CIDetail.Minimum, ge_CIDetail.Minimum,
                                                ge_CIDetail.Minimum, lzCIObjects, Nothing, rzErr)
                    ' A code above RC_OK skips the remaining objects.
                    If lintRC > RC_OK Then Return lintRC

                    lhshData.Add("LINK", lzLink)
                    ' For undirected links, SOURCE is bound to the link's target object and TARGET
                    ' to its source, the reverse of the directed case.
                    If lzLink.Direction = ValidLink.Direction.Undirected Then
                        lhshData.Add("SOURCE", lzCIObjects.GetLiveObject(lzLink.TargetObjectID))
                        lhshData.Add("TARGET", lzCIObjects.GetLiveObject(lzLink.SourceObjectID))
                    Else
                        lhshData.Add("SOURCE", lzCIObjects.GetLiveObject(lzLink.SourceObjectID))
                        lhshData.Add("TARGET", lzCIObjects.GetLiveObject(lzLink.TargetObjectID))
                    End If


                Case Else
                    lhshData.Add("ITEM", lzCimeraObject)
            End Select
            lintRC = lzWordWriter.Write(mstrFilepath, lhshData, WordWriter.Action.Display, WordWriter.Options.None, "", rzErr)
            If lintRC > RC_OK Then Return lintRC

        Next

        ' After a full run, the code held in rzErr is returned, not the last lintRC.
        Return rzErr.RC

    End Function

    Public ReadOnly Property ObjectKey As String
        Get
            Return mstrObjectKey
        End Get
    End Property

    Public ReadOnly Property Filepath As String
        Get
            Return mstrFilepath
        End Get
    End Property

    Public ReadOnly Property Description As String
        Get
            Return mstrDesc
        End Get
    End Property
End Class
