' Sets up the diagram editor control and handles its project file commands. The constructor gives
' the four tool strips a custom renderer and builds a SkiaSharp canvas, wiring its mouse and key
' events to the canvas handlers. It then starts the UI timer and FPS stopwatch, sets up the
' minimap and opens a default project. HandleShortcut turns Ctrl key combinations into the
' matching toolbar click handlers, and sends Delete and Escape to the canvas key handler.
' NewProject, SaveProject and SaveProjectAs pass a Boolean result along, so a failed or cancelled
' save stops the step that follows it.
Imports Krypton.Navigator
Imports Krypton.Toolkit
Imports SkiaSharp
Imports SkiaSharp.Views.Desktop
Imports QualeNia.Ixdato.DatabaseDesigner.Core

Partial Public Class MainControl
    Inherits UserControl

    Public Sub New()
        InitializeComponent()
        ' The renderers are set before the DesignMode check, so the tool strips are styled in the
        ' designer as well.
        KryptonToolStrip1.Renderer = New MySR()
        KryptonToolStrip2.Renderer = New MySR()
        KryptonToolStrip3.Renderer = New MySR()
        KryptonToolStrip4.Renderer = New MySR()
        ' Mono sizes a ToolStripTextBox to its text, so the empty search box would be zero wide and
        ' could not be clicked; it keeps its designer width (200) instead.
        TxtSearch.TextBox.MinimumSize = New Size(200, 0)
        ' In design mode the constructor stops here, so no canvas, timer, minimap or project is
        ' created.
        If DesignMode Then Return

        ' TabStop is True so the canvas can take focus, which lets its KeyDown event reach
        ' Canvas_KeyDown.
        _skControl = New SKControl With {.Dock = DockStyle.Fill, .TabStop = True}

        AddHandler _skControl.PaintSurface, AddressOf OnPaintSurface
        AddHandler _skControl.MouseMove, AddressOf Canvas_MouseMove
        AddHandler _skControl.MouseDown, AddressOf Canvas_MouseDown
        AddHandler _skControl.MouseUp, AddressOf Canvas_MouseUp
        AddHandler _skControl.MouseWheel, AddressOf Canvas_MouseWheel
        AddHandler _skControl.MouseDoubleClick, AddressOf Canvas_MouseDoubleClick
        AddHandler _skControl.KeyDown, AddressOf Canvas_KeyDown

        PnlCanvas.Controls.Add(_skControl)

        _skControl.Focus()

        ' With a 12 ms interval the timer fires about 83 times a second (1000 / 12).
        _uiTimer.Start()
        _fpsWatch.Start()

        SplitLog.Panel2Collapsed = True

        ' inizializzazione project default (stesso comportamento di new doc)

        InitMiniMap()
        ' Runs after InitMiniMap and gives the control a starting project the same way NewProject
        ' does, but without the save prompt.
        NewProjectInternal()
    End Sub

    ''' <summary>
    ''' Returns True only when a shortcut was handled, and False when the key should go on to normal
    ''' processing.
    ''' </summary>
    Public Function HandleShortcut(keyData As Keys) As Boolean
        ' While flow node text is being edited, return False so the text editor keeps shortcuts
        ' such as Ctrl+C and Delete, instead of the canvas acting on them. The note editor likewise
        ' keeps its keys (its own handler ends on Ctrl+Enter and cancels on Escape), and so does
        ' the search box.
        If _isPropertyFlowNodeTextEditing OrElse _editingNote IsNot Nothing OrElse TxtSearch.Focused Then Return False

        ' Only the Ctrl flag is removed before matching, so other modifiers stay in the value. For
        ' example, Ctrl+Shift+C leaves C plus Shift, which matches no case and returns False.
        If (keyData And Keys.Control) = Keys.Control Then
            Select Case keyData And Not Keys.Control
                Case Keys.C
                    TsbCopy_Click(Nothing, Nothing)
                    Return True
                Case Keys.V
                    TsbPaste_Click(Nothing, Nothing)
                    Return True
                Case Keys.X
                    TsbCut_Click(Nothing, Nothing)
                    Return True
                Case Keys.A
                    TsbSelectAll_Click(Nothing, Nothing)
                    Return True
                Case Keys.I
                    TsbSelectInvert_Click(Nothing, Nothing)
                    Return True
                Case Keys.S
                    TsbSave_Click(Nothing, Nothing)
                    Return True
                Case Keys.Z
                    TsbUndo_Click(Nothing, Nothing)
                    Return True
                Case Keys.Y
                    TsbRedo_Click(Nothing, Nothing)
                    Return True
            End Select
        Else
            ' Without Ctrl the whole key value must match exactly, so Shift+Delete is not handled
            ' here. Delete and Escape are passed to Canvas_KeyDown with a Nothing sender.
            Select Case keyData
                Case Keys.Delete
                    Canvas_KeyDown(Nothing, New KeyEventArgs(Keys.Delete))
                    Return True
                Case Keys.Escape
                    Canvas_KeyDown(Nothing, New KeyEventArgs(Keys.Escape))
                    Return True
            End Select
        End If

        Return False
    End Function

