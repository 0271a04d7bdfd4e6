' Stand-in for Krypton.Navigator / Krypton.Toolkit, which no registry here serves: a navigator that
' draws its pages as a strip of tabs (top, bottom or left) and shows the selected page below; each
' tab can be closed with its "x" or a middle-click, which raises CloseAction. A tool strip, and the
' option objects and enums the designer files set, which only keep their values.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace Krypton.Toolkit

    ''' <summary>
    ''' A plain ToolStrip that keeps the WinForms default renderer, whereas the toolkit's
    ''' KryptonToolStrip draws itself with the Krypton palette.
    ''' </summary>
    Public Class KryptonToolStrip
        Inherits ToolStrip

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ' Value 0 (not named) is the default top strip.
    Public Enum VisualOrientation
        ''' <summary>
        ''' The toolkit's enum also names Top and Right; in this stub any value other than Bottom or
        ''' Left lays out as a top strip (Vertical tests only Left, and DisplayRectangle falls to
        ''' Case Else), so a right-hand strip is never drawn.
        ''' </summary>
        Bottom = 1
        Left = 2
    End Enum

    Public Enum ButtonStyle
        Standalone
    End Enum

    Public Enum RelativePositionAlign
        Near
    End Enum

    Public Enum ButtonOrientation
        Auto
        FixedTop
    End Enum

    Public Enum TabBorderStyle
        RoundedOutsizeMedium
    End Enum

    Public Enum TabStyle
        HighProfile
    End Enum

    ' The designers only cast numbers to these two; Visual Basic wants one member.
    Public Enum PaletteBackStyle
        [Default]
    End Enum

    Public Enum PaletteMode
        [Default]
    End Enum

End Namespace

Namespace Krypton.Navigator

    Public Enum MapKryptonPageText
        None
        TextTitle
    End Enum

    Public Enum MapKryptonPageImage
        Small
    End Enum

    Public Enum BarMultiline
        Singleline
    End Enum

    Public Enum BarItemSizing
        SameHeight
    End Enum

    Public Enum ButtonDisplayLogic
        None
    End Enum

    Public Enum CloseButtonAction
        None
        RemovePageAndDispose
    End Enum

    Public Enum ButtonDisplay
        Logic
        Hide
        ShowEnabled
    End Enum

    Public Enum ContextButtonAction
        SelectPage
    End Enum

    Public Enum DirectionButtonAction
        ModeAppropriateAction
    End Enum

    Public Enum NavigatorMode
        BarTabGroup
    End Enum

    Public Class CloseActionEventArgs
        Inherits EventArgs

        Public Sub New(index As Integer, action As CloseButtonAction)
            Me.Index = index
            Me.Action = action
        End Sub

        Public ReadOnly Property Index As Integer
        Public Property Action As CloseButtonAction
    End Class

    ''' <summary>Tab strip options; BarOrientation, BarMinimumHeight and the item sizes are used.</summary>
    Public Class NavigatorBar
        Friend Owner As KryptonNavigator
        Private _orientation As Toolkit.VisualOrientation

        Public Property BarMapExtraText As MapKryptonPageText
        Public Property BarMapImage As MapKryptonPageImage
        Public Property BarMapText As MapKryptonPageText = MapKryptonPageText.TextTitle
        Public Property BarMinimumHeight As Integer
        Public Property BarMultiline As BarMultiline
        Public Property CheckButtonStyle As Toolkit.ButtonStyle
        Public Property ItemAlignment As Toolkit.RelativePositionAlign
        Public Property ItemMaximumSize As New Size(200, 200)
        Public Property ItemMinimumSize As New Size(20, 20)
        Public Property ItemOrientation As Toolkit.ButtonOrientation
        Public Property ItemSizing As BarItemSizing
        Public Property TabBorderStyle As Toolkit.TabBorderStyle
        Public Property TabStyle As Toolkit.TabStyle

        Public Property BarOrientation As Toolkit.VisualOrientation
            Get
                Return _orientation
            End Get
            Set(value As Toolkit.VisualOrientation)
                _orientation = value
                Owner?.PerformLayout()
                Owner?.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>Button options; CloseButtonAction and CloseButtonDisplay (Hide) are used.</summary>
    Public Class NavigatorButton
        Friend Owner As KryptonNavigator
        Private _closeDisplay As ButtonDisplay

        Public Property ButtonDisplayLogic As ButtonDisplayLogic
        Public Property CloseButtonAction As CloseButtonAction = CloseButtonAction.RemovePageAndDispose
        Public Property ContextButtonAction As ContextButtonAction
        Public Property ContextButtonDisplay As ButtonDisplay
        Public Property ContextMenuMapImage As MapKryptonPageImage
        Public Property ContextMenuMapText As MapKryptonPageText
        Public Property NextButtonAction As DirectionButtonAction
        Public Property NextButtonDisplay As ButtonDisplay
        Public Property PreviousButtonAction As DirectionButtonAction
        Public Property PreviousButtonDisplay As ButtonDisplay

        Public Property CloseButtonDisplay As ButtonDisplay
            Get
                Return _closeDisplay
            End Get
            Set(value As ButtonDisplay)
                _closeDisplay = value
                Owner?.PerformLayout()
                Owner?.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>A page: a panel whose Text is its tab's caption.</summary>
    Public Class KryptonPage
        Inherits Panel
        Implements ISupportInitialize

        Public Sub New()
            BackColor = Color.FromArgb(37, 37, 38)
            ForeColor = Color.Gainsboro
        End Sub

        Public Property TextTitle As String = ""
        Public Property UniqueName As String = ""
        Public Property ToolTipTitle As String = ""
        Public Property Flags As Integer
        Public Property LastVisibleSet As Boolean
        Public Property AutoHiddenSlideSize As Size

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Dim nav = TryCast(Parent, KryptonNavigator)
            If nav IsNot Nothing Then nav.PerformLayout() : nav.Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>The navigator's pages; adding or removing one adds it to or takes it from the control.</summary>
    Public Class KryptonPageCollection
        Inherits Collection(Of KryptonPage)

        Private ReadOnly _owner As KryptonNavigator

        Friend Sub New(owner As KryptonNavigator)
            _owner = owner
        End Sub

        Public Sub AddRange(pages As IEnumerable(Of KryptonPage))
            For Each p In pages
                Add(p)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As KryptonPage)
            MyBase.InsertItem(index, item)
            _owner.PageAdded(item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim p = Me(index)
            MyBase.RemoveItem(index)
            _owner.PageRemoved(p, index)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As KryptonPage)
            RemoveAt(index)
            Insert(index, item)
        End Sub

        Protected Overrides Sub ClearItems()
            While Count > 0
                RemoveAt(Count - 1)
            End While
        End Sub
    End Class

    ''' <summary>Shows its pages as tabs and the selected page in the rest of the control.</summary>
    Public Class KryptonNavigator
        Inherits Control
        Implements ISupportInitialize

        Private Const CloseSize As Integer = 12
        Private _selected As KryptonPage

        Public Event CloseAction As EventHandler(Of CloseActionEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Pages = New KryptonPageCollection(Me)
            Bar = New NavigatorBar With {.Owner = Me}
            Button = New NavigatorButton With {.Owner = Me}
            BackColor = Color.FromArgb(45, 45, 48)
            ForeColor = Color.Gainsboro
            Font = New Font("Segoe UI", 9.0F)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Pages As KryptonPageCollection
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Bar As NavigatorBar
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Button As NavigatorButton

        Public Property AllowPageReorder As Boolean
        Public Property ControlKryptonFormFeatures As Boolean
        Public Property NavigatorMode As NavigatorMode
        Public Property Owner As Form
        Public Property PageBackStyle As Toolkit.PaletteBackStyle
        Public Property PaletteMode As Toolkit.PaletteMode

        Public Property SelectedPage As KryptonPage
            Get
                Return _selected
            End Get
            Set(value As KryptonPage)
                If value IsNot Nothing AndAlso Not Pages.Contains(value) Then Return
                _selected = value
                For Each p In Pages
                    p.Visible = p Is value
                Next
                If value IsNot Nothing Then value.BringToFront()
                Invalidate()
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return If(_selected Is Nothing, -1, Pages.IndexOf(_selected))
            End Get
            Set(value As Integer)
                SelectedPage = If(value >= 0 AndAlso value < Pages.Count, Pages(value), Nothing)
            End Set
        End Property

        ''' <summary>Does what the user's close does: raises CloseAction, then honours its Action.</summary>
        Public Sub PerformCloseAction(page As KryptonPage)
            Dim index = Pages.IndexOf(page)
            If index < 0 Then Return
            Dim e As New CloseActionEventArgs(index, Button.CloseButtonAction)
            RaiseEvent CloseAction(Me, e)
            If e.Action = CloseButtonAction.RemovePageAndDispose AndAlso Pages.Contains(page) Then
                Pages.Remove(page)
                page.Dispose()
            End If
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            PerformLayout()
        End Sub

        Friend Sub PageAdded(p As KryptonPage)
            p.Dock = DockStyle.Fill
            p.Visible = False
            Controls.Add(p)
            If _selected Is Nothing Then SelectedPage = p
            PerformLayout()
            Invalidate()
        End Sub

        Friend Sub PageRemoved(p As KryptonPage, index As Integer)
            Controls.Remove(p)
            If p Is _selected Then
                _selected = Nothing
                SelectedIndex = Math.Min(index, Pages.Count - 1)
            End If
            PerformLayout()
            Invalidate()
        End Sub

        Private ReadOnly Property Vertical As Boolean
            Get
                Return Bar.BarOrientation = Toolkit.VisualOrientation.Left
            End Get
        End Property

        Private ReadOnly Property ShowClose As Boolean
            Get
                Return Button.CloseButtonDisplay <> ButtonDisplay.Hide
            End Get
        End Property

        Private Function TabWidth(p As KryptonPage) As Integer
            ' The tab caption is always the page's Text, and BarMapText is ignored, unlike the
            ' toolkit's navigator, whose default TextTitle mapping shows the page's TextTitle on
            ' the tab.
            Dim w = TextRenderer.MeasureText(p.Text, Font).Width + 16 + If(ShowClose, CloseSize + 6, 0)
            Return Math.Max(Bar.ItemMinimumSize.Width, Math.Min(Bar.ItemMaximumSize.Width, w))
        End Function

        Private Function TabHeight() As Integer
            Return Math.Max(Math.Max(Bar.BarMinimumHeight, Bar.ItemMinimumSize.Height), Font.Height + 10)
        End Function

        ''' <summary>Width (left strip) or height (top or bottom strip) of the tab strip.</summary>
        Private Function StripSize() As Integer
            If Not Vertical Then Return TabHeight() + 2
            Dim w = Bar.ItemMinimumSize.Width
            For Each p In Pages
                w = Math.Max(w, TabWidth(p))
            Next
            Return w + 4
        End Function

        Private Function TabRects() As List(Of Rectangle)
            Dim list As New List(Of Rectangle)
            Dim s = StripSize(), h = TabHeight(), pos = 2
            ' Tabs that do not fit across the control are narrowed alike.
            Dim widths = Pages.Select(Function(p) TabWidth(p)).ToList()
            Dim total = widths.Sum() + 2 * widths.Count, room = ClientSize.Width - 4
            For i = 0 To Pages.Count - 1
                If Vertical Then
                    list.Add(New Rectangle(2, pos, s - 4, h))
                    pos += h + 2
                Else
                    Dim w = If(total > room, Math.Max(24, widths(i) * room \ total), widths(i))
                    Dim y = If(Bar.BarOrientation = Toolkit.VisualOrientation.Bottom, ClientSize.Height - s, 2)
                    list.Add(New Rectangle(pos, y, w, h))
                    pos += w + 2
                End If
            Next
            Return list
        End Function

        Private Function CloseRect(tab As Rectangle) As Rectangle
            Return New Rectangle(tab.Right - CloseSize - 6, tab.Top + (tab.Height - CloseSize) \ 2, CloseSize, CloseSize)
        End Function

        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Dim r = ClientRectangle, s = StripSize()
                Select Case Bar.BarOrientation
                    Case Toolkit.VisualOrientation.Left : r.X += s : r.Width -= s
                    Case Toolkit.VisualOrientation.Bottom : r.Height -= s
                    Case Else : r.Y += s : r.Height -= s
                End Select
                r.Width = Math.Max(0, r.Width) : r.Height = Math.Max(0, r.Height)
                Return r
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics, rects = TabRects()
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            For i = 0 To Pages.Count - 1
                Dim p = Pages(i), r = rects(i), sel = p Is _selected
                Using b As New SolidBrush(If(sel, Color.FromArgb(0, 122, 204), Color.FromArgb(62, 62, 66)))
                    g.FillRectangle(b, r)
                End Using
                Dim textRect = r
                textRect.Width -= If(ShowClose, CloseSize + 6, 0)
                TextRenderer.DrawText(g, p.Text, Font, textRect, If(sel, Color.White, ForeColor),
                                      TextFormatFlags.VerticalCenter Or TextFormatFlags.HorizontalCenter Or TextFormatFlags.EndEllipsis)
                If ShowClose Then
                    Dim c = CloseRect(r)
                    c.Inflate(-2, -2)
                    Using pen As New Pen(If(sel, Color.White, ForeColor), 1.5F)
                        g.DrawLine(pen, c.Left, c.Top, c.Right, c.Bottom)
                        g.DrawLine(pen, c.Left, c.Bottom, c.Right, c.Top)
                    End Using
                End If
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim rects = TabRects()
            For i = 0 To Math.Min(rects.Count, Pages.Count) - 1
                If Not rects(i).Contains(e.Location) Then Continue For
                Dim p = Pages(i)
                If ShowClose AndAlso (e.Button = MouseButtons.Middle OrElse
                        (e.Button = MouseButtons.Left AndAlso CloseRect(rects(i)).Contains(e.Location))) Then
                    PerformCloseAction(p)
                ElseIf e.Button = MouseButtons.Left Then
                    SelectedPage = p
                End If
                Return
            Next
        End Sub
    End Class

End Namespace
