' A user control for picking a color in HSV space: a square on the left, where horizontal position
' sets saturation and vertical position sets value, and a vertical hue strip on the right. Hue is
' held in degrees from 0 to 360 and saturation and value from 0 to 1, all as Single fields, and
' SelectedColor converts them to and from RGB. Two cached gradient bitmaps are rebuilt on resize
' and whenever hue changes, and OnPaint draws them with cursors on top. Mouse presses and
' left-button drags go through UpdateFromMouse, which raises BeforeColorChanged once per press and
' ColorChanged on every update.
Imports System.Drawing.Drawing2D

Public Class HsvColorPicker
    Inherits UserControl

    Private _Hue As Single = 0.0F
    Private _Saturation As Single = 1.0F
    Private _Value As Single = 1.0F
    Private _svBitmap As Bitmap
    Private _hueBitmap As Bitmap
    ''' <summary>
    ''' Reset on both mouse down and mouse up, so BeforeColorChanged fires exactly once per press,
    ''' just before that press's first ColorChanged.
    ''' </summary>
    Private _hasStartedDrag As Boolean = False
    ''' <summary>
    ''' The square gets Width - HueBarWidth - 6 pixels, leaving a 6-pixel gap before the strip; a
    ''' 200-pixel-wide control gives a 170-pixel square.
    ''' </summary>
    Private Const HueBarWidth As Integer = 24
    Private _dragMode As Integer = 0 ' 0 = none, 1 = SV picker dragging, 2 = hue bar dragging

    ''' <summary>
    ''' Fires on change
    ''' </summary>
    Public Event ColorChanged As EventHandler

    ''' <summary>
    ''' Fires before the first color change in a drag action
    ''' </summary>
    Public Event BeforeColorChanged As EventHandler

    Public Sub New()
        ' The control paints itself double-buffered to avoid flicker, and ResizeRedraw repaints
        ' the whole control after every size change.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        MinimumSize = New Size(150, 150)
        GenerateHueBitmap()
        GenerateSVBitmap()
    End Sub

    Private Sub ColorToHSV(c As Color, ByRef hue As Double, ByRef saturation As Double, ByRef value As Double)
        Dim r As Double = c.R / 255.0
        Dim g As Double = c.G / 255.0
        Dim b As Double = c.B / 255.0

        Dim max As Double = Math.Max(r, Math.Max(g, b))
        Dim min As Double = Math.Min(r, Math.Min(g, b))
        Dim delta As Double = max - min

        ' Hue
        hue = 0
        If delta <> 0 Then
            If max = r Then
                hue = 60 * (((g - b) / delta) Mod 6)
            ElseIf max = g Then
                hue = 60 * (((b - r) / delta) + 2)
            Else
                hue = 60 * (((r - g) / delta) + 4)
            End If
        End If

        If hue < 0 Then hue += 360

        ' Black would divide by zero here; any gray has delta 0, so its hue stays 0.
        If max = 0 Then
            saturation = 0
        Else
            saturation = delta / max
        End If

        value = max
    End Sub

    Public Property SelectedColor As Color
        Get
            Return ColorFromHSV(_Hue, _Saturation, _Value)
        End Get
        Set(value As Color)
            Dim hue As Double, saturation As Double, val As Double
            ColorToHSV(value, hue, saturation, val)
            ' The Double results are narrowed into the Single fields; this setter does not raise
            ' ColorChanged.
            _Hue = hue : _Saturation = saturation : _Value = val
            ' A new hue changes the pure color at the square's right edge, so the gradient must be
            ' redrawn.
            GenerateSVBitmap() ' regenerate because SV should be recalculated
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        GenerateHueBitmap()
        GenerateSVBitmap()
        Invalidate()
    End Sub

    Private Sub GenerateHueBitmap()
        ' Height can be 0, for example while the form is minimized, and a Bitmap cannot have a
        ' zero dimension.
        If Height <= 0 Then Exit Sub
        _hueBitmap?.Dispose()
        _hueBitmap = New Bitmap(HueBarWidth, Height)
        Using g = Graphics.FromImage(_hueBitmap)
            Dim rc As New Rectangle(0, 0, HueBarWidth, Height)
            Dim blend As New ColorBlend(7)
            With blend
                .Colors = {Color.Red, Color.Yellow, Color.Lime, Color.Cyan, Color.Blue, Color.Magenta, Color.Red}
                .Positions = {0F, 0.17F, 0.33F, 0.5F, 0.67F, 0.83F, 1.0F}
            End With

            ' The 90-degree angle runs the gradient top to bottom, so red sits at both ends,
            ' matching the hue = y / Height * 360 mapping.
            Using br = New LinearGradientBrush(rc, Color.Red, Color.Red, 90.0F)
                br.InterpolationColors = blend
                g.FillRectangle(br, rc)
            End Using
        End Using
    End Sub

    Private Sub GenerateSVBitmap()
        ' The square fills only the space left of the hue strip and the gap; every method that
        ' maps pixels to saturation uses this same formula.
        Dim svWidth As Integer = Width - HueBarWidth - 6
        If svWidth <= 0 OrElse Height <= 0 Then Exit Sub
        _svBitmap?.Dispose()
        _svBitmap = New Bitmap(svWidth, Height)
        Using g = Graphics.FromImage(_svBitmap)
            Dim cBase = ColorFromHSV(_Hue, 1.0, 1.0)
            Dim rc As New Rectangle(0, 0, svWidth, Height)
            ' The first pass blends white into the pure hue from left to right, which gives
            ' saturation increasing with x.
            Using br = New LinearGradientBrush(rc, Color.White, cBase, 0F)
                g.FillRectangle(br, rc)
            End Using
            ' The second pass overlays transparent-to-black from top to bottom, so value falls
            ' with y, matching ys = (1 - V) * Height in OnPaint.
            Using br = New LinearGradientBrush(rc, Color.FromArgb(0, 0, 0, 0), Color.Black, 90.0F)
                g.FillRectangle(br, rc)
            End Using
        End Using
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Dim svWidth As Integer = Width - HueBarWidth - 6
        If _svBitmap IsNot Nothing Then
            e.Graphics.DrawImage(_svBitmap, 0, 0)
        End If
        If _hueBitmap IsNot Nothing Then
            e.Graphics.DrawImage(_hueBitmap, svWidth + 6, 0)
        End If

        ' Draw SV cursor
        Dim xs As Single = _Saturation * svWidth
        Dim ys As Single = (1.0F - _Value) * Height
        Using pen = New Pen(Color.Black, 2.0F)
            ' A 2-pixel black ring under a 1-pixel white ring keeps the 12-pixel cursor visible on
            ' both light and dark areas.
            e.Graphics.DrawEllipse(pen, xs - 6, ys - 6, 12, 12)
        End Using
        Using pen = New Pen(Color.White, 1.0F)
            e.Graphics.DrawEllipse(pen, xs - 6, ys - 6, 12, 12)
        End Using

        ' Draw hue cursor
        Dim yh As Single = (_Hue / 360.0F) * Height
        Dim xh As Integer = svWidth + 6
        Using pen = New Pen(Color.White, 2.0F)
            ' The 28-pixel width spans the 24-pixel strip plus 2 pixels on each side.
            e.Graphics.DrawRectangle(pen, xh - 2, yh - 2, 28, 4)
        End Using
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        _hasStartedDrag = False
        UpdateFromMouse(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        _hasStartedDrag = False
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If e.Button = MouseButtons.Left Then
            UpdateFromMouse(e)
        End If
    End Sub

    Private Sub UpdateFromMouse(e As MouseEventArgs)
        Dim svWidth As Integer = Width - HueBarWidth - 6

        If Not _hasStartedDrag Then
            RaiseEvent BeforeColorChanged(Me, EventArgs.Empty)
            _hasStartedDrag = True
        End If

        ' Any x past the square, including the 6-pixel gap, counts as the hue strip.
        If e.X <= svWidth Then
            ' SV picker logic
            _dragMode = 1
            ' Clamp keeps drags outside the control in range; with svWidth 170, x = 85 gives
            ' saturation 0.5, and x = -10 gives 0.
            _Saturation = Clamp(e.X / svWidth)
            _Value = 1.0F - Clamp(e.Y / Height)
        Else
            ' Hue bar logic
            _dragMode = 2
            ' The bottom edge gives 360, which ColorFromHSV wraps back to red.
            _Hue = Clamp(e.Y / Height) * 360.0F
            GenerateSVBitmap()
        End If

        RaiseEvent ColorChanged(Me, EventArgs.Empty)
        Invalidate()
    End Sub

    Private Function Clamp(v As Single) As Single
        If v < 0.0F Then Return 0.0F
        If v > 1.0F Then Return 1.0F
        Return v
    End Function

    Private Function ColorFromHSV(hue As Double, saturation As Double, value As Double) As Color
        ' The sector is hue / 60, and Mod 6 folds 360 into sector 0; f is the fraction within the
        ' sector.
        Dim hi As Integer = CInt(Math.Floor(hue / 60.0)) Mod 6
        Dim f As Double = hue / 60.0 - Math.Floor(hue / 60.0)

        value = value * 255
        Dim v = CInt(value)
        Dim p As Integer = CInt(value * (1 - saturation))
        ' Example: hue 90 with saturation and value 1 gives hi = 1 and f = 0.5, so v = 255, p = 0,
        ' and q = t = CInt(127.5) = 128, returning (128, 255, 0).
        Dim q As Integer = CInt(value * (1 - f * saturation))
        Dim t As Integer = CInt(value * (1 - (1 - f) * saturation))
        Select Case hi
            Case 0
                Return Color.FromArgb(255, v, t, p)
            Case 1
                Return Color.FromArgb(255, q, v, p)
            Case 2
                Return Color.FromArgb(255, p, v, t)
            Case 3
                Return Color.FromArgb(255, p, q, v)
            Case 4
                Return Color.FromArgb(255, t, p, v)
            Case Else
                Return Color.FromArgb(255, v, p, q)
        End Select
    End Function
End Class
