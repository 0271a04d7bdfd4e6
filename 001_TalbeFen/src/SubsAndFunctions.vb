' Draws and hit-tests a SkiaSharp canvas holding two kinds of content: flowchart containers with
' their nodes and connections, and database relations between table visuals with waypoints and
' labels, plus sticky notes, a zoom-aware grid and screen/world conversion. DrawFlowNodes computes
' each node's size from its title while drawing and writes it back to the node, and anchors,
' connection routing and HitTestFlowNode then read those stored sizes, so nodes should be drawn
' before connections are drawn or hit-tested. Drawing and hit-testing of a connection share one
' path builder, so the clickable stroke follows the drawn line. Relations are drawn in three
' passes, and DrawLabelBox stores each label's box for HitTestRelationLabel. Callers pass in
' shared objects such as _arrowPath and _measure, which are reset or re-pointed on each use.
Imports System.Windows.Forms
Imports SkiaSharp
Imports SkiaSharp.Views.Desktop
Imports TalbeFen.Ixdato.DatabaseDesigner.Core

''' <summary>
''' The module has no fields; all state lives in the project, node, relation and table objects
''' passed in, several of which are written to while drawing (node sizes, relation label boxes).
''' </summary>
Public Module SubsAndFunctions
    ''' <summary>
    ''' Works out a node's box from its title. Height is one "Ag" line height per text line plus 4
    ''' between lines, then 24 above and below; width is the widest line plus 40 on each side.
    ''' Example: two lines, line height 12, widest 30 gives 110 x 76, or 132 x 76 for a Decision.
    ''' DrawFlowNodes computes the size again with its own formula and overwrites these values each
    ''' time it draws.
    ''' </summary>
    Public Sub UpdateFlowNodeLayout(n As FlowNode, FontMenu As SKFont)
        Dim minWidth As Single = 40
        Dim minHeight As Single = 24
        Dim padding As Single = 4

        ' CRLF is folded to LF so a single split yields one entry per line; Split returns at least
        ' one element, so an empty title still counts as one line. Title must not be Nothing, or
        ' Replace throws.
        Dim lines() As String = n.Title.Replace(vbCrLf, vbLf).Split(vbLf)

        ' --- Calculate needed width ---
        Dim needW As Single = 0
        Dim bounds As SKRect
        bounds = New SKRect
        ' Measuring "Ag", which has both a tall letter and a descender, gives one fixed line
        ' height for every line whatever its actual glyphs.
        FontMenu.MeasureText("Ag", bounds)
        Dim lineHeight As Single = bounds.Height

        For Each line In lines
            If String.IsNullOrWhiteSpace(line) Then line = " "
            FontMenu.MeasureText(line, bounds)
            If bounds.Width > needW Then needW = bounds.Width
        Next
        ' --- Height is just the total height of text lines ---
        Dim needH As Single = lineHeight * lines.Length + padding * (lines.Length - 1)

        ' --- Add padding ---
        Dim nodeW As Single = needW + minWidth * 2
        ' minWidth and minHeight act here as padding on each side rather than lower bounds.
        Dim nodeH As Single = needH + minHeight * 2

        ' --- Shape adjustments ---
        Select Case n.Type
            Case FlowNodeType.Decision
                nodeW *= 1.2F ' extra padding so diamond fits
            Case FlowNodeType.Connector
                ' Connectors ignore their text size and always get a fixed 40 x 40 box.
                nodeW = 40 : nodeH = 40 ' fixed circle size
        End Select

        ' --- Apply to node ---
        n.Width = CInt(nodeW)
        ' CInt rounds to the nearest whole number, so the stored size can differ from the float
        ' size by up to half a pixel.
        n.Height = CInt(nodeH)

    End Sub

    ''' <summary>
    ''' For each node of every graph in containers that are not collapsed, measures the title, sizes
    ''' the box by node type, writes Width and Height back to the node, then draws the shape and the
    ''' centred text. Nodes in collapsed containers are skipped, so they keep whatever size was last
    ''' stored.
    ''' </summary>
    Public Sub DrawFlowNodes(canvas As SKCanvas, _project As DbProject, fontMenu As SKFont)
        If _project Is Nothing OrElse _project.FlowContainers Is Nothing Then Exit Sub

        Using bp As New SKPaint With {.IsAntialias = True, .Style = SKPaintStyle.Fill},
              bo As New SKPaint With {.Style = SKPaintStyle.Stroke, .StrokeWidth = 3, .IsAntialias = True},
              bw As New SKPaint With {.Color = SKColors.White, .IsAntialias = True},
              bb As New SKPaint With {.Color = SKColors.Black, .Style = SKPaintStyle.Stroke, .StrokeWidth = 3, .IsAntialias = True}

            Dim metrix As SKFontMetrics = fontMenu.Metrics
            ' Ascent is negative in SkiaSharp, so this is the full line height; for example Ascent
            ' -11 and Descent 3 give 14.
            Dim lineHeight As Single = metrix.Descent - metrix.Ascent

            For Each container In _project.FlowContainers
                If container.IsCollapsed Then Continue For

                For Each g In container.Graphs
                    For Each n In g.Nodes
                        ' --- Text lines for centering ---
                        Dim lines() As String = n.Title.Replace(vbCrLf, vbLf).Split(vbLf)

                        ' --- Calculate text bounds ---
                        Dim maxLineWidth As Single = 0
                        Dim totalTextHeight As Single = 0

                        For Each line In lines
                            Dim t As String = If(String.IsNullOrWhiteSpace(line), " ", line)
                            Dim b As New SKRect()
                            fontMenu.MeasureText(t, b)
                            maxLineWidth = Math.Max(maxLineWidth, b.Width)
                            totalTextHeight += lineHeight + 4
                        Next
                        ' Remove extra padding after last line
                        If lines.Length > 0 Then totalTextHeight -= 4

                        ' --- Add padding for shape ---
                        Dim nodeW As Single = maxLineWidth + 80
                        ' With 20 px above and below, two 14 px lines give a node height of 72;
                        ' the width gets 40 px on each side of the widest line.
                        Dim nodeH As Single = 20 + totalTextHeight + 20 ' top + bottom padding

                        ' --- Shape-specific adjustments ---
                        Select Case n.Type
                            Case FlowNodeType.Decision
                                ' Expand horizontally if vertical center is too far
                                Dim fits As Boolean = False
                                ' Widens the diamond in 10 px steps until every line fits. The
                                ' diamond's width at a line's vertical centre is nodeW times
                                ' scale, where scale falls linearly from 1 at mid-height to 0 at
                                ' the tips. Example: three lines of 14 with widths of 150 start at
                                ' nodeW 230 and nodeH 90; the top line (centre 27, 18 from the
                                ' middle 45) gets scale 0.6, giving 138, then 144, then 150, so it
                                ' stops at 250. Every line centre lies strictly inside the height,
                                ' so scale stays above 0 and the loop ends.
                                While Not fits
                                    fits = True
                                    Dim nodeHalfH As Single = nodeH / 2
                                    For i = 0 To lines.Length - 1
                                        Dim t As String = If(String.IsNullOrWhiteSpace(lines(i)), " ", lines(i))
                                        Dim b As New SKRect()
                                        fontMenu.MeasureText(t, b)
                                        ' This matches the text placement below: 20 px top
                                        ' padding, then one step of lineHeight+4 per line,
                                        ' measured to the line's vertical middle.
                                        Dim yOffset As Single = 20 + i * (lineHeight + 4) + lineHeight / 2
                                        Dim diff As Single = Math.Abs(yOffset - nodeHalfH)
                                        Dim scale As Single = 1 - diff / nodeHalfH ' 0..1
                                        Dim halfWidthAtY As Single = nodeW * scale
                                        If halfWidthAtY < b.Width Then
                                            nodeW += 10
                                            fits = False
                                            Exit For
                                        End If
                                    Next
                                End While

                            Case FlowNodeType.StartEnd
                                ' Expand if vertical height is too tall for horizontal width
                                Dim aspect As Single = 1.8
                                ' An oval is kept at least 1.8 times as wide as it is tall; a 72
                                ' px tall node gets at least 129.6 px of width.
                                If nodeW < nodeH * aspect Then nodeW = nodeH * aspect
                            Case FlowNodeType.Connector
                                nodeW = 40 : nodeH = 40
                        End Select

                        ' --- Apply bounding box to node ---
                        n.Width = CInt(nodeW)
                        ' Anchors, connection routing and HitTestFlowNode read these stored sizes,
                        ' so they follow the most recent draw. The rectangle r below still uses
                        ' the unrounded floats.
                        n.Height = CInt(nodeH)

                        Dim r As New SKRect(n.X, n.Y, n.X + nodeW, n.Y + nodeH)

                        ' --- Fix color if alpha = 0 ---
                        Dim fillColor As SKColor = If(n.BackColor.Alpha = 0, New SKColor(180, 180, 180), n.BackColor)

                        ' --- Fill color with transparency ---
                        bp.Color = New SKColor(fillColor.Red, fillColor.Green, fillColor.Blue, 150) ' 150 = semi-transparent
                        ' The fill keeps the node's RGB at alpha 150 of 255 and the outline is the
                        ' same RGB at full alpha. A selected node gets a blue outline instead.
                        bo.Color = If(n.IsSelected, SKColors.DodgerBlue, New SKColor(fillColor.Red, fillColor.Green, fillColor.Blue, 255))
                        ' The paints are shared by all nodes, so colour and stroke width are set
                        ' again for each node rather than left from the previous one.
                        bo.StrokeWidth = If(n.IsSelected, 6, 3)

                        ' --- Draw shape ---
                        Select Case n.Type
                            Case FlowNodeType.StartEnd
                                canvas.DrawOval(r, bp)
                                canvas.DrawOval(r, bo)
                            Case FlowNodeType.Process
                                canvas.DrawRect(r, bp)
                                canvas.DrawRect(r, bo)
                            Case FlowNodeType.Decision
                                ' The diamond's corners are the midpoints of the bounding box's
                                ' four sides, so it fills the box exactly.
                                Using path As New SKPath()
                                    path.MoveTo(r.MidX, r.Top)
                                    path.LineTo(r.Right, r.MidY)
                                    path.LineTo(r.MidX, r.Bottom)
                                    path.LineTo(r.Left, r.MidY)
                                    path.Close()
                                    canvas.DrawPath(path, bp)
                                    canvas.DrawPath(path, bo)
                                End Using
                            Case FlowNodeType.InputOutput
                                Using path As New SKPath()
                                    ' The parallelogram's top edge is shifted 12 px right and its
                                    ' bottom edge 12 px left inside the box.
                                    Dim skew As Single = 12
                                    path.MoveTo(r.Left + skew, r.Top)
                                    path.LineTo(r.Right, r.Top)
                                    path.LineTo(r.Right - skew, r.Bottom)
                                    path.LineTo(r.Left, r.Bottom)
                                    path.Close()
                                    canvas.DrawPath(path, bp)
                                    canvas.DrawPath(path, bo)
                                End Using
                            Case FlowNodeType.Connector
                                ' The radius is half of the fixed 40 px width, so the circle fills
                                ' the connector's box.
                                canvas.DrawCircle(r.MidX, r.MidY, nodeW / 2, bp)
                                canvas.DrawCircle(r.MidX, r.MidY, nodeW / 2, bo)
                            Case FlowNodeType.Database
                                canvas.DrawRect(r, bp) : canvas.DrawRect(r, bo)
                                ' Two vertical lines at 10% and 90% of the width, in the outline
                                ' colour and 2 px wide, mark a database node inside its rectangle.
                                Using dbp As New SKPaint With {.Color = bo.Color, .StrokeWidth = 2, .IsAntialias = True}
                                    Dim x1 = r.Left + r.Width * 0.1F
                                    Dim x2 = r.Left + r.Width * 0.9F
                                    canvas.DrawLine(x1, r.Top, x1, r.Bottom, dbp)
                                    canvas.DrawLine(x2, r.Top, x2, r.Bottom, dbp)
                                End Using
                        End Select

                        ' --- Draw text lines vertically and horizontally centered ---
                        Dim currentY As Single = r.Top + 20
                        For i = 0 To lines.Length - 1
                            Dim t As String = If(String.IsNullOrWhiteSpace(lines(i)), " ", lines(i))
                            Dim b As New SKRect
                            fontMenu.MeasureText(t, b)
                            Dim textX As Single = r.MidX - (b.Width / 2)
                            Dim textY As Single = currentY + (i * (lineHeight + 4)) - metrix.Ascent
                            canvas.DrawText(t, textX, textY, fontMenu, bb)
                            canvas.DrawText(t, textX, textY, fontMenu, bw)
                        Next
                    Next
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Draws each connection of every graph in containers that are not collapsed: it resolves both
    ''' end nodes by id, builds the routed path shared with hit-testing, strokes it, then adds the
    ''' decision label, a start dot and an arrowhead at the target. A connection whose node cannot
    ''' be found is skipped.
    ''' </summary>
    Public Sub DrawFlowConnections(canvas As SKCanvas, _project As DbProject, _arrowPath As SKPath, relationArrowPaint As SKPaint)
        If _project Is Nothing OrElse _project.FlowContainers Is Nothing Then Exit Sub

        Using arp As New SKPaint With {.Color = SKColors.LightSkyBlue, .StrokeWidth = 3, .IsAntialias = True, .Style = SKPaintStyle.Stroke, .StrokeCap = SKStrokeCap.Round}
            For Each container In _project.FlowContainers
                If container.IsCollapsed Then Continue For
                For Each g In container.Graphs
                    If g.Connections Is Nothing Then Continue For

                    For Each c In g.Connections
                        ' Highlight if hovered
                        If c.IsHovered Then
                            ' The stroke paint is shared across connections, so both branches set
                            ' colour and width to avoid carrying a hover style over to the next
                            ' connection.
                            arp.Color = SKColors.GreenYellow
                            arp.StrokeWidth = 5
                        Else
                            arp.Color = SKColors.LightSkyBlue
                            arp.StrokeWidth = 3
                        End If

                        ' The lookup searches all containers, collapsed ones included, so a
                        ' visible connection can reach a node inside a collapsed container at that
                        ' node's last stored size.
                        Dim fromNode = GetFlowNodeById(c.FromNodeId, _project)
                        Dim toNode = GetFlowNodeById(c.ToNodeId, _project)
                        If fromNode Is Nothing OrElse toNode Is Nothing Then Continue For

                        ' Original anchor points (on the node border)
                        Dim p1 As SKPoint = GetFlowNodeAnchor(fromNode, c.FromAnchor)
                        Dim p2 As SKPoint = GetFlowNodeAnchor(toNode, c.ToAnchor)

                        ' Offset point a bit away from the target node, for the arrow's direction
                        Dim o2 As SKPoint = ApplyAnchorOffset(p2, c.ToAnchor)

                        ' The connection path: stubs and the orthogonal path between them
                        Dim path = BuildFlowConnectionPath(p1, c.FromAnchor, p2, c.ToAnchor, _project)

                        ' Draw the path
                        canvas.DrawPath(path, arp)
                        DrawDecisionLabel(canvas, path, c)
                        ' The label is drawn before disposal because DrawDecisionLabel measures
                        ' this path.
                        path.Dispose()
                        DrawStartCap(canvas, p1)

                        ' Draw arrowhead only at the target anchor
                        Dim arrowDir As New SKPoint(p2.X - o2.X, p2.Y - o2.Y)
                        DrawArrow(canvas, p2, arrowDir, _arrowPath, relationArrowPaint)
                    Next
                Next
            Next
        End Using
    End Sub


    ''' <summary>
    ''' Returns the midpoint of the chosen side using the node's stored size. Example: X 100, Y 50,
    ''' Width 120, Height 60 with Right gives (220,80). Any other anchor value gives SKPoint.Empty.
    ''' </summary>
    Public Function GetFlowNodeAnchor(n As FlowNode, side As FlowAnchor) As SKPoint
        Select Case side
            Case FlowAnchor.Top : Return New SKPoint(n.X + n.Width / 2, n.Y)
            Case FlowAnchor.Bottom : Return New SKPoint(n.X + n.Width / 2, n.Y + n.Height)
            Case FlowAnchor.Left : Return New SKPoint(n.X, n.Y + n.Height / 2)
            Case FlowAnchor.Right : Return New SKPoint(n.X + n.Width, n.Y + n.Height / 2)
            Case Else : Return SKPoint.Empty
        End Select
    End Function
    ''' <summary>
    ''' Moves a point 20 px straight outward from the given side; an unknown side leaves it
    ''' unchanged.
    ''' </summary>
    Private Function ApplyAnchorOffset(p As SKPoint, side As FlowAnchor) As SKPoint
        Dim offset As Single = 20 ' pixels, adjust as needed
        Select Case side
            Case FlowAnchor.Left : Return New SKPoint(p.X - offset, p.Y)
            Case FlowAnchor.Right : Return New SKPoint(p.X + offset, p.Y)
            Case FlowAnchor.Top : Return New SKPoint(p.X, p.Y - offset)
            Case FlowAnchor.Bottom : Return New SKPoint(p.X, p.Y + offset)
            Case Else : Return p
        End Select
    End Function

    ''' <summary>
    ''' A flow connection as it is drawn and hit-tested: a stub from each anchor to its offset
    ''' point, with the orthogonal path between them. Extend keeps stub and route one contour,
    ''' which DrawDecisionLabel measures. The caller disposes the path.
    ''' </summary>
    Public Function BuildFlowConnectionPath(p1 As SKPoint, side1 As FlowAnchor, p2 As SKPoint, side2 As FlowAnchor, _project As DbProject) As SKPath
        ' BuildOrthogonalPath offsets its endpoints again, so the route turns 40 px from each
        ' anchor. The path then runs back along the same line to o2 and p2. Example: a Top target
        ' at (200,100) ends the route at (200,60), then goes to (200,80) and (200,100).
        Dim o1 = ApplyAnchorOffset(p1, side1)
        Dim o2 = ApplyAnchorOffset(p2, side2)
        Dim path As New SKPath()
        path.MoveTo(p1)
        path.LineTo(o1)
        Using route = BuildOrthogonalPath(o1, side1, o2, side2, _project)
            ' In Extend mode the route's opening MoveTo becomes a line from o1, so the whole
            ' connection stays one contour. AddPath copies the route, so disposing it afterwards
            ' leaves the result intact.
            path.AddPath(route, SKPathAddMode.Extend)
        End Using
        path.LineTo(o2)
        path.LineTo(p2)
        Return path
    End Function

    ''' <summary>
    ''' Routes between two points by their anchor sides. If both sides are horizontal, the path uses
    ''' a vertical midline at the mean x. If both are vertical, it uses a horizontal midline at the
    ''' mean y. Mixed sides get an L shape with a single corner. Example (horizontal): offset points
    ''' (120,50) and (300,150) give midX 210 and the path (120,50), (210,50), (210,150), (300,150).
    ''' The caller owns and disposes the result.
    ''' </summary>
    Public Function BuildOrthogonalPath(p1 As SKPoint, side1 As FlowAnchor, p2 As SKPoint, side2 As FlowAnchor, _project As DbProject) As SKPath
        Dim path As New SKPath
        path.MoveTo(p1)

        Dim obstaclePadding As Single = 40 ' Distance to keep path away from nodes
        Dim offsetFromAnchor As Single = 20 ' Initial offset from anchor

        ' Apply offsets from anchors
        p1 = ApplyAnchorOffset(p1, side1)
        p2 = ApplyAnchorOffset(p2, side2)
        path.LineTo(p1)

        Dim mid1 As SKPoint
        Dim mid2 As SKPoint

        ' Only the horizontal case looks at obstacles; the vertical case and the L shape do not.
        If (side1 = FlowAnchor.Left OrElse side1 = FlowAnchor.Right) AndAlso
           (side2 = FlowAnchor.Left OrElse side2 = FlowAnchor.Right) Then

            ' Horizontal connection: vertical midline
            Dim midX As Single = (p1.X + p2.X) / 2

            ' Check all nodes and route around if intersected
            For Each container In _project.FlowContainers
                For Each g In container.Graphs
                    For Each n In g.Nodes
                        Dim nodeRect As New SKRect(n.X - offsetFromAnchor,
                                               n.Y - offsetFromAnchor,
                                               n.X + n.Width + offsetFromAnchor,
                                               n.Y + n.Height + offsetFromAnchor)

                        ' The midline moves to 20 px beyond the nearer edge of the grown box, 40
                        ' px from the node itself. Example: a node at X 200 with Width 40 grows to
                        ' 180..260; midX 210 is 30 from the left and 50 from the right, so it
                        ' becomes 160.
                        If midX >= nodeRect.Left AndAlso midX <= nodeRect.Right Then
                            ' Shift midX to the nearest edge of node
                            If Math.Abs(midX - nodeRect.Left) < Math.Abs(midX - nodeRect.Right) Then
                                midX = nodeRect.Left - offsetFromAnchor
                            Else
                                midX = nodeRect.Right + offsetFromAnchor
                            End If
                        End If
                    Next
                Next
            Next

            mid1 = New SKPoint(midX, p1.Y)
            mid2 = New SKPoint(midX, p2.Y)

        ElseIf (side1 = FlowAnchor.Top OrElse side1 = FlowAnchor.Bottom) AndAlso
           (side2 = FlowAnchor.Top OrElse side2 = FlowAnchor.Bottom) Then

            ' Vertical connection: horizontal midline
            Dim midY As Single = (p1.Y + p2.Y) / 2
            mid1 = New SKPoint(p1.X, midY)
            mid2 = New SKPoint(p2.X, midY)

        Else
            ' Mixed anchors: fallback to L-shaped
            If side1 = FlowAnchor.Left OrElse side1 = FlowAnchor.Right Then
                mid1 = New SKPoint(p2.X, p1.Y)
                path.LineTo(mid1) : path.LineTo(p2) : path.LineTo(p2)
            Else
                mid1 = New SKPoint(p1.X, p2.Y)
                path.LineTo(mid1) : path.LineTo(p2) : path.LineTo(p2)
            End If
            ' This returns early, so the three-segment ending below applies only to the two
            ' matching-side cases.
            Return path
        End If

        ' Draw 3-segment orthogonal path
        path.LineTo(mid1)
        path.LineTo(mid2)
        path.LineTo(p2)
        path.LineTo(p2)

        Return path
    End Function

    ''' <summary>
    ''' Writes "True" or "False" in white 12 px text, 30 px along the connection from its start,
    ''' shifted 4 px right and 4 px up. The path first goes 20 px out to o1 and then 20 px further,
    ''' so the label lands 30 px straight out from the source anchor. Example: a Right anchor at
    ''' (220,80) puts the text origin at (254,76).
    ''' </summary>
    Private Sub DrawDecisionLabel(canvas As SKCanvas, path As SKPath, c As FlowConnection)
        If c.Decision = DecisionType.None Then Exit Sub
        ' Any decision value other than None and TrueBranch is shown as "False".
        Dim txt As String = If(c.Decision = DecisionType.TrueBranch, "True", "False")

        Dim meas As New SKPathMeasure(path)
        Dim pos As SKPoint, tan As SKPoint

        ' The constructor measures the first contour, which runs from p1 through the whole route,
        ' because DrawFlowConnections extends the p1→o1 stub with it.
        meas.GetPositionAndTangent(30, pos, tan) ' 30px along path
        meas.Dispose()

        Using dp As New SKPaint With {.Color = SKColors.White, .IsAntialias = True},
              dfont As New SKFont(SKTypeface.Default, 12, 1, 0)
            canvas.DrawText(txt, pos.X + 4, pos.Y - 4, dfont, dp)
        End Using
    End Sub


    ''' <summary>
    ''' The 5 px dot is always light blue, so it does not change when its connection is hovered.
    ''' </summary>
    Private Sub DrawStartCap(canvas As SKCanvas, p As SKPoint)
        Using cap As New SKPaint With {.Color = SKColors.LightSkyBlue, .IsAntialias = True, .Style = SKPaintStyle.Fill}
            canvas.DrawCircle(p, 5, cap)
        End Using
    End Sub
    ''' <summary>
    ''' Linear search over every node of every graph in every container, collapsed or not. It
    ''' returns the first node with a matching id, or Nothing when the project, its container list
    ''' or a match is missing.
    ''' </summary>
    Public Function GetFlowNodeById(id As Guid, _project As DbProject) As FlowNode
        If _project Is Nothing OrElse _project.FlowContainers Is Nothing Then Return Nothing
        For Each con In _project.FlowContainers
            For Each g In con.Graphs
                For Each n In g.Nodes
                    If n.Id = id Then Return n
                Next
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Draws every container, collapsed ones included, as a rounded rectangle with a 28 px title
    ''' bar, a border that is thicker and blue when selected, the name, and quarter-arc resize marks
    ''' in each corner. The 28 px height matches HitTestFlowContainerHeader.
    ''' </summary>
    Public Sub DrawFlowContainers(canvas As SKCanvas, _project As DbProject, font As SKFont, ContainerResizeHandle As Single)
        If _project Is Nothing OrElse _project.FlowContainers Is Nothing Then Exit Sub
        For Each con In _project.FlowContainers

            ' --- Container rectangle ---
            Dim r As New SKRect(con.X, con.Y, con.X + con.Width, con.Y + con.Height)
            Dim titleBarRect As New SKRect(r.Left, r.Top, r.Right, r.Top + 28)

            ' --- Container background ---
            Using bcg As New SKPaint With {.Color = con.Backcolor, .IsAntialias = True}
                canvas.DrawRoundRect(r, 12, 12, bcg)
            End Using

            ' --- Title bar ---
            Using titleBg As New SKPaint With {.Color = New SKColor(30, 30, 30, 200), .IsAntialias = True}
                ' The title bar uses the same 12 px corner radius, so its lower corners are
                ' rounded too, over the container's background.
                canvas.DrawRoundRect(titleBarRect, 12, 12, titleBg)
            End Using

            ' --- Border, highlighted if selected ---
            Using bn As New SKPaint With {
    .Style = SKPaintStyle.Stroke,
    .StrokeWidth = If(con.IsSelected, 4, 2),
    .Color = If(con.IsSelected, SKColors.DeepSkyBlue, SKColors.Gray),
    .IsAntialias = True
}
                canvas.DrawRoundRect(r, 12, 12, bn)
            End Using

            ' --- Title text ---
            Using tt As New SKPaint With {.Color = SKColors.White, .IsAntialias = True}
                Dim bounds As New SKRect
                font.MeasureText(con.Name, bounds)
                Dim textX As Single = r.Left + 10
                ' The measured bounds are relative to the baseline, so subtracting MidY puts the
                ' text's ink centre on the bar's middle, 14 px down. Example: bounds -10 to 2 give
                ' MidY -4 and a baseline at Top + 18, so the ink spans 8 to 20.
                Dim textY As Single = r.Top + 14 - bounds.MidY
                canvas.DrawText(con.Name, textX, textY, font, tt)
            End Using

            ' --- Draw resize handles as arcs in corners ---
            Dim HandleSize As Single = ContainerResizeHandle * 2
            Using rp As New SKPaint With {
                .Color = SKColors.White,
                .IsAntialias = True,
                .Style = SKPaintStyle.Stroke,
                .StrokeWidth = 3,
                .StrokeCap = SKStrokeCap.Round
            }
                ' Top-left corner
                canvas.DrawArc(New SKRect(con.X, con.Y, con.X + HandleSize, con.Y + HandleSize), 180, 90, False, rp)
                ' Top-right corner
                canvas.DrawArc(New SKRect(con.X + con.Width - HandleSize, con.Y, con.X + con.Width, con.Y + HandleSize), 270, 90, False, rp)
                ' Bottom-left corner
                canvas.DrawArc(New SKRect(con.X, con.Y + con.Height - HandleSize, con.X + HandleSize, con.Y + con.Height), 90, 90, False, rp)
                ' Bottom-right corner
                canvas.DrawArc(New SKRect(con.X + con.Width - HandleSize, con.Y + con.Height - HandleSize, con.X + con.Width, con.Y + con.Height), 0, 90, False, rp)
            End Using
        Next
    End Sub


    ''' <summary>
    ''' Returns the colour of the zone whose id matches, or mid gray 120 when there is no zone id or
    ''' no zone matches.
    ''' </summary>
    Public Function GetZoneColor(zoneId As Guid?, zones As List(Of DbZone)) As SKColor
        If zoneId Is Nothing Then Return New SKColor(120, 120, 120)
        For Each z In zones
            If z.Id = zoneId.Value Then Return z.Color
        Next
        Return New SKColor(120, 120, 120)
    End Function

    ''' <summary>
    ''' Returns the first selected waypoint, scanning relations in list order and each relation's
    ''' waypoints in order, or Nothing when none is selected.
    ''' </summary>
    Public Function GetSelectedWaypoint(_project As DbProject) As DbWaypoint
        For Each rel In _project.Relations
            For Each wp In rel.Waypoints
                If wp.IsSelected Then Return wp
            Next
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Each waypoint gets a white 8 px disc. A selected one adds a translucent green 14 px halo and
    ''' a solid green 6 px centre. A dark outline at 8 px is drawn last so it stays visible over the
    ''' halo.
    ''' </summary>
    Private Sub DrawRelationWaypoints(canvas As SKCanvas, rel As DbRelation)
        For Each wp In rel.Waypoints
            Dim p = wp.Position
            Using fillColor As New SKPaint With {.Color = SKColors.White, .IsAntialias = True}
                canvas.DrawCircle(p, 8, fillColor)
            End Using
            If wp.IsSelected Then
                Using fillColorRing As New SKPaint With {.Color = SKColors.LimeGreen.WithAlpha(120), .IsAntialias = True}
                    canvas.DrawCircle(p, 14, fillColorRing)
                End Using
                Using fillColor As New SKPaint With {.Color = SKColors.LimeGreen, .IsAntialias = True}
                    canvas.DrawCircle(p, 6, fillColor)
                End Using
            End If
            Using outline As New SKPaint With {.Color = New SKColor(0, 0, 0, 120), .StrokeWidth = 2, .Style = SKPaintStyle.Stroke, .IsAntialias = True}
                canvas.DrawCircle(p, 8, outline)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Places the label at the midpoint between the source column's right-side anchor and the
    ''' target column's left-side anchor. If there are waypoints it uses the middle one instead
    ''' (Count \ 2, so three or four waypoints both pick index 1 or 2 respectively). The relation's
    ''' LabelOffset is then added. Nothing is drawn if either table visual is missing.
    ''' </summary>
    Public Sub DrawRelationLabel(canvas As SKCanvas, rel As DbRelation, Tables As List(Of DbTableVisual))
        Dim tv1 As DbTableVisual = Nothing
        Dim tv2 As DbTableVisual = Nothing
        If Not ResolveRelationTables(rel, tv1, tv2, Tables) Then Exit Sub

        Dim p1 As SKPoint = tv1.GetColumnAnchorPoint(rel.FromColumnIndex, isLeft:=False)
        Dim p2 As SKPoint = tv2.GetColumnAnchorPoint(rel.ToColumnIndex, isLeft:=True)
        Dim center As SKPoint

        If rel.Waypoints.Count = 0 Then
            center = New SKPoint((p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2)
        Else
            center = rel.Waypoints(rel.Waypoints.Count \ 2).Position
        End If

        center = New SKPoint(center.X + rel.LabelOffset.X, center.Y + rel.LabelOffset.Y)
        DrawLabelBox(canvas, rel, center, tv1.Table.Name, tv2.Table.Name)
    End Sub
    ''' <summary>
    ''' With no waypoints this is a cubic curve whose control handles point horizontally, out of the
    ''' source to the right and into the target from the left. The handle length is 40% of the
    ''' horizontal gap, at least 60. Example: (100,100) to (400,200) gives a handle of 120, controls
    ''' (220,100) and (280,200). With waypoints it is a straight polyline through them in order.
    ''' </summary>
    Public Function BuildRelationPath(rel As DbRelation, p1 As SKPoint, p2 As SKPoint) As SKPath
        Dim path As New SKPath()
        path.MoveTo(p1)

        If rel.Waypoints.Count = 0 Then
            Dim dx = Math.Abs(p2.X - p1.X)
            Dim handle = Math.Max(60, dx * 0.4F)
            Dim c1 As New SKPoint(p1.X + handle, p1.Y)
            Dim c2 As New SKPoint(p2.X - handle, p2.Y)
            path.CubicTo(c1, c2, p2)
        Else
            For Each wp In rel.Waypoints
                path.LineTo(wp.Position)
            Next
            path.LineTo(p2)
        End If

        Return path
    End Function

    ''' <summary>
    ''' Same shape as the overload above, but it finds both table visuals by id and computes the
    ''' anchors itself. It returns Nothing if either table is absent, which HitTestRelation treats
    ''' as a miss.
    ''' </summary>
    Public Function BuildRelationPath(rel As DbRelation, Tables As List(Of DbTableVisual)) As SKPath
        Dim tv1 = Tables.FirstOrDefault(Function(t) t.Table.Id = rel.FromTableId)
        Dim tv2 = Tables.FirstOrDefault(Function(t) t.Table.Id = rel.ToTableId)
        If tv1 Is Nothing OrElse tv2 Is Nothing Then Return Nothing

        Dim p1 = tv1.GetColumnAnchorPoint(rel.FromColumnIndex, False)
        Dim p2 = tv2.GetColumnAnchorPoint(rel.ToColumnIndex, True)
        Dim path As New SKPath()

        path.MoveTo(p1)

        If rel.Waypoints.Count = 0 Then
            Dim dx = Math.Abs(p2.X - p1.X)
            Dim handle = Math.Max(60, dx * 0.4F)
            Dim c1 = New SKPoint(p1.X + handle, p1.Y)
            Dim c2 = New SKPoint(p2.X - handle, p2.Y)
            path.CubicTo(c1, c2, p2)
        Else
            For Each wp In rel.Waypoints
                path.LineTo(wp.Position)
            Next
            path.LineTo(p2)
        End If

        Return path
    End Function

    ''' <summary>
    ''' Projects p onto the line through a and b and clamps the projection parameter to 0..1, so the
    ''' result is the distance to the nearest point of the segment. Example: a (0,0), b (10,0), p
    ''' (15,5) gives t 1.5, clamped to 1, and a distance of about 7.07. A zero-length segment falls
    ''' back to the distance to a.
    ''' </summary>
    Public Function DistanceToSegment(p As SKPoint, a As SKPoint, b As SKPoint) As Single
        Dim dx = b.X - a.X
        Dim dy = b.Y - a.Y
        If dx = 0 AndAlso dy = 0 Then Return Math.Sqrt((p.X - a.X) ^ 2 + (p.Y - a.Y) ^ 2)
        Dim t = ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / (dx * dx + dy * dy)
        t = Math.Max(0, Math.Min(1, t))
        Dim proj As New SKPoint(a.X + t * dx, a.Y + t * dy)
        Return Math.Sqrt((p.X - proj.X) ^ 2 + (p.Y - proj.Y) ^ 2)
    End Function

    ''' <summary>
    ''' Invalidate marks the whole control for repainting; drawing happens later in its paint
    ''' handler, not inside this call.
    ''' </summary>
    Public Sub InvalidateAllPanels(_skcontrol As SKControl)
        _skcontrol.Invalidate() ' Triggers redraw of all
    End Sub

    ''' <summary>
    ''' Only relation selection flags are cleared; waypoint, table and node selections are left as
    ''' they are.
    ''' </summary>
    Public Sub DeselectAllRelations(_project As DbProject)
        For Each r In _project.Relations
            r.IsSelected = False
        Next
    End Sub


    ''' <summary>
    ''' Draws the three-line "from, arrow, to" label in a rounded box centred on the given point and
    ''' stores the box in rel.LabelRect, which HitTestRelationLabel reads. The box is the widest
    ''' line's ink width by the sum of the three ink heights plus two 6 px gaps, with 14 px (padX)
    ''' added on all four sides. Example: widths 80, 10, 60 and heights of 14 give a 108 x 82 box.
    ''' </summary>
    Public Sub DrawLabelBox(canvas As SKCanvas, rel As DbRelation, center As SKPoint, fromTableName As String, toTableName As String)
        ' --- Text lines ---
        Dim line1 As String = fromTableName
        Dim line2 As String = "↓"
        Dim line3 As String = toTableName

        ' --- Font and metrics ---
        Dim typeface = SKTypeface.FromFamilyName("Segoe UI", SKFontStyle.Bold)
        Dim font As New SKFont(typeface, 14, 1, 0)
        Dim bounds1 As SKRect
        font.MeasureText(line1, bounds1)
        Dim bounds2 As SKRect
        font.MeasureText(line2, bounds2)
        Dim bounds3 As SKRect
        font.MeasureText(line3, bounds3)

        ' --- Box size ---
        Dim padX As Single = 14
        Dim padY As Single = 6
        Dim boxWidth As Single = Math.Max(bounds1.Width, Math.Max(bounds2.Width, bounds3.Width))
        Dim totalLineHeight As Single = bounds1.Height + padY + bounds2.Height + padY + bounds3.Height
        Dim boxHeight As Single = totalLineHeight

        ' --- Center box at midpoint ---
        Dim boxLeft As Single = center.X - boxWidth / 2 - padX
        Dim boxTop As Single = center.Y - boxHeight / 2 - padX
        Dim boxRight As Single = center.X + boxWidth / 2 + padX
        Dim boxBottom As Single = center.Y + boxHeight / 2 + padX
        Dim rect As New SKRect(boxLeft, boxTop, boxRight, boxBottom)

        ' The stored box always reflects the most recent draw, so label hit tests follow the
        ' label's current position.
        rel.LabelRect = rect

        ' --- Background ---
        Using bgPaint As New SKPaint With {.Color = New SKColor(45, 45, 45, 240), .IsAntialias = True}
            canvas.DrawRoundRect(rect, 14, 14, bgPaint)
        End Using

        ' --- Border ---
        Using borderPaint As New SKPaint With {.Color = If(rel.IsSelected, SKColors.LimeGreen, SKColors.Orange), .Style = SKPaintStyle.Stroke, .StrokeWidth = 3, .IsAntialias = True}
            canvas.DrawRoundRect(rect, 14, 14, borderPaint)
        End Using

        ' --- Text ---
        Using textPaint As New SKPaint With {.Color = SKColors.White, .IsAntialias = True}
            ' The first baseline sits padX plus the first line's height below the box top. Each
            ' later line moves down by the 6 px gap plus its own height, and each line is centred
            ' on its own ink width.
            Dim textY As Single = rect.Top + padX + bounds1.Height

            ' Line 1 (from table)
            canvas.DrawText(line1, rect.MidX - bounds1.Width / 2, textY, font, textPaint)

            ' Line 2 (arrow)
            textY += padY + bounds2.Height
            canvas.DrawText(line2, rect.MidX - bounds2.Width / 2, textY, font, textPaint)

            ' Line 3 (to table)
            textY += padY + bounds3.Height
            canvas.DrawText(line3, rect.MidX - bounds3.Width / 2, textY, font, textPaint)
        End Using
        font.Dispose()
        typeface.Dispose()
    End Sub

    ''' <summary>
    ''' Draws filled 8 px dots at both ends in the end colours, covering the round ends of the
    ''' stroke.
    ''' </summary>
    Public Sub DrawRelationCaps(canvas As SKCanvas, p1 As SKPoint, p2 As SKPoint, fromColor As SKColor, toColor As SKColor)
        Dim capRadius As Single = 8
        Using fromCapPaint As New SKPaint With {.Color = fromColor, .IsAntialias = True}
            canvas.DrawCircle(p1, capRadius, fromCapPaint)
        End Using
        Using toCapPaint As New SKPaint With {.Color = toColor, .IsAntialias = True}
            canvas.DrawCircle(p2, capRadius, toCapPaint)
        End Using
    End Sub
    ''' <summary>
    ''' Points the shared measure at the path (open, not forced closed) and places an arrow every 50
    ''' px along it, starting at RelationFlowOffset, each turned to the path's tangent. Example:
    ''' length 180 with offset 10 gives arrows at 10, 60, 110 and 160.
    ''' </summary>
    Public Sub DrawRelationFlow(canvas As SKCanvas, path As SKPath, _measure As SKPathMeasure, RelationFlowOffset As Single, _arrowPath As SKPath, relationArrowPaint As SKPaint)
        Dim segmentLength As Single = 50
        _measure.SetPath(path, False)
        Dim total = _measure.Length

        Dim d As Single = RelationFlowOffset
        While d < total
            Dim pos As SKPoint, tan As SKPoint
            _measure.GetPositionAndTangent(d, pos, tan)
            DrawArrow(canvas, pos, tan, _arrowPath, relationArrowPaint)
            d += segmentLength
        End While
    End Sub
    Public Sub DrawRelationLine(canvas As SKCanvas, rel As DbRelation,
                            _relationAnimClock As Stopwatch, RelationFlowOffset As Single,
                            Tables As List(Of DbTableVisual), _project As DbProject, _measure As SKPathMeasure, _arrowPath As SKPath, relationArrowPaint As SKPaint)
        Dim period As Single = 40
        Dim speed As Single = 80
        Dim dt As Double = _relationAnimClock.Elapsed.TotalSeconds
        ' The offset moves at 80 px per second and wraps at 40, so the arrows slide forward and
        ' jump back every half second. Example: 1.3 s elapsed gives 104 mod 40 = 24.
        RelationFlowOffset = CSng(dt * speed Mod period)

        Dim fromVisual As DbTableVisual = Nothing
        Dim toVisual As DbTableVisual = Nothing

        ' If either table is not among the visuals, nothing is drawn for this relation.
        If Not ResolveRelationTables(rel, fromVisual, toVisual, Tables) Then Exit Sub

        Dim p1 = fromVisual.GetColumnAnchorPoint(rel.FromColumnIndex, isLeft:=False)
        Dim p2 = toVisual.GetColumnAnchorPoint(rel.ToColumnIndex, isLeft:=True)

        ' Build relation path
        Dim path As SKPath = BuildRelationPath(rel, p1, p2)

        ' Determine stroke colors (based on zone)
        Dim fromColor = GetZoneColor(fromVisual.Table.ZoneId, _project.Zones)
        Dim toColor = GetZoneColor(toVisual.Table.ZoneId, _project.Zones)

        ' Apply selection/hover override
        If rel.IsSelected Then
            fromColor = SKColors.LimeGreen
            toColor = SKColors.LimeGreen
        ElseIf rel.IsHovered Then
            fromColor = SKColors.DodgerBlue
            toColor = SKColors.DodgerBlue
        End If

        ' --- Draw white base + colored stroke ---
        DrawRelationStroke(canvas, path, p1, p2, fromColor, toColor, rel)

        ' --- Draw colored endpoints ---
        DrawRelationCaps(canvas, p1, p2, fromColor, toColor)

        ' --- Draw flow arrows along the stroke (only if selected) ---
        If rel.IsSelected Then
            DrawRelationFlow(canvas, path, _measure, RelationFlowOffset, _arrowPath, relationArrowPaint)
        End If

    End Sub

    ''' <summary>
    ''' A 10 px white stroke at alpha 200 goes down first, then a 6 px coloured stroke on top, which
    ''' leaves a 2 px light rim on each side. The gradient runs along the straight line from p1 to
    ''' p2 and clamps beyond it, so points on a curved or waypoint path take the colour of their
    ''' projection onto that line.
    ''' </summary>
    Public Sub DrawRelationStroke(canvas As SKCanvas, path As SKPath, p1 As SKPoint, p2 As SKPoint, fromColor As SKColor, toColor As SKColor, rel As DbRelation)
        Dim outerWidth As Single = 10
        Dim innerWidth As Single = 6

        ' --- Draw white background stroke ---
        Using bgPaint As New SKPaint With {.Color = New SKColor(255, 255, 255, 200), .StrokeWidth = outerWidth, .IsAntialias = True, .Style = SKPaintStyle.Stroke, .StrokeCap = SKStrokeCap.Round}
            canvas.DrawPath(path, bgPaint)
        End Using

        ' --- Draw colored stroke ---
        Using strokePaint As New SKPaint With {.StrokeWidth = innerWidth, .IsAntialias = True, .Style = SKPaintStyle.Stroke, .StrokeCap = SKStrokeCap.Round}
            If rel.IsSelected OrElse rel.IsHovered Then
                ' Solid color (from color only) for selected or hovered
                strokePaint.Color = fromColor
            Else
                ' Default gradient
                strokePaint.Shader = SKShader.CreateLinearGradient(
                    p1,
                    p2,
                    New SKColor() {fromColor, toColor},
                    Nothing,
                    SKShaderTileMode.Clamp
                )
            End If
            canvas.DrawPath(path, strokePaint)
        End Using
    End Sub

    ''' <summary>
    ''' One pass over the visuals fills each ByRef output with the first visual whose table id
    ''' matches, but only while it is still Nothing, so callers pass in Nothing-initialised
    ''' variables. It returns True as soon as both are found; a relation from a table to itself is
    ''' resolved by one visual. If either is not found it returns False.
    ''' </summary>
    Private Function ResolveRelationTables(rel As DbRelation, ByRef fromVisual As DbTableVisual, ByRef toVisual As DbTableVisual, tables As List(Of DbTableVisual)) As Boolean
        For Each t In tables
            If fromVisual Is Nothing AndAlso t.Table.Id = rel.FromTableId Then fromVisual = t
            If toVisual Is Nothing AndAlso t.Table.Id = rel.ToTableId Then toVisual = t
            If fromVisual IsNot Nothing AndAlso toVisual IsNot Nothing Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Each pass runs over all relations before the next starts. Waypoint handles from the second
    ''' pass therefore sit above every line, and labels from the third pass above both.
    ''' </summary>
    Public Sub DrawRelations(canvas As SKCanvas, _project As DbProject, _relationAnimClock As Stopwatch, RelationFlowOffset As Single, _arrowPath As SKPath, relationArrowPaint As SKPaint, tables As List(Of DbTableVisual), _measure As SKPathMeasure)
        ' With no relation list, no passes run and nothing is drawn.
        If _project.Relations Is Nothing Then Exit Sub

        ' --- First pass: draw relation lines and flow arrows ---
        For Each rel In _project.Relations
            DrawRelationLine(canvas, rel, _relationAnimClock, RelationFlowOffset, tables, _project, _measure, _arrowPath, relationArrowPaint)
        Next

        ' --- Second pass: draw waypoint handles (on top of all lines) ---
        For Each rel In _project.Relations
            DrawRelationWaypoints(canvas, rel)
        Next

        ' --- Third pass: draw relation labels (on top of all paths) ---
        For Each rel In _project.Relations
            DrawRelationLabel(canvas, rel, tables)
        Next
    End Sub
    ''' <summary>
    ''' Selects every relation that starts or ends at the table and moves those relations to the end
    ''' of the list, so the first drawing pass paints them last, on top. Their relative order is
    ''' kept. Example: [A, B, C] with A and B matching becomes [C, A, B]. Other relations keep their
    ''' selection state.
    ''' </summary>
    Public Sub SelectRelationsForTable(table As DbTableVisual, _project As DbProject)
        If table Is Nothing OrElse table.Table Is Nothing Then Exit Sub
        Dim tableId = table.Table.Id

        ' Collect relevant relations
        Dim relationsToMove As New List(Of DbRelation)
        For Each r In _project.Relations
            If r.FromTableId = tableId OrElse r.ToTableId = tableId Then
                r.IsSelected = True
                relationsToMove.Add(r)
            End If
        Next

        ' Move them to the end (draw on top)
        For Each r In relationsToMove
            ' Removal and re-adding happen after the scan, because changing the list during the
            ' For Each above would break its enumeration.
            _project.Relations.Remove(r)
            _project.Relations.Add(r)
        Next
    End Sub
    ''' <summary>
    ''' True if any relation is selected; returns False for an empty list.
    ''' </summary>
    Public Function HasSelectedRelations(_project As DbProject) As Boolean
        For Each r In _project.Relations
            If r.IsSelected Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Empties the drag bookkeeping and clears the selected and dragging flags on all tables;
    ''' relations, notes and flow items are left as they are.
    ''' </summary>
    Public Sub ClearSelection(DraggingTables As List(Of DbTableVisual), DragOffsets As Dictionary(Of DbTableVisual, SKPoint), Tables As List(Of DbTableVisual))
        DraggingTables.Clear()
        DragOffsets.Clear()
        For Each t In Tables
            t.IsSelected = False
            t.IsDragging = False
        Next
    End Sub
    ''' <summary>
    ''' Draws a grid whose spacing is the base size doubled or halved until it measures between 20
    ''' and 100 screen pixels. Every fifth line is brighter, counted from world zero, so major lines
    ''' stay put while panning. Coordinates are in world units, so the lines match the view only
    ''' when the canvas already carries the Offset and Zoom transform that ScreenToWorld reverses.
    ''' Example: base 20 at zoom 0.4 doubles to 40 and then 80, which is 32 px on screen.
    ''' </summary>
    Public Sub DrawGrid(canvas As SKCanvas, _skControl As SKControl, ByRef BaseGridSize As Single, ByRef Zoom As Single, ByRef Offset As SKPoint)
        Dim w As Integer = _skControl.Width
        Dim h As Integer = _skControl.Height

        ' Pick a grid size based on zoom
        Dim gridSize As Single = BaseGridSize
        While gridSize * Zoom < 20 : gridSize *= 2 : End While
        While gridSize * Zoom > 100 : gridSize /= 2 : End While

        ' Visible world bounds
        Dim worldLeft As Single = -Offset.X / Zoom
        ' These bounds are the visible world area, found by applying ScreenToWorld to the
        ' control's corners.
        Dim worldTop As Single = -Offset.Y / Zoom
        Dim worldRight As Single = worldLeft + w / Zoom
        Dim worldBottom As Single = worldTop + h / Zoom

        ' Starting lines are snapped down to a multiple of the grid size, so the lines cover the
        ' left and top edges. Example: worldLeft -130 with a grid of 40 starts at -160.
        Dim startX As Double = Math.Floor(worldLeft / gridSize) * gridSize
        Dim startY As Double = Math.Floor(worldTop / gridSize) * gridSize

        Using gridPaint As New SKPaint() With {.IsAntialias = False}

            ' Vertical lines
            Dim x As Double = startX
            While x < worldRight
                Dim screenSpacing As Double = gridSize * Zoom
                If screenSpacing < 4 Then Exit Sub ' stop drawing when too dense

                Dim idx As Double = Math.Round(x / gridSize)
                ' The line index is rounded so that floating drift does not change which lines are
                ' major; for negative indices Mod keeps its sign, so only exact multiples of 5
                ' count as major.
                Dim major As Boolean = (idx Mod 5 = 0)

                ' Skip minor lines if too dense on screen
                If screenSpacing > 8 OrElse major Then
                    gridPaint.Color = If(major, New SKColor(90, 90, 90), New SKColor(60, 60, 60))
                    canvas.DrawLine(CSng(x), worldTop, CSng(x), worldBottom, gridPaint)
                End If

                x += gridSize
            End While

            ' Horizontal lines
            Dim y As Double = startY
            While y < worldBottom
                Dim screenSpacing As Double = gridSize * Zoom
                Dim idx As Double = Math.Round(y / gridSize)
                Dim major As Boolean = (idx Mod 5 = 0)

                If screenSpacing > 8 OrElse major Then
                    gridPaint.Color = If(major, New SKColor(90, 90, 90), New SKColor(60, 60, 60))
                    canvas.DrawLine(worldLeft, CSng(y), worldRight, CSng(y), gridPaint)
                End If

                y += gridSize
            End While
        End Using
    End Sub

    ''' <summary>
    ''' Empties both lists, even when the project is Nothing. It then builds one DbTableVisual per
    ''' project table, with its layout computed, and adds the project's notes to Notes, so the lists
    ''' mirror the project in its order.
    ''' </summary>
    Public Sub RebuildVisualState(_Project As DbProject, Tables As List(Of DbTableVisual), Notes As List(Of DbNote))
        Tables.Clear()
        Notes.Clear()
        If _Project Is Nothing Then Exit Sub
        If _Project.Tables IsNot Nothing Then
            For Each tbl In _Project.Tables
                Dim tv As New DbTableVisual(Nothing)
                tv.Table = tbl
                tv.RecalculateLayout()
                Tables.Add(tv)
            Next
        End If
        If _Project.Notes IsNot Nothing Then
            For Each nt In _Project.Notes
                Notes.Add(nt)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Inverse of WorldToScreen. Example: with offset (100,50) and zoom 2, screen (300,150) maps to
    ''' world (100,50), and WorldToScreen maps it back.
    ''' </summary>
    Public Function ScreenToWorld(pt As SKPoint, Offset As SKPoint, Zoom As Single) As SKPoint
        Return New SKPoint(
            (pt.X - Offset.X) / Zoom,
            (pt.Y - Offset.Y) / Zoom)
    End Function
    ''' <summary>
    ''' Moves the origin to pos and rotates it to the direction's angle, then draws a chevron whose
    ''' tip is at pos, with arms 12 px back and 8 px to each side. Only the direction of dir
    ''' matters, not its length; Atan2 of (0,0) is 0, so a zero direction points along +x. Save and
    ''' Restore put the caller's transform back.
    ''' </summary>
    Public Sub DrawArrow(canvas As SKCanvas, pos As SKPoint, dir As SKPoint, _arrowPath As SKPath, relationArrowPaint As SKPaint)
        Dim angle As Double = Math.Atan2(dir.Y, dir.X)
        Dim size As Single = 12
        Dim optical As Single = 8

        canvas.Save()
        canvas.Translate(pos.X, pos.Y)
        canvas.RotateDegrees(angle * 180 / Math.PI)

        ' The caller's path object is reused for every arrow, so it is cleared first to drop the
        ' previous chevron.
        _arrowPath.Reset()
        ' Chevron with its tip at the origin, pointing along the direction
        _arrowPath.MoveTo(-size, -optical)
        _arrowPath.LineTo(0, 0)
        _arrowPath.LineTo(-size, optical)
        canvas.DrawPath(_arrowPath, relationArrowPaint)

        canvas.Restore()
    End Sub

    Public Function WorldToScreen(pt As SKPoint, offset As SKPoint, zoom As Single) As SKPoint
        Return New SKPoint(pt.X * zoom + offset.X, pt.Y * zoom + offset.Y)
    End Function

    ''' <summary>
    ''' The header band is the top 28 px of the container at full width, the same band
    ''' DrawFlowContainers paints as the title bar.
    ''' </summary>
    Public Function HitTestFlowContainerHeader(c As FlowContainer, world As SKPoint) As Boolean
        Dim headerRect As New SKRect(c.X, c.Y, c.X + c.Width, c.Y + 28)
        Return headerRect.Contains(world)
    End Function
    Public Function Distance(a As SKPoint, b As SKPoint) As Single
        Return CSng(Math.Sqrt(
        (a.X - b.X) ^ 2 +
        (a.Y - b.Y) ^ 2))
    End Function

    Public Function HitTestRelation(rel As DbRelation, world As SKPoint, Tables As List(Of DbTableVisual)) As Boolean
        Dim path = BuildRelationPath(rel, Tables)
        If path Is Nothing Then Return False

        Using stroke As New SKPaint With {
        .Style = SKPaintStyle.Stroke,
        .StrokeWidth = 14, ' clickable width
        .IsAntialias = False
    }
            Using outline As New SKPath()
                stroke.GetFillPath(path, outline)
                ' The path is widened into a 14 px stroke outline, about 7 px on each side of the
                ' line, and the point is tested against that filled outline.
                Return outline.Contains(world.X, world.Y)
            End Using
        End Using
    End Function

    Public Function HitTestRelationLabel(rel As DbRelation, world As SKPoint) As Boolean
        Return rel.LabelRect.Contains(world)
    End Function

    Public Function HitTestFlowNode(n As FlowNode, world As SKPoint, fontMenu As SKFont) As Boolean
        ' The size is the one DrawFlowNodes stored, so the hit area is the drawn node's box.
        Dim r As New SKRect(n.X, n.Y, n.X + n.Width, n.Y + n.Height)
        Return r.Contains(world)
    End Function

    ''' <summary>
    ''' Rebuilds the connection's route exactly as DrawFlowConnections does and tests the point
    ''' against a 14 px wide outline of it. It returns False when either end node cannot be found.
    ''' </summary>
    Public Function HitTestFlowConnection(c As FlowConnection, world As SKPoint, _project As DbProject) As Boolean
        Dim fromNode = GetFlowNodeById(c.FromNodeId, _project)
        Dim toNode = GetFlowNodeById(c.ToNodeId, _project)
        If fromNode Is Nothing OrElse toNode Is Nothing Then Return False

        ' Start/end points with anchors
        Dim p1 = GetFlowNodeAnchor(fromNode, c.FromAnchor)
        Dim p2 = GetFlowNodeAnchor(toNode, c.ToAnchor)

        ' The path as DrawFlowConnections draws it
        Dim path = BuildFlowConnectionPath(p1, c.FromAnchor, p2, c.ToAnchor, _project)


        ' Create hit area path with stroke width
        Using stroke As New SKPaint With {
        .Style = SKPaintStyle.Stroke,
        .StrokeWidth = 14, ' clickable width
        .IsAntialias = False
    }
            Using outline As New SKPath()
                stroke.GetFillPath(path, outline)
                ' The routed path is no longer needed once its outline exists, so it is disposed
                ' before the test result is returned.
                path.Dispose()
                Return outline.Contains(world.X, world.Y)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Covers the whole container, title bar included; use HitTestFlowContainerHeader to tell a
    ''' header hit apart.
    ''' </summary>
    Public Function HitTestFlowContainer(c As FlowContainer, world As SKPoint) As Boolean
        Dim r As New SKRect(c.X, c.Y, c.X + c.Width, c.Y + c.Height)
        Return r.Contains(world)
    End Function

    ''' <summary>
    ''' Fills the note with its zone's colour, or pale yellow when it has no zone or the zone is not
    ''' found. The bottom-right corner is rounded more than the others. The text is drawn as a
    ''' single DrawText call, so it does not wrap or break at newlines. A pie-shaped resize mark
    ''' sits in the bottom-right corner, and a blue outline is added when the note is selected.
    ''' </summary>
    Public Sub DrawNote(canvas As SKCanvas, note As DbNote, _project As DbProject, ZoneBoxSize As Single, ZoneBoxSpacing As Single)
        Dim r As New SKRect(note.X, note.Y, note.X + note.Width, note.Y + note.Height)

        ' --- Determine background color ---
        Dim zoneColor As SKColor? = Nothing
        If note.ZoneId.HasValue Then
            For Each z In _project.Zones
                If z.Id = note.ZoneId.Value Then
                    zoneColor = z.Color
                    Exit For
                End If
            Next
        End If
        Dim bg As SKColor = If(zoneColor.HasValue, zoneColor.Value, New SKColor(255, 247, 153))

        ' --- Draw rounded rect with a larger rounded corner (bottom-right) ---
        Dim rr As New SKRoundRect()
        Dim corners(3) As SKPoint
        Dim r_small As Single = 8
        Dim r_large As Single = 16
        corners(0) = New SKPoint(r_small, r_small) ' top-left
        corners(1) = New SKPoint(r_small, r_small) ' top-right
        corners(2) = New SKPoint(r_large, r_large) ' bottom-right
        corners(3) = New SKPoint(r_small, r_small) ' bottom-left
        ' SetRectRadii takes radii in the order top-left, top-right, bottom-right, bottom-left,
        ' which the array above follows.
        rr.SetRectRadii(r, corners)

        Using bgPaint As New SKPaint With {.Color = bg, .IsAntialias = True, .Style = SKPaintStyle.Fill}
            canvas.DrawRoundRect(rr, bgPaint)
        End Using

        ' --- Text color contrast ---
        Dim textColor = GetReadableTextColor(bg)
        Using tp As New SKPaint With {.Color = textColor, .IsAntialias = True}
            Using font As New SKFont(SKTypeface.FromFamilyName("Segoe UI"), 13, 1, 0)
                canvas.DrawText(note.Text, note.X + 10, note.Y + 40, font, tp)
            End Using
        End Using

        ' --- Draw resize handle in the bottom-right corner ---
        Dim dotSpacing As Single = 12
        Dim dotRect As New SKRect(
        note.X + note.Width - (dotSpacing * 3 - 5),
        note.Y + note.Height - (dotSpacing * 3 - 5),
        note.X + note.Width,
        note.Y + note.Height
    )
        Using dotPaint As New SKPaint With {.Color = GetReadableTextColor(bg), .IsAntialias = True, .Style = SKPaintStyle.Fill}
            ' The 31 px square's centre is 15.5 px in from the corner; sweeping from 0 to 90
            ' degrees with the centre included fills the quarter toward the bottom-right corner.
            canvas.DrawArc(dotRect, 0, 90, True, dotPaint)
        End Using

        ' --- Draw selection outline ---
        If note.IsSelected Then
            Using tp As New SKPaint With {.Color = SKColors.DodgerBlue, .Style = SKPaintStyle.Stroke, .StrokeWidth = 3, .IsAntialias = True}
                canvas.DrawRoundRect(rr, tp)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Weights the channels with the Rec. 601 luma coefficients and picks black text above 160 of
    ''' 255, white otherwise. Example: pale yellow (255,247,153) scores about 239, giving black;
    ''' (30,60,200) scores about 67, giving white.
    ''' </summary>
    Private Function GetReadableTextColor(bg As SKColor) As SKColor
        Dim luminance = 0.299 * bg.Red + 0.587 * bg.Green + 0.114 * bg.Blue
        Return If(luminance > 160, SKColors.Black, SKColors.White)
    End Function

End Module
