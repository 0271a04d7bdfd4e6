' Part of the designer control that handles pointer, wheel, list and menu events. Canvas mouse-up
' finishes whichever drag, create, cut or selection gesture the mouse-down and mouse-move handlers
' started, and the first three gestures end the handler early. The wheel handler changes Zoom and
' Offset so the world point under the cursor stays put. The minimap paints a scaled model and
' stores its scale and bounds, which its mouse handlers then read to move the main view. The
' remaining handlers edit tables, zones and notes in _project and export HTML, PNG or DDL. After
' most changes the handlers set IsDirty and redraw both the canvas and the minimap.
Imports SkiaSharp
Imports SkiaSharp.Views.Desktop

Partial Public Class MainControl
    Inherits UserControl
#Region "Declarations"

    ''' <summary>
    ''' World-unit grid pitch. It is the snap step for flow nodes and the smallest width or height a
    ''' zone cut may have.
    ''' </summary>
    Private Const BaseGridSize As Single = 40

#End Region

#Region "Canvas Mouse UP"

    ' ===========================
    '   MOUSE UP
    ' ===========================
    Private Sub Canvas_MouseUp(sender As Object, e As MouseEventArgs)
        ' Pointer position converted to world coordinates. The flow-connection hit test below uses
        ' it.
        Dim worldPos = ScreenToWorld(New SkiaSharp.SKPoint(e.X, e.Y), Offset, Zoom)
        ' A zone cut is committed only when cut mode is on, a preview rectangle exists and a
        ' target zone is set. The early returns below leave all three as they are, so an invalid
        ' cut keeps cut mode active.
        If _zoneCutMode AndAlso _tempCutRect.HasValue AndAlso _cuttingZone IsNot Nothing Then
            Dim r = _tempCutRect.Value
            'Snap rect
            r = New SkiaSharp.SKRect(
            Snap(r.Left),
            Snap(r.Top),
            Snap(r.Right),
            Snap(r.Bottom))
            ' The cut is drawn in world space; the zone's rectangles are local to its Position.
            r.Offset(-_cuttingZone.Position.X, -_cuttingZone.Position.Y)

            ' Must intersect destination zone
            If Not r.IntersectsWith(_cuttingZone.BaseRect) Then Return

            ' Minimum size rule (optional but recommended)
            If r.Width < BaseGridSize OrElse r.Height < BaseGridSize Then Return


            ' Add subtraction rect if still valid
            If r.IntersectsWith(_cuttingZone.BaseRect) Then
                ' The stored rectangle is in zone-local coordinates, matching BaseRect.
                _cuttingZone.SubtractRects.Add(r)
            End If

            ' Clearing the cut state and the selection ends the mode, so the next mouse-up takes
            ' the normal path.
            _tempCutRect = Nothing
            _zoneCutMode = False
            _cuttingZone = Nothing
            _selectedZone = Nothing
            _project.IsDirty = True
            Cursor = Cursors.Default
            InvalidateAllPanels(_skControl, _miniMapControl)
            Exit Sub
        End If

        ' ============================
        '   ZONE MOUSE UP (MOVE)
        ' ============================
        If _draggingZone IsNot Nothing Then
            ' Ending a zone move only clears the drag state. No redraw is requested here.
            ' _zoneDragUndoSaved is reset so the flag is false when the next zone drag starts.
            _draggingZone = Nothing
            _zoneDragUndoSaved = False
            _project.IsDirty = True
            _selectedZone = Nothing
            Exit Sub
        End If

        ' ============================
        '   ZONE CREATION MOUSE UP
        ' ============================
        If _creatingZone AndAlso _tempZone IsNot Nothing Then
            ' The preview zone built during the drag becomes a permanent project zone as it
            ' stands. No size check is made here.
            _project.ZoneAreas.Add(_tempZone)
            _tempZone = Nothing
            _creatingZone = False
            _zoneCreateMode = False
            _selectedZone = Nothing
            _project.IsDirty = True
            Cursor = Cursors.Default
            InvalidateAllPanels(_skControl, _miniMapControl)
            Exit Sub
        End If


        ' Container move and resize end independently. Both may clear in the same mouse-up, and
        ' each marks the project dirty.
        If DraggingContainer IsNot Nothing Then
            DraggingContainer = Nothing
            _project.IsDirty = True
        End If
        If _resizingContainer IsNot Nothing Then
            _resizingContainer = Nothing
            _project.IsDirty = True
        End If


        ' Returns keyboard focus to the canvas panel when a flow-node text edit was active.
        If _isPropertyFlowNodeTextEditing Then
            _isPropertyFlowNodeTextEditing = False
            PnlCanvas.Focus()
        End If

        ' ============================
        '   FLOW: Verbindung erzeugen
        ' ============================
        If IsCreatingFlowConnection Then
            ' The undo snapshot is taken before the search, so it is recorded whether or not a
            ' target anchor is hit.
            SaveUndoState(_project)
            For Each fg In _project.FlowContainers
                For Each g In fg.Graphs
                    For Each n In g.Nodes
                        Dim targetSide = HitTestFlowAnchor(n, worldPos)
                        ' A node counts as a target when HitTestFlowAnchor reports an anchor other
                        ' than None, unless it is the start node, so self-connections are refused.
                        ' Exit For leaves only the node loop. The graph and container loops keep
                        ' going.
                        If targetSide <> Ixdato.DatabaseDesigner.Core.FlowAnchor.None AndAlso n IsNot FlowStartNode Then
                            ' Connection erzeugen
                            Dim c As New FlowConnection With {
                                                            .FromNodeId = FlowStartNode.Id,
                                                            .ToNodeId = n.Id,
                                                            .FromAnchor = FlowStartSide,
                                                            .ToAnchor = targetSide
                                                        }
                            'Entscheidungszweig festlegen
                            If FlowStartNode.Type = Ixdato.DatabaseDesigner.Core.FlowNodeType.Decision Then
                                ' On a Decision start node, a Left or Right start side marks the
                                ' false branch and Bottom marks the true branch. A Top start side
                                ' leaves Decision unset.
                                If FlowStartSide = Ixdato.DatabaseDesigner.Core.FlowAnchor.Left Or FlowStartSide = Ixdato.DatabaseDesigner.Core.FlowAnchor.Right Then
                                    c.Decision = Ixdato.DatabaseDesigner.Core.DecisionType.FalseBranch
                                ElseIf FlowStartSide = Ixdato.DatabaseDesigner.Core.FlowAnchor.Bottom Then
                                    c.Decision = Ixdato.DatabaseDesigner.Core.DecisionType.TrueBranch
                                End If
                            End If
                            ' The connection goes into the graph that owns the target node, not
                            ' necessarily the start node's graph.
                            g.Connections.Add(c)
                            Exit For
                        End If
                    Next
                Next
            Next

            ' Connection-Creatin beenden
            IsCreatingFlowConnection = False
            ' Connection mode ends whether or not a target was found. FlowStartSide keeps its last
            ' value.
            FlowStartNode = Nothing
            InvalidateAllPanels(_skControl, _miniMapControl)
            Exit Sub
        End If

        ' Only a middle-button release ends panning.
        If e.Button = MouseButtons.Middle Then
            IsPanning = False
            Cursor = Cursors.Default
        End If
        If DraggingWaypointRelation IsNot Nothing Then
            DraggingWaypointRelation = Nothing
            DraggingWaypointIndex = -1
            _project.IsDirty = True
        End If
        ' Node drag lists are emptied together so the offsets stay paired with their nodes.
        If DraggingNodes.Count > 0 Then
            DraggingNodes.Clear()
            DragNodeOffsets.Clear()
            _project.IsDirty = True
        End If
        ' After a selection drag, each selected flow node is moved so its centre sits on the
        ' 40-unit grid.
        If IsDraggingSelection Then
            _project.IsDirty = True
            Dim gridSnap As Single = BaseGridSize
            For Each fg In _project.FlowContainers
                For Each g In fg.Graphs
                    For Each n In g.Nodes
                        If n.IsSelected Then
                            ' Example: X=95, Width=60 gives a centre of 125. 125/40=3.125, which
                            ' rounds to 3, so the centre becomes 120 and X becomes 90. Math.Round
                            ' rounds halves to even, so a centre of 100 (2.5) snaps to 80.
                            n.X = CSng(Math.Round((n.X + (n.Width / 2)) / gridSnap) * gridSnap - (n.Width / 2))
                            n.Y = CSng(Math.Round((n.Y + (n.Height / 2)) / gridSnap) * gridSnap - (n.Height / 2))
                        End If
                    Next
                Next
            Next
        End If
        ' Table drag state is cleared on every mouse-up that reaches this point, not only after a
        ' table drag.
        IsDraggingSelection = False
        DraggingTables.Clear()
        DragOffsets.Clear()
        ' The marquee is converted from screen to world space corner by corner. Min/Max then
        ' normalise it, so dragging in any direction gives Left ≤ Right and Top ≤ Bottom.
        If IsSelecting Then
            Dim selRect = GetSelectionRectScreen(SelectionStart, SelectionCurrent)
            Dim wStart = ScreenToWorld(New SKPoint(selRect.Left, selRect.Top), Offset, Zoom)
            Dim [wEnd] = ScreenToWorld(New SKPoint(selRect.Right, selRect.Bottom), Offset, Zoom)
            Dim worldRect As New SKRect(Math.Min(wStart.X, [wEnd].X), Math.Min(wStart.Y, [wEnd].Y), Math.Max(wStart.X, [wEnd].X), Math.Max(wStart.Y, [wEnd].Y))
            'Flows
            For Each fg In _project.FlowContainers
                For Each g In fg.Graphs
                    For Each n In g.Nodes
                        ' Width and Height are the ones DrawFlowNodes stored, so the drawn box counts.
                        Dim nodeRect As New SKRect(n.X, n.Y, n.X + n.Width, n.Y + n.Height)
                        ' Any overlap selects a node, and a node outside the marquee is
                        ' deselected. The marquee therefore replaces the previous selection rather
                        ' than adding to it.
                        n.IsSelected = worldRect.IntersectsWith(nodeRect)
                    Next
                Next
            Next

            ' ---- Tabellen ----
            For Each t In Tables
                ' The table rectangle uses the drawn VisualWidth and VisualHeight, not a
                ' column-based size.
                Dim tblRect As New SKRect(t.Table.PositionX,
                t.Table.PositionY,
                t.Table.PositionX + t.Table.VisualWidth,
                t.Table.PositionY + t.Table.VisualHeight)

                t.IsSelected = worldRect.IntersectsWith(tblRect)
                If t.IsSelected Then
                    ' Relations attached to every table caught by the marquee are selected as
                    ' well.
                    SelectRelationsForTable(t, _project)
                End If
            Next

            ' ---- Notes ----
            For Each n In Notes
                Dim noteRect As New SKRect(n.X, n.Y, n.X + n.Width, n.Y + n.Height)
                n.IsSelected = worldRect.IntersectsWith(noteRect)
            Next

            ' ---- Relation Wegpunkte ----
            For Each r In _project.Relations
                For Each wp In r.Waypoints
                    Dim p = wp.Position
                    ' Waypoints are points, so they need full containment instead of intersection.
                    wp.IsSelected = worldRect.Contains(p.X, p.Y)
                Next
            Next
            IsSelecting = False
            ' SelectedTable is recomputed from the new selection state and the table list.
            SelectedTable = GetSingleSelectedTable(Tables, LstTableList)
            InvalidateAllPanels(_skControl, _miniMapControl)
        End If
        For Each r In _project.Relations
            ' Only a relation whose label was actually being dragged marks the project dirty. The
            ' flag is then cleared on every relation.
            If r.IsLabelDragging Then
                _project.IsDirty = True
            End If
            r.IsLabelDragging = False
        Next
        If _resizingNote IsNot Nothing Then
            _resizingNote = Nothing
            _project.IsDirty = True
        End If
        ' Cleared last, so the next drag starts with the flag false.
        _dragUndoSaved = False
    End Sub
