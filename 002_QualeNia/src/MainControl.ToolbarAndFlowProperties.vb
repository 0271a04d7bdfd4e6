' Toolbar, menu and property-panel handlers for a designer that edits database tables, relations,
' zones and flow nodes. Each handler changes the model in _project and, where needed, the visual
' wrappers in Tables, and the two lists must agree on which tables exist. Most edits call
' SaveUndoState before the first change, then set IsDirty, rebuild the side lists and finish with
' InvalidateAllPanels to repaint the canvas and minimap. Undo and redo swap whole project clones
' between two stacks and rebuild every view from the restored instance. Flow-node title and color
' edits save undo state when editing starts, not on every change.
Imports System.IO
Imports QualeNia.Ixdato.DatabaseDesigner.Core
Imports SkiaSharp
Imports SkiaSharp.Views.Desktop
Imports Newtonsoft.Json
Imports Krypton.Toolkit
Imports Krypton.Navigator
Imports EasyScintilla.Settings
Imports QualeNia.SubsAndFunctions
Imports SkiaSharp.Views.Desktop.Common
Imports System.ComponentModel

Partial Public Class MainControl
    Inherits System.Windows.Forms.UserControl

#Region "Variable Declaration"

#End Region

#Region "ToolBar"

#Region "Model"
    ''' <summary>
    ''' Holding Shift while clicking Save turns it into Save As.
    ''' </summary>
    Private Sub TsbSave_Click(sender As Object, e As EventArgs) Handles TsbSave.Click
        If My.Computer.Keyboard.ShiftKeyDown Then
            SaveProjectAs()
        Else
            SaveProject()
        End If
    End Sub

    ''' <summary>
    ''' The current project is cloned onto RedoStack before the pop so Redo can return to it. The
    ''' restored project is a different object graph, so the visuals, table list and interaction
    ''' state are rebuilt from it. The click is ignored when there is nothing to undo.
    ''' </summary>
    Private Sub TsbUndo_Click(sender As Object, e As EventArgs) Handles TsbUndo.Click
        If UndoStack.Count = 0 Then Return
        RedoStack.Push(_project.Clone())
        _project = UndoStack.Pop()
        RebuildVisualState(_project, Tables, Notes)
        RebuildTablesList(LstTableList, _project)
        ResetInteractionState()
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

    ''' <summary>
    ''' Mirror of Undo: the current state goes to UndoStack and the popped redo state becomes the
    ''' live project, followed by the same full rebuild.
    ''' </summary>
    Private Sub TsbRedo_Click(sender As Object, e As EventArgs) Handles TsbRedo.Click
        If RedoStack.Count = 0 Then Return
        UndoStack.Push(_project.Clone())
        _project = RedoStack.Pop()
        RebuildVisualState(_project, Tables, Notes)
        RebuildTablesList(LstTableList, _project)
        ResetInteractionState()
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

    Private Sub TsbShowHideGrid_Click(sender As Object, e As EventArgs) Handles TsbShowHideGrid.Click
        ' The button's checked state follows the flag so the toolbar shows whether the grid is
        ' drawn.
        _showGrid = Not _showGrid
        TsbShowHideGrid.Checked = _showGrid

        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

    Private Sub TsbSyncLog_Click(sender As Object, e As EventArgs) Handles TsbSyncLog.Click
        ' Collapsing or expanding the second panel of SplitLog shows or hides the log.
        SplitLog.Panel2Collapsed = Not SplitLog.Panel2Collapsed
    End Sub

    Private Sub TsbReverseEngeneering_Click(sender As Object, e As EventArgs) Handles TsbReverseEngeneering.Click
        ' Item1 of the connection test result is the success flag and Item2 the error text that is
        ' shown on failure.
        Dim connectionResult = _project.TestConnection()
        ' Holding Shift merges the loaded tables into the current model. Without Shift, the
        ' model's tables and relations are cleared first.
        Dim keepExisting As Boolean = My.Computer.Keyboard.ShiftKeyDown

        If Not connectionResult.Item1 Then
            My.Forms.FrmMsgBox.ShowMessage(Me, "Connection failed: " & connectionResult.Item2, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgDanger)
        Else
            Try
                Dim reverseEngineer As New DatabaseReverseEngineer(_project.ConnectionString, _project.DbName)
                ' Nothing or an empty list leaves the model untouched, because the clear below
                ' runs only after this check.
                Dim loadedTables As List(Of DbTable) = reverseEngineer.LoadDatabase()

                If loadedTables Is Nothing OrElse loadedTables.Count = 0 Then
                    My.Forms.FrmMsgBox.ShowMessage(Me, "No tables found in database.", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgInfo)
                    Return
                End If

                ' Only tables are added back from the database. When existing content is
                ' discarded, the relations list stays empty after this step.
                If Not keepExisting Then
                    _project.Tables.Clear()
                    _project.Relations.Clear()
                End If

                For Each t In loadedTables
                    _project.Tables.Add(t)
                Next

                Dim startX As Integer = 50
                Dim startY As Integer = 50

                ' tabelle esistenti: le nuove partono a destra del modello
                If _project.Tables.Count > loadedTables.Count Then
                    ' The count is larger only when earlier tables were kept. The scan covers
                    ' every table without a zone, including the newly loaded ones at their loaded
                    ' positions. For example, a rightmost edge at X 400 with width 200 gives
                    ' startX 720.
                    Dim maxRight As Single = 0

                    For Each t In _project.Tables
                        If t.ZoneId.HasValue Then Continue For

                        Dim rightEdge As Single = t.PositionX + t.VisualWidth
                        If rightEdge > maxRight Then maxRight = rightEdge
                    Next

                    startX = CInt(maxRight + 120)
                End If

                Dim x As Integer = startX
                Dim y As Integer = startY

                ' Every table without a zone is re-laid, old ones included, in steps of 350 that
                ' wrap once x passes 1200. From startX 50, rows hold X 50, 400, 750 and 1100, then
                ' the next row begins at Y 300. From startX 720, only 720 and 1070 fit before the
                ' wrap.
                For Each t In _project.Tables
                    If t.ZoneId.HasValue Then Continue For

                    t.PositionX = x
                    t.PositionY = y

                    x += 350
                    If x > 1200 Then
                        x = 50
                        y += 250
                    End If
                Next

                _project.IsDirty = True

                RebuildVisualState(_project, Tables, Notes)

                ' Layout is recalculated after the rebuild so each visual's size matches the
                ' columns that were just loaded.
                For Each tv In Tables
                    tv.RecalculateLayout()
                Next

                RebuildTablesList(LstTableList, _project)
                RebuildZonesList(LstZoneList, _project)
                InvalidateAllPanels(_skControl, _miniMapControl)

                My.Forms.FrmMsgBox.ShowMessage(Me, "Reverse engineering completed.", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgSuccess)
            Catch ex As Exception
                ' Any failure while loading or placing tables is shown in a message instead of
                ' propagating.
                My.Forms.FrmMsgBox.ShowMessage(Me, "Reverse engineering error: " & ex.Message, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgDanger)
            End Try
        End If
    End Sub
