' Renders the design canvas on every paint and implements the table context menu, note editing and
' the toolbar commands. OnPaintSurface draws under a scale and translate transform for world
' content: grid, zone preview, zones, relations, notes, tables, flow items and in-progress
' connection lines. It then restores the canvas and draws the screen-space overlays: waypoint
' guides, the selection rectangle, status glows and the menu. Menu actions and toolbar handlers
' edit `_project` and table positions, usually after `SaveUndoState`, set `IsDirty`, and call
' `InvalidateAllPanels` to repaint the main canvas and the minimap. Auto-spacing reuses the
' align-to-grid handler as its last step.
Imports SkiaSharp
Imports SkiaSharp.Views.Desktop
Imports System.Drawing.Drawing2D
Imports MySql.Data.MySqlClient
Imports System.IO
Imports Newtonsoft.Json
Imports EasyScintilla.Stylers
Imports EasyScintilla
Imports ScintillaNET
Imports System.Text.Encoding
Imports QualeNia.Ixdato.DatabaseDesigner.Core
Imports QualeNia.Ixdato.DatabaseDesigner.DbMetadata
Imports QualeNia.Ixdato.DatabaseDesigner.UI


Partial Public Class MainControl
    Inherits UserControl


#Region "RENDER"

    ''' <summary>
    ''' Frames are counted until at least 1000 ms have passed on `_fpsWatch`; the count then becomes
    ''' `_fps` and both counter and watch restart. For example, 60 paints in that second give `_fps`
    ''' = 60.
    ''' </summary>
    Private Sub OnPaintSurface(sender As Object, e As SKPaintSurfaceEventArgs)
        _fpsCounter += 1
        If _fpsWatch.ElapsedMilliseconds >= 1000 Then
            _fps = _fpsCounter
            _fpsCounter = 0
            _fpsWatch.Restart()
        End If

        Dim canvas = e.Surface.Canvas

        canvas.Clear(New SKColor(30, 30, 30))
        ' This Save pairs with the Restore after the in-progress connection lines, so everything
        ' drawn between them is in world coordinates.
        canvas.Save()

        ' Normalize screen coordinates to world device size.
        canvas.Scale(CSng(e.Info.Width) / CSng(_skControl.Width), CSng(e.Info.Height) / CSng(_skControl.Height))
        ' The first Scale maps control units to device pixels, for example 2000 / 1000 = 2 on a
        ' surface twice the control's size. Translate by `Offset` then Scale by `Zoom` makes a
        ' world point p land at p * `Zoom` + `Offset` in control units. For example, `Zoom` 2 and
        ' `Offset` (100, 50) put world (10, 10) at (120, 70).
        canvas.Translate(Offset.X, Offset.Y)
        canvas.Scale(Zoom)

        ' The grid is drawn first so every later shape covers it.
        If _showGrid = True Then
            DrawGrid(canvas, _skControl, BaseGridSize, Zoom, Offset)
        End If

        ' Shape preview while dragging
        If _tempCutRect.HasValue Then
            ' `_tempCutRect` is in world units because it is drawn under the transform, so the
            ' 10-unit corner radius grows and shrinks with `Zoom`.
            Dim r = _tempCutRect.Value
            Dim rr = 10.0F

            Dim path As New SKPath()
            path.AddRoundRect(r, rr, rr)

            Using fill As New SKPaint With {
               .Style = SKPaintStyle.Fill,
               .Color = SKColors.Orange.WithAlpha(70),
               .IsAntialias = True
            }
                canvas.DrawPath(path, fill)
            End Using

            Using stroke As New SKPaint With {
               .Style = SKPaintStyle.Stroke,
               .Color = SKColors.Orange.WithAlpha(180),
               .StrokeWidth = 2,
               .IsAntialias = True,
               .PathEffect = SKPathEffect.CreateDash({12, 6}, 0)
            }
                canvas.DrawPath(path, stroke)
                ' A new dash effect is created on every paint of the preview, so it is released
                ' here each frame.
                stroke.PathEffect.Dispose()
            End Using
            path.Dispose()
        End If

        ' Draw finalized zones
        For Each z In _project.ZoneAreas
            ' Zones are drawn before relations, notes and tables so they appear as backgrounds
            ' beneath them.
            DrawZone(canvas, z)
        Next

        ' Draw temp zone
        If _tempZone IsNot Nothing Then DrawZone(canvas, _tempZone)

        ' Dessiner les relations entre tables
        DrawRelations(canvas, _project, _relationAnimClock, RelationFlowOffset, _arrowPath, relationArrowPaint, Tables, _measure)

        ' Notes are drawn before tables, so a table overlapping a note covers it.
        If Notes IsNot Nothing Then
            For Each n In Notes
                DrawNote(canvas, n, _project, ZoneBoxSize, ZoneBoxSpacing)
            Next
        End If

        If Tables IsNot Nothing Then
            For Each tbl In Tables
                tbl.Draw(canvas, _project.Zones)
            Next
        End If

        ' Flow containers, then nodes, then connections: this order keeps connection lines on top
        ' of the nodes they join.
        DrawFlowContainers(canvas, _project, FontMenu, ContainerResizeHandle)
        DrawFlowNodes(canvas, _project, FontMenu)
        DrawFlowConnections(canvas, _project, _arrowPath, relationArrowPaint)

        ' The hovered flow anchor gets a translucent 18-unit halo with a solid 10-unit dot on top,
        ' both in world units.
        If _hoverFlowNode IsNot Nothing Then
            Dim anchor = GetFlowNodeAnchor(_hoverFlowNode, _hoverFlowAnchor)
            Using halo As New SKPaint With {
            .Color = SKColors.IndianRed.WithAlpha(80),
            .IsAntialias = True
        }
                canvas.DrawCircle(anchor, 18, halo)
            End Using
            Using dot As New SKPaint With {
            .Color = SKColors.IndianRed,
            .IsAntialias = True
        }
                canvas.DrawCircle(anchor, 10, dot)
            End Using
        End If

        ' While a relation is being dragged, a dashed orange line runs from the start column's
        ' anchor to the current mouse position in world coordinates.
        If IsCreatingRelation AndAlso RelationStartTable IsNot Nothing Then
            Dim startPoint = RelationStartTable.GetColumnAnchorPoint(RelationStartColumnIndex, False)
            Dim endPoint = CurrentRelationMouseWorld ' point courant de la souris

            Using linePaint As New SKPaint With {
              .Color = SKColors.Orange,
              .StrokeWidth = 3,
              .IsAntialias = True,
              .Style = SKPaintStyle.Stroke,
              .PathEffect = SKPathEffect.CreateDash({10, 6}, 0)
              }
                canvas.DrawLine(startPoint, endPoint, linePaint)
            End Using
        End If

        ' The flow-connection rubber band works the same way, starting from the start node's
        ' anchor on `FlowStartSide`.
        If IsCreatingFlowConnection AndAlso FlowStartNode IsNot Nothing Then
            Dim startPoint = GetFlowNodeAnchor(FlowStartNode, FlowStartSide)
            Dim endPoint = CurrentFlowMouseWorld

            Using linePaint As New SKPaint With {
              .Color = SKColors.DeepSkyBlue,
              .StrokeWidth = 3,
              .IsAntialias = True,
              .Style = SKPaintStyle.Stroke,
              .PathEffect = SKPathEffect.CreateDash({10, 6}, 0)
          }
                canvas.DrawLine(startPoint, endPoint, linePaint)
            End Using
        End If


        ' After Restore, both the world transform and the device-ratio scale are gone, so later
        ' shapes use `WorldToScreen` results and the control's Width and Height directly.
        canvas.Restore()

        ' The selected waypoint gets a full-width and full-height crosshair. Each line is drawn
        ' twice, a 3 px faint stroke under a 1 px stronger one, which gives a soft glow.
        Dim selectedWaypoint = GetSelectedWaypoint(_project)
        If selectedWaypoint IsNot Nothing Then
            Dim screenPoint = WorldToScreen(selectedWaypoint.Position, Offset, Zoom)
            Dim screenHeight = _skControl.Height
            Dim screenWidth = _skControl.Width

            Using alignPaint As New SKPaint With {
            .Color = New SKColor(255, 0, 0, 80),
            .StrokeWidth = 3,
            .IsAntialias = True
            }
                canvas.DrawLine(screenPoint.X, 0, screenPoint.X, screenHeight, alignPaint)
                canvas.DrawLine(0, screenPoint.Y, screenWidth, screenPoint.Y, alignPaint)
            End Using

            Using alignPaint As New SKPaint With {
            .Color = New SKColor(255, 0, 0, 190),
            .StrokeWidth = 1,
            .IsAntialias = True
            }
                canvas.DrawLine(screenPoint.X, 0, screenPoint.X, screenHeight, alignPaint)
                canvas.DrawLine(0, screenPoint.Y, screenWidth, screenPoint.Y, alignPaint)
            End Using

            Const baseRadius As Single = 8.0!
            ' The marker is drawn in screen space, so its radius is scaled by hand to follow the
            ' zoom; `Zoom` 1.5 gives 12 px.
            Dim radius As Single = baseRadius * Zoom

            Using fillPaint As New SKPaint With {
            .Color = New SKColor(0, 200, 0, 255),
            .IsAntialias = True,
            .Style = SKPaintStyle.Fill
            }
                canvas.DrawCircle(screenPoint.X, screenPoint.Y, radius, fillPaint)
            End Using

            Using strokePaint As New SKPaint With {
            .Color = New SKColor(0, 120, 0, 255),
            .StrokeWidth = 2,
            .IsAntialias = True,
            .Style = SKPaintStyle.Stroke
            }
                canvas.DrawCircle(screenPoint.X, screenPoint.Y, radius, strokePaint)
            End Using
        End If

        If IsSelecting Then
            ' The rubber-band selection is computed and drawn in screen coordinates with 12 px
            ' rounded corners.
            Dim zoneRect = GetSelectionRectScreen(SelectionStart, SelectionCurrent)

            Using selectionFillPaint As New SKPaint With {
              .Color = New SKColor(30, 144, 255, 60),
              .IsAntialias = True
              }
                canvas.DrawRoundRect(zoneRect, 12, 12, selectionFillPaint)
            End Using

            Using selectionStrokePaint As New SKPaint With {
              .Color = New SKColor(30, 144, 255, 200),
              .Style = SKPaintStyle.Stroke,
              .StrokeWidth = 3,
              .IsAntialias = True
              }
                canvas.DrawRoundRect(zoneRect, 12, 12, selectionStrokePaint)
            End Using

        End If

        ' Status glows span the whole control and are drawn in order: red while unsaved, then the
        ' green and blue flashes with their animated alpha. `CByte` requires each alpha to stay
        ' within 0 to 255.
        If _project IsNot Nothing Then
            Dim worldRect As New SKRect(0, 0, _skControl.Width, _skControl.Height)

            If _project.IsDirty Then
                DrawWorldGlow(canvas, worldRect, New SKColor(200, 0, 0, 255))
            End If

            If _cleanFlashActive Then
                DrawWorldGlow(canvas, worldRect, New SKColor(0, 220, 0, CByte(_cleanFlashAlpha)))
            End If

            If _syncFlashActive Then
                DrawWorldGlow(canvas, worldRect, New SKColor(30, 144, 255, CByte(_syncFlashAlpha)))
            End If
        End If


        ' Draw HUD
        _menu.Draw(canvas)

    End Sub


#End Region

    ''' <summary>
    ''' Leaves every drag, pan and relation-creation mode off. The index -1 marks "no column" and
    ''' "no waypoint".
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