#End Region

#Region "Canvas Mouse Wheel"
    ''' <summary>
    ''' An open note edit is committed and an open context menu is closed before the view changes.
    ''' </summary>
    Private Sub Canvas_MouseWheel(sender As Object, e As MouseEventArgs)
        If _editingNote IsNot Nothing Then
            NoteEditor_Finish(Nothing, Nothing)
        End If
        If _menu IsNot Nothing AndAlso _menu.Visible Then
            _menu.Close()
        End If
        Dim mousePos = New SkiaSharp.SKPoint(e.X, e.Y)
        Dim worldBefore = ScreenToWorld(mousePos, Offset, Zoom)

        ' Zoom ändern
        If e.Delta > 0 Then
            ' Each notch scales by 1.1, or by 1/1.1 for a negative delta, and the result is
            ' clamped to 0.2–2.0. A delta of 0 counts as zoom-out.
            Zoom *= 1.1F
        Else
            Zoom /= 1.1F
        End If

        If Zoom < 0.2F Then Zoom = 0.2F
        If Zoom > 2.0F Then Zoom = 2.0F

        ' Offset so anpassen, dass Zoom zum Mauspunkt geht
        Offset = New SKPoint(
        mousePos.X - worldBefore.X * Zoom,
        mousePos.Y - worldBefore.Y * Zoom
)

        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

#End Region

#Region "Create new Table"
    ''' <summary>
    ''' Places a new table at a world position after the add/edit form returns one.
    ''' </summary>
    Private Sub CreateNewTableAt(worldPos As SkiaSharp.SKPoint)

        ResetInteractionState()
        IsSelecting = False

        Dim t = FrmAddEditTable.ShowForm(Me, Nothing)
        If t Is Nothing Then Exit Sub
        ' The undo snapshot is taken only after the form returns a table, so cancelling leaves the
        ' history untouched.
        SaveUndoState(_project)

        t.PositionX = worldPos.X
        t.PositionY = worldPos.Y

        _project.Tables.Add(t)
        _project.IsDirty = True

        ' Tables and Notes are visual wrappers derived from _project, so they and the list are
        ' rebuilt after the model changes.
        RebuildVisualState(_project, Tables, Notes)
        RebuildTablesList(LstTableList, _project)
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