#End Region

#Region "Table"
    Private Sub TsbCreateTableFromSQL_Click(sender As Object, e As EventArgs) Handles TsbCreateTableFromSQL.Click
        Dim newTable As DbTable = My.Forms.FrmAddFrmSQL.ShowMe()
        ' Nothing means the SQL dialog was cancelled.
        If newTable Is Nothing Then Return

        Dim tv As New DbTableVisual(newTable)

        Dim modelCenter As SKPoint = GetModelCenter(Tables)
        ' Subtracting half the table's size places the table's center, not its corner, on the
        ' model center.
        newTable.PositionX = modelCenter.X - newTable.VisualWidth / 2.0
        newTable.PositionY = modelCenter.Y - newTable.VisualHeight / 2.0

        Tables.Add(tv)
        _project.Tables.Add(newTable)
        _project.IsDirty = True

        RebuildTablesList(LstTableList, _project)
        RebuildVisualState(_project, Tables, Notes)

        ' The view scrolls to the new table, and Flash draws attention to it.
        CenterOnTable(tv.Table, _skControl, Zoom, Offset)
        tv.Flash()

        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

    Private Sub TsbRemoveTable_Click(sender As Object, e As EventArgs) Handles TsbRemoveTable.Click
        If LstTableList.SelectedItems.Count = 0 Then Return

        SaveUndoState(_project)

        Dim selectedTableIds As New List(Of Guid)

        ' Each list item's Tag holds the Guid of its table.
        For Each item As ListViewItem In LstTableList.SelectedItems
            selectedTableIds.Add(CType(item.Tag, Guid))
        Next

        ' All three removal loops run backwards so RemoveAt never shifts an index that has not
        ' been visited yet.
        For i As Integer = _project.Tables.Count - 1 To 0 Step -1
            If selectedTableIds.Contains(_project.Tables(i).Id) Then
                _project.Tables.RemoveAt(i)
            End If
        Next

        ' Relations touching any removed table are dropped so none point at a missing table.
        For i As Integer = _project.Relations.Count - 1 To 0 Step -1
            Dim rel = _project.Relations(i)

            If selectedTableIds.Contains(rel.FromTableId) OrElse
               selectedTableIds.Contains(rel.ToTableId) Then

                _project.Relations.RemoveAt(i)
            End If
        Next

        ' The visual wrappers are pruned by the same ids to keep Tables in step with
        ' _project.Tables.
        For i As Integer = Tables.Count - 1 To 0 Step -1
            If selectedTableIds.Contains(Tables(i).Table.Id) Then
                Tables.RemoveAt(i)
            End If
        Next

        RebuildTablesList(LstTableList, _project)

        _project.IsDirty = True


        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