#Region "Project File Methods"
    ''' <summary>
    ''' Choosing Cancel, or a save that fails or is dismissed, keeps the current project. Choosing
    ''' No throws away its unsaved changes.
    ''' </summary>
    Public Sub NewProject()
        If _project IsNot Nothing AndAlso _project.IsDirty Then
            Dim saveResult As MsgBoxResult = FrmMsgBox.ShowMessage(Me, "Save current project?", FrmMsgBox.msgButtonMode.msgYesNoCancel, FrmMsgBox.msgAlertMode.msgQuestion)

            If saveResult = MsgBoxResult.Cancel Then Return

            If saveResult = MsgBoxResult.Yes Then
                If Not SaveProject() Then Return
            End If
        End If

        NewProjectInternal()
    End Sub

    Public Sub OpenProject(filePath As String)
        If String.IsNullOrWhiteSpace(filePath) Then Return

        ' The loaded project replaces _project before Tables and Notes are rebuilt from it.
        _project = DbProjectIO.OpenProject(filePath)
        SubsAndFunctions.RebuildVisualState(_project, Tables, Notes)

        ' Table layouts are recalculated before the lists are rebuilt and the panels are redrawn.
        For Each table As DbTableVisual In Tables
            table.RecalculateLayout()
        Next
        SubsAndFunctions.RebuildZonesList(LstZoneList, _project)
        SubsAndFunctions.RebuildTablesList(LstTableList, _project)
        SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
        UpdateTabTitle(_project, Me)
    End Sub

    ''' <summary>
    ''' Returns True only after the file is written. A project with no file path goes through
    ''' SaveProjectAs instead.
    ''' </summary>
    Public Function SaveProject() As Boolean
        If _project Is Nothing Then Return False

        If String.IsNullOrEmpty(_project.FilePath) Then
            Return SaveProjectAs()
        End If

        Try
            DbProjectIO.SaveProject(_project, _project.FilePath)
            Return True
        Catch ex As Exception
            FrmMsgBox.ShowMessage(Me, ex.Message, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgDanger)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False when there is no project, when the dialog is not confirmed, or when the write
    ''' throws.
    ''' </summary>
    Public Function SaveProjectAs() As Boolean
        If _project Is Nothing Then Return False

        Using dlg As New SaveFileDialog()
            dlg.Filter = "Ixdato Project|*.viktrdb"
            If dlg.ShowDialog() <> DialogResult.OK Then Return False

            Try
                DbProjectIO.SaveProject(_project, dlg.FileName)
                Return True
            Catch ex As Exception
                FrmMsgBox.ShowMessage(Me, ex.Message, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgDanger)
                Return False
            End Try
        End Using
    End Function
#End Region