#End Region

#Region "Table Click and DoubleClick"

    Private Sub LstTableList_MouseClick(sender As Object, e As MouseEventArgs) Handles LstTableList.MouseClick
        If LstTableList.SelectedItems.Count = 0 Then Exit Sub

        ' The list item's Tag carries the table Guid that links the row to the visual wrapper.
        Dim tableId As Guid = CType(LstTableList.SelectedItems(0).Tag, Guid)

        ' Suche die Tabelle im aktuellen Projekt
        For Each t In Tables
            If t.Table.Id = tableId Then
                ' A single click only navigates: it centres the view on the table and flashes it.
                ' The model is not changed.
                CenterOnTable(t.Table, _skControl, Zoom, Offset)
                t.Flash()
                InvalidateAllPanels(_skControl, _miniMapControl)
                Exit For
            End If
        Next
    End Sub

    Private Sub LstTableList_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles LstTableList.MouseDoubleClick
        If LstTableList.SelectedItems.Count = 0 Then Exit Sub

        Dim tableId As Guid = CType(LstTableList.SelectedItems(0).Tag, Guid)

        ' Suche die passende Datenbank-Tabelle aus dem Projekt
        Dim original As Ixdato.DatabaseDesigner.Core.DbTable = Nothing

        ' A double-click edits, so it looks up the model DbTable in _project.Tables instead of the
        ' visual wrapper.
        For Each dbT In _project.Tables
            If dbT.Id = tableId Then
                original = dbT
                Exit For
            End If
        Next

        If original Is Nothing Then Exit Sub

        ' Formular zur Bearbeitung öffnen
        Dim updated = FrmAddEditTable.ShowForm(Me, original)
        If updated IsNot Nothing Then
            ' Daten ins Projekt übernehmen
            _project.ReplaceTable(original, updated)

            ' Neu aufbauen (Tabellenbreite, Zone, Positionen etc.)
            RebuildVisualState(_project, Tables, Notes)
            RebuildTablesList(LstTableList, _project)

            _project.IsDirty = True
            InvalidateAllPanels(_skControl, _miniMapControl)
        End If
    End Sub