#End Region

#Region "Zone"
    Private Sub TsbRemoveZone_Click(sender As Object, e As EventArgs) Handles TsbRemoveZone.Click
        If LstZoneList.SelectedItems.Count = 0 Then Return

        ' Only the first selected zone is removed.
        Dim item As ListViewItem = LstZoneList.SelectedItems(0)
        Dim removeZoneId As Guid = CType(item.Tag, Guid)
        SaveUndoState(_project)

        ' 1) cerco la zona nel modello
        For i As Integer = _project.Zones.Count - 1 To 0 Step -1
            If _project.Zones(i).Id = removeZoneId Then
                _project.Zones.RemoveAt(i)
                Exit For
            End If
        Next

        ' 2) tolgo le tabelle da quella zona
        For Each t In _project.Tables
            ' Tables in the zone are kept and only detached from it. A table with no zone compares
            ' as Nothing here, which If treats as False.
            If t.ZoneId = removeZoneId Then t.ZoneId = Nothing
        Next

        ' 3) refresh UI + modello
        RebuildZonesList(LstZoneList, _project)
        _project.IsDirty = True

        ' 4) repaint canvas
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

#End Region

#Region "Edit"

    Private Sub TsbCopy_Click(sender As Object, e As EventArgs) Handles TsbCopy.Click
        ' The clipboard is replaced, not appended to, and holds clones so later edits to the model
        ' do not change it.
        DesignerClipboard.Clear()

        For Each tv In Tables
            If tv.IsSelected Then
                DesignerClipboard.Tables.Add(tv.Table.Clone())
            End If
        Next

        ' Selected relations are copied even when their tables are not. Paste later skips any
        ' relation whose ends were not both copied.
        For Each rel In _project.Relations
            If rel.IsSelected Then
                DesignerClipboard.Relations.Add(rel.Clone())
            End If
        Next
    End Sub

    Private Sub TsbCut_Click(sender As Object, e As EventArgs) Handles TsbCut.Click
        ' Undo is saved before the copy so that one undo restores everything the cut removes.
        SaveUndoState(_project)

        TsbCopy_Click(Nothing, Nothing)

        ' Selected relations go first, then every relation attached to a selected table, so none
        ' is left pointing at a removed table.
        For i As Integer = _project.Relations.Count - 1 To 0 Step -1
            If _project.Relations(i).IsSelected Then
                _project.Relations.RemoveAt(i)
            End If
        Next

        For i As Integer = Tables.Count - 1 To 0 Step -1
            If Tables(i).IsSelected Then

                Dim tableId = Tables(i).Table.Id

                For r As Integer = _project.Relations.Count - 1 To 0 Step -1
                    If _project.Relations(r).FromTableId = tableId OrElse
                   _project.Relations(r).ToTableId = tableId Then
                        _project.Relations.RemoveAt(r)
                    End If
                Next

                ' The table leaves the model and the visual list together to keep both in step.
                _project.Tables.Remove(Tables(i).Table)
                Tables.RemoveAt(i)

            End If
        Next

        _project.IsDirty = True
        RebuildTablesList(LstTableList, _project)
        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

    Private Sub TsbPaste_Click(sender As Object, e As EventArgs) Handles TsbPaste.Click
        If Not DesignerClipboard.HasData Then Return

        SaveUndoState(_project)

        Dim idMap As New Dictionary(Of Guid, Guid)

        ' The offset is applied to the clipboard's unchanged originals, so repeated pastes of the
        ' same clipboard land at the same spot.
        Dim pasteOffsetX As Single = BaseGridSize
        Dim pasteOffsetY As Single = BaseGridSize

        ' Clearing every selection first leaves the pasted items as the only selection.
        For Each tv In Tables
            tv.IsSelected = False
        Next

        For Each rel In _project.Relations
            rel.IsSelected = False
        Next

        For Each original In DesignerClipboard.Tables

            Dim clone = original.Clone()

            ' Clone keeps the Id, so the copy gets its own here; the map lets relations be
            ' retargeted below.
            clone.Id = Guid.NewGuid()
            idMap(original.Id) = clone.Id

            clone.PositionX += pasteOffsetX
            clone.PositionY += pasteOffsetY

            _project.Tables.Add(clone)

            Dim tv As New DbTableVisual(clone)
            tv.IsSelected = True
            ' Layout is computed now so the new visual has its size before the first paint.
            tv.RecalculateLayout()
            Tables.Add(tv)

        Next

        ' A relation is pasted only when both of its tables were pasted, and its ends are remapped
        ' to the new ids. If tables A and B are pasted, A→B becomes A'→B', while A→C is skipped.
        For Each rel In DesignerClipboard.Relations

            If idMap.ContainsKey(rel.FromTableId) AndAlso
           idMap.ContainsKey(rel.ToTableId) Then

                Dim clone = rel.Clone()

                clone.Id = Guid.NewGuid()
                clone.FromTableId = idMap(rel.FromTableId)
                clone.ToTableId = idMap(rel.ToTableId)
                clone.IsSelected = True

                _project.Relations.Add(clone)

            End If
        Next

        _project.IsDirty = True
        RebuildTablesList(LstTableList, _project)

        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

    Private Sub TsbDuplicate_Click(sender As Object, e As EventArgs) Handles TsbDuplicate.Click
        SaveUndoState(_project)

        ' The selection is captured before the deselect loop below clears it.
        Dim selectedTables As New List(Of DbTableVisual)

        For Each tv In Tables
            If tv.IsSelected Then
                selectedTables.Add(tv)
            End If
        Next

        If selectedTables.Count = 0 Then Return

        Dim idMap As New Dictionary(Of Guid, Guid)

        Dim pasteOffsetX As Single = 30
        Dim pasteOffsetY As Single = 30

        ' deseleziona tutto
        For Each tv In Tables
            tv.IsSelected = False
        Next

        For Each rel In _project.Relations
            rel.IsSelected = False
        Next

        ' ricrea tabelle
        For Each original In selectedTables

            ' Clone keeps the Id, so a fresh one is assigned and recorded for remapping relations.
            Dim clone = original.Table.Clone()

            clone.Id = Guid.NewGuid()
            idMap(original.Table.Id) = clone.Id

            clone.PositionX += pasteOffsetX
            clone.PositionY += pasteOffsetY

            _project.Tables.Add(clone)

            Dim tv As New DbTableVisual(clone)
            tv.IsSelected = True

            Tables.Add(tv)

        Next

        ' ricrea relazioni
        For Each rel In _project.Relations.ToArray

            If idMap.ContainsKey(rel.FromTableId) AndAlso
           idMap.ContainsKey(rel.ToTableId) Then

                Dim clone = rel.Clone()

                clone.Id = Guid.NewGuid()

                clone.FromTableId = idMap(rel.FromTableId)
                clone.ToTableId = idMap(rel.ToTableId)

                clone.IsSelected = True

                _project.Relations.Add(clone)

            End If
        Next

        _project.IsDirty = True
        RebuildTablesList(LstTableList, _project)

        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

