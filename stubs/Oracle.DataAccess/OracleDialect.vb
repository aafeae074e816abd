' Part of the Oracle client stand-in: rewrites the Oracle SQL that the program sends into PostgreSQL.
'
' What it rewrites:
'   NVL(            -> COALESCE(
'   Oracle's old outer join, x.col(+) in a WHERE: in each SELECT block (every UNION branch and every
'   parenthesised subquery at any depth is its own block) the FROM items whose alias carries (+)
'   become "LEFT JOIN item alias ON <their (+) conditions, (+) removed, joined by AND>", placed
'   after the other FROM items, which are chained with CROSS JOIN. Those conditions leave the
'   WHERE, and an empty WHERE is dropped. Blocks without (+) are left as written.
' -- line comments are dropped; '...' strings are never looked into.

Namespace Client

    Public NotInheritable Class OracleDialect

        Private Sub New()
        End Sub

        ' One piece of SQL at one parenthesis level. Kind: "w" word (a name, possibly dotted, or a
        ' number or keyword), "s" string, "o" the (+) mark, "g" a whole (...) group, already
        ' rewritten, " " white space, "," comma, "x" any other character.
        Private Class Piece
            Public Kind As String
            Public Text As String

            Public Sub New(kind As String, text As String)
                Me.Kind = kind
                Me.Text = text
            End Sub

            Public Function IsWord(ParamArray words() As String) As Boolean
                Return Kind = "w" AndAlso Array.IndexOf(words, Text.ToUpperInvariant()) >= 0
            End Function
        End Class

        Private Shared ReadOnly Tokens As New Regex(
            "(?<c>--[^\r\n]*)|(?<s>'(?:[^']|'')*')|(?<o>\(\s*\+\s*\))|(?<l>\()|(?<r>\))|" &
            "(?<w>[\w$#]+(?:\.(?:[\w$#]+|\*))*)|(?<sp>\s+)|(?<x>.)", RegexOptions.Singleline)

        Public Shared Function ToPostgres(sql As String) As String
            If sql Is Nothing Then Return Nothing
            Dim i = 0
            Return Level(Tokens.Matches(sql).Cast(Of Match)().ToList(), i, False)
        End Function

        ' Reads the tokens of one level (up to its closing parenthesis) and returns it rewritten.
        Private Shared Function Level(tokens As List(Of Match), ByRef i As Integer, nested As Boolean) As String
            Dim p As New List(Of Piece)
            While i < tokens.Count
                Dim t = tokens(i)
                i += 1
                If t.Groups("c").Success Then
                    ' comment: dropped, the line break after it stays
                ElseIf t.Groups("r").Success AndAlso nested Then
                    Exit While
                ElseIf t.Groups("l").Success Then
                    Dim prev = p.FindLast(Function(x) x.Kind <> " ")
                    If prev IsNot Nothing AndAlso prev.IsWord("NVL") Then prev.Text = "COALESCE"
                    p.Add(New Piece("g", "(" & Level(tokens, i, True) & ")"))
                Else
                    Dim kind = If(t.Groups("s").Success, "s", If(t.Groups("o").Success, "o", If(t.Groups("w").Success, "w",
                               If(t.Groups("sp").Success, " ", If(t.Value = ",", ",", "x")))))
                    p.Add(New Piece(kind, t.Value))
                End If
            End While

            ' Each SELECT runs to the next UNION of this level.
            Dim sb As New StringBuilder
            Dim k = 0
            While k < p.Count
                If p(k).IsWord("SELECT") Then
                    Dim e = k + 1
                    While e < p.Count AndAlso Not p(e).IsWord("UNION")
                        e += 1
                    End While
                    sb.Append(Block(p.GetRange(k, e - k)))
                    k = e
                Else
                    sb.Append(p(k).Text)
                    k += 1
                End If
            End While
            Return sb.ToString()
        End Function

        ' One SELECT block: turns the (+) conditions of its WHERE into LEFT JOINs.
        Private Shared Function Block(b As List(Of Piece)) As String
            Dim f = b.FindIndex(Function(x) x.IsWord("FROM"))
            Dim w = If(f < 0, -1, b.FindIndex(f, Function(x) x.IsWord("WHERE")))
            If w < 0 OrElse Not b.Skip(w).Any(Function(x) x.Kind = "o") Then Return Text(b, False)
            Dim e = b.FindIndex(w, Function(x) x.IsWord("GROUP", "ORDER"))
            If e < 0 Then e = b.Count

            ' FROM items, split at the commas of this level; an item's alias is its last word.
            Dim items As New List(Of List(Of Piece)) From {New List(Of Piece)}
            For j = f + 1 To w - 1
                If b(j).Kind = "," Then items.Add(New List(Of Piece)) Else items.Last().Add(b(j))
            Next

            ' WHERE conditions, split at AND (but not the AND of BETWEEN .. AND ..).
            Dim conds As New List(Of List(Of Piece)) From {New List(Of Piece)}
            Dim between = False
            For j = w + 1 To e - 1
                If b(j).IsWord("BETWEEN") Then between = True
                If b(j).IsWord("AND") AndAlso Not between Then
                    conds.Add(New List(Of Piece))
                Else
                    If b(j).IsWord("AND") Then between = False
                    conds.Last().Add(b(j))
                End If
            Next

            ' Conditions with (+) go to the ON of the item whose alias carries the mark.
            Dim onConds As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
            Dim rest As New List(Of String)
            For Each c In conds
                Dim m = c.FindIndex(Function(x) x.Kind = "o")
                If m < 0 Then
                    rest.Add(Text(c))
                    Continue For
                End If
                Dim col = c.Take(m).Last(Function(x) x.Kind <> " ")
                Dim name = col.Text.Substring(0, col.Text.IndexOf("."c))
                If Not onConds.ContainsKey(name) Then onConds(name) = New List(Of String)
                onConds(name).Add(Text(c.Where(Function(x) x.Kind <> "o")))
            Next

            Dim joined As New List(Of String), lefts As New StringBuilder
            For Each it In items
                Dim last = it.LastOrDefault(Function(x) x.Kind = "w")
                Dim name = If(last Is Nothing, "", last.Text)
                If onConds.ContainsKey(name) Then
                    lefts.Append(vbCrLf & "  LEFT JOIN " & Text(it) & " ON " & String.Join(" AND ", onConds(name)))
                    onConds.Remove(name)
                Else
                    joined.Add(Text(it))
                End If
            Next
            Return Text(b.Take(f), False) & "FROM " & String.Join(vbCrLf & "  CROSS JOIN ", joined) & lefts.ToString() & vbCrLf &
                   If(rest.Count > 0, "WHERE " & String.Join(vbCrLf & "  AND ", rest) & vbCrLf, "") & Text(b.Skip(e), False)
        End Function

        Private Shared Function Text(pieces As IEnumerable(Of Piece), Optional trim As Boolean = True) As String
            Dim s = String.Concat(pieces.Select(Function(x) x.Text))
            Return If(trim, s.Trim(), s)
        End Function

    End Class

End Namespace
