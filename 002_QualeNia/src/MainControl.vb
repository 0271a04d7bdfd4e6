Imports Newtonsoft.Json
Imports SkiaSharp
Imports SkiaSharp.Views.Desktop
Imports QualeNia.Ixdato.DatabaseDesigner.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainControl
    Inherits System.Windows.Forms.UserControl

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declares, in one part of a WinForms UserControl partial class, the toolbar, menu, navigator,
    ''' search and editor controls as WithEvents fields, alongside the private state that the rest
    ''' of the control keeps between events. WithEvents lets Handles clauses attach handlers, and
    ''' assigning a new instance to one of these fields moves the handlers to it. Constants fix
    ''' pixel-sized handle and zone-bar metrics. Several Regions are empty and only group the
    ''' declarations.
    ''' </summary>
    Friend WithEvents ExportImageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportAsHTMLToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GenerateDBDDLToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TsbCreateTableFromSQL As ToolStripButton
    Friend WithEvents ToolStripSeparator11 As ToolStripSeparator
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents LblTables As ToolStripLabel
    Friend WithEvents ToolStripLabel6 As ToolStripLabel
    Friend WithEvents LblZones As ToolStripLabel
    Friend WithEvents ToolStripLabel7 As ToolStripLabel
    Friend WithEvents LblRelations As ToolStripLabel
    Friend WithEvents ToolStripLabel8 As ToolStripLabel
    Friend WithEvents LblFields As ToolStripLabel
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents CreateStandaloneViewerToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KryptonNavigator1 As Krypton.Navigator.KryptonNavigator
    Friend WithEvents KryptonPage1 As Krypton.Navigator.KryptonPage
    Friend WithEvents KryptonPage2 As Krypton.Navigator.KryptonPage
    Friend WithEvents KryptonPage3 As Krypton.Navigator.KryptonPage
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents PicColorNode As PictureBox
    Friend WithEvents HsvColorPicker1 As HsvColorPicker
    Friend WithEvents TxtNodeText As TextBox
    Friend WithEvents TxtContainerName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents ToolStripLabel9 As ToolStripLabel
    Friend WithEvents TxtSearch As ToolStripTextBox
    Friend WithEvents TsbSearch As ToolStripButton
    Friend WithEvents LstSearch As ListView
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents ColumnHeader7 As ColumnHeader
    Friend WithEvents TsbShowHideSearch As ToolStripButton
    Friend WithEvents ColumnHeader8 As ColumnHeader

#Region "Private Vars"

#Region "IxdatoDbDesigner"

    ''' <summary>
    ''' Const Single with the F suffix, inlined at each use, so changing it requires recompiling the
    ''' class.
    ''' </summary>
    Private Const ContainerResizeHandle As Single = 10.0F
    Private _activeFlowContainer As FlowContainer
    Private _loadingContainerUI As Boolean
    ''' <summary>
    ''' Like every reference field in this class, this starts as Nothing until assigned.
    ''' </summary>
    Private DraggingContainer As FlowContainer
    ''' <summary>
    ''' SKPoint is a structure, so this defaults to (0, 0) rather than Nothing and cannot by itself
    ''' tell whether a drag is in progress.
    ''' </summary>
    Private DragContainerOffset As SKPoint
    Private _resizingContainer As FlowContainer
    ''' <summary>
    ''' A String that defaults to Nothing, not an empty string, until assigned.
    ''' </summary>
    Private _resizeCorner As String
    Private _resizeStart As SKPoint
    ''' <summary>
    ''' SKRect is a value type, so before any assignment it holds a rectangle with all four edges at
    ''' 0.
    ''' </summary>
    Private _resizeStartRect As SKRect
    ''' <summary>
    ''' A public field raises no notification when assigned from outside this class.
    ''' </summary>
    Public _project As QualeNia.Ixdato.DatabaseDesigner.Core.DbProject

#Region "Canvas Backend Requirements"

#End Region

#Region "Note Editor"
    ''' <summary>
    ''' Kept separate from ContainerResizeHandle (10.0F), so changing one size leaves the other
    ''' unchanged.
    ''' </summary>
    Private Const NoteResizeHandle As Single = 15.0F
#End Region

#Region "Zoning"
    ''' <summary>
    ''' A Const with no access modifier inside a class is Private.
    ''' </summary>
    Const ZoneBarHeight As Single = 18.0F
    Const ZoneBoxSize As Single = 12.0F
    ''' <summary>
    ''' ZoneBoxSize plus ZoneBoxSpacing is 12 + 6 = 18, the same value as ZoneBarHeight.
    ''' </summary>
    Const ZoneBoxSpacing As Single = 6.0F

#End Region
#End Region

#Region "QualeNia"
    Private _editingNote As DbNote
    Private _lastRightClickWorldPoint As SKPoint
    Private _miniMapBounds As SKRect
    Private _miniMapControl As SKControl
    ''' <summary>
    ''' A Single that defaults to 0. Floating-point division by it yields infinity or NaN rather
    ''' than throwing.
    ''' </summary>
    Private _miniMapScale As Single
    Private _noteEditor As TextBox
    ''' <summary>
    ''' An SKPoint is used here to hold a size, so its X and Y both start at 0.
    ''' </summary>
    Private _resizeStartSize As SKPoint
    Private _resizingNote As DbNote
    Private _skControl As SKControl

#Region "Magic Mouse Animation"

    Private CurrentRelationMouseWorld As SKPoint
    ''' <summary>
    ''' Holds Nothing until a relation is assigned, unlike the value-type SKPoint fields below it,
    ''' which start at (0, 0).
    ''' </summary>
    Private DraggingWaypointRelation As DbRelation
    Private DragStartWorld As SKPoint
    Private PanStartOffset As SKPoint
    Private PanStartScreen As SKPoint
    ''' <summary>
    ''' Like the waypoint index, this defaults to 0, a valid column index.
    ''' </summary>
    Private RelationStartColumnIndex As Integer
    Private RelationStartTable As DbTableVisual
    Private SelectedTable As DbTable
    Private SelectionCurrent As SKPoint
    Private SelectionStart As SKPoint


#End Region

#End Region

#Region "Magic Mouse Animation"
#End Region

#Region "IxdatoFlowchartEngine"
    ''' <summary>
    ''' A Boolean that starts as False.
    ''' </summary>
    Private IsCreatingFlowConnection As Boolean
    Private FlowStartNode As FlowNode
    Private FlowStartSide As FlowAnchor
    Private CurrentFlowMouseWorld As SKPoint
    Private _hoverFlowNode As FlowNode
    ''' <summary>
    ''' Defaults to (0, 0), like the other SKPoint fields in this region.
    ''' </summary>
    Private _zoneStart As SKPoint
    Private _tempZone As ZoneBlock
    Private _draggingZone As ZoneBlock
    Private _dragOffset As SKPoint
    Private _cuttingZone As ZoneBlock
    Private _cutStart As SKPoint
    ''' <summary>
    ''' The rectangle is nullable. Nothing means there is no cut rectangle, which is distinct from
    ''' an empty SKRect.
    ''' </summary>
    Private _tempCutRect As SKRect?
    ''' <summary>
    ''' A separate field from _draggingZone and _cuttingZone, so the three can refer to different
    ''' ZoneBlock instances or all be Nothing.
    ''' </summary>
    Private _selectedZone As ZoneBlock

#End Region

#End Region
End Class