#Region "Progetto"
    ''' <summary>
    ''' Declared WithEvents so Handles clauses in the class can bind to its Tick event.
    ''' </summary>
    Private WithEvents _uiTimer As New Timer With {.Interval = 12}
#End Region ' Progetto

#Region "Log"
    Public SyncLogs As New List(Of SubsAndFunctions.SyncLog)

#End Region ' Log



#Region "Settings"

#End Region ' Settings

#Region "Canvas"
    Private _arrowPath As New SKPath
    Private _measure As New SKPathMeasure

    ''' <summary>
    ''' Started when the control is built, so its elapsed time counts from construction.
    ''' </summary>
    Private _relationAnimClock As Stopwatch = Stopwatch.StartNew()
    ''' <summary>
    ''' The stroke used for relation arrows: a 4 pixel white line with round caps.
    ''' </summary>
    Private ReadOnly relationArrowPaint As New SKPaint With {
            .IsAntialias = True,
            .Style = SKPaintStyle.Stroke,
            .StrokeWidth = 4,
            .StrokeCap = SKStrokeCap.Round,
            .Color = SKColors.White
        }
#End Region

#Region "Funzioni"
    Private _cleanFlashActive As Boolean = False
    Private _cleanFlashAlpha As Integer = 0
    Private _cleanFlashDelay As Integer = 0
    Private _dragUndoSaved As Boolean = False

#Region "FPSCount"
    ''' <summary>
    ''' _fps and _fpsCounter start at zero. _fpsWatch is started in the constructor, not here.
    ''' </summary>
    Private _fps As Integer = 0
    Private _fpsCounter As Integer = 0
    Private _fpsWatch As New Stopwatch
#End Region

    Private _lastDirtyState As Boolean = False
    Private _menu As New CanvasContextMenu

    Private _miniMapIsDragging As Boolean = False
    Private _showGrid As Boolean = True

#End Region

    Private _isPropertyFlowNodeTextEditing As Boolean = False

#Region "Tables and Notes"
    ''' <summary>
    ''' DragOffsets is keyed by the same DbTableVisual objects that can appear in DraggingTables.
    ''' </summary>
    Public DraggingTables As New List(Of DbTableVisual)
    ''' <summary>
    ''' Starts at -1, which is outside any valid list index.
    ''' </summary>
    Public DraggingWaypointIndex As Integer = -1
    Public DragOffsets As New Dictionary(Of DbTableVisual, SKPoint)
    Public IsCreatingRelation As Boolean = False
    Public IsDraggingSelection As Boolean = False
    Public IsPanning As Boolean = False
    Public IsSelecting As Boolean = False
    Public minSpacing As Single = 80
    Public Notes As New List(Of DbNote)
    ''' <summary>
    ''' Offset starts empty and Zoom starts at 1.0. These are the view's starting values.
    ''' </summary>
    Public Offset As SKPoint = SKPoint.Empty
    Public RelationFlowOffset As Single = 0F
    Public Tables As New List(Of DbTableVisual)
    Public Zoom As Single = 1.0F
#End Region

#Region "Log"

#End Region

#Region "Settings"


#End Region

#Region "Sync"
    Private _syncFlashActive As Boolean = False
    Private _syncFlashAlpha As Integer = 0

#End Region

#Region "Text FlowNode"
    ''' <summary>
    ''' A 15 point font using the default typeface, with horizontal scale 1, skew 0 and antialiased
    ''' edging.
    ''' </summary>
    Public ReadOnly FontMenu As New SKFont(SKTypeface.Default, 15.0F, 1.0F, 0.0F) With {.Edging = SKFontEdging.Antialias}
#End Region

#Region "FlowNodes"
    Public DraggingNodes As New List(Of FlowNode)
    Public DragNodeOffsets As New Dictionary(Of FlowNode, SKPoint)
    ''' <summary>
    ''' Starts as FlowAnchor.None.
    ''' </summary>
    Private _hoverFlowAnchor As FlowAnchor = FlowAnchor.None

#End Region

#Region "Tool Zone"
    ''' <summary>
    ''' All four zone tool flags start as False.
    ''' </summary>
    Private _zoneCreateMode As Boolean = False
    Private _creatingZone As Boolean = False
    Private _zoneCutMode As Boolean = False
    Private _zoneDragUndoSaved As Boolean = False

#End Region

End Class
