' Holds one selectable condition: an ID and a field type, both fixed when it is built, plus
' display text that can be changed later.
Imports ZalvaRen.Cimera.Common

Public Class ConditionItem


    Dim mstrID As String
    Dim meFieldType As FieldDef.FieldType
    Dim mstrDisplayText As String


    ''' <summary>
    ''' The ID passed here is what ConditionItemCollection uses as the item's key, so it should be
    ''' unique within one collection.
    ''' </summary>
    Public Sub New(ByVal rstrID As String, _
                   ByVal reFieldType As FieldDef.FieldType, _
                   ByVal rstrDisplayText As String)

        ' Create an Item

        mstrID = rstrID
        meFieldType = reFieldType
        mstrDisplayText = rstrDisplayText

    End Sub

    Public Property DisplayText() As String
        Get
            DisplayText = mstrDisplayText
        End Get
        Set(ByVal value As String)
            mstrDisplayText = value
        End Set
    End Property

    Public ReadOnly Property ID() As String
        Get
            ID = mstrID
        End Get
    End Property

    Public ReadOnly Property FieldType() As FieldDef.FieldType
        Get
            FieldType = meFieldType
        End Get
    End Property


End Class
