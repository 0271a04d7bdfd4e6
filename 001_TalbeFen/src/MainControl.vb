Imports SkiaSharp
Imports TalbeFen.Ixdato.DatabaseDesigner.Core
Imports SkiaSharp.Views.Desktop

Public Class MainControl
    Inherits UserControl
    Private _loadingContainerUI As Boolean = False
    Private _activeFlowContainer As FlowContainer = Nothing

    ''' <summary>
    ''' At 12 ms this ticks about 83 times a second. It is a Windows Forms timer, so Tick runs on
    ''' the UI thread alongside the mouse and paint handlers.
    ''' </summary>
    Private WithEvents _uiTimer As New Timer With {.Interval = 12}

    Private DraggingContainer As FlowContainer
    Private DragContainerOffset As SKPoint
    Private _resizingContainer As FlowContainer
    Private _resizeCorner As String
    Private _resizeStart As SKPoint
    Private _resizeStartRect As SKRect
    Private Const ContainerResizeHandle As Single = 10.0F

#Region "Project shtuff"
    Public _project As DbProject


    Public Sub OpenProject(filePath As String)
        ' A blank or whitespace path is ignored without a message.
        If String.IsNullOrWhiteSpace(filePath) Then Exit Sub

        Try

            ' _project is replaced only after the file loads. Any exception, including one from
            ' the rebuild, is shown in a message box and not rethrown.
            _project = DbProjectIO.OpenProject(filePath)

            ' 2. Rebuild visual state using your existing utility
            RebuildVisualState(_project, Tables, Notes)

            ' 3. Recalculate layout for each table (same as RefreshEntryFilter)
            For Each tvis In Tables
                ' Layout is recalculated before invalidation, so the first paint and hit tests use
                ' current table sizes.
                tvis.RecalculateLayout()
            Next

            ' 4. Refresh canvases
            InvalidateAllPanels(_skControl)

        Catch ex As Exception
            FrmMsgBox.ShowMessage(Me, ex.Message, FrmMsgBox.msgButtonMode.msgOkOnly,
            FrmMsgBox.msgAlertMode.msgDanger)
        End Try
    End Sub
#End Region

#Region "Declarations"

    ' A constant called BaseGridSize with the value 40.0F (a float).
    ' 
    ' Breakdown:
    ' 
    ' Const→ the value is fixed and cannot change while the program runs
    ' 
    ' BaseGridSize→ the name of the constant
    ' 
    ' As Single→ the data type (Single = float)
    ' 
    ' 40.0F → the value assigned; F makes it a float literal instead of a double
    ' 
    ' So effectively, code can use BaseGridSize instead of retyping 40.0F everywhere
    Private Const BaseGridSize As Single = 40.0F

    Private Const NoteResizeHandle As Single = 15.0F
    Private Const ZoneBarHeight As Single = 18.0F   ' height of color zone stripe at bottom of note
    Private Const ZoneBoxSize As Single = 12.0F      ' width/height of color square
    Private Const ZoneBoxSpacing As Single = 6.0F    ' space between color squares
