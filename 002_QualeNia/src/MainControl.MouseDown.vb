' Handles a mouse press on the SkiaSharp canvas and decides, from the button and from what lies
' under the cursor, which interaction begins. The press is converted once to world coordinates and
' then tested against project objects in a fixed priority order. The first match records its
' starting state in the control's shared fields (drag targets, offsets, resize anchors, creation
' flags) and usually leaves with Exit Sub. SaveUndoState is called before a zone is created and
' before a container resize, a container header drag or a note resize starts. A final repaint
' covers the paths that fall through.
Imports SkiaSharp
Imports SkiaSharp.Views.Desktop
Imports QualeNia.Ixdato.DatabaseDesigner.Core

Partial Public Class MainControl
    Inherits System.Windows.Forms.UserControl





    ''' <summary>
    ''' Right click opens a context menu only over empty space or a flow container. Left click runs
    ''' a chain of hit tests in which earlier checks win. Middle click starts panning. Any other
    ''' button falls through to the repaint at the end.
    ''' </summary>
    Private Sub Canvas_MouseDown(sender As Object, e As MouseEventArgs)
        ' World coordinates are used for every hit test on project objects. The overlay menu and
        ' the rubber-band start use the raw screen coordinates e.X, e.Y instead.
        Dim world = ScreenToWorld(New SKPoint(e.X, e.Y), Offset, Zoom)
        ' Any press closes the search list before the button is examined.
        LstSearch.Visible = False
        ' Focus moves to the canvas, so keyboard input after the press goes to it.
        _skControl.Focus()

        Select Case e.Button

            Case MouseButtons.Right
                ' Recorded on every right click, whether or not a menu opens.
                _lastRightClickWorldPoint = world
                Dim rightClickedItem As Boolean = False

                ' The first zone whose title is under the cursor becomes selected. This does not
                ' set rightClickedItem, and an earlier zone selection is not cleared when no title
                ' is hit.
                For Each zone In _project.ZoneAreas
                    If HitTestZoneTitle(zone, world) Then

                        _selectedZone = zone
                        Exit For

                    End If

                Next

                ' The next four scans only detect a hit and change no selection. A right click on
                ' a waypoint, relation line, table or note therefore selects nothing and just
                ' repaints.
                For Each rel In _project.Relations

                    If HitTestWaypoint(rel, world) <> -1 Then

                        rightClickedItem = True

                    End If

                Next

                For Each rel In _project.Relations

                    If HitTestRelation(rel, world, Tables) Then
                        rightClickedItem = True
                    End If


                Next

                For Each table In Tables
                    If table.HitTest(world) Then
                        rightClickedItem = True
                    End If
                Next
                For Each note In Notes

                    ' Notes are tested by their plain bounds. For example, a note at (100, 50)
                    ' sized 200×120 covers world x 100..300 and y 50..170.
                    Dim b As New SKRect(note.X, note.Y, note.X + note.Width, note.Y + note.Height)
                    If b.Contains(world) Then
                        rightClickedItem = True
                    End If
                Next


                ' A right click on a relation label toggles its collapsed state and returns at
                ' once, even when the scans above found an item. The change marks the project
                ' dirty but takes no undo snapshot.
                For Each rel In _project.Relations
                    If HitTestRelationLabel(rel, world) Then

                        rel.IsLabelCollapsed = Not rel.IsLabelCollapsed
                        _project.IsDirty = True
                        InvalidateAllPanels(_skControl, _miniMapControl)

                        Exit Sub

                    End If

                Next


                ' rightClickedItem is set by waypoints, relation lines, tables and notes.
                ' When any of them is hit, no menu opens and control falls through to the final
                ' repaint. A zone title hit does not count.
                If rightClickedItem = False Then

                    Dim hitContainer As FlowContainer = Nothing

                    ' Check containers (top-most first)
                    For Each container As FlowContainer In _project.FlowContainers

                        ' Containers are tried in list order, and the first whose area contains
                        ' the point wins. Other containers keep whatever IsSelected value they
                        ' already had.
                        If HitTestFlowContainer(container, world) Then

                            hitContainer = container

                            ' ✅ Update selection state
                            container.IsSelected = True
                            _activeFlowContainer = container

                            Exit For

                        End If
                    Next

                    ' 🎯 Show appropriate menu
                    If hitContainer IsNot Nothing Then

                        ' The menu is placed at the screen location e.Location, not at the world
                        ' point.
                        ShowFlowContextMenu(hitContainer, e.Location)

                    Else

                        ShowMainContextMenu(e.Location)

                    End If

                    ' Both menu cases leave here, so the final repaint is skipped for them.
                    Exit Sub

                End If
            Case MouseButtons.Left
                ' An open note editor is closed through NoteEditor_Finish before the press can
                ' change any selection or start a drag.
                If _editingNote IsNot Nothing Then NoteEditor_Finish(Nothing, Nothing)
                Dim hitNode As FlowNode = Nothing
                Dim hitGraph As FlowGraph = Nothing

                ' =========================================================
                ' ✂️ CUT MODE
                ' =========================================================
                If _zoneCutMode AndAlso _cuttingZone IsNot Nothing Then

                    ' The start corner is snapped with Snap, while the temporary rectangle starts
                    ' as a zero-size rect at the unsnapped world point.
                    _cutStart = New SKPoint(Snap(world.X), Snap(world.Y))

                    _tempCutRect = New SKRect(
        world.X, world.Y,
        world.X, world.Y
    )

                    ' Cut mode takes the press ahead of menus and all hit tests, and no undo
                    ' snapshot is taken here.
                    Exit Sub

                End If

                ' =========================================================
                ' ➕ CREATE MODE
                ' =========================================================
                If _zoneCreateMode Then
                    ' The snapshot is taken before the creation flags are set, so it holds the
                    ' project as it was without the new zone.
                    SaveUndoState(_project)
                    _creatingZone = True
                    _zoneStart = world
                    ' The zone begins as a zero-size rect at the press point, and _zoneStart keeps
                    ' the fixed corner.
                    _tempZone = New ZoneBlock() With {
                        .BaseRect = New SKRect(world.X, world.Y, world.X, world.Y)
                    }

                    Exit Sub

                End If

                If _menu IsNot Nothing AndAlso _menu.Visible Then

                    ' The overlay menu is hit-tested in screen space. A click inside it is
                    ' consumed; a click outside closes the menu and continues as a normal canvas
                    ' click.
                    Dim sp = New SKPoint(e.X, e.Y)

                    If _menu.IsPointInside(sp) Then

                        ' HandleClick receives the same screen point that IsPointInside tested.
                        _menu.HandleClick(sp)
                        InvalidateAllPanels(_skControl, _miniMapControl)

                        Exit Sub

                    Else

                        _menu.Close()
                        ' переходим дальше к обычному клику по полотну
                    End If

                End If


                ' ===============================
                ' CONTAINER RESIZE HIT TEST
                ' ===============================

                For Each container As FlowContainer In _project.FlowContainers
                    ' Collapsed containers skip the resize-handle test, but they can still be hit
                    ' by the header, body and anchor tests.
                    If container.IsCollapsed = False Then

                        Dim resizeCorner =
    HitTestContainerResize(
        container,
        world,
        ContainerResizeHandle)

                        ' HitTestContainerResize returns Nothing when no handle is under the
                        ' point. Otherwise its result is kept in _resizeCorner.
                        If resizeCorner IsNot Nothing Then

                            SaveUndoState(_project)
                            _resizingContainer = container
                            _resizeCorner = resizeCorner
                            _resizeStart = world

                            ' The container's rect at press time is kept along with the press
                            ' point. For example, X=10, Y=20, Width=300, Height=200 gives
                            ' SKRect(10, 20, 310, 220).
                            _resizeStartRect = New SKRect(
            container.X,
            container.Y,
            container.X + container.Width,
            container.Y + container.Height)

                            ' Tests run per container in list order: resize, header, body, then
                            ' anchors. An earlier container's anchors are therefore checked before
                            ' a later container's header.
                            Exit Sub

                        End If

                    End If

                    ' existing header drag logic ↓


                    If HitTestFlowContainerHeader(container, world) Then

                        SaveUndoState(_project)
                        DraggingContainer = container
                        ' The offset is the cursor's distance from the container origin. For
                        ' example, a press at (150, 90) on a container at (100, 80) stores (50,
                        ' 10).
                        DragContainerOffset = New SKPoint(
            world.X - container.X,
            world.Y - container.Y)

                        _activeFlowContainer = container


                        ' Any code that reads _loadingContainerUI while this Text assignment runs
                        ' sees True.
                        _loadingContainerUI = True
                        TxtContainerName.Text = container.Name
                        _loadingContainerUI = False

                        ' A header click makes this the only selected container.
                        For Each c In _project.FlowContainers
                            c.IsSelected = False
                        Next
                        container.IsSelected = True


                        InvalidateAllPanels(_skControl, _miniMapControl)

                        ' This is always True on this path, because the container was just made
                        ' active.
                        TableLayoutPanel1.Enabled = (_activeFlowContainer IsNot Nothing)



                        Exit Sub

                    End If


                    ' 3) внутри тела контейнера — просто делаем его активным
                    If HitTestFlowContainer(container, world) Then
                        ' A body hit only makes the container active and does not leave the loop.
                        ' A later container whose body also contains the point replaces it.
                        _activeFlowContainer = container
                    End If

                    ' 4) FlowNodes внутри контейнера — якоря для соединений
                    For Each graph In container.Graphs

                        For Each node In graph.Nodes

                            Dim anchor = HitTestFlowAnchor(node, world)

                            ' A hit on a node's anchor starts a connection from that node and
                            ' side. It ends the press before the node hit test below can select or
                            ' drag the node.
                            If anchor <> FlowAnchor.None Then
                                IsCreatingFlowConnection = True
                                FlowStartNode = node
                                FlowStartSide = anchor
                                CurrentFlowMouseWorld = world
                                InvalidateAllPanels(_skControl, _miniMapControl)
                                Exit Sub
                            End If

                        Next

                    Next
                Next


                ' ================================
                ' 1) FLOW NODE HIT TEST
                ' ================================
                ' Ищем ТОП-ленд над всеми контейнерами и графами
                For Each container As FlowContainer In _project.FlowContainers

                    For Each graph In container.Graphs

                        ' сверху вниз в рамках ОДНОГО графа
                        For i = graph.Nodes.Count - 1 To 0 Step -1

                            Dim node = graph.Nodes(i)

                            ' Nodes are scanned from the end of the list, so the last node in the
                            ' list wins where nodes overlap.
                            If HitTestFlowNode(node, world, FontMenu) Then

                                hitNode = node
                                hitGraph = graph

                                ' поднимаем в самый верх ЭТОГО графа
                                Dim graphNodes = graph.Nodes
                                ' Moving the hit node to the end makes it the first one found by
                                ' the next press. The list changes during the index loop, which is
                                ' why the loop is left right after.
                                graphNodes.RemoveAt(i)
                                graphNodes.Add(node)
                                Exit For   ' ← выходим ТОЛЬКО из Nodes

                            End If

                        Next

                        If hitNode IsNot Nothing Then Exit For ' ← нашли ноду, дальше графы не смотрим

                    Next

                    If hitNode IsNot Nothing Then Exit For     ' ← нашли ноду, дальше контейнеры не смотрим

                Next

                If hitNode IsNot Nothing Then

                    ' ===== выбрать родительский контейнер/граф для блока свойств ======
                    For Each container As FlowContainer In _project.FlowContainers
                        ' The owning container is found by reference equality with hitGraph and
                        ' becomes the only selected, active container. The Exit For below leaves
                        ' only the graph loop.
                        For Each g In container.Graphs
                            If g Is hitGraph Then
                                _activeFlowContainer = container
                                For Each c In _project.FlowContainers
                                    c.IsSelected = False
                                Next
                                container.IsSelected = True
                                Exit For
                            End If
                        Next
                    Next

                    ' ===== мультивыбор / одиночный выбор =====
                    If My.Computer.Keyboard.CtrlKeyDown Then

                        ' With Ctrl held, the node's selection is toggled and every other node
                        ' keeps its state.
                        hitNode.IsSelected = Not hitNode.IsSelected

                    Else

                        ' Without Ctrl, an already selected node keeps the whole selection, so a
                        ' press on one member of a group drags the group. An unselected node
                        ' replaces the selection across all containers.
                        If Not hitNode.IsSelected Then

                            For Each container As FlowContainer In _project.FlowContainers
                                For Each g In container.Graphs
                                    For Each n In g.Nodes
                                        n.IsSelected = False
                                    Next
                                Next
                            Next

                            hitNode.IsSelected = True

                        End If

                    End If

                    ' ===== инициируем перемещение (только если что-то попало) =====
                    DragStartWorld = world
                    ' The selection drag starts even when Ctrl has just deselected the node.
                    IsDraggingSelection = True

                    ' The property panel is filled after the selection is final.
                    LoadFlowNodeProperties()
                    InvalidateAllPanels(_skControl, _miniMapControl)


                    TableLayoutPanel1.Enabled = (_activeFlowContainer IsNot Nothing)

                    Exit Sub

                End If

                ' Relations are scanned from last to first, so the last relation's waypoint wins
                ' where waypoints overlap.
                For i = _project.Relations.Count - 1 To 0 Step -1

                    Dim rel = _project.Relations(i)

                    ' HitTestWaypoint returns -1 for no hit and otherwise an index into
                    ' rel.Waypoints.
                    Dim idx = HitTestWaypoint(rel, world)

                    If idx <> -1 Then


                        ' === И ВОТ ЗДЕСЬ СЧИТАЕМ ВЫБРАННЫЕ WAYPOINT ===
                        Dim waypointSelectedCount As Integer = 0
                        ' The count spans every relation, not just the clicked one.
                        For Each r In _project.Relations
                            For Each wp In r.Waypoints
                                If wp.IsSelected Then
                                    waypointSelectedCount += 1
                                End If

                            Next

                        Next


                        ' With zero or one selected waypoint, the clicked waypoint becomes the
                        ' only selection. For example, a count of 1 on another relation moves the
                        ' selection here.
                        If waypointSelectedCount <= 1 Then
                            For Each r In _project.Relations
                                For Each wp In r.Waypoints
                                    wp.IsSelected = False
                                Next

                            Next
                            rel.Waypoints(idx).IsSelected = True
                        End If


                        ' With two or more selected, the press starts a group drag and leaves the
                        ' waypoint selection untouched, whether or not the clicked waypoint is
                        ' among them.
                        If waypointSelectedCount > 1 Then

                            ' Первый клик по одному из блоков —
                            ' сохраняем выделение, но НЕ трогаем вейпоинты.
                            ' Убедимся, что выбранные блоки и выбранные вейпоинты
                            ' переживают drag без очистки выделения.

                            DragStartWorld = world
                            IsDraggingSelection = True ' ← делаем drag в любом случае (тащим лишь выбранные элементы)
                            Exit Sub

                        End If


                        ' The relation and index identify the one waypoint being moved, and the
                        ' group-drag flag is cleared on this path.
                        DraggingWaypointRelation = rel
                        DraggingWaypointIndex = idx
                        DragStartWorld = world
                        IsDraggingSelection = False
                        Exit Sub

                    End If

                Next


                ' clickedTable marks a header hit and clickedContent a body hit. Either one ends
                ' the handler before rubber-band selection.
                Dim clickedTable = False
                Dim clickedContent = False

                ' ------------------------------
                ' 0) Завершение создания связи
                ' ------------------------------
                If IsCreatingRelation Then

                    ' While a relation is being drawn, this press ends it. The target is the
                    ' topmost table whose row is under the cursor, other than the start table.
                    For i = Tables.Count - 1 To 0 Step -1

                        Dim t = Tables(i)

                        ' проверяем порт
                        Dim portIndex = t.HitTestRow(world)

                        ' HitTestRow returns -1 when no row is hit and otherwise an index into the
                        ' table's Columns.
                        If portIndex <> -1 AndAlso t IsNot RelationStartTable Then

                            Dim targetColumn = t.Table.Columns(portIndex)

                            ' A primary-key target column stops the search without creating a
                            ' relation; the mode is still reset below.
                            If targetColumn.IsPrimaryKey Then
                                Exit For
                            End If

                            CreateRelation(
                        RelationStartTable,
                        RelationStartColumnIndex,
                        t,
                        portIndex,
                        _project
                    )

                            Exit For

                        End If

                    Next

                    ' Reached by every press in this mode, hit or miss, so a click on empty space
                    ' cancels the relation being drawn.
                    ResetInteractionState()
                    InvalidateAllPanels(_skControl, _miniMapControl)
                    Exit Sub
                End If


                ' Notes are tested before tables, from last to first, so a note lying over a table
                ' takes the press.
                For i = Notes.Count - 1 To 0 Step -1

                    Dim note = Notes(i)

                    Dim noteRect As New SKRect(note.X, note.Y, note.X + note.Width, note.Y + note.Height)

                    If noteRect.Contains(world) Then

                        ' =====================================================
                        ' 🔥 1) Проверяем клик по зоне
                        ' =====================================================

                        Dim zoneIdBefore = note.ZoneId
                        If HitTestNoteZones(
                note,
                _project.Zones,
                world.X,
                world.Y,
                ZoneBoxSize,
                ZoneBoxSpacing) Then


                            ' Переключаем отметку
                            ' The hit test has already set the note's zone: the undo snapshot
                            ' is taken with the zone it had before.
                            Dim zoneIdChosen = note.ZoneId
                            note.ZoneId = zoneIdBefore
                            SaveUndoState(_project)
                            note.ZoneId = zoneIdChosen

                            ' A zone change marks the project dirty and ends the press, so the
                            ' note is neither selected nor dragged.
                            _project.IsDirty = True
                            InvalidateAllPanels(_skControl, _miniMapControl)

                            Exit Sub

                        End If


                        ' =====================================================
                        ' 2) Resize
                        ' =====================================================

                        If HitTestNoteResize(note, world, NoteResizeHandle) Then
                            ' A resize keeps the press point and the note's size at press time.
                            ' For example, a 200×120 note stores (200, 120).
                            SaveUndoState(_project)
                            _resizingNote = note
                            _resizeStart = world
                            _resizeStartSize = New SKPoint(note.Width, note.Height)
                            Exit Sub

                        Else
                            ' =====================================================
                            ' 3) Selection / drag
                            ' =====================================================

                            ClearSelection(DraggingTables, DragOffsets, Tables)

                            ' Other notes are cleared, so the clicked note becomes the only
                            ' selected note. Unlike nodes and tables, an already selected note
                            ' does not keep a group.
                            For Each n In Notes
                                n.IsSelected = False
                            Next

                            note.IsSelected = True
                            DragStartWorld = world
                            IsDraggingSelection = True
                            Exit Sub
                        End If

                    End If

                Next
                For i = Tables.Count - 1 To 0 Step -1

                    Dim t = Tables(i)

                    ' Per table, the zone gizmo is checked first, then the relation port, the
                    ' header and the body. A gizmo hit opens the zone menu at the screen location
                    ' and ends the press.
                    If t.HitTestZoneGizmo(world) Then
                        ShowZoneMenu(t, e.Location)
                        clickedTable = True  'block selection/drag
                        Exit Sub
                    End If

                    ' ------------------------------
                    ' 1) Проверка порта
                    ' ------------------------------
                    Dim portIndex = t.HitTestRelationPort(world)

                    ' A port hit starts drawing a relation from that column. The next left press
                    ' completes or cancels it in the relation block above.
                    If portIndex <> -1 Then
                        IsCreatingRelation = True
                        RelationStartTable = t
                        RelationStartColumnIndex = portIndex
                        CurrentRelationMouseWorld = world
                        InvalidateAllPanels(_skControl, _miniMapControl)
                        Exit Sub
                    End If

                    ' ------------------------------
                    ' 2) Header → тащим
                    ' ------------------------------
                    If t.HitTestHeader(world) Then

                        ' _dragUndoSaved is reset on each new header press.
                        _dragUndoSaved = False

                        ' An unselected table replaces the selection and selects its relations. An
                        ' already selected table keeps the existing multi-selection, so all
                        ' selected tables are collected below.
                        If Not t.IsSelected Then
                            DeselectAllRelations(_project)
                            ClearSelection(DraggingTables, DragOffsets, Tables)

                            t.IsSelected = True


                            SelectRelationsForTable(t, _project)
                            SelectedTable = GetSingleSelectedTable(Tables, LstTableList)

                        End If

                        DragStartWorld = world
                        IsDraggingSelection = True

                        ' Every selected table, not just the clicked one, is collected with its
                        ' offset from the cursor. For example, a press at (300, 200) on a table at
                        ' (250, 180) stores (50, 20).
                        DraggingTables.Clear()
                        DragOffsets.Clear()

                        For Each tt In Tables
                            If tt.IsSelected Then
                                DraggingTables.Add(tt)
                                DragOffsets(tt) = New SKPoint(world.X - tt.Table.PositionX,
                                                              world.Y - tt.Table.PositionY)
                            End If
                        Next
                        ' если таблицы пересекаются, то все равно ушлепит в самый верх
                        Tables.Remove(t)
                        ' Moving the table to the end of Tables puts it first for the
                        ' reverse-order hit tests. Exit For follows immediately because the list
                        ' has changed.
                        Tables.Add(t)
                        clickedTable = True  'block content handling below
                        Exit For

                    End If


                    If t.HitTest(world) Then

                        ' A body hit blocks rubber-band selection and selects nothing.
                        clickedContent = True

                        Exit For
                    End If

                Next

                ' Only a press that hit no table continues past here. The rubber band starts from
                ' the screen point, not the world point.
                If Not clickedTable AndAlso Not clickedContent Then
                    ClearSelection(DraggingTables, DragOffsets, Tables)
                    IsSelecting = True
                    SelectionStart = New SKPoint(e.X, e.Y)
                    SelectionCurrent = SelectionStart
                Else
                    Exit Sub
                End If

                'LABEL
                Dim clickedRelation = False
                ' For each relation, from last to first, the label is checked before the line.
                For i = _project.Relations.Count - 1 To 0 Step -1

                    Dim rel = _project.Relations(i)

                    If HitTestRelationLabel(rel, world) Then

                        For Each r In _project.Relations
                            r.IsSelected = False
                        Next
                        rel.IsSelected = True
                        ' IsLabelDragging marks the label drag, and DragStartWorld is its
                        ' reference point.
                        rel.IsLabelDragging = True
                        DragStartWorld = world

                        ' bring to top
                        _project.Relations.RemoveAt(i)
                        ' The relation moves to the end of the list, and the loop is left at once
                        ' because the list has changed.
                        _project.Relations.Add(rel)

                        InvalidateAllPanels(_skControl, _miniMapControl)
                        Exit Sub

                    ElseIf HitTestRelation(
                    rel,
                    world,
                    Tables
                ) Then

                        For Each r In _project.Relations
                            r.IsSelected = False
                        Next
                        rel.IsSelected = True
                        clickedRelation = True

                        ' bring to top
                        _project.Relations.RemoveAt(i)
                        _project.Relations.Add(rel)

                        InvalidateAllPanels(_skControl, _miniMapControl)
                        Exit Sub

                    End If

                Next

                ' A press that reaches here hit no relation, so every relation selection is
                ' dropped.
                If Not clickedRelation Then

                    Dim anySelected = False

                    For Each rel In _project.Relations

                        If rel.IsSelected Then

                            rel.IsSelected = False
                            anySelected = True

                        End If

                    Next

                End If

                ' ------------------------------------------------
                ' 4) ЕСЛИ КЛИК В ПУСТОЕ МЕСТО → СБРОСИТЬ ВЫДЕЛЕНИЕ ВСЕХ FlowNode
                ' ------------------------------------------------

                If Not clickedTable AndAlso Not IsDraggingSelection AndAlso
   Not IsCreatingRelation AndAlso
   Not IsCreatingFlowConnection AndAlso
   DraggingContainer Is Nothing AndAlso
   _resizingContainer Is Nothing AndAlso
   _resizingNote Is Nothing AndAlso
   DraggingWaypointRelation Is Nothing Then

                    ' ====== снять выделение с FlowNode (во всех контейнерах) ======
                    Dim anyNodeSelected As Boolean = False

                    ' --- проверка нодов ---
                    For Each container As FlowContainer In _project.FlowContainers
                        For Each g In container.Graphs
                            For Each n In g.Nodes
                                If n.IsSelected Then anyNodeSelected = True
                            Next
                        Next
                    Next

                    ' --- проверка таблиц ---
                    For Each t In Tables
                        If t.IsSelected Then anyNodeSelected = True
                    Next

                    ' --- проверка заметок ---
                    For Each n In Notes
                        If n.IsSelected Then anyNodeSelected = True
                    Next

                    ' --- проверка связей ---
                    For Each r In _project.Relations
                        If r.IsSelected Then anyNodeSelected = True
                    Next

                    ' --- если хоть что-то выделено → сбрасываем все ---
                    If anyNodeSelected Then

                        ' Only selected nodes, tables, notes or relations trigger this reset. Once
                        ' it runs, containers and waypoints are cleared as well, but waypoints or
                        ' containers that are selected alone stay selected.
                        For Each container As FlowContainer In _project.FlowContainers
                            container.IsSelected = False

                            For Each g In container.Graphs
                                For Each n In g.Nodes
                                    n.IsSelected = False
                                Next
                            Next
                        Next

                        ' таблицы
                        For Each t In Tables
                            t.IsSelected = False
                        Next

                        ' заметки
                        For Each n In Notes
                            n.IsSelected = False
                        Next

                        ' связи
                        For Each r In _project.Relations
                            r.IsSelected = False
                            For Each wp In r.Waypoints
                                wp.IsSelected = False
                            Next
                        Next

                        InvalidateAllPanels(_skControl, _miniMapControl)
                    End If
                End If

                Dim clickedInsideContainer As Boolean = False

                ' If any container body contains the point, the current container selection and
                ' active container are kept. Otherwise both are cleared.
                For Each container As FlowContainer In _project.FlowContainers
                    If HitTestFlowContainer(container, world) Then
                        clickedInsideContainer = True
                        Exit For
                    End If
                Next

                If clickedInsideContainer = False Then

                    ' Сбрасываем выделение контейнеров
                    For Each container As FlowContainer In _project.FlowContainers
                        container.IsSelected = False
                    Next

                    ' Сбрасываем активный контейнер
                    _activeFlowContainer = Nothing

                    ' Перерисовываем
                    InvalidateAllPanels(_skControl, _miniMapControl)

                End If

                ' The container property panel is enabled exactly when a container is active after
                ' the checks above.
                TableLayoutPanel1.Enabled = (_activeFlowContainer IsNot Nothing)

                For Each z In _project.ZoneAreas

                    ' A zone title press starts a zone drag, and the offset keeps the cursor's
                    ' distance from z.Position. For example, a press at (420, 60) on a zone at
                    ' (400, 40) stores (20, 20).
                    If HitTestZoneTitle(z, world) Then

                        _draggingZone = z
                        _selectedZone = z
                        ' The zone drag replaces the rubber band started above for an empty-space click.
                        IsSelecting = False

                        _dragOffset = New SKPoint(
            world.X - z.Position.X,
            world.Y - z.Position.Y
        )

                        Exit Sub

                    End If

                Next

                ' Create mode always exits earlier, so this guard matters only for cut mode
                ' without a cutting zone, where the selected zone is kept.
                If _zoneCutMode = False AndAlso _zoneCreateMode = False Then
                    _selectedZone = Nothing
                End If
            Case MouseButtons.Middle
                IsPanning = True
                ' Panning stores the screen start point and the Offset value at press time.
                PanStartScreen = New SKPoint(e.X, e.Y)
                PanStartOffset = Offset
                Cursor = Cursors.SizeAll
                Exit Sub
        End Select
        ' Reached by a right click that hit a waypoint, relation, table or note; by a left click
        ' on empty space outside any zone title; and by buttons not handled above.
        InvalidateAllPanels(_skControl, _miniMapControl)


    End Sub
End Class