#End Region

#Region "Select"
    Private Sub TsbSelectAll_Click(sender As Object, e As EventArgs) Handles TsbSelectAll.Click
        ' seleziona tutte le tabelle visual
        For Each tv In Tables
            tv.IsSelected = True
        Next

        ' seleziona tutte le relazioni
        For Each rel In _project.Relations
            rel.IsSelected = True

            ' Waypoints carry their own selection flag and are selected along with their relation.
            For Each w In rel.Waypoints
                w.IsSelected = True
            Next
        Next

        ' refresh pannello proprietà
        SelectedTable = SubsAndFunctions.GetSingleSelectedTable(Tables, LstTableList)
        SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

    Private Sub TsbSelectInvert_Click(sender As Object, e As EventArgs) Handles TsbSelectInvert.Click
        ' inverte selezione delle tabelle visual
        For Each tv In Tables
            ' Each flag is flipped on its own, so tables, relations and waypoints each swap their
            ' current state.
            tv.IsSelected = Not tv.IsSelected
        Next

        For Each rel In _project.Relations
            rel.IsSelected = Not rel.IsSelected

            For Each w In rel.Waypoints
                w.IsSelected = Not w.IsSelected
            Next
        Next

        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub
#End Region

#Region "Zoom"

    Private Sub TsbCenterModel_Click(sender As Object, e As EventArgs) Handles TsbCenterModel.Click
        If Tables.Count = 0 Then Return

        ' Layout is recalculated so the bounds reflect each table's current size.
        For Each t In Tables
            t.RecalculateLayout()
        Next

        Dim bounds = GetModelBounds(Tables, _project)

        Dim centerX = bounds.MidX
        Dim centerY = bounds.MidY

        Dim viewCenterX As Single = _skControl.Width / 2
        Dim viewCenterY As Single = _skControl.Height / 2

        ' The screen position is model × Zoom + Offset, so this puts the model center at the view
        ' center. For model center (500,300), Zoom 2 and an 800×600 view, Offset becomes
        ' (-600,-300), and 500×2−600 = 400.
        Offset = New SKPoint(viewCenterX - centerX * Zoom,
                         viewCenterY - centerY * Zoom)

        InvalidateAllPanels(_skControl, _miniMapControl)

    End Sub

