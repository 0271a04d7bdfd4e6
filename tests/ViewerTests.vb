Imports System.Reflection
Imports TalbeFen
Imports TalbeFen.Ixdato.DatabaseDesigner.Core

''' <summary>The viewer's start job: FrmMain opens a saved project through MainControl.OpenProject.</summary>
Public Class ViewerTests

    ''' <summary>
    ''' Reads an instance field, public or not, and casts it to T. GetField returns Nothing for a
    ''' wrong name, which makes GetValue fail.
    ''' </summary>
    Friend Shared Function Field(Of T)(owner As Object, name As String) As T
        Return CType(owner.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(owner), T)
    End Function

    ''' <summary>Calls a private method, such as an event handler, the way its event would.</summary>
    Friend Shared Function Invoke(owner As Object, name As String, ParamArray args As Object()) As Object
        ' Only non-public instance methods are searched. For handlers, args are the sender and the
        ' event arguments in that order.
        Return owner.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(owner, args)
    End Function

    ''' <summary>
    ''' Builds and saves a two-table project to a unique temp file and returns its path. Only
    ''' customer is placed in the zone. The one relation links customer column 0 (id) to order
    ''' column 1 (customer_id), and a note sits below the tables.
    ''' </summary>
    Private Shared Function SavedProject() As String
        Dim zone As New DbZone With {.Name = "Sales", .Color = SkiaSharp.SKColors.OrangeRed}
        Dim customer As New DbTable With {.Name = "customer", .PositionX = 100, .PositionY = 100, .ZoneId = zone.Id}
        customer.Columns.Add(New DbColumn With {.Name = "id", .DataType = "INT", .IsPrimaryKey = True})
        Dim order As New DbTable With {.Name = "order", .PositionX = 500, .PositionY = 120}
        order.Columns.Add(New DbColumn With {.Name = "id", .DataType = "INT", .IsPrimaryKey = True})
        order.Columns.Add(New DbColumn With {.Name = "customer_id", .DataType = "INT"})
        Dim project As New DbProject With {.Name = "shop"}
        project.Tables.AddRange({customer, order})
        project.Zones.Add(zone)
        project.Relations.Add(New DbRelation With {.FromTableId = customer.Id, .FromColumnIndex = 0,
                              .ToTableId = order.Id, .ToColumnIndex = 1, .FromColumn = "id", .ToColumn = "customer_id"})
        project.Notes.Add(New DbNote With {.X = 50, .Y = 400, .Text = "orders per customer"})
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".viktrdb")
        DbProjectIO.SaveProject(project, path)
        Return path
    End Function

    <Fact>
    Public Sub OpenProject_LaysOutTablesAndResolvesRelation()
        Using ctl As New MainControl()
            ' Opening builds the table visuals and notes from the file saved above.
            ctl.OpenProject(SavedProject())

            Assert.Equal("shop", ctl._project.Name)
            Dim tables = Field(Of List(Of DbTableVisual))(ctl, "Tables")
            Assert.Equal({"customer", "order"}, tables.Select(Function(t) t.Table.Name))
            ' Width and height are worked out during opening, as they were never set on the saved
            ' tables.
            Assert.All(tables, Sub(t) Assert.True(t.Table.VisualWidth > 0 AndAlso t.Table.VisualHeight > 0))
            Assert.Single(Field(Of List(Of DbNote))(ctl, "Notes"))
            Assert.Equal(ctl._project.Zones(0).Id, ctl._project.Tables(0).ZoneId)
            Dim path = BuildRelationPath(ctl._project.Relations(0), tables)
            Assert.NotNull(path)
            ' The relation path starts at the anchor of customer's column 0, the FromColumnIndex
            ' of the relation.
            Assert.Equal(tables(0).GetColumnAnchorPoint(0, False), path.Points.First())
        End Using
    End Sub

    <Fact>
    Public Sub ClickOnFlowNode_StartsDragAndKeepsTableSelection()
        Using ctl As New MainControl()
            ctl.OpenProject(SavedProject())
            ' The container sits below both tables. The node at (120, 620) lies inside it, well
            ' below customer at (100, 100).
            Dim container As New FlowContainer With {.X = 100, .Y = 580, .Width = 300, .Height = 200}
            container.Graphs.Add(New FlowGraph With {.Nodes = New List(Of FlowNode) From {New FlowNode With {.X = 120, .Y = 620}}})
            ctl._project.FlowContainers.Add(container)
            ' The first press and release at (110, 105) fall inside customer and select it. The
            ' last press at (190, 650) falls inside the container.
            For Each press In {("Canvas_MouseDown", 110, 105), ("Canvas_MouseUp", 110, 105), ("Canvas_MouseDown", 190, 650)}
                Invoke(ctl, press.Item1, Nothing, New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, press.Item2, press.Item3, 0))
            Next
            ' The press on the flow area starts a selection drag, not a rubber-band selection, and
            ' customer stays selected.
            Assert.True(Field(Of List(Of DbTableVisual))(ctl, "Tables").Single(Function(t) t.Table.Name = "customer").IsSelected)
            Assert.False(Field(Of Boolean)(ctl, "IsSelecting"))
            Assert.True(Field(Of Boolean)(ctl, "IsDraggingSelection"))
        End Using
    End Sub

    <Fact>
    Public Sub OpenProject_RejectsMissingAndNullFiles()
        Dim missing = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".viktrdb")
        ' A missing path throws FileNotFoundException instead of returning Nothing.
        Assert.Throws(Of FileNotFoundException)(Sub() DbProjectIO.OpenProject(missing))
        File.WriteAllText(missing, "null")
        ' A file holding only JSON null throws InvalidDataException, so callers never receive a
        ' Nothing project.
        Assert.Throws(Of InvalidDataException)(Sub() DbProjectIO.OpenProject(missing))
    End Sub

    <Fact>
    Public Sub OpenProject_ReadsColorWrittenAsUnsignedArgbNumber()
        Dim saved = SavedProject()
        Dim json = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(saved))
        ' The zone's color is rewritten as an unsigned ARGB number, which is the form older files
        ' may hold. Reading it must give back the same OrangeRed.
        json("Zones")(0)("Color") = &HFFFF4500UI
        File.WriteAllText(saved, json.ToString())
        Assert.Equal(SkiaSharp.SKColors.OrangeRed, DbProjectIO.OpenProject(saved).Zones(0).Color)
    End Sub

End Class