#End Region

#Region "Zone Element Handling"

    Private Sub LstZoneList_DoubleClick(sender As Object, e As EventArgs) Handles LstZoneList.DoubleClick
        If LstZoneList.SelectedItems.Count = 0 Then Exit Sub
        ' Zone-ID aus dem Tag holen
        Dim zoneId As Guid = CType(LstZoneList.SelectedItems(0).Tag, Guid)
        ' DbZone aus dem Projekt suchen
        Dim zone As Ixdato.DatabaseDesigner.Core.DbZone = Nothing
        ' The zone is found by the Guid stored in the selected list item's Tag.
        For Each z In _project.Zones
            If z.Id = zoneId Then
                zone = z
                Exit For
            End If
        Next
        If zone Is Nothing Then Exit Sub
        ' Editor öffnen
        Dim updated = My.Forms.FrmAddZone.ShowMe(zone)
        ' A Nothing result from the editor means no change is made.
        If updated Is Nothing Then Exit Sub
        ' Zone im Projekt ersetzen
        For i As Integer = 0 To _project.Zones.Count - 1
            If _project.Zones(i).Id = zoneId Then
                ' The edited zone replaces the old one at the same index, so zone order is kept.
                _project.Zones(i) = updated
                Exit For
            End If
        Next
        RebuildZonesList(LstZoneList, _project)
        _project.IsDirty = True
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub
#End Region

