' Runs the designer canvas's per-tick animation and status refresh, its keyboard shortcuts, its
' double-click editing and its right-click menus. The timer fades flash and zone effects, spots
' the moment the project goes from dirty to clean, and repaints both panels on every tick. The key
' and double-click handlers change _project together with the visual lists Tables and Notes. Each
' one calls SaveUndoState before its first change, then sets IsDirty and repaints. The menu
' builders fill the shared _menu with actions that read _lastRightClickWorldPoint and the zone or
' flow fields when an item is clicked, not when the menu is built.
Imports Krypton.Navigator
Imports SkiaSharp
Imports SkiaSharp.Views.Desktop
Imports System.IO
Imports QualeNia.Ixdato.DatabaseDesigner.Core

Partial Public Class MainControl
    Inherits System.Windows.Forms.UserControl

#Region "Declarations"
#End Region

    ''' <summary>
    ''' Shows the file name once the project has a FilePath, otherwise the project name, and adds "
    ''' *" while it is dirty. For example, a saved and dirty project whose path ends in Shop.db gets
    ''' "Shop.db *". Only a KryptonPage parent is retitled; any other parent leaves the title as it
    ''' is.
    ''' </summary>
    Private Sub UpdateTabTitle(project As Ixdato.DatabaseDesigner.Core.DbProject, Control As UserControl)
        If project Is Nothing Then Return
        Dim title As String
        If String.IsNullOrEmpty(project.FilePath) Then
            title = project.Name
        Else
            title = Path.GetFileName(project.FilePath)
        End If
        If project.IsDirty Then title &= " *"
        Dim tab = TryCast(Control.Parent, KryptonPage)
        If tab IsNot Nothing Then
            tab.Text = title
            tab.TextTitle = title
        End If
    End Sub

    ''' <summary>
    ''' Every animation here steps once per tick, so its speed depends on the timer interval. The
    ''' sync flash loses 8 alpha per tick: from 255 it reaches 0 on the 32nd tick, where -1 is
    ''' clamped to 0.
    ''' </summary>
    Private Sub _uiTimer_Tick(sender As Object, e As EventArgs) Handles _uiTimer.Tick
        If _syncFlashActive Then
            _syncFlashAlpha -= 8
            If _syncFlashAlpha <= 0 Then
                _syncFlashAlpha = 0
                _syncFlashActive = False
            End If
        End If
        If _menu.Visible Then _menu.UpdateFade()

        If _project IsNot Nothing Then
            ' This is edge detection against the previous tick's state. Only a change from dirty
            ' to clean, such as after a save, starts the clean flash, and a project that stays
            ' clean does not restart it.
            If _lastDirtyState AndAlso Not _project.IsDirty Then
                _cleanFlashAlpha = 255
                _cleanFlashActive = True
                _cleanFlashDelay = 80
            End If
            _lastDirtyState = _project.IsDirty
        End If

        ' The clean flash holds at full alpha for 80 ticks, then fades by 8 per tick, so it lasts
        ' about 112 ticks in all.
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

        ' Zone fade goes up by 0.08 per tick. After 12 ticks it is 0.96, and the 13th tick reaches
        ' 1.04, which is clamped to 1 and ends the animation.
        For Each tb In Tables
            If tb.ZoneIsAnimating Then
                tb.ZoneFadeProgress += 0.08F
                If tb.ZoneFadeProgress >= 1.0F Then
                    tb.ZoneFadeProgress = 1.0F
                    tb.ZoneIsAnimating = False
                End If
            End If
        Next

        ' This only wraps RelationFlowOffset back to 0 once it passes one grid cell; nothing here
        ' moves the offset forward.
        If HasSelectedRelations(_project) Then
            If RelationFlowOffset > BaseGridSize Then RelationFlowOffset = 0
        End If

        ' Repaints on every tick, whatever changed, so the fades above show up without any other
        ' trigger.
        InvalidateAllPanels(_skControl, _miniMapControl)

        LblFPS.Text = _fps.ToString()
        ' Zoom 1.0 counts as 0%. The format has positive, negative and zero sections, so 1.25
        ' shows "+25", 0.8 shows "-20" and 1.0 shows "0".
        Dim zoomPercent = CInt((Zoom - 1.0F) * 100)
        LblZoom.Text = zoomPercent.ToString("+#;-#;0")
        ' The counts refresh on each tick during even wall-clock seconds and are skipped during
        ' odd seconds, which limits the cost of walking every column.
        If Second(Now) Mod 2 = 0 Then
            LblTables.Text = Tables.Count.ToString()
            LblZones.Text = LstZoneList.Items.Count.ToString()
            LblRelations.Text = _project.Relations.Count.ToString()
            Dim totalCols = 0
            For Each tbVisual In Tables
                totalCols += tbVisual.Table.Columns.Count
            Next
            LblFields.Text = totalCols.ToString()
        End If
    End Sub

#Region "Canvas Events"
    ''' <summary>
    ''' Shortcuts are ignored while flow-node text is being edited, so typed keys reach the editor.
    ''' </summary>
    Private Sub Canvas_KeyDown(sender As Object, e As KeyEventArgs)
        ' Skip shortcuts handling when in property grid edit mode
        If _isPropertyFlowNodeTextEditing Then
            Return
        End If

        ' Ctrl shortcuts call the toolbar handlers directly with no sender or args. The Return
        ' runs after any Ctrl chord, even one not listed, so Ctrl+Delete does not delete anything.
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.C : TsbCopy_Click(Nothing, Nothing) : e.SuppressKeyPress = True
                Case Keys.V : TsbPaste_Click(Nothing, Nothing) : e.SuppressKeyPress = True
                Case Keys.X : TsbCut_Click(Nothing, Nothing) : e.SuppressKeyPress = True
                Case Keys.A : TsbSelectAll_Click(Nothing, Nothing) : e.SuppressKeyPress = True
                Case Keys.I : TsbSelectInvert_Click(Nothing, Nothing) : e.SuppressKeyPress = True
                Case Keys.S : TsbSave_Click(Nothing, Nothing) : e.SuppressKeyPress = True
            End Select
            Return
        End If

        Select Case e.KeyCode
            ' A single undo snapshot is taken before all the removals below, so one undo restores
            ' tables, relations, waypoints, notes and flow items together. The snapshot is taken
            ' even when nothing is selected.
            Case Keys.Delete
                ' selected tables
                SaveUndoState(_project)

                ' The loops run in reverse so that RemoveAt does not shift indices that are still
                ' to be visited. Each removed table is taken out of both the visual list and
                ' _project.Tables, matched by Id.
                Dim tablesToRemove As New List(Of Guid)
                For i = Tables.Count - 1 To 0 Step -1
                    If Tables(i).IsSelected Then
                        tablesToRemove.Add(Tables(i).Table.Id)
                        For j = _project.Tables.Count - 1 To 0 Step -1
                            If _project.Tables(j).Id = Tables(i).Table.Id Then
                                _project.Tables.RemoveAt(j)
                                Exit For
                            End If
                        Next
                        Tables.RemoveAt(i)
                    End If
                Next

                ' delete relations linked to removed tables
                For i = _project.Relations.Count - 1 To 0 Step -1
                    Dim rel = _project.Relations(i)
                    ' Relations touching a removed table are dropped before the check for selected
                    ' relations, so no relation is left pointing at a table that no longer exists.
                    Dim isLinked = False
                    For Each tid In tablesToRemove
                        If rel.FromTableId = tid OrElse rel.ToTableId = tid Then
                            isLinked = True
                            Exit For
                        End If
                    Next
                    If isLinked Then _project.Relations.RemoveAt(i)
                Next

                ' selected relations
                For i = _project.Relations.Count - 1 To 0 Step -1
                    If _project.Relations(i).IsSelected Then _project.Relations.RemoveAt(i)
                Next

                ' selected waypoints within relations
                For Each rel In _project.Relations
                    For i = rel.Waypoints.Count - 1 To 0 Step -1
                        ' Only waypoints are removed here; relations that lose every waypoint stay
                        ' and simply keep their end anchors.
                        If rel.Waypoints(i).IsSelected Then rel.Waypoints.RemoveAt(i)
                    Next
                Next

                ' selected notes
                For i = Notes.Count - 1 To 0 Step -1
                    ' The same note object is removed from the project and from the visual list,
                    ' which keeps the two in step.
                    If Notes(i).IsSelected Then _project.Notes.Remove(Notes(i)) : Notes.RemoveAt(i)
                Next

                ' flow nodes - per child node deletion
                For k = _project.FlowContainers.Count - 1 To 0 Step -1
                    Dim container = _project.FlowContainers(k)
                    ' If any node inside a container is selected, only the selected nodes and
                    ' their connections are deleted. The container survives even if it is selected
                    ' too, and it is removed only when none of its nodes is selected.
                    Dim nodeSelected = False
                    For Each graph In container.Graphs
                        For Each node In graph.Nodes
                            If node.IsSelected Then
                                nodeSelected = True
                                Exit For
                            End If
                        Next
                        If nodeSelected Then Exit For
                    Next

                    If nodeSelected Then
                        For Each graph In container.Graphs
                            ' Ids are gathered per graph, so only connections in the same graph
                            ' are pruned.
                            Dim nodesToRemoveInGraph As New List(Of Guid)
                            For i = graph.Nodes.Count - 1 To 0 Step -1
                                If graph.Nodes(i).IsSelected Then
                                    nodesToRemoveInGraph.Add(graph.Nodes(i).Id)
                                    graph.Nodes.RemoveAt(i)
                                End If
                            Next

                            ' remove connections linked to deleted nodes
                            If graph.Connections IsNot Nothing Then
                                For j = graph.Connections.Count - 1 To 0 Step -1
                                    Dim conn = graph.Connections(j)
                                    For Each nid In nodesToRemoveInGraph
                                        ' After a connection is removed the inner loop stops, so
                                        ' the same index is never removed twice.
                                        If conn.FromNodeId = nid OrElse conn.ToNodeId = nid Then
                                            graph.Connections.RemoveAt(j)
                                            Exit For
                                        End If
                                    Next
                                Next
                            End If
                        Next
                    Else
                        ' no child nodes selected - check container
                        If container.IsSelected Then _project.FlowContainers.RemoveAt(k)
                    End If
                Next

                ' The table list is rebuilt because tables may have been removed.
                _project.IsDirty = True
                RebuildTablesList(LstTableList, _project)
                InvalidateAllPanels(_skControl, _miniMapControl)
                e.SuppressKeyPress = True
            Case Keys.Escape
                ' Escape cancels zone cutting and zone creation by clearing both modes and their
                ' temporary shapes. The cursor is not reset here.
                _tempCutRect = Nothing
                _zoneCutMode = False
                _cuttingZone = Nothing
                _tempZone = Nothing
                _creatingZone = False
                _zoneCreateMode = False
        End Select
    End Sub

    ''' <summary>
    ''' Targets are checked in a fixed order: flow container header, flow connection, note body,
    ''' table header, relation label (Shift only), relation line, and finally empty space. The first
    ''' hit handles the double-click and returns.
    ''' </summary>
    Private Sub Canvas_MouseDoubleClick(sender As Object, e As MouseEventArgs)
        Dim worldPos = ScreenToWorld(New SKPoint(e.X, e.Y), Offset, Zoom)
        If e.Button <> MouseButtons.Left Then Return

        Dim shiftPressed = My.Computer.Keyboard.ShiftKeyDown
        Dim ctrlPressed = My.Computer.Keyboard.CtrlKeyDown

        ' collapse / expand flow container
        For Each container As FlowContainer In _project.FlowContainers
            If HitTestFlowContainerHeader(container, worldPos) Then
                SaveUndoState(_project)
                ' Collapsing stores the current height, shrinks the container to a 30-unit header
                ' and deselects it. Expanding restores the stored height, or 200 when no positive
                ' height was stored.
                If Not container.IsCollapsed Then
                    container.StoredHeight = container.Height
                    container.Height = 30
                    container.IsCollapsed = True
                    container.IsSelected = False
                Else
                    If container.StoredHeight > 0 Then container.Height = container.StoredHeight Else container.Height = 200
                    container.IsCollapsed = False
                End If
                _project.IsDirty = True
                InvalidateAllPanels(_skControl, _miniMapControl)
                Return
            End If
        Next

        ' remove flow connection on double-click
        For Each container As FlowContainer In _project.FlowContainers
            For Each graph In container.Graphs
                ' The loop runs in reverse, but the handler returns after the first hit, so one
                ' double-click removes at most one connection.
                For i = graph.Connections.Count - 1 To 0 Step -1
                    If HitTestFlowConnection(graph.Connections(i), worldPos, _project) Then
                        SaveUndoState(_project)
                        graph.Connections.RemoveAt(i)
                        _project.IsDirty = True
                        InvalidateAllPanels(_skControl, _miniMapControl)
                        Return
                    End If
                Next
            Next
        Next

        ' start editing note
        For Each note In Notes
            ' The whole note rectangle in world units counts as a hit, not just a header.
            Dim noteBody As New SKRect(note.X, note.Y, note.X + note.Width, note.Y + note.Height)
            If noteBody.Contains(worldPos) Then
                StartNoteEdit(note)
                Return
            End If
        Next

        ' table editor
        For Each tbVisual In Tables
            If tbVisual.HitTestHeader(worldPos) Then
                ' The table is deselected before the modal editor opens. When ShowForm returns
                ' Nothing, nothing changes and no undo state is saved.
                tbVisual.IsSelected = False
                Dim editedTable = FrmAddEditTable.ShowForm(Me, tbVisual.Table)
                If editedTable IsNot Nothing Then
                    ' The snapshot is taken before ReplaceTable, so undo brings back the table as
                    ' it was before the edit.
                    SaveUndoState(_project)
                    _project.ReplaceTable(tbVisual.Table, editedTable)
                    ' The visual is rebound to the edited table and re-laid out, since the edit
                    ' may change columns and size.
                    tbVisual.Table = editedTable
                    tbVisual.RecalculateLayout()
                    RebuildTablesList(LstTableList, _project)
                    _project.IsDirty = True
                    InvalidateAllPanels(_skControl, _miniMapControl)
                End If
                Return
            End If
        Next

        ' start editing relation
        If shiftPressed And Not ctrlPressed Then
            For Each rel In _project.Relations
                If HitTestRelationLabel(rel, worldPos) Then
                    Dim fromTable = GetTableById(rel.FromTableId, _project)
                    Dim toTable = GetTableById(rel.ToTableId, _project)
                    ' If either end table is missing, the whole double-click is abandoned and no
                    ' other target is tried.
                    If fromTable Is Nothing OrElse toTable Is Nothing Then Return
                    Dim fromPoint As SKPoint = If(rel.FromSide = RelationSide.Left,
                      GetColumnLeftPoint(fromTable, rel.FromColumnIndex),
                      GetColumnRightPoint(fromTable, rel.FromColumnIndex))
                    Dim toPoint As SKPoint = If(rel.ToSide = RelationSide.Left,
                      GetColumnLeftPoint(toTable, rel.ToColumnIndex),
                      GetColumnRightPoint(toTable, rel.ToColumnIndex))
                    Dim pathPoints As New List(Of SKPoint)
                    pathPoints.Add(fromPoint)
                    For Each wp In rel.Waypoints
                        pathPoints.Add(wp.Position)
                    Next
                    pathPoints.Add(toPoint)
                    ' approximate mid point via cumulative lengths
                    Dim totalLen As Single = 0
                    Dim segLens As New List(Of Single)
                    For i = 0 To pathPoints.Count - 2
                        Dim dx = pathPoints(i + 1).X - pathPoints(i).X
                        Dim dy = pathPoints(i + 1).Y - pathPoints(i).Y
                        Dim len = CSng(Math.Sqrt(dx * dx + dy * dy))
                        segLens.Add(len)
                        totalLen += len
                    Next
                    Dim half = totalLen / 2.0F
                    Dim acc As Single = 0
                    Dim mid As SKPoint = pathPoints(0)
                    For i = 0 To segLens.Count - 1
                        Dim slen = segLens(i)
                        If slen > 0 Then
                            If acc + slen >= half Then
                                Dim t = (half - acc) / slen
                                If t < 0 Then t = 0
                                If t > 1 Then t = 1
                                mid = New SKPoint(
                          pathPoints(i).X + (pathPoints(i + 1).X - pathPoints(i).X) * t,
                          pathPoints(i).Y + (pathPoints(i + 1).Y - pathPoints(i).Y) * t)
                                Exit For
                            End If
                            acc += slen
                        End If
                    Next
                    SaveUndoState(_project)
                    ' Clears any drag offset on the relation's label.
                    rel.LabelOffset = New SKPoint(0, 0)
                    _project.IsDirty = True
                    InvalidateAllPanels(_skControl, _miniMapControl)
                    Return
                End If
            Next
        End If
        ' add waypoint
        For Each rel In _project.Relations
            If HitTestRelation(rel, worldPos, Tables) Then
                SaveUndoState(_project)
                ' Segment i joins path point i to point i+1, where point 0 is the from-anchor.
                ' Inserting at index i in Waypoints therefore places the new point inside that
                ' segment. A result of -1 means the last segment, which ends at the to-anchor.
                Dim segmentIndex = HitTestRelationSegment(rel, worldPos, Tables)
                If segmentIndex = -1 Then segmentIndex = rel.Waypoints.Count
                ' Ctrl+Shift adds two waypoints that turn the segment into a right-angled step at
                ' its midpoint. For example, p1=(0,0) and p2=(100,40) count as horizontal because
                ' 40 < 100, so midX is 50 and the new points are (50,0) and (50,40).
                If ctrlPressed And shiftPressed Then
                    Dim fromTable = Tables.FirstOrDefault(Function(t) t.Table.Id = rel.FromTableId)
                    Dim toTable = Tables.FirstOrDefault(Function(t) t.Table.Id = rel.ToTableId)
                    If fromTable Is Nothing OrElse toTable Is Nothing Then Return
                    Dim fromPoint = fromTable.GetColumnAnchorPoint(rel.FromColumnIndex, False)
                    Dim toPoint = toTable.GetColumnAnchorPoint(rel.ToColumnIndex, True)
                    Dim pathPoints As New List(Of SKPoint)
                    pathPoints.Add(fromPoint)
                    For Each wp In rel.Waypoints
                        pathPoints.Add(wp.Position)
                    Next
                    pathPoints.Add(toPoint)
                    Dim p1 = pathPoints(segmentIndex)
                    Dim p2 = pathPoints(segmentIndex + 1)
                    Dim isHorizontal = Math.Abs(p1.Y - p2.Y) < Math.Abs(p1.X - p2.X)
                    Dim midX = (p1.X + p2.X) / 2
                    Dim midY = (p1.Y + p2.Y) / 2
                    Dim wpStart As SKPoint
                    Dim wpEnd As SKPoint
                    If isHorizontal Then
                        wpStart = New SKPoint(midX, p1.Y)
                        wpEnd = New SKPoint(midX, p2.Y)
                    Else
                        wpStart = New SKPoint(p1.X, midY)
                        wpEnd = New SKPoint(p2.X, midY)
                    End If
                    rel.Waypoints.Insert(segmentIndex, New DbWaypoint With {.Position = wpStart})
                    rel.Waypoints.Insert(segmentIndex + 1, New DbWaypoint With {.Position = wpEnd})
                Else
                    ' A plain double-click inserts a single waypoint exactly at the clicked point.
                    rel.Waypoints.Insert(segmentIndex, New DbWaypoint With {.Position = worldPos})
                End If
                ' Only the first inserted waypoint index is passed for snapping.
                SnapWaypointToPorts(rel, segmentIndex, _project)
                _project.IsDirty = True
                InvalidateAllPanels(_skControl, _miniMapControl)
                Return
            End If
        Next

        ' skip if inside another table
        For Each tb In Tables
            If tb.HitTest(worldPos) Then Return
        Next

        ' A new table is created only when the click hit nothing above and is not on any table's
        ' body.
        CreateNewTableAt(worldPos)
    End Sub

    ''' <summary>
    ''' The menu is hidden and cleared first so that items from an earlier menu never carry over.
    ''' Zone tools appear only while a zone is selected.
    ''' </summary>
    Private Sub ShowMainContextMenu(screenPoint As Point)
        _menu.Visible = False
        _menu.Items.Clear()

        If _selectedZone IsNot Nothing Then
            _menu.Items.Add(New CanvasMenuItem With {
            .IsTitle = True,
            .Text = "Zone Tools"
            })
            _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Cut Zone",
            .Action = Sub()
                          ' The zone is checked again at click time because the selection can
                          ' change between opening the menu and choosing an item.
                          If _selectedZone Is Nothing Then Return
                          SaveUndoState(_project)

                          ' The zone is aligned to the grid before cut mode starts, and the cursor
                          ' switches to a cross. Escape leaves this state.
                          AlignZoneToGrid(_selectedZone, BaseGridSize)

                          _zoneCutMode = True
                          _cuttingZone = _selectedZone
                          Me.Cursor = Cursors.Cross
                          InvalidateAllPanels(_skControl, _miniMapControl)
                      End Sub
        })
            _menu.Items.Add(New CanvasMenuItem With {.IsSeparator = True})
            _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Delete Zone",
            .Action = Sub()
                          If _selectedZone Is Nothing Then Return
                          SaveUndoState(_project)
                          ' The zone is removed from the project and the selection is cleared, so
                          ' later actions do not point at a deleted zone.
                          _project.ZoneAreas.Remove(_selectedZone)
                          _selectedZone = Nothing
                          _project.IsDirty = True
                          InvalidateAllPanels(_skControl, _miniMapControl)
                      End Sub
        })
        End If

        _menu.Items.Add(New CanvasMenuItem With {
            .IsTitle = True,
            .Text = "Create New"
        })
        ' New items are placed at _lastRightClickWorldPoint, read when the item is clicked.
        _menu.Items.Add(New CanvasMenuItem With {
        .Text = "DB Table",
        .Action = Sub() CreateNewTableAt(_lastRightClickWorldPoint)
        })
        _menu.Items.Add(New CanvasMenuItem With {
        .Text = "Zone Area",
        .Action = Sub()
                      ' Zone Area only arms creation mode; no zone exists until _creatingZone and
                      ' _tempZone are filled during drawing.
                      Me.Cursor = Cursors.Cross
                      _zoneCreateMode = True
                      _creatingZone = False
                      _tempZone = Nothing
                  End Sub
        })
        _menu.Items.Add(New CanvasMenuItem With {
        .Text = "Note",
        .Action = Sub() CreateNewNoteAt(_lastRightClickWorldPoint, _project, Notes, _skControl, _miniMapControl)
        })
        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Flow",
            .Action = Sub() CreateFlowContainer(_lastRightClickWorldPoint, _project)
        })

        Dim localPoint = New SKPoint(screenPoint.X, screenPoint.Y)
        ' The canvas size is passed along with the opening point.
        _menu.Open(localPoint, _skControl.Width, _skControl.Height)
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

    ''' <summary>
    ''' Each item creates one node of the named type at the last right-click point inside
    ''' _activeFlowContainer, which is read when the item is clicked.
    ''' </summary>
    Private Sub ShowFlowContextMenu(container As FlowContainer, screenPoint As Point)
        _menu.Visible = False
        _menu.Items.Clear()

        _menu.Items.Add(New CanvasMenuItem With {
            .IsTitle = True,
            .Text = "Add Flow Node"
        })
        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Start / End",
            .Action = Sub() CreateFlowNode(FlowNodeType.StartEnd, _lastRightClickWorldPoint, _activeFlowContainer, FontMenu)
        })
        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Process",
            .Action = Sub() CreateFlowNode(FlowNodeType.Process, _lastRightClickWorldPoint, _activeFlowContainer, FontMenu)
        })
        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Decision",
            .Action = Sub() CreateFlowNode(FlowNodeType.Decision, _lastRightClickWorldPoint, _activeFlowContainer, FontMenu)
        })
        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Input / Output",
            .Action = Sub() CreateFlowNode(FlowNodeType.InputOutput, _lastRightClickWorldPoint, _activeFlowContainer, FontMenu)
        })
        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Connector",
            .Action = Sub() CreateFlowNode(FlowNodeType.Connector, _lastRightClickWorldPoint, _activeFlowContainer, FontMenu)
        })
        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Database",
            .Action = Sub() CreateFlowNode(FlowNodeType.Database, _lastRightClickWorldPoint, _activeFlowContainer, FontMenu)
        })

        Dim localPoint = New SKPoint(screenPoint.X, screenPoint.Y)
        _menu.Open(localPoint, _skControl.Width, _skControl.Height)
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

#End Region
End Class