#End Region

#Region "Design"

    Private Sub TsbOrganizeModel_Click(sender As Object, e As EventArgs) Handles TsbOrganizeModel.Click

        If Tables.Count = 0 Then Return

        SaveUndoState(_project)

        ' 1) ricalcola dimensioni tabelle
        For Each t In Tables
            t.RecalculateLayout()
        Next

        ' 2) calcola livello delle tabelle (foreign key)
        Dim levels = CalculateLevels(_project)

        Dim horizontalSpacing As Single = 140
        Dim verticalSpacing As Single = 60

        ' 3) raggruppa tabelle per livello
        Dim levelGroups As New Dictionary(Of Integer, List(Of DbTableVisual))

        For Each tv In Tables
            Dim lvl = levels(tv.Table.Id)

            If Not levelGroups.ContainsKey(lvl) Then
                levelGroups(lvl) = New List(Of DbTableVisual)
            End If

            levelGroups(lvl).Add(tv)
        Next

        ' 4) ordino i livelli
        Dim orderedLevels As New List(Of Integer)

        ' Dictionary key order is not sorted, so the levels are collected and sorted ascending to
        ' lay out columns from left to right.
        For Each k In levelGroups.Keys
            orderedLevels.Add(k)
        Next

        orderedLevels.Sort()

        Dim currentX As Single = 0

        ' 5) posiziona le tabelle
        For Each lvl In orderedLevels

            Dim levelTables = levelGroups(lvl)

            Dim currentY As Single = 0
            Dim maxWidth As Single = 0

            ' Each level forms a column: tables stack downward with a 60 gap, and the next column
            ' starts after the widest table plus 140. Widths 200 and 250 with heights 100 and 120
            ' give Y 0 and 160, and the next column starts at X 390.
            For Each tv In levelTables

                tv.Table.PositionX = currentX
                tv.Table.PositionY = currentY

                currentY += tv.Table.VisualHeight + verticalSpacing

                If tv.Table.VisualWidth > maxWidth Then
                    maxWidth = tv.Table.VisualWidth
                End If

            Next

            currentX += maxWidth + horizontalSpacing

        Next

        _project.IsDirty = True

        InvalidateAllPanels(_skControl, _miniMapControl)

    End Sub