#Region "Miniatur Change on Mouse Click"

    Private Sub InitMiniMap()
        ' The minimap control fills PnlMinimap, and its paint and mouse events are routed to the
        ' handlers below.
        _miniMapControl = New SKControl() With {.Dock = DockStyle.Fill}
        AddHandler _miniMapControl.PaintSurface, AddressOf MiniMap_PaintSurface
        AddHandler _miniMapControl.MouseDown, AddressOf MiniMap_MouseDown
        AddHandler _miniMapControl.MouseMove, AddressOf MiniMap_MouseMove
        AddHandler _miniMapControl.MouseUp, AddressOf MiniMap_MouseUp
        PnlMinimap.Controls.Add(_miniMapControl)
    End Sub

    Private Sub MiniMap_MouseDown(sender As Object, e As MouseEventArgs)
        ' Pressing the button already moves the viewport, so a plain click jumps there. Holding
        ' the button lets MouseMove keep following.
        _miniMapIsDragging = True
        ' Uses _miniMapScale and _miniMapBounds from the most recent minimap paint.
        MoveViewportFromMiniMap(e.Location, _miniMapScale, _miniMapBounds, Offset, Zoom, _skControl, _miniMapControl)
    End Sub

    Private Sub MiniMap_MouseMove(sender As Object, e As MouseEventArgs)
        If Not _miniMapIsDragging Then Exit Sub
        MoveViewportFromMiniMap(e.Location, _miniMapScale, _miniMapBounds, Offset, Zoom, _skControl, _miniMapControl)
    End Sub

    Private Sub MiniMap_MouseUp(sender As Object, e As MouseEventArgs)
        _miniMapIsDragging = False
    End Sub

    Private Sub MiniMap_PaintSurface(sender As Object, e As SKPaintSurfaceEventArgs)
        Dim c = e.Surface.Canvas
        c.Clear(New SKColor(35, 35, 35))

        ' With no tables, the minimap is only cleared. The stored scale and bounds keep their
        ' values from the last full paint.
        If Tables.Count = 0 Then Exit Sub

        ' Gesamte Modellgröße (realer Canvas-Raum)
        Dim modelBounds = GetModelBounds(Tables, _project)
        If modelBounds.Width <= 0 OrElse modelBounds.Height <= 0 Then Exit Sub
        ' Stored for the mouse handlers, which map minimap pixels back to model coordinates.
        _miniMapBounds = modelBounds

        Dim miniW = e.Info.Width
        Dim miniH = e.Info.Height

        ' Skalierung für Minimap
        Dim sx = miniW / modelBounds.Width
        Dim sy = miniH / modelBounds.Height
        ' The smaller ratio fits both axes. Example: a 2000×1000 model in a 200×150 minimap gives
        ' sx=0.1 and sy=0.15, so the scale is 0.1.
        _miniMapScale = Math.Min(sx, sy)
        c.Scale(_miniMapScale)
        c.Translate(-modelBounds.Left, -modelBounds.Top)

        ' -----------------------
        '    Beziehungslinien
        ' -----------------------
        Using p As New SKPaint
            p.Color = SKColors.Gray
            ' Dividing by the scale keeps the stroke one minimap pixel wide after c.Scale.
            p.StrokeWidth = 1 / _miniMapScale
            p.IsAntialias = False
            p.Style = SKPaintStyle.Stroke

            For Each r In _project.Relations

                Dim tFrom = GetTableById(r.FromTableId, _project)
                Dim tTo = GetTableById(r.ToTableId, _project)
                ' Relations whose end tables cannot be found are skipped.
                If tFrom Is Nothing OrElse tTo Is Nothing Then Continue For

                Using path As New SKPath()
                    ' Each line runs from the chosen side of the source column, through each
                    ' waypoint in order, to the chosen side of the target column.
                    Dim startPt = If(r.FromSide = RelationSide.Left, GetColumnLeftPoint(tFrom, r.FromColumnIndex),
                                                   GetColumnRightPoint(tFrom, r.FromColumnIndex))
                    path.MoveTo(startPt)

                    ' Waypoints
                    For Each wp In r.Waypoints
                        path.LineTo(wp.Position)
                    Next

                    Dim endPt = If(r.ToSide = RelationSide.Left, GetColumnLeftPoint(tTo, r.ToColumnIndex),
                                                   GetColumnRightPoint(tTo, r.ToColumnIndex))
                    path.LineTo(endPt)

                    c.DrawPath(path, p)
                End Using

            Next
        End Using

        ' -----------------------
        '        Tabellen
        ' -----------------------
        For Each t In Tables
            ' Each table is filled with its zone's colour, with no border or text at this scale.
            Dim col = t.GetZoneColor(_project.Zones)

            Using bg As New SKPaint
                bg.Color = col
                bg.Style = SKPaintStyle.Fill
                bg.IsAntialias = False
                c.DrawRect(t.Table.PositionX, t.Table.PositionY, t.Table.VisualWidth, t.Table.VisualHeight, bg)
            End Using
        Next

        ' -----------------------
        '    Viewport-Rechteck
        ' -----------------------
        ' Breite und Höhe des SKControl
        Dim canvasW = _skControl.Width / Zoom
        Dim canvasH = _skControl.Height / Zoom
        ' Sichtbarer Ausschnitt in echten Modell-Koordinaten
        Dim viewLeft = (-Offset.X) / Zoom
        Dim viewTop = (-Offset.Y) / Zoom
        Dim viewWidth = canvasW
        Dim viewHeight = canvasH

        Using border As New SKPaint
            border.Color = SKColors.DodgerBlue
            border.Style = SKPaintStyle.Stroke
            border.StrokeWidth = 2 / _miniMapScale
            border.IsAntialias = True

            Dim r As New SKRect(viewLeft, viewTop, viewLeft + viewWidth, viewTop + viewHeight)
            ' The corner radius of 12 is divided by the scale so it stays
            ' that many pixels on the minimap.
            c.DrawRoundRect(r, 12 / _miniMapScale, 12 / _miniMapScale, border)
        End Using
    End Sub

