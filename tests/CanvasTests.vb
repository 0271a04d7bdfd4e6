Imports System.Windows.Forms
Imports QualeNia
Imports QualeNia.Ixdato.DatabaseDesigner.Core
Imports SkiaSharp

''' <summary>The designer's canvas jobs, driven through MainControl's own mouse, key, menu and toolbar
''' handlers. Until a job changes the view, Zoom is 1 and Offset 0, so event points are world points.
''' The handlers push onto the shared UndoStack, hence the collection.</summary>
<Collection("DesignerStatics")>
Public Class CanvasTests

    ''' <summary>customer(id PK, name) at (100,100), orders(id PK, customer_id) at (500,130),
    ''' product(id PK) at (100,400); zone Sales; customer → orders.</summary>
    Private Shared Function Shop(Optional related As Boolean = True) As MainControl
        Dim ctl As New MainControl With {.Size = New Drawing.Size(1400, 900)}
        Dim p = ctl._project
        ' Each tuple is the name, X, Y and the second column's name. Product has Nothing there and
        ' so gets only its id column, which is why orders' customer_id is column index 1.
        For Each t In {("customer", 100, 100, "name"), ("orders", 500, 130, "customer_id"), ("product", 100, 400, Nothing)}
            Dim table As New DbTable With {.Name = t.Item1, .PositionX = t.Item2, .PositionY = t.Item3}
            table.Columns.Add(New DbColumn With {.Name = "id", .DataType = "INT", .IsPrimaryKey = True})
            If t.Item4 IsNot Nothing Then table.Columns.Add(New DbColumn With {.Name = t.Item4, .DataType = "INT"})
            p.Tables.Add(table)
        Next
        p.Zones.Add(New DbZone With {.Name = "Sales", .Color = SKColors.OrangeRed})
        ' The relation runs from customer's column 0 (id) to orders' column 1 (customer_id). Tests
        ' that need a free link pass related:=False.
        If related Then p.Relations.Add(New DbRelation With {.FromTableId = p.Tables(0).Id, .ToTableId = p.Tables(1).Id, .FromColumnIndex = 0, .ToColumnIndex = 1})
        ' The project was filled directly rather than through MainControl, so the tests' reads of
        ' ctl.Tables, ctl.Notes and the list items depend on these rebuilds.
        SubsAndFunctions.RebuildVisualState(p, ctl.Tables, ctl.Notes)
        SubsAndFunctions.RebuildTablesList(ViewerTests.Field(Of ListView)(ctl, "_LstTableList"), p)
        SubsAndFunctions.RebuildZonesList(ViewerTests.Field(Of ListView)(ctl, "_LstZoneList"), p)
        Return ctl
    End Function

    ''' <summary>
    ''' Handlers are reached by their string name through ViewerTests.Invoke. A renamed handler
    ''' therefore fails here at run time, not at compile time.
    ''' </summary>
    Private Shared Sub Run(ctl As MainControl, name As String, ParamArray args() As Object)
        ViewerTests.Invoke(ctl, name, args)
    End Sub

    Private Shared Sub Mouse(ctl As MainControl, handler As String, x As Single, y As Single, Optional button As MouseButtons = MouseButtons.Left)
        ' Sender is Nothing and clicks is 1. CInt rounds each coordinate to the nearest whole
        ' pixel, so fractional targets such as a path midpoint or a flow anchor land within half a
        ' pixel.
        Run(ctl, "Canvas_" & handler, Nothing, New MouseEventArgs(button, 1, CInt(x), CInt(y), 0))
    End Sub

    ''' <summary>
    ''' Only one MouseMove is sent, so the handlers see a single jump from start to end. For
    ''' example, a drag from (110,105) to (150,165) moves by (40,60).
    ''' </summary>
    Private Shared Sub Drag(ctl As MainControl, x1 As Single, y1 As Single, x2 As Single, y2 As Single)
        Mouse(ctl, "MouseDown", x1, y1)
        Mouse(ctl, "MouseMove", x2, y2)
        Mouse(ctl, "MouseUp", x2, y2)
    End Sub

    ''' <summary>Right-clicks at (x, y) and runs the opened canvas menu's item named text.</summary>
    Private Shared Sub Menu(ctl As MainControl, x As Single, y As Single, text As String)
        Mouse(ctl, "MouseDown", x, y, MouseButtons.Right)
        ' The right-button press is expected to fill _menu for that point. The item's Action is
        ' then run directly without the menu being shown, and First throws if no item has that
        ' text.
        ViewerTests.Field(Of CanvasContextMenu)(ctl, "_menu").Items.First(Function(i) i.Text = text).Action.Invoke()
    End Sub

    Private Shared Function Canvas(ctl As MainControl) As Control
        Return ViewerTests.Field(Of Control)(ctl, "_skControl")
    End Function

    ''' <summary>How often the canvas is invalidated while act runs.</summary>
    Private Shared Function Repaints(ctl As MainControl, act As Action) As Integer
        ' Counts Invalidated events raised by the canvas control. The handler is removed
        ' afterwards, so counting stops when act returns.
        Dim count = 0
        Dim counter As InvalidateEventHandler = Sub() count += 1
        AddHandler Canvas(ctl).Invalidated, counter
        act()
        RemoveHandler Canvas(ctl).Invalidated, counter
        Return count
    End Function

    ''' <summary>The world point is drawn at the canvas centre.</summary>
    Private Shared Sub AssertCentred(ctl As MainControl, x As Single, y As Single)
        ' Screen position is world times Zoom plus Offset on each axis. Precision 1 compares to
        ' one decimal place, which leaves room for float rounding in the centring.
        Assert.Equal(Canvas(ctl).Width / 2.0F, x * ctl.Zoom + ctl.Offset.X, 1)
        Assert.Equal(Canvas(ctl).Height / 2.0F, y * ctl.Zoom + ctl.Offset.Y, 1)
    End Sub

    <Fact>
    Public Sub Tables_RubberBandThenHeaderDragMovesTheGroup_InvertAndDeleteRemoveTheRest()
        Using ctl = Shop()
            Dim t = ctl._project.Tables
            ' The band from (50,50) to (300,500) reaches customer at (100,100) and product at
            ' (100,400). It stops left of orders, which starts at x 500.
            Drag(ctl, 50, 50, 300, 500)
            Assert.Equal({True, False, True}, ctl.Tables.Select(Function(v) v.IsSelected))

            ' The press at (110,105) is on customer's header, and the drag moves every selected
            ' table by (40,60): customer to (140,160), product to (140,460), orders unchanged.
            Drag(ctl, 110, 105, 150, 165)
            Assert.Equal({140.0F, 160.0F, 500.0F, 130.0F, 140.0F, 460.0F}, {t(0).PositionX, t(0).PositionY, t(1).PositionX, t(1).PositionY, t(2).PositionX, t(2).PositionY})

            Assert.True(ctl.HandleShortcut(Keys.Control Or Keys.I))
            Assert.Equal({"orders"}, ctl.Tables.Where(Function(v) v.IsSelected).Select(Function(v) v.Table.Name))
            Assert.True(ctl.HandleShortcut(Keys.Delete))
            Assert.Equal({"customer", "product"}, t.Select(Function(x) x.Name))
            Assert.Equal(2, ctl.Tables.Count)
            Assert.Empty(ctl._project.Relations)
        End Using
    End Sub

    <Fact>
    Public Sub Relation_PortThenRowLinksTheColumns_WaypointAddedAndDeletedAlone()
        Using ctl = Shop(related:=False)
            Dim customer = ctl.Tables(0).Table
            ' This point, 5 inside customer's right edge and 41 below its top, is the port for
            ' customer's column 0 (id).
            Dim port = New SKPoint(customer.PositionX + customer.VisualWidth - 5, customer.PositionY + 41)
            Mouse(ctl, "MouseDown", port.X, port.Y)
            ' A second MouseDown, not a drag, finishes the link. At y 191 (130 + 28 + 22 + 11) it
            ' lands in orders' customer_id row, as the asserted column indexes show.
            Mouse(ctl, "MouseDown", 520, 130 + 28 + 22 + 11)
            Dim rel = Assert.Single(ctl._project.Relations)
            Assert.Equal({"id", "customer_id"}, {rel.FromColumn, rel.ToColumn})
            Assert.Equal({customer.Id, ctl._project.Tables(1).Id}, {rel.FromTableId, rel.ToTableId})
            Assert.Equal({0, 1}, {rel.FromColumnIndex, rel.ToColumnIndex})

            ' A primary-key row is no target: the link ends without a relation.
            Mouse(ctl, "MouseDown", port.X, port.Y)
            ' Here 130 + 28 + 11 lands on orders' id row, one 22-unit row above the customer_id
            ' target used before.
            Mouse(ctl, "MouseDown", 520, 130 + 28 + 11)
            Assert.Single(ctl._project.Relations)
            Assert.False(ctl.IsCreatingRelation)

            Dim middle As SKPoint
            ' The point halfway along the built path lies on the drawn line wherever its bends
            ' fall. HitTestRelation confirms this before the double-click adds a waypoint there.
            Using path = SubsAndFunctions.BuildRelationPath(rel, ctl.Tables), measure As New SKPathMeasure(path)
                middle = measure.GetPosition(measure.Length / 2)
            End Using
            Assert.True(SubsAndFunctions.HitTestRelation(rel, middle, ctl.Tables))
            Mouse(ctl, "MouseDoubleClick", middle.X, middle.Y)
            Dim wp = Assert.Single(rel.Waypoints)
            ' Pressing and releasing on the waypoint selects it. The following Delete then removes
            ' only that waypoint and leaves the same relation object in place.
            Mouse(ctl, "MouseDown", wp.Position.X, wp.Position.Y)
            Mouse(ctl, "MouseUp", wp.Position.X, wp.Position.Y)
            Assert.True(ctl.HandleShortcut(Keys.Delete))
            Assert.Empty(rel.Waypoints)
            Assert.Same(rel, Assert.Single(ctl._project.Relations))
        End Using
    End Sub

    <Fact>
    Public Sub Zone_AssignedFromGizmoMenu_FocusFramesItsTables_RemovalClearsZoneId()
        Using ctl = Shop()
            Dim zone = ctl._project.Zones(0)
            ' The first two views are customer and orders. Choosing Sales from each one's zone
            ' menu sets that table's ZoneId, while product keeps Nothing.
            For Each v In ctl.Tables.Take(2)
                Run(ctl, "ShowZoneMenu", v, Drawing.Point.Empty)
                ViewerTests.Field(Of CanvasContextMenu)(ctl, "_menu").Items.First(Function(i) i.Text = "Sales").Action.Invoke()
            Next
            Assert.Equal(New Guid?() {zone.Id, zone.Id, Nothing}, ctl._project.Tables.Select(Function(t) t.ZoneId))

            ' The Zones tab is opened, as a user does to reach the list.
            CallByName(ViewerTests.Field(Of Control)(ctl, "_KryptonNavigator1"), "SelectedIndex", CallType.Let, 1)
            ' Handles are created before the list selection is set and the click handler reads it.
            ctl.CreateControl()
            Dim zones = ViewerTests.Field(Of ListView)(ctl, "_LstZoneList")
            zones.Items(0).Selected = True
            Run(ctl, "LstZoneList_MouseClick", Nothing, Nothing)
            Dim orders = ctl._project.Tables(1)
            ' The expected frame runs from customer's (100,100) to orders' far corner, padded by
            ' 80 on each side. Zoom is the smaller of the width and height fits, capped at 2, and
            ' the frame's middle sits at the canvas centre.
            Dim bounds As New SKRect(100 - 80, 100 - 80, orders.PositionX + orders.VisualWidth + 80, 130 + orders.VisualHeight + 80)
            Assert.Equal(Math.Min(2.0F, Math.Min(Canvas(ctl).Width / bounds.Width, Canvas(ctl).Height / bounds.Height)), ctl.Zoom, 3)
            AssertCentred(ctl, bounds.MidX, bounds.MidY)

            ' Taking customer out of the zone leaves orders in it. Removing the zone, which is
            ' still selected in the list, must then clear orders' ZoneId and empty the list.
            Run(ctl, "ShowZoneMenu", ctl.Tables(0), Drawing.Point.Empty)
            ViewerTests.Field(Of CanvasContextMenu)(ctl, "_menu").Items.First(Function(i) i.Text = "Remove Table from Zone").Action.Invoke()
            Assert.Null(ctl._project.Tables(0).ZoneId)
            Run(ctl, "TsbRemoveZone_Click", Nothing, EventArgs.Empty)
            Assert.Empty(ctl._project.Zones)
            Assert.Null(orders.ZoneId)
            Assert.Equal(0, zones.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ZoneArea_DrawnMovedAndCutInItsOwnPlace()
        Using ctl = Shop()
            ctl.CreateControl()
            ' The right-click at (900,300) is on empty canvas. Zone Area makes the next drag draw
            ' the area, and SKRect takes left, top, right, bottom.
            Menu(ctl, 900, 300, "Zone Area")
            Drag(ctl, 600, 500, 800, 640)
            Dim area = Assert.Single(ctl._project.ZoneAreas)
            Assert.Equal(New SKRect(600, 500, 800, 640), area.BaseRect)
            Assert.True(ctl._project.IsDirty)

            ' Moving the zone, and dragging out a cut, repaint the canvas as the mouse goes.
            Mouse(ctl, "MouseDown", 650, 510)
            Assert.True(Repaints(ctl, Sub() Mouse(ctl, "MouseMove", 690, 550)) > 0)
            Mouse(ctl, "MouseUp", 690, 550)
            ' The (40,40) move goes into Position. IsSelecting being False shows that the press
            ' inside the area did not start a rubber band.
            Assert.Equal(New SKPoint(40, 40), area.Position)
            Assert.False(ctl.IsSelecting)

            ' Cut Zone snaps the zone to the grid; the cut, drawn in world space, is kept local to Position.
            Menu(ctl, 650, 550, "Cut Zone")
            Mouse(ctl, "MouseDown", 760, 600)
            Assert.True(Repaints(ctl, Sub() Mouse(ctl, "MouseMove", 880, 720)) > 0)
            Mouse(ctl, "MouseUp", 880, 720)
            ' Of BaseRect's edges only the top, 500, is not a multiple of 40, and it ends at 480.
            ' Position stays (40,40), so the cut drawn from (760,600) to (880,720) is stored as
            ' (720,560) to (840,680).
            Assert.Equal(New SKRect(600, 480, 800, 640), area.BaseRect)
            Assert.Equal(New SKRect(720, 560, 840, 680), Assert.Single(area.SubtractRects))

            ' Escape leaves Zone Area mode before anything is drawn.
            Menu(ctl, 900, 300, "Zone Area")
            ' HandleShortcut returns True when it uses the key. After Escape, the drag in empty
            ' space adds no second area.
            Assert.True(ctl.HandleShortcut(Keys.Escape))
            Drag(ctl, 1000, 100, 1100, 200)
            Assert.Single(ctl._project.ZoneAreas)
        End Using
    End Sub

    <Fact>
    Public Sub Note_EditorFramesTheNoteAndKeepsItsKeys_DeleteRemovesItFromTheProject()
        Using ctl = Shop()
            ' Unlike Zone Area, Note needs no drag: the menu item alone adds the note, and
            ' ctl.Notes holds the same object as the project.
            Menu(ctl, 900, 300, "Note")
            Dim note = Assert.Single(ctl._project.Notes)
            Assert.Same(note, Assert.Single(ctl.Notes))

            ' A zone box sets the note's zone; Ctrl+Z gives the note back without it.
            Mouse(ctl, "MouseDown", note.X + 10, note.Y + 6)
            Mouse(ctl, "MouseUp", note.X + 10, note.Y + 6)
            Assert.Equal(ctl._project.Zones(0).Id, note.ZoneId)
            Assert.True(ctl.HandleShortcut(Keys.Control Or Keys.Z))
            ' The note is fetched again after the undo, so the following checks read the object
            ' the project now holds rather than the old reference.
            note = Assert.Single(ctl._project.Notes)
            Assert.Null(note.ZoneId)

            ' At Zoom 1, (950,380) lies on the note. The double-click opens its editor, sets Zoom
            ' to 1.5 and centres the note's middle.
            Mouse(ctl, "MouseDoubleClick", 950, 380)
            Assert.Equal(1.5F, ctl.Zoom)
            AssertCentred(ctl, note.X + note.Width / 2, note.Y + note.Height / 2)

            ' While the editor is open, Delete and Escape are its own: Escape cancels the edit.
            Assert.False(ctl.HandleShortcut(Keys.Delete))
            Assert.Single(ctl._project.Notes)
            Run(ctl, "NoteEditor_KeyDown", Nothing, New KeyEventArgs(Keys.Escape))
            Assert.Null(ViewerTests.Field(Of DbNote)(ctl, "_editingNote"))

            ' The view changed when the editor opened, so the world point (100,70) inside the note
            ' is turned into screen coordinates before the click.
            Dim p = SubsAndFunctions.WorldToScreen(New SKPoint(note.X + 100, note.Y + 70), ctl.Offset, ctl.Zoom)
            Mouse(ctl, "MouseDown", p.X, p.Y)
            Mouse(ctl, "MouseUp", p.X, p.Y)
            Assert.True(ctl.HandleShortcut(Keys.Delete))
            Assert.Empty(ctl.Notes)
            Assert.Empty(ctl._project.Notes)
        End Using
    End Sub

    <Fact>
    Public Sub Flow_DecisionSidesGiveFalseBottomGivesTrue_DoubleClickDeletesAConnection()
        Using ctl = Shop()
            ' Decision and Process are placed inside the Flow container made first, and become
            ' nodes 0 and 1 of its single graph.
            Menu(ctl, 100, 600, "Flow")
            Menu(ctl, 160, 700, "Decision")
            Menu(ctl, 340, 700, "Process")
            Dim graph = Assert.Single(Assert.Single(ctl._project.FlowContainers).Graphs)
            Dim decision = graph.Nodes(0), process = graph.Nodes(1)
            Assert.Equal({FlowNodeType.Decision, FlowNodeType.Process}, {decision.Type, process.Type})

            For Each sides In {(FlowAnchor.Right, FlowAnchor.Left), (FlowAnchor.Bottom, FlowAnchor.Bottom)}
                Dim a = SubsAndFunctions.GetFlowNodeAnchor(decision, sides.Item1)
                Dim b = SubsAndFunctions.GetFlowNodeAnchor(process, sides.Item2)
                ' Each connection is made by pressing on one anchor and releasing on the other
                ' with no move in between. Right → Left must give FalseBranch and Bottom → Bottom
                ' TrueBranch.
                Mouse(ctl, "MouseDown", a.X, a.Y)
                Mouse(ctl, "MouseUp", b.X, b.Y)
            Next
            Assert.Equal({"FalseBranch", "TrueBranch"}, graph.Connections.Select(Function(c) c.Decision.ToString()))
            Assert.True(graph.Connections.All(Function(c) c.FromNodeId = decision.Id AndAlso c.ToNodeId = process.Id))

            ' Six pixels right of the decision's Right anchor lies on the first connection, the
            ' FalseBranch one, so the double-click deletes it.
            Dim onLine = SubsAndFunctions.GetFlowNodeAnchor(decision, FlowAnchor.Right) + New SKPoint(6, 0)
            Assert.True(SubsAndFunctions.HitTestFlowConnection(graph.Connections(0), onLine, ctl._project))
            Mouse(ctl, "MouseDoubleClick", onLine.X, onLine.Y)
            Assert.Equal(DecisionType.TrueBranch, Assert.Single(graph.Connections).Decision)

            ' One Ctrl+Z brings the deleted connection back, the next one takes the second connection away.
            Dim connections = Function() ctl._project.FlowContainers(0).Graphs(0).Connections.Count
            Assert.True(ctl.HandleShortcut(Keys.Control Or Keys.Z))
            Assert.Equal(2, connections())
            Assert.True(ctl.HandleShortcut(Keys.Control Or Keys.Z))
            Assert.Equal(1, connections())
        End Using
    End Sub

    <Fact>
    Public Sub Layout_AlignTop_OrganizeByRelationLevel_AlignToGridSnapsTo40()
        Using ctl = Shop()
            Dim t = ctl._project.Tables
            ' Align Top acts on the selected customer (Y 100) and orders (Y 130), lining them up
            ' on customer's 100. Product stays at 400.
            ctl.Tables(0).IsSelected = True
            ctl.Tables(1).IsSelected = True
            Run(ctl, "ShowZoneMenu", ctl.Tables(0), Drawing.Point.Empty)
            ViewerTests.Field(Of CanvasContextMenu)(ctl, "_menu").Items.First(Function(i) i.Text = "Align Top").Action.Invoke()
            Assert.Equal({100.0F, 100.0F, 400.0F}, t.Select(Function(x) x.PositionY))
            Assert.True(ctl._project.IsDirty)
            Assert.True(ctl.HandleShortcut(Keys.Control Or Keys.Z))
            Assert.Equal({100.0F, 130.0F, 400.0F}, ctl._project.Tables.Select(Function(x) x.PositionY))
            Assert.True(ctl.HandleShortcut(Keys.Control Or Keys.Y))
            ' The tables are read from _project again after the undo and redo, rather than through
            ' the list taken earlier.
            t = ctl._project.Tables

            ' customer → orders: customer and product form column 0, orders column 1.
            Run(ctl, "TsbOrganizeModel_Click", Nothing, EventArgs.Empty)
            ' Column 0 starts at x 0, and column 1 starts after the wider of customer and product
            ' plus a gap of 140. In column 0, product sits below customer at customer's height
            ' plus 60.
            Dim column0 = Math.Max(t(0).VisualWidth, t(2).VisualWidth) + 140
            Assert.Equal({0.0F, column0, 0.0F}, t.Select(Function(x) x.PositionX))
            Assert.Equal({0.0F, 0.0F, t(0).VisualHeight + 60.0F}, t.Select(Function(x) x.PositionY))

            For Each v In ctl.Tables : v.IsSelected = False : Next
            ' With nothing selected, Align to Grid moves every table to the nearest multiple of
            ' 40. For example, 97 / 40 = 2.4 gives 80, and 222 / 40 = 5.55 gives 240.
            t(2).PositionX = 97 : t(2).PositionY = 222
            Run(ctl, "TsbAlignToGrid_Click", Nothing, EventArgs.Empty)
            Assert.Equal({80.0F, 240.0F}, {t(2).PositionX, t(2).PositionY})
            Assert.All(t, Sub(x) Assert.Equal(0, x.PositionX Mod 40))
        End Using
    End Sub

    <Fact>
    Public Sub OrganizeModel_LaysOutARelationCycle()
        Using ctl = Shop()
            Dim t = ctl._project.Tables
            ' Only the table ids are set on these two relations; they are there to close the
            ' cycle.
            ctl._project.Relations.Add(New DbRelation With {.FromTableId = t(1).Id, .ToTableId = t(2).Id})
            ctl._project.Relations.Add(New DbRelation With {.FromTableId = t(2).Id, .ToTableId = t(0).Id})
            ' customer → orders → product → customer: the passes stop after one per table.
            Dim levels = Threading.Tasks.Task.Run(Function() SubsAndFunctions.CalculateLevels(ctl._project))
            Assert.True(levels.Wait(10000))
            Assert.Equal({9, 7, 8}, t.Select(Function(x) levels.Result(x.Id)))
            Run(ctl, "TsbOrganizeModel_Click", Nothing, EventArgs.Empty)
            ' Columns follow ascending level: orders (7) at x 0, product (8) after orders' width
            ' plus 140, and customer (9) after both widths plus two gaps (280). Each column holds
            ' one table.
            Assert.Equal({t(1).VisualWidth + t(2).VisualWidth + 280, 0.0F, t(1).VisualWidth + 140}, t.Select(Function(x) x.PositionX))
        End Using
    End Sub

    <Fact>
    Public Sub Zone_AddedThroughItsDialog_AnEditKeepsItsId()
        Using ctl = Shop()
            ' FrmAddZone is the project's default form instance, so the same dialog object serves
            ' both the add here and the edit below.
            Dim dlg = QualeNia.My.MyProject.Forms.FrmAddZone
            DesignerFileTests.Answering(Sub() Run(ctl, "TsbAddZone_Click", Nothing, EventArgs.Empty),
                (dlg, Sub()
                          ' The spaces around the name are trimmed. No colour is picked, so the
                          ' new zone is expected to get (0,122,204).
                          dlg.TxtName.Text = " Billing "
                          dlg.CmdOk.PerformClick()
                      End Sub))
            ' The new zone is at index 1 because Sales, from Shop, is at index 0.
            Dim added = ctl._project.Zones(1)
            Assert.Equal("Billing", added.Name)
            Assert.Equal(New SKColor(0, 122, 204), added.Color)
            Assert.True(ctl._project.IsDirty)

            CallByName(ViewerTests.Field(Of Control)(ctl, "_KryptonNavigator1"), "SelectedIndex", CallType.Let, 1)
            ctl.CreateControl()
            Dim zones = ViewerTests.Field(Of ListView)(ctl, "_LstZoneList")
            zones.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Billing").Selected = True
            Dim shown As String = Nothing
            ' The reused dialog's picker redraws its SV square for the edited colour and releases the old one.
            Dim oldSquare = ViewerTests.Field(Of Drawing.Bitmap)(dlg.HsvColorPicker1, "_svBitmap")
            DesignerFileTests.Answering(Sub() Run(ctl, "LstZoneList_DoubleClick", Nothing, EventArgs.Empty),
                (dlg, Sub()
                          shown = dlg.TxtName.Text
                          dlg.TxtName.Text = "Invoices"
                          dlg.CmdOk.PerformClick()
                      End Sub))
            Assert.Equal("Billing", shown)
            ' Reading Width on a disposed Bitmap throws ArgumentException, which shows the old
            ' square was released.
            Assert.Throws(Of ArgumentException)(Function() oldSquare.Width)
            ' The unchanged Id together with the count of 2 shows that OK updated the zone in
            ' place instead of adding a new one.
            Assert.Equal({"Invoices", added.Id.ToString()}, {ctl._project.Zones(1).Name, ctl._project.Zones(1).Id.ToString()})
            Assert.Equal(2, ctl._project.Zones.Count)
        End Using
    End Sub

    <Fact>
    Public Sub View_WheelZoomsAboutThePointerWithinLimits_MiddleDragPans()
        Using ctl = Shop()
            ' Delta 120 is one wheel notch in. Before it Zoom is 1 and Offset 0, so the world
            ' point under (400,300) is (400,300), and it must stay under the pointer at Zoom 1.1.
            Run(ctl, "Canvas_MouseWheel", Nothing, New MouseEventArgs(MouseButtons.None, 0, 400, 300, 120))
            Assert.Equal(1.1F, ctl.Zoom, 4)
            Dim underPointer = SubsAndFunctions.ScreenToWorld(New SKPoint(400, 300), ctl.Offset, ctl.Zoom)
            Assert.Equal({400.0F, 300.0F}, {CSng(Math.Round(underPointer.X, 2)), CSng(Math.Round(underPointer.Y, 2))})
            ' Thirty notches out are more than enough to reach the lower limit, where Zoom holds
            ' at 0.2.
            For i = 1 To 30
                Run(ctl, "Canvas_MouseWheel", Nothing, New MouseEventArgs(MouseButtons.None, 0, 400, 300, -120))
            Next
            Assert.Equal(0.2F, ctl.Zoom)

            Dim before = ctl.Offset
            Mouse(ctl, "MouseDown", 100, 100, MouseButtons.Middle)
            Mouse(ctl, "MouseMove", 150, 130, MouseButtons.Middle)
            Mouse(ctl, "MouseUp", 150, 130, MouseButtons.Middle)
            ' Panning moves Offset by the screen delta, (50,30), regardless of the current Zoom of
            ' 0.2.
            Assert.Equal(New SKPoint(before.X + 50, before.Y + 30), ctl.Offset)
            Assert.False(ctl.IsPanning)
        End Using
    End Sub

End Class