#Region "ZONE MENU"

    ' Affiche le menu contextuel avec la liste des zones disponibles
    Private Sub ShowZoneMenu(tableVisual As DbTableVisual, screenPoint As Point)
        ' The menu is rebuilt on every open, and each action closes over the `tableVisual` that
        ' was right-clicked.
        _menu.Items.Clear()

        _menu.Items.Add(New CanvasMenuItem With {
            .IsTitle = True,
            .Text = "Tools"
        })

        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Show DDL",
            .Action = Sub()
                          ' A new DDL form is shown for the clicked table's model each time.
                          Dim frm As New FrmDDLTableShow()
                          frm.ShowMe(tableVisual.Table)
                      End Sub
        })

        _menu.Items.Add(New CanvasMenuItem With {
            .IsTitle = True,
            .Text = "Alignment"
        })

        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Align to Grid",
            .Action = Sub()
                          ' Reuses the toolbar handler, which does not read its sender or event
                          ' arguments.
                          TsbAlignToGrid_Click(Nothing, Nothing)
                      End Sub
        })

        ' Align vertically
        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Align Top",
            .Action = Sub()
                          ' The align actions work on the selected tables, not the clicked one;
                          ' with fewer than two selected they do nothing and record no undo state.
                          ' Top takes the smallest `PositionY`: Y values 40, 10 and 25 all become
                          ' 10.
                          Dim activeTables = GetSelectedTables(Tables)
                          If activeTables.Count < 2 Then Exit Sub
                          Dim topY = activeTables(0).Table.PositionY

                          For Each tbl In activeTables
                              If tbl.Table.PositionY < topY Then topY = tbl.Table.PositionY
                          Next

                          ' The snapshot is taken after the target is computed but before any
                          ' table moves, so undo restores the layout from before the alignment.
                          SaveUndoState(_project)
                          For Each tbl In activeTables
                              tbl.Table.PositionY = topY
                          Next
                          _project.IsDirty = True
                      End Sub
        })

        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Align Bottom",
            .Action = Sub()
                          Dim activeTables = GetSelectedTables(Tables)
                          If activeTables.Count < 2 Then Exit Sub
                          ' Bottom edges are aligned to the largest Y + height. For tables (Y 0, h
                          ' 100) and (Y 50, h 30), the bottoms are 100 and 80; the second table
                          ' moves to Y = 100 - 30 = 70.
                          Dim bottomY = activeTables(0).Table.PositionY + activeTables(0).Table.VisualHeight

                          For Each tbl In activeTables
                              Dim currentBottomY = tbl.Table.PositionY + tbl.Table.VisualHeight
                              If currentBottomY > bottomY Then bottomY = currentBottomY
                          Next

                          SaveUndoState(_project)
                          For Each tbl In activeTables
                              tbl.Table.PositionY = bottomY - tbl.Table.VisualHeight
                          Next
                          _project.IsDirty = True
                      End Sub
        })

        ' Align horizontally
        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Align Left",
            .Action = Sub()
                          Dim activeTables = GetSelectedTables(Tables)
                          If activeTables.Count < 2 Then Exit Sub
                          ' Left uses the smallest `PositionX`, the same way Align Top uses the
                          ' smallest Y.
                          Dim lateralX = activeTables(0).Table.PositionX

                          For Each tbl In activeTables
                              If tbl.Table.PositionX < lateralX Then lateralX = tbl.Table.PositionX
                          Next

                          SaveUndoState(_project)
                          For Each tbl In activeTables
                              tbl.Table.PositionX = lateralX
                          Next
                          _project.IsDirty = True
                      End Sub
        })

        _menu.Items.Add(New CanvasMenuItem With {
            .Text = "Align Right",
            .Action = Sub()
                          Dim activeTables = GetSelectedTables(Tables)
                          If activeTables.Count < 2 Then Exit Sub
                          ' Right edges are aligned to the largest X + width. Each table then gets
                          ' X = that edge minus its own width, so tables of different widths still
                          ' end flush on the right.
                          Dim rightX = activeTables(0).Table.PositionX + activeTables(0).Table.VisualWidth

                          For Each tbl In activeTables
                              Dim currentRightX = tbl.Table.PositionX + tbl.Table.VisualWidth
                              If currentRightX > rightX Then rightX = currentRightX
                          Next

                          SaveUndoState(_project)
                          For Each tbl In activeTables
                              tbl.Table.PositionX = rightX - tbl.Table.VisualWidth
                          Next
                          _project.IsDirty = True
                      End Sub
        })

        ' Zones Actions
        If _project.Zones.Count > 0 Then

            ' The zone section, with its separator, appears only when the project has at least one
            ' zone.
            _menu.Items.Add(New CanvasMenuItem With {.IsSeparator = True})


            _menu.Items.Add(New CanvasMenuItem With {
                .Text = "Remove Table from Zone",
                .ZoneColor = SKColors.Black,
                .Action = Sub()
                              ' Clearing `ZoneId` detaches the table from any zone.
                              tableVisual.Table.ZoneId = Nothing

                              InvalidateAllPanels(_skControl, _miniMapControl)
                          End Sub
            })

            ' The zones are copied into a new list so that sorting them by name, ordinal and
            ' ignoring case, leaves the order of `_project.Zones` unchanged.
            Dim zonesSorted = New List(Of DbZone)()
            For Each z In _project.Zones
                zonesSorted.Add(z)
            Next
            zonesSorted.Sort(Function(a, b) String.Compare(a.Name, b.Name, StringComparison.OrdinalIgnoreCase))

            For Each z In zonesSorted
                ' Each item's action captures its own zone through `zref` and assigns that zone's
                ' Id to the clicked table.
                Dim zref = z
                _menu.Items.Add(New CanvasMenuItem With {
                    .Text = zref.Name,
                    .ZoneColor = zref.Color,
                    .Action = Sub()
                                  tableVisual.Table.ZoneId = zref.Id
                                  InvalidateAllPanels(_skControl, _miniMapControl)
                              End Sub
                })
            Next
        End If

        ' The menu opens at the click point and receives the control's size.
        _menu.Open(New SKPoint(screenPoint.X, screenPoint.Y), _skControl.Width, _skControl.Height)

        ' Redessine pour afficher le menu
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

