' Handles the editor's search box and its results list. Pressing Return passes the text, the
' current project and LstSearch to SubsAndFunctions.RunSearch. Choosing a result clears the
' dragged-table selection, looks up the hit's table by Guid and centers the canvas on it, then
' repaints both panels.
Partial Class MainControl
    Inherits UserControl

#Region "- Fields and Initialization Properties"

#End Region

#Region "Canvas Drag Variables"

#End Region

#Region "Working Variables"

#End Region

#Region "Search Controls"

    ' Main editor Search
    Private Sub TxtSearch_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtSearch.KeyUp
        ' Only Return starts a search, so typing does not rerun it on every key.
        If e.KeyCode = Keys.Return Then
            SubsAndFunctions.RunSearch(TxtSearch.Text, _project, LstSearch)
        End If
    End Sub

    Private Sub LstSearch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstSearch.SelectedIndexChanged

        ' This event also fires when the selection is cleared, and then there is nothing to show.
        If LstSearch.SelectedItems.Count = 0 Then Return
        SubsAndFunctions.ClearSelection(DraggingTables, DragOffsets, Tables)
        Dim sel = LstSearch.SelectedItems(0)
        ' The row text decides the Tag's type: Table rows carry a Guid, and Column rows carry a
        ' Tuple of table Guid and column index.
        Select Case sel.Text
            Case "Table"
                ' Zoom and center onto table position
                Dim tableId = CType(sel.Tag, Guid)
                Dim targetTable = SubsAndFunctions.GetTableById(tableId, _project)
                ' An id with no matching table returns before the repaint.
                If targetTable Is Nothing Then Return

                SubsAndFunctions.CenterOnTable(targetTable, _skControl, Zoom, Offset)

            Case "Column"
                ' Zoom and center onto the column's parent table
                Dim tuple = CType(sel.Tag, Tuple(Of Guid, Integer))
                Dim tableId = tuple.Item1
                Dim colIndex = tuple.Item2
                Dim targetTable = SubsAndFunctions.GetTableById(tableId, _project)
                If targetTable Is Nothing Then Return

                SubsAndFunctions.CenterOnTable(targetTable, _skControl, Zoom, Offset)

        End Select

        SubsAndFunctions.InvalidateAllPanels(_skControl, _miniMapControl)

    End Sub

#End Region

End Class
