Imports ZalvaRen.Cimera.Common

''' <summary>
''' Toolbar or menu add-on: Execute takes no arguments and IsSupporting checks only the user and
''' privileges, not any selection.
''' </summary>
Public MustInherit Class CimeraPlugInStandard
    Inherits CimeraPlugIn

    Public MustOverride Function ToolTipText() As String
    Public MustOverride Function Execute() As Integer
    Public MustOverride Function IsSupporting(ByVal rzUser As User, ByVal rzPrivileges As MemberPrivileges) As Boolean

    ''' <summary>
    ''' Category in which the plugin is displayed on the toolbar/menu
    ''' </summary>
    ''' <value>
    ''' File:   Like File > Exit
    ''' Hdr:    Like Help > About
    ''' Misc:   Like an Expert Plugin
    ''' Utils:  Like a Utility
    ''' Nav:    Like Navigating to a location, inc opening diagrams etc
    ''' </value>
    Public MustOverride ReadOnly Property Category As String

End Class
