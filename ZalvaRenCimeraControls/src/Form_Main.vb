#Region " Imports "

Imports Infragistics.Win.UltraWinTabControl
Imports ZalvaRen.Cimera.Common
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinCalcManager
Imports Infragistics.Win.UltraWinExplorerBar
Imports System.Runtime.CompilerServices
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree
Imports System.ComponentModel

#End Region

Partial Public Class Form_Main : Inherits CimeraForm : Implements IUpdateHandler


#Region " Public Properties and Declarations "
	' Windows Form Designer required
	Friend WithEvents MenuItem9 As ToolStripSeparator
	''' <summary>
	''' These separators are declared WithEvents, so renaming or removing one also breaks every
	''' Handles clause that names it.
	''' </summary>
	Friend WithEvents MenuItem13 As ToolStripSeparator
	''' <summary>
	''' Each WithEvents field is backed by a property, so assigning a different separator to it
	''' moves the Handles-clause handlers from the old object to the new one.
	''' </summary>
	Friend WithEvents MenuItem5 As ToolStripSeparator
	Friend WithEvents MenuItem4 As ToolStripSeparator
	Friend WithEvents MenuItem17 As ToolStripSeparator
	Friend WithEvents MenuItem10 As ToolStripSeparator
	Friend WithEvents MenuItem7 As ToolStripSeparator
	Friend WithEvents MenuItem8 As ToolStripSeparator
	Friend WithEvents MenuItem15 As ToolStripSeparator
	Friend WithEvents MenuItem14 As ToolStripSeparator
	Friend WithEvents MenuItem19 As ToolStripSeparator
	Friend WithEvents MenuItem21 As ToolStripSeparator
	Friend WithEvents MenuItem3 As ToolStripSeparator
	Friend WithEvents MenuItem11 As ToolStripSeparator
	Friend WithEvents MenuItem2 As ToolStripSeparator
	Friend WithEvents MenuItem6 As ToolStripSeparator

	''' <summary>
	''' Boolean fields start as False, so both options are off until some code assigns them.
	''' </summary>
	Private mblnHideCIsInFinalState As Boolean
	''' <summary>
	''' Private limits reading and setting this flag to code inside Form_Main, and nothing among
	''' these declarations assigns it.
	''' </summary>
	Private mblnAllowFullColumnWidths As Boolean
#End Region

#Region " Private Properties and Declarations"
	''' <summary>
	''' Friend makes these controls reachable from any code in the same assembly, so they can be
	''' changed from outside this form.
	''' </summary>
	Friend WithEvents cmdClose As Infragistics.Win.Misc.UltraButton
	''' <summary>
	''' A plain Panel raises the standard control events, and declaring it WithEvents lets a method
	''' attach to them with a Handles clause.
	''' </summary>
	Friend WithEvents Panel1 As Panel
	Friend WithEvents lblItemExplorer As Infragistics.Win.Misc.UltraLabel
	Friend WithEvents mnuData As System.Windows.Forms.ToolStripMenuItem
	''' <summary>
	''' The four ToolStripStatusLabel fields declared next show text only through their own Text
	''' property, each set separately.
	''' </summary>
	Friend WithEvents CimeraStatusStrip As System.Windows.Forms.StatusStrip
	Friend WithEvents StatusUser As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents StatusDatabase As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents StatusHomegroup As System.Windows.Forms.ToolStripStatusLabel
	''' <summary>
	''' A ToolStripDropDownButton opens a list of the items in its DropDownItems collection when
	''' clicked, unlike the status labels beside it, which only display text.
	''' </summary>
	Friend WithEvents HomeGroupSelector As System.Windows.Forms.ToolStripDropDownButton
	Friend WithEvents StatusExecFrom As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents mnuProcessModel As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuData_DataLoader As ToolStripMenuItem
	''' <summary>
	''' This field is not declared WithEvents, so any events its collection type raises must be
	''' attached with AddHandler rather than a Handles clause.
	''' </summary>
	Private mzPublishableItems As PublishableItemCollection
	''' <summary>
	''' Dim at class level in Visual Basic gives Private access, the same as the field above it.
	''' </summary>
	Dim mzStandardPlugIns As PlugInList
