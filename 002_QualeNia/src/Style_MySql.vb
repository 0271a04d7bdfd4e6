' Supplies the three overrides of EasyScintilla's ScintillaStyler for SQL text in a ScintillaNET
' editor. ApplyStyle sets a dark Consolas theme, margins, folding and token colours, SetKeywords
' fills the two word lists those colours refer to, and RemoveStyle changes only the selection
' colour.
Imports ScintillaNET

Public Class Style_MySql
    Inherits EasyScintilla.Stylers.ScintillaStyler

    Public Sub New()
        MyBase.New(Lexer.Sql, True, True, True, True)
    End Sub

    Public Overrides Sub ApplyStyle(scintilla As Scintilla)
        ' StyleResetDefault, then the Default settings, then StyleClearAll copy the dark font and
        ' colours into every style. The SQL token colours below must come after StyleClearAll, or
        ' it would overwrite them.
        scintilla.StyleResetDefault()
        scintilla.Styles(Style.Default).Font = "Consolas"
        scintilla.Styles(Style.Default).Size = 12
        scintilla.Styles(Style.Default).BackColor = Color.FromArgb(38, 38, 38)
        scintilla.Styles(Style.Default).ForeColor = Color.White
        scintilla.StyleClearAll()


        scintilla.Lexer = Lexer.Sql

        scintilla.Margins(0).Width = 40
        ' The lexer computes fold points only when fold is 1. fold.compact also folds trailing
        ' blank lines into the block.
        scintilla.SetProperty("fold", "1")
        scintilla.SetProperty("fold.compact", "1")

        ' Configure a margin to display folding symbols
        scintilla.Margins(2).Type = MarginType.Symbol
        ' Mask restricts margin 2 to folder markers, and Sensitive lets clicks there reach
        ' AutomaticFold.Click.
        scintilla.Margins(2).Mask = Marker.MaskFolders
        scintilla.Margins(2).Sensitive = True
        scintilla.Margins(2).Width = 20

        ' Set colors for all folding markers
        For i As Integer = 25 To 31
            ' Scintilla reserves marker numbers 25 to 31 for folding, the same set the
            ' Marker.Folder constants name below.
            scintilla.Markers(i).SetForeColor(SystemColors.ControlLightLight)
            scintilla.Markers(i).SetBackColor(SystemColors.ControlDark)
        Next

        ' Configure folding markers with respective symbols
        scintilla.Markers(Marker.Folder).Symbol = MarkerSymbol.BoxPlus
        scintilla.Markers(Marker.FolderOpen).Symbol = MarkerSymbol.BoxMinus
        scintilla.Markers(Marker.FolderEnd).Symbol = MarkerSymbol.BoxPlusConnected
        scintilla.Markers(Marker.FolderMidTail).Symbol = MarkerSymbol.TCorner
        scintilla.Markers(Marker.FolderOpenMid).Symbol = MarkerSymbol.BoxMinusConnected
        scintilla.Markers(Marker.FolderSub).Symbol = MarkerSymbol.VLine
        scintilla.Markers(Marker.FolderTail).Symbol = MarkerSymbol.LCorner

        ' Show, Click and Change let Scintilla reveal folded lines, toggle folds on margin clicks
        ' and refold after edits without extra event handlers.
        scintilla.AutomaticFold = AutomaticFold.Show Or AutomaticFold.Click Or AutomaticFold.Change

        scintilla.Styles(Style.Sql.Default).ForeColor = Color.Gainsboro
        scintilla.Styles(Style.Sql.Comment).ForeColor = Color.Green
        scintilla.Styles(Style.Sql.CommentLine).ForeColor = Color.Green
        scintilla.Styles(Style.Sql.CommentDoc).ForeColor = Color.Green
        scintilla.Styles(Style.Sql.Number).ForeColor = Color.Orange
        scintilla.Styles(Style.Sql.String).ForeColor = Color.DeepPink
        scintilla.Styles(Style.Sql.Character).ForeColor = Color.DeepPink
        ' Word and Word2 colour the words from keyword lists 0 and 1 set in SetKeywords.
        scintilla.Styles(Style.Sql.Word).ForeColor = Color.DeepSkyBlue
        scintilla.Styles(Style.Sql.Word2).ForeColor = Color.Cyan
        scintilla.Styles(Style.Sql.Operator).ForeColor = Color.White
        scintilla.Styles(Style.Sql.Identifier).ForeColor = Color.Gainsboro

    End Sub

    Public Overrides Sub RemoveStyle(scintilla As Scintilla)
        ' Sets only the selection background. The colours and folding from ApplyStyle stay in
        ' place.
        scintilla.SetSelectionBackColor(True, Color.Silver)

    End Sub

    Public Overrides Sub SetKeywords(scintilla As Scintilla)
        ' Space-separated lists. List 0 holds statements and clauses, shown as Word; list 1 holds
        ' column types, shown as Word2.
        scintilla.SetKeywords(0,
                              "select insert update delete from where join inner left right on group by order " &
                              "having limit offset as distinct and or not in is null like between case when " &
                              "then else end create table alter drop index primary key foreign constraint references " &
                              "engine auto_increment default values into show describe use database")

        scintilla.SetKeywords(1,
                              "int varchar text datetime date decimal float double tinyint bigint enum set char blob mediumtext longtext")

    End Sub
End Class
