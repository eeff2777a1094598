' Displays one attribute row: a name label on the left, and on the right one editor chosen by
' ControlType from a combo, a text box, an option set with a numeric box, or a read-only text box.
' Each value property switches ControlType before it writes, so assigning a value also decides
' which editor is shown. Combos are filled by a PopulateCombo_* method and read back through the
' matching Combo_* property. The option set and its numeric box share a -1/-2 scheme with the
' read-only label form, which shows those codes as "Inherit" and "Default". Hover and focus on any
' child raise HoveredOrSelected, while text box leave and combo changes are passed on as their own
' events.
Option Strict On
Option Explicit On

Imports ZalvaRen.Cimera.Common

Partial Public Class usercontrol_admin_attributeMaintain

    ''' <summary>
    ''' Picks the editor that ControlType docks and shows. DefaultInheritNumeric_Label and Label
    ''' both use txtValueReadOnly; they differ only in how the DefaultInheritNumeric_Label setter
    ''' turns -1 and -2 into words.
    ''' </summary>
    Public Enum eControlType
        TextBox
        Combo
        DefaultInheritNumeric_OptionSet
        DefaultInheritNumeric_Label
        Label
    End Enum

#Region "    Events"

    Public Event HoveredOrSelected()
    Public Event TextBoxLeave()
    Public Event ComboValueChanged()

#End Region

#Region "    Member Variables"

    ''' <summary>
    ''' Backing value for ControlType; ErrorProviderControl also reads it to pick the visible
    ''' editor.
    ''' </summary>
    Dim meControlType As eControlType
    ''' <summary>
    ''' Remembered height that ResetAttributeHeight restores; setting AttributeHeight to 0 collapses
    ''' the control but leaves this unchanged.
    ''' </summary>
    Dim mintAttributeHeight As Integer
    Dim mstrAttributeName As String
    ''' <summary>
    ''' Last option-set choice written by the DefaultInheritNumeric_OptionSet setter: -2, -1, or 0
    ''' when a plain number was given. The option-set handler puts it back while the row is read
    ''' only.
    ''' </summary>
    Dim mintDefaultInheritNumeric_Value As Integer
    ''' <summary>
    ''' Lets TextBox_Value turn the typed text "Inherit" back into the "#I" code.
    ''' </summary>
    Dim mblnTextBoxHandlesInherited As Boolean = False

#End Region

#Region "    Constructors"

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' Reserves the right-hand padding before the first editor is docked, so the filled editor
        ' leaves room for an error icon.
        Me.LeaveRoomForErrorProvider = True

        Me.Size = New Drawing.Size(264, 28)
        Me.ControlType = eControlType.TextBox

    End Sub

#End Region

#Region "    Properties"

    Public Property AttributeLabelRequired() As Boolean
        Get
            ' Only a width of exactly 160 counts as shown; any other width reads as False.
            Return (pnlLabel.Width = 160)
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                pnlLabel.Width = 160
            Else
                pnlLabel.Width = 0
            End If
        End Set
    End Property

    Public Property LeaveRoomForErrorProvider() As Boolean
        Get
            ' Only a right padding of exactly 20 counts as reserved.
            Return (pnlAttribute.DockPadding.Right = 20)
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                pnlAttribute.DockPadding.Right = 20
            Else
                pnlAttribute.DockPadding.Right = 0
            End If
        End Set
    End Property

    Public Property ControlType() As eControlType
        Get
            Return meControlType
        End Get
        Set(ByVal Value As eControlType)
            meControlType = Value

            ' All editors are hidden first so that only the one docked below stays visible; a
            ' value outside the listed cases leaves every editor hidden.
            TurnOffAllControls()

            Select Case meControlType
                Case eControlType.Combo
                    cboCombo.Dock = DockStyle.Fill
                    cboCombo.Visible = True

                Case eControlType.TextBox
                    txtTextBox.Dock = DockStyle.Fill
                    txtTextBox.Visible = True

                Case eControlType.DefaultInheritNumeric_OptionSet
                    pnlDefaultInheritNumeric.Dock = DockStyle.Fill
                    pnlDefaultInheritNumeric.Visible = True

                Case eControlType.DefaultInheritNumeric_Label
                    txtValueReadOnly.Dock = DockStyle.Fill
                    txtValueReadOnly.Visible = True

                Case eControlType.Label
                    txtValueReadOnly.Dock = DockStyle.Fill
                    txtValueReadOnly.Visible = True

            End Select

        End Set
    End Property

    ''' <summary>
    ''' Returns the editor that is currently visible, so an error provider attaches its icon to the
    ''' control the user sees. The getter returns Nothing for a type outside the listed cases, and
    ''' the setter ignores its value.
    ''' </summary>
    Public Property ErrorProviderControl() As Control
        Get
            Select Case meControlType
                Case eControlType.Combo
                    Return cboCombo

                Case eControlType.TextBox
                    Return txtTextBox

                Case eControlType.DefaultInheritNumeric_OptionSet
                    Return pnlDefaultInheritNumeric

                Case eControlType.DefaultInheritNumeric_Label
                    Return txtValueReadOnly

                Case eControlType.Label
                    Return txtValueReadOnly

            End Select
        End Get
        Set(ByVal Value As Control)
            'not required

        End Set
    End Property

    Private Sub TurnOffAllControls()
        cboCombo.Visible = False
        txtTextBox.Visible = False
        pnlDefaultInheritNumeric.Visible = False
        txtValueReadOnly.Visible = False

    End Sub

