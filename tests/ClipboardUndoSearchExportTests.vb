Imports System.Windows.Forms
Imports QualeNia
Imports QualeNia.Ixdato.DatabaseDesigner.Core
Imports SkiaSharp

''' <summary>The designer's edit jobs: clipboard, undo/redo, search, and the PNG and HTML exports.
''' UndoStack, RedoStack and DesignerClipboard are shared: tests using them belong to this collection.</summary>
<Collection("DesignerStatics")>
Public Class ClipboardUndoSearchExportTests

    ''' <summary>A control holding customer → orders (related) and product, as OpenProject lays them out.</summary>
    Private Shared Function ControlWithShop() As MainControl
        ' customer is the only table given a comment, two columns and an index, so the search,
        ' HTML report and bounds tests all read their expected values from this table.
        Dim customer As New DbTable With {.Name = "customer", .PositionX = 100, .PositionY = 100}
        customer.Settings.Comment = "buyers of the shop"
        customer.Columns.Add(New DbColumn With {.Name = "id", .DataType = "INT", .IsPrimaryKey = True})
        customer.Columns.Add(New DbColumn With {.Name = "email", .DataType = "VARCHAR", .Length = 120})
        customer.Indexes.Add(New DbIndex With {.Name = "ux_email", .IndexType = IndexType.Unique, .Columns = New List(Of String) From {"email"}})
        Dim orders As New DbTable With {.Name = "orders", .PositionX = 500, .PositionY = 140}
        orders.Columns.Add(New DbColumn With {.Name = "customer_id", .DataType = "INT"})
        Dim ctl As New MainControl With {.Size = New Drawing.Size(1400, 900)}
        ' The list order is customer, orders, product, and the tests reach them by index in both
        ' _project.Tables and ctl.Tables, so this order must not change.
        ctl._project.Tables.AddRange({customer, orders, New DbTable With {.Name = "product", .PositionX = 100, .PositionY = 400}})
        ' The one relation runs from customer to orders; ToColumnIndex 0 points at customer_id,
        ' the only column orders has.
        ctl._project.Relations.Add(New DbRelation With {.FromTableId = customer.Id, .ToTableId = orders.Id, .ToColumnIndex = 0})
        ctl._project.Notes.Add(New DbNote With {.Text = "restock monthly"})
        ' The tables, relation and note are added straight to the model above, so the visual lists
        ' ctl.Tables and ctl.Notes are rebuilt here to match it before any handler runs.
        SubsAndFunctions.RebuildVisualState(ctl._project, ctl.Tables, ctl.Notes)
        ' Both stacks are shared by every test in the collection, so they are emptied here; the
        ' undo test then finds the cut as the only entry to undo.
        UndoStack.Clear()
        RedoStack.Clear()
        Return ctl
    End Function

    ''' <summary>
    ''' Runs a private toolbar handler by name with no sender and empty arguments, as a click on
    ''' that button would.
    ''' </summary>
    Private Shared Sub Click(ctl As MainControl, handler As String)
        ViewerTests.Invoke(ctl, handler, Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Rows in the side table list; the tests compare it with the model after each edit to check
    ''' the list is refreshed.
    ''' </summary>
    Private Shared Function Listed(ctl As MainControl) As Integer
        Return ViewerTests.Field(Of ListView)(ctl, "_LstTableList").Items.Count
    End Function

    <Fact>
    Public Sub PasteAndDuplicate_GiveNewIdsAndRelateTheCopies()
        Using ctl = ControlWithShop()
            Dim tables = ctl._project.Tables
            ' customer, orders and their relation are selected and product is not, so the copy
            ' holds two tables and one relation.
            ctl.Tables(0).IsSelected = True
            ctl.Tables(1).IsSelected = True
            ctl._project.Relations(0).IsSelected = True
            Click(ctl, "TsbCopy_Click")
            Click(ctl, "TsbPaste_Click")

            ' The 3 original tables plus 2 pasted give 5 distinct Ids, so each pasted copy gets a
            ' new Id instead of reusing the copied one.
            Assert.Equal(5, tables.Select(Function(t) t.Id).Distinct().Count())
            ' The pasted customer copy is at index 3; the original sits at 100,100, so 140,140 is
            ' an offset of 40 on each axis.
            Assert.Equal({140.0F, 140.0F}, {tables(3).PositionX, tables(3).PositionY})
            Dim pasted = ctl._project.Relations(1)
            ' The pasted relation is rewired to the pasted copies at indexes 3 and 4, not to the
            ' originals.
            Assert.Equal({tables(3).Id, tables(4).Id}, {pasted.FromTableId, pasted.ToTableId})
            Assert.Equal(5, Listed(ctl))

            ' The pasted copies stay selected: duplicating them relates the duplicates to each other.
            Click(ctl, "TsbDuplicate_Click")
            ' 5 tables before plus 2 duplicates give 7 distinct Ids.
            Assert.Equal(7, tables.Select(Function(t) t.Id).Distinct().Count())
            Dim duplicated = ctl._project.Relations(2)
            Assert.Equal({tables(5).Id, tables(6).Id}, {duplicated.FromTableId, duplicated.ToTableId})
            ' Only one relation touches the original customer or orders, so neither paste nor
            ' duplicate added links to the originals.
            Assert.Equal(1, ctl._project.Relations.Where(Function(r) r.FromTableId = tables(0).Id OrElse r.ToTableId = tables(1).Id).Count())
            Assert.Equal(7, Listed(ctl))
        End Using
    End Sub

    <Fact>
    Public Sub CtrlZ_RestoresTheModelBeforeACut_CtrlY_TheOneAfter()
        Using ctl = ControlWithShop()
            ' The collapsed label is set before the cut, so undo is checked for restoring the
            ' relation's properties as well as the relation itself.
            ctl._project.Relations(0).IsLabelCollapsed = True
            ctl.Tables(1).IsSelected = True
            Click(ctl, "TsbCut_Click")
            Assert.Equal({"customer", "product"}, ctl._project.Tables.Select(Function(t) t.Name))
            ' Cutting orders also removed the relation that pointed at it.
            Assert.Empty(ctl._project.Relations)

            Assert.True(ctl.HandleShortcut(Keys.Control Or Keys.Z))
            Assert.Equal({"customer", "orders", "product"}, ctl._project.Tables.Select(Function(t) t.Name))
            Assert.True(Assert.Single(ctl._project.Relations).IsLabelCollapsed)
            Assert.Equal("restock monthly", Assert.Single(ctl._project.Notes).Text)
            ' The visual for orders wraps the very object in the restored model, so undo rebuilt
            ' the visuals from the model it brought back.
            Assert.Same(ctl._project.Tables(1), ctl.Tables.Single(Function(v) v.Table.Name = "orders").Table)
            Assert.Equal(3, Listed(ctl))

            ' Redo applies the cut again, and the side list follows it down to 2 rows.
            Assert.True(ctl.HandleShortcut(Keys.Control Or Keys.Y))
            Assert.Equal({"customer", "product"}, ctl._project.Tables.Select(Function(t) t.Name))
            Assert.Equal(2, Listed(ctl))
        End Using
    End Sub

    <Fact>
    Public Sub SearchOnEnter_FindsATableByItsComment_AndChoosingItCentresIt()
        Using ctl = ControlWithShop()
            ' The control is created before the search runs; the centring checks below read the
            ' canvas size.
            ctl.CreateControl()
            ' The query is upper case and the comment lower case, so the search is expected to
            ' ignore case.
            ViewerTests.Field(Of ToolStripTextBox)(ctl, "_TxtSearch").Text = "BUYERS"
            ViewerTests.Invoke(ctl, "TxtSearch_KeyUp", Nothing, New KeyEventArgs(Keys.Return))

            Dim hit = ViewerTests.Field(Of ListView)(ctl, "_LstSearch").Items.Cast(Of ListViewItem).Single()
            Assert.Equal("Table", hit.Text)
            ' A table hit shows the name followed by its comment in parentheses, which is also how
            ' the match on the comment is shown.
            Assert.Equal("customer (buyers of the shop)", hit.SubItems(1).Text)
            Dim canvas = ViewerTests.Field(Of Control)(ctl, "_skControl")
            Dim t = ctl._project.Tables(0)
            ' Screen x of the table centre is Offset.X + (PositionX + VisualWidth / 2) * Zoom;
            ' after choosing the hit it must equal half the canvas width, to one decimal place.
            Assert.Equal(canvas.Width / 2.0F, ctl.Offset.X + (t.PositionX + t.VisualWidth / 2.0F) * ctl.Zoom, 1)
            Assert.Equal(canvas.Height / 2.0F, ctl.Offset.Y + (t.PositionY + t.VisualHeight / 2.0F) * ctl.Zoom, 1)
        End Using
    End Sub

    <Fact>
    Public Sub HtmlReport_HoldsEachTablesOptionsCommentColumnsAndIndexes()
        Dim html As String
        Using ctl = ControlWithShop()
            ' The comment holds < and & so the report is checked for escaping the text it writes
            ' into cells.
            ctl._project.Tables(0).Columns(1).Comments = "a < b & c"
            html = ctl._project.GenerateHtmlReport()
        End Using
        ' The expected cells are joined with Environment.NewLine, matching the line breaks the
        ' report writes on the platform the test runs on.
        Dim nl = Environment.NewLine
        ' The fixture sets no engine, so InnoDB here comes from a default rather than from the
        ' test data.
        Assert.Contains("<b>Engine:</b> InnoDB", html)
        Assert.Contains("<b>Comment:</b> buyers of the shop", html)
        Assert.Contains("<td>email</td>" & nl & "<td>VARCHAR</td>" & nl & "<td>120</td>", html)
        Assert.Contains("<td>ux_email</td>" & nl & "<td>Unique</td>" & nl & "<td>email</td>", html)
        ' < comes out as &lt; and & as &amp;.
        Assert.Contains("<td>a &lt; b &amp; c</td>", html)
    End Sub

    <Fact>
    Public Sub ImageExport_BoundsHoldTheModel_RenderDrawsItsTables()
        Using ctl = ControlWithShop()
            Dim bounds = SubsAndFunctions.GetModelBounds(ctl.Tables, ctl._project)
            ' Left and top come from customer at 100,100, the right edge from orders at 500 plus
            ' its width, and the bottom from product at 400 plus its height.
            Assert.Equal(New SKRect(100, 100, 500 + ctl.Tables(1).Table.VisualWidth, 400 + ctl.Tables(2).Table.VisualHeight), bounds)
            ' The bitmap is 600 square and the checks sample model coordinates directly, so the
            ' render is expected to draw tables at their own positions with no shift.
            Using bitmap As New SKBitmap(600, 600), canvas As New SKCanvas(bitmap)
                ' A known background colour lets any pixel still equal to it count as not drawn.
                canvas.Clear(New SKColor(30, 30, 30))
                SubsAndFunctions.RenderFullModel(canvas, ctl._project, ctl.Tables)
                ' The first table's header is drawn at its position, the space left of it stays empty.
                Assert.NotEqual(New SKColor(30, 30, 30), bitmap.GetPixel(100 + CInt(ctl.Tables(0).Table.VisualWidth / 2), 110))
                ' x = 50 lies left of both tables that start at x = 100, so nothing is drawn
                ' there.
                Assert.Equal(New SKColor(30, 30, 30), bitmap.GetPixel(50, 110))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SearchBoxKeepsItsKeys_TheCanvasStillTakesThem()
        ' The control sits in a shown form so the search box can really take focus, which the key
        ' routing depends on.
        Using host As New Form With {.Size = New Drawing.Size(1400, 900)}, ctl = ControlWithShop()
            host.Controls.Add(ctl)
            host.Show()
            Dim search = ViewerTests.Field(Of ToolStripTextBox)(ctl, "_TxtSearch")
            search.Focus()
            For Each key In {Keys.Delete, Keys.Control Or Keys.A, Keys.Control Or Keys.C, Keys.Control Or Keys.V}
                ' While the search box has focus, each shortcut returns False and is left for the
                ' text box.
                Assert.False(ctl.HandleShortcut(key))
            Next
            ' Delete with the search box focused removed no table.
            Assert.Equal(3, ctl._project.Tables.Count)
            ' A left click on the canvas at 5,5 moves the keys back to the canvas.
            ViewerTests.Invoke(ctl, "Canvas_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Assert.True(ctl.HandleShortcut(Keys.Control Or Keys.A))
            Assert.All(ctl.Tables, Sub(t) Assert.True(t.IsSelected))
        End Using
    End Sub

End Class
