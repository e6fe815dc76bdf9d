' Part of the stand-in for the Jet OLE DB provider (see OleDb.vb): turns the Access SQL that the
' program sends into SQLite's dialect. Dates are stored as 'yyyy-MM-dd HH:mm:ss' so that they
' compare and sort; 'dd/MM/yyyy' strings and parameters become that form, and so do #date# literals,
' read as Jet reads them: #yyyy-MM-dd#, or #MM/dd/yyyy# and day first only where that is no date.
' True/False become 1/0, Select @@Identity the last inserted key, and "?" and "@name" placeholders
' are numbered in order for binding by position. A qualified name "Table.Column" whose table is not
' in the statement names a column of a saved query and becomes "Column". A result column given by
' a plain name carries the name as the statement writes it, as with Jet.
Option Strict On

Namespace System.Data.OleDb

    Friend Module JetSql

        Private Enum TokenKind
            Space
            Text            ' 'string'
            DateLiteral     ' #date#
            Word            ' name or keyword
            QuotedWord      ' "name" or [name]
            Number
            Placeholder     ' ? or @name
            SystemVariable  ' @@name
            Symbol
        End Enum

        Private Class Token
            Public Kind As TokenKind
            Public Text As String
            Public Sub New(ByVal kind As TokenKind, ByVal text As String)
                Me.Kind = kind
                Me.Text = text
            End Sub
        End Class

        Private ReadOnly JetDate As New Text.RegularExpressions.Regex("^\s*(\d{1,2})/(\d{1,2})/(\d{4})\s*$")
        Private ReadOnly IsoDate As New Text.RegularExpressions.Regex("^\s*(\d{4})-(\d{1,2})-(\d{1,2})\s*$")
        Private ReadOnly ClauseWords As New Collections.Generic.HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "where", "order", "group", "having", "inner", "left", "right", "outer", "join", "on", "set", "values", "union", "as"}

        Friend Function PlaceholderName(ByVal index As Integer) As String
            Return "@jet" & index.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function

        ' Access SQL -> SQLite SQL; placeholderCount gets the number of distinct placeholders.
        Friend Function ToSqlite(ByVal sql As String, ByRef placeholderCount As Integer) As String
            Dim tokens As Collections.Generic.List(Of Token) = Split(If(sql, ""))
            Dim sources As Collections.Generic.HashSet(Of String) = TableNames(tokens)
            Dim placeholders As New Collections.Generic.List(Of String)
            Dim i As Integer = 0
            While i < tokens.Count
                Dim t As Token = tokens(i)
                Select Case t.Kind
                    Case TokenKind.Text
                        Dim stored As String = ToStoredDate(t.Text.Substring(1, t.Text.Length - 2))
                        If stored IsNot Nothing Then t.Text = "'" & stored & "'"
                    Case TokenKind.DateLiteral
                        Dim inner As String = t.Text.Substring(1, t.Text.Length - 2)
                        t.Kind = TokenKind.Text
                        t.Text = "'" & If(LiteralToStoredDate(inner), inner.Replace("'", "''")) & "'"
                    Case TokenKind.SystemVariable
                        If String.Equals(t.Text, "@@Identity", StringComparison.OrdinalIgnoreCase) Then
                            t.Kind = TokenKind.Symbol
                            t.Text = "last_insert_rowid()"
                        End If
                    Case TokenKind.Placeholder
                        ' "?" is always a new parameter; a repeated @name is the same one.
                        Dim index As Integer = If(t.Text = "?", -1, placeholders.FindIndex(Function(n) String.Equals(n, t.Text, StringComparison.OrdinalIgnoreCase)))
                        If index < 0 Then
                            placeholders.Add(t.Text)
                            index = placeholders.Count - 1
                        End If
                        t.Text = PlaceholderName(index)
                    Case TokenKind.Word
                        If i + 2 < tokens.Count AndAlso tokens(i + 1).Text = "." AndAlso (tokens(i + 2).Kind = TokenKind.Word OrElse tokens(i + 2).Kind = TokenKind.QuotedWord) Then
                            ' Table.Column: a table that is not in the statement is a saved query's column prefix
                            If Not sources.Contains(t.Text) Then
                                tokens.RemoveRange(i, 2)
                                Continue While
                            End If
                            i += 2
                        ElseIf String.Equals(t.Text, "True", StringComparison.OrdinalIgnoreCase) Then
                            t.Text = "1"
                        ElseIf String.Equals(t.Text, "False", StringComparison.OrdinalIgnoreCase) Then
                            t.Text = "0"
                        End If
                End Select
                i += 1
            End While
            NameResultColumns(tokens)
            placeholderCount = placeholders.Count
            Dim result As New Text.StringBuilder()
            For Each t As Token In tokens
                result.Append(t.Text)
            Next
            Return result.ToString()
        End Function

        ' A parameter value as it is stored: date strings and dates in the stored date form.
        Friend Function ToSqliteValue(ByVal value As Object) As Object
            If value Is Nothing Then Return DBNull.Value
            If TypeOf value Is DateTime Then Return CDate(value).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            If TypeOf value Is String Then
                Dim stored As String = ToStoredDate(CStr(value))
                If stored IsNot Nothing Then Return stored
            End If
            Return value
        End Function

        ' "dd/MM/yyyy" -> "yyyy-MM-dd 00:00:00"; Nothing for any other text.
        Private Function ToStoredDate(ByVal text As String) As String
            Dim m As Text.RegularExpressions.Match = JetDate.Match(text)
            If Not m.Success Then Return Nothing
            Dim day As Integer = Integer.Parse(m.Groups(1).Value, Globalization.CultureInfo.InvariantCulture)
            Dim month As Integer = Integer.Parse(m.Groups(2).Value, Globalization.CultureInfo.InvariantCulture)
            Dim year As Integer = Integer.Parse(m.Groups(3).Value, Globalization.CultureInfo.InvariantCulture)
            If month < 1 OrElse month > 12 OrElse day < 1 OrElse day > DateTime.DaysInMonth(year, month) Then Return Nothing
            Return New DateTime(year, month, day).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function

        ' The text of a #date# literal in the stored form; Nothing where it is no date.
        Private Function LiteralToStoredDate(ByVal text As String) As String
            Dim iso As Text.RegularExpressions.Match = IsoDate.Match(text)
            If iso.Success Then Return ToStoredDate(iso.Groups(3).Value & "/" & iso.Groups(2).Value & "/" & iso.Groups(1).Value)
            Dim m As Text.RegularExpressions.Match = JetDate.Match(text)
            If Not m.Success Then Return Nothing
            Return If(ToStoredDate(m.Groups(2).Value & "/" & m.Groups(1).Value & "/" & m.Groups(3).Value), ToStoredDate(text))
        End Function

        Private Function Split(ByVal sql As String) As Collections.Generic.List(Of Token)
            Dim tokens As New Collections.Generic.List(Of Token)
            Dim i As Integer = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                Dim start As Integer = i
                Dim kind As TokenKind
                If Char.IsWhiteSpace(c) Then
                    While i < sql.Length AndAlso Char.IsWhiteSpace(sql(i))
                        i += 1
                    End While
                    kind = TokenKind.Space
                ElseIf c = "'"c Then
                    i += 1
                    While i < sql.Length
                        If sql(i) = "'"c Then
                            If i + 1 < sql.Length AndAlso sql(i + 1) = "'"c Then
                                i += 1
                            Else
                                Exit While
                            End If
                        End If
                        i += 1
                    End While
                    i = Math.Min(i + 1, sql.Length)
                    kind = TokenKind.Text
                ElseIf c = "#"c OrElse c = """"c OrElse c = "["c Then
                    Dim closing As Char = If(c = "["c, "]"c, c)
                    Dim endIndex As Integer = sql.IndexOf(closing, i + 1)
                    i = If(endIndex < 0, sql.Length, endIndex + 1)
                    kind = If(c = "#"c, TokenKind.DateLiteral, TokenKind.QuotedWord)
                ElseIf c = "?"c Then
                    i += 1
                    kind = TokenKind.Placeholder
                ElseIf c = "@"c Then
                    i += 1
                    kind = TokenKind.Placeholder
                    If i < sql.Length AndAlso sql(i) = "@"c Then
                        i += 1
                        kind = TokenKind.SystemVariable
                    End If
                    While i < sql.Length AndAlso IsWordChar(sql(i))
                        i += 1
                    End While
                ElseIf Char.IsDigit(c) Then
                    While i < sql.Length AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c)
                        i += 1
                    End While
                    kind = TokenKind.Number
                ElseIf IsWordChar(c) Then
                    While i < sql.Length AndAlso IsWordChar(sql(i))
                        i += 1
                    End While
                    kind = TokenKind.Word
                Else
                    i += 1
                    kind = TokenKind.Symbol
                End If
                tokens.Add(New Token(kind, sql.Substring(start, i - start)))
            End While
            Return tokens
        End Function

        Private Function IsWordChar(ByVal c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse AscW(c) > 127
        End Function

        ' The tables and aliases the statement names after FROM, JOIN, UPDATE and INTO.
        Private Function TableNames(ByVal tokens As Collections.Generic.List(Of Token)) As Collections.Generic.HashSet(Of String)
            Dim names As New Collections.Generic.HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim words As New Collections.Generic.List(Of Token)
            For Each t As Token In tokens
                If t.Kind <> TokenKind.Space Then words.Add(t)
            Next
            For i As Integer = 0 To words.Count - 2
                Dim keyword As String = words(i).Text.ToLowerInvariant()
                If words(i).Kind <> TokenKind.Word OrElse Array.IndexOf({"from", "join", "update", "into"}, keyword) < 0 Then Continue For
                Dim j As Integer = i + 1
                Do While j < words.Count AndAlso (words(j).Kind = TokenKind.Word OrElse words(j).Kind = TokenKind.QuotedWord)
                    names.Add(words(j).Text.Trim("["c, "]"c, """"c))
                    j += 1
                    If j < words.Count AndAlso String.Equals(words(j).Text, "as", StringComparison.OrdinalIgnoreCase) Then j += 1
                    If j < words.Count AndAlso words(j).Kind = TokenKind.Word AndAlso Not ClauseWords.Contains(words(j).Text) Then
                        names.Add(words(j).Text)
                        j += 1
                    End If
                    If keyword <> "from" OrElse j >= words.Count OrElse words(j).Text <> "," Then Exit Do
                    j += 1
                Loop
            Next
            Return names
        End Function

        ' Gives each result column of the first SELECT that is a plain (or qualified) name an alias
        ' with the name as written, e.g. "select projektID from Projekt" yields a column "projektID".
        Private Sub NameResultColumns(ByVal tokens As Collections.Generic.List(Of Token))
            Dim start As Integer = tokens.FindIndex(Function(t) t.Kind = TokenKind.Word AndAlso String.Equals(t.Text, "select", StringComparison.OrdinalIgnoreCase))
            If start < 0 Then Return
            Dim depth As Integer = 0
            Dim item As New Collections.Generic.List(Of Integer)
            Dim i As Integer = start + 1
            While i <= tokens.Count
                Dim t As Token = If(i < tokens.Count, tokens(i), Nothing)
                Dim atEnd As Boolean = t Is Nothing OrElse (depth = 0 AndAlso (t.Text = "," OrElse (t.Kind = TokenKind.Word AndAlso String.Equals(t.Text, "from", StringComparison.OrdinalIgnoreCase))))
                If atEnd Then
                    If item.Count > 0 AndAlso (item.Count = 1 OrElse (item.Count = 3 AndAlso tokens(item(1)).Text = ".")) Then
                        Dim name As Token = tokens(item(item.Count - 1))
                        If name.Kind = TokenKind.Word OrElse name.Kind = TokenKind.QuotedWord Then
                            Dim aliasToken As New Token(TokenKind.Symbol, " AS """ & name.Text.Trim("["c, "]"c, """"c).Replace("""", """""") & """")
                            tokens.Insert(item(item.Count - 1) + 1, aliasToken)
                            i += 1
                        End If
                    End If
                    item.Clear()
                    If t Is Nothing OrElse t.Text <> "," Then Exit While
                ElseIf t.Kind <> TokenKind.Space Then
                    If t.Text = "(" Then depth += 1
                    If t.Text = ")" Then depth -= 1
                    ' DISTINCT or ALL only opens the list
                    If Not (item.Count = 0 AndAlso t.Kind = TokenKind.Word AndAlso Array.IndexOf({"distinct", "all"}, t.Text.ToLowerInvariant()) >= 0) Then item.Add(i)
                End If
                i += 1
            End While
        End Sub

    End Module

End Namespace