#End Region

    ''' <summary>
    ''' A single borderless multiline TextBox is created on first use and reused for every note. Its
    ''' KeyDown and LostFocus handlers are attached only once.
    ''' </summary>
    Private Sub StartNoteEdit(note As DbNote)
        _editingNote = note
        If _noteEditor Is Nothing Then
            _noteEditor = New TextBox() With {
                .Multiline = True,
                .BorderStyle = BorderStyle.None,
                .Font = New Font("SEGOE UI", 13.0!)
            }

            AddHandler _noteEditor.KeyDown, AddressOf NoteEditor_KeyDown
            AddHandler _noteEditor.LostFocus, AddressOf NoteEditor_Finish
            Me.PnlCanvas.Controls.Add(_noteEditor)

        End If

        _noteEditor.Text = note.Text
        ' Pale yellow is the default background; a note in a zone takes that zone's color without
        ' its alpha, because a WinForms TextBox rejects transparent background colors.
        Dim previewColor As Color = Color.FromArgb(255, 247, 153)

        If note.ZoneId.HasValue Then
            For Each z In _project.Zones
                If z.Id = note.ZoneId.Value Then
                    previewColor = Color.FromArgb(z.Color.Red, z.Color.Green, z.Color.Blue)
                    Exit For
                End If
            Next
        End If
        _noteEditor.BackColor = previewColor

        ' The editor is positioned from `Offset` and `Zoom` as they stand after `FocusNote` runs.
        FocusNote(note, Zoom, Offset, _skControl)

        ' The editor is inset 8 units right and 30 units down from the note's top-left, converted
        ' to screen pixels.
        Dim screenPosition = WorldToScreen(New SKPoint(note.X + 8.0!, note.Y + 30.0!), Offset, Zoom)
        _noteEditor.Left = CInt(screenPosition.X)
        _noteEditor.Top = CInt(screenPosition.Y)
        ' The editor is sized from the note's zoomed size minus fixed margins: a note 300 wide and
        ' 200 high at `Zoom` 1 gives a 280 by 120 editor.
        _noteEditor.Width = CInt(note.Width * Zoom - 20.0!)
        _noteEditor.Height = CInt(note.Height * Zoom - 80.0!)
        _noteEditor.Visible = True
        _noteEditor.BringToFront()
        _noteEditor.Focus()
    End Sub


    ''' <summary>
    ''' The connection is tested first; on failure the message comes from the test result, and the
    ''' log panel and flash are not touched.
    ''' </summary>
    Private Sub TsbDatabaseSync_Click(sender As Object, e As EventArgs) Handles TsbDatabaseSync.Click

        Dim connectionTest = _project.TestConnection()
        If Not connectionTest.Item1 Then
            FrmMsgBox.ShowMessage(Me, "Connection failed: " & connectionTest.Item2, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgDanger)
            Exit Sub
        End If

        LstLog.Visible = True
        LstLog.Items.Clear()

        Try
            ' The blue sync glow starts at full alpha and is switched off on both the success path
            ' and the error path.
            _syncFlashAlpha = 255
            _syncFlashActive = True
            Me.Cursor = Cursors.AppStarting

            ' Tables are synced one by one in project order. Logs are copied to the list only
            ' after every table succeeds, so an exception in any table skips the log output
            ' entirely.
            Dim sync As New DatabaseSyncEngine(_project.ConnectionString, _project.DbName)

            For Each table In _project.Tables
                sync.SyncTable(table)
            Next

            For Each log In sync.Logs
                AddLog(log.Info, log.AlertMode, SyncLogs, LstLog)

            Next

            Me.Cursor = Cursors.Default
            _syncFlashActive = False
            FrmMsgBox.ShowMessage(Me, "Database state uploaded with success!", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgSuccess)
            AddLog("Database sync completed successfully.", 2, SyncLogs, LstLog)

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            _syncFlashActive = False
            FrmMsgBox.ShowMessage(Me, "Database sync error: " & ex.Message, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgDanger)

        End Try

    End Sub


    Private Sub TsbProjectDatabaseSettings_Click(sender As Object, e As EventArgs) Handles TsbProjectDatabaseSettings.Click
        ' Sub-tab Project
        FrmProjectInfo.ShowProjectInfo(_project)

    End Sub

    ''' <summary>
    ''' The new table spawns at the world point under the centre of the visible canvas. For example,
    ''' an 800 × 600 control gives screen (400, 300), which `ScreenToWorld` maps through the current
    ''' `Offset` and `Zoom`.
    ''' </summary>
    Private Sub TsbAddTable_Click(sender As Object, e As EventArgs) Handles TsbAddTable.Click
        ' Table -----
        Dim screenCenter As New SKPoint(_skControl.Width \ 2, _skControl.Height \ 2)
        Dim worldSpawn = ScreenToWorld(screenCenter, Offset, Zoom)
        CreateNewTableAt(worldSpawn)

    End Sub

    ''' <summary>
    ''' `FrmAddZone.ShowMe` returns Nothing when no zone is created; only a real zone triggers an
    ''' undo snapshot and the update of the project and list view.
    ''' </summary>
    Private Sub TsbAddZone_Click(sender As Object, e As EventArgs) Handles TsbAddZone.Click
        ' Zones -----

        Dim newZone = FrmAddZone.ShowMe(Nothing)

        If newZone IsNot Nothing Then
            SaveUndoState(_project)

            _project.Zones.Add(newZone)
            AddZoneToListView(newZone, LstZoneList)
            _project.IsDirty = True
            LstZoneList.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            InvalidateAllPanels(_skControl, _miniMapControl)

        End If

    End Sub

    ''' <summary>
    ''' Each table's X and Y snap to the nearest multiple of `BaseGridSize`. `Math.Round` rounds
    ''' halves to even: with a grid of 20, X 30 → 1.5 → 2 → 40, and X 50 → 2.5 → 2 → 40. The undo
    ''' snapshot is taken even when nothing moves.
    ''' </summary>
    Private Sub TsbAlignToGrid_Click(sender As Object, e As EventArgs) Handles TsbAlignToGrid.Click
        ' View -----
        SaveUndoState(_project)

        'Aligner sur la grille les tables sélectionnées (ou toutes les tables si aucune sélection)
        ' Ceci est une opération non destructive qui améliore la lisibilité du diagramme sans modifier la structure des tables.
        ' Elle peut être utile après de nombreux déplacements manuels ou après avoir réorganisé les tables.
        Dim gridSz = BaseGridSize
        ' Finding any selected table limits the snap to the selection; with no selection, every
        ' table is snapped.
        Dim hasAnySelected As Boolean = False
        For Each tbl In Tables
            If tbl.IsSelected Then
                hasAnySelected = True
                Exit For
            End If
        Next

        For Each tbl In Tables
            ' Si aucune table n'est sélectionnée, on applique à toutes.
            ' Sinon, on applique uniquement aux tables sélectionnées.
            If hasAnySelected AndAlso Not tbl.IsSelected Then Continue For
            Dim snappedX = CSng(Math.Round(tbl.Table.PositionX / gridSz) * gridSz)
            Dim snappedY = CSng(Math.Round(tbl.Table.PositionY / gridSz) * gridSz)
            tbl.Table.PositionX = snappedX
            tbl.Table.PositionY = snappedY
        Next

        _project.IsDirty = True
        InvalidateAllPanels(_skControl, _miniMapControl)

    End Sub

    ''' <summary>
    ''' Pushes overlapping tables apart and then snaps them to the grid, using the same rule as grid
    ''' alignment: selected tables only, or all when none is selected.
    ''' </summary>
    Private Sub TsbAutoSpace_Click(sender As Object, e As EventArgs) Handles TsbAutoSpace.Click

        SaveUndoState(_project)

        Dim hasSelection As Boolean = False
        For Each tbl In Tables
            If tbl.IsSelected Then
                hasSelection = True
                Exit For
            End If
        Next

        'Recalcul des dimensions visuelles des tables sélectionnées (ou de toutes si aucune sélection) avant de tenter un espacement automatique
        For Each tbl In Tables
            If Not hasSelection OrElse tbl.IsSelected Then
                ' Layout is recalculated first so `VisualWidth` and `VisualHeight` reflect current
                ' content before overlaps are measured.
                tbl.RecalculateLayout()
            End If
        Next

        Dim GRID_SIZE As Single = BaseGridSize

        Dim MAX_PASSES As Integer = 5

        ' Up to five passes compare each pair once per pass (i < j); a push in one pass can create
        ' a new overlap that a later pass resolves.
        For pass As Integer = 1 To MAX_PASSES
            For i = 0 To Tables.Count - 1
                Dim t1 = Tables(i)
                If hasSelection AndAlso Not t1.IsSelected Then Continue For

                Dim r1 As New SKRect(
                    t1.Table.PositionX,
                    t1.Table.PositionY,
                    t1.Table.PositionX + t1.Table.VisualWidth,
                    t1.Table.PositionY + t1.Table.VisualHeight)

                For j = i + 1 To Tables.Count - 1
                    Dim t2 = Tables(j)
                    If hasSelection AndAlso Not t2.IsSelected Then Continue For

                    Dim r2 As New SKRect(
                        t2.Table.PositionX,
                        t2.Table.PositionY,
                        t2.Table.PositionX + t2.Table.VisualWidth,
                        t2.Table.PositionY + t2.Table.VisualHeight)

                    ' The copy is grown by one grid step on every side, which also admits pairs
                    ' that are close but not touching. Only a positive overlap on both axes
                    ' actually moves tables.
                    Dim r1Inflated As SKRect = r1
                    r1Inflated.Inflate(GRID_SIZE, GRID_SIZE)

                    If r1.IntersectsWith(r2) OrElse r1Inflated.IntersectsWith(r2) Then
                        Dim overlapX = Math.Min(r1.Right, r2.Right) - Math.Max(r1.Left, r2.Left)
                        Dim overlapY = Math.Min(r1.Bottom, r2.Bottom) - Math.Max(r1.Top, r2.Top)

                        If overlapX > 0 AndAlso overlapY > 0 Then
                            ' Horizontal push
                            If overlapX < overlapY Then
                                Dim push = (overlapX / 2.0F) + (GRID_SIZE / 2)

                                ' Centres decide direction: the table whose centre is further left
                                ' moves left. Equal centres take the Else branch.
                                If r1.MidX < r2.MidX Then
                                    t1.Table.PositionX -= push
                                    t2.Table.PositionX += push
                                Else
                                    t1.Table.PositionX += push
                                    t2.Table.PositionX -= push
                                End If

                            Else
                                Dim push = (overlapY / 2.0F) + (GRID_SIZE / 2)
                                ' Vertical push
                                If r1.MidY < r2.MidY Then
                                    t1.Table.PositionY -= push
                                    t2.Table.PositionY += push
                                Else
                                    t1.Table.PositionY += push
                                    t2.Table.PositionY -= push

                                End If
                            End If

                        End If
                    End If
                Next
            Next
        Next

        ' Align -----
        TsbAlignToGrid_Click(Nothing, Nothing)

        ' Relayout ----- Fin du post-processing : une dernière mise à jour visuelle après toutes les manipulations
        _project.IsDirty = True
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

End Class