#End Region

    ''' <summary>
    ''' Locks the combo, text box and numeric box. The option set is not locked here;
    ''' optOptionSet_ValueChanged reads txtTextBox.ReadOnly and undoes changes instead. The
    ''' WhiteSmoke back colour is applied whichever flag is passed.
    ''' </summary>
    Public Sub SetReadOnly(ByVal rblnReadOnly As Boolean)
        'label will never have combo or textbox
        cboCombo.ReadOnly = rblnReadOnly
        txtTextBox.ReadOnly = rblnReadOnly
        txtNumeric.ReadOnly = rblnReadOnly
        Me.SetBackColour(Color.WhiteSmoke)
    End Sub

    Public Sub SetBackColour(ByVal rzBackColour As Drawing.Color)
        cboCombo.BackColor = rzBackColour
        txtTextBox.BackColor = rzBackColour
        txtNumeric.BackColor = rzBackColour
        optOptionSet.BackColor = rzBackColour
        txtValueReadOnly.BackColor = rzBackColour

    End Sub

    ''' <summary>
    ''' The combo gets the colour both on its own text and on its drop-down items; the option set is
    ''' left unchanged.
    ''' </summary>
    Public Sub SetForeColour(ByVal rzForeColour As Drawing.Color)
        cboCombo.Appearance.ForeColor = rzForeColour
        cboCombo.ItemAppearance.ForeColor = rzForeColour
        txtTextBox.Appearance.ForeColor = rzForeColour
        txtNumeric.Appearance.ForeColor = rzForeColour
        txtValueReadOnly.Appearance.ForeColor = rzForeColour

    End Sub

#Region " --- PositionNegotiationEnum Values --- "

    ''' <summary>
    ''' Clears the combo and adds one item per enum member. The item value is the enum member and
    ''' the display text is its name with leading lowercase 'e' characters removed: "eFixed" shows
    ''' "Fixed", and TrimStart removes every leading 'e', so "eeX" shows "X".
    ''' </summary>
    Public Sub PopulateCombo_PositionNegotiation()
        ControlType = eControlType.Combo
        cboCombo.Items.Clear()

        For Each lintValue As PositionNegotiationEnum In [Enum].GetValues(GetType(PositionNegotiationEnum))
            Dim lstrName As String = CType(lintValue, PositionNegotiationEnum).ToString.TrimStart(New Char() {"e"c})
            cboCombo.Items.Add(lintValue, lstrName)
        Next

    End Sub

    Public Property Combo_PositionNegotiation() As PositionNegotiationEnum
        Get
            ' The getter needs a selected item, because SelectedItem.DataValue is read without a
            ' check and a missing selection throws. The setter selects by value, so
            ' PopulateCombo_PositionNegotiation must run first.
            Return CType(CType(cboCombo.SelectedItem.DataValue, Integer), PositionNegotiationEnum)
        End Get
        Set(ByVal Value As PositionNegotiationEnum)
            ControlType = eControlType.Combo
            cboCombo.Value = Value
        End Set
    End Property