#End Region

#Region "Canvas Label Editor"
    Private Sub NoteEditor_KeyDown(sender As Object, e As KeyEventArgs)
        ' Escape discards the edit by hiding the editor without copying its text back.
        If e.KeyCode = Keys.Escape Then
            _noteEditor.Visible = False
            _editingNote = Nothing
            e.SuppressKeyPress = True
        End If

        ' Ctrl+Enter commits through NoteEditor_Finish, the same path a wheel scroll uses.
        If e.Control AndAlso e.KeyCode = Keys.Enter Then
            NoteEditor_Finish(Nothing, Nothing)
        End If
    End Sub

    Private Sub NoteEditor_Finish(sender As Object, e As EventArgs)
        If _editingNote Is Nothing Then Exit Sub

        Dim newText = _noteEditor.Text

        ' Undo is recorded and the project marked dirty only when the text actually changed.
        If _editingNote.Text <> newText Then
            SaveUndoState(_project)
            _editingNote.Text = newText
            _project.IsDirty = True
        End If

        _noteEditor.Visible = False
        _editingNote = Nothing
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

#End Region

#Region "Create new Project"
    Private Sub NewProjectInternal()
        ' A fresh project starts clean with an empty FilePath. Its creation time is stored as a
        ' formatted string.
        _project = New Ixdato.DatabaseDesigner.Core.DbProject() With {
            .DateCreated = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"),
            .IsDirty = False,
            .FilePath = ""
                }
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

#End Region

#Region "Report as HTML"
    Private Sub ExportAsHTMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsHTMLToolStripMenuItem.Click
        ' The export runs if there are either tables or flow containers.
        Dim hasTables As Boolean = (Tables IsNot Nothing AndAlso Tables.Count > 0)
        Dim hasFlows As Boolean = (_project.FlowContainers IsNot Nothing AndAlso _project.FlowContainers.Count > 0)
        If Not hasTables AndAlso Not hasFlows Then Exit Sub

        Using sfd As New SaveFileDialog
            sfd.Filter = "HTML File|*.html"
            sfd.FileName = "database_report.html"
            If sfd.ShowDialog <> DialogResult.OK Then Exit Sub
            Try
                Dim html As String = _project.GenerateHtmlReport()
                ' The report is written as UTF-8 and then opened with the shell's default handler
                ' for .html files.
                IO.File.WriteAllText(sfd.FileName, html, System.Text.Encoding.UTF8)
                ' Standard-Browser öffnen
                Process.Start(New ProcessStartInfo() With {
                    .FileName = sfd.FileName,
                    .UseShellExecute = True
                            })
                My.Forms.FrmMsgBox.ShowMessage(Me, "HTML report exported successfully.", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgSuccess)
            Catch ex As Exception
                ' Any failure while generating, writing or opening the report is caught and shown
                ' in a message box.
                My.Forms.FrmMsgBox.ShowMessage(Me, "HTML export error: " & ex.Message, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgDanger)
            End Try
        End Using
    End Sub

