Imports System.Text

Imports QualeNia.Ixdato.DatabaseDesigner.Core


''' <summary>
''' Dialog that turns a pasted CREATE TABLE statement into a DbTable. ShowMe returns the table, or
''' Nothing if the dialog was cancelled or the statement could not be read.
''' </summary>
Public Class FrmAddFrmSQL
#Region "Functions"
    Private _answer As DbTable = Nothing
    Private Function ParseTableName(header As String) As String
        header = header.Trim()

        ' Paketojums, kas noņem escape rakstzīmes "`"
        Dim backtick1 As Integer = header.IndexOf("`"c)
        ' If a backtick pair is found, the text between the first pair is the name, and the
        ' keywords are not scanned.
        If backtick1 <> -1 Then
            Dim backtick2 As Integer = header.IndexOf("`"c, backtick1 + 1)
            If backtick2 > backtick1 Then
                Return header.Substring(backtick1 + 1, backtick2 - backtick1 - 1).Trim()
            End If
        End If

        ' Citādāk sadali uz atstarpēm un meklē vārdu aiz "TABLE"
        Dim parts = header.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        ' Fallback for unquoted names. In "CREATE TABLE IF NOT EXISTS users", the words IF, NOT
        ' and EXISTS are skipped and "users" is returned.
        For i = 0 To parts.Length - 1
            If parts(i).Equals("TABLE", StringComparison.OrdinalIgnoreCase) Then
                ' Atrod nākamo nozīmīgo vārdu (izlaižot IF NOT EXISTS)
                For j = i + 1 To parts.Length - 1
                    Dim candidate = parts(j).Trim()

                    ' Izlaiž īpašus vārdus
                    If candidate.Equals("IF", StringComparison.OrdinalIgnoreCase) Then Continue For
                    If candidate.Equals("NOT", StringComparison.OrdinalIgnoreCase) Then Continue For
                    If candidate.Equals("EXISTS", StringComparison.OrdinalIgnoreCase) Then Continue For

                    ' Noņem iespējamo '(' beigās
                    If candidate.EndsWith("(") Then
                        candidate = candidate.Substring(0, candidate.Length - 1)
                    End If

                    Return candidate.Trim()
                Next
            End If
        Next

        ' Ja neatrodas, atgriež tukšu
        Return ""
    End Function
    ''' <summary>
    ''' Splits the body at commas that are outside quotes, backticks and parentheses. For example,
    ''' "id int, price decimal(10,2), KEY k (a,b)" gives three items.
    ''' </summary>
    Private Function SplitSQL(text As String) As List(Of String)
        Dim result As New List(Of String)
        If String.IsNullOrWhiteSpace(text) Then Return result

        Dim current As New StringBuilder()
        Dim parenthesesCounter As Integer = 0
        Dim inSingleQuotes As Boolean = False
        Dim inDoubleQuotes As Boolean = False
        Dim inBackticks As Boolean = False

        For i As Integer = 0 To text.Length - 1
            Dim c As Char = text(i)

            ' Apūrē quotes un augšupvērstās pēdiņas
            If c = "'"c AndAlso Not inDoubleQuotes AndAlso Not inBackticks Then
                inSingleQuotes = Not inSingleQuotes
            ElseIf c = """"c AndAlso Not inSingleQuotes AndAlso Not inBackticks Then
                inDoubleQuotes = Not inDoubleQuotes
            ElseIf c = "`"c AndAlso Not inSingleQuotes AndAlso Not inDoubleQuotes Then
                inBackticks = Not inBackticks
            End If

            ' Apūrē iekavas (bet tikai, ja neesam quote vai backtick iekšā)
            If c = "("c AndAlso Not inSingleQuotes AndAlso Not inDoubleQuotes AndAlso Not inBackticks Then
                parenthesesCounter += 1
            ElseIf c = ")"c AndAlso Not inSingleQuotes AndAlso Not inDoubleQuotes AndAlso Not inBackticks Then
                ' The depth never goes below zero, so a stray ")" does not stop later commas from
                ' splitting.
                If parenthesesCounter > 0 Then parenthesesCounter -= 1
            End If

            ' Ja sastopam komatus un esam ārpus block-a, tad pievienojam rakstu
            If c = ","c AndAlso Not inSingleQuotes AndAlso Not inDoubleQuotes AndAlso Not inBackticks AndAlso parenthesesCounter = 0 Then
                Dim rawLine = current.ToString().Trim()
                If rawLine.Length > 0 Then
                    result.Add(rawLine)
                End If
                ' The separating comma itself is never appended to an item.
                current.Clear()

            ElseIf c = "*"c OrElse c = "+"c Then
                current.Append(c)
            Else
                current.Append(c)
            End If
        Next

        ' Pievienojam pēdējo
        Dim lastLine = current.ToString().Trim()
        If lastLine.Length > 0 Then
            result.Add(lastLine)
        End If

        Return result
    End Function
    Private Sub ParseUniqueIndex(line As String, table As DbTable)

        If table Is Nothing Then Exit Sub
        If String.IsNullOrWhiteSpace(line) Then Exit Sub

        Dim unique As New DbIndex() With {
            .IndexType = QualeNia.Ixdato.DatabaseDesigner.Core.IndexType.Unique
        }

        ' 1) Mēģinām atrast "KEY X (col1, col2)"
        Dim upper = line.ToUpperInvariant()
        ' "UNIQUE (a)" has neither "KEY " nor "INDEX " and falls back to the default name.
        Dim nameStart = IndexNameStart(upper)
        If nameStart <> -1 Then
            ' Aiz KEY seko iespējams indeksa nosaukums
            Dim afterKey = line.Substring(nameStart).Trim()
            If afterKey.StartsWith("`") Then
                ' Nem izņemot escape rakstzīmes ``
                Dim idx2 = afterKey.IndexOf("`"c, 1)
                If idx2 > 0 Then
                    unique.Name = afterKey.Substring(1, idx2 - 1).Trim()
                End If
            Else
                ' Nem līdz atstarpei vai '('
                Dim spaceIdx = afterKey.IndexOf(" "c)
                Dim parIdx = afterKey.IndexOf("("c)
                ' The name ends at whichever comes first, a space or "(". For example,
                ' "uk_email(`email`)" gives "uk_email".
                If spaceIdx = -1 OrElse (parIdx <> -1 AndAlso parIdx < spaceIdx) Then
                    spaceIdx = parIdx ' ja ( ir pirms atstarpes, tad šeit sākas kolonas iekavu daļa
                End If
                If spaceIdx > 0 Then
                    unique.Name = afterKey.Substring(0, spaceIdx).Trim()
                End If
            End If
        End If

        ' Ja nekur neatradām nosaukumu, uzliekam noklusējuma
        If String.IsNullOrWhiteSpace(unique.Name) Then
            ' Every unnamed unique index of a table gets this same name.
            unique.Name = "UK_" & table.Name
        End If

        ' 2) Pēc UNIQUE vai UNIQUE KEY X meklējam iekavās sarakstu
        Dim openIdx = line.IndexOf("("c)
        ' The first "(" and the last ")" bound the column list. If there are no parentheses, no
        ' index is added.
        Dim closeIdx = line.LastIndexOf(")"c)
        If openIdx = -1 OrElse closeIdx = -1 OrElse closeIdx <= openIdx Then
            ' Ja nav iekavu vispār, nevar parsēt kolonas
            Exit Sub
        End If

        ' Iegūst iekavu saturu (piem., `col1`, `col2`)
        Dim inside = line.Substring(openIdx + 1, closeIdx - openIdx - 1)
        Dim splitCols = inside.Split(","c)
        For Each colExpr In splitCols
            Dim colName = colExpr.Trim().Replace("`", "")
            Dim sp = colName.IndexOf(" "c)
            ' Words after the column name, such as ASC or DESC, are dropped. For example, "`a`
            ' DESC" gives "a".
            If sp > 0 Then colName = colName.Substring(0, sp).Trim()
            If colName.Length > 0 Then
                unique.Columns.Add(colName)
            End If
        Next

        ' Ja sanāca konkrētas kavas, pievieno DbTable.Indexes
        If unique.Columns.Count > 0 Then
            table.Indexes.Add(unique)
        End If

    End Sub
    Private Sub ParseColumnsAndIndexes(body As String, table As DbTable)
        Dim colDefs = SplitSQL(body)

        For Each item In colDefs
            Dim rawLine = item.Trim()
            Dim upper = rawLine.ToUpperInvariant()
            ' The first word, up to a space, tab, "(" or backtick, is matched whole, so a column
            ' named key_name or index_no stays a column.
            Dim firstWord = upper.Split(" "c, ControlChars.Tab, "("c, "`"c)(0)

            ' Prefix order decides the kind of each item. CONSTRAINT, CHECK and FOREIGN KEY items
            ' are dropped, and anything unrecognised is read as a column.
            If upper.StartsWith("PRIMARY KEY") Then
                ' Marks only columns already added, so a PRIMARY KEY item placed before its column
                ' definitions marks nothing.
                ParsePrimaryKey(rawLine, table)
            ElseIf firstWord = "UNIQUE" Then
                ParseUniqueIndex(rawLine, table)
            ElseIf firstWord = "KEY" OrElse firstWord = "INDEX" Then
                ParseIndex(rawLine, table)
            ElseIf firstWord = "FULLTEXT" Then
                ParseIndex(rawLine, table, QualeNia.Ixdato.DatabaseDesigner.Core.IndexType.FullText)
            ElseIf firstWord = "SPATIAL" Then
                ParseIndex(rawLine, table, QualeNia.Ixdato.DatabaseDesigner.Core.IndexType.Spatial)
            ElseIf firstWord = "CONSTRAINT" OrElse firstWord = "CHECK" Then
            ElseIf upper.StartsWith("FOREIGN KEY") Then
            Else
                ParseColumn(rawLine, table)
            End If
        Next
    End Sub
    Private Sub ParseColumn(line As String, table As DbTable)
        If String.IsNullOrWhiteSpace(line) Then Exit Sub

        Dim text = line.Trim()
        Dim col As New DbColumn()

        ' Nem kolonas nosaukumu
        If text.StartsWith("`") Then
            Dim i = text.IndexOf("`"c, 1)
            If i = -1 Then Exit Sub
            col.Name = text.Substring(1, i - 1).Trim()
            text = text.Substring(i + 1).Trim()
        Else
            Dim sp = text.IndexOf(" "c)
            ' A single word with no type after it is not a column and is skipped.
            If sp = -1 Then Exit Sub
            col.Name = text.Substring(0, sp).Trim()
            text = text.Substring(sp + 1).Trim()
        End If

        ' Nem datu tipu ("varchar(255)", "int(11)" utt.),
        ' bet jāskatās, ka neiekļūstam iekavās un neņemam visu nekārtīgu.
        Dim typeDef As String = ""
        Dim parCount As Integer = 0
        ' The type ends at the first space outside parentheses. For example, "decimal(10, 2) NOT
        ' NULL" gives "decimal(10, 2)".
        For i = 0 To text.Length - 1
            Dim c = text(i)
            If c = "("c Then
                parCount += 1
            ElseIf c = ")"c AndAlso parCount > 0 Then
                parCount -= 1
            End If

            ' Ja sastopam atstarpi un neesam iekavu iekšā, tad nodalam datu tipu no atlikušā
            If c = " "c AndAlso parCount = 0 Then
                typeDef = text.Substring(0, i).Trim()
                text = text.Substring(i + 1).Trim()
                Exit For
            End If
        Next

        ' Ja tips nekur nebeidzās (piem. "varchar(255)" bez papildparametriem)
        If typeDef = "" Then
            typeDef = text
            text = ""
        End If

        ' Izņem iekavas no datu tipa (piem. "varchar(255)" -> "VARCHAR")
        ' A single number is kept as the length, so "varchar(255)" becomes "VARCHAR" with
        ' length 255; a list such as "decimal(10,2)" or "enum('a','b')" stays whole in the type.
        DatabaseReverseEngineer.SetType(col, typeDef)

        ' Meklē NOT NULL, AUTO_INCREMENT, DEFAULT

        Dim upperText = text.ToUpper()

        ' This is a plain substring test anywhere in the attributes, including inside a comment or
        ' a default string.
        If upperText.Contains("NOT NULL") Then
            col.NotNull = True
        End If

        If upperText.Contains("AUTO_INCREMENT") Then
            col.AutoIncrement = True
        End If

        ' Var mēģināt nolasīt noklusējuma vērtību:
        ' Piem. ``` DEFAULT 'value' ``` vai ``` DEFAULT 1234 ```
        Dim defaultPos = upperText.IndexOf("DEFAULT ")
        If defaultPos <> -1 Then
            ' The number 8 skips "DEFAULT ". The search needs the trailing space, so "DEFAULT'x'"
            ' is not read.
            Dim afterDef = text.Substring(defaultPos + 8).Trim() ' noņem "DEFAULT "
            If afterDef.StartsWith("'") Then
                ' Noņem escape rakstzīmes ''
                Dim idx1 = afterDef.IndexOf("'"c, 1) ' otrā ' kursīvā
                If idx1 > 0 Then
                    ' A quoted default keeps its quotes, so "DEFAULT 'abc'" is stored as "'abc'".
                    ' An unclosed quote keeps the rest of the line.
                    col.DefaultValue = afterDef.Substring(0, idx1 + 1)
                Else
                    col.DefaultValue = afterDef
                End If
            Else
                ' Citādāk ņem līdz nākamajai atstarpei vai tabulācijai
                Dim spl = afterDef.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
                If spl.Length > 0 Then
                    ' An unquoted default is its first word. For example, "DEFAULT 0 NOT NULL"
                    ' gives "0".
                    col.DefaultValue = spl(0).Trim()
                End If
            End If
        End If

        table.Columns.Add(col)
    End Sub
    Private Sub ParsePrimaryKey(line As String, table As DbTable)
        ' PRIMARY KEY (`id`, `name`)
        Dim openIdx = line.IndexOf("("c)
        Dim closeIdx = line.LastIndexOf(")"c)
        If openIdx = -1 OrElse closeIdx = -1 OrElse closeIdx <= openIdx Then
            Exit Sub
        End If

        Dim inside = line.Substring(openIdx + 1, closeIdx - openIdx - 1)
        Dim splitCols = inside.Split(","c)
        For Each colExpr In splitCols
            Dim colName = colExpr.Trim().Replace("`", "")
            ' Names are matched without regard to case. Names that match no column are ignored.
            For Each c As DbColumn In table.Columns
                If String.Equals(c.Name, colName, StringComparison.OrdinalIgnoreCase) Then
                    c.IsPrimaryKey = True
                    ' A primary key column is always forced to NOT NULL.
                    c.NotNull = True
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Where an index item's name starts: right after whichever of "KEY " and "INDEX " comes
    ''' first in the upper-cased item (each must be followed by a space), or -1 with neither.
    ''' </summary>
    Private Function IndexNameStart(upper As String) As Integer
        Dim keyPos = upper.IndexOf("KEY ")
        Dim indexPos = upper.IndexOf("INDEX ")
        If indexPos <> -1 AndAlso (keyPos = -1 OrElse indexPos < keyPos) Then Return indexPos + "INDEX ".Length
        Return If(keyPos = -1, -1, keyPos + "KEY ".Length)
    End Function

    Private Sub ParseIndex(line As String, table As DbTable, Optional kind As QualeNia.Ixdato.DatabaseDesigner.Core.IndexType = QualeNia.Ixdato.DatabaseDesigner.Core.IndexType.Index)

        If table Is Nothing Then Exit Sub
        If String.IsNullOrWhiteSpace(line) Then Exit Sub

        Dim index As New DbIndex() With {
            .IndexType = kind
        }

        Dim upper = line.ToUpperInvariant()
        Dim nameStart = IndexNameStart(upper)
        If nameStart <> -1 Then
            Dim afterKey = line.Substring(nameStart).Trim()
            If afterKey.StartsWith("`") Then
                Dim i = afterKey.IndexOf("`"c, 1)
                If i > 0 Then index.Name = afterKey.Substring(1, i - 1).Trim()
            Else
                Dim spaceIdx = afterKey.IndexOf(" "c)
                Dim parIdx = afterKey.IndexOf("("c)
                If spaceIdx = -1 OrElse (parIdx <> -1 AndAlso parIdx < spaceIdx) Then
                    spaceIdx = parIdx
                End If
                If spaceIdx > 0 Then
                    index.Name = afterKey.Substring(0, spaceIdx).Trim()
                End If
            End If
        End If

        If String.IsNullOrWhiteSpace(index.Name) Then
            ' Every unnamed plain index of a table gets this same name.
            index.Name = "IDX_" & table.Name
        End If

        Dim openIdx = line.IndexOf("("c)
        Dim closeIdx = line.LastIndexOf(")"c)

        If openIdx = -1 OrElse closeIdx = -1 OrElse closeIdx <= openIdx Then
            Exit Sub
        End If

        Dim inside = line.Substring(openIdx + 1, closeIdx - openIdx - 1)
        Dim splitCols = inside.Split(","c)
        For Each colExpr In splitCols
            Dim colName = colExpr.Trim().Replace("`", "")
            Dim sp = colName.IndexOf(" "c)
            If sp > 0 Then colName = colName.Substring(0, sp).Trim()
            If colName.Length > 0 Then index.Columns.Add(colName)
        Next

        If index.Columns.Count > 0 Then table.Indexes.Add(index)
    End Sub
    ''' <summary>
    ''' Returns "" when the option is absent or has no value. The name must be followed directly by
    ''' "=", so "ENGINE = InnoDB" is not found.
    ''' </summary>
    Private Function ExtractOption(text As String, optionName As String) As String
        If String.IsNullOrWhiteSpace(text) Then Return ""
        If String.IsNullOrWhiteSpace(optionName) Then Return ""

        Dim upperText As String = text.ToUpperInvariant()
        Dim key As String = optionName.ToUpperInvariant() & "="

        Dim index As Integer = upperText.IndexOf(key)
        If index = -1 Then
            Return ""
        End If

        ' Pāriet uz vērtību
        index += key.Length
        ' If "=" is the last character, the value is empty.
        If index >= text.Length Then Return ""

        Dim value As String = ""
        Dim nextChar As Char
        Dim endedByQuote As Boolean = False

        ' Ja jau tekstā sākas ar kādu no escape, tad meklē atbilstošo noslēguma rakstzīmi.
        If text(index) = "'"c OrElse text(index) = """"c Then
            nextChar = text(index)
            index += 1 ' tālāk sāksim pēc šīs rakstzīmes
            While index < text.Length
                Dim c = text(index)
                If c = nextChar Then
                    Exit While
                End If
                value &= c
                index += 1
            End While
        Else
            ' Citādāk savāc līdz atstarpei vai semikolam
            While index < text.Length
                Dim c = text(index)
                ' An unquoted value stops at whitespace or ";". For example, "CHARSET=utf8mb4;"
                ' gives "utf8mb4".
                If Char.IsWhiteSpace(c) OrElse c = ";"c Then Exit While
                value &= c
                index += 1
            End While
        End If

        Return value.Trim()
    End Function
    Private Sub ParseTableOptions(footer As String, table As DbTable)
        ' Piemēram: "ENGINE=InnoDB DEFAULT CHARSET=utf8 COLLATE=utf8_general_ci"
        Dim f = footer.ToUpper()

        ' A missing option leaves the existing setting unchanged.
        If f.Contains("ENGINE=") Then
            table.Settings.Engine = ExtractOption(footer, "ENGINE")
        End If
        If f.Contains("CHARSET=") Then
            table.Settings.Charset = ExtractOption(footer, "CHARSET")
        End If
        If f.Contains("COLLATE=") Then
            table.Settings.Collation = ExtractOption(footer, "COLLATE")
        End If
    End Sub
    Public Function ParseCreateTable(sql As String) As DbTable
        Dim table As New DbTable()

        sql = sql.Trim()
        ' CR is removed and LF becomes a space, so a definition spread over several lines splits
        ' on words as one line. Tabs are kept.
        sql = sql.Replace(vbCr, "").Replace(vbLf, " ")
        ' The first "(" and the last ")" divide the text into header, body and footer. For
        ' example, "CREATE TABLE t (id int) ENGINE=InnoDB" gives "CREATE TABLE t ", "id int" and "
        ' ENGINE=InnoDB".
        Dim open_par = sql.IndexOf("(")
        Dim close_par = sql.LastIndexOf(")")

        ' Without any parentheses there is no body, so no table is returned.
        If open_par = -1 OrElse close_par = -1 Then
            Return Nothing
        End If

        Dim header = sql.Substring(0, open_par)
        Dim body = sql.Substring(open_par + 1, close_par - open_par - 1)
        Dim footer = sql.Substring(close_par + 1)

        table.Name = ParseTableName(header)

        ParseColumnsAndIndexes(body, table)
        ParseTableOptions(footer, table)

        Return table
    End Function
    Public Function ShowMe() As DbTable
        MySQL_DDL.Styler = New Style_MySql()
        WindowHeaderDarkMode1.Apply()
        ' The default instance is reused, so an answer from an earlier use must not come back.
        _answer = Nothing
        ' Both buttons have DialogResult Cancel, so the result of ShowDialog says nothing about
        ' Save. The outcome is carried only by _answer.
        Me.ShowDialog()
        Return _answer
    End Function
#End Region


    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Dim answer As DbTable = ParseCreateTable(MySQL_DDL.Text)
        ' A table without a name is treated as a failed parse. This happens when the header has
        ' neither a backtick name nor a word after TABLE.
        If answer IsNot Nothing AndAlso answer.Name.Trim.Length > 0 Then
            _answer = answer
        Else
            _answer = Nothing
        End If
        Me.Close()
    End Sub
End Class
