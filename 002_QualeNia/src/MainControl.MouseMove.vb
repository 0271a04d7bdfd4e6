' Handles mouse movement over the Skia canvas. Each move is first turned into world coordinates.
' The first active interaction that applies then updates the model and returns early: drawing a
' zone, moving or resizing a container, resizing a note, dragging the selection, panning, cutting
' a zone or dragging a zone. If none of them returns, the handler refreshes hover state for flow
' connections, node anchors, table comments and rows, relations and container corners, and it
' updates the live previews. The objects being dragged, the mode flags and the offsets recorded
' when a gesture starts are only read here, and DragStartWorld is the one start point moved
' forward on each event. Every visible change ends with InvalidateAllPanels, so both the canvas
' and the minimap repaint.
Imports SkiaSharp
Imports SkiaSharp.Views.Desktop

Partial Public Class MainControl
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' The order of the checks sets the priority. In the left-button branch, drawing a zone beats
    ''' moving a container, which beats container resize, note resize and selection drag. Any of
    ''' them exits before the shared hover code further down can run.
    ''' </summary>
    Private Sub Canvas_MouseMove(sender As Object, e As MouseEventArgs)
        ' Model positions are in world units, so the cursor is converted once using the current
        ' pan Offset and Zoom. Panning, the menu and the selection rectangle use the raw e.X and
        ' e.Y instead.
        Dim worldPos As SKPoint = SubsAndFunctions.ScreenToWorld(New SKPoint(CSng(e.X), CSng(e.Y)), Offset, Zoom)

        ' =========================================================
        ' Muisbeweging afhankelijk van welke knop wordt ingedrukt
        ' =========================================================
        Dim ctrlDown As Boolean = (Control.ModifierKeys And Keys.Control) = Keys.Control

        ' A branch that does not exit falls through to the shared code after End Select. This
        ' happens, for example, on a left-button move with no active drag, on a middle-button move
        ' without panning, or with the right button.
        Select Case e.Button
            ' --------------------------------------------------
            ' Table sleep: alleen bij linkermuisknop
            ' --------------------------------------------------
            Case MouseButtons.Left

                ' -------------------------------------------------------------
                ' Maak de collisionrect van een zone
                ' -------------------------------------------------------------
                If _creatingZone AndAlso _tempZone IsNot Nothing Then
                    ' Min and Max normalise the rectangle so it can be drawn in any direction: a
                    ' start of (100, 50) and a cursor at (60, 80) give left 60, top 50, right 100
                    ' and bottom 80.
                    Dim r As New SKRect(
            Math.Min(_zoneStart.X, worldPos.X),
            Math.Min(_zoneStart.Y, worldPos.Y),
            Math.Max(_zoneStart.X, worldPos.X),
            Math.Max(_zoneStart.Y, worldPos.Y)
            )
                    ' The rectangle is rebuilt from the fixed start point on each move rather than
                    ' grown step by step.
                    _tempZone.BaseRect = r

                    ' Returning here keeps the hover and preview code below from running while a
                    ' zone is being drawn.
                    SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                    Exit Sub
                End If

                ' --------------------------------------------------
                ' FlowContainer verplaatsen
                ' --------------------------------------------------
                If DraggingContainer IsNot Nothing Then
                    ' -----------------------------
                    ' Spatievast verslepen
                    ' -----------------------------

                    Dim newContainerX As Single = worldPos.X - DragContainerOffset.X
                    ' DragContainerOffset is the grab point inside the container, so the same spot
                    ' of the container stays under the cursor.
                    Dim newContainerY As Single = worldPos.Y - DragContainerOffset.Y

                    ' The delta must be taken before X and Y are overwritten below. With the
                    ' container at X 200, an offset of 30 and the cursor at 250, the new X is 220
                    ' and every node moves by 20.
                    Dim deltaX As Single = newContainerX - DraggingContainer.X
                    Dim deltaY As Single = newContainerY - DraggingContainer.Y

                    DraggingContainer.X = newContainerX
                    DraggingContainer.Y = newContainerY

                    ' Node positions are absolute world positions, so each node is shifted by the
                    ' container's delta to keep its place inside it.
                    For Each graph In DraggingContainer.Graphs
                        For Each node In graph.Nodes
                            node.X += deltaX
                            node.Y += deltaY
                        Next
                    Next

                    SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                    Exit Sub
                End If

                '--------------------------------------------------
                ' FlowContainer resizen
                '--------------------------------------------------
                If _resizingContainer IsNot Nothing Then

                    ' dx and dy are measured from the cursor position when the resize started and
                    ' are applied to the rectangle saved at that moment. Each move therefore
                    ' recomputes the size from scratch instead of adding to the last one.
                    Dim dx As Single = worldPos.X - _resizeStart.X
                    Dim dy As Single = worldPos.Y - _resizeStart.Y
                    ' SKRect is a structure, so rect is a copy and _resizeStartRect stays
                    ' unchanged for the next move.
                    Dim rect = _resizeStartRect

                    ' Only the two edges of the grabbed corner move, and the opposite corner stays
                    ' fixed. A code other than these four leaves the rectangle as it was at the
                    ' start.
                    Select Case _resizeCorner
                        Case "TL" : rect.Left += dx : rect.Top += dy
                        Case "TR" : rect.Right += dx : rect.Top += dy
                        Case "BL" : rect.Left += dx : rect.Bottom += dy
                        Case "BR" : rect.Right += dx : rect.Bottom += dy
                    End Select

                    ' ------------------------------------------------
                    ' Bounds container <- Nodes + paddingen
                    ' ------------------------------------------------
                    Dim contentBounds As SKRect = SubsAndFunctions.GetFlowContainerContentBounds(_resizingContainer)

                    ' When the content bounds come back as SKRect.Empty, no minimum is enforced.
                    If contentBounds <> SKRect.Empty Then

                        Dim padX As Single = 20.0F   ' 20 px spatie links/rechts
                        Dim padY As Single = 20.0F   ' 20 px spatie boven/onder
                        Dim titleH As Single = 40.0F   ' Title bar grote

                        ' Example: content from (100, 200) to (300, 400) gives minLeft 80, minTop
                        ' 140 (20 padding plus the 40 title bar), maxRight 320 and maxBottom 420.
                        Dim minLeft As Single = contentBounds.Left - padX
                        Dim minTop As Single = contentBounds.Top - padY - titleH
                        Dim maxRight As Single = contentBounds.Right + padX
                        Dim maxBottom As Single = contentBounds.Bottom + padY

                        ' Only the dragged edges are clamped, and they are pushed outward to the
                        ' limits. Dragging further outward than the limits is never restricted.
                        Select Case _resizeCorner
                            Case "TL"
                                If rect.Left > minLeft Then rect.Left = minLeft
                                If rect.Top > minTop Then rect.Top = minTop
                            Case "TR"
                                If rect.Right < maxRight Then rect.Right = maxRight
                                If rect.Top > minTop Then rect.Top = minTop
                            Case "BL"
                                If rect.Left > minLeft Then rect.Left = minLeft
                                If rect.Bottom < maxBottom Then rect.Bottom = maxBottom
                            Case "BR"
                                If rect.Right < maxRight Then rect.Right = maxRight
                                If rect.Bottom < maxBottom Then rect.Bottom = maxBottom
                        End Select
                    End If

                    ' The container stores a position plus a size, so the edited edges are
                    ' converted back into that form.
                    _resizingContainer.X = rect.Left
                    _resizingContainer.Y = rect.Top
                    _resizingContainer.Width = rect.Width
                    _resizingContainer.Height = rect.Height

                    SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                    Exit Sub
                End If

                ' --------------------------------------------------
                ' DbNote resizen
                ' --------------------------------------------------
                If _resizingNote IsNot Nothing Then
                    ' As with the container, the size is recomputed from the size saved at the
                    ' start on every move.
                    Dim dx = worldPos.X - _resizeStart.X
                    Dim dy = worldPos.Y - _resizeStart.Y
                    ' Width never drops below 120 and height never below 80. A note 200 wide
                    ' dragged 100 to the left ends up 120 wide, not 100.
                    _resizingNote.Width = Math.Max(120, _resizeStartSize.X + dx)
                    _resizingNote.Height = Math.Max(80, _resizeStartSize.Y + dy)
                    SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                    Exit Sub
                End If

                ' --------------------------------------------------
                ' Slepen van geselecteerde DbTables/DbNotes/Zones/FlowNodes/FlowContainers 
                ' --------------------------------------------------
                If IsDraggingSelection Then
                    ' The snapshot is taken on the first move of the drag, before anything
                    ' changes, so undo restores the state from before the drag. While the flag
                    ' stays set, later moves do not save again.
                    If Not _dragUndoSaved Then
                        SubsAndFunctions.SaveUndoState(_project)
                        _dragUndoSaved = True
                    End If

                    ' The delta is incremental: DragStartWorld is moved to the cursor at the end
                    ' of this block, so each event applies only the movement since the previous
                    ' event.
                    Dim deltaX As Single = worldPos.X - DragStartWorld.X
                    Dim deltaY As Single = worldPos.Y - DragStartWorld.Y

                    ' Check of er FlowNodes geselecteerd zijn
                    Dim hasSelectedNodes As Boolean = False
                    ' The search stops at the first selected node; the Exit For statements leave
                    ' the node, graph and container loops in turn.
                    For Each container As FlowContainer In _project.FlowContainers
                        For Each graph In container.Graphs
                            For Each node In graph.Nodes
                                If node.IsSelected Then
                                    hasSelectedNodes = True
                                    Exit For
                                End If
                            Next
                            If hasSelectedNodes Then Exit For
                        Next
                        If hasSelectedNodes Then Exit For
                    Next

                    ' Verplaats FlowNodes OF FlowContainers (niet beide)
                    If hasSelectedNodes Then
                        ' Verplaats alleen FlowNodes
                        For Each container As FlowContainer In _project.FlowContainers
                            For Each graph In container.Graphs
                                For Each node In graph.Nodes
                                    If node.IsSelected Then
                                        node.X += deltaX
                                        node.Y += deltaY

                                        ' Snap binnen container
                                        Dim padX As Single = 20.0F
                                        Dim titleH As Single = 40.0F
                                        ' The vertical minimum reuses padX as the gap below the
                                        ' 40-unit title bar. Example: a container at X 0 that is
                                        ' 300 wide keeps a node 100 wide between X 20 and X 180.
                                        Dim minX As Single = container.X + padX
                                        Dim minY As Single = container.Y + titleH + padX
                                        Dim maxX As Single = container.X + container.Width - node.Width - padX
                                        Dim maxY As Single = container.Y + container.Height - node.Height - padX

                                        ' The max checks run after the min checks, so in a
                                        ' container too small for the node the max limit wins.
                                        ' Because the delta is applied per event, movement past an
                                        ' edge is dropped and the node's offset from the cursor
                                        ' changes.
                                        If node.X < minX Then node.X = minX
                                        If node.Y < minY Then node.Y = minY
                                        If node.X > maxX Then node.X = maxX
                                        If node.Y > maxY Then node.Y = maxY
                                    End If
                                Next
                            Next
                        Next
                    Else
                        ' Geen nodes geselecteerd, verplaats FlowContainers
                        For Each container As FlowContainer In _project.FlowContainers
                            ' Selected containers move only when no flow node is selected
                            ' anywhere, so a selection that mixes both moves just the nodes. A
                            ' moved container carries all of its nodes with it by the same delta.
                            If container.IsSelected Then
                                ' Verplaats alle nodes binnen de container
                                For Each graph In container.Graphs
                                    For Each node In graph.Nodes
                                        node.X += deltaX
                                        node.Y += deltaY
                                    Next
                                Next
                                ' Verplaats de container zelf
                                container.X += deltaX
                                container.Y += deltaY
                            End If
                        Next
                    End If

                    ' DbTables
                    For Each v In Tables
                        ' Tables, notes and waypoints move whatever the flow selection was.
                        If v.IsSelected Then
                            ' The position is written to the underlying Table model, not to the
                            ' view object v.
                            v.Table.PositionX += deltaX
                            v.Table.PositionY += deltaY
                        End If
                    Next

                    ' DbNotes
                    For Each n In Notes
                        If n.IsSelected Then
                            n.X += deltaX
                            n.Y += deltaY
                        End If
                    Next

                    ' DbRelation.Waypoints
                    For Each rel In _project.Relations
                        For Each wp In rel.Waypoints
                            If wp.IsSelected Then
                                ' The point is replaced as a whole. Unlike the waypoint drag
                                ' further down, no snapping to ports happens here.
                                wp.Position = New SKPoint(wp.Position.X + deltaX, wp.Position.Y + deltaY)
                            End If
                        Next
                    Next

                    DragStartWorld = worldPos
                    SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                    Exit Sub
                End If

            Case MouseButtons.Middle
                ' =====================================================
                ' Verplaatst de Canvas
                ' =====================================================
                If IsPanning Then
                    ' Panning works in screen pixels measured from the press point. The new offset
                    ' is the saved start offset plus the total cursor travel, so no error builds
                    ' up across events.
                    Dim dx As Single = e.X - PanStartScreen.X
                    Dim dy As Single = e.Y - PanStartScreen.Y

                    Offset = New SKPoint(PanStartOffset.X + dx, PanStartOffset.Y + dy)
                    SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                    Exit Sub
                End If

            Case MouseButtons.Right


        End Select

        ' =========================================================
        ' Overig gedrag voor FlowNodes, DbNotes, Zones, Relations etc.
        ' =========================================================

        If _zoneCutMode AndAlso _tempCutRect IsNot Nothing Then
            ' Snap begin + actuele muispositie
            Dim x1 = Snap(_cutStart.X)
            ' Both the start point and the current point are rounded to the grid before
            ' normalising, so the cut rectangle always has grid-aligned edges. This block runs for
            ' any button or none while cut mode is active.
            Dim y1 = Snap(_cutStart.Y)
            Dim x2 = Snap(worldPos.X)
            Dim y2 = Snap(worldPos.Y)

            Dim r As New SKRect(
        Math.Min(x1, x2),
        Math.Min(y1, y2),
        Math.Max(x1, x2),
        Math.Max(y1, y2)
    )
            _tempCutRect = r

            SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
            Exit Sub
        End If

        ' ------------------------------------------------------
        ' DbZone slepen
        ' ------------------------------------------------------
        If _draggingZone IsNot Nothing Then
            ' Zone drags keep their own undo flag, separate from the _dragUndoSaved flag used by
            ' the selection drag. This block, too, runs regardless of which button is down.
            If Not _zoneDragUndoSaved Then
                SubsAndFunctions.SaveUndoState(_project)
                _zoneDragUndoSaved = True
            End If

            ' Subtracting the grab offset keeps the point where the zone was picked up under the
            ' cursor. The position is set absolutely, not by a delta.
            _draggingZone.Position = New SKPoint(worldPos.X - _dragOffset.X, worldPos.Y - _dragOffset.Y)
            SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
            Exit Sub
        End If

        ' Handle connection hover
        For Each container As FlowContainer In _project.FlowContainers
            For Each graph In container.Graphs
                For Each c In graph.Connections
                    ' Every connection's hover flag is recomputed on each move, and this loop
                    ' itself asks for no repaint.
                    c.IsHovered = SubsAndFunctions.HitTestFlowConnection(c, worldPos, _project)
                Next
            Next
        Next

        ' --------------------------------------------------
        ' Hover detectie FlowConnection creatie
        ' --------------------------------------------------
        ' An anchor hovered until now is cleared below, so that alone asks for a repaint.
        Dim anchorHoverChanged As Boolean = _hoverFlowNode IsNot Nothing
        ' Hover is reset on each move. The first anchor within 12 world units wins,
        ' and all three loops then exit.
        _hoverFlowNode = Nothing
        ' FlowAnchor.None together with a _hoverFlowNode of Nothing means no anchor is hovered.
        _hoverFlowAnchor = Ixdato.DatabaseDesigner.Core.FlowAnchor.None
        For Each container As FlowContainer In _project.FlowContainers
            For Each graph In container.Graphs
                For Each node In graph.Nodes

                    For Each anchorTuple In SubsAndFunctions.GetFlowNodeAnchors(node)

                        ' The 12 is compared in world units, so the catch radius's size on screen
                        ' changes with Zoom.
                        If SubsAndFunctions.Distance(worldPos, anchorTuple.Item2) <= 12 Then
                            _hoverFlowNode = node
                            _hoverFlowAnchor = anchorTuple.Item1
                            ' This is set whenever an anchor is in range, not only when the
                            ' hovered anchor changes.
                            anchorHoverChanged = True
                            Exit For
                        End If

                    Next

                    If _hoverFlowNode IsNot Nothing Then Exit For
                Next
                If _hoverFlowNode IsNot Nothing Then Exit For
            Next
            If _hoverFlowNode IsNot Nothing Then Exit For
        Next

        If anchorHoverChanged Then SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)

        If _hoverFlowNode IsNot Nothing Then
            ' Hand marks a hovered anchor and Default is set otherwise. The container corner check
            ' further down may still replace the cursor in the same event.
            Cursor = Cursors.Hand
        Else
            Cursor = Cursors.Default
        End If

        ' ---- FlowConnection creation preview ----
        If IsCreatingFlowConnection Then
            ' While a flow connection is being created, the preview needs only the cursor, and
            ' every hover and drag in the Else branch is skipped.
            CurrentFlowMouseWorld = worldPos
            SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
        Else

            ' --------------------------------------------------
            ' Hover afhandeling van de DbTables Comments
            ' --------------------------------------------------
            For Each v In Tables
                Dim iconHovered As Boolean = v.CommentIconRect.Contains(worldPos)
                Dim popupHovered As Boolean = False

                ' The popup rectangle is tested only if the icon or the popup was hovered on the
                ' previous move. This keeps the popup open while the cursor crosses from the icon
                ' onto it, and the cursor is ignored once it has left both.
                If v.IsCommentHovered OrElse v.IsCommentPopupHovered Then
                    popupHovered = v.CommentPopupRect.Contains(worldPos)
                End If

                ' No repaint is requested here when these flags change.
                v.IsCommentHovered = iconHovered
                v.IsCommentPopupHovered = popupHovered
            Next

            ' ---- DbRelation Labels verslepen ----
            For Each rel In _project.Relations

                ' Label dragging is incremental like the selection drag and shares DragStartWorld
                ' with it. Only the first relation whose IsLabelDragging is set gets moved before
                ' the handler exits.
                If rel.IsLabelDragging Then
                    rel.LabelOffset = New SKPoint(
                        rel.LabelOffset.X + (worldPos.X - DragStartWorld.X),
                        rel.LabelOffset.Y + (worldPos.Y - DragStartWorld.Y)
                    )

                    DragStartWorld = worldPos
                    SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                    Exit Sub
                End If

            Next

            If IsCreatingRelation Then

                ' The stored point feeds the relation preview. While a relation is being created,
                ' the waypoint drag, menu hover, selection and hover tests below are skipped.
                CurrentRelationMouseWorld = worldPos
                SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)

            Else

                ' ---- DbRelation Waypoints verplaatsen ----
                If DraggingWaypointRelation IsNot Nothing Then
                    ' Undo bijhouden
                    If Not _dragUndoSaved Then
                        ' This shares _dragUndoSaved with the selection drag, so either kind of
                        ' drag takes one snapshot while the flag stays set.
                        SubsAndFunctions.SaveUndoState(_project)
                        _dragUndoSaved = True
                    End If

                    ' Sleep Waypoint
                    If My.Computer.Keyboard.ShiftKeyDown Then
                        ' Shift snapping uses a grid of 10, not BaseGridSize (40).
                        Dim snapped As SKPoint = SubsAndFunctions.SnapToGrid(worldPos, 10)
                        ' DraggingWaypointIndex must be a valid index into Waypoints for both
                        ' assignments.
                        DraggingWaypointRelation.Waypoints(DraggingWaypointIndex).Position = snapped
                    Else
                        ' Without Shift the waypoint follows the cursor exactly, and the position
                        ' is set absolutely, not by a delta.
                        DraggingWaypointRelation.Waypoints(DraggingWaypointIndex).Position = New SKPoint(worldPos.X, worldPos.Y)
                    End If

                    ' -------------------------------------------------
                    ' Snap de waypoint op de definitieve dbtable Access port / Container Side port
                    ' -------------------------------------------------
                    ' Snap terug naar tabel rand
                    SubsAndFunctions.SnapWaypointToPorts(DraggingWaypointRelation, DraggingWaypointIndex, _project)
                    SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                Else

                    ' ---- Hover detectie ----
                    If _menu IsNot Nothing Then
                        ' The menu is hit-tested in screen pixels, so it gets e.X and e.Y rather
                        ' than worldPos. A repaint is requested on every move while a menu exists.
                        Dim screenPos As SKPoint = New SKPoint(e.X, e.Y)
                        _menu.UpdateHover(screenPos)
                        SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                    End If

                    ' ---- Selectie in/uit zoomen en ongeacht de EffectivePixelsPerUnit ----
                    If IsSelecting Then
                        ' The current corner is kept in screen pixels, the same units as the
                        ' pointer.
                        SelectionCurrent = New SKPoint(e.X, e.Y)
                        SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                    End If

                    Dim tableHovered As Boolean = False

                    For Each rel In _project.Relations
                        ' Relations are hover-highlighted only while Ctrl is held. Without Ctrl,
                        ' every relation's flag is cleared on each move.
                        rel.IsHovered = ctrlDown AndAlso SubsAndFunctions.HitTestRelation(rel, worldPos, Tables)
                    Next

                    ' Walking Tables from the end means the table last in the list is tested
                    ' first. Where tables overlap, only that table gets the row hover.
                    For i = Tables.Count - 1 To 0 Step -1
                        Dim table = Tables(i)
                        Dim rowIndex = table.HitTestRow(worldPos)

                        ' A result of -1 is treated as no row under the point.
                        If rowIndex <> -1 Then

                            ' Reset alle andere tables buiten de bovenste
                            For Each other In Tables
                                If other IsNot table Then
                                    other.HoveredRowIndex = -1
                                End If
                            Next

                            ' A repaint is requested only when the hovered row actually changes,
                            ' not on every move within the same row.
                            If table.HoveredRowIndex <> rowIndex Then
                                table.HoveredRowIndex = rowIndex
                                SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                            End If

                            tableHovered = True
                            Exit For
                        End If
                    Next

                    ' With no row under the cursor, every row hover is cleared and a single
                    ' repaint covers all of them.
                    If Not tableHovered Then
                        Dim hoverChanged As Boolean = False

                        For Each table In Tables
                            If table.HoveredRowIndex <> -1 Then
                                table.HoveredRowIndex = -1
                                hoverChanged = True
                            End If
                        Next

                        If hoverChanged Then SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
                    End If

                    '--------------------------------------------------
                    ' FlowContainer hover (resize "handvat")
                    '--------------------------------------------------
                    For Each container As FlowContainer In _project.FlowContainers
                        ' Collapsed containers are skipped, so they never change the cursor here.
                        If container.IsCollapsed Then Continue For

                        ' The corner codes are the same TL, TR, BL and BR strings the resize
                        ' branch switches on; Nothing means no handle is under the cursor.
                        Dim corner As String = SubsAndFunctions.HitTestContainerResize(container, worldPos, ContainerResizeHandle)

                        ' If several containers report a corner, the last one in the list sets the
                        ' cursor. If none does, the cursor chosen by the anchor check stays.
                        If corner IsNot Nothing Then
                            Select Case corner
                                Case "TL", "BR" : Cursor = Cursors.SizeNWSE
                                Case "TR", "BL" : Cursor = Cursors.SizeNESW
                            End Select
                        End If
                    Next

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Rounds to the nearest multiple of BaseGridSize. Math.Round rounds halves to the even number,
    ''' so with a grid of 40, 57 gives 40, 60 gives 80 (1.5 becomes 2) and 100 gives 80 (2.5 becomes
    ''' 2).
    ''' </summary>
    Private Function Snap(v As Single) As Single
        Return CSng(Math.Round(v / BaseGridSize) * BaseGridSize)
    End Function

End Class