#End Region

#Region " --- PreferredPositionEnum Values --- "

    ''' <summary>
    ''' Same fill pattern as PopulateCombo_PositionNegotiation, for PreferredPositionEnum.
    ''' </summary>
    Public Sub PopulateCombo_PreferredPosition()
        ControlType = eControlType.Combo
        cboCombo.Items.Clear()

        For Each lintValue As PreferredPositionEnum In [Enum].GetValues(GetType(PreferredPositionEnum))
            Dim lstrName As String = CType(lintValue, PreferredPositionEnum).ToString.TrimStart(New Char() {"e"c})
            cboCombo.Items.Add(lintValue, lstrName)
        Next

    End Sub

    Public Property Combo_PreferredPosition() As PreferredPositionEnum
        Get
            ' Needs a selected item, as in Combo_PositionNegotiation, and the combo must first be
            ' filled by PopulateCombo_PreferredPosition.
            Return CType(CType(cboCombo.SelectedItem.DataValue, Integer), PreferredPositionEnum)
        End Get
        Set(ByVal Value As PreferredPositionEnum)
            ControlType = eControlType.Combo
            cboCombo.Value = Value
        End Set
    End Property

#End Region

#Region " --- InheritableBoolean Boolean Values --- "

    ''' <summary>
    ''' Same fill pattern, for the inheritable boolean values.
    ''' </summary>
    Public Sub PopulateCombo_InheritableBoolean()
        ControlType = eControlType.Combo
        cboCombo.Items.Clear()

        For Each lintValue As FormDisplayItem.InheritableBoolean In [Enum].GetValues(GetType(FormDisplayItem.InheritableBoolean))
            Dim lstrName As String = CType(lintValue, FormDisplayItem.InheritableBoolean).ToString.TrimStart(New Char() {"e"c})
            cboCombo.Items.Add(lintValue, lstrName)
        Next

    End Sub

    Public Property Combo_InheritableBoolean() As FormDisplayItem.InheritableBoolean
        Get
            ' Needs a selected item; the combo must first be filled by
            ' PopulateCombo_InheritableBoolean.
            Return CType(CType(cboCombo.SelectedItem.DataValue, Integer), FormDisplayItem.InheritableBoolean)
        End Get
        Set(ByVal Value As FormDisplayItem.InheritableBoolean)
            ControlType = eControlType.Combo
            cboCombo.Value = Value
        End Set
    End Property

#End Region