#End Region

#Region " Component Designer generated code "

	''' <summary>
	''' Disposing this container disposes every component added to it, so anything placed here
	''' shares the form's lifetime.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' MainMenu1 holds the ToolStripMenuItem fields declared below only if they are added to its
	''' Items collection or to a parent item's DropDownItems.
	''' </summary>
	Friend WithEvents MainMenu1 As BetterMenuStrip
	Friend WithEvents mnuHelp_UserGuide As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuQuery_NewQueryReporting As System.Windows.Forms.ToolStripMenuItem
	''' <summary>
	''' Being WithEvents, this user control can raise its own events to Form_Main handlers,
	''' alongside the ones it inherits from Control.
	''' </summary>
	Friend WithEvents ShortcutBar As UserControl_ShortcutBar
	Friend WithEvents mnuQuery_Owned As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuQuery_Assigned As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuQuery_Refresh As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDashboard As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDashboards_ManageDashboards As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDashboard_NewDashboard As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuDashboard_Refresh As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuAdmin As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuView_ShortcutBar As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuView_MyQueue As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuView_GroupQueue As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuView_CIExplorer As System.Windows.Forms.ToolStripMenuItem
	''' <summary>
	''' A Splitter resizes only the neighbour docked to the same edge just before it in docking
	''' order, so changing the Dock or z-order of nearby controls changes what it resizes.
	''' </summary>
	Friend WithEvents ShortcutSplitter As System.Windows.Forms.Splitter
	''' <summary>
	''' These panels are distinct containers, and a child control can sit in only one of them at a
	''' time.
	''' </summary>
	Friend WithEvents pnlMain As System.Windows.Forms.Panel
	Friend WithEvents pnlMyQueue As System.Windows.Forms.Panel
	Friend WithEvents pnlGroupQueue As System.Windows.Forms.Panel
	Friend WithEvents pnlCIExplorer As System.Windows.Forms.Panel
	Friend WithEvents pnlClientArea As System.Windows.Forms.Panel
	''' <summary>
	''' Unlike the other MenuItem-numbered fields, which are separators, this one is a
	''' ToolStripMenuItem and can be clicked or hold sub-items.
	''' </summary>
	Friend WithEvents MenuItem16 As ToolStripMenuItem
	Friend WithEvents mnuView_New_CIExplorer As ToolStripMenuItem
	''' <summary>
	''' The two queue fields share the WorkflowQueue type, so one handler can list both in its
	''' Handles clause and tell them apart by its sender argument.
	''' </summary>
	Friend WithEvents GroupWorkflowQueue As WorkflowQueue
	Friend WithEvents MyWorkflowQueue As WorkflowQueue
	Friend WithEvents CIExplorer1 As UserControl_CiExplorer
	''' <summary>
	''' A ToolStripMenuItem created with no items has an empty DropDownItems collection, so items
	''' shown under it must be added at run time or in the designer.
	''' </summary>
	Friend WithEvents mnuCustom_PlugIns As ToolStripMenuItem
	Friend WithEvents mnuFile As ToolStripMenuItem
	Friend WithEvents mnuView As ToolStripMenuItem
	Friend WithEvents mnuAudit As ToolStripMenuItem
	Friend WithEvents mnuCustom As ToolStripMenuItem
	Friend WithEvents mnuHelp As ToolStripMenuItem
	Friend WithEvents mnuQuery As ToolStripMenuItem
	Friend WithEvents mnuQuery_NewQuery As ToolStripMenuItem
	Friend WithEvents mnuAdmin_ElevatedAdminMode As ToolStripMenuItem
	Friend WithEvents mnuFile_UserDetails As ToolStripMenuItem
	Friend WithEvents mnuFile_ChangePassword As ToolStripMenuItem
	''' <summary>
	''' A menu item does nothing on its own when clicked; closing the form depends on whatever
	''' handler is attached to its Click event.
	''' </summary>
	Friend WithEvents mnuFile_Exit As ToolStripMenuItem
#End Region


End Class
