' Starts a full-text query scoped to one bucket and one item type, both given as object IDs and
' resolved to names when the item is clicked.
Imports ZalvaRen.Cimera.UI
Imports ZalvaRen.Cimera.Common

Public Class MenuItem_QueryTypeFullText
    Inherits CimeraMenuItem

	Public Bucket As String
	Public CIType As String

	Public Sub New(ByVal rstrText As String)

		MyBase.New(rstrText)

    End Sub

		Public Sub New(ByVal rstrText As String, ByRef rstrBucket As String, ByRef rstrCIType As String)

		MyBase.New(rstrText)

		Me.Bucket = rstrBucket
		Me.CIType = rstrCIType

    End Sub

    Protected Overrides Sub Click_Handler(ByRef rzContextMenu As CimeraContextMenu)

		' Needs Bucket and CIType set, as the three-argument constructor does; the text becomes,
		' for example, "Bucket(Servers) Type(Disk) ".
		CimeraCommonFunctions.FullTextQueryType("Bucket(" & gzSession.Cache.Buckets(Bucket).Name & _
												") Type(" & gzSession.Cache.CITypes(CIType).Name & ") ")

    End Sub

End Class
