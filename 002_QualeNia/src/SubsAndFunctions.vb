' Draws, sizes, hit-tests and keeps in step the contents of a database-diagram canvas drawn with
' SkiaSharp inside a Windows Forms window. It covers tables joined by relation lines, flow-chart
' containers holding nodes and orthogonal connections, zone blocks, and sticky notes with zone
' swatches. Geometry is built once and shared between drawing and hit-testing, so a click lands on
' what was painted. BuildRelationPath and BuildFlowConnectionPath serve both, and DrawFlowNodes
' and DrawLabelBox write back the sizes and rectangles that the hit tests read later. The view is
' described by Zoom and Offset, which callers own and pass in, often ByRef, with world = (screen −
' Offset) / Zoom. Callers that change the project call SaveUndoState first, as CreateNewNoteAt
' does, and each new snapshot clears the redo history.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports SkiaSharp.Views.Desktop
Imports System.Drawing
Imports QualeNia.Ixdato.DatabaseDesigner.Core
Imports SkiaSharp

Public Module SubsAndFunctions
    ''' <summary>
    ''' Project snapshots pushed by SaveUndoState, newest on top; each entry is whatever
    ''' DbProject.Clone returns at that moment.
    ''' </summary>
    Public UndoStack As New Stack(Of Ixdato.DatabaseDesigner.Core.DbProject)
    Public RedoStack As New Stack(Of Ixdato.DatabaseDesigner.Core.DbProject)
    ''' <summary>
    ''' One row of the log shown by AddLog. The time is stored as preformatted text, and AlertMode
    ''' picks the row colour through AlertColor (0 info, 1 warning, 2 success, 3 error).
    ''' </summary>
    Public Structure SyncLog
        Dim LogDateTime As String
        Dim Info As String
        Dim AlertMode As Integer
    End Structure
    ''' <summary>
    ''' Must run before the project is changed, so the pushed snapshot holds the state that undo
    ''' returns to. Pushing a new snapshot empties RedoStack, because states undone earlier no
    ''' longer follow from the current one.
    ''' </summary>
    Public Sub SaveUndoState(_project As DbProject)
        Dim snapshot = _project.Clone()

        UndoStack.Push(snapshot)
        RedoStack.Clear() ' čim user pokrene novu akciju
    End Sub
    ''' <summary>
    ''' Appends the entry to the caller's list, then rebuilds the whole ListView from that list
    ''' rather than inserting one row. Each call therefore costs time in proportion to the number of
    ''' log entries.
    ''' </summary>
    Public Sub AddLog(message As String, alertMode As Integer, SyncLogs As List(Of SyncLog), lstLog As ListView)
        SyncLogs.Add(New SyncLog With {
        .LogDateTime = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"),
        .Info = message,
        .AlertMode = alertMode
    })

        With lstLog
            ' BeginUpdate/EndUpdate stop the ListView from repainting once per row while it is
            ' cleared and refilled.
            .BeginUpdate()
            .Items.Clear()

            ' Walks the list backwards so the newest entry is the top row; with three entries the
            ' rows come from indices 2, 1, 0.
            For i As Integer = SyncLogs.Count - 1 To 0 Step -1
                Dim item = .Items.Add(SyncLogs(i).LogDateTime)
                item.SubItems.Add(SyncLogs(i).Info)
                ' The text colour comes from the stored AlertMode, so entries keep their severity
                ' colour on every rebuild.
                item.ForeColor = AlertColor(SyncLogs(i).AlertMode)
            Next

            ' Column widths are fitted after all rows exist so the widest timestamp and message
            ' set the width.
            .AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            .EndUpdate()
        End With
    End Sub
    ' ============================================================
    ' CREATE NODE
    ' ============================================================
    Public Sub CreateFlowNode(type As FlowNodeType, world As SKPoint, container As FlowContainer, fontMenu As SKFont)
        If container Is Nothing Then Return
        ' Guarantees Graphs(0) exists, since new nodes always go into the first graph.
        If container.Graphs.Count = 0 Then container.Graphs.Add(New FlowGraph With {.Name = "Main"})

        Dim graph = container.Graphs(0)
        Dim n As New FlowNode With {.Type = type, .Title = type.ToString}
        ' Sizing must come before placement, because the centring below uses Width and Height. For
        ' example, a click at (500, 300) with a node sized 120×70 gives X = 440 and Y = 265.
        Call UpdateFlowNodeLayout(n, fontMenu)

        n.X = world.X - n.Width / 2
        n.Y = world.Y - n.Height / 2

        graph.Nodes.Add(n)
    End Sub

    ' ============================================================
    ' SELECT NODE
    ' AUTO SIZE
    ' ============================================================
    Public Sub UpdateFlowNodeLayout(n As FlowNode, FontMenu As SKFont)
        Const paddingX = 40.0F ' šire (horizontalno)
        Const paddingY = 24.0F ' visina (vertikalno)
        Const linePadding = 4.0F

        ' Podeli tekst na linije po '\n'
        Dim lines = n.Title.Replace(vbCrLf, vbLf).Split(Chr(10))

        ' Širina = najširi red
        Dim textWidth As Single = 0
        ' Visina = zbir visina svih redova + padding između
        Dim textHeight As Single = 0

        Dim bounds As SkiaSharp.SKRect = New SkiaSharp.SKRect()
        ' "Ag" has both a tall letter and a descender, so its bounds give one line height that
        ' fits any line. Each line's own height is ignored.
        FontMenu.MeasureText("Ag", bounds)
        Dim lineHeight = bounds.Height

        For Each line In lines
            ' A blank line is measured as a space so it still produces bounds. Only the measuring
            ' uses the space; the line count is unchanged.
            If String.IsNullOrWhiteSpace(line) Then line = " "
            FontMenu.MeasureText(line, bounds)
            If bounds.Width > textWidth Then textWidth = bounds.Width
        Next

        ' Visina = zbir svih redova + padding između redova
        textHeight = lineHeight * lines.Length + linePadding * (lines.Length - 1)

        ' Dimenzije čvora
        Dim w = textWidth + paddingX * 2
        ' Padding is added on both sides: 40 to the left and right, 24 above and below.
        Dim h = textHeight + paddingY * 2

        ' Shape-specific adjustments
        Select Case n.Type
            Case FlowNodeType.Decision
                w *= 1.2F
            Case FlowNodeType.Connector
                w = 40
                h = 40
        End Select

        ' CInt rounds to the nearest whole number; a value exactly halfway goes to the even
        ' neighbour.
        n.Width = CInt(w)
        n.Height = CInt(h)
    End Sub
    ' ============================================================
    ' DRAW NODE
    ' ============================================================
    Public Sub DrawFlowNodes(canvas As SKCanvas, _project As DbProject, FontMenu As SKFont)
        If _project Is Nothing OrElse _project.FlowContainers Is Nothing Then Return
        Using fillPaint As New SKPaint With {
        .IsAntialias = True,
        .Style = SKPaintStyle.Fill
    }

            Using outlinePaint As New SKPaint With {
            .Style = SKPaintStyle.Stroke,
            .StrokeWidth = 3,
            .IsAntialias = True
        }
                Using textPaint As New SKPaint With {
                .Color = SKColors.White,
                .IsAntialias = True
            }

                    Using textOutline As New SKPaint With {
                    .Color = SKColors.Black,
                    .Style = SKPaintStyle.Stroke,
                    .StrokeWidth = 3,
                    .IsAntialias = True
                }

                        Dim linePadding = 4.0F
                        Dim metrics = FontMenu.Metrics
                        ' Ascent is negative in Skia font metrics, so Descent − Ascent is the full
                        ' line height. For example, Ascent −13 and Descent 3 give 16.
                        Dim lineHeight = metrics.Descent - metrics.Ascent

                        For Each container In _project.FlowContainers
                            ' Nodes in a collapsed container are neither drawn nor resized, so
                            ' their stored size stays as it was at the last draw.
                            If container.IsCollapsed Then Continue For

                            For Each graph In container.Graphs
                                For Each n In graph.Nodes

                                    ' -----------------------------
                                    ' Priprema teksta i auto-size
                                    ' -----------------------------
                                    Dim lines = n.Title.Replace(vbCrLf, vbLf).Split(Chr(10))

                                    Dim maxWidth As Single = 0
                                    Dim totalTextHeight As Single = 0

                                    For Each line In lines
                                        Dim textToMeasure = If(String.IsNullOrWhiteSpace(line), " ", line)
                                        Dim bounds As SkiaSharp.SKRect = New SkiaSharp.SKRect()
                                        FontMenu.MeasureText(textToMeasure, bounds)
                                        If bounds.Width > maxWidth Then maxWidth = bounds.Width

                                        ' Visina reda (ako više redova, dodajemo linePadding)
                                        totalTextHeight += lineHeight + linePadding
                                    Next

                                    ' The loop adds linePadding after every line; removing it once
                                    ' leaves padding only between lines. Three lines give
                                    ' 3·lineHeight + 2·4.
                                    If lines.Length > 0 Then totalTextHeight -= linePadding ' poslednji red bez paddinga

                                    Dim nodeWidth = maxWidth + 80
                                    ' 20 px of padding above the text and 20 below; the text loop
                                    ' further down starts at rect.Top + 20 to match.
                                    Dim nodeHeight = 20 + totalTextHeight + 20

                                    ' -----------------------------
                                    ' Auto-size logika po tipu čvora
                                    ' -----------------------------
                                    Select Case n.Type
                                        Case FlowNodeType.Decision
                                            ' Dijamant: širina raste proporcionalno prema centru
                                            Dim finalWidthIncreased = False

                                            While Not finalWidthIncreased
                                                finalWidthIncreased = True

                                                For i = 0 To lines.Length - 1
                                                    Dim textToMeasure = If(String.IsNullOrWhiteSpace(lines(i)), " ", lines(i))
                                                    Dim bounds As SkiaSharp.SKRect = New SkiaSharp.SKRect()
                                                    FontMenu.MeasureText(textToMeasure, bounds)

                                                    ' The vertical centre of line i, measured from the
                                                    ' node's top, using the same 20 px top padding as
                                                    ' the text drawing below.
                                                    Dim y = 20 + i * (lineHeight + linePadding) + lineHeight / 2
                                                    Dim centerY = nodeHeight / 2
                                                    Dim distY = Math.Abs(y - centerY)

                                                    ' Proporcionalno prema visini (0 na vrhu/dnu, 1 u centru)
                                                    Dim maxWidthAtY = nodeWidth * (1 - (distY / centerY))

                                                    If maxWidthAtY < bounds.Width Then
                                                        ' povećaj širinu dijamanta
                                                        nodeWidth += 10
                                                        finalWidthIncreased = False
                                                        Exit For
                                                    End If
                                                Next
                                            End While

                                        ' An oval needs more room from side to side, so the width
                                        ' is kept at no less than 1.8 × height; a 56 px high node
                                        ' is at least 100.8 px wide.
                                        Case FlowNodeType.StartEnd
                                            ' Ovaj ima više horizontalni padding jer ima zaobljene ivice
                                            If nodeWidth < nodeHeight * 1.8 Then nodeWidth = nodeHeight * 1.8

                                        ' A connector is always a 40 px circle; its title is still
                                        ' drawn centred over it.
                                        Case FlowNodeType.Connector
                                            nodeWidth = 40
                                            nodeHeight = 40
                                    End Select

                                    ' Snimimo nazad u node
                                    n.Width = CInt(nodeWidth)
                                    n.Height = CInt(nodeHeight)

                                    ' -----------------------------
                                    ' Dimenzije i boje
                                    ' -----------------------------
                                    Dim rect As New SKRect(n.X, n.Y, n.X + nodeWidth, n.Y + nodeHeight)

                                    ' An alpha of 0 is taken as "no colour chosen", and those
                                    ' nodes use a neutral grey.
                                    Dim baseColor = If(n.BackColor.Alpha = 0,
                                                        New SKColor(180, 180, 180),
                                                        n.BackColor)

                                    ' The fill always uses alpha 150 whatever the node colour's
                                    ' own alpha, so the grid shows through. The outline uses the
                                    ' same colour at full opacity, or blue when the node is
                                    ' selected.
                                    fillPaint.Color = New SKColor(baseColor.Red, baseColor.Green, baseColor.Blue, 150)
                                    outlinePaint.Color = If(n.IsSelected,
                                                             SKColors.DodgerBlue,
                                                             New SKColor(baseColor.Red, baseColor.Green, baseColor.Blue, 255))
                                    ' A selected node gets an outline twice as thick (6 px instead
                                    ' of 3).
                                    outlinePaint.StrokeWidth = If(n.IsSelected, 6, 3)

                                    ' -----------------------------
                                    ' Oblici čvorova
                                    ' -----------------------------
                                    Select Case n.Type
                                        Case FlowNodeType.StartEnd
                                            canvas.DrawOval(rect, fillPaint)
                                            canvas.DrawOval(rect, outlinePaint)

                                        Case FlowNodeType.Process
                                            canvas.DrawRect(rect, fillPaint)
                                            canvas.DrawRect(rect, outlinePaint)

                                        Case FlowNodeType.Decision
                                            Using path As New SKPath()
                                                path.MoveTo(rect.MidX, rect.Top)
                                                path.LineTo(rect.Right, rect.MidY)
                                                path.LineTo(rect.MidX, rect.Bottom)
                                                path.LineTo(rect.Left, rect.MidY)
                                                path.Close()
                                                canvas.DrawPath(path, fillPaint)
                                                canvas.DrawPath(path, outlinePaint)
                                            End Using

                                        Case FlowNodeType.InputOutput
                                            Using path As New SKPath()
                                                ' The parallelogram slants by 12 px: the top edge is
                                                ' moved right and the bottom edge ends 12 px short
                                                ' on the right.
                                                Dim p = 12
                                                path.MoveTo(rect.Left + p, rect.Top)
                                                path.LineTo(rect.Right, rect.Top)
                                                path.LineTo(rect.Right - p, rect.Bottom)
                                                path.LineTo(rect.Left, rect.Bottom)
                                                path.Close()
                                                canvas.DrawPath(path, fillPaint)
                                                canvas.DrawPath(path, outlinePaint)
                                            End Using

                                        Case FlowNodeType.Connector
                                            ' The radius is half the node width, so with the fixed
                                            ' 40 px size the circle fills the node box.
                                            canvas.DrawCircle(rect.MidX, rect.MidY, nodeWidth / 2, fillPaint)
                                            canvas.DrawCircle(rect.MidX, rect.MidY, nodeWidth / 2, outlinePaint)

                                        ' The database shape is a rectangle with two vertical
                                        ' lines at 10 % and 90 % of its width.
                                        Case FlowNodeType.Database
                                            ' Cilindar
                                            canvas.DrawRect(rect, fillPaint)
                                            canvas.DrawRect(rect, outlinePaint)
                                            ' The inner lines take the outline colour, so they
                                            ' turn blue along with the outline when the node is
                                            ' selected.
                                            Using linePaint As New SKPaint With {
                                            .Color = outlinePaint.Color,
                                            .StrokeWidth = 2,
                                            .IsAntialias = True
                                        }
                                                Dim x1 = rect.Left + rect.Width * 0.1F
                                                Dim x2 = rect.Left + rect.Width * 0.9F
                                                canvas.DrawLine(x1, rect.Top, x1, rect.Bottom, linePaint)
                                                canvas.DrawLine(x2, rect.Top, x2, rect.Bottom, linePaint)
                                            End Using
                                    End Select

                                    ' -----------------------------
                                    ' Draw Text dynamically sized
                                    ' -----------------------------
                                    Dim textY = rect.Top + 20 ' Padding na vrhu

                                    For i = 0 To lines.Length - 1
                                        Dim textToMeasure = If(String.IsNullOrWhiteSpace(lines(i)), " ", lines(i))
                                        Dim bounds As SkiaSharp.SKRect = New SkiaSharp.SKRect()
                                        FontMenu.MeasureText(textToMeasure, bounds)

                                        ' Each line is centred on its own measured width, so lines
                                        ' of different lengths share one centre axis.
                                        Dim x = rect.MidX - bounds.Width / 2
                                        ' Subtracting the negative Ascent moves the baseline down
                                        ' from the line's top edge by the font's ascent, so the
                                        ' glyphs start at the line's top edge.
                                        Dim y = textY + i * (lineHeight + linePadding) - metrics.Ascent

                                        ' The black stroke is drawn first and the white fill over
                                        ' it, giving an outlined text that reads on any node
                                        ' colour.
                                        canvas.DrawText(textToMeasure, x, y, FontMenu, textOutline)
                                        canvas.DrawText(textToMeasure, x, y, FontMenu, textPaint)
                                    Next
                                Next
                            Next
                        Next
                    End Using
                End Using
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' For each connection in an expanded container, it finds both end nodes and their anchors and
    ''' builds the same path the hit test uses. It then draws the line, the optional True/False
    ''' label, a dot at the start and an arrowhead at the end. End nodes are looked up across the
    ''' whole project, so a connection may join nodes in different containers. The line paint is
    ''' created once and its colour and width are set again for every connection.
    ''' </summary>
    Public Sub DrawFlowConnections(canvas As SKCanvas, _project As DbProject, _arrowPath As SKPath, relationArrowPaint As SKPaint)
        If _project Is Nothing OrElse _project.FlowContainers Is Nothing Then Return

        Using linePaint As New SKPaint With {
        .Color = SKColors.LightSkyBlue,
        .StrokeWidth = 3,
        .IsAntialias = True,
        .Style = SKPaintStyle.Stroke,
        .StrokeCap = SKStrokeCap.Round
    }
            For Each container In _project.FlowContainers
                If container.IsCollapsed Then Continue For

                For Each graph In container.Graphs
                    ' A graph with no Connections list is skipped rather than treated as an error.
                    If graph.Connections Is Nothing Then Continue For

                    For Each c In graph.Connections
                        ' -----------------------------
                        ' Hover highlight
                        ' -----------------------------
                        If c.IsHovered Then
                            ' A hovered connection is drawn thicker and in another colour; every
                            ' other connection gets its normal colour back, because the paint is
                            ' shared.
                            linePaint.Color = SKColors.GreenYellow
                            linePaint.StrokeWidth = 5
                        Else
                            linePaint.Color = SKColors.LightSkyBlue
                            linePaint.StrokeWidth = 3
                        End If

                        ' -----------------------------
                        ' Resolve nodes
                        ' -----------------------------
                        Dim fromNode = GetFlowNodeById(c.FromNodeId, _project)
                        Dim toNode = GetFlowNodeById(c.ToNodeId, _project)
                        ' A connection whose node id no longer resolves is skipped silently.
                        If fromNode Is Nothing OrElse toNode Is Nothing Then Continue For

                        Dim fromPoint = GetFlowNodeAnchor(fromNode, c.FromAnchor)
                        Dim toPoint = GetFlowNodeAnchor(toNode, c.ToAnchor)

                        ' endOffset lies 20 px outside the target anchor, and the arrow direction
                        ' runs from it to the anchor, so the arrowhead points into the node.
                        ' Example: a Top anchor at (100, 50) gives endOffset (100, 30) and a
                        ' direction of (0, 20), pointing down.
                        Dim endOffset = ApplyAnchorOffset(toPoint, c.ToAnchor)

                        ' -----------------------------
                        ' Construct path
                        ' -----------------------------
                        Dim path = BuildFlowConnectionPath(fromPoint, c.FromAnchor, toPoint, c.ToAnchor, _project)

                        ' -----------------------------
                        ' Draw line
                        ' -----------------------------
                        canvas.DrawPath(path, linePaint)


                        ' -----------------------------
                        ' Draw Yes/No label for Decision
                        ' -----------------------------
                        DrawDecisionLabel(canvas, path, c)
                        ' The path must stay alive until DrawDecisionLabel has measured it; the
                        ' cap and the arrow use only points.
                        path.Dispose()

                        ' -----------------------------
                        ' Start cap
                        ' -----------------------------
                        DrawStartCap(canvas, fromPoint)

                        ' -----------------------------
                        ' Draw arrowhead
                        ' -----------------------------
                        Dim dir As New SKPoint(toPoint.X - endOffset.X, toPoint.Y - endOffset.Y)
                        DrawArrow(canvas, toPoint, dir, _arrowPath, relationArrowPaint)
                    Next
                Next
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Returns the midpoint of the requested side of the node's stored box. FlowAnchor.None, or any
    ''' other value, yields (0, 0).
    ''' </summary>
    Public Function GetFlowNodeAnchor(n As FlowNode, side As Ixdato.DatabaseDesigner.Core.FlowAnchor) As SKPoint
        Select Case side
            Case FlowAnchor.Top
                Return New SKPoint(n.X + n.Width / 2, n.Y)
            Case FlowAnchor.Bottom
                Return New SKPoint(n.X + n.Width / 2, n.Y + n.Height)
            Case FlowAnchor.Left
                Return New SKPoint(n.X, n.Y + n.Height / 2)
            Case FlowAnchor.Right
                Return New SKPoint(n.X + n.Width, n.Y + n.Height / 2)
            Case Else
                Return SKPoint.Empty
        End Select
    End Function

    ''' <summary>
    ''' Moves a point 20 px outward, away from the node along the side's normal. None leaves the
    ''' point unchanged.
    ''' </summary>
    Private Function ApplyAnchorOffset(p As SKPoint, side As Ixdato.DatabaseDesigner.Core.FlowAnchor) As SKPoint
        Dim offsetDistance As Single = 20 ' prilagodite po potrebi
        Select Case side
            Case FlowAnchor.Left
                Return New SKPoint(p.X - offsetDistance, p.Y)
            Case FlowAnchor.Right
                Return New SKPoint(p.X + offsetDistance, p.Y)
            Case FlowAnchor.Top
                Return New SKPoint(p.X, p.Y - offsetDistance)
            Case FlowAnchor.Bottom
                Return New SKPoint(p.X, p.Y + offsetDistance)
            Case Else
                Return p
        End Select
    End Function

    ''' <summary>
    ''' A flow connection as it is drawn and hit-tested: a stub from each anchor to its offset
    ''' point, with the orthogonal route between them. Extend keeps stub and route one contour,
    ''' which DrawDecisionLabel measures. The caller disposes the path.
    ''' </summary>
    Public Function BuildFlowConnectionPath(fromPoint As SKPoint, fromAnchor As Ixdato.DatabaseDesigner.Core.FlowAnchor,
                                            toPoint As SKPoint, toAnchor As Ixdato.DatabaseDesigner.Core.FlowAnchor,
                                            _project As DbProject) As SKPath
        ' Both stubs are added here, and BuildOrthogonalPath adds its own 20 px stubs from these
        ' offset points. The full route therefore runs anchor → 20 px → 40 px → bends → 40 px → 20
        ' px → anchor. For a Right anchor at (100, 50), that is (100, 50) → (120, 50) → (140, 50).
        Dim startOffset = ApplyAnchorOffset(fromPoint, fromAnchor)
        Dim endOffset = ApplyAnchorOffset(toPoint, toAnchor)
        Dim path As New SKPath()
        path.MoveTo(fromPoint)
        path.LineTo(startOffset)
        Using route = BuildOrthogonalPath(startOffset, fromAnchor, endOffset, toAnchor, _project)
            ' The route starts at startOffset, which is where this path already stands, so joining
            ' it in Extend mode adds no visible segment.
            path.AddPath(route, SKPathAddMode.Extend)
        End Using
        ' This point repeats the route's final point, so the step has zero length and only the
        ' last stub into toPoint is visible.
        path.LineTo(endOffset)
        path.LineTo(toPoint)
        Return path
    End Function
    ''' <summary>
    ''' Joins two offset points with horizontal and vertical segments only. When both sides are Left
    ''' or Right, the route makes one vertical run at a shared midX, pushed clear of nodes. When
    ''' both are Top or Bottom, it makes one horizontal run at midY, with no node avoidance. A mixed
    ''' pair gets a single L-shaped bend.
    ''' </summary>
    Public Function BuildOrthogonalPath(p1 As SKPoint, side1 As Ixdato.DatabaseDesigner.Core.FlowAnchor,
                                    p2 As SKPoint, side2 As Ixdato.DatabaseDesigner.Core.FlowAnchor,
                                    _project As DbProject) As SKPath

        Dim path As New SKPath()
        path.MoveTo(p1)

        ' Margin by which each node box is enlarged when testing the vertical run; a run that is
        ' moved ends up a further 20 px beyond that margin.
        Dim stubOffset As Single = 20

        Dim p1Offset = ApplyAnchorOffset(p1, side1)
        Dim p2Offset = ApplyAnchorOffset(p2, side2)

        path.LineTo(p1Offset)

        ' Previše -> Levo ili desno
        Dim bend1, bend2 As SKPoint

        ' Example: p1Offset (140, 50) and p2Offset (300, 200) give midX = 220 and bends at (220,
        ' 50) and (220, 200).
        If (side1 = FlowAnchor.Left OrElse side1 = FlowAnchor.Right) AndAlso (side2 = FlowAnchor.Left OrElse side2 = FlowAnchor.Right) Then
            ' Horizontalna ruta
            Dim midX = (p1Offset.X + p2Offset.X) / 2

            ' Izbegavanje kolizija sa oblicima
            For Each container In _project.FlowContainers
                For Each graph In container.Graphs
                    For Each n In graph.Nodes
                        ' Example: a node at X = 200, 100 px wide, gives a box from 180 to 320.
                        ' midX 220 is nearer 180, so it moves to 160, which is 40 px left of the
                        ' node's edge.
                        Dim rect As New SKRect(n.X - stubOffset, n.Y - stubOffset, n.X + n.Width + stubOffset, n.Y + n.Height + stubOffset)
                        If midX >= rect.Left AndAlso midX <= rect.Right Then
                            ' odluka u koju stranu pomeriti liniju
                            If Math.Abs(midX - rect.Left) < Math.Abs(midX - rect.Right) Then
                                midX = rect.Left - stubOffset
                            Else
                                midX = rect.Right + stubOffset
                            End If
                        End If
                    Next
                Next
            Next

            bend1 = New SKPoint(midX, p1Offset.Y)
            bend2 = New SKPoint(midX, p2Offset.Y)

        ElseIf (side1 = FlowAnchor.Top OrElse side1 = FlowAnchor.Bottom) AndAlso (side2 = FlowAnchor.Top OrElse side2 = FlowAnchor.Bottom) Then
            ' Vertikalna ruta
            Dim midY = (p1Offset.Y + p2Offset.Y) / 2
            bend1 = New SKPoint(p1Offset.X, midY)
            bend2 = New SKPoint(p2Offset.X, midY)

        Else
            ' Mešani slučajevi propisno usmeren
            If side1 = FlowAnchor.Left OrElse side1 = FlowAnchor.Right Then
                bend1 = New SKPoint(p2Offset.X, p1Offset.Y)
                path.LineTo(bend1)
                path.LineTo(p2Offset)
                path.LineTo(p2)
                ' The mixed cases finish their own path and return, skipping the two-bend tail
                ' below.
                Return path
            Else
                bend1 = New SKPoint(p1Offset.X, p2Offset.Y)
                path.LineTo(bend1)
                path.LineTo(p2Offset)
                path.LineTo(p2)
                Return path
            End If
        End If

        path.LineTo(bend1)
        path.LineTo(bend2)
        path.LineTo(p2Offset)
        path.LineTo(p2)

        Return path
    End Function
    ''' <summary>
    ''' Writes "True" or "False" next to a connection from a Decision node. It is placed 30 px along
    ''' the path, which lies on the first 40 px run straight out of the source anchor, just outside
    ''' the node. The text sits 4 px right of and 4 px above that point; the tangent is read but not
    ''' used.
    ''' </summary>
    Private Sub DrawDecisionLabel(canvas As SKCanvas, path As SKPath, c As FlowConnection)
        If c.Decision = DecisionType.None Then Return

        Dim label As String = If(c.Decision = DecisionType.TrueBranch, "True", "False")

        ' Pronađemo tačku na liniji 30px od početka
        Dim measure As New SKPathMeasure(path, False, 1)
        Dim pos As SKPoint, tan As SKPoint
        measure.GetPositionAndTangent(30, pos, tan)
        measure.Dispose()

        Using textPaint As New SKPaint With {
        .Color = SKColors.White,
        .IsAntialias = True
    },
    font As New SKFont(SKTypeface.Default, 12, 1, 0)
            ' A 12 pt default-typeface font is created for each label and disposed with the paint.
            canvas.DrawText(label, pos.X + 4, pos.Y - 4, font, textPaint)
        End Using
    End Sub

    ''' <summary>
    ''' A filled 5 px dot in the normal line colour marks where a connection leaves its source
    ''' anchor.
    ''' </summary>
    Private Sub DrawStartCap(canvas As SKCanvas, p As SKPoint)
        Using capPaint As New SKPaint With {
        .Color = SKColors.LightSkyBlue,
        .IsAntialias = True,
        .Style = SKPaintStyle.Fill
    }
            canvas.DrawCircle(p, 5, capPaint)
        End Using
    End Sub
    ''' <summary>
    ''' Linear search over every node in every container and graph, including collapsed ones; the
    ''' first node with a matching id is returned.
    ''' </summary>
    Public Function GetFlowNodeById(id As Guid, _project As DbProject) As FlowNode
        If _project Is Nothing OrElse _project.FlowContainers Is Nothing Then Return Nothing
        For Each container In _project.FlowContainers
            For Each graph In container.Graphs
                For Each n In graph.Nodes
                    If n.Id = id Then Return n
                Next
            Next
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the first selected node in container, graph and node order; when several are
    ''' selected, only that first one is returned.
    ''' </summary>
    Public Function GetSelectedFlowNode(_project As DbProject) As FlowNode
        If _project Is Nothing OrElse _project.FlowContainers Is Nothing Then Return Nothing
        For Each container In _project.FlowContainers
            For Each graph In container.Graphs
                For Each n In graph.Nodes
                    If n.IsSelected Then Return n
                Next
            Next
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The same four side midpoints as GetFlowNodeAnchor, listed Top, Bottom, Left, Right, for
    ''' callers that need all anchors at once.
    ''' </summary>
    Public Function GetFlowNodeAnchors(n As FlowNode) As List(Of (FlowAnchor, SKPoint))
        Return New List(Of (FlowAnchor, SKPoint)) From {
        (FlowAnchor.Top, New SKPoint(n.X + n.Width / 2, n.Y)),
        (FlowAnchor.Bottom, New SKPoint(n.X + n.Width / 2, n.Y + n.Height)),
        (FlowAnchor.Left, New SKPoint(n.X, n.Y + n.Height / 2)),
        (FlowAnchor.Right, New SKPoint(n.X + n.Width, n.Y + n.Height / 2))
        }
    End Function
    ' ============================================================
    ' CREATE Container
    ' ============================================================
    Public Sub CreateFlowContainer(world As SKPoint, _project As DbProject)
        If _project.FlowContainers Is Nothing Then
            _project.FlowContainers = New List(Of FlowContainer)
        End If

        Dim c As New FlowContainer With {
        .Name = "Flow " & (_project.FlowContainers.Count + 1).ToString(),
        .X = world.X,
        .Y = world.Y,
        .Width = 300,
        .Height = 200,
        .Backcolor = New SKColor(60, 60, 60, 100)
    }

        ' dodaj bar jedan grafikon
        c.Graphs.Add(New FlowGraph With {.Name = "Main"})

        _project.FlowContainers.Add(c)
        _project.IsDirty = True
    End Sub
    ' ============================================================
    ' Draw Container
    ' ============================================================
    Public Sub DrawFlowContainers(canvas As SKCanvas, _project As DbProject, font As SKFont, ContainerResizeHandle As Single)
        If _project Is Nothing OrElse _project.FlowContainers Is Nothing Then Return
        For Each container In _project.FlowContainers
            Dim rect As New SKRect(container.X, container.Y, container.X + container.Width, container.Y + container.Height)
            ' The 28 px header height matches HitTestFlowContainerHeader, so dragging by the
            ' header hits what is drawn.
            Dim headerRect As New SKRect(rect.Left, rect.Top, rect.Right, rect.Top + 28)

            Using bgPaint As New SKPaint With {
            .Color = container.Backcolor,
            .IsAntialias = True
        }
                canvas.DrawRoundRect(rect, 12, 12, bgPaint)
            End Using

            Using paint As New SKPaint With {
            .Color = New SKColor(30, 30, 30, 200),
            .IsAntialias = True
        }
                canvas.DrawRoundRect(headerRect, 12, 12, paint)
            End Using

            Dim outlinePaint As New SKPaint With {
                .Style = SKPaintStyle.Stroke,
                .StrokeWidth = If(container.IsSelected, 4, 2),
                .Color = If(container.IsSelected, SKColors.DeepSkyBlue, SKColors.Gray),
                .IsAntialias = True
            }

            ' Try/Finally disposes the outline paint even if drawing throws, which is the same as
            ' a Using block.
            Try
                canvas.DrawRoundRect(rect, 12, 12, outlinePaint)
            Finally
                If outlinePaint IsNot Nothing Then outlinePaint.Dispose()
            End Try

            Using textPaint As New SKPaint With {
            .Color = SKColors.White,
            .IsAntialias = True
        }
                Dim rec As SKRect = New SKRect
                font.MeasureText(container.Name, rec)
                Dim x = rect.Left + 10
                ' MidY of the text bounds is relative to the baseline, so subtracting it puts the
                ' text's centre on the header's middle (14 = 28 / 2). Bounds from −10 to 2 give
                ' MidY −4, so the baseline is at top + 18.
                Dim y = rect.Top + 14 - rec.MidY
                canvas.DrawText(container.Name, x, y, font, textPaint)
            End Using

            ' ====================================================
            ' Draw bracket marks at corners for resize handles
            ' ====================================================
            Dim handleSize = ContainerResizeHandle * 2

            Using markPaint As New SKPaint With {
            .Color = SKColors.White,
            .IsAntialias = True,
            .Style = SKPaintStyle.Stroke,
            .StrokeWidth = 3,
            .StrokeCap = SKStrokeCap.Round
        }
                ' Top-Left
                canvas.DrawArc(New SKRect(container.X, container.Y, container.X + handleSize, container.Y + handleSize), 180, 90, False, markPaint)
                ' Top-Right
                canvas.DrawArc(New SKRect(container.X + container.Width - handleSize, container.Y, container.X + container.Width, container.Y + handleSize), 270, 90, False, markPaint)
                ' Bottom-Left
                canvas.DrawArc(New SKRect(container.X, container.Y + container.Height - handleSize, container.X + handleSize, container.Y + container.Height), 90, 90, False, markPaint)
                ' Bottom-Right
                canvas.DrawArc(New SKRect(container.X + container.Width - handleSize, container.Y + container.Height - handleSize, container.X + container.Width, container.Y + container.Height), 0, 90, False, markPaint)
            End Using
        Next
    End Sub
    ' ============================================================
    ' Calculate the bounds of a container
    ' ============================================================
    Public Function GetFlowContainerContentBounds(c As FlowContainer) As SkiaSharp.SKRect
        Dim minX As Single = Single.MaxValue
        Dim minY As Single = Single.MaxValue
        Dim maxX As Single = Single.MinValue
        Dim maxY As Single = Single.MinValue
        ' The starting values are placeholders, so this flag tells "no nodes" apart from a real
        ' result.
        Dim any As Boolean = False

        If c.Graphs Is Nothing Then
            Return SkiaSharp.SKRect.Empty
        End If

        For Each g In c.Graphs
            If g.Nodes Is Nothing Then Continue For

            For Each n In g.Nodes
                Dim nx = n.X
                Dim ny = n.Y
                Dim xr = n.X + n.Width
                Dim yb = n.Y + n.Height

                If nx < minX Then minX = nx
                If ny < minY Then minY = ny
                If xr > maxX Then maxX = xr
                If yb > maxY Then maxY = yb

                any = True
            Next
        Next

        If Not any Then
            Return SkiaSharp.SKRect.Empty
        End If

        Return New SkiaSharp.SKRect(minX, minY, maxX, maxY)
    End Function

    ''' <summary>
    ''' Tag holds the zone id so a selected row can be mapped back to its zone; the row background
    ''' is the zone colour, alpha included.
    ''' </summary>
    Public Sub AddZoneToListView(z As DbZone, LvZones As ListView)
        Dim item = New ListViewItem(z.Name)
        With item
            .Tag = z.Id
            .BackColor = Color.FromArgb(z.Color.Alpha, z.Color.Red, z.Color.Green, z.Color.Blue)
        End With
        LvZones.Items.Add(item)
    End Sub
    ''' <summary>
    ''' Grey (120, 120, 120) is returned both when the table has no zone and when its zone id
    ''' matches no zone in the list.
    ''' </summary>
    Public Function GetZoneColor(zoneId As Guid?, zones As List(Of DbZone)) As SKColor
        If zoneId Is Nothing Then Return New SKColor(120, 120, 120)
        For Each z In zones
            If z.Id = zoneId Then Return z.Color
        Next
        Return New SKColor(120, 120, 120)
    End Function

    ''' <summary>
    ''' Clears and refills the zone list in project order, then fits the columns to the new rows.
    ''' </summary>
    Public Sub RebuildZonesList(LvZones As ListView, _project As DbProject)
        LvZones.Items.Clear()

        For Each z In _project.Zones
            AddZoneToListView(z, LvZones)
        Next

        LvZones.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub
    ' ============================================================
    ' Focus Zone
    ' ============================================================
    Public Sub FocusZone(zoneId As Guid, Tables As List(Of DbTableVisual), _skControl As SKControl, _miniMapControl As SKControl, ByRef Zoom As Single, ByRef Offset As SKPoint)
        Dim minX As Single = Single.MaxValue
        Dim minY As Single = Single.MaxValue
        Dim maxX As Single = Single.MinValue
        Dim maxY As Single = Single.MinValue
        Dim found As Boolean = False

        ' 1) Sakupi sve tabele u zoni
        For Each v In Tables
            ' Tables with no zone never match, so they are neither flashed nor counted.
            If v.Table.ZoneId = zoneId Then
                found = True
                v.Flash()
                Dim x As Single = v.Table.PositionX
                Dim y As Single = v.Table.PositionY
                Dim r As Single = x + v.Table.VisualWidth
                Dim b As Single = y + v.Table.VisualHeight

                If x < minX Then minX = x
                If y < minY Then minY = y
                If r > maxX Then maxX = r
                If b > maxY Then maxY = b
            End If
        Next

        ' With no table in the zone, Zoom and Offset are left as they were.
        If Not found Then Return

        ' 2) Formiraj bounding box
        Dim zoneRect As New SKRect(minX, minY, maxX, maxY)

        ' 3) Dodaj padding (bez zooma)
        Dim padding As Single = 80
        ' Inflate adds the padding on each side, so the box grows by 160 in each direction.
        zoneRect.Inflate(padding, padding)

        ' 4) Izračunaj zoom
        Dim scaleX = _skControl.Width / zoneRect.Width
        Dim scaleY = _skControl.Height / zoneRect.Height
        Zoom = Math.Min(scaleX, scaleY)

        ' 5) Ograniči zoom
        If Zoom > 2.0F Then Zoom = 2.0F
        If Zoom < 0.2F Then Zoom = 0.2F

        ' 6) Centriraj
        Offset.X = CSng(_skControl.Width / 2 - zoneRect.MidX * Zoom)
        ' Offset = screen centre − world centre × Zoom, the inverse of WorldToScreen for that
        ' point.
        Offset.Y = CSng(_skControl.Height / 2 - zoneRect.MidY * Zoom)

        InvalidateAllPanels(_skControl, _miniMapControl)
    End Sub
    ' ============================================================
    ' Align Zone to grid
    ' ============================================================
    Private Function SnapToGrid(value As Single, grid As Single) As Single
        Return CSng(Math.Round(value / grid) * grid)
    End Function
    ''' <summary>
    ''' Snaps the position and each edge of BaseRect on its own, so the rectangle's size can change.
    ''' With grid 20, Left 15 → 20 and Right 104 → 100, so the width goes from 89 to 80.
    ''' </summary>
    Public Sub AlignZoneToGrid(z As ZoneBlock, grid As Single)
        ' poravnanje pozicije zone block-a
        z.Position = New SKPoint(
            SnapToGrid(z.Position.X, grid),
            SnapToGrid(z.Position.Y, grid)
        )

        ' poravnanje baznog pravougaonika
        z.BaseRect = New SKRect(
            SnapToGrid(z.BaseRect.Left, grid),
            SnapToGrid(z.BaseRect.Top, grid),
            SnapToGrid(z.BaseRect.Right, grid),
            SnapToGrid(z.BaseRect.Bottom, grid)
        )
    End Sub

    ' ============================================================
    ' Draw ZoneBlock
    ' ============================================================
    Public Sub DrawZone(canvas As SKCanvas, z As ZoneBlock)
        Dim path = BuildZonePath(z)

        canvas.Save()
        canvas.Translate(z.Position)

        ' Algo boje
        Dim fill = z.Color.WithAlpha(70)
        Dim outline = z.Color.WithAlpha(170)
        Dim titleFill = z.Color.WithAlpha(120)

        ' -----------------------
        ' 1) Body fill + outline
        ' -----------------------
        Using paint As New SKPaint With {
            .Style = SKPaintStyle.Fill,
            .Color = fill,
            .IsAntialias = True
        }
            canvas.DrawPath(path, paint)
        End Using

        Using paint As New SKPaint With {
            .Style = SKPaintStyle.Stroke,
            .Color = outline,
            .StrokeWidth = 2,
            .IsAntialias = True
        }
            canvas.DrawPath(path, paint)
        End Using

        ' --------------------------
        ' 2) Title band background
        ' --------------------------
        Dim titleHeight = 28.0F
        Dim titleRect As New SKRect(
            z.BaseRect.Left, z.BaseRect.Top,
            z.BaseRect.Right, z.BaseRect.Top + titleHeight)

        Using paint As New SKPaint With {
            .Style = SKPaintStyle.Fill,
            .Color = titleFill,
            .IsAntialias = True
        }
            Dim titlePath As New SKPath()
            ' The title band is rounded at all four corners with the zone's corner radius.
            titlePath.AddRoundRect(titleRect, z.CornerRadius, z.CornerRadius)
            canvas.DrawPath(titlePath, paint)
        End Using

        ' -----------------------
        ' 3) Draw Title text
        ' -----------------------
        Dim typeface = SKTypeface.FromFamilyName("Segoe UI", SKFontStyle.Bold)
        Using font As New SKFont(typeface, 14, 1, 0)

            ' bela boja teksta
            Using textPaint As New SKPaint With {
                .Color = SKColors.White,
                .IsAntialias = True
        }
                ' crna ivica teksta za bolji kontrast
                Using textOutline As New SKPaint With {
                    .Color = SKColors.Black,
                    .IsAntialias = True,
                    .Style = SKPaintStyle.Stroke,
                    .StrokeWidth = 3
            }
                    Dim x = z.BaseRect.Left + 10
                    ' Top + 18 is the text baseline, which places 14 pt text inside the 28 px
                    ' band.
                    Dim y = z.BaseRect.Top + 18

                    ' Prvo crna ivica
                    canvas.DrawText(z.Title, x, y, font, textOutline)

                    ' Pa bela boja
                    canvas.DrawText(z.Title, x, y, font, textPaint)
                End Using
            End Using
        End Using

        canvas.Restore()
    End Sub
    ''' <summary>
    ''' The zone outline is its rounded base rectangle with each entry of SubtractRects, also
    ''' rounded, cut out by a path Difference, leaving holes where those rectangles lie. Each Op
    ''' returns a new path, which replaces p.
    ''' </summary>
    Private Function BuildZonePath(z As ZoneBlock) As SKPath
        Dim p As New SKPath()
        ' osnovna zona
        p.AddRoundRect(z.BaseRect, z.CornerRadius, z.CornerRadius)

        ' oduzimanja (unije tabela/napomena)
        For Each r In z.SubtractRects
            Dim [sub] As New SKPath()
            [sub].AddRoundRect(r, z.CornerRadius, z.CornerRadius)
            p = p.Op([sub], SKPathOp.Difference)
        Next

        Return p
    End Function


    ''' <summary>
    ''' Returns the first selected waypoint of any relation, in relation order; Nothing when none is
    ''' selected.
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
    ''' Each waypoint is a white 8 px dot. A selected one adds a translucent 14 px green halo and a
    ''' solid 6 px green centre. A thin dark ring is drawn last so it sits on top of both.
    ''' </summary>
    Private Sub DrawRelationWaypoints(canvas As SKCanvas, rel As DbRelation)
        For Each wp In rel.Waypoints
            Dim p = wp.Position

            ' crtanje tačke
            Using paint As New SKPaint With {.Color = SKColors.White, .IsAntialias = True}
                canvas.DrawCircle(p, 8, paint)
            End Using

            If wp.IsSelected Then
                Using glow As New SKPaint With {
                .Color = SKColors.LimeGreen.WithAlpha(120),
                .IsAntialias = True
            }
                    canvas.DrawCircle(p, 14, glow)
                End Using

                Using ring As New SKPaint With {.Color = SKColors.LimeGreen, .IsAntialias = True}
                    canvas.DrawCircle(p, 6, ring)
                End Using
            End If

            ' crna ivica
            Using outline As New SKPaint With {
            .Color = New SKColor(0, 0, 0, 120),
            .StrokeWidth = 2,
            .Style = SKPaintStyle.Stroke,
            .IsAntialias = True
        }
                canvas.DrawCircle(p, 8, outline)
            End Using
        Next
    End Sub
    ''' <summary>
    ''' Snaps the waypoint to nearby lines within 10 px. The first waypoint can snap its Y to the
    ''' source column port, and the last to the target port. The waypoint can then snap X and Y to
    ''' the previous and next waypoints. Later steps can override earlier ones; a lone waypoint is
    ''' both first and last. Example: waypoint (203, 118) with previous waypoint (200, 150) → X
    ''' becomes 200, Y stays because it is 32 px away.
    ''' </summary>
    Public Sub SnapWaypointToPorts(rel As DbRelation, waypointIndex As Integer, _project As DbProject)
        If rel Is Nothing Then Exit Sub
        If rel.Waypoints.Count = 0 Then Exit Sub

        If waypointIndex < 0 OrElse waypointIndex >= rel.Waypoints.Count Then Exit Sub

        Dim wp = rel.Waypoints(waypointIndex)
        Dim p = wp.Position

        ' tvoje postojeće funkcije
        Dim fromTable = GetTableById(rel.FromTableId, _project)
        Dim toTable = GetTableById(rel.ToTableId, _project)
        ' Without both tables, the port heights cannot be computed, so the waypoint is left
        ' unchanged.
        If fromTable Is Nothing OrElse toTable Is Nothing Then Exit Sub

        ' ===============================================================
        ' 1) SNAP te prva tačka ka From porti ako si blizu
        ' ===============================================================
        If waypointIndex = 0 Then
            Dim fromY As Single
            ' The port is on the side the relation leaves from, so its Y comes from the left or
            ' right port calculation; the X is never snapped to a port.
            If rel.FromSide = RelationSide.Left Then
                fromY = GetColumnLeftPoint(fromTable, rel.FromColumnIndex).Y
            Else
                fromY = GetColumnRightPoint(fromTable, rel.FromColumnIndex).Y
            End If

            If Math.Abs(p.Y - fromY) <= 10 Then
                p.Y = fromY
            End If
        End If

        ' ===============================================================
        ' 2) SNAP te poslednja tačka ka To porti
        ' ===============================================================
        If waypointIndex = rel.Waypoints.Count - 1 Then
            Dim toY As Single
            If rel.ToSide = RelationSide.Left Then
                toY = GetColumnLeftPoint(toTable, rel.ToColumnIndex).Y
            Else
                toY = GetColumnRightPoint(toTable, rel.ToColumnIndex).Y
            End If

            If Math.Abs(p.Y - toY) <= 10 Then
                p.Y = toY
            End If
        End If

        ' ===============================================================
        ' 3) Vanjska tačka se snap na > i v > x
        ' ===============================================================
        If waypointIndex > 0 Then
            Dim prev = rel.Waypoints(waypointIndex - 1).Position
            If Math.Abs(p.X - prev.X) <= 10 Then p.X = prev.X
            If Math.Abs(p.Y - prev.Y) <= 10 Then p.Y = prev.Y
        End If

        If waypointIndex < rel.Waypoints.Count - 1 Then
            Dim nextt = rel.Waypoints(waypointIndex + 1).Position
            If Math.Abs(p.X - nextt.X) <= 10 Then p.X = nextt.X
            If Math.Abs(p.Y - nextt.Y) <= 10 Then p.Y = nextt.Y
        End If

        ' SKPoint is a structure, so p is a copy and must be written back for the snap to take
        ' effect.
        wp.Position = p
    End Sub

    ''' <summary>
    ''' Places the relation's label at the middle of the line and draws it as a small orange disc
    ''' when collapsed, or as a box otherwise. For a box, the path is sampled into 31 points, and
    ''' each chord is intersected with the label rectangle. Markers go on the crossings nearest to
    ''' and farthest from the start, where the line enters and leaves the box. The box is drawn
    ''' last, which refreshes LabelRect.
    ''' </summary>
    Public Sub DrawRelationLabel(canvas As SKCanvas, rel As DbRelation, Tables As List(Of DbTableVisual))
        Dim fromPoint, toPoint, center As SKPoint

        Dim fromVisual As DbTableVisual = Nothing, toVisual As DbTableVisual = Nothing
        If Not ResolveRelationTables(rel, fromVisual, toVisual, Tables) Then Return
        fromPoint = fromVisual.GetColumnAnchorPoint(rel.FromColumnIndex, False)
        toPoint = toVisual.GetColumnAnchorPoint(rel.ToColumnIndex, True)

        If rel.Waypoints.Count = 0 Then
            center = New SKPoint(
            (fromPoint.X + toPoint.X) / 2,
            (fromPoint.Y + toPoint.Y) / 2
        )
        Else
            ' The middle waypoint is index Count \ 2: with three waypoints it is index 1, with
            ' four it is index 2.
            center = rel.Waypoints(rel.Waypoints.Count \ 2).Position
        End If

        ' primeni offset za drag label-a
        center = New SKPoint(center.X + rel.LabelOffset.X, center.Y + rel.LabelOffset.Y)

        If rel.IsLabelCollapsed Then
            ' narandžasti krug kad je label collapsed
            Using circlePaint As New SKPaint With {
            .Color = SKColors.Orange,
            .IsAntialias = True
        }
                canvas.DrawCircle(center, rel.LabelRadius, circlePaint)
            End Using

            ' LabelRect za hit test
            rel.LabelRect = New SKRect(
            center.X - rel.LabelRadius, center.Y - rel.LabelRadius,
            center.X + rel.LabelRadius, center.Y + rel.LabelRadius
        )
            Return
        End If

        ' Ako nije collapsed, crtaj box
        If rel.IsLabelCollapsed Then Exit Sub

        ' This is the rectangle stored by the previous DrawLabelBox call, or the collapsed square,
        ' so the markers use last draw's box. DrawLabelBox at the end stores the current one.
        Dim labelRect As SKRect = rel.LabelRect

        Dim pts As New List(Of SKPoint)


        Dim path = BuildRelationPath(rel, fromPoint, toPoint)
        Dim pm As New SKPathMeasure()
        pm.SetPath(path, False)
        Dim lenPath = pm.Length

        ' 30 intervals give 31 points including both ends; the straight chords between them stand
        ' in for the curve when intersecting.
        Dim numPts = 30
        For i = 0 To numPts
            Dim dist = lenPath * i / numPts
            Dim pos As SKPoint
            pm.GetPosition(dist, pos)
            pts.Add(pos)
        Next

        ' presecanje sa rect-om labela
        Dim interceptPts As New List(Of SKPoint)
        For i = 0 To pts.Count - 2
            Dim p0 = pts(i)
            Dim p1 = pts(i + 1)
            Dim ints = IntersectSegmentRectAll(p0, p1, labelRect)
            For Each ipt In ints
                interceptPts.Add(ipt)
            Next
        Next

        ' sortiramo po "bliskosti" fromPoint
        interceptPts = interceptPts.OrderBy(Function(pt)
                                                Dim dx = pt.X - fromPoint.X
                                                Dim dy = pt.Y - fromPoint.Y
                                                Return dx * dx + dy * dy ' bez sqrt radi performanse
                                            End Function).ToList()

        ' uzmemo prvu i poslednju tačku
        If interceptPts.Count >= 2 Then
            Using capPaint As New SKPaint With {
            .Color = SKColors.Black.WithAlpha(230),
            .IsAntialias = True,
            .MaskFilter = SKMaskFilter.CreateBlur(SKBlurStyle.Normal, 5)
        }
                Using markerPaint As New SKPaint With {
                .Color = If(rel.IsSelected, SKColors.LimeGreen, SKColors.Orange),
                .IsAntialias = True
            }
                    ' First intersection
                    canvas.DrawCircle(interceptPts(0), 15, capPaint)
                    canvas.DrawCircle(interceptPts(0), 10, markerPaint)

                    ' Last intersection
                    Dim lastPt = interceptPts(interceptPts.Count - 1)
                    canvas.DrawCircle(lastPt, 15, capPaint)
                    canvas.DrawCircle(lastPt, 10, markerPaint)
                End Using
            End Using
        End If

        DrawLabelBox(canvas, rel, center, fromVisual.Table.Name, toVisual.Table.Name)
    End Sub


    ''' <summary>
    ''' Evaluates a cubic Bézier with the Bernstein weights at steps + 1 evenly spaced t values,
    ''' both ends included. steps must be at least 1. Example: steps = 2 gives t = 0, 0.5 and 1, and
    ''' the middle point is (p0 + 3p1 + 3p2 + p3) / 8.
    ''' </summary>
    Public Function SampleBezier(p0 As SKPoint, p1 As SKPoint, p2 As SKPoint, p3 As SKPoint, steps As Integer) As List(Of SKPoint)
        Dim pts As New List(Of SKPoint)
        For i = 0 To steps
            Dim t As Double = i / steps
            Dim u As Double = 1 - t
            Dim x = u * u * u * p0.X + 3 * u * u * t * p1.X + 3 * u * t * t * p2.X + t * t * t * p3.X
            Dim y = u * u * u * p0.Y + 3 * u * u * t * p1.Y + 3 * u * t * t * p2.Y + t * t * t * p3.Y
            pts.Add(New SKPoint(CSng(x), CSng(y)))
        Next
        Return pts
    End Function

    ''' <summary>
    ''' Tests the segment against the rectangle's four edges in order (top, right, bottom, left) and
    ''' returns each crossing, up to four. A segment wholly inside the rectangle returns none. One
    ''' that passes through a corner can return that corner twice, once from each edge.
    ''' </summary>
    Public Function IntersectSegmentRectAll(a As SKPoint, b As SKPoint, r As SKRect) As List(Of SKPoint)
        Dim results As New List(Of SKPoint)
        Dim edges = {
        (New SKPoint(r.Left, r.Top), New SKPoint(r.Right, r.Top)),   ' top
        (New SKPoint(r.Right, r.Top), New SKPoint(r.Right, r.Bottom)), ' right
        (New SKPoint(r.Right, r.Bottom), New SKPoint(r.Left, r.Bottom)), ' bottom
        (New SKPoint(r.Left, r.Bottom), New SKPoint(r.Left, r.Top))  ' left
    }
        For Each e In edges
            Dim pt As SKPoint
            If IntersectSegments(a, b, e.Item1, e.Item2, pt) Then
                results.Add(pt)
            End If
        Next
        Return results
    End Function
    ''' <summary>
    ''' Solves p1 + t·(p2 − p1) = p3 + s·(p4 − p3); both segments are hit only when s and t lie in
    ''' [0, 1], ends included. Example: (0,0)–(10,0) against (5,−5)–(5,5) gives denom 100, s = t =
    ''' 0.5 and the point (5, 0). Parallel or collinear segments give denom 0 and count as no hit.
    ''' </summary>
    Public Function IntersectSegments(p1 As SKPoint, p2 As SKPoint, p3 As SKPoint, p4 As SKPoint, ByRef result As SKPoint) As Boolean
        Dim s1_x = p2.X - p1.X
        Dim s1_y = p2.Y - p1.Y
        Dim s2_x = p4.X - p3.X
        Dim s2_y = p4.Y - p3.Y
        Dim denom = (-s2_x * s1_y + s1_x * s2_y)
        If denom = 0 Then Return False ' paralelne

        Dim s = (-s1_y * (p1.X - p3.X) + s1_x * (p1.Y - p3.Y)) / denom
        Dim t = (s2_x * (p1.Y - p3.Y) - s2_y * (p1.X - p3.X)) / denom

        If s >= 0 AndAlso s <= 1 AndAlso t >= 0 AndAlso t <= 1 Then
            result = New SKPoint(p1.X + t * s1_x, p1.Y + t * s1_y)
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Draws a relation from p1 to p2. With no waypoints, it is a cubic whose control points are
    ''' moved horizontally by max(60, 0.4·|dx|), so it leaves and arrives moving in +X. With
    ''' waypoints, it is a polyline through each one. Example: p1 (100, 50) and p2 (400, 200) give
    ''' ctrl = 120, cp1 (220, 50) and cp2 (280, 200).
    ''' </summary>
    Public Function BuildRelationPath(rel As DbRelation, p1 As SKPoint, p2 As SKPoint) As SKPath
        Dim path As New SKPath()
        path.MoveTo(p1)

        If rel.Waypoints.Count = 0 Then
            ' Bézier 
            Dim dx = Math.Abs(p2.X - p1.X)
            ' The 60 px minimum keeps a visible curve when both ends line up vertically and dx is
            ' near 0.
            Dim ctrl = Math.Max(60, dx * 0.4F)
            Dim cp1 = New SKPoint(p1.X + ctrl, p1.Y)
            Dim cp2 = New SKPoint(p2.X - ctrl, p2.Y)
            path.CubicTo(cp1, cp2, p2)
        Else
            ' Svaka tačka mora biti LineTo
            For Each wp In rel.Waypoints
                path.LineTo(wp.Position)
            Next
            path.LineTo(p2)
        End If

        Return path
    End Function

    ''' <summary>
    ''' Finds the two table visuals and their column anchors, then builds the same geometry as the
    ''' overload above. This lets hit tests match the drawn line. It returns Nothing when either
    ''' table is missing; the caller owns the returned path.
    ''' </summary>
    Public Function BuildRelationPath(rel As DbRelation, Tables As List(Of DbTableVisual)) As SKPath
        Dim fromVisual = Tables.FirstOrDefault(Function(t) t.Table.Id = rel.FromTableId)
        Dim toVisual = Tables.FirstOrDefault(Function(t) t.Table.Id = rel.ToTableId)
        If fromVisual Is Nothing OrElse toVisual Is Nothing Then Return Nothing

        Dim fromPoint = fromVisual.GetColumnAnchorPoint(rel.FromColumnIndex, False)
        Dim toPoint = toVisual.GetColumnAnchorPoint(rel.ToColumnIndex, True)

        Dim path As New SKPath()
        path.MoveTo(fromPoint)

        If rel.Waypoints.Count = 0 Then
            ' Bézier 
            Dim dx = Math.Abs(toPoint.X - fromPoint.X)
            Dim ctrl = Math.Max(60, dx * 0.4F)
            Dim cp1 = New SKPoint(fromPoint.X + ctrl, fromPoint.Y)
            Dim cp2 = New SKPoint(toPoint.X - ctrl, toPoint.Y)
            path.CubicTo(cp1, cp2, toPoint)
        Else
            ' Svaka tačka mora biti LineTo
            For Each wp In rel.Waypoints
                path.LineTo(wp.Position)
            Next
            path.LineTo(toPoint)
        End If

        Return path
    End Function

    ''' <summary>
    ''' Projects p onto the line through a and b, clamps the projection to the segment, and returns
    ''' the distance to that point. Example: p (5, 5) and segment (0,0)–(10,0) give t = 0.5,
    ''' projection (5, 0) and distance 5. A zero-length segment falls back to the plain point
    ''' distance.
    ''' </summary>
    Public Function DistanceToSegment(p As SKPoint, a As SKPoint, b As SKPoint) As Single
        Dim ax = b.X - a.X
        Dim ay = b.Y - a.Y
        If ax = 0.0F AndAlso ay = 0.0F Then
            Return CSng(Math.Sqrt((p.X - a.X) ^ 2 + (p.Y - a.Y) ^ 2))
        End If

        Dim t = ((p.X - a.X) * ax + (p.Y - a.Y) * ay) / (ax * ax + ay * ay)
        ' Clamping to [0, 1] measures to the nearest endpoint when the projection falls outside
        ' the segment.
        t = Math.Max(0, Math.Min(1, t))

        Dim projX = a.X + t * ax
        Dim projY = a.Y + t * ay

        Return CSng(Math.Sqrt((p.X - projX) ^ 2 + (p.Y - projY) ^ 2))
    End Function

    ''' <summary>
    ''' Adds a relation from one column to another, leaving the source's right side and entering the
    ''' target's left side, and marks the project dirty. A relation from a table to itself is
    ''' refused. Names come from the two table names, so a second relation between the same tables
    ''' gets the same name. Both column indices must be valid for their tables.
    ''' </summary>
    Public Sub CreateRelation(fromVisual As DbTableVisual, fromColumnIndex As Integer,
                          toVisual As DbTableVisual, toColumnIndex As Integer, _project As DbProject)
        If fromVisual Is Nothing OrElse toVisual Is Nothing Then Exit Sub
        If fromVisual Is toVisual Then Exit Sub

        Dim fromCol = fromVisual.Table.Columns(fromColumnIndex)
        Dim toCol = toVisual.Table.Columns(toColumnIndex)

        Dim rel As New DbRelation() With {
            .Name = $"{fromVisual.Table.Name}_{toVisual.Table.Name}",
            .ConstraintName = $"FK_{fromVisual.Table.Name}_{toVisual.Table.Name}",
            .FromTableId = fromVisual.Table.Id,
            .ToTableId = toVisual.Table.Id,
            .FromColumn = fromCol.Name,
            .ToColumn = toCol.Name,
            .FromColumnIndex = fromColumnIndex,
            .ToColumnIndex = toColumnIndex,
            .FromSide = RelationSide.Right,
            .ToSide = RelationSide.Left
        }

        _project.Relations.Add(rel)
        _project.IsDirty = True
    End Sub

    Public Sub InvalidateAllPanels(_skcontrol As SKControl, _miniMapControl As SKControl)
        _skcontrol.Invalidate()
        ' The minimap control may be Nothing; the main canvas may not.
        _miniMapControl?.Invalidate()
    End Sub
    ' ============================================================
    ' DETALJI CONNECTIONA
    ' ============================================================
    Public Sub DeselectAllRelations(_project As DbProject)
        For i = 0 To _project.Relations.Count - 1
            _project.Relations(i).IsSelected = False
        Next
    End Sub

    ''' <summary>
    ''' Draws the expanded relation label: source table name, a down arrow, then target table name,
    ''' centred on center. The box is the widest line plus 14 px on each side. Its height is the
    ''' three measured text heights with 6 px between lines, plus 14 px above and below. Example:
    ''' heights 14, 12 and 14 give totalH 52 and a box 80 px high. The rectangle is stored in
    ''' LabelRect for hit-testing and for the crossing markers on the next draw.
    ''' </summary>
    Public Sub DrawLabelBox(canvas As SKCanvas, rel As DbRelation, center As SKPoint, fromTableName As String, toTableName As String)
        ' Lines
        Dim line1 = fromTableName
        Dim line2 = "↓"
        Dim line3 = toTableName

        ' font i paint
        Dim typeface = SKTypeface.FromFamilyName("Segoe UI", SKFontStyle.Bold)
        Dim font As New SKFont(typeface, 14, 1, 0)

        ' merimo širine svakog reda
        Dim b1 As New SKRect()
        Dim b2 As New SKRect()
        Dim b3 As New SKRect()

        font.MeasureText(line1, b1)
        font.MeasureText(line2, b2)
        font.MeasureText(line3, b3)

        Dim paddingH As Single = 14
        Dim paddingV As Single = 6

        Dim maxW = Math.Max(b1.Width, Math.Max(b2.Width, b3.Width))
        Dim totalH = b1.Height + paddingV + b2.Height + paddingV + b3.Height

        Dim rect As New SKRect(
        center.X - maxW / 2 - paddingH,
        center.Y - totalH / 2 - paddingH,
        center.X + maxW / 2 + paddingH,
        center.Y + totalH / 2 + paddingH
    )

        ' Sacuvaj rect u rel (da bude dostupan i za hit test)
        rel.LabelRect = rect

        ' Draw background
        Using bgPaint As New SKPaint With {
        .Color = New SKColor(45, 45, 45, 240),
        .IsAntialias = True
    }
            canvas.DrawRoundRect(rect, 14, 14, bgPaint)
        End Using

        ' Draw border
        Using borderPaint As New SKPaint With {
        .Color = If(rel.IsSelected, SKColors.LimeGreen, SKColors.Orange),
        .Style = SKPaintStyle.Stroke,
        .StrokeWidth = 3,
        .IsAntialias = True
    }
            canvas.DrawRoundRect(rect, 14, 14, borderPaint)
        End Using

        ' Draw text
        Using textPaint As New SKPaint With {
        .Color = SKColors.White,
        .IsAntialias = True
    }
            ' Each baseline is set by adding the line's own measured height, so the lines stack by
            ' their ink height rather than the font's line height.
            Dim curY = rect.Top + paddingH + b1.Height
            canvas.DrawText(line1, rect.MidX - b1.Width / 2, curY, font, textPaint)

            curY += paddingV + b2.Height
            canvas.DrawText(line2, rect.MidX - b2.Width / 2, curY, font, textPaint)

            curY += paddingV + b3.Height
            canvas.DrawText(line3, rect.MidX - b3.Width / 2, curY, font, textPaint)
        End Using
        font.Dispose()
        ' The typeface is disposed after the font that uses it.
        typeface.Dispose()
    End Sub

    ''' <summary>
    ''' Filled 8 px dots mark both ends of a relation, each in the colour of its end so they match
    ''' the gradient.
    ''' </summary>
    Public Sub DrawRelationCaps(canvas As SKCanvas, p1 As SKPoint, p2 As SKPoint,
                            fromColor As SKColor, toColor As SKColor)
        Dim r As Single = 8
        Using fromPaint As New SKPaint With {.Color = fromColor, .IsAntialias = True}
            canvas.DrawCircle(p1, r, fromPaint)
        End Using

        Using toPaint As New SKPaint With {.Color = toColor, .IsAntialias = True}
            canvas.DrawCircle(p2, r, toPaint)
        End Using
    End Sub

    ''' <summary>
    ''' Draws arrowheads along the path every 50 px, starting at RelationFlowOffset, each turned to
    ''' the path's tangent there. Example: with a length of 180 and an offset of 10, arrows sit at
    ''' 10, 60, 110 and 160. The shared SKPathMeasure is pointed at this path on every call.
    ''' </summary>
    Public Sub DrawRelationFlow(canvas As SKCanvas, path As SKPath, _measure As SKPathMeasure, RelationFlowOffset As Single, _arrowPath As SKPath, relationArrowPaint As SKPaint)
        Dim spacing As Single = 50
        _measure.SetPath(path, False)
        Dim length = _measure.Length

        Dim dist As Single = RelationFlowOffset
        While dist < length
            Dim pos As SKPoint
            Dim tan As SKPoint
            _measure.GetPositionAndTangent(dist, pos, tan)
            DrawArrow(canvas, pos, tan, _arrowPath, relationArrowPaint)
            dist += spacing
        End While
    End Sub

    ''' <summary>
    ''' Draws one relation: the path between the two column anchors, coloured from each table's
    ''' zone, with green taking precedence when selected and blue when hovered. It adds end caps,
    ''' and the moving arrows only when selected.
    ''' </summary>
    Public Sub DrawRelationLine(canvas As SKCanvas, rel As DbRelation, _relationAnimClock As Stopwatch, RelationFlowOffset As Single,
                            Tables As List(Of DbTableVisual), _project As DbProject, _measure As SKPathMeasure, _arrowPath As SKPath, relationArrowPaint As SKPaint)
        ' === Animation speed control ===
        Dim dashLength As Single = 40.0F
        Dim animSpeed As Single = 80.0F

        Dim t = _relationAnimClock.Elapsed.TotalSeconds
        ' The incoming value is replaced by one from the clock. It cycles from 0 up to 40 every
        ' half second (80 px/s mod 40); at 1.3 s it is 104 mod 40 = 24. The parameter is ByVal, so
        ' the caller's variable keeps its value.
        RelationFlowOffset = CSng((t * animSpeed) Mod dashLength)

        Dim fromVisual As DbTableVisual = Nothing, toVisual As DbTableVisual = Nothing
        If Not ResolveRelationTables(rel, fromVisual, toVisual, Tables) Then Return

        Dim p1 = fromVisual.GetColumnAnchorPoint(rel.FromColumnIndex, False)
        Dim p2 = toVisual.GetColumnAnchorPoint(rel.ToColumnIndex, True)

        ' Build path
        Dim path = BuildRelationPath(rel, p1, p2)

        ' Colors from zones
        Dim colorFrom = GetZoneColor(fromVisual.Table.ZoneId, _project.Zones)
        Dim colorTo = GetZoneColor(toVisual.Table.ZoneId, _project.Zones)

        ' Selection is checked before hover, so a selected relation stays green while hovered.
        ' Both ends get one colour, which makes DrawRelationStroke use a solid paint.
        If rel.IsSelected Then
            colorFrom = SKColors.LimeGreen
            colorTo = SKColors.LimeGreen
        ElseIf rel.IsHovered Then
            colorFrom = SKColors.DodgerBlue
            colorTo = SKColors.DodgerBlue
        End If
        DrawRelationStroke(canvas, path, p1, p2, colorFrom, colorTo, rel)
        DrawRelationCaps(canvas, p1, p2, colorFrom, colorTo)

        ' =========================================================
        '  SAMO ako je selected = TRUE → prikaži arrow flow
        ' =========================================================
        If rel.IsSelected Then
            DrawRelationFlow(canvas, path, _measure, RelationFlowOffset, _arrowPath, relationArrowPaint)
        End If
    End Sub

    ''' <summary>
    ''' Draws a translucent white stroke 10 px wide under a 6 px main stroke, so the line stands out
    ''' on any background. The main stroke is solid when selected or hovered. Otherwise its gradient
    ''' runs along the straight line p1→p2 rather than along the path, and Clamp holds the end
    ''' colours beyond those points.
    ''' </summary>
    Public Sub DrawRelationStroke(canvas As SKCanvas, path As SKPath, p1 As SKPoint, p2 As SKPoint,
                                  fromColor As SKColor, toColor As SKColor, rel As DbRelation)
        Dim bgWidth As Single = 10
        Dim lineWidth As Single = 6

        ' ================================================================
        '   BACKGROUND STROKE (belo mekan, poluprozirni)
        ' ================================================================
        Using bgPaint As New SKPaint With {
        .Color = New SKColor(255, 255, 255, 200),
        .StrokeWidth = bgWidth,
        .IsAntialias = True,
        .Style = SKPaintStyle.Stroke,
        .StrokeCap = SKStrokeCap.Round
    }
            canvas.DrawPath(path, bgPaint)
        End Using

        ' ================================================================
        '   GRADIENT STROKE (main line)
        ' ================================================================
        Using gradPaint As New SKPaint With {
        .StrokeWidth = lineWidth,
        .IsAntialias = True,
        .Style = SKPaintStyle.Stroke,
        .StrokeCap = SKStrokeCap.Round
    }

            If rel.IsSelected OrElse rel.IsHovered Then
                gradPaint.Color = fromColor
            Else
                gradPaint.Shader = SKShader.CreateLinearGradient(
                p1, p2,
                New SKColor() {fromColor, toColor},
                Nothing,
                SKShaderTileMode.Clamp
            )
            End If

            canvas.DrawPath(path, gradPaint)
        End Using
    End Sub

    ' ============================================================
    ' RESOLVE TABLES (for selected relation)
    ' ============================================================
    Private Function ResolveRelationTables(rel As DbRelation, ByRef fromVisual As DbTableVisual, ByRef toVisual As DbTableVisual, tables As List(Of DbTableVisual)) As Boolean
        For Each t In tables
            If fromVisual Is Nothing AndAlso t.Table.Id = rel.FromTableId Then
                fromVisual = t
            End If
            If toVisual Is Nothing AndAlso t.Table.Id = rel.ToTableId Then
                toVisual = t
            End If
            If fromVisual IsNot Nothing AndAlso toVisual IsNot Nothing Then Exit For
        Next

        Return (fromVisual IsNot Nothing AndAlso toVisual IsNot Nothing)
    End Function

    ''' <summary>
    ''' Draws all lines and waypoints first, then every label in a second pass, so labels lie over
    ''' every line. List order is drawing order, so a relation later in the list is drawn on top.
    ''' </summary>
    Public Sub DrawRelations(canvas As SKCanvas, _project As DbProject, _relationAnimClock As Stopwatch, RelationFlowOffset As Single,
                         _arrowPath As SKPath, relationArrowPaint As SKPaint, Tables As List(Of DbTableVisual), _measure As SKPathMeasure)
        If _project.Relations Is Nothing Then Exit Sub

        For Each rel In _project.Relations
            DrawRelationLine(canvas, rel, _relationAnimClock, RelationFlowOffset, Tables, _project, _measure, _arrowPath, relationArrowPaint)
            DrawRelationWaypoints(canvas, rel)
        Next

        ' Drugi prolaz → label
        For Each rel In _project.Relations
            DrawRelationLabel(canvas, rel, Tables)
        Next
    End Sub

    ''' <summary>
    ''' Selects every relation touching the table without clearing other selections, then moves
    ''' those relations to the end of the list so they are drawn over the rest. Matches are
    ''' collected first because the list cannot be changed while For Each walks it. Moving them one
    ''' by one keeps their relative order.
    ''' </summary>
    Public Sub SelectRelationsForTable(table As DbTableVisual, _project As DbProject)
        If table Is Nothing OrElse table.Table Is Nothing Then Exit Sub

        Dim tableId = table.Table.Id
        Dim selectedRelations As New List(Of DbRelation)()

        ' pronađi sve veze koje su vezane za ovu tabelu
        For Each rel In _project.Relations
            If rel.FromTableId = tableId OrElse rel.ToTableId = tableId Then
                rel.IsSelected = True
                selectedRelations.Add(rel)
            End If
        Next

        ' podigni selektovane veze ispred drugih
        For Each rel In selectedRelations
            _project.Relations.Remove(rel)
            _project.Relations.Add(rel)
        Next
    End Sub

    ' ============================================================
    ' SELECTED TABLES
    ' ============================================================
    Public Function GetSelectedTables(tables As List(Of DbTableVisual)) As List(Of DbTableVisual)
        ' Uses the function's own name as its result variable; the list is returned when the
        ' function ends.
        GetSelectedTables = New List(Of DbTableVisual)

        For Each t As DbTableVisual In tables
            If t.IsSelected Then GetSelectedTables.Add(t)
        Next

    End Function
    ''' <summary>
    ''' Returns the table only when exactly one visual is selected; a second selection ends the
    ''' search with no result. In every case the list's selection is cleared. When there is a single
    ''' table, its row is selected and scrolled into view. Each row's Tag must hold a Guid, as
    ''' RebuildTablesList sets, or the conversion throws.
    ''' </summary>
    Public Function GetSingleSelectedTable(tables As List(Of DbTableVisual), LstTableList As ListView) As Ixdato.DatabaseDesigner.Core.DbTable
        Dim selected As DbTableVisual = Nothing

        ' 1) Pronađi tačno jednu selektovanu tabelu
        For Each t In tables
            If t.IsSelected Then
                If selected IsNot Nothing Then
                    ' više od jedne tabele je selektovano → ne radimo ništa
                    selected = Nothing
                    Exit For
                End If
                selected = t
            End If
        Next

        ' 2) Selektuj odgovarajući red u LstTableList
        LstTableList.SelectedItems.Clear()

        If selected IsNot Nothing Then
            For Each item As ListViewItem In LstTableList.Items
                Dim tableId As Guid = CType(item.Tag, Guid)
                If tableId = selected.Table.Id Then
                    item.Selected = True
                    item.EnsureVisible()
                    Exit For
                End If
            Next

            Return selected.Table
        End If

        Return Nothing
    End Function

    ' ============================================================
    ' TABLES/ZONES LIST
    ' ============================================================
    Private Function CompareTablesByName(a As DbTable, b As DbTable) As Integer
        Return String.Compare(a.Name, b.Name, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Sorts a copy so the project's own table order, which may matter elsewhere, is left
    ''' unchanged. Each row's Tag holds the table id that GetSingleSelectedTable reads back.
    ''' </summary>
    Public Sub RebuildTablesList(LvTables As ListView, _project As DbProject)
        LvTables.Items.Clear()

        Dim tables As New List(Of DbTable)

        For Each t In _project.Tables
            tables.Add(t)
        Next

        ' sort po imenu
        tables.Sort(AddressOf CompareTablesByName)

        For Each table In tables
            Dim item As New ListViewItem(table.Name)
            item.Tag = table.Id
            LvTables.Items.Add(item)
        Next

        LvTables.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
    End Sub


    ' ============================================================
    ' CENTER ON SELECTED TABLE
    ' ============================================================
    Public Sub CenterOnTable(t As DbTable, _skcontrol As SKControl, ByRef zoom As Single, ByRef offset As SKPoint)
        ' dodajemo padding oko tabele, ali bez zavisnosti od zoom-a
        Dim padding As Single = 80
        Dim contentWidth As Single = t.VisualWidth + padding
        Dim contentHeight As Single = t.VisualHeight + padding

        ' izračunaj odgovarajući zoom da cela tabela stane u prozor
        Dim scaleX = _skcontrol.Width / contentWidth
        Dim scaleY = _skcontrol.Height / contentHeight

        zoom = Math.Min(scaleX, scaleY)

        ' ograniči zoom da ne bude premali ili preveliki
        If zoom > 2.0F Then zoom = 2.0F
        If zoom < 0.2F Then zoom = 0.2F

        ' centar tabele u world koordinatama
        Dim worldCenterX As Single = CSng(t.PositionX + t.VisualWidth / 2)
        Dim worldCenterY As Single = CSng(t.PositionY + t.VisualHeight / 2)

        ' podesi offset tako da centar tabele bude na sredini ekrana
        offset.X = CSng(_skcontrol.Width / 2 - (worldCenterX * zoom))
        offset.Y = CSng(_skcontrol.Height / 2 - (worldCenterY * zoom))
    End Sub

    ' ============================================================
    ' GET PORT POINTS
    ' ============================================================

    Public Function GetColumnLeftPoint(table As DbTable, columnIndex As Integer) As SKPoint
        If table Is Nothing Then Return SKPoint.Empty
        If columnIndex < 0 OrElse columnIndex >= table.Columns.Count Then Return SKPoint.Empty

        Const rowHeight As Integer = 22
        Dim y As Single = table.PositionY + 28 + (columnIndex * rowHeight) + (rowHeight \ 2)

        Dim x As Single = table.PositionX 'leva ivica kolone
        Return New SKPoint(x, y)
    End Function

    ''' <summary>
    ''' Same row arithmetic as GetColumnLeftPoint, with X on the right edge at PositionX +
    ''' VisualWidth.
    ''' </summary>
    Public Function GetColumnRightPoint(table As DbTable, columnIndex As Integer) As SKPoint
        If table Is Nothing Then Return SKPoint.Empty
        If columnIndex < 0 OrElse columnIndex >= table.Columns.Count Then Return SKPoint.Empty

        Const rowHeight As Integer = 22
        Dim y As Single = table.PositionY + 28 + (columnIndex * rowHeight) + (rowHeight \ 2)

        Dim x As Single = table.PositionX + table.VisualWidth ' desna ivica
        Return New SKPoint(x, y)
    End Function

    ''' <summary>
    ''' Linear search by id over the project's tables; Nothing when absent.
    ''' </summary>
    Public Function GetTableById(id As Guid, _project As DbProject) As DbTable
        For Each t In _project.Tables
            If t.Id = id Then Return t
        Next
        Return Nothing
    End Function

    ' ============================================================
    ' HAS SELECTED RELATIONS
    ' ============================================================
    Public Function HasSelectedRelations(_project As DbProject) As Boolean
        For Each r In _project.Relations
            If r.IsSelected Then Return True
        Next
        Return False
    End Function

    ' ============================================================
    ' CLEAR SELECTION
    ' ============================================================
    Public Sub ClearSelection(DraggingTables As List(Of DbTableVisual), DragOffsets As Dictionary(Of DbTableVisual, SKPoint),
                          Tables As List(Of DbTableVisual))
        DraggingTables.Clear()
        DragOffsets.Clear()
        For Each tv In Tables
            tv.IsSelected = False
            tv.IsDragging = False
        Next
    End Sub

    ' ============================================================
    ' DRAW GRID
    ' ============================================================
    Public Sub DrawGrid(canvas As SKCanvas, _skControl As SkiaSharp.Views.Desktop.SKControl, ByRef BaseGridSize As Single, ByRef Zoom As Single, ByRef Offset As SKPoint)
        Dim w = _skControl.Width
        Dim h = _skControl.Height

        Dim gridSize = BaseGridSize
        While gridSize * Zoom < 20
            gridSize *= 2
        End While
        While gridSize * Zoom > 100
            gridSize /= 2
        End While

        ' These invert WorldToScreen at the control's corners.
        Dim worldLeft = (-Offset.X) / Zoom
        Dim worldTop = (-Offset.Y) / Zoom
        Dim worldRight = worldLeft + w / Zoom
        Dim worldBottom = worldTop + h / Zoom

        ' Starts at the grid line at or before the left and top edges, so lines keep their world
        ' positions while panning.
        Dim startX = Math.Floor(worldLeft / gridSize) * gridSize
        Dim startY = Math.Floor(worldTop / gridSize) * gridSize

        Using paint As New SKPaint
            paint.IsAntialias = False

            ' verticle lines
            Dim x = startX
            While x < worldRight
                Dim screenX = gridSize * Zoom
                If screenX < 4 Then Exit Sub

                Dim index = Math.Round(x / gridSize)
                ' The index is taken from the world position, so a major line stays major however
                ' the view is panned.
                Dim major = (index Mod 5 = 0)

                If screenX > 8 OrElse major Then
                    paint.Color = If(major, New SKColor(90, 90, 90), New SKColor(60, 60, 60))
                    canvas.DrawLine(CSng(x), worldTop, CSng(x), worldBottom, paint)
                End If
                x += gridSize
            End While

            ' horizontal lines
            Dim y = startY
            While y < worldBottom
                Dim screenY = gridSize * Zoom

                Dim index = Math.Round(y / gridSize)
                Dim major = (index Mod 5 = 0)

                If screenY > 8 OrElse major Then
                    paint.Color = If(major, New SKColor(90, 90, 90), New SKColor(60, 60, 60))
                    canvas.DrawLine(worldLeft, CSng(y), worldRight, CSng(y), paint)
                End If
                y += gridSize
            End While
        End Using
    End Sub

    ''' <summary>
    ''' Draws a blurred 10 px stroke around the rectangle, so the edge appears to glow.
    ''' </summary>
    Public Sub DrawWorldGlow(canvas As SKCanvas, rect As SKRect, color As SKColor)
        ' outer stroke
        Using paint As New SKPaint With {
        .Color = color,
        .Style = SKPaintStyle.Stroke,
        .StrokeWidth = 10,
        .IsAntialias = True,
        .MaskFilter = SKMaskFilter.CreateBlur(SKBlurStyle.Normal, 5)
    }
            canvas.DrawRect(rect, paint)
        End Using
    End Sub
    ''' <summary>
    ''' Union of the table boxes, the container frames and the flow node boxes. Nodes are included
    ''' on their own because a node can sit outside its container's rectangle. Empty when there is
    ''' nothing.
    ''' </summary>
    Public Function GetModelBounds(Tables As List(Of DbTableVisual), _project As DbProject) As SKRect
        Dim minX As Single = Single.MaxValue
        Dim minY As Single = Single.MaxValue
        Dim maxX As Single = Single.MinValue
        Dim maxY As Single = Single.MinValue
        Dim any As Boolean = False

        ' tables (VisualWidth/Height, u world koordinatama)
        If Tables IsNot Nothing Then
            For Each tv In Tables
                Dim x = tv.Table.PositionX
                Dim y = tv.Table.PositionY
                Dim r = x + tv.Table.VisualWidth
                Dim b = y + tv.Table.VisualHeight

                If x < minX Then minX = x
                If y < minY Then minY = y
                If r > maxX Then maxX = r
                If b > maxY Then maxY = b

                any = True
            Next
        End If

        ' flows
        If _project IsNot Nothing AndAlso _project.FlowContainers IsNot Nothing Then
            For Each fc In _project.FlowContainers
                ' container rama
                Dim fx = fc.X
                Dim fy = fc.Y
                Dim fr = fc.X + fc.Width
                Dim fb = fc.Y + fc.Height

                If fx < minX Then minX = fx
                If fy < minY Then minY = fy
                If fr > maxX Then maxX = fr
                If fb > maxY Then maxY = fb

                any = True

                ' nodovi unutar grafikona
                If fc.Graphs IsNot Nothing Then
                    For Each g In fc.Graphs
                        If g.Nodes Is Nothing Then Continue For
                        For Each n In g.Nodes
                            Dim nx = n.X
                            Dim ny = n.Y
                            Dim nr = n.X + n.Width
                            Dim nb = n.Y + n.Height

                            If nx < minX Then minX = nx
                            If ny < minY Then minY = ny
                            If nr > maxX Then maxX = nr
                            If nb > maxY Then maxY = nb

                            any = True
                        Next
                    Next
                End If
            Next
        End If

        If Not any Then Return SKRect.Empty
        Return New SKRect(minX, minY, maxX, maxY)
    End Function
    ''' <summary>
    ''' Normalises a drag rectangle so left ≤ right and top ≤ bottom, whichever way the mouse moved.
    ''' </summary>
    Public Function GetSelectionRectScreen(selectionStart As SKPoint, selectionCurrent As SKPoint) As SKRect
        Dim left = Math.Min(selectionStart.X, selectionCurrent.X)
        Dim top = Math.Min(selectionStart.Y, selectionCurrent.Y)
        Dim right = Math.Max(selectionStart.X, selectionCurrent.X)
        Dim bottom = Math.Max(selectionStart.Y, selectionCurrent.Y)
        Return New SKRect(left, top, right, bottom)
    End Function

    ''' <summary>
    ''' Replaces the caller's visual lists with fresh ones built from the project. Every table gets
    ''' a new DbTableVisual, with its layout computed before it is added, so state held by the old
    ''' visuals, such as selection, is dropped. Notes mirrors the project's notes list.
    ''' </summary>
    Public Sub RebuildVisualState(_Project As DbProject, Tables As List(Of DbTableVisual), Notes As List(Of DbNote))
        Tables.Clear()
        Notes.Clear()

        If _Project Is Nothing Then Return

        ' Rebuild table visuals from tables
        If _Project.Tables IsNot Nothing Then
            For Each t In _Project.Tables
                Dim v As New DbTableVisual(Nothing) With {
                .Table = t
            }

                v.RecalculateLayout()
                Tables.Add(v)
            Next
        End If

        ' Rebuild note visuals
        If _Project.Notes IsNot Nothing Then
            For Each n In _Project.Notes
                Notes.Add(n)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Inverse of WorldToScreen. Example: Offset (100, 50) and zoom 2 map screen (300, 250) to
    ''' world (100, 100).
    ''' </summary>
    Public Function ScreenToWorld(pt As SKPoint, Offset As SKPoint, Zoom As Single) As SKPoint
        Return New SKPoint((pt.X - Offset.X) / Zoom, (pt.Y - Offset.Y) / Zoom)
    End Function

    ''' <summary>
    ''' Draws an open chevron with its tip at pos, turned to point along dir, 12 px long and 8 px to
    ''' each side. The caller's path is reset and reused on every call, and the caller's paint
    ''' decides fill or stroke.
    ''' </summary>
    Public Sub DrawArrow(canvas As SKCanvas, pos As SKPoint, dir As SKPoint, _arrowPath As SKPath, relationArrowPaint As SKPaint)
        Dim ang = Math.Atan2(dir.Y, dir.X)
        Dim w As Single = 12
        Dim h As Single = 8

        canvas.Save()
        canvas.Translate(pos.X, pos.Y)
        canvas.RotateDegrees(CSng(ang * 180 / Math.PI))

        ' RESET path pre crtanja
        _arrowPath.Reset()
        _arrowPath.MoveTo(-w, -h)
        _arrowPath.LineTo(0, 0)
        _arrowPath.LineTo(-w, h)

        canvas.DrawPath(_arrowPath, relationArrowPaint)

        canvas.Restore()
    End Sub
    ' ============================================================
    ' CENTER MODEL
    ' ============================================================
    Public Function GetModelCenter(Tables As List(Of DbTableVisual)) As SKPoint
        If Tables.Count = 0 Then Return New SKPoint(0, 0)
        Dim minX As Single = Single.MaxValue
        Dim maxX As Single = Single.MinValue
        Dim minY As Single = Single.MaxValue
        Dim maxY As Single = Single.MinValue
        For Each tv In Tables
            minX = Math.Min(minX, tv.Table.PositionX)
            minY = Math.Min(minY, tv.Table.PositionY)
            maxX = Math.Max(maxX, tv.Table.PositionX + tv.Table.VisualWidth)
            maxY = Math.Max(maxY, tv.Table.PositionY + tv.Table.VisualHeight)
        Next
        Return New SKPoint((minX + maxX) / 2, (minY + maxY) / 2)
    End Function

    ' ============================================================
    ' PUNI PREGLED MODELA
    ' ============================================================
    Public Sub RenderFullModel(canvas As SKCanvas, _project As DbProject, Tables As List(Of DbTableVisual))
        ' 1) RELATIONS
        If _project.Relations IsNot Nothing Then
            For Each rel In _project.Relations
                ' Pronađi tabele koje relation vezuje
                Dim fromVisual As DbTableVisual = Nothing
                Dim toVisual As DbTableVisual = Nothing

                For Each tv In Tables
                    If fromVisual Is Nothing AndAlso tv.Table.Id = rel.FromTableId Then
                        fromVisual = tv
                    End If
                    If toVisual Is Nothing AndAlso tv.Table.Id = rel.ToTableId Then
                        toVisual = tv
                    End If
                    If fromVisual IsNot Nothing AndAlso toVisual IsNot Nothing Then Exit For
                Next

                ' Relations whose tables are not both present are left out.
                If fromVisual Is Nothing OrElse toVisual Is Nothing Then Continue For

                Dim p1 = fromVisual.GetColumnAnchorPoint(rel.FromColumnIndex, False)
                Dim p2 = toVisual.GetColumnAnchorPoint(rel.ToColumnIndex, True)

                ' Build path
                Dim path As New SKPath()
                path.MoveTo(p1)

                If rel.Waypoints.Count = 0 Then
                    ' Bézier 
                    Dim dx = Math.Abs(p2.X - p1.X)
                    Dim ctrl = Math.Max(60, dx * 0.4F)
                    Dim cp1 = New SKPoint(p1.X + ctrl, p1.Y)
                    Dim cp2 = New SKPoint(p2.X - ctrl, p2.Y)
                    path.CubicTo(cp1, cp2, p2)
                Else
                    ' Svaka tačka mora biti LineTo
                    For Each wp In rel.Waypoints
                        path.LineTo(wp.Position)
                    Next
                    path.LineTo(p2)
                End If

                ' Colors from zones
                Dim colorFrom = GetZoneColor(fromVisual.Table.ZoneId, _project.Zones)
                Dim colorTo = GetZoneColor(toVisual.Table.ZoneId, _project.Zones)

                ' background soft stroke
                Using bgPaint As New SKPaint With {
                .Color = New SKColor(255, 255, 255, 200),
                .StrokeWidth = 12,
                .IsAntialias = True,
                .Style = SKPaintStyle.Stroke,
                .StrokeCap = SKStrokeCap.Round
            }
                    canvas.DrawPath(path, bgPaint)
                End Using

                ' gradient stroke
                Using gradPaint As New SKPaint With {
                .IsAntialias = True,
                .StrokeWidth = 6,
                .Style = SKPaintStyle.Stroke,
                .StrokeCap = SKStrokeCap.Round
            }
                    gradPaint.Shader = SKShader.CreateLinearGradient(p1, p2, {colorFrom, colorTo}, Nothing, SKShaderTileMode.Clamp)
                    canvas.DrawPath(path, gradPaint)
                End Using

                ' caps
                Using fromPaint As New SKPaint With {.Color = colorFrom, .IsAntialias = True}
                    canvas.DrawCircle(p1, 8, fromPaint)
                End Using
                Using toPaint As New SKPaint With {.Color = colorTo, .IsAntialias = True}
                    canvas.DrawCircle(p2, 8, toPaint)
                End Using

            Next
        End If

        ' 2) TABLES
        For Each tv In Tables
            tv.Draw(canvas, _project.Zones)
        Next
    End Sub
    ' ============================================================
    ' TRAN
    ' ============================================================
    Public Function SnapToGrid(pt As SKPoint, gridSize As Single) As SKPoint
        Dim x As Single = CSng(Math.Round(pt.X / gridSize) * gridSize)
        Dim y As Single = CSng(Math.Round(pt.Y / gridSize) * gridSize)
        Return New SKPoint(x, y)
    End Function

    ''' <summary>
    ''' Screen = world × zoom + offset.
    ''' </summary>
    Public Function WorldToScreen(pt As SKPoint, offset As SKPoint, zoom As Single) As SKPoint
        Return New SKPoint(pt.X * zoom + offset.X, pt.Y * zoom + offset.Y)
    End Function

    ' ============================================================
    'HIT TEST
    ' ============================================================
    Public Function HitTestZoneTitle(z As ZoneBlock, pt As SKPoint) As Boolean
        Dim titleHeight As Single = 28.0F
        Dim rect As New SKRect(z.BaseRect.Left, z.BaseRect.Top,
                               z.BaseRect.Right, z.BaseRect.Top + titleHeight)
        rect.Offset(z.Position)
        Return rect.Contains(pt)
    End Function

    ''' <summary>
    ''' True inside the 28 px header band that DrawFlowContainers paints.
    ''' </summary>
    Public Function HitTestFlowContainerHeader(c As FlowContainer, world As SKPoint) As Boolean
        Dim r As New SKRect(c.X, c.Y, c.X + c.Width, c.Y + 28)
        Return r.Contains(world)
    End Function

    Public Function Distance(a As SKPoint, b As SKPoint) As Single
        Return CSng(Math.Sqrt((a.X - b.X) ^ 2 + (a.Y - b.Y) ^ 2))
    End Function
    ''' <summary>
    ''' Turns the relation path into the area a 14 px stroke would cover, 7 px on each side, and
    ''' tests whether the world point is inside that area. This makes thin curves easy to click.
    ''' </summary>
    Public Function HitTestRelation(rel As DbRelation, world As SKPoint, Tables As List(Of DbTableVisual)) As Boolean
        Dim path As SKPath = BuildRelationPath(rel, Tables)
        If path Is Nothing Then Return False

        ' Debeli pogodak kao i pre
        Using paint As New SKPaint With {
        .Style = SKPaintStyle.Stroke,
        .StrokeWidth = 14,
        .IsAntialias = False
    }
            Using strokePath = New SKPath()
                paint.GetFillPath(path, strokePath)
                Return strokePath.Contains(world.X, world.Y)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Finds the first straight segment within 10 px of the point. Segment i joins pts(i) to
    ''' pts(i+1), where pts(0) is the source anchor; a new waypoint inserted at index i would land
    ''' on that segment. Example: two waypoints give [p1, w0, w1, p2], and a click on w0–w1 returns
    ''' 1. Returns −1 when nothing is close or a table is missing.
    ''' </summary>
    Public Function HitTestRelationSegment(rel As DbRelation, world As SKPoint, Tables As List(Of DbTableVisual)) As Integer
        Dim fromVisual = Tables.FirstOrDefault(Function(t) t.Table.Id = rel.FromTableId)
        Dim toVisual = Tables.FirstOrDefault(Function(t) t.Table.Id = rel.ToTableId)
        If fromVisual Is Nothing OrElse toVisual Is Nothing Then Return -1

        Dim p1 = fromVisual.GetColumnAnchorPoint(rel.FromColumnIndex, False)
        Dim p2 = toVisual.GetColumnAnchorPoint(rel.ToColumnIndex, True)

        Dim pts As New List(Of SKPoint) From {p1}
        For Each wp In rel.Waypoints
            pts.Add(wp.Position)
        Next
        pts.Add(p2)

        For i = 0 To pts.Count - 2
            Dim a = pts(i)
            Dim b = pts(i + 1)
            If DistanceToSegment(world, a, b) < 10 Then
                Return i ' index prvog endpoint-a segmenta
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the index of the first waypoint within 10 px, comparing squared distances; −1 when
    ''' none.
    ''' </summary>
    Public Function HitTestWaypoint(rel As DbRelation, world As SKPoint) As Integer
        Const WP_RADIUS As Single = 10
        For i = 0 To rel.Waypoints.Count - 1
            Dim p = rel.Waypoints(i).Position
            Dim dx = world.X - p.X
            Dim dy = world.Y - p.Y
            If dx * dx + dy * dy <= WP_RADIUS * WP_RADIUS Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the first side whose midpoint is within 10 px, checked in the order Top, Bottom,
    ''' Left, Right; None when none is close. On a 40×40 connector, adjacent anchors are about 28 px
    ''' apart, so their areas do not overlap.
    ''' </summary>
    Public Function HitTestFlowAnchor(n As FlowNode, world As SKPoint) As Ixdato.DatabaseDesigner.Core.FlowAnchor
        Dim top As New SKPoint(n.X + n.Width / 2, n.Y)
        Dim bottom As New SKPoint(n.X + n.Width / 2, n.Y + n.Height)
        Dim left As New SKPoint(n.X, n.Y + n.Height / 2)
        Dim right As New SKPoint(n.X + n.Width, n.Y + n.Height / 2)

        If Distance(world, top) <= 10 Then Return FlowAnchor.Top
        If Distance(world, bottom) <= 10 Then Return FlowAnchor.Bottom
        If Distance(world, left) <= 10 Then Return FlowAnchor.Left
        If Distance(world, right) <= 10 Then Return FlowAnchor.Right
        Return FlowAnchor.None
    End Function
    ' ============================================================
    ' NOTE HIT TESTS
    ' ============================================================
    Public Function HitTestNoteResize(note As DbNote, world As SKPoint, NoteResizeHandle As Single) As Boolean
        Dim handleRect As New SKRect(note.X + note.Width - NoteResizeHandle,
                                             note.Y + note.Height - NoteResizeHandle,
                                             note.X + note.Width,
                                             note.Y + note.Height)
        Return handleRect.Contains(world)
    End Function

    ''' <summary>
    ''' Repeats the swatch layout of DrawNoteZones, starting at ZoneScrollIndex, to find the swatch
    ''' under the point. On a hit it sets the note's ZoneId to that zone before returning True.
    ''' Example: Width 200, box 16 and spacing 4 give room for boxes while 20k + 16 ≤ 164, so eight
    ''' boxes.
    ''' </summary>
    Public Function HitTestNoteZones(note As DbNote, zones As List(Of DbZone), px As Single, py As Single, ZoneBoxSize As Single, ZoneBoxSpacing As Single) As Boolean
        Dim zx = note.X + 8
        Dim zy = note.Y + 4

        For index = note.ZoneScrollIndex To zones.Count - 1
            Dim r As New SKRect(zx, zy, zx + ZoneBoxSize, zy + ZoneBoxSize)
            If r.Contains(px, py) Then
                note.ZoneId = zones(index).Id
                Return True
            End If
            zx += ZoneBoxSize + ZoneBoxSpacing
            ' As in DrawNoteZones, the next box is taken only if it ends within Width−36 of the
            ' first box's left edge; the rest is kept for the scroll arrows.
            If zx + ZoneBoxSize > note.X + 8 + note.Width - 36 Then
                ' prekid kad ne stane više u ekran
                Exit For
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Uses the rectangle stored by the last label draw, so a label not yet drawn cannot be hit.
    ''' </summary>
    Public Function HitTestRelationLabel(rel As DbRelation, world As SKPoint) As Boolean
        ' Pogodak samo na label
        Return rel.LabelRect.Contains(world)
    End Function
    Public Function HitTestFlowNode(n As FlowNode, world As SKPoint, FontMenu As SKFont) As Boolean
        ' Width and Height are the ones DrawFlowNodes stored, so the hit area is the drawn node's
        ' box.
        Dim rect As New SKRect(n.X, n.Y, n.X + n.Width, n.Y + n.Height)
        Return rect.Contains(world)
    End Function
    Public Function HitTestFlowConnection(c As FlowConnection, world As SKPoint, _project As DbProject) As Boolean
        ' 1) Resolve nodes
        Dim fromNode = GetFlowNodeById(c.FromNodeId, _project)
        Dim toNode = GetFlowNodeById(c.ToNodeId, _project)
        If fromNode Is Nothing OrElse toNode Is Nothing Then Return False

        ' 2) Resolve anchors
        Dim fromPoint = GetFlowNodeAnchor(fromNode, c.FromAnchor)
        Dim toPoint = GetFlowNodeAnchor(toNode, c.ToAnchor)

        ' 3) Build the path as DrawFlowConnections draws it
        Dim orthPath = BuildFlowConnectionPath(fromPoint, c.FromAnchor, toPoint, c.ToAnchor, _project)

        ' 4) Kreiraj "stroke" path za hit test
        Using paint As New SKPaint With {
        .Style = SKPaintStyle.Stroke,
        .StrokeWidth = 14,
        .IsAntialias = False
    }
            Using strokePath As New SKPath()
                paint.GetFillPath(orthPath, strokePath)
                ' The route is disposed once its stroke outline exists; only the outline is needed
                ' for the test.
                orthPath.Dispose()

                ' 5) Proveri da li world tačka pogađa path
                Return strokePath.Contains(world.X, world.Y)
            End Using
        End Using
    End Function
    ''' <summary>
    ''' True anywhere inside the container's full rectangle, header included.
    ''' </summary>
    Public Function HitTestFlowContainer(c As FlowContainer, world As SKPoint) As Boolean
        Dim rect As New SKRect(
        c.X,
        c.Y,
        c.X + c.Width,
        c.Y + c.Height
    )
        Return rect.Contains(world)
    End Function
    ''' <summary>
    ''' Returns "TL", "TR", "BL" or "BR" for the corner handle under the point, or Nothing. Each
    ''' handle is a square of side 2 × ContainerResizeHandle centred on the corner, half of it
    ''' outside the container. Corners are tested in that order, which decides overlaps on tiny
    ''' containers. Example: handle 8 on a container at (100, 100) gives the top-left square 92–108
    ''' on both axes.
    ''' </summary>
    Public Function HitTestContainerResize(c As FlowContainer, world As SKPoint, ContainerResizeHandle As Single) As String
        ' Uzimamo konstantu iz project postavki
        Dim handleSize = ContainerResizeHandle

        ' Definišemo rectove za handle-ove
        Dim left = c.X
        Dim right = c.X + c.Width
        Dim top = c.Y
        Dim bottom = c.Y + c.Height

        Dim rectTL As New SKRect(left - handleSize, top - handleSize, left + handleSize, top + handleSize)
        Dim rectTR As New SKRect(right - handleSize, top - handleSize, right + handleSize, top + handleSize)
        Dim rectBL As New SKRect(left - handleSize, bottom - handleSize, left + handleSize, bottom + handleSize)
        Dim rectBR As New SKRect(right - handleSize, bottom - handleSize, right + handleSize, bottom + handleSize)

        ' Provera da li world tačka pogađa neki handle
        If rectTL.Contains(world) Then Return "TL"
        If rectTR.Contains(world) Then Return "TR"
        If rectBL.Contains(world) Then Return "BL"
        If rectBR.Contains(world) Then Return "BR"

        Return Nothing
    End Function
    ' ============================================================
    ' CREATE, EDIT, AND DRAW NOTES
    ' ============================================================
    Public Sub CreateNewNoteAt(worldPos As SKPoint, _project As DbProject, Notes As List(Of DbNote), _skcontrol As SKControl, _miniMapControl As SKControl)
        SaveUndoState(_project)
        Dim n As New DbNote With {
          .X = worldPos.X,
          .Y = worldPos.Y,
          .Text = ""
      }
        _project.Notes.Add(n)
        Notes.Add(n)
        _project.IsDirty = True

        InvalidateAllPanels(_skcontrol, _miniMapControl)
    End Sub

    ''' <summary>
    ''' Draws a row of zone colour swatches along the top of the note, starting at ZoneScrollIndex.
    ''' Swatches are added while they fit within Width − 36, which leaves room for the scroll
    ''' arrows. The note's current zone gets a black border.
    ''' </summary>
    Public Sub DrawNoteZones(canvas As SKCanvas, note As DbNote, zones As List(Of DbZone), ZoneBoxSize As Single, ZoneBoxSpacing As Single)
        Dim zx = note.X + 8
        Dim zy = note.Y + 4
        Dim usableW = note.Width - 36
        Dim usedW = 0.0F

        For index = note.ZoneScrollIndex To zones.Count - 1
            If usedW + ZoneBoxSize > usableW Then Exit For

            Dim z = zones(index)
            Dim r As New SKRect(zx, zy, zx + ZoneBoxSize, zy + ZoneBoxSize)

            Using paint As New SKPaint With {
            .Color = z.Color,
            .IsAntialias = True
             }
                canvas.DrawRect(r, paint)

                If note.ZoneId.HasValue AndAlso z.Id = note.ZoneId.Value Then
                    Using border As New SKPaint With {
                        .Color = SKColors.Black,
                        .Style = SKPaintStyle.Stroke,
                        .StrokeWidth = 2,
                        .IsAntialias = True
                    }
                        canvas.DrawRect(r, border)
                    End Using
                End If
            End Using

            zx += ZoneBoxSize + ZoneBoxSpacing
            usedW += ZoneBoxSize + ZoneBoxSpacing
        Next
    End Sub

    ''' <summary>
    ''' Two small chevrons 13 px below the top edge, with tips at Width − 26 (left) and Width − 12
    ''' (right), inside the 36 px that DrawNoteZones leaves free.
    ''' </summary>
    Public Sub DrawZoneScrollArrows(canvas As SKCanvas, note As DbNote)
        Dim cy = note.Y + 13
        Dim rx = note.X + note.Width - 12
        Dim lx = note.X + note.Width - 26

        Using arrow = New SKPaint With {.Color = SKColors.Black, .IsAntialias = True}
            ' <
            canvas.DrawLine(lx + 4, cy - 4, lx, cy, arrow)
            canvas.DrawLine(lx + 4, cy + 4, lx, cy, arrow)
            ' >
            canvas.DrawLine(rx - 4, cy - 4, rx, cy, arrow)
            canvas.DrawLine(rx - 4, cy + 4, rx, cy, arrow)
        End Using
    End Sub

    ''' <summary>
    ''' Draws the note body in its zone colour, or pale yellow without a zone. Over it come the zone
    ''' swatches, the scroll arrows, the text, and a filled quarter-disc resize bracket in the
    ''' corner. A blue outline is added when the note is selected. The text is drawn as one line at
    ''' 40 px from the top.
    ''' </summary>
    Public Sub DrawNote(canvas As SKCanvas, note As DbNote, _project As DbProject, ZoneBoxSize As Single, ZoneBoxSpacing As Single)
        Dim rect As New SKRect(note.X, note.Y, note.X + note.Width, note.Y + note.Height)

        ' Boja po zoni
        Dim bg As SKColor? = Nothing
        If note.ZoneId IsNot Nothing Then
            For Each z In _project.Zones
                If z.Id = note.ZoneId.Value Then
                    bg = z.Color
                    Exit For
                End If
            Next
        End If

        If Not bg.HasValue Then bg = New SKColor(255, 247, 153) ' žuta default

        ' ‘zaobljen jedan ćošak’
        Dim smallR As Single = 8
        Dim bigR As Single = 16
        Dim rr As New SKRoundRect()
        ' SKRoundRect radii run upper-left, upper-right, lower-right, lower-left, so the larger 16
        ' px rounding is the bottom-right corner where the resize bracket sits.
        rr.SetRectRadii(rect, {
            New SKPoint(smallR, smallR),
            New SKPoint(smallR, smallR),
            New SKPoint(bigR, bigR),
            New SKPoint(smallR, smallR)
        })

        Using nb As New SKPaint With {
            .Color = bg.Value,
            .IsAntialias = True,
            .Style = SKPaintStyle.Fill
        }
            canvas.DrawRoundRect(rr, nb)
        End Using

        'ZONE
        DrawNoteZones(canvas, note, _project.Zones, ZoneBoxSize, ZoneBoxSpacing)

        'STRELICE ZA SCROLL ZONA
        DrawZoneScrollArrows(canvas, note)

        ' TEKST
        Dim txtColor = GetReadableTextColor(bg.Value)
        Using textPaint As New SKPaint With {
        .Color = txtColor,
        .IsAntialias = True
    }
            Using f As New SKFont(SKTypeface.FromFamilyName("Segoe UI"), 13, 1, 0)
                canvas.DrawText(note.Text, note.X + 10, note.Y + 40, f, textPaint)
            End Using
        End Using

        ' RESIZE BRACKET
        Dim handleExtent = 12.0F * 3.0F - 5.0F
        Dim resizeRect As New SKRect(
            note.X + note.Width - handleExtent,
            note.Y + note.Height - handleExtent,
            note.X + note.Width,
            note.Y + note.Height
        )

        Using bracketPaint As New SKPaint With {
            .Color = GetReadableTextColor(bg.Value),
            .IsAntialias = True,
            .Style = SKPaintStyle.Fill
        }
            canvas.DrawArc(resizeRect, 0, 90, True, bracketPaint)
            ' GSelektovan
            If note.IsSelected Then
                Using outlinePaint As New SKPaint With {
            .Color = SKColors.DodgerBlue,
            .Style = SKPaintStyle.Stroke,
            .StrokeWidth = 3,
            .IsAntialias = True
        }
                    canvas.DrawRoundRect(rr, outlinePaint)
                End Using
            End If

        End Using

    End Sub
    ''' <summary>
    ''' Weighted brightness with the 0.299/0.587/0.114 weights, compared against 160. Example: the
    ''' default yellow (255, 247, 153) scores about 238.7, so its text is black.
    ''' </summary>
    Private Function GetReadableTextColor(bg As SKColor) As SKColor
        ' Luminance po W3C standardu
        Dim lum As Double = 0.299 * bg.Red + 0.587 * bg.Green + 0.114 * bg.Blue
        ' ako je background tamniji → beli tekst, ako je svetliji → crni tekst
        Return If(lum > 160, SKColors.Black, SKColors.White)
    End Function
    ' ============================================================
    ' FOCUS NOTE
    ' ============================================================
    Public Sub FocusNote(note As DbNote, ByRef zoom As Single, ByRef offset As SKPoint, _skcontrol As SKControl)
        ' centar napomene u world koordinatama
        Dim targetX As Single = note.X + note.Width / 2
        Dim targetY As Single = note.Y + note.Height / 2

        ' resetuj zoom na nivo 1.5 (možete promeniti po želji)
        zoom = 1.5F

        ' postavi offset tako da se note centrira
        offset.X = CSng(_skcontrol.Width / 2 - targetX * zoom)
        offset.Y = CSng(_skcontrol.Height / 2 - targetY * zoom)
    End Sub
    ''' <summary>
    ''' Turns a minimap pixel into a world point using the minimap's scale and the world bounds it
    ''' shows, then sets Offset so that point is in the centre of the main view at the current Zoom.
    ''' Example: scale 0.1 with bounds starting at (−500, −200) maps pixel (60, 40) to world (100,
    ''' 200). At zoom 1 in an 800×600 control, Offset becomes (300, 100). A scale of zero or less
    ''' leaves the view unchanged.
    ''' </summary>
    Public Sub MoveViewportFromMiniMap(pt As Point, _miniMapScale As Single, _miniMapBounds As SKRect, ByRef Offset As SKPoint, Zoom As Single, _skcontrol As SKControl, _miniMapControl As SKControl)
        If _miniMapScale <= 0 Then Exit Sub

        Dim worldX = pt.X / _miniMapScale + _miniMapBounds.Left
        Dim worldY = pt.Y / _miniMapScale + _miniMapBounds.Top

        Offset.X = CSng(-worldX * Zoom + _skcontrol.Width / 2)
        Offset.Y = CSng(-worldY * Zoom + _skcontrol.Height / 2)

        _skcontrol.Invalidate()
        _miniMapControl.Invalidate()
    End Sub

    ''' <summary>
    ''' Maps AlertMode 0–3 to the log text colours; any other value ends without a Return and yields
    ''' the default Color value.
    ''' </summary>
    Private Function AlertColor(AlertId As Integer) As Color
        Select Case AlertId
            Case 0 ' Info
                Return Color.LightBlue
            Case 1 ' Warning
                Return Color.Orange
            Case 2 ' Succcess
                Return Color.White
            Case 3 ' Error
                Return Color.IndianRed
        End Select

    End Function
    ' ============================================================
    '     CRITICAL PATHHHHHH
    ' ============================================================
    Public Function CalculateLevels(_project As DbProject) As Dictionary(Of Guid, Integer)
        Dim levels As New Dictionary(Of Guid, Integer)

        ' inicijalizuj sve na 0
        For Each t In _project.Tables
            levels(t.Id) = 0
        Next

        ' ponavljamo dok se ništa ne promeni
        Dim changed = True
        ' Without a cycle no level needs more passes than there are tables; a cycle of relations
        ' (A→B→A) would raise its levels for ever, so the passes stop there.
        Dim passes = 0
        While changed AndAlso passes < _project.Tables.Count
            passes += 1
            changed = False
            For Each rel In _project.Relations
                Dim fromId = rel.FromTableId
                Dim toId = rel.ToTableId

                ' pravilo: k_to >= k_from + 1
                If levels(toId) <= levels(fromId) Then
                    levels(toId) = levels(fromId) + 1
                    changed = True
                End If
            Next
        End While

        Return levels
    End Function

    ' ============================================================
    ' SEARCH
    ' ============================================================

    Public Sub RunSearch(query As String, _project As DbProject, lstSearch As ListView)
        lstSearch.Items.Clear()
        If String.IsNullOrWhiteSpace(query) Then Return
        ' The query is lowered once here, and every field is lowered in the same way before
        ' comparing, so the case of either side does not matter.
        query = query.ToLower

        ' Tables + Columns
        For Each t As DbTable In _project.Tables

            Dim match As Boolean = False

            ' table name/comments
            If Not String.IsNullOrEmpty(t.Name) AndAlso t.Name.ToLower.Contains(query) Then match = True
            ' A table's comment is read from Settings, which must not be Nothing for any table.
            If Not match AndAlso Not String.IsNullOrEmpty(t.Settings.Comment) AndAlso t.Settings.Comment.ToLower.Contains(query) Then match = True

            If match Then
                Dim text As String = t.Name
                If Not String.IsNullOrEmpty(t.Settings.Comment) Then text &= " (" & t.Settings.Comment & ")"

                Dim r As New ListViewItem("Table")
                r.SubItems.Add(text)
                ' The third column always holds the table name, for table and column rows alike.
                r.SubItems.Add(t.Name)
                r.Tag = t.Id
                lstSearch.Items.Add(r)
            End If

            ' columns in table
            For i = 0 To t.Columns.Count - 1
                Dim c = t.Columns(i)
                match = False

                ' column name/comments/datatype
                If Not String.IsNullOrEmpty(c.Name) AndAlso c.Name.ToLower.Contains(query) Then match = True
                If Not match AndAlso Not String.IsNullOrEmpty(c.Comments) AndAlso c.Comments.ToLower.Contains(query) Then match = True
                If Not match AndAlso Not String.IsNullOrEmpty(c.DataType) AndAlso c.DataType.ToLower.Contains(query) Then match = True

                If match Then
                    Dim text As String = c.Name & " [" & c.DataType & "]"
                    If Not String.IsNullOrEmpty(c.Comments) Then text &= " - " & c.Comments

                    Dim r As New ListViewItem("Column")
                    r.SubItems.Add(text)
                    r.SubItems.Add(t.Name)   ' ovo je tabela
                    r.Tag = New Tuple(Of Guid, Integer)(t.Id, i)
                    lstSearch.Items.Add(r)
                End If
            Next
        Next


        ' show
        If lstSearch.Items.Count > 0 Then
            lstSearch.Visible = True
            lstSearch.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            lstSearch.Items(0).Selected = True
            lstSearch.Items(0).EnsureVisible()
        End If
    End Sub

End Module
