' Draws a rounded, fading popup menu on a SkiaSharp canvas and turns pointer input into item hover
' and click actions. Open measures the items, places the menu inside the viewport and starts the
' fade-in. The host then calls Draw each frame, which also advances the fade, while UpdateHover
' and HandleClick map a point to an item. Every item rectangle comes from GetItemRect, which
' stacks item heights below Position, so drawing and hit testing share one layout. Close only
' starts the fade-out, and Visible turns false once the alpha has reached zero during a later Draw
' or UpdateFade.
Imports SkiaSharp

Public Class CanvasContextMenu

    Private Const CornerRadius As Single = 8.0F
    Private Const ItemHeight As Single = 30.0F
    Private Const Padding As Single = 14.0F
    Private Const SeparatorHeight As Single = 14.0F

    Private ReadOnly FontMenu As New SKFont(SKTypeface.FromFamilyName("Segoe UI", SKFontStyle.Bold), 16.0F)
    ''' <summary>
    ''' Current opacity used by most paints; it rises or falls by 25 per UpdateFade call, while the
    ''' text and the title fill use fixed colours.
    ''' </summary>
    Private _alpha As Byte = 0
    Private _isFadingOut As Boolean = False
    Private _targetAlpha As Byte = 255
    ''' <summary>
    ''' Default width, used until Open calls CalculateWidth.
    ''' </summary>
    Private _width As Single = 180.0F
    ''' <summary>
    ''' Rectangle of the whole menu, recomputed on each visible Draw, so IsPointInside tests against
    ''' the last drawn frame and sees an empty rectangle before the first one.
    ''' </summary>
    Private _bounds As SKRect

    Public Property Items As New List(Of CanvasMenuItem)
    Public Property Position As SKPoint
    Public Property Visible As Boolean

    Public Sub Close()
        _isFadingOut = True
    End Sub

    Public Function IsPointInside(pt As SKPoint) As Boolean
        Return _bounds.Contains(pt)
    End Function

    Public Sub Draw(canvas As SKCanvas)
        If Not Visible Then Return

        ' The fade advances once per drawn frame, so its speed depends on how often the host
        ' repaints.
        UpdateFade()

        ' Height is the sum of row heights; for example, three items and one separator give 3 × 30
        ' + 14 = 104.
        Dim totalHeight As Single = 0
        For Each item In Items
            totalHeight += If(item.IsSeparator, SeparatorHeight, ItemHeight)
        Next

        _bounds = New SKRect(Position.X, Position.Y, Position.X + _width, Position.Y + totalHeight)
        Dim b As SKRect = _bounds

        Using p As New SKPaint() With {
        .Color = New SKColor(30, 30, 30, _alpha),
        .IsAntialias = True
    }
            canvas.DrawRoundRect(b, CornerRadius, CornerRadius, p)
        End Using

        Using border As New SKPaint() With {
        .Color = New SKColor(255, 255, 255, _alpha),
        .Style = SKPaintStyle.Stroke,
        .StrokeWidth = 1,
        .IsAntialias = True
    }
            canvas.DrawRoundRect(b, CornerRadius, CornerRadius, border)
        End Using

        For i = 0 To Items.Count - 1
            Dim item = Items(i)
            ' b is reused from here on as this item's own row rectangle.
            b = GetItemRect(i)

            If item.IsSeparator Then
                Using sep As New SKPaint() With {
                .Color = New SKColor(255, 255, 255, _alpha),
                .StrokeWidth = 1,
                .IsAntialias = True
            }
                    canvas.DrawLine(b.Left + 10, b.MidY, b.Right - 10, b.MidY, sep)
                End Using
                Continue For
            End If

            If item.IsHovered Then
                Dim hoverColor As SKColor = If(item.IsTitle,
                            New SKColor(60, 160, 255, _alpha),
                            New SKColor(30, 144, 255, _alpha))
                Using p As New SKPaint() With {.Color = hoverColor, .IsAntialias = True}
                    Dim isFirst = (i = 0)
                    Dim isLast = (i = Items.Count - 1)
                    ' SetRectRadii takes upper-left, upper-right, lower-right and lower-left
                    ' radii, so the first row rounds its top corners and the last row its bottom
                    ' ones. This keeps the fill inside the rounded background, and a single-item
                    ' menu rounds all four corners.
                    If isFirst OrElse isLast Then
                        Dim rr As New SKRoundRect()
                        rr.SetRectRadii(b,
            {If(isFirst, New SKPoint(CornerRadius, CornerRadius), SKPoint.Empty),
             If(isFirst, New SKPoint(CornerRadius, CornerRadius), SKPoint.Empty),
             If(isLast, New SKPoint(CornerRadius, CornerRadius), SKPoint.Empty),
             If(isLast, New SKPoint(CornerRadius, CornerRadius), SKPoint.Empty)})
                        canvas.DrawRoundRect(rr, p)
                    Else
                        canvas.DrawRect(b, p)
                    End If
                End Using
            End If

            If item.IsTitle Then
                ' Title rows get a fill with a fixed alpha of 180, drawn over any hover fill, so
                ' this fill does not follow the fade.
                Using p As New SKPaint() With {.Color = New SKColor(30, 144, 255, 180), .IsAntialias = True}
                    Dim isFirst = (i = 0)
                    Dim isLast = (i = Items.Count - 1)
                    If isFirst OrElse isLast Then
                        Dim rr As New SKRoundRect()
                        rr.SetRectRadii(b,
            {If(isFirst, New SKPoint(CornerRadius, CornerRadius), SKPoint.Empty),
             If(isFirst, New SKPoint(CornerRadius, CornerRadius), SKPoint.Empty),
             If(isLast, New SKPoint(CornerRadius, CornerRadius), SKPoint.Empty),
             If(isLast, New SKPoint(CornerRadius, CornerRadius), SKPoint.Empty)})
                        canvas.DrawRoundRect(rr, p)
                    Else
                        canvas.DrawRect(b, p)
                    End If
                End Using
            End If

            Using txt As New SKPaint() With {.Color = SKColors.White, .IsAntialias = True}
                Dim metrics As SKFontMetrics = FontMenu.Metrics
                ' Centres the text vertically, using a negative ascent; with ascent -15, descent 4
                ' and row height 30, the baseline sits at Top + (30 - 19) / 2 + 15 = Top + 20.5.
                Dim textY As Single = b.Top + (b.Height - (metrics.Descent - metrics.Ascent)) / 2.0F - metrics.Ascent
                ' Rows with a zone colour shift their text 20 to the right to clear the dot. The
                ' dot is centred at Padding + 2 with radius 10, so it spans Left + 6 to Left + 26.
                Dim textX As Single = b.Left + Padding + If(item.ZoneColor.HasValue, 20, 0)
                canvas.DrawText(item.Text, textX, textY, SKTextAlign.Left, FontMenu, txt)
            End Using

            If item.ZoneColor.HasValue Then
                Dim dotX As Single = b.Left + Padding + 2
                Dim dotY As Single = b.MidY
                Dim dotR As Single = 10
                Using fill As New SKPaint() With {
                .Color = New SKColor(item.ZoneColor.Value.Red, item.ZoneColor.Value.Green, item.ZoneColor.Value.Blue, _alpha),
                .IsAntialias = True
            }
                    canvas.DrawCircle(dotX, dotY, dotR, fill)
                End Using
                Using ring As New SKPaint() With {
                .Color = New SKColor(255, 255, 255, _alpha),
                .Style = SKPaintStyle.Stroke,
                .StrokeWidth = 2,
                .IsAntialias = True
            }
                    canvas.DrawCircle(dotX, dotY, dotR, ring)
                End Using
            End If
        Next
    End Sub

    ''' <summary>
    ''' Any click closes the menu: on a clickable row after that row's action has been captured,
    ''' otherwise (titles, separators or outside the menu) with no action.
    ''' </summary>
    Public Sub HandleClick(screenPt As SKPoint)
        If Not Visible Then Return
        For i = 0 To Items.Count - 1
            Dim item = Items(i)
            If item.IsSeparator OrElse item.IsTitle Then Continue For
            Dim itemBounds As SKRect = GetItemRect(i)
            If itemBounds.Contains(screenPt) Then
                ' The action is read before Close and invoked after the fade-out starts, so an
                ' action that calls Open again resets the fade and keeps the menu shown.
                Dim action = item.Action
                Close()
                If action IsNot Nothing Then action.Invoke()
                Return
            End If
        Next
        Close()
    End Sub

    Public Sub Open(worldPosition As SKPoint, viewportWidth As Single, viewportHeight As Single)
        CalculateWidth()

        Dim totalHeight As Single = 0
        For Each item In Items
            totalHeight += If(item.IsSeparator, SeparatorHeight, ItemHeight)
        Next

        ' Prefers a spot right of the point with a 4 px gap and flips left on overflow; with
        ' viewport 800, width 180 and X = 700, 704 + 180 > 800 gives x = 700 - 180 - 4 = 516.
        Dim x As Single = worldPosition.X + 4
        Dim y As Single = worldPosition.Y

        If x + _width > viewportWidth Then x = worldPosition.X - _width - 4
        ' Bottom overflow pins the menu 4 above the viewport bottom; the checks below clamp to 4
        ' when the viewport is smaller than the menu.
        If y + totalHeight > viewportHeight Then y = viewportHeight - totalHeight - 4
        If x < 0 Then x = 4
        If y < 0 Then y = 4

        Position = New SKPoint(x, y)
        Visible = True
        ' Resetting alpha and clearing the fade-out flag restarts a fade-in even while an earlier
        ' close is still fading.
        _alpha = 0
        _isFadingOut = False
    End Sub

    Public Sub UpdateFade()
        If Not Visible Then Return
        If _isFadingOut Then
            If _alpha > 0 Then
                ' Byte minus an Integer literal is computed as Integer, so 5 - 25 gives -20, which
                ' is clamped to 0. From 255 it takes 11 calls to reach 0 and one more to hide the
                ' menu.
                _alpha = CByte(Math.Max(0, _alpha - 25))
            Else
                Visible = False
            End If
        Else
            If _alpha < _targetAlpha Then
                ' From 0 the alpha steps 25, 50, … 250, then Min(255, 275) = 255 on the 11th call.
                _alpha = CByte(Math.Min(255, _alpha + 25))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Title rows can be marked hovered, while separators are always cleared.
    ''' </summary>
    Public Sub UpdateHover(screenPt As SKPoint)
        If Not Visible Then Return
        For i = 0 To Items.Count - 1
            Dim item = Items(i)
            If item.IsSeparator Then
                item.IsHovered = False
                Continue For
            End If
            Dim itemBounds = GetItemRect(i)
            item.IsHovered = itemBounds.Contains(screenPt)
        Next
    End Sub

    Private Sub CalculateWidth()
        ' Text width has a floor of 120, so the menu is at least 120 + 28 + 24 = 172 wide;
        ' separators are not measured.
        Dim maxTextWidth As Single = 120.0F
        Using paint As New SKPaint() With {.IsAntialias = True}
            For Each item In Items
                If item.IsSeparator Then Continue For
                Dim w As Single = FontMenu.MeasureText(item.Text, paint)
                If w > maxTextWidth Then maxTextWidth = w
            Next
        End Using
        _width = maxTextWidth + (Padding * 2) + 24
    End Sub

    ''' <summary>
    ''' Sums the heights of all earlier items, so each call is linear in the index and the per-item
    ''' loops that call it are quadratic; index must lie within Items.
    ''' </summary>
    Private Function GetItemRect(index As Integer) As SKRect
        Dim y As Single = Position.Y
        For i = 0 To index - 1
            y += If(Items(i).IsSeparator, SeparatorHeight, ItemHeight)
        Next
        Dim h As Single = If(Items(index).IsSeparator, SeparatorHeight, ItemHeight)
        Return New SKRect(Position.X, y, Position.X + _width, y + h)
    End Function

End Class