#End Region

#End Region

#Region "Control Table List"
    Private Sub LstZoneList_MouseClick(sender As Object, e As MouseEventArgs) Handles LstZoneList.MouseClick
        If LstZoneList.SelectedItems.Count = 0 Then Return
        ' The first selected zone's Guid, taken from its Tag, tells FocusZone which zone to bring
        ' into view.
        Dim zoneId As Guid = CType(LstZoneList.SelectedItems(0).Tag, Guid)

        FocusZone(zoneId, Tables, _skControl, _miniMapControl, Zoom, Offset)

    End Sub

#End Region

#Region "MenuStrip"
    Private Sub CreateStandaloneViewerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateStandaloneViewerToolStripMenuItem.Click
        Using sfd As New SaveFileDialog()
            With sfd
                .Filter = "Executable File|*.exe"
                ' The default file name is the project file's name without its extension.
                .FileName = Path.GetFileNameWithoutExtension(_project.FilePath)

                If .ShowDialog() <> DialogResult.OK Then Return

                Try
                    ' The viewer is built from the saved project file plus the StandAlone and 7zip
                    ' folders under the application's startup path. Any failure is shown as an
                    ' export error.
                    StandaloneViewerExporter.CreateStandaloneViewer(_project.FilePath, Application.StartupPath & "\StandAlone", Application.StartupPath & "\7zip", .FileName, "TalbeFen.exe")
                Catch ex As Exception
                    My.Forms.FrmMsgBox.ShowMessage(Me, "Export error: " & ex.Message, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgDanger)
                End Try
            End With
        End Using
    End Sub

#End Region

