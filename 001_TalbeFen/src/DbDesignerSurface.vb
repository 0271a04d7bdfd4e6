' Draws a set of table visuals on a SkiaSharp control and routes mouse input to them in world
' coordinates. Painting scales the canvas from control units to surface pixels, then by Zoom, then
' translates by Offset. Each table then draws itself with the shared zone list. The mouse handlers
' map the cursor through ScreenToWorld, update each table's selection or hovered-row state, and
' call Invalidate so the next paint shows the change.
Imports SkiaSharp
Imports SkiaSharp.Views.Desktop
Imports TalbeFen.Ixdato.DatabaseDesigner.Core

Public Class DbDesignerSurface
    Inherits SKControl
    Public Property Tables As New List(Of DbTableVisual)
    Public Property Zones As New List(Of DbZone)
    Public Zoom As Single = 1.0F
    Public Offset As SKPoint = SKPoint.Empty ' Pan offset


    Protected Overrides Sub OnPaintSurface(e As SKPaintSurfaceEventArgs)
        Dim canvas = e.Surface.Canvas
        With canvas
            .Clear(SKColor.Parse("#1e1e1e"))
            .Save()
            ' Keeps drawing in control units when the surface has more pixels than the control: a
            ' 200-unit-wide control on a 400-pixel surface gives a factor of 2.
            .Scale(CSng(e.Info.Width) / CSng(Width), CSng(e.Info.Height) / CSng(Height))
            .Scale(Zoom)
            .Translate(Offset.X, Offset.Y)

            For Each tbl In Tables
                tbl.Draw(canvas, Zones)
            Next
            .Restore()
        End With
    End Sub


    ''' <summary>
    ''' Undoes the Zoom and Offset steps of OnPaintSurface. With Zoom 2 and Offset (10,0), screen
    ''' point (100,50) becomes (40,25).
    ''' </summary>
    Private Function ScreenToWorld(pt As SKPoint) As SKPoint
        ' Uses current zoom and offset
        Return New SKPoint(pt.X / Zoom - Offset.X, pt.Y / Zoom - Offset.Y)
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim worldPt = ScreenToWorld(New SKPoint(e.X, e.Y))
        Dim handled As Boolean = False
        For Each tbl In Tables
            If tbl.HitTest(worldPt) Then
                tbl.IsSelected = True
                handled = True
            Else
                tbl.IsSelected = False
            End If
        Next
        If Not handled Then
            ' Deselect all if clicked empty area
            For Each tbl In Tables
                tbl.IsSelected = False
            Next

        End If
        Invalidate()


    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim worldPt = ScreenToWorld(New SKPoint(e.X, e.Y))
        Dim needsRepaint As Boolean = False
        Dim anyRowHovered As Boolean = False

        For Each tbl In Tables
            Dim prevRow = tbl.HoveredRowIndex
            Dim newRow = tbl.HitTestRow(worldPt)
            ' Repaints only when some table's hovered row changes, so moving within the same row
            ' causes no redraw.
            If newRow <> prevRow Then
                tbl.HoveredRowIndex = newRow
                needsRepaint = True
            End If
            If newRow >= 0 Then anyRowHovered = True

        Next

        If needsRepaint Then


            Invalidate()
        End If

        Me.Cursor = If(anyRowHovered, Cursors.Hand, Cursors.Default)
    End Sub

End Class