#Region "Drawing Relations"
    ''' <summary>
    ''' The font of the flow and container text, 15 units high.
    ''' </summary>
    Private FontMenu As New SKFont(SKTypeface.Default, 15.0F, 1.0F, 0.0F) With {.Edging = SKFontEdging.Antialias}

    Private ReadOnly _arrowPath As New SKPath()
    Private ReadOnly _measure As New SKPathMeasure()

    Private ReadOnly _relationAnimClock As Stopwatch = Stopwatch.StartNew()


    Private ReadOnly relationArrowPaint As SKPaint = New SKPaint With {
    .IsAntialias = True,
    .Style = SKPaintStyle.Stroke,
    .StrokeWidth = 4,
    .StrokeCap = SKStrokeCap.Round,
    .Color = SKColors.White
}


    ' --- CLEAN STATE FLASH ---
    Private _cleanFlashActive As Boolean = False
    Private _cleanFlashAlpha As Integer = 0
    Private _cleanFlashDelay As Integer = 0

#End Region

#Region "Undo manager -> detect move drag start"
    Private _dragUndoSaved As Boolean = False
#End Region

#Region "Note shtuffs"
    Private _editingNote As DbNote

    Private _lastRightClickWorldPoint As SKPoint
    Private _resizeStartSize As SKPoint
    Private _resizingNote As DbNote

#End Region
    Private _fps As Integer = 0
    Private _fpsCounter As Integer = 0
    Private _fpsWatch As New Stopwatch()
    Private _lastDirtyState As Boolean = False

#Region "Grid "
    Private _showGrid As Boolean = True

#End Region

#Region "Control"
    Private _skControl As SKControl

#End Region

#Region "Table "
    Private _isPropertyFlowNodeTextEditing As Boolean = False
#End Region ' PropertyGrid shtuff

#Region "variables table Relations drag "
    '   MouseDown:
    '     for each selected table:
    '           startOffset = mouseWorldPos - table.Location
    '     mouseStart = mouseWorldPos
    '
    '   MouseMove:
    '     mouseCurrent = mouseWorldPos
    '     delta = mouseCurrent - mouseStart
    '     for each selected table:
    '           table.Location = startOffset + delta
    Private CurrentRelationMouseWorld As SKPoint      ' track mouse for dashed line

    Private DraggingTables As New List(Of DbTableVisual)
    Private DraggingWaypointIndex As Integer = -1
    Private DraggingWaypointRelation As DbRelation = Nothing
    Private DragOffsets As New Dictionary(Of DbTableVisual, SKPoint)
    Private DragStartWorld As SKPoint   ' world pos on mouse down
    Private IsCreatingRelation As Boolean = False
    Private IsDraggingSelection As Boolean
    Private IsPanning As Boolean = False
    Private IsSelecting As Boolean
    Private minSpacing As Single = 80

    Private Notes As New List(Of DbNote)

    Private Offset As SKPoint = SKPoint.Empty
    Private PanStartOffset As SKPoint
    Private PanStartScreen As SKPoint
    Private RelationFlowOffset As Single = 0.0F
    Private RelationStartColumnIndex As Integer
    Private RelationStartTable As DbTableVisual
    Private SelectedTable As DbTable
    Private SelectionCurrent As SKPoint
    Private SelectionStart As SKPoint
    Private Tables As New List(Of DbTableVisual)

    Private Zoom As Single = 1.0F
    Private _syncFlashActive As Boolean = False
    Private _syncFlashAlpha As Integer = 0

#End Region

#End Region

#Region "Form"
    Public Sub New()
        InitializeComponent()
        ToolStrip1.Renderer = New MySR()

        ' At design time the Skia surface, handlers and timer are never created.
        If Me.DesignMode Then
            Exit Sub
        End If

        _skControl = New SKControl With {
            .Dock = DockStyle.Fill,
            .TabStop = True
        }

        AddHandler _skControl.PaintSurface, AddressOf OnPaintSurface
        AddHandler _skControl.MouseMove, AddressOf Canvas_MouseMove
        AddHandler _skControl.MouseDown, AddressOf Canvas_MouseDown
        AddHandler _skControl.MouseUp, AddressOf Canvas_MouseUp
        AddHandler _skControl.MouseWheel, AddressOf Canvas_MouseWheel
        AddHandler _skControl.MouseDoubleClick, AddressOf Canvas_MouseDoubleClick

        PnlCanvas.Controls.Add(_skControl)
        _skControl.Focus()

        _uiTimer.Start()   ' Start the repeating timer
        _fpsWatch.Start()

        ' This creates a default project so that the handlers, which dereference _project without
        ' checks, always have one.
        NewProjectInternal()
    End Sub

    Private Sub _uiTimer_Tick(sender As Object, e As EventArgs) Handles _uiTimer.Tick

        '---------------------------------------------------------
        ' 1. SYNC FLASH ANIMATION (MASTER YELLOW FLASH)
        '---------------------------------------------------------
        If _syncFlashActive Then
            _syncFlashAlpha -= 8   ' tweak speed to taste

            If _syncFlashAlpha <= 0 Then
                _syncFlashAlpha = 0
                _syncFlashActive = False
            End If
        End If

        '---------------------------------------------------------
        ' 2. DATABASE AUTOSAVED FLASH (detect dirty -> clean)
        '---------------------------------------------------------
        If _project IsNot Nothing Then
            ' The flash fires only on a dirty-to-clean change. It starts at alpha 255, holds for
            ' 80 ticks, then fades by 8 per tick, reaching zero after 32 more ticks.
            If _lastDirtyState AndAlso Not _project.IsDirty Then
                ' Dirty -> Clean transition detected
                _cleanFlashAlpha = 255
                _cleanFlashActive = True  ' (We keep delay in Tick)
                _cleanFlashDelay = 80 ' ticks of delay before fade begins
            End If

            ' This is stored every tick so that a project that stays clean does not retrigger the
            ' flash.
            _lastDirtyState = _project.IsDirty
        End If

        '---------------------------------------------------------
        ' 3. FADE OUT THE DATABASE CLEAN FLASH
        '---------------------------------------------------------
        If _cleanFlashActive Then
            If _cleanFlashDelay > 0 Then
                _cleanFlashDelay -= 1
            Else
                _cleanFlashAlpha -= 8
            End If

            If _cleanFlashAlpha <= 0 Then
                _cleanFlashAlpha = 0
                _cleanFlashActive = False
            End If
        End If

        '---------------------------------------------------------
        ' 4. TABLE ZONE ACTIVATION SPRING
        '---------------------------------------------------------
        For Each tbl In Tables
            If tbl.ZoneIsAnimating Then
                ' The zone fade rises by 0.08 per tick and reaches 1 on the 13th tick, where it is
                ' clamped.
                tbl.ZoneFadeProgress += 0.08F
                If tbl.ZoneFadeProgress >= 1F Then
                    tbl.ZoneFadeProgress = 1F
                    tbl.ZoneIsAnimating = False
                End If
            End If
        Next

        '---------------------------------------------------------
        ' 5. RELATION MARCHING ANTS OFFSET
        '---------------------------------------------------------
        If HasSelectedRelations(_project) Then
            ' The offset wraps to 0 once past one grid step, keeping it within 0 to BaseGridSize.
            If RelationFlowOffset > BaseGridSize Then RelationFlowOffset = 0
        End If


        '---------------------------------------------------------
        ' 6. REDRAW EVERYTHING
        '---------------------------------------------------------
        InvalidateAllPanels(_skControl)

        '---------------------------------------------------------
        ' 7. STATUS BELT UPDATES
        '---------------------------------------------------------
        LblFPS.Text = _fps.ToString()
        ' Zoom is shown as a signed percentage away from 1. For example, 1.1 shows +10 and 0.2
        ' shows -80. The format gives an explicit sign and shows 0 for exactly 1.
        Dim pct As Integer = CInt((Zoom - 1F) * 100F)
        LblZoom.Text = pct.ToString("+#;-#;0")

        ' The counts refresh on every tick during even-numbered seconds and pause during odd ones.
        If Second(Now) Mod 2 = 0 Then
            LblTables.Text = Tables.Count.ToString()
            LblZones.Text = _project.Zones.Count.ToString()
            LblRelations.Text = _project.Relations.Count.ToString()

            Dim fieldCount As Integer = 0
            For Each t In Tables
                fieldCount += t.Table.Columns.Count
            Next
            LblFields.Text = fieldCount.ToString()
        End If

    End Sub

#End Region

#Region "Main Control"
    Private Sub Canvas_MouseDoubleClick(sender As Object, e As MouseEventArgs)
        Dim pointerOnScreen = New SKPoint(e.X, e.Y)
        Dim worldPos = ScreenToWorld(pointerOnScreen, Offset, Zoom)

        If e.Button <> MouseButtons.Left Then Exit Sub

        For Each container As FlowContainer In _project.FlowContainers

            If HitTestFlowContainerHeader(container, worldPos) Then


                ' Collapsing saves the full height first so that expanding can restore it. A
                ' stored height of 0 or less falls back to 200.
                If Not container.IsCollapsed Then

                    ' Save full height before collapsing
                    container.StoredHeight = container.Height

                    ' Collapse: collapsed height is title bar height only
                    container.Height = 30F  ' or whatever your title bar height is
                    container.IsCollapsed = True

                    ' When collapsed, selection should allow drag + NB-click, 
                    ' but verification logic must ignore hidden nodes
                    container.IsSelected = False  ' optional (prevents accidental resize)

                Else

                    ' Restore the original height
                    If container.StoredHeight > 0 Then
                        container.Height = container.StoredHeight
                    Else
                        container.Height = 200F ' fallback
                    End If

                    container.IsCollapsed = False

                End If

                InvalidateAllPanels(_skControl)
                ' Only the first container whose header is hit toggles.
                Exit Sub
            End If

        Next

    End Sub

    Private Sub NewProjectInternal()
        _project = New DbProject() With {
            .DateCreated = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"),
            .IsDirty = False,
            .FilePath = ""
        }

        InvalidateAllPanels(_skControl)
    End Sub

#End Region

#Region "Related to flow"
    Private Sub OnPaintSurface(sender As Object, e As SKPaintSurfaceEventArgs)
        'GetFrameRate
        _fpsCounter += 1
        ' FPS is the number of paints in the last window of at least one second. Since the timer
        ' invalidates every tick, it cannot exceed the timer rate.
        If _fpsWatch.ElapsedMilliseconds >= 1000 Then
            _fps = _fpsCounter
            _fpsCounter = 0
            _fpsWatch.Restart()
        End If

        Dim canvas = e.Surface.Canvas
        canvas.Clear(New SKColor(30, 30, 30))

        ' This maps control coordinates to surface pixels. For example, a 2076-pixel surface on a
        ' 1038-wide control gives sx = 2.0.
        Dim sx As Single = CSng(e.Info.Width) / CSng(_skControl.Width)
        Dim sy As Single = CSng(e.Info.Height) / CSng(_skControl.Height)

        canvas.Save()
        canvas.Scale(sx, sy)

        ' ---- APPLY WORLD TRANSFORMATION ----
        canvas.Translate(Offset.X, Offset.Y)
        ' Translate comes before Scale, so Offset is in screen pixels and is not multiplied by
        ' Zoom. Panning and wheel zoom rely on this order.
        canvas.Scale(Zoom)

        '  GRID DRAWS -----------
        If _showGrid Then

            DrawGrid(canvas, _skControl, BaseGridSize, Zoom, Offset)
        End If

        ' ---- DRAW OBJECTS (world space) ----

        '  DRAW RELATION ARROWS---------------
        DrawRelations(canvas, _project, _relationAnimClock, RelationFlowOffset, _arrowPath, relationArrowPaint, Tables, _measure)

        '  Draw Notes -----------
        If Notes IsNot Nothing Then

            For Each note In Notes
                DrawNote(canvas, note, _project, ZoneBoxSize, ZoneBoxSpacing)

            Next
        End If


        '  Draw Tables -----------

        If Tables IsNot Nothing Then
            For Each Table In Tables
                ' Draw order sets layering: grid, relations, notes, tables, then containers, nodes
                ' and flow connections on top. The reverse-order hit tests assume this order.
                Table.Draw(canvas, _project.Zones)
            Next
        End If

        '  FLOW CHARTS ENGINE ---------------
        DrawFlowContainers(canvas, _project, FontMenu, ContainerResizeHandle)

        DrawFlowNodes(canvas, _project, FontMenu)

        '  DRAW FLOW ARROWS---------------
        DrawFlowConnections(canvas, _project, _arrowPath, relationArrowPaint)

        If _hoverFlowNode IsNot Nothing Then
            Dim anchor = GetFlowNodeAnchor(_hoverFlowNode, _hoverFlowAnchor)

            Using fill As New SKPaint With {
            .Color = SKColors.IndianRed.WithAlpha(80),   ' transparent red fill
            .IsAntialias = True
        }
                canvas.DrawCircle(anchor, 18, fill)
            End Using

            Using ring As New SKPaint With {
            .Color = SKColors.IndianRed,
            .IsAntialias = True
        }
                canvas.DrawCircle(anchor, 10, ring)
            End Using
        End If

        '  Draw dashed relation preview (if creating new field relation) ----------
        If IsCreatingRelation AndAlso RelationStartTable IsNot Nothing Then
            Dim startPt = RelationStartTable.GetColumnAnchorPoint(RelationStartColumnIndex, False)
            Dim current = CurrentRelationMouseWorld

            Using dashPaint As New SKPaint With {
       .Color = SKColors.Orange,
       .StrokeWidth = 3,
       .IsAntialias = True,
       .Style = SKPaintStyle.Stroke,
       .PathEffect = SKPathEffect.CreateDash({10, 6}, 0)
   }
                canvas.DrawLine(startPt, current, dashPaint)
            End Using
        End If

        '  Draw dashed flow line preview (if creating a flow connection) ----------
        If IsCreatingFlowConnection AndAlso FlowStartNode IsNot Nothing Then
            Dim startPt = GetFlowNodeAnchor(FlowStartNode, FlowStartSide)
            Dim current = CurrentFlowMouseWorld

            Using dashPaint As New SKPaint With {
            .Color = SKColors.DeepSkyBlue,
            .StrokeWidth = 3,
            .IsAntialias = True,
            .Style = SKPaintStyle.Stroke,
            .PathEffect = SKPathEffect.CreateDash({10, 6}, 0)
        }
                canvas.DrawLine(startPt, current, dashPaint)
            End Using
        End If

        ' After Restore, neither the device scale nor the world transform applies, so the
        ' crosshair below converts the waypoint with WorldToScreen first.
        canvas.Restore() ' restore to identity matrix, b scaled to device resolution


        ' 10) Draw waypoint crosshair if one is selected
        Dim selectedWaypoint = GetSelectedWaypoint(_project)
        If selectedWaypoint IsNot Nothing Then
            Dim screenPos = WorldToScreen(selectedWaypoint.Position, Offset, Zoom)

            ' RED TRANSPARENT CROSSHAIR
            Dim screenHeight As Integer = _skControl.Height
            Dim screenWidth As Integer = _skControl.Width

            Using redDotted As New SKPaint With {
    .Color = New SKColor(255, 0, 0, 80),  ' red with transparency
    .StrokeWidth = 3,
    .IsAntialias = True
}

                canvas.DrawLine(screenPos.X, 0, screenPos.X, screenHeight, redDotted)
                canvas.DrawLine(0, screenPos.Y, screenWidth, screenPos.Y, redDotted)

            End Using

            '' 2)  Draw solid crosshair behind the handle
            Using redSolid As New SKPaint With {
    .Color = New SKColor(255, 0, 0, 190),  ' mostly opaque red
    .StrokeWidth = 1,
    .IsAntialias = True
}
                canvas.DrawLine(screenPos.X, 0, screenPos.X, screenHeight, redSolid)
                canvas.DrawLine(0, screenPos.Y, screenWidth, screenPos.Y, redSolid)
            End Using

            ' Draw a simple circular handle

            Dim handleSize As Single = 8 ' define radius of the handle in screen pixels
            ' The handle radius scales with zoom. For example, at Zoom 0.5 the radius of 8 becomes
            ' 4 pixels.
            Dim scaledHandleSize As Single = handleSize * Zoom ' scale with zoom


            ' BRIGHT GREEN HANDLE (fill)
            Using waypointHandle As New SKPaint With {
    .Color = New SKColor(0, 200, 0, 255),   ' bright green, fully opaque
    .IsAntialias = True,
    .Style = SKPaintStyle.Fill
}
                canvas.DrawCircle(screenPos.X, screenPos.Y, scaledHandleSize, waypointHandle)

            End Using


            ' GREEN OUTLINE
            Using outline As New SKPaint With {
    .Color = New SKColor(0, 120, 0, 255),   ' dark green outline
    .StrokeWidth = 2,
    .IsAntialias = True,
    .Style = SKPaintStyle.Stroke
}
                canvas.DrawCircle(screenPos.X, screenPos.Y, scaledHandleSize, outline)

            End Using

        End If ' end drawing waypoint

    End Sub

#End Region

#Region "Canvas Mouse"


    Private DraggingNodes As New List(Of FlowNode)()
    Private DragNodeOffsets As New Dictionary(Of FlowNode, SKPoint)
    ' Flow chart objects

    Private IsCreatingFlowConnection As Boolean
    Private FlowStartNode As FlowNode
    Private FlowStartSide As FlowAnchor
    Private CurrentFlowMouseWorld As SKPoint

    Private _hoverFlowNode As FlowNode = Nothing
    Private _hoverFlowAnchor As FlowAnchor = FlowAnchor.None

    ' Mouse event handelers

    Private Sub Canvas_MouseDown(sender As Object, e As MouseEventArgs)
        Dim pointerOnScreen = New SKPoint(e.X, e.Y)
        Dim worldPos = ScreenToWorld(pointerOnScreen, Offset, Zoom)

        Select Case e.Button
            Case MouseButtons.Left
                ' ======================================================================
                '  FLOW CHART SELECTION + DRAG (flow containers + nodes)
                '  Containers first: find container under cursor, select it, drag container.
                ' 
                ' ======================================================================

                '------------------------------------------------------------------
                '  0. Hit test FlowContainers (topmost under cursor first)
                '------------------------------------------------------------------

                ''  0A HIT detect on collapse
                '  HEADER DRAG TAKES PRECEDENCE OVER MODAL
                Dim node As FlowNode = Nothing
                Dim node_Graph As FlowGraph = Nothing

                ' A header hit wins over nodes, tables and relations and ends the handler.
                ' Containers are tested in list order, so the first match is taken.
                For Each container As FlowContainer In _project.FlowContainers
                    If HitTestFlowContainerHeader(container, worldPos) Then
                        DraggingContainer = container
                        DragContainerOffset = New SKPoint(worldPos.X - container.X,
                                                         worldPos.Y - container.Y)

                        _activeFlowContainer = container '  Active Flow container START-----------------------------

                        ' Deselect all containers, select only this one
                        For Each c In _project.FlowContainers
                            c.IsSelected = False
                        Next
                        container.IsSelected = True

                        InvalidateAllPanels(_skControl)
                        Exit Sub
                    End If

                    ' ===== Hit for active container start ==============
                    If HitTestFlowContainer(container, worldPos) Then
                        _activeFlowContainer = container

                    End If
                    ' ======= Active container end =================

                Next

                ' ============================================================================
                ' ============================================================================
                '------------------------------------------------------------------
                '  1b. Hit test nodes inside containers (top-most under cursor)
                '------------------------------------------------------------------
                For Each contA In _project.FlowContainers


                    For Each graphA In contA.Graphs
                        Dim iA As Integer
                        ' Nodes are walked from the end because the last one is drawn on top. The
                        ' hit node is moved to the end so list order stays z-order.
                        For iA = graphA.Nodes.Count - 1 To 0 Step -1
                            Dim nodeA = graphA.Nodes(iA)
                            If HitTestFlowNode(nodeA, worldPos, FontMenu) Then
                                node = nodeA
                                node_Graph = graphA

                                ' raise within this graph: keep list order = z-order
                                graphA.Nodes.RemoveAt(iA)
                                graphA.Nodes.Add(nodeA)
                                Exit For
                            End If
                        Next

                        If node IsNot Nothing Then Exit For
                    Next
                    If node IsNot Nothing Then Exit For
                Next
                ' ============================================================================
                ' ============================================================================


                '  1. Detect table header hit and initiating  dragging these table H-A-S-H 1
                Dim hitTableDrag As Boolean = False
                ' A flow node hit above starts a drag of the selection and counts as a handled
                ' click, so the selection is kept and no rubber band starts.
                Dim clickedOnAnything As Boolean = node IsNot Nothing
                If clickedOnAnything Then
                    DragStartWorld = worldPos
                    IsDraggingSelection = True
                End If

                '  Check if click hits a table header
                For i As Integer = Tables.Count - 1 To 0 Step -1
                    Dim table = Tables(i)

                    If table.HitTestHeader(worldPos) Then
                        ' This is cleared on each header press so that each new drag can save its
                        ' own undo step.
                        _dragUndoSaved = False


                        '  If this table isn't selected, clear everything first
                        If Not table.IsSelected Then

                            ' ------------------------   relations selection start  ----------------
                            ' TURN OFF ALL RELATIONS BEFORE SELECTING NEW TABLES
                            DeselectAllRelations(_project)

                            ' ----------------- relations selection end -------------------------
                            ClearSelection(DraggingTables, DragOffsets, Tables)
                            table.IsSelected = True

                            ' ------------------------   relations selection start  ----------------
                            ' Auto-select relationships connected to this table
                            SelectRelationsForTable(table, _project)
                            ' ----------------- relations selection end -------------------------

                        End If

                        ' ---- prepare dragging for selected tables ----
                        DragStartWorld = worldPos
                        IsDraggingSelection = True
                        DraggingTables.Clear()
                        DragOffsets.Clear()

                        ''  Get the tables to be dragged as the selected tables
                        For Each t In Tables
                            If t.IsSelected Then
                                DraggingTables.Add(t)
                                ' Each selected table keeps its own grab offset, so the group
                                ' moves rigidly.
                                DragOffsets(t) = New SKPoint(worldPos.X - t.Table.PositionX,
                                              worldPos.Y - t.Table.PositionY)
                            End If
                        Next

                        ' ---- bring hit table to the top of draw (also catches) (tt1 = Table layer) ----
                        Tables.Remove(table)
                        Tables.Add(table)

                        hitTableDrag = True

                        Exit For

                    End If
                Next


                ' A table header or flow node hit takes the Else branch and exits, skipping relation
                ' and container tests. The timer's repaint still shows the new selection.
                If Not hitTableDrag AndAlso Not clickedOnAnything Then
                    ClearSelection(DraggingTables, DragOffsets, Tables)

                    ''  3. Start rubber-band selection
                    ' figures region starts from /screen // world
                    IsSelecting = True
                    ' The rubber-band start is stored in screen coordinates, unlike
                    ' DragStartWorld, so anything comparing it with object positions must convert
                    ' it first.
                    SelectionStart = New SKPoint(e.X, e.Y)
                    SelectionCurrent = SelectionStart

                Else
                    ' ----------if something was clicked theses bellow should not get activate --
                    Exit Sub
                    ' ----------------------------------------------------------------------------

                End If


                ' ------------------------   relations selection start  ----------------
                Dim hitRelation As Boolean = False

                ' Relations are tested from the end, and each one's label is tested before its
                ' line, so a label drawn over a line gets the click.
                For i As Integer = _project.Relations.Count - 1 To 0 Step -1
                    Dim rel = _project.Relations(i)

                    ' ------------------------   labels relations selection start  ----------------
                    ' 1. Hit test relation label
                    If HitTestRelationLabel(rel, worldPos) Then
                        ' Deselect all relations
                        For Each r In _project.Relations
                            r.IsSelected = False
                        Next

                        ' Select the clicked relation and start dragging its label
                        rel.IsSelected = True
                        rel.IsLabelDragging = True

                        ' Store drag start position for label dragging
                        DragStartWorld = worldPos  ' or a dedicated LabelDragStartWorld if needed


                        ' Bring the relation to topmost (optional)
                        _project.Relations.RemoveAt(i)
                        _project.Relations.Add(rel)

                        InvalidateAllPanels(_skControl)
                        Exit Sub

                    End If

                    If HitTestRelation(rel, worldPos, Tables) Then

                        ' Deselect all relations
                        For Each r In _project.Relations
                            r.IsSelected = False
                        Next

                        ' Select the clicked relation
                        rel.IsSelected = True
                        hitRelation = True

                        ' Bring the relation to topmost (optional)
                        _project.Relations.RemoveAt(i)
                        _project.Relations.Add(rel)

                        InvalidateAllPanels(_skControl)
                        Exit Sub
                    End If
                Next

                If Not hitRelation Then
                    ' Clicked empty canvas: clear relation selection
                    Dim wasSelected = False
                    For Each r In _project.Relations
                        If r.IsSelected Then
                            r.IsSelected = False
                            wasSelected = True
                        End If
                    Next

                End If

                ' Clicking outside every container clears container selection and the active
                ' container. Clicking inside one keeps both.
                Dim hitContainer As Boolean = False

                For Each container As FlowContainer In _project.FlowContainers
                    If HitTestFlowContainer(container, worldPos) Then
                        hitContainer = True
                        Exit For
                    End If
                Next


                ' ------------------------------- stop detecting container selection relations selection start  ----------------
                If Not hitContainer Then
                    ' Clicked empty canvas: clear container selection
                    For Each container As FlowContainer In _project.FlowContainers
                        container.IsSelected = False
                    Next

                    _activeFlowContainer = Nothing

                    InvalidateAllPanels(_skControl)
                End If
            ' The start screen point and offset are recorded so that MouseMove can compute the pan
            ' from them.
            Case MouseButtons.Middle

                IsPanning = True
                PanStartScreen = New SKPoint(e.X, e.Y)
                PanStartOffset = Offset
                Me.Cursor = Cursors.SizeAll
                Exit Sub
        End Select

        InvalidateAllPanels(_skControl)
    End Sub

    Private Sub Canvas_MouseMove(sender As Object, e As MouseEventArgs)
        Dim pointerOnScreen = New SKPoint(e.X, e.Y)
        Dim worldPos = ScreenToWorld(pointerOnScreen, Offset, Zoom)
        Dim ctrlDown = (ModifierKeys And Keys.Control) = Keys.Control

        'Check for buttons  
        Select Case e.Button
            Case MouseButtons.Middle

                If IsPanning Then
                    ' The delta is measured from the press point, not from the last move, so
                    ' rounding never accumulates. Because Offset is in screen units, the pan
                    ' follows the mouse 1:1 at any zoom. For example, starting at (100,100) with
                    ' Offset (0,0) and moving to (130,90) gives Offset (30,-10).
                    Dim dx = e.X - PanStartScreen.X
                    Dim dy = e.Y - PanStartScreen.Y
                    Offset = New SKPoint(PanStartOffset.X + dx, PanStartOffset.Y + dy)

                    InvalidateAllPanels(_skControl)
                    Exit Sub
                End If


        End Select


        ' Update flow connection hover state
        For Each container As FlowContainer In _project.FlowContainers
            ' Hover is recomputed for every connection on every move, so exactly the connections
            ' under the cursor are flagged.
            For Each graph In container.Graphs
                For Each connection In graph.Connections
                    connection.IsHovered = HitTestFlowConnection(connection, worldPos, _project)
                Next
            Next
        Next

        ' =================================================
        ' COMMENT POPUP HOVER DETECTION
        ' =================================================
        For Each t In Tables
            Dim iconHover As Boolean = t.CommentIconRect.Contains(worldPos)
            Dim popupHover As Boolean = False
            ' The popup rectangle counts only while the icon or popup is already hovered. The
            ' popup stays open as the cursor moves from the icon onto it, but hovering its area
            ' alone never opens it.
            If t.IsCommentHovered OrElse t.IsCommentPopupHovered Then
                popupHover = t.CommentPopupRect.Contains(worldPos)
            End If
            t.IsCommentHovered = iconHover
            t.IsCommentPopupHovered = popupHover
        Next

    End Sub

    Private Sub Canvas_MouseUp(sender As Object, e As MouseEventArgs)
        Dim pointerOnScreen = New SKPoint(e.X, e.Y)
        Dim worldPos = ScreenToWorld(pointerOnScreen, Offset, Zoom)

        Select Case e.Button
            Case MouseButtons.Left
                ' Releasing the left button ends the drag, label drag or rubber band of the press.
                ResetInteractionState()
                DraggingContainer = Nothing
                For Each r In _project.Relations
                    r.IsLabelDragging = False
                Next
            Case MouseButtons.Middle
                ' Releasing the middle button ends panning and restores the cursor.
                IsPanning = False
                Me.Cursor = Cursors.Default
        End Select

    End Sub

    Private Sub Canvas_MouseWheel(sender As Object, e As MouseEventArgs)
        Dim mousePosScreen = New SKPoint(e.X, e.Y)
        Dim worldBefore = ScreenToWorld(mousePosScreen, Offset, Zoom)

        If e.Delta > 0 Then
            Zoom *= 1.1F
        Else
            Zoom /= 1.1F
        End If

        ' Both clamps run before the offset is recomputed, so the offset always matches the Zoom
        ' that is actually stored. The range is 0.2 to 2.0, reached in steps of 1.1.
        If Zoom < 0.2F Then Zoom = 0.2F
        If Zoom > 2.0F Then Zoom = 2.0F

        ' The offset is solved so the world point under the cursor stays put under screen = world
        ' * Zoom + Offset, the transform OnPaintSurface applies. For example, with the mouse at
        ' (500,300), Offset (0,0) and Zoom 1, zooming in gives Zoom 1.1 and Offset (-50,-30), and
        ' 500 * 1.1 - 50 = 500.
        Offset = New SKPoint(mousePosScreen.X - worldBefore.X * Zoom,
                             mousePosScreen.Y - worldBefore.Y * Zoom)

        InvalidateAllPanels(_skControl)
    End Sub

    ''' <summary>
    ''' This clears relation creation, table drag, waypoint drag, rubber-band and pan modes. -1
    ''' marks no column or no waypoint.
    ''' </summary>
    Private Sub ResetInteractionState()
        IsCreatingRelation = False
        RelationStartTable = Nothing
        RelationStartColumnIndex = -1
        IsDraggingSelection = False
        DraggingTables.Clear()
        DragOffsets.Clear()
        DraggingWaypointRelation = Nothing
        DraggingWaypointIndex = -1
        IsSelecting = False
        IsPanning = False
    End Sub
#End Region

#Region " Status belt "

    Private Sub LblZoom_Click(sender As Object, e As EventArgs) Handles LblZoom.Click, ToolStripLabel4.Click
        ' Offset is kept, so the view rescales around the screen position of world (0,0), not
        ' around the cursor.
        Zoom = 1
        InvalidateAllPanels(_skControl)

    End Sub


#End Region

    Private Sub TsbShowHideGrid_Click(sender As Object, e As EventArgs) Handles TsbShowHideGrid.Click
        _showGrid = Not _showGrid
        TsbShowHideGrid.Checked = _showGrid

        InvalidateAllPanels(_skControl)
    End Sub
End Class