#End Region

#Region "Export Image"
    Private Sub ExportImageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportImageToolStripMenuItem.Click
        Dim hasTables As Boolean = (Tables IsNot Nothing AndAlso Tables.Count > 0)
        Dim hasFlows As Boolean = (_project.FlowContainers IsNot Nothing AndAlso _project.FlowContainers.Count > 0)

        If Not hasTables AndAlso Not hasFlows Then Exit Sub
        Using sfd As New SaveFileDialog
            sfd.Filter = "PNG Image|*.png"
            sfd.FileName = "model.png"
            If sfd.ShowDialog <> DialogResult.OK Then Exit Sub
            Try
                ' The image size comes from the model bounds plus 60 pixels on each side. Example:
                ' 1000×500 bounds give a 1120×620 image.
                Dim bounds = GetModelBounds(Tables, _project)
                ' Degenerate bounds exit quietly from inside the Try, and no message is shown.
                If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Exit Sub
                Dim padding As Single = 60
                Dim imgW = CInt(bounds.Width + padding * 2)
                Dim imgH = CInt(bounds.Height + padding * 2)
                Using bitmap As New SKBitmap(imgW, imgH, False)
                    Using canvas As New SKCanvas(bitmap)
                        canvas.Clear(New SKColor(30, 30, 30))
                        ' View-Offset simulieren
                        canvas.Translate(-bounds.Left + padding, -bounds.Top + padding)
                        ' Render-Code aufrufen
                        RenderFullModel(canvas, _project, Tables)
                    End Using
                    Using img = SKImage.FromBitmap(bitmap)
                        ' The bitmap is encoded as PNG and written to the chosen file, replacing
                        ' any existing one.
                        Using data = img.Encode(SKEncodedImageFormat.Png, 100)
                            Using stream = System.IO.File.Create(sfd.FileName)
                                data.SaveTo(stream)
                            End Using
                        End Using
                    End Using
                End Using
                My.Forms.FrmMsgBox.ShowMessage(Me, "Model exported successfully.", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgSuccess)
            Catch ex As Exception
                My.Forms.FrmMsgBox.ShowMessage(Me, "Export error: " & ex.Message, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgDanger)
            End Try
        End Using
    End Sub

#End Region

#Region "Generate DDL SQL"
    Private Sub GenerateDBDDLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenerateDBDDLToolStripMenuItem.Click
        ' Needs at least one table. Flows alone do not enable DDL generation.
        If _project Is Nothing OrElse _project.Tables.Count = 0 Then Exit Sub

        Try
            ' 1. DDL für alle Tabellen
            Dim ddl As String = _project.GenerateDatabaseDDL(False)

            ' 2. Foreign Keys anhängen
            For Each t In _project.Tables
                ' Each table's foreign-key statements are appended on new lines after the DDL for
                ' all tables.
                For Each fkddl In t.GenerateForeignKeyDDL()
                    ddl &= Environment.NewLine & fkddl
                Next
            Next

            ' 3. Ausgabefenster anzeigen
            Dim frm As New FrmDDLTableShow()
            ' The combined script is only shown in a form. It is not executed or saved here.
            frm.ShowMe(ddl)

        Catch ex As Exception
            My.Forms.FrmMsgBox.ShowMessage(Me, "DDL generation error: " & ex.Message, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgDanger)
        End Try

    End Sub

#End Region

#Region "Zoom reset by click"
    ''' <summary>
    ''' Resets Zoom to 1 but leaves Offset unchanged, so the view rescales about the screen origin
    ''' rather than the mouse.
    ''' </summary>
    Private Sub LblZoom_Click(sender As Object, e As EventArgs) Handles ToolStripLabel4.Click, LblZoom.Click
        Zoom = 1
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub
#End Region

End Class
