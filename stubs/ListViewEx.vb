' Stand-in for ListViewEx (a ListView with in-place cell editing), which no registry here serves.
' A click on a cell (a double-click with DoubleClickActivation) raises SubItemClicked; StartEditing
' lays the caller's editor control over the cell; EndEditing(True), Enter or leaving the editor
' writes the text into the cell and raises SubItemEndEditing; EndEditing(False) or Escape drops it.
Namespace ListViewEx

    Public Class SubItemEventArgs
        Inherits EventArgs

        Public Sub New(item As ListViewItem, subItem As Integer)
            Me.Item = item
            Me.SubItem = subItem
        End Sub

        Public ReadOnly Property Item As ListViewItem
        Public ReadOnly Property SubItem As Integer
    End Class

    Public Class SubItemEndEditingEventArgs
        Inherits SubItemEventArgs

        Public Sub New(item As ListViewItem, subItem As Integer, displayText As String)
            MyBase.New(item, subItem)
            Me.DisplayText = displayText
        End Sub

        Public ReadOnly Property DisplayText As String
    End Class

    Public Class ListViewEx
        Inherits ListView

        Private _editor As Control
        Private _item As ListViewItem
        Private _subItem As Integer

        Public Event SubItemClicked As EventHandler(Of SubItemEventArgs)
        Public Event SubItemEndEditing As EventHandler(Of SubItemEndEditingEventArgs)

        Public Property DoubleClickActivation As Boolean

        ''' <summary>Lays the editor over the cell, fills it with the cell's text and focuses it.</summary>
        Public Sub StartEditing(editor As Control, item As ListViewItem, subItem As Integer)
            If editor Is Nothing OrElse item Is Nothing OrElse item.ListView IsNot Me Then Return
            If subItem < 0 OrElse subItem >= Columns.Count Then Return
            If _editor IsNot Nothing Then EndEditing(True)
            item.EnsureVisible()
            Dim cell = CellBounds(item, subItem)
            If editor.Parent Is Nothing Then
                Dim host As Control = If(Parent, Me)
                host.Controls.Add(editor)
            End If
            If editor.Parent IsNot Me Then
                cell.Location = editor.Parent.PointToClient(PointToScreen(cell.Location))
            End If
            editor.Bounds = cell
            editor.Top = cell.Top + (cell.Height - editor.Height) \ 2
            editor.Text = If(subItem < item.SubItems.Count, item.SubItems(subItem).Text, "")
            _editor = editor : _item = item : _subItem = subItem
            AddHandler editor.Leave, AddressOf Editor_Leave
            AddHandler editor.KeyDown, AddressOf Editor_KeyDown
            editor.Visible = True
            editor.BringToFront()
            editor.Focus()
            If TypeOf editor Is TextBoxBase Then DirectCast(editor, TextBoxBase).SelectAll()
        End Sub

        ''' <summary>Hides the editor; when accepted, writes its text into the cell and raises
        ''' SubItemEndEditing (the handlers may then rewrite the cell).</summary>
        Public Sub EndEditing(acceptChanges As Boolean)
            Dim editor = _editor, item = _item, subItem = _subItem
            If editor Is Nothing Then Return
            _editor = Nothing : _item = Nothing
            RemoveHandler editor.Leave, AddressOf Editor_Leave
            RemoveHandler editor.KeyDown, AddressOf Editor_KeyDown
            If editor.ContainsFocus Then Focus()
            editor.Visible = False
            If Not acceptChanges OrElse item.ListView IsNot Me Then Return
            Dim text = editor.Text
            While item.SubItems.Count <= subItem
                item.SubItems.Add("")
            End While
            item.SubItems(subItem).Text = text
            RaiseEvent SubItemEndEditing(Me, New SubItemEndEditingEventArgs(item, subItem, text))
        End Sub

        Private Sub Editor_Leave(sender As Object, e As EventArgs)
            EndEditing(True)
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs)
            If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then
                e.Handled = True
                e.SuppressKeyPress = True
                EndEditing(e.KeyCode = Keys.Enter)
            End If
        End Sub

        ''' <summary>Columns in the order they are shown (AllowColumnReorder may move them).</summary>
        Private Function ShownColumns() As IEnumerable(Of ColumnHeader)
            Return Columns.Cast(Of ColumnHeader)().OrderBy(Function(c) c.DisplayIndex)
        End Function

        Private Function CellBounds(item As ListViewItem, subItem As Integer) As Rectangle
            Dim row = item.GetBounds(ItemBoundsPortion.Entire)
            Dim x = row.X
            For Each c In ShownColumns()
                If c.Index = subItem Then Return New Rectangle(x, row.Y, c.Width, row.Height)
                x += c.Width
            Next
            Return row
        End Function

        Private Sub RaiseClick(pt As Point)
            For Each item As ListViewItem In Items
                Dim row = item.GetBounds(ItemBoundsPortion.Entire)
                If pt.Y < row.Top OrElse pt.Y >= row.Bottom Then Continue For
                Dim x = row.X
                For Each c In ShownColumns()
                    If pt.X >= x AndAlso pt.X < x + c.Width Then
                        RaiseEvent SubItemClicked(Me, New SubItemEventArgs(item, c.Index))
                        Return
                    End If
                    x += c.Width
                Next
                Return
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            ' A click anywhere in the list ends an open edit, keeping its text.
            EndEditing(True)
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Not DoubleClickActivation AndAlso e.Button = MouseButtons.Left Then RaiseClick(e.Location)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If DoubleClickActivation AndAlso e.Button = MouseButtons.Left Then RaiseClick(e.Location)
        End Sub
    End Class

End Namespace
