' Draws one database table as a rounded card and answers hit tests against it, in world
' coordinates taken from the wrapped DbTable's PositionX and PositionY. Assigning Table runs
' RecalculateLayout, which writes VisualWidth and VisualHeight back onto the DbTable from measured
' text and the column count; drawing, hit tests and anchor points all read those sizes. Draw
' advances a time-based flash glow, then paints shadow, selection glow, background, header,
' columns, border and, when hovered, a comment popup, in that order so later layers sit on top.
' Fields such as IsSelected, HoveredRowIndex and the zone-fade values are set from outside and
' read while drawing.
Imports SkiaSharp
Imports TalbeFen.Ixdato.DatabaseDesigner.Core


Public Class DbTableVisual

    Public Property IsDragging As Boolean
    Public Property IsSelected As Boolean
    ''' <summary>
    ''' Switched on and off by the flash timing in Draw; while True, DrawBackground blends the
    ''' background toward white by GlowFactor.
    ''' </summary>
    Public GlowActive As Boolean = False ' true khi ph?t sáng
    ''' <summary>
    ''' Blend weight from 0 to 1 toward white. Draw holds it at 1 for the first 300 ms of each 500
    ''' ms phase, then ramps it down to 0.
    ''' </summary>
    Public GlowFactor As Single = 0.0F   ' giá tr? ?? bi?t tr?ng thái ph?t sáng
    ''' <summary>
    ''' -1 means no row is hovered; any other value is a column index in the same order DrawColumns
    ''' draws rows.
    ''' </summary>
    Public HoveredRowIndex As Integer = -1
    Public MouseDownRowIndex As Integer = -1
    ''' <summary>
    ''' While ZoneIsAnimating is True, GetTableBackgroundColor returns a blend from ZoneColorFrom to
    ''' ZoneColorTo at ZoneFadeProgress instead of the zone's own color.
    ''' </summary>
    Public ZoneColorFrom As SKColor
    Public ZoneColorTo As SKColor
    Public ZoneFadeProgress As Single = 1.0F
    Public ZoneGizmoHover As Boolean = False
    Public ZoneIsAnimating As Boolean = False
    ''' <summary>
    ''' DrawHeader assigns this only when the table has a non-blank comment; otherwise it keeps its
    ''' previous value.
    ''' </summary>
    Public CommentIconRect As SKRect
    ''' <summary>
    ''' Recomputed during Draw only while the comment icon or popup is hovered, so it describes the
    ''' popup last drawn.
    ''' </summary>
    Public CommentPopupRect As SKRect
    Public IsCommentHovered As Boolean = False
    Public IsCommentPopupHovered As Boolean = False

    Private Const CornerRadius As Single = 8.0F
    ''' <summary>
    ''' Row i spans from HeaderHeight + i * RowHeight to one RowHeight further below the card top.
    ''' Layout, drawing and row hit tests all use this grid.
    ''' </summary>
    Private Const HeaderHeight As Single = 28.0F
    Private Const IndicatorRadius As Single = 4.0F
    Private Const IndicatorSpacing As Single = 6.0F
    ''' <summary>
    ''' Left strip reserved for the key indicator; column text starts 6 units past it.
    ''' </summary>
    Private Const PkZoneWidth As Single = 16.0F
    Private Const RowHeight As Single = 22.0F

    Private Shared ReadOnly FontColumn As New SKFont(SKTypeface.Default, 14, 1, 0) With {.Edging = SKFontEdging.Antialias}
    Private Shared ReadOnly FontHeader As New SKFont(SKTypeface.Default, 16, 1, 0) With {.Edging = SKFontEdging.Antialias}
    Private Shared ReadOnly PaintAutoInc As New SKPaint() With {
    .IsAntialias = True,
    .Style = SKPaintStyle.Fill,
    .Color = SKColors.DodgerBlue
}


    ''' <summary>
    ''' Shared by every instance; DrawColumns assigns its Color just before each use.
    ''' </summary>
    Private Shared ReadOnly PaintColumnHover As New SKPaint() With {
    .IsAntialias = True,
    .Style = SKPaintStyle.Fill
}
    Private Shared ReadOnly PaintColumnTextFill As New SKPaint() With {
    .IsAntialias = True,
    .Style = SKPaintStyle.Fill,
    .Color = SKColors.White
}

    ''' <summary>
    ''' Column text is drawn twice, this stroke first and then the white fill, so the fill sits over
    ''' a black outline.
    ''' </summary>
    Private Shared ReadOnly PaintColumnTextStroke As New SKPaint() With {
    .IsAntialias = True,
    .Style = SKPaintStyle.Stroke,
    .StrokeWidth = 2,
    .Color = SKColors.Black
}


    Private Shared ReadOnly PaintHeaderBackground As New SKPaint() With {
    .IsAntialias = True,
    .Style = SKPaintStyle.Fill,
    .Color = SKColors.DarkSlateGray
}


    Private Shared ReadOnly PaintHeaderTextFill As New SKPaint() With {
    .IsAntialias = True,
    .Style = SKPaintStyle.Fill,
    .Color = SKColors.White
}

    Private Shared ReadOnly PaintHeaderTextStroke As New SKPaint() With {
    .IsAntialias = True,
    .Style = SKPaintStyle.Stroke,
    .StrokeWidth = 3,
    .Color = SKColors.Black
}
    Private Shared ReadOnly PaintNotNull As New SKPaint() With {
        .IsAntialias = True,
        .Style = SKPaintStyle.Fill,
        .Color = SKColors.Red
    }
    Private Shared ReadOnly PaintPKFill As New SKPaint() With {
        .IsAntialias = True,
        .Style = SKPaintStyle.Fill,
        .Color = SKColors.LimeGreen
    }

    Private Shared ReadOnly PaintPKStroke As New SKPaint() With {
        .IsAntialias = True,
        .Style = SKPaintStyle.Stroke,
        .StrokeWidth = 1,
        .Color = SKColors.Gray
    }
    ''' <summary>
    ''' Shared by every instance; DrawZoneGizmo assigns its Color on each draw.
    ''' </summary>
    Private Shared ReadOnly PaintZoneGizmoFill As New SKPaint() With {
    .IsAntialias = True,
    .Style = SKPaintStyle.Fill
    }

    Private Shared ReadOnly PaintZoneGizmoStroke As New SKPaint() With {
        .IsAntialias = True,
        .Style = SKPaintStyle.Stroke,
        .StrokeWidth = 1,
        .Color = SKColors.Black
    }

    ''' <summary>
    ''' Set by Flash and consumed by Draw. The animation only advances when Draw runs, so the owner
    ''' must keep repainting for the whole second for it to play out.
    ''' </summary>
    Private _flashStartTime As DateTime
    Private _isFlashing As Boolean = False
    Private _table As DbTable

    ''' <summary>
    ''' Nothing is accepted here, and Draw and RecalculateLayout return early without a table. The
    ''' hit-test, anchor and gizmo methods read Table directly and expect it to be set.
    ''' </summary>
    Public Sub New(Optional table As DbTable = Nothing)
        Me.Table = table
    End Sub
    ''' <summary>
    ''' Setting the table recomputes its visual size at once, so VisualWidth and VisualHeight are
    ''' valid before the first paint.
    ''' </summary>
    Public Property Table As DbTable
        Get
            Return _table
        End Get

        Set(Value As DbTable)
            _table = Value
            RecalculateLayout()
        End Set
    End Property

    Public Sub Draw(canvas As SKCanvas, zones As List(Of DbZone))
        If Table Is Nothing Then Return
        ' Measures again when the sizes were never computed or were reset to zero.
        If Table.VisualWidth <= 0 OrElse Table.VisualHeight <= 0 Then
            RecalculateLayout()
        End If

        If _isFlashing Then
            Dim elapsed = (DateTime.Now - _flashStartTime).TotalMilliseconds
            Dim flashDuration = 500
            Dim totalDuration = 1000


            ' After 1000 ms the glow is turned off and the flash state is cleared, so later draws
            ' skip this block.
            If elapsed >= totalDuration Then
                ' K?t thúc flash
                GlowActive = False
                GlowFactor = 0.0F
                _isFlashing = False
            Else
                GlowActive = True
                ' Two 500 ms pulses. At 650 ms the phase is 150, so GlowFactor is 1. At 900 ms the
                ' phase is 400, so GlowFactor is 1 - 100 / 200 = 0.5.
                Dim phase = elapsed Mod flashDuration
                If phase <= 300 Then
                    ' Gi? nguyên tr?ng thái sáng hoàn toàn
                    GlowFactor = 1.0F
                Else
                    ' b?t ??u gi?m t? 300 ?n 500ms
                    Dim fadeElapsed = phase - 300
                    GlowFactor = 1.0F - CSng(fadeElapsed / 200.0)
                End If
            End If
        End If

        Dim rect = New SKRect(
        Table.PositionX,
        Table.PositionY,
        Table.PositionX + Table.VisualWidth,
        Table.PositionY + Table.VisualHeight
    )


        ' 1. V? bóng nh?
        Using shadowPaint As New SKPaint() With {
        .Color = New SKColor(0, 0, 0, 120),
        .IsAntialias = True,
        .ImageFilter = SKImageFilter.CreateBlur(6, 6)
    }
            ' SKRect is a structure, so shadow is a copy and offsetting it leaves rect unchanged.
            Dim shadow = rect
            shadow.Offset(4, 4)
            canvas.DrawRoundRect(shadow, CornerRadius, CornerRadius, shadowPaint)
        End Using

        ' 2. V? outline xanh ?
        If IsSelected Then
            Dim selectionColor = SKColors.GreenYellow

            ' The blur mask spreads this fill beyond the card edges. The background drawn
            ' afterwards covers the inside, so only a glowing halo remains.
            Using outlinePaint As New SKPaint() With {
        .Color = selectionColor.WithAlpha(255), ' ??m ?? cao
        .IsAntialias = True,
        .MaskFilter = SKMaskFilter.CreateBlur(SKBlurStyle.Normal, 15.0F) ' ??? m? l?n ?? t?o hi?u ?ng ph?t sáng
    }

                Dim rectOutline As New SKRect(
            Table.PositionX,
            Table.PositionY,
            Table.PositionX + Table.VisualWidth,
            Table.PositionY + Table.VisualHeight
        )

                canvas.DrawRoundRect(rectOutline, 3, 3, outlinePaint)
            End Using
        End If


        ' The header path covers the background's top, the rows and text go over both, and the
        ' border is stroked last on top of everything.
        DrawBackground(canvas, rect, zones)
        DrawHeader(canvas, rect, zones)
        DrawColumns(canvas, rect)
        DrawBorder(canvas, rect)
        If IsCommentHovered OrElse IsCommentPopupHovered Then
            Dim text As String = Table.Settings.Comment
            Dim padding As Single = 10
            Dim fontPopup = New SKFont(SKTypeface.FromFamilyName("Segoe UI"), 13, 1, 0)
            Dim lineHeight = fontPopup.Size * 1.4F

            ' Wrap text (tách theo d?u xu?ng dòng)
            Dim lines = text.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)

            ' Ð?o kích th??c popup: bám theo dòng dài nh?t
            Dim maxWidth As Single = 0
            For Each line In lines
                Dim w = fontPopup.MeasureText(line)
                If w > maxWidth Then maxWidth = w
            Next

            ' Width is the longest measured line plus padding on both sides. Height is one
            ' lineHeight (13 * 1.4 = 18.2) per line plus padding, so 3 lines give 3 * 18.2 + 20 =
            ' 74.6.
            Dim totalWidth = maxWidth + padding * 2
            Dim totalHeight = lines.Length * lineHeight + padding * 2

            ' Tính v? trí popup
            Dim popupX = Table.PositionX - (totalWidth - 14)
            Dim popupY = Table.PositionY
            CommentPopupRect = New SKRect(popupX, popupY, popupX + totalWidth, popupY + totalHeight)

            ' V? bóng
            Dim shadowRect = CommentPopupRect
            shadowRect.Offset(2, 2)
            Using shadowPaint As New SKPaint With {.Color = New SKColor(0, 0, 0, 40), .IsAntialias = True}
                canvas.DrawRoundRect(shadowRect, 6, 6, shadowPaint)
            End Using

            ' V? n?n
            Using bgPaint As New SKPaint With {.Color = New SKColor(255, 248, 176), .IsAntialias = True}
                canvas.DrawRoundRect(CommentPopupRect, 6, 6, bgPaint)
            End Using

            ' V? vi?n
            Using borderPaint As New SKPaint With {.Color = New SKColor(180, 170, 80), .Style = SKPaintStyle.Stroke, .StrokeWidth = 1.5F, .IsAntialias = True}
                canvas.DrawRoundRect(CommentPopupRect, 6, 6, borderPaint)
            End Using

            ' V? ch?
            Using textPaint As New SKPaint With {.Color = SKColors.Black, .IsAntialias = True}
                ' The first baseline sits one font size below the top padding; each following line
                ' moves down by lineHeight.
                Dim y = popupY + padding + fontPopup.Size
                For Each line In lines
                    canvas.DrawText(line, popupX + padding, y, fontPopup, textPaint)
                    y += lineHeight
                Next
            End Using
            ' The popup font is created on every draw, so it is disposed once the last line is
            ' drawn.
            fontPopup.Dispose()


        End If

    End Sub
    ''' <summary>
    ''' Restarts the one-second glow even if a flash is already running; it becomes visible on the
    ''' next Draw calls.
    ''' </summary>
    Public Sub Flash()
        _flashStartTime = DateTime.Now
        _isFlashing = True
    End Sub
    Public Function GetColumnAnchorPoint(columnIndex As Integer, isLeft As Boolean) As SKPoint
        ' RowHeight / 2 = 11 is the row's vertical middle. For example, column 2
        ' gives PositionY + 28 + 44 + 11.
        Dim cy = Table.PositionY + HeaderHeight + (columnIndex * RowHeight) + (RowHeight / 2)
        ' Left anchors sit on the card's left edge and right anchors on its right edge.
        Dim cx = If(isLeft, Table.PositionX, Table.PositionX + Table.VisualWidth)
        Return New SKPoint(cx, cy)
    End Function


    Public Function GetRowIndexAt(worldY As Single) As Integer
        Dim localY = worldY - Table.PositionY

        ' N?u chu?t n?m trong HeaderHeight -> Table name
        If localY < HeaderHeight Then Return -1

        ' With PositionY 100, worldY 160 gives localY 60, and 60 - 28 = 32, 32 \ 22 = 1, so row 1.
        ' CInt rounds rather than truncates, so a point within half a unit of a row's lower edge
        ' counts as the next row.
        Dim index = CInt(localY - HeaderHeight) \ RowHeight

        If index < 0 OrElse index >= Table.Columns.Count Then Return -1

        Return index
    End Function
    ''' <summary>
    ''' Picks the first zone whose Id matches ZoneId. With no ZoneId, a Nothing list or no match, it
    ''' stays dark gray (45,45,45). An active zone fade overrides both results.
    ''' </summary>
    Public Function GetTableBackgroundColor(zones As List(Of DbZone)) As SKColor
        Dim defaultColor As SKColor = New SKColor(45, 45, 45)

        If Table Is Nothing Then Return defaultColor
        ' N?u có zoneId ? l?y màu zone
        Dim finalColor As SKColor = defaultColor
        If Table.ZoneId.HasValue AndAlso zones IsNot Nothing Then
            For Each zone In zones

                If zone.Id = Table.ZoneId.Value Then
                    finalColor = zone.Color
                    Exit For
                End If
            Next
        End If
        ' N?u ?ang fade ? ?p gradient t? zone c? ??n m?i
        If ZoneIsAnimating Then
            Return LerpColor(ZoneColorFrom, ZoneColorTo, ZoneFadeProgress)
        End If

        Return finalColor
    End Function
    ''' <summary>
    ''' Gray (120,120,120) when there is no table, no ZoneId or no matching zone. Unlike
    ''' GetTableBackgroundColor, it ignores the fade and calls Find on zones, so zones must not be
    ''' Nothing when ZoneId is set.
    ''' </summary>
    Public Function GetZoneColor(zones As List(Of DbZone)) As SKColor
        If Table Is Nothing Then Return New SKColor(120, 120, 120)

        If Not Table.ZoneId.HasValue Then Return New SKColor(120, 120, 120)

        Dim zone = zones.Find(Function(x) x.Id = Table.ZoneId.Value)
        If zone Is Nothing Then Return New SKColor(120, 120, 120)

        Return zone.Color
    End Function
    ''' <summary>
    ''' A 14-by-14 square inset 6 units from the card's top-right corner. DrawZoneGizmo and
    ''' HitTestZoneGizmo both use it, so the drawn gizmo and its hit area always match.
    ''' </summary>
    Public Function GetZoneGizmoRect() As SKRect
        Return New SKRect(
        Table.PositionX + Table.VisualWidth - 20,
        Table.PositionY + 6,
        Table.PositionX + Table.VisualWidth - 6,
        Table.PositionY + 20
    )
    End Function

    ''' <summary>
    ''' Edges are inclusive, so a point exactly on the border counts as inside.
    ''' </summary>
    Public Function HitTest(pt As SKPoint) As Boolean


        Return pt.X >= Table.PositionX AndAlso pt.X <= Table.PositionX + Table.VisualWidth AndAlso
           pt.Y >= Table.PositionY AndAlso pt.Y <= Table.PositionY + Table.VisualHeight

    End Function
    ''' <summary>
    ''' Covers the top 28 units across the full card width.
    ''' </summary>
    Public Function HitTestHeader(pt As SKPoint) As Boolean
        Dim headerRect = New SKRect(
        Table.PositionX,
        Table.PositionY,
        Table.PositionX + Table.VisualWidth,
        Table.PositionY + HeaderHeight
    )

        Return headerRect.Contains(pt)
    End Function


    ''' <summary>
    ''' Tests a 20-unit strip along the card's right edge, where row i starts 30 + i * 22 below the
    ''' top. Returns the first matching column index, or -1 when there is no table or no hit.
    ''' </summary>
    Public Function HitTestRelationPort(world As SKPoint) As Integer
        If Table Is Nothing Then Return -1

        Dim startY As Single = 30.0F
        Dim rowStep As Single = RowHeight
        Dim portWidth As Single = 20.0F

        For i = 0 To Table.Columns.Count - 1
            Dim top As Single = Table.PositionY + startY + (i * rowStep)
            Dim bottom As Single = top + rowStep

            ' V?ng nh?p n?m m?t phía c?a b?ng
            Dim portLeft As Single
            Dim portRight As Single

            ' Gi? s? ta tính d?a vào m?t phía (ví d?: bên ph?i)
            portLeft = Table.PositionX + Table.VisualWidth - portWidth
            portRight = Table.PositionX + Table.VisualWidth

            If world.X >= portLeft AndAlso world.X <= portRight AndAlso
           world.Y >= top AndAlso world.Y <= bottom Then
                Return i ' index c?a c?t
            End If
        Next

        Return -1 ' không có c?t nào b? phan ?eled
    End Function

    ''' <summary>
    ''' Returns -1 outside the card or over the header. OnMouseMove on the surface stores this
    ''' result in HoveredRowIndex.
    ''' </summary>
    Public Function HitTestRow(worldPt As SKPoint) As Integer
        If Not HitTest(worldPt) Then Return -1

        Return GetRowIndexAt(worldPt.Y)
    End Function
    Public Function HitTestZoneGizmo(pt As SKPoint) As Boolean
        Return GetZoneGizmoRect().Contains(pt)
    End Function
    ''' <summary>
    ''' Width is 20 + 20 + widest text + 20, and CInt rounds it, so a widest text of 130.4 gives
    ''' 190. The table name also counts as text width. Height is 28 plus 22 per column, so 3 columns
    ''' give 94.
    ''' </summary>
    Public Sub RecalculateLayout()
        If Table Is Nothing Then Return

        Dim paddingLeft = 20.0F
        Dim paddingRight = 20.0F
        Dim colIndicatorWidth = 20.0F
        Dim columnDotSpacing = 14.0F

        ' Tính width ch? theo text
        Dim tableNameWidth As Single = 0
        Dim maxColumnTextWidth As Single = 0

        Using font = New SKFont(SKTypeface.FromFamilyName("Segoe UI"), 14)
            ' Header
            tableNameWidth = font.MeasureText(Table.Name)
            maxColumnTextWidth = tableNameWidth

            ' Columns
            For Each col In Table.Columns
                ' The same text that BuildColumnText produces for DrawColumns.
                Dim fullText = col.Name & " : " & col.DataType
                If col.Length > 0 Then
                    fullText &= "(" & col.Length & ")"
                End If

                Dim w = font.MeasureText(fullText)
                If w > maxColumnTextWidth Then maxColumnTextWidth = w
            Next
        End Using

        ' Total width
        Table.VisualWidth = CInt(
        paddingLeft +
        colIndicatorWidth +
         maxColumnTextWidth +
        paddingRight
    )

        ' Total height
        Table.VisualHeight = CInt(HeaderHeight + (Table.Columns.Count * RowHeight))
    End Sub

    Private Function BuildColumnText(c As DbColumn) As String
        Dim name = c.Name & " : " & c.DataType


        If c.Length > 0 Then name &= "(" & c.Length & ")"

        Return name
    End Function

    ''' <summary>
    ''' Saturates instead of overflowing: below 0 gives 0, above 255 gives 255, and CByte rounds the
    ''' values in between.
    ''' </summary>
    Private Function ClampByte(value As Single) As Byte


        If value < 0 Then Return 0
        If value > 255 Then Return 255

        Return CByte(value)

    End Function
    Private Sub DrawBackground(canvas As SKCanvas, rect As SKRect, zones As List(Of DbZone))

        Dim baseColor As SKColor = GetTableBackgroundColor(zones)

        ' Apply glow if needed
        Dim finalColor As SKColor = baseColor
        ' The glow blend at GlowFactor 0.5 turns 45,45,45 into 150,150,150.
        If GlowActive Then
            ' Tính màu trung bình gi?a baseColor và tr?ng
            finalColor = LerpColor(baseColor, SKColors.White, GlowFactor)
        End If

        Using bgPaint = New SKPaint() With {
         .Color = finalColor,
         .IsAntialias = True
     }
            canvas.DrawRoundRect(rect, CornerRadius, CornerRadius, bgPaint)
        End Using
    End Sub

    '' --- helpers đặt trong DbTableVisual ---

    Private Sub DrawBorder(canvas As SKCanvas, rect As SKRect)
        Using borderPaint = New SKPaint() With {
        .Color = New SKColor(90, 90, 90),
        .IsAntialias = True,
        .Style = SKPaintStyle.Stroke,
        .StrokeWidth = 1
    }
            canvas.DrawRoundRect(rect, CornerRadius, CornerRadius, borderPaint)
        End Using
    End Sub
    ''' <summary>
    ''' Rounds only the bottom corners with the card's radius, so the last row's hover fill follows
    ''' the card's rounded bottom. It fills with PaintColumnHover, whose color the caller sets
    ''' first.
    ''' </summary>
    Private Sub DrawBottomRoundedRow(canvas As SKCanvas, rect As SKRect, radius As Single)
        Using path = New SKPath()

            path.MoveTo(rect.Left, rect.Top)
            path.LineTo(rect.Right, rect.Top)
            path.LineTo(rect.Right, rect.Bottom - radius)
            path.ArcTo(radius, radius, 0, SKPathArcSize.Small, SKPathDirection.Clockwise, rect.Right - radius, rect.Bottom)
            path.LineTo(rect.Left + radius, rect.Bottom)
            path.ArcTo(radius, radius, 0, SKPathArcSize.Small, SKPathDirection.Clockwise, rect.Left, rect.Bottom - radius)
            path.Close()

            canvas.DrawPath(path, PaintColumnHover)
        End Using
    End Sub

    Private Sub DrawColumns(canvas As SKCanvas, rect As SKRect)
        If Table.Columns Is Nothing Then Return
        For i As Integer = 0 To Table.Columns.Count - 1
            Dim col = Table.Columns(i)
            ' Row 2, for example, starts 28 + 2 * 22 = 72 below the card top.
            Dim top = rect.Top + HeaderHeight + i * RowHeight
            Dim bottom = top + RowHeight

            Dim rowRect = New SKRect(rect.Left, top, rect.Right, bottom)

            ' Hover highlight m?i hàng
            If i = HoveredRowIndex Then
                ' Passing Nothing skips the zone lookup, so the highlight is the fade blend while
                ' ZoneIsAnimating and default gray otherwise, drawn at alpha 200.
                PaintColumnHover.Color = GetTableBackgroundColor(Nothing).WithAlpha(200)
                ' The last row meets the card's rounded bottom, so it gets rounded corners instead
                ' of a square fill.
                If i = Table.Columns.Count - 1 Then
                    DrawBottomRoundedRow(canvas, rowRect, CornerRadius)
                Else
                    canvas.DrawRect(rowRect, PaintColumnHover)
                End If
            End If

            Dim centerY = top + 11 ' center c?a hàng (RowHeight=22 ? center=11)
            Dim indicatorX = rect.Left + 8

            ' Key indicator
            If col.IsPrimaryKey Then
                canvas.DrawCircle(indicatorX, centerY, IndicatorRadius, PaintPKFill)
            Else
                canvas.DrawCircle(indicatorX, centerY, IndicatorRadius, PaintPKStroke)
            End If

            ' AutoIncrement at right side
            Dim autoX = rect.Right - 6 - IndicatorRadius
            If col.AutoIncrement Then
                canvas.DrawCircle(autoX, centerY, IndicatorRadius, PaintAutoInc)
                autoX -= 14
            End If

            ' NotNull indicator at next left
            If col.NotNull Then
                canvas.DrawCircle(autoX, centerY, IndicatorRadius, PaintNotNull)
            End If

            ' Text column name
            Dim txt = BuildColumnText(col)

            ' Center text vertically
            Dim textBounds = New SKRect
            ' Bounds are measured relative to the baseline, so subtracting MidY puts the text's
            ' visual center on the row center.
            FontColumn.MeasureText(txt, textBounds, Nothing)
            Dim txtX = rect.Left + PkZoneWidth + 6
            Dim txtY = centerY - textBounds.MidY

            canvas.DrawText(txt, txtX, txtY, SKTextAlign.Left, FontColumn, PaintColumnTextStroke)
            canvas.DrawText(txt, txtX, txtY, SKTextAlign.Left, FontColumn, PaintColumnTextFill)

        Next
    End Sub
    Private Sub DrawHeader(canvas As SKCanvas, rect As SKRect, zones As List(Of DbZone))

        Dim headerRect = New SKRect(rect.Left, rect.Top, rect.Right, rect.Top + HeaderHeight)
        Dim BackgroundColor As SKColor = SKColors.DarkSlateGray
        If Table IsNot Nothing AndAlso Table.Relations IsNot Nothing Then
            If Table.Relations.Count = 0 Then BackgroundColor = SKColors.Black
        End If
        ' Header background (có bo góc trên nhưng nh? góc hon ?? h?i hòa)
        Using headerPath = New SKPath()
            Dim radius = CornerRadius

            ' The path rounds only the top two corners and keeps the bottom edge square, so the
            ' header joins the first row.
            headerPath.MoveTo(headerRect.Left, headerRect.Top + radius)
            headerPath.ArcTo(radius, radius, 0, SKPathArcSize.Small, SKPathDirection.Clockwise, headerRect.Left + radius, headerRect.Top)
            headerPath.LineTo(headerRect.Right - radius, headerRect.Top)
            headerPath.ArcTo(radius, radius, 0, SKPathArcSize.Small, SKPathDirection.Clockwise, headerRect.Right, headerRect.Top + radius)
            headerPath.LineTo(headerRect.Right, headerRect.Bottom)
            headerPath.LineTo(headerRect.Left, headerRect.Bottom)
            headerPath.Close()

            canvas.DrawPath(headerPath, PaintHeaderBackground)
        End Using

        ' V? tên b?ng canh gi?a header
        Dim textBounds = New SKRect
        FontHeader.MeasureText(Table.Name, textBounds, Nothing)
        ' Subtracting the bounds' midpoints centers the name both horizontally and vertically in
        ' the header.
        Dim textX = headerRect.MidX - textBounds.MidX
        Dim textY = headerRect.MidY - textBounds.MidY

        canvas.DrawText(Table.Name, textX, textY, SKTextAlign.Left, FontHeader, PaintHeaderTextStroke)
        canvas.DrawText(Table.Name, textX, textY, SKTextAlign.Left, FontHeader, PaintHeaderTextFill)
        ' V? drop-down gizmo cho zone ? cu?i
        DrawZoneGizmo(canvas, zones)
        ' The comment marker is a 14-unit gold circle at the header's left, centered 14 units
        ' below the top (half the header height). Its rectangle is stored in CommentIconRect.
        If Not String.IsNullOrWhiteSpace(Table.Settings.Comment) Then
            Dim iconSize As Single = 14
            Dim padding As Single = 6

            Dim centerX As Single = Table.PositionX + padding
            Dim centerY As Single = Table.PositionY + 14 - iconSize / 2

            CommentIconRect = New SKRect(centerX, centerY, centerX + iconSize, centerY + iconSize)

            Using p As New SKPaint With {.Color = SKColors.Gold, .IsAntialias = True}
                canvas.DrawCircle(CommentIconRect.MidX, CommentIconRect.MidY, iconSize / 2, p)
            End Using
        End If

    End Sub
    Private Sub DrawZoneGizmo(canvas As SKCanvas, zones As List(Of DbZone))
        Dim gizmoRect = GetZoneGizmoRect()

        ' N?u ?ang hover thì ??i màu (ví d?: sáng lên)
        Dim color = GetZoneColor(zones)
        If ZoneGizmoHover Then
            ' Hover moves the zone color a quarter of the way toward white.
            color = LerpColor(color, SKColors.White, 0.25F)
        End If

        PaintZoneGizmoFill.Color = color

        canvas.DrawOval(gizmoRect, PaintZoneGizmoFill)
        canvas.DrawOval(gizmoRect, PaintZoneGizmoStroke)
    End Sub
    ''' <summary>
    ''' Linear blend per channel. Alpha is dropped, so the result is opaque. For example, 45 to 255
    ''' at t 0.25 gives 97.5, which CByte rounds to 98.
    ''' </summary>
    Private Function LerpColor(c1 As SKColor, c2 As SKColor, t As Single) As SKColor
        ' t ? [0,1]
        Dim r = ClampByte(c1.Red + (CInt(c2.Red) - CInt(c1.Red)) * t)
        Dim g = ClampByte(c1.Green + (CInt(c2.Green) - CInt(c1.Green)) * t)
        Dim b = ClampByte(c1.Blue + (CInt(c2.Blue) - CInt(c1.Blue)) * t)
        Return New SKColor(r, g, b)
    End Function

End Class
