'--------------------------------------------------------------------
'<Class name="ContextList">
'
' Summary:      A strongly defined list of Context classes
'</Class>
'--------------------------------------------------------------------
Public Class ContextList
    Inherits ZalvaRen.Cimera.Common.TypedArrayList
#Region "Construction and Destruction"
    ''' <summary>
    ''' Keeps outside code from building a ContextList with no arguments, so each public constructor
    ''' either starts the list with a context or copies an existing list, and copying a list that is
    ''' Nothing still gives an empty one.
    ''' </summary>
    Private Sub New()
        'Don't allow any other constructor to be called
    End Sub

    '--------------------------------------------------------------------
    '<Method name="New" type="Public Sub">
    '
    ' Summary:      A Constructor
    '</Method>
    '--------------------------------------------------------------------
    Public Sub New(ByVal rzNewContext As ZalvaRen.Cimera.Controls.Context)
        ' Me.Add resolves to the typed Add below, so the new list starts with this single context
        ' at index 0.
        Me.Add(rzNewContext)
    End Sub

    '--------------------------------------------------------------------
    '<Method name="New" type="Public Sub">
    '
    ' Summary:      A Constructor
    '</Method>
    '--------------------------------------------------------------------
    Public Sub New(ByVal rzExistingList As ContextList)
        MyBase.New()
        ' A Nothing list is skipped rather than enumerated, leaving this list empty; otherwise the
        ' contexts are added in their existing order, and the same Context objects become shared
        ' by both lists.
        If Not rzExistingList Is Nothing Then
            For Each rzContext As ZalvaRen.Cimera.Controls.Context In rzExistingList
                Me.Add(rzContext)
            Next
        End If
    End Sub

    '--------------------------------------------------------------------
    '<Method name="New" type="Public Sub">
    '
    ' Summary:      A Constructor
    '</Method>
    '--------------------------------------------------------------------
    Public Sub New(ByVal rzExistingList As ContextList, ByVal rzNewContext As ZalvaRen.Cimera.Controls.Context)
        ' Chains to the copying constructor and then appends, so the new list holds the existing
        ' contexts in order with the new one last; the existing list itself is only read and keeps
        ' its count.
        Me.New(rzExistingList)
        'The New Context to the list
        Me.Add(rzNewContext)
    End Sub
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Accepts only Context, so items added through this class are contexts, which the cast in Item
    ''' relies on.
    ''' </summary>
    Public Sub Add(ByVal rzContext As Context)
        MyBase.Add(rzContext)
    End Sub

    ''' <summary>
    ''' Places the context at rintPos and shifts later contexts up by one, following the base list's
    ''' rules on range.
    ''' </summary>
    Public Sub Insert(ByVal rintPos As Integer, ByVal rzContext As Context)
        MyBase.Insert(rintPos, rzContext)
    End Sub

    '************************************************************************
    '<Property Name="Item" type="public ReadOnly Property Get">
    '
    ' Summary:  
    '</Property>
    '************************************************************************
    Default Public ReadOnly Property Item(ByVal rintIndex As Integer) As Context
        Get
            ' A negative index counts back from the end: with three contexts, -1 reads position 3
            ' + -1 = 2, the last one, and -3 reads position 0; an index below -Count still gives a
            ' negative position to the base list.
            If rintIndex < 0 Then
                Return CType(MyBase.Item(Me.Count + rintIndex), ZalvaRen.Cimera.Controls.Context)
            Else
                Return CType(MyBase.Item(rintIndex), ZalvaRen.Cimera.Controls.Context)
            End If
        End Get
    End Property


    Public Function FindLastContext(ByRef rzType As System.Type) As Context
        'Finds the last context of a particular type
        Dim intIndex As Integer

        ' Walking down from Count - 1 returns the most recently added match; on an empty list the
        ' loop runs from -1 to 0 with Step -1 and never executes, so Nothing is returned.
        For intIndex = Me.Count - 1 To 0 Step -1
            ' The Is test on GetType needs the exact runtime type, so a context whose class
            ' derives from rzType does not match.
            If Me.Item(intIndex).GetType Is rzType Then
                Return CType(Me.Item(intIndex), Context)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the latest ContextActionLiveObject, or Nothing when the list holds none.
    ''' </summary>
    Public Function FindLastContextActionLiveObject() As ContextActionLiveObject
        Return CType(Me.FindLastContext(GetType(ContextActionLiveObject)), ContextActionLiveObject)
    End Function

    ''' <summary>
    ''' Returns the latest ContextCILink, or Nothing when the list holds none.
    ''' </summary>
    Public Function FindLastContextCILink() As ContextCILink
        Return CType(Me.FindLastContext(GetType(ContextCILink)), ContextCILink)
    End Function
#End Region

End Class

'--------------------------------------------------------------------
'<Class name="Context">
'
' Summary:      A Class to determine what is being edited
' Changed:      Context.ContextOwner Make Read Only
'</Class>
'--------------------------------------------------------------------
Public Class Context
#Region "Construction and Destruction"

    Sub New(ByRef rzContextOwner As Object)
        ' Only the reference is stored; ContextOwner is read-only, so the owner stays fixed for
        ' the life of the context.
        mzContextOwner = rzContextOwner
    End Sub

#End Region   'Construction and Destruction

#Region "Public Properties"
    Public ReadOnly Property ContextOwner() As Object
        Get
            Return mzContextOwner
        End Get
    End Property
#End Region   'Public Properties

#Region "Private Member Variables"
    Private mzContextOwner As Object
#End Region   'Private Member Variables
End Class

'--------------------------------------------------------------------
'<Class name="ContextActionLiveObject">
'
' Summary:      A Class to determine what is being edited
'</Class>
'--------------------------------------------------------------------
Public Class ContextActionLiveObject
    Inherits Context
#Region "Construction and Destruction"

    Sub New(ByRef rzContextOwner As Object, _
            ByVal rzLiveObject As ZalvaRen.Cimera.Common.LiveObject, _
            ByVal reMode As Form_DisplayItem.DisplayMode)
        MyBase.New(rzContextOwner)
        mzLiveObject = rzLiveObject
        meMode = reMode
    End Sub

#End Region   'Construction and Destruction

#Region "Public Properties"

    Public ReadOnly Property LiveObject() As ZalvaRen.Cimera.Common.LiveObject
        Get
            Return mzLiveObject
        End Get
    End Property

    ''' <summary>
    ''' Views the stored live object as a NonVersionableCI; CType raises an InvalidCastException
    ''' when the object is of another type, and a Nothing live object gives Nothing.
    ''' </summary>
    Public ReadOnly Property NonVersionableCI() As ZalvaRen.Cimera.Common.NonVersionableCI
        Get
            Return CType(mzLiveObject, ZalvaRen.Cimera.Common.NonVersionableCI)
        End Get
    End Property

    Public ReadOnly Property Mode() As Form_DisplayItem.DisplayMode
        Get
            Return meMode
        End Get
    End Property
#End Region   'Public Properties

#Region "Private Member Variables"
    Private mzLiveObject As ZalvaRen.Cimera.Common.LiveObject
    Private meMode As Form_DisplayItem.DisplayMode
#End Region   'Private Member Variables
End Class

'--------------------------------------------------------------------
'<Class name="ContextCILink">
'
' Summary:      A Class to determine what is being edited
'</Class>
'--------------------------------------------------------------------
Public Class ContextCILink
    Inherits Context
#Region "Construction and Destruction"

    Sub New(ByRef rzContextOwner As Object, _
            ByVal rzCIObject As ZalvaRen.Cimera.Common.CIObject, _
            ByVal reFieldControlMode As FieldControl_Base.FieldControlMode, _
            ByVal rzValidLinkKey As ZalvaRen.Cimera.Common.ValidLinkKey)
        MyBase.New(rzContextOwner)
        mzValidLinkKey = rzValidLinkKey
        mzCIObject = rzCIObject
        meFieldControlMode = reFieldControlMode
    End Sub

#End Region   'Construction and Destruction

#Region "Public Properties"
    Public ReadOnly Property CIObject() As ZalvaRen.Cimera.Common.CIObject
        Get
            Return mzCIObject
        End Get
    End Property

    Public ReadOnly Property NonVersionableCI() As ZalvaRen.Cimera.Common.NonVersionableCI
        Get
            ' Same cast as above applied to the stored CIObject, with the same exception for an
            ' object of another type.
            Return CType(mzCIObject, ZalvaRen.Cimera.Common.NonVersionableCI)
        End Get
    End Property

    Public ReadOnly Property FieldControlMode() As FieldControl_Base.FieldControlMode
        Get
            Return meFieldControlMode
        End Get
    End Property

    Public ReadOnly Property ValidLinkKey() As ZalvaRen.Cimera.Common.ValidLinkKey
        Get
            Return mzValidLinkKey
        End Get
    End Property
#End Region   'Public Properties

#Region "Private Member Variables"
    Private mzValidLinkKey As ZalvaRen.Cimera.Common.ValidLinkKey
    Private mzCIObject As ZalvaRen.Cimera.Common.CIObject
    Private meFieldControlMode As ZalvaRen.Cimera.Controls.FieldControl_Base.FieldControlMode
#End Region   'Private Member Variables
End Class
