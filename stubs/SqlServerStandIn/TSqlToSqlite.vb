''' <summary>
''' Part of the SQL Server stand-in: rewrites the T-SQL that qqCDR sends into SQLite's dialect, so
''' that SQLite does the query itself. It knows top N, the (nolock) hint, the dbo. schema, cast,
''' convert with styles 101 and 114, dateadd by seconds and days, floor, and + joining strings.
''' </summary>
Friend Module TSqlToSqlite

    ' A rewritten piece of an expression; IsString when T-SQL would treat it as text.
    Private Structure Piece
        Public Text As String
        Public IsString As Boolean
        Public Sub New(ByVal text As String, ByVal isString As Boolean)
            Me.Text = text
            Me.IsString = isString
        End Sub
    End Structure

    Public Function ToSqlite(ByVal tsql As String) As String
        Dim tokens As List(Of String) = Tokenize(tsql)
        Dim limit As String = Nothing
        Dim selectAt As Integer = tokens.FindIndex(Function(t) Same(t, "select"))
        ' Only a top directly after the first select becomes a limit at the end of the statement;
        ' SQL Server also honours top in subqueries and later selects, which here pass on
        ' unchanged.
        If selectAt >= 0 AndAlso selectAt + 2 < tokens.Count AndAlso Same(tokens(selectAt + 1), "top") Then
            limit = tokens(selectAt + 2)
            tokens.RemoveRange(selectAt + 1, 2)
        End If
        Dim sql As String = Rewrite(tokens, 0, tokens.Count).Text
        If limit IsNot Nothing Then sql &= " limit " & limit
        Return sql
    End Function

    Private Function Same(ByVal token As String, ByVal word As String) As Boolean
        Return String.Equals(token, word, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function IsWordChar(ByVal c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c
    End Function

    Private Function Tokenize(ByVal sql As String) As List(Of String)
        Dim tokens As New List(Of String)
        Dim i As Integer = 0
        While i < sql.Length
            Dim c As Char = sql(i)
            Dim j As Integer = i + 1
            If Char.IsWhiteSpace(c) Then
                i = j
                Continue While
            ElseIf c = "'"c Then
                ' A quote inside a literal is written twice.
                Do
                    j = sql.IndexOf("'"c, j)
                    If j < 0 Then Throw New FormatException("Unclosed quotation mark after the character string '" & sql.Substring(i) & "'.")
                    j += 1
                    If j < sql.Length AndAlso sql(j) = "'"c Then j += 1 Else Exit Do
                Loop
            ElseIf IsWordChar(c) Then
                While j < sql.Length AndAlso (IsWordChar(sql(j)) OrElse (sql(j) = "."c AndAlso Char.IsDigit(c) AndAlso j + 1 < sql.Length AndAlso Char.IsDigit(sql(j + 1))))
                    j += 1
                End While
            ElseIf j < sql.Length AndAlso "<>=!".IndexOf(c) >= 0 AndAlso "<>=".IndexOf(sql(j)) >= 0 Then
                j += 1
            End If
            tokens.Add(sql.Substring(i, j - i))
            i = j
        End While
        Return tokens
    End Function

    Private Function MatchingParen(ByVal tokens As List(Of String), ByVal open As Integer) As Integer
        Dim depth As Integer = 0
        For i As Integer = open To tokens.Count - 1
            If tokens(i) = "(" Then depth += 1
            If tokens(i) = ")" Then depth -= 1
            If depth = 0 Then Return i
        Next
        Throw New FormatException("Incorrect syntax: a parenthesis is not closed.")
    End Function

    ' The ranges [first, last) of the comma-separated arguments between first and last.
    Private Function Arguments(ByVal tokens As List(Of String), ByVal first As Integer, ByVal last As Integer) As List(Of Integer())
        Dim ranges As New List(Of Integer())
        Dim start As Integer = first
        Dim i As Integer = first
        While i < last
            If tokens(i) = "(" Then
                i = MatchingParen(tokens, i)
            ElseIf tokens(i) = "," Then
                ranges.Add(New Integer() {start, i})
                start = i + 1
            End If
            i += 1
        End While
        If last > first Then ranges.Add(New Integer() {start, last})
        Return ranges
    End Function

    Private Function Rewrite(ByVal tokens As List(Of String), ByVal first As Integer, ByVal last As Integer) As Piece
        Dim items As New List(Of Piece)
        Dim i As Integer = first
        While i < last
            Dim token As String = tokens(i)
            If Same(token, "dbo") AndAlso i + 1 < last AndAlso tokens(i + 1) = "." Then
                i += 2
                Continue While
            End If
            ' (nolock) is a table hint that SQLite has no need of.
            If token = "(" AndAlso i + 2 < last AndAlso Same(tokens(i + 1), "nolock") AndAlso tokens(i + 2) = ")" Then
                i += 3
            ElseIf token = "(" Then
                Dim close As Integer = MatchingParen(tokens, i)
                Dim inner As Piece = Rewrite(tokens, i + 1, close)
                items.Add(New Piece("(" & inner.Text & ")", inner.IsString))
                i = close + 1
            ElseIf IsWordChar(token(0)) AndAlso i + 1 < last AndAlso tokens(i + 1) = "(" AndAlso i + 2 < last AndAlso Not Same(tokens(i + 2), "nolock") Then
                Dim close As Integer = MatchingParen(tokens, i + 1)
                items.Add(CallOf(token, tokens, Arguments(tokens, i + 2, close)))
                i = close + 1
            Else
                items.Add(New Piece(token, token.StartsWith("'")))
                i += 1
            End If
        End While

        ' + joins strings when the operand on either side of it is text.
        Dim joined As New StringBuilder
        Dim joinsStrings As Boolean = False
        For k As Integer = 0 To items.Count - 1
            Dim text As String = items(k).Text
            ' Whether + joins is judged only from the neighbouring pieces, so between two text
            ' columns SQLite adds them as numbers, where SQL Server would join the strings.
            If text = "+" AndAlso ((k > 0 AndAlso items(k - 1).IsString) OrElse (k + 1 < items.Count AndAlso items(k + 1).IsString)) Then
                text = "||"
                joinsStrings = True
            End If
            If joined.Length > 0 Then joined.Append(" ")
            joined.Append(text)
        Next
        Return New Piece(joined.ToString(), joinsStrings OrElse (items.Count = 1 AndAlso items(0).IsString))
    End Function

    Private Function IsTextType(ByVal typeName As String) As Boolean
        Return Array.IndexOf(New String() {"char", "varchar", "nchar", "nvarchar", "text", "ntext"}, typeName.ToLowerInvariant()) >= 0
    End Function

    Private Function CallOf(ByVal name As String, ByVal tokens As List(Of String), ByVal args As List(Of Integer())) As Piece
        Select Case name.ToLowerInvariant()
            Case "cast"
                Dim asAt As Integer = tokens.FindLastIndex(args(0)(1) - 1, args(0)(1) - args(0)(0), Function(t) Same(t, "as"))
                Dim value As Piece = Rewrite(tokens, args(0)(0), asAt)
                Dim typeName As String = tokens(asAt + 1).ToLowerInvariant()
                If typeName = "datetime" AndAlso value.IsString Then
                    Dim literal As String = value.Text.Substring(1, value.Text.Length - 2).Replace("''", "'")
                    Return New Piece("'" & DateTime.Parse(literal, Globalization.CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm:ss") & "'", False)
                ElseIf typeName = "datetime" Then
                    Return New Piece("datetime(" & value.Text & ")", False)
                ElseIf IsTextType(typeName) Then
                    Return New Piece("cast(" & value.Text & " as text)", True)
                ElseIf typeName = "int" OrElse typeName = "bigint" OrElse typeName = "smallint" OrElse typeName = "tinyint" Then
                    Return New Piece("cast(" & value.Text & " as integer)", False)
                Else
                    ' Every other type, decimal and numeric included, becomes real, a
                    ' floating-point value, where SQL Server keeps decimal and numeric exact.
                    Return New Piece("cast(" & value.Text & " as real)", False)
                End If
            Case "convert"
                Dim typeName As String = tokens(args(0)(0))
                Dim value As String = Rewrite(tokens, args(1)(0), args(1)(1)).Text
                Dim style As String = If(args.Count > 2, tokens(args(2)(0)), "")
                If style = "101" Then
                    value = "strftime('%m/%d/%Y', " & value & ")"
                ElseIf style = "114" Then
                    value = "strftime('%H:%M:%S:', " & value & ") || substr(strftime('%f', " & value & "), 4)"
                Else
                    ' Any other style is ignored and the value is cast as text, where SQL Server
                    ' would format it by that style.
                    value = "cast(" & value & " as text)"
                End If
                ' varchar(n) keeps the first n characters.
                If args(0)(1) - args(0)(0) = 4 Then value = "substr(" & value & ", 1, " & tokens(args(0)(0) + 2) & ")"
                Return New Piece(value, IsTextType(typeName))
            Case "dateadd"
                Dim part As String = tokens(args(0)(0)).ToLowerInvariant()
                Dim unit As String
                If part = "s" OrElse part = "ss" OrElse part = "second" Then
                    unit = "seconds"
                ElseIf part = "d" OrElse part = "dd" OrElse part = "day" Then
                    unit = "days"
                Else
                    ' SQL Server also takes minutes, hours, months, years and other parts; here
                    ' any part but seconds and days throws.
                    Throw New FormatException("dateadd option '" & part & "' is not supported.")
                End If
                Return New Piece("datetime(" & Rewrite(tokens, args(2)(0), args(2)(1)).Text & ", (" & _
                                 Rewrite(tokens, args(1)(0), args(1)(1)).Text & ") || ' " & unit & "')", False)
            Case "floor"
                ' T-SQL's floor of a numeric is a whole numeric, written without a fraction.
                Return New Piece("cast(floor(" & Rewrite(tokens, args(0)(0), args(0)(1)).Text & ") as integer)", False)
            Case Else
                Dim parts As New List(Of String)
                For Each arg As Integer() In args
                    parts.Add(Rewrite(tokens, arg(0), arg(1)).Text)
                Next
                Return New Piece(name & "(" & String.Join(", ", parts) & ")", False)
        End Select
    End Function

End Module
