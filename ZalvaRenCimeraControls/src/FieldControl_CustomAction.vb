Imports ZalvaRen.Cimera.Common

''' <summary>
''' A button that, when clicked, either calls a configured custom-action plug-in with the live
''' object or starts a process built from an expression. That expression comes from the display
''' item's control format.
''' </summary>
Public Class FieldControl_CustomAction
    ''' <summary>
    ''' Text after the first '|' in the control format; field references in it are resolved only
    ''' when the button is clicked.
    ''' </summary>
    Private mstrExpression As String
    Private mstrControlFormat As String
    ''' <summary>
    ''' When not empty, a click runs this plug-in instead of the expression.
    ''' </summary>
    Private mstrPlugInClassName As String
    Private mzFieldDefs As FieldDefCollection
    Private mzFieldDatas As FieldDataCollection

    Private mzObject As LiveObject

    Private mzDisplayItem As FormDisplayItem
    Private mzTooltip As ToolTip

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Initialisation "
    ''' <summary>
    ''' References are stored before the Try, so they are kept even if the layout setup fails. The
    ''' height is multiplied by ControlHeight (at least 1), and the width defaults to 80 when not
    ''' positive.
    ''' </summary>
    Public Sub Initialise(ByVal rzObject As LiveObject, ByVal rzDisplayItem As FormDisplayItem, ByVal rzFieldDefs As FieldDefCollection, ByVal rzFieldDataCollection As FieldDataCollection, ByVal rzTooltip As ToolTip)
        'Set the object attributes
        mzObject = rzObject

        'Set up the display attributes
        mzDisplayItem = rzDisplayItem
        mzFieldDefs = rzFieldDefs
        mzFieldDatas = rzFieldDataCollection
        mzTooltip = rzTooltip

        Try
            If rzDisplayItem IsNot Nothing Then
                Dim zintControlHeight As Integer
                Dim zintControlWidth As Integer

                zintControlHeight = rzDisplayItem.ControlHeight
                If zintControlHeight <= 0 Then zintControlHeight = 1
                zintControlWidth = rzDisplayItem.ControlWidth
                If zintControlWidth <= 0 Then zintControlWidth = 80

                Me.Height = Me.Height * zintControlHeight
                Me.Width = zintControlWidth

                mstrControlFormat = rzDisplayItem.ControlFormat.Trim
                ' The split limit of 2 keeps later '|' characters in the expression:
                ' "Run|tool.exe|-a" gives the button text "Run" and the expression "tool.exe|-a".
                Dim zaParameters() As String = mstrControlFormat.Split(New Char() {"|"c}, 2)
                ButtonText = zaParameters(0).Trim

                If zaParameters.Length > 1 Then mstrExpression = zaParameters(1).Trim Else mstrExpression = ""

                mstrPlugInClassName = rzDisplayItem.ControlFormatSettings_GetValue(FormDisplayItem.eControlFormatSettings_GetValue.PlugInClassName)

                'Tooltip Setup
                mzTooltip.SetToolTip(cmdCustomAction, rzDisplayItem.HelpText)
            End If

        Catch ex As Exception
            Throw New FieldControl_InitializeException(Me.GetType, "Error Initialising Custom Action Control. Control Format:""" & rzDisplayItem.ControlFormat & """", ex.ToString)
        End Try
    End Sub
#End Region

#Region " Control Properties "
    <ComponentModel.Category("Misc")> <ComponentModel.Browsable(True)> <ComponentModel.DefaultValue("Go")> Public Property ButtonText As String
        Get
            Return cmdCustomAction.Text
        End Get
        Set(ByVal value As String)
            cmdCustomAction.Text = value
        End Set
    End Property

    <ComponentModel.Category("Misc")> <ComponentModel.Browsable(True)> Public Property Expression As String
        Get
            Return mstrExpression
        End Get
        Set(ByVal value As String)
            mstrExpression = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' A configured plug-in takes precedence over the expression.
    ''' </summary>
    Private Sub cmdCustomAction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCustomAction.Click
        Try
            If mstrPlugInClassName <> "" Then
                ExecutePlugIn()
            Else
                ExecuteExpression()
            End If

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraError.CIM001(ex))
        End Try
    End Sub

    Private Sub ExecuteExpression()

        Dim zstrExpression_Resolved As String = ""

        Try
            ' References are resolved against the current field data, the session's working
            ' calendar and user.
            zstrExpression_Resolved = ReferenceResolver.ResolveRawValues(mstrExpression, mzFieldDefs, _
                                                                         "", _
                                                                         False, _
                                                                         CimeraGlobal.gzSession.CimeraDb.WorkingCalendar, _
                                                                         CimeraGlobal.gzSession.User, _
                                                                         mzFieldDatas)

            'Create and launch child process to handle the custom action
            Using zProcess As New Diagnostics.Process()
            ' The resolved text is split at its first '|': "tool.exe|-id 42" gives the file name
            ' tool.exe and the arguments "-id 42". Shell execute lets a document or URL open with
            ' its associated program. Disposing the Process component does not end the started
            ' program.
            Dim zCustomAction() As String = zstrExpression_Resolved.Split(New Char() {"|"c}, 2)
            zProcess.StartInfo.FileName = zCustomAction(0)
            If zCustomAction.Length > 1 Then zProcess.StartInfo.Arguments = zCustomAction(1)

            zProcess.StartInfo.UseShellExecute = True
            zProcess.StartInfo.RedirectStandardOutput = False
            zProcess.Start()
            End Using

        Catch ex As Exception
            ' The message shows both the raw expression and the resolved one; the resolved text is
            ' still "" if resolution itself failed.
            Form_ErrorDisplay.Display(CimeraGUIError.CIG013(ex, mstrExpression, zstrExpression_Resolved))
            Exit Sub
        End Try
    End Sub

    Private Sub ExecutePlugIn()
        Try
            If Not CimeraGlobal.gzPlugInManager.PlugIns.Exists(mstrPlugInClassName) Then
                Form_ErrorDisplay.Display(CimeraGUIError.CIG069("Custom Action " & mzDisplayItem.ObjectID, mstrPlugInClassName, mstrControlFormat))
                Exit Sub
            End If

            Dim zCimeraPlugIn As CimeraPlugIn = CimeraGlobal.gzPlugInManager.PlugIns.Item(mstrPlugInClassName)
            ' The stored name is replaced by the plug-in's own class name, which the error
            ' messages below and later clicks use.
            mstrPlugInClassName = zCimeraPlugIn.Classname

            ' Only a CimeraPlugInCustomAction can be called here; a plug-in of any other type is
            ' reported and skipped.
            If TypeOf zCimeraPlugIn IsNot CimeraPlugInCustomAction Then
                Form_ErrorDisplay.Display(CimeraGUIError.CIG070("Custom Action " & mzDisplayItem.ObjectID, mstrPlugInClassName, zCimeraPlugIn.PlugInType, GetType(CimeraPlugInCustomAction).ToString))
                Exit Sub
            End If

            CimeraGlobal.gzPlugInManager.CallPlugIn(DirectCast(zCimeraPlugIn, CimeraPlugInCustomAction), mzObject)

        Catch ex As Exception
            Form_ErrorDisplay.Display(CimeraGUIError.CIG071(ex, mstrPlugInClassName, mstrControlFormat))
            Exit Sub
        End Try
    End Sub

End Class