#Region " PropertyGridToolStrip "

    ''' <summary>
    ''' With no selected flow node the fields are blanked. Otherwise the SKColor channels are copied
    ''' into a System.Drawing color in ARGB order.
    ''' </summary>
    Private Sub LoadFlowNodeProperties()
        Dim node As FlowNode = SubsAndFunctions.GetSelectedFlowNode(_project)

        If node Is Nothing Then
            TxtNodeText.Text = ""
            PicColorNode.BackColor = System.Drawing.Color.Transparent
        Else
            TxtNodeText.Text = node.Title
            PicColorNode.BackColor = System.Drawing.Color.FromArgb(node.BackColor.Alpha, node.BackColor.Red,
                                                                   node.BackColor.Green, node.BackColor.Blue)
        End If
    End Sub

    ''' <summary>
    ''' Undo state for this change is saved by HsvColorPicker1_BeforeColorChanged, which runs first.
    ''' </summary>
    Private Sub HsvColorPicker1_ColorChanged(sender As Object, e As EventArgs) Handles HsvColorPicker1.ColorChanged

        ' Retrieve the color selected by the user
        PicColorNode.BackColor = HsvColorPicker1.SelectedColor
        ' If no project or flow containers exist, exit the method
        If _project Is Nothing OrElse _project.FlowContainers Is Nothing Then Return

        ' Convert the System.Drawing.Color to SKColor with a fixed alpha of 180
        Dim selectedSkColor As New SKColor(PicColorNode.BackColor.R, PicColorNode.BackColor.G, PicColorNode.BackColor.B, 180)

        ' Loop through all FlowContainers and their FlowGraphs and FlowNodes
        For Each container As FlowContainer In _project.FlowContainers
            For Each graph In container.Graphs
                For Each node In graph.Nodes
                    ' Update the color only for selected FlowNodes or nodes of a selected container
                    If node.IsSelected = True OrElse container.IsSelected = True Then
                        node.BackColor = selectedSkColor ' Assign the new color

                        ' The node's layout is recomputed after every color change.
                        SubsAndFunctions.UpdateFlowNodeLayout(node, FontMenu)

                    End If
                Next
            Next
        Next

        ' Refresh the UI panels to reflect the updated color
        InvalidateAllPanels(_skControl, _miniMapControl)

    End Sub


    Private Sub TsbShowHideSearch_Click(sender As Object, e As EventArgs) Handles TsbShowHideSearch.Click
        LstSearch.Visible = Not LstSearch.Visible

    End Sub

    Private Sub TsbSearch_Click(sender As Object, e As EventArgs) Handles TsbSearch.Click
        ' The search runs over _project with the typed text and fills LstSearch with the results.
        RunSearch(TxtSearch.Text, _project, LstSearch)

    End Sub

    Private Sub TxtNodeText_TextChanged(sender As Object, e As EventArgs) Handles TxtNodeText.TextChanged
        ' Setting TxtNodeText.Text from LoadFlowNodeProperties also raises this handler, which
        ' then writes the same title back to the node.
        Dim node As FlowNode = SubsAndFunctions.GetSelectedFlowNode(_project)

        If node Is Nothing Then Return

        node.Title = TxtNodeText.Text
        SubsAndFunctions.UpdateFlowNodeLayout(node, FontMenu)

        InvalidateAllPanels(_skControl, _miniMapControl)

    End Sub

    Private Sub TxtNodeText_GotFocus(sender As Object, e As EventArgs) Handles TxtNodeText.GotFocus
        ' Undo is saved once when editing starts, so all the typing in one focus session undoes as
        ' a single step. The flag stays set until LostFocus.
        SubsAndFunctions.SaveUndoState(_project)
        _isPropertyFlowNodeTextEditing = True

    End Sub

    Private Sub HsvColorPicker1_BeforeColorChanged(sender As Object, e As EventArgs) Handles HsvColorPicker1.BeforeColorChanged
        SubsAndFunctions.SaveUndoState(_project)

    End Sub

    Private Sub TxtNodeText_LostFocus(sender As Object, e As EventArgs) Handles TxtNodeText.LostFocus
        _isPropertyFlowNodeTextEditing = False

    End Sub

    ''' <summary>
    ''' Clicking the swatch applies the picker's current color to the selected nodes, or to every
    ''' node of a selected container, in the same way as a color change.
    ''' </summary>
    Private Sub PicColorNode_Click(sender As Object, e As EventArgs) Handles PicColorNode.Click

        ' Retrieve the color selected by the user
        PicColorNode.BackColor = HsvColorPicker1.SelectedColor
        ' If no project or flow containers exist, exit the method
        If _project Is Nothing OrElse _project.FlowContainers Is Nothing Then Return

        ' Convert the System.Drawing.Color to SKColor with a fixed alpha of 180
        Dim selectedSkColor As New SKColor(PicColorNode.BackColor.R, PicColorNode.BackColor.G, PicColorNode.BackColor.B, 180)

        ' Loop through all FlowContainers and their FlowGraphs and FlowNodes
        For Each container As FlowContainer In _project.FlowContainers
            For Each graph In container.Graphs
                For Each node In graph.Nodes
                    ' Update the color only for selected FlowNodes or nodes of a selected container
                    If node.IsSelected = True OrElse container.IsSelected = True Then
                        node.BackColor = selectedSkColor ' Assign the new color

                        SubsAndFunctions.UpdateFlowNodeLayout(node, FontMenu)

                    End If
                Next
            Next
        Next

        InvalidateAllPanels(_skControl, _miniMapControl)

    End Sub

    Private Sub TxtContainerName_TextChanged(sender As Object, e As EventArgs) Handles TxtContainerName.TextChanged
        ' This is skipped while _loadingContainerUI is set, so filling the box from code neither
        ' renames the container nor marks the project dirty.
        If _loadingContainerUI Then Return
        If _activeFlowContainer Is Nothing Then Return

        ' Update just the name (no thumbnails)
        _activeFlowContainer.Name = TxtContainerName.Text
        _project.IsDirty = True

        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub

#End Region

End Class
