' Hosts the database designer canvas, painting every table visual under a pan-and-zoom transform
' and turning mouse input into selection, hover state and zone assignment. OnPaintSurface maps
' world coordinates to the control as (world + Offset) × Zoom, and ScreenToWorld inverts that so
' the mouse handlers hit-test tables in the same space. Tables and Zones are shared: each table
' draws against the zone list, and the zone menu writes a zone id into the table model. Handlers
' change visual flags or model values, then call Invalidate to request a repaint.
Imports SkiaSharp
Imports SkiaSharp.Views.Desktop
Imports QualeNia.Ixdato.DatabaseDesigner.Core

Public Class DbDesignerSurface
    Inherits SKControl

    ' ── Visual Objects ───────────────────────────────────────────────────────
    Public Property Tables As New List(Of DbTableVisual)
    Public Property Zones As New List(Of DbZone)

    ' ── View State ───────────────────────────────────────────────────────────
    Public Zoom As Single = 1.0F
    ''' <summary>
    ''' Offset, together with Zoom, defines the view; Offset is in world units because Translate
    ''' runs after Scale.
    ''' </summary>
    Public Offset As New SKPoint(0.0F, 0.0F)

    ' ── Paint ────────────────────────────────────────────────────────────────
    Protected Overrides Sub OnPaintSurface(e As SKPaintSurfaceEventArgs)
        Dim canvas As SKCanvas = e.Surface.Canvas

        With canvas
            ' Clear runs before Save and before any transform, so it fills the whole surface
            ' whatever the zoom.
            .Clear(SKColor.Parse("#1e1e1e"))
            .Save()

            ' HiDPI fix — explicit per-axis scale so the coordinate
            ' space always matches where HitTest points are sourced from.
            Dim scaleX As Single = e.Info.Width / CSng(Me.Width)
            Dim scaleY As Single = e.Info.Height / CSng(Me.Height)
            ' Scaling by surface pixels per control unit lets drawing use control units, the same
            ' units as the mouse e.X and e.Y.
            .Scale(scaleX, scaleY)

            ' Viewport transforms
            .Scale(Zoom)
            ' Because Scale comes first, a world point p lands at (p + Offset) × Zoom; Zoom 2 and
            ' Offset (10, 0) put world (5, 0) at control (30, 0).
            .Translate(Offset.X, Offset.Y)

            For Each tbl In Tables
                tbl.Draw(canvas, Zones)
            Next

            ' Restore undoes all three transforms, so they do not build up across paints.
            .Restore()
        End With
    End Sub

    ' ── Mouse Input ──────────────────────────────────────────────────────────

    Private Sub ShowZoneMenu(tableVisual As DbTableVisual, screenPoint As Point)
        Dim menu As New ContextMenuStrip()

        menu.Items.Add("Show DDL", Nothing, Sub() MessageBox.Show(tableVisual.Table.GenerateDDL()))
        menu.Items.Add(New ToolStripSeparator())

        ' "No zone" option to clear assignment
        menu.Items.Add("No zone", Nothing, Sub()
                                               tableVisual.Table.ZoneId = Nothing
                                               Me.Invalidate()
                                           End Sub)

        menu.Items.Add(New ToolStripSeparator())

        ' One item per registered zone — colour the item background to match zone colour
        For Each z In Zones
            Dim item = menu.Items.Add(z.Name)
            ' The item background carries the zone colour including its own alpha.
            item.BackColor = Color.FromArgb(z.Color.Alpha, z.Color.Red, z.Color.Green, z.Color.Blue)
            ' The For Each variable is fresh on each pass, so each handler keeps its own zone.
            AddHandler item.Click, Sub()
                                       tableVisual.Table.ZoneId = z.Id
                                       Me.Invalidate()
                                   End Sub
        Next

        ' The menu is built anew for each call, so each one is disposed once it has closed and its
        ' click has run.
        AddHandler menu.Closed, Sub() BeginInvoke(New Action(AddressOf menu.Dispose))
        ' screenPoint is control-relative, as the Show(Control, Point) overload expects.
        menu.Show(Me, screenPoint)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim worldPos = ScreenToWorld(New SKPoint(e.X, e.Y))
        Dim hitAny As Boolean = False

        For Each tableVisual In Tables
            ' Hit-test gizmo first — it sits above whatever is below it
            If tableVisual.HitTestZoneGizmo(worldPos) Then
                ShowZoneMenu(tableVisual, e.Location)
                hitAny = True
                ' Exit For leaves the selection of later tables unchanged while the menu opens.
                Exit For
            End If

            ' Every table under the point is selected, not only the topmost.
            If tableVisual.HitTest(worldPos) Then
                tableVisual.IsSelected = True
                hitAny = True
            Else
                tableVisual.IsSelected = False
            End If
        Next

        If Not hitAny Then
            For Each tableVisual In Tables
                tableVisual.IsSelected = False
            Next
        End If

        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim worldPos = ScreenToWorld(New SKPoint(e.X, e.Y))
        Dim needsRepaint As Boolean = False
        Dim anyGizmoHovered As Boolean = False

        For Each tableVisual In Tables
            ' Gizmo hover
            Dim overGizmo = tableVisual.HitTestZoneGizmo(worldPos)
            ' State is written only when it differs, so moves that change nothing trigger no
            ' repaint.
            If overGizmo <> tableVisual.ZoneGizmoHover Then
                tableVisual.ZoneGizmoHover = overGizmo
                needsRepaint = True
            End If
            If overGizmo Then anyGizmoHovered = True

            ' Row hover
            Dim newRowHover = tableVisual.HitTestRow(worldPos)
            If newRowHover <> tableVisual.HoveredRowIndex Then
                tableVisual.HoveredRowIndex = newRowHover
                needsRepaint = True
            End If
        Next

        If needsRepaint Then Me.Invalidate()
        ' The cursor is set on every move: a hand over any gizmo, the default otherwise.
        Me.Cursor = If(anyGizmoHovered, Cursors.Hand, Cursors.Default)
    End Sub

    ''' <summary>
    ''' Inverse of the paint transform: control (30, 0) with Zoom 2 and Offset (10, 0) gives 30 / 2
    ''' - 10 = 5.
    ''' </summary>
    Private Function ScreenToWorld(pt As SKPoint) As SKPoint
        Return New SKPoint(
            pt.X / Zoom - Offset.X,
            pt.Y / Zoom - Offset.Y
        )
    End Function

End Class