#Region " --- InheritableHorizontalAlignment Values --- "

    ''' <summary>
    ''' Same fill pattern, for the inheritable horizontal alignment values.
    ''' </summary>
    Public Sub PopulateCombo_InheritableHorizontalAlignment()
        ControlType = eControlType.Combo
        cboCombo.Items.Clear()

        For Each lintValue As FormDisplayItem.InheritableHorizontalAlignment In [Enum].GetValues(GetType(FormDisplayItem.InheritableHorizontalAlignment))
            Dim lstrName As String = CType(lintValue, FormDisplayItem.InheritableHorizontalAlignment).ToString.TrimStart(New Char() {"e"c})
            cboCombo.Items.Add(lintValue, lstrName)
        Next

    End Sub

    Public Property Combo_InheritableHorizontalAlignment() As FormDisplayItem.InheritableHorizontalAlignment
        Get
            ' Needs a selected item; the combo must first be filled by
            ' PopulateCombo_InheritableHorizontalAlignment.
            Return CType(CType(cboCombo.SelectedItem.DataValue, Integer), FormDisplayItem.InheritableHorizontalAlignment)
        End Get
        Set(ByVal Value As FormDisplayItem.InheritableHorizontalAlignment)
            ControlType = eControlType.Combo
            cboCombo.Value = Value
        End Set
    End Property

#End Region

#Region " --- Section Values --- "

    ''' <summary>
    ''' Adds local sections first in black, then inherited sections not declared locally in blue,
    ''' and skips any ID in the exclusion list. For example, local {A, B named "#I"}, inherited {B
    ''' named "Header", C} and exclusion {C} give A, then B shown as "Header", both black, and no
    ''' blue items. cboCombo_ValueChanged later copies these colours onto the combo text.
    ''' </summary>
    Public Sub PopulateCombo_Sections(ByVal rzFormSectionsInherited As FormSectionCollection, ByVal rzFormSectionsLocal As FormSectionCollection, ByVal rzSectionIDExclusionList As KeyList, ByVal rblnAddInheritAndBlankValues As Boolean)
        ControlType = eControlType.Combo

        'get a list of local Section ID's so as not to add to the combo twice, 
        'incase form is assigning form which also uses this same Section(but does not declare it)
        Dim larrLocalSections As New KeyList

        ' A Nothing argument is treated as an empty collection, so the loops below always have
        ' something to run over.
        If rzFormSectionsInherited Is Nothing Then rzFormSectionsInherited = New FormSectionCollection
        If rzFormSectionsLocal Is Nothing Then rzFormSectionsLocal = New FormSectionCollection
        If rzSectionIDExclusionList Is Nothing Then rzSectionIDExclusionList = New KeyList

        cboCombo.Items.Clear()

        'optional default strings
        If rblnAddInheritAndBlankValues Then
            ' The prompt item has the value "", so a matching Combo_Sections value "" selects it;
            ' "#I" is the inherit code.
            cboCombo.Items.Add("", "<Select Section>")
            cboCombo.Items.Add("#I", "Inherit")
        End If

        Dim lstrSectionName As String
        'add the Section's locally delcared, ensuring that Inherit has the correct name
        For Each lSection As FormSection In rzFormSectionsLocal
            If rzSectionIDExclusionList.Contains(lSection.ID) = False Then
                lstrSectionName = lSection.Name

                ' A local section named only "#I" takes the name of the inherited section with the
                ' same ID, if there is one; otherwise it shows "#I".
                If lstrSectionName = "#I" AndAlso rzFormSectionsInherited.Exists(lSection.ID) Then
                    lstrSectionName = rzFormSectionsInherited.Item(lSection.ID).Name
                End If

                ' Records the local ID so the inherited loop does not add the same section twice.
                larrLocalSections.Add(lSection.ID)
                cboCombo.Items.Add(lSection.ID, lstrSectionName)
                cboCombo.Items(cboCombo.Items.Count - 1).Appearance.ForeColor = Color.Black

            End If
        Next

        'add the Section's we inherit
        For Each lSection2 As FormSection In rzFormSectionsInherited
            If rzSectionIDExclusionList.Contains(lSection2.ID) = False AndAlso larrLocalSections.Contains(lSection2.ID) = False Then
                cboCombo.Items.Add(lSection2.ID, lSection2.Name)

                cboCombo.Items(cboCombo.Items.Count - 1).Appearance.ForeColor = Color.Blue
            End If
        Next

    End Sub

    Public Property Combo_Sections() As String
        Get
            ' Unlike the enum combo getters, this returns "" instead of throwing when nothing is
            ' selected.
            If cboCombo.SelectedItem Is Nothing Then Return ""
            Return CType(cboCombo.SelectedItem.DataValue, String)
        End Get
        Set(ByVal Value As String)
            ControlType = eControlType.Combo
            cboCombo.Value = Value
        End Set
    End Property

#End Region

#Region " --- DefaultInheritNumeric Values --- "

    Public Property DefaultInheritNumeric_OptionSet() As Integer
        Get
            ' Options -2 and -1 are returned as they are; any other option means the number in
            ' txtNumeric. For example, setting 15 puts the option at 0 and the box at 15, and
            ' reading gives back 15.
            Dim lintValue As Integer = CType(optOptionSet.Value, Integer)
            Select Case lintValue
                Case -2, -1
                    Return lintValue
                Case Else
                    Return CType(txtNumeric.Value, Integer)
            End Select
        End Get
        Set(ByVal Value As Integer)
            ControlType = eControlType.DefaultInheritNumeric_OptionSet
            Select Case Value
                Case -2, -1
                    ' Stored so that a read-only row can put back this choice if the user clicks
                    ' another option.
                    mintDefaultInheritNumeric_Value = Value
                    optOptionSet.Value = Value
                Case Else
                    mintDefaultInheritNumeric_Value = 0
                    optOptionSet.Value = 0
                    txtNumeric.Value = Value
            End Select

        End Set
    End Property

    Public Property DefaultInheritNumeric_Label() As String
        Get
            Return txtValueReadOnly.Text
        End Get
        Set(ByVal Value As String)
            ControlType = eControlType.DefaultInheritNumeric_Label

            ' The getter returns the shown text, so after setting "-1" it reads "Inherit", not
            ' "-1".
            Select Case Value
                Case (-1).ToString
                    txtValueReadOnly.Text = "Inherit"
                Case (-2).ToString
                    txtValueReadOnly.Text = "Default"
                Case Else
                    txtValueReadOnly.Text = Value
            End Select

        End Set
    End Property

#End Region

#Region " --- Label Values --- "

    'label 
    '-----
    Public Property Label_Value() As String
        Get
            Return txtValueReadOnly.Text
        End Get
        Set(ByVal Value As String)
            ControlType = eControlType.Label

            txtValueReadOnly.Text = Value

        End Set
    End Property

#End Region

#Region " --- Textbox Values --- "

    'textbox
    '--------
    Public Property TextBox_Value() As String
        Get
            ' Only spaces are trimmed. With TextBoxHandlesInherited set, "Inherit" reads back as
            ' "#I". The setter always shows "#I" as "Inherit", so with the flag off, setting "#I"
            ' reads back "Inherit".
            Dim lstr As String = txtTextBox.Text.Trim(New Char() {" "c})
            If TextBoxHandlesInherited Then
                If lstr = "Inherit" Then Return "#I" Else Return lstr
            Else
                Return lstr
            End If
        End Get
        Set(ByVal value As String)
            ControlType = eControlType.TextBox

            If value = "#I" Then
                txtTextBox.Text = "Inherit"
            Else
                txtTextBox.Text = value
            End If

        End Set
    End Property

    Public Property TextBoxHandlesInherited() As Boolean
        Get
            Return mblnTextBoxHandlesInherited
        End Get
        Set(ByVal Value As Boolean)
            mblnTextBoxHandlesInherited = Value

        End Set
    End Property

#End Region

#Region " --- DefaultInheritNumeric_OptionSet Procedures --- "

    Private Sub optOptionSet_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOptionSet.ValueChanged
        '**********************************************************
        'Change the numeric box visibility as radio box options change
        '**********************************************************
        If txtTextBox.ReadOnly Then
            'hack to prevent label being de-selected if read only
            'need to re-set it
            optOptionSet.Value = mintDefaultInheritNumeric_Value
        End If

        ' The numeric box is shown only when the option is neither -2 nor -1, so it stays hidden
        ' for the Inherit and Default choices.
        Select Case CType(optOptionSet.Value, Integer)
            Case -2, -1
                txtNumeric.Visible = False
            Case Else
                txtNumeric.Visible = True
        End Select
    End Sub

#End Region

#Region " --- AttributeHeight Procedures --- "

    ''' <summary>
    ''' Restores the name and height from their stored values after they were blanked or collapsed.
    ''' </summary>
    Public Sub ResetAttributeDisplay()
        ResetAttributeName()
        ResetAttributeHeight()
    End Sub

    Public Property AttributeHeight() As Integer
        Get
            Return mintAttributeHeight
        End Get
        Set(ByVal Value As Integer)
            ' Zero collapses the control without overwriting the stored height. For example,
            ' setting 40 then 0 gives a height of 0, and ResetAttributeHeight brings it back to
            ' 40.
            If Value <> 0 Then
                mintAttributeHeight = Value
                ResetAttributeHeight()
            Else
                Me.Height = 0
            End If

        End Set
    End Property

    Public Sub ResetAttributeHeight()
        Me.Height = Me.AttributeHeight
    End Sub

#End Region

#Region " --- AttributeName Procedures --- "

    Public Property AttributeName() As String
        Get
            Return mstrAttributeName
        End Get
        Set(ByVal Value As String)
            ' An empty name clears the label but keeps the stored name, so ResetAttributeName can
            ' show it again.
            If Value <> "" Then
                mstrAttributeName = Value
                ResetAttributeName()
            Else
                lblAttributeName.Text = ""
            End If

        End Set
    End Property

    Public Sub ResetAttributeName()
        lblAttributeName.Text = Me.AttributeName
    End Sub

#End Region

#Region " --- Events Raised --- "

    ''' <summary>
    ''' Enter, mouse enter and mouse down on every child control raise HoveredOrSelected, so the
    ''' host sees any hover or focus within the row.
    ''' </summary>
    Private Sub txtTextBox_Events(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTextBox.Enter, txtTextBox.MouseEnter
        RaiseEvent HoveredOrSelected()
    End Sub

    Private Sub txtTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTextBox.Leave
        RaiseEvent TextBoxLeave()
    End Sub

    Private Sub txtTextBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTextBox.MouseDown
        RaiseEvent HoveredOrSelected()
    End Sub

    Private Sub txtValueReadOnly_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValueReadOnly.Enter, txtValueReadOnly.MouseEnter
        RaiseEvent HoveredOrSelected()
    End Sub

    Private Sub cboCombo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCombo.Enter, cboCombo.MouseEnter
        RaiseEvent HoveredOrSelected()
    End Sub

    Private Sub optOptionSet_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles optOptionSet.Enter, optOptionSet.MouseEnter
        RaiseEvent HoveredOrSelected()
    End Sub

    Private Sub txtNumeric_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumeric.Enter, txtNumeric.MouseEnter
        RaiseEvent HoveredOrSelected()
    End Sub

    Private Sub lblAttributeName_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAttributeName.MouseHover, lblAttributeName.Enter, lblAttributeName.MouseEnter
        RaiseEvent HoveredOrSelected()
    End Sub

    Private Sub cboCombo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCombo.ValueChanged
        ' Nothing happens and no event is raised while there is no selection, for example after
        ' Items.Clear.
        If cboCombo.SelectedItem Is Nothing Then Exit Sub

        ' Items with their own colour, the black or blue section items, pass it to the combo text.
        ' Items added without one are compared as Color.Empty and leave the current colour. The
        ' colour is set before ComboValueChanged fires, so handlers see the updated look.
        If cboCombo.SelectedItem.Appearance.ForeColor.ToString <> Color.Empty.ToString Then
            cboCombo.Appearance.ForeColor = cboCombo.SelectedItem.Appearance.ForeColor
        End If

        RaiseEvent ComboValueChanged()
    End Sub

#End Region

End Class
