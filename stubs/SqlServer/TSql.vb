' Part of the SQL Server stand-in: splits a T-SQL batch into statements (with IF [NOT] EXISTS .. ELSE ..
' and BEGIN .. END blocks) and rewrites each statement's T-SQL for PostgreSQL, as far as this
' project's SQL needs it.
Imports System.Collections.Generic
Imports System.Text

Public Enum TokenKind
    Space
    Word
    Text
    Number
    Symbol
End Enum

Public Class Token
    Public Kind As TokenKind
    Public Value As String
    Public Sub New(kind As TokenKind, value As String)
        Me.Kind = kind
        Me.Value = value
    End Sub
    Public ReadOnly Property Upper As String
        Get
            Return If(Kind = TokenKind.Word, Value.ToUpperInvariant(), Value)
        End Get
    End Property
End Class

Public MustInherit Class Node
End Class

Public Class StatementNode
    Inherits Node
    Public Tokens As New List(Of Token)
End Class

Public Class BlockNode
    Inherits Node
    Public Body As New List(Of Node)
End Class

Public Class IfNode
    Inherits Node
    Public Negate As Boolean
    Public Condition As New List(Of Token)
    Public ThenPart As Node
    Public ElsePart As Node
End Class

Public Module TSql
    ''' <summary>
    ''' A statement without a closing semicolon is cut only before one of these words, so two SELECT
    ''' or SET statements in a row stay one here, where SQL Server runs them separately.
    ''' </summary>
    Private ReadOnly StatementStarts As New HashSet(Of String) From {"INSERT", "UPDATE", "DELETE", "IF", "ELSE", "BEGIN", "END", "CREATE", "DROP", "ALTER"}

    Public Function Tokenize(sql As String) As List(Of Token)
        Dim tokens As New List(Of Token)
        Dim i = 0
        While i < sql.Length
            Dim c = sql(i)
            Dim start = i
            If Char.IsWhiteSpace(c) Then
                While i < sql.Length AndAlso Char.IsWhiteSpace(sql(i)) : i += 1 : End While
                tokens.Add(New Token(TokenKind.Space, sql.Substring(start, i - start)))
            ElseIf c = "-"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "-"c Then
                While i < sql.Length AndAlso sql(i) <> vbLf : i += 1 : End While
                tokens.Add(New Token(TokenKind.Space, " "))
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "'"c) Then
                ' A string literal; the N prefix is dropped, since PostgreSQL text is Unicode.
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder("'")
                i += 1
                While i < sql.Length
                    If sql(i) = "'"c Then
                        If i + 1 < sql.Length AndAlso sql(i + 1) = "'"c Then
                            sb.Append("''") : i += 2 : Continue While
                        End If
                        Exit While
                    End If
                    sb.Append(sql(i)) : i += 1
                End While
                i += 1
                tokens.Add(New Token(TokenKind.Text, sb.Append("'").ToString()))
            ElseIf c = "["c Then
                ' A bracketed name; SQL Server trims trailing spaces in it.
                Dim close = sql.IndexOf("]"c, i)
                ' The first ] ends the name in this stub, while SQL Server reads ]] inside
                ' brackets as one ] in the name.
                tokens.Add(New Token(TokenKind.Word, sql.Substring(i + 1, close - i - 1).Trim()))
                i = close + 1
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                i += 1
                While i < sql.Length AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse sql(i) = "_"c OrElse sql(i) = "$"c OrElse sql(i) = "#"c)
                    i += 1
                End While
                tokens.Add(New Token(TokenKind.Word, sql.Substring(start, i - start)))
            ElseIf Char.IsDigit(c) Then
                ' Only digits and dots make a number here; SQL Server also reads 0x binary
                ' literals and exponents such as 1E5, and here 0x1F splits into the number 0 and
                ' the word x1F.
                While i < sql.Length AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c) : i += 1 : End While
                tokens.Add(New Token(TokenKind.Number, sql.Substring(start, i - start)))
            Else
                i += 1
                If i < sql.Length AndAlso ((c = "<"c AndAlso (sql(i) = ">"c OrElse sql(i) = "="c)) OrElse (c = ">"c AndAlso sql(i) = "="c) OrElse (c = "!"c AndAlso sql(i) = "="c)) Then i += 1
                tokens.Add(New Token(TokenKind.Symbol, sql.Substring(start, i - start)))
            End If
        End While
        Return tokens
    End Function

    ''' <summary>Splits a batch into statements and IF/ELSE and BEGIN/END blocks.</summary>
    Public Function Parse(sql As String) As List(Of Node)
        Dim tokens = Tokenize(sql)
        Dim i = 0
        Dim nodes = ParseBlock(tokens, i, False)
        If NextWord(tokens, i) <> "" Then Throw New FormatException("Incorrect syntax near '" & tokens(i).Value & "'.")
        Return nodes
    End Function

    Private Function NextWord(tokens As List(Of Token), ByRef i As Integer) As String
        While i < tokens.Count AndAlso (tokens(i).Kind = TokenKind.Space OrElse tokens(i).Value = ";")
            i += 1
        End While
        Return If(i < tokens.Count, tokens(i).Upper, "")
    End Function

    Private Function ParseBlock(tokens As List(Of Token), ByRef i As Integer, inBegin As Boolean) As List(Of Node)
        Dim nodes As New List(Of Node)
        Do
            Dim w = NextWord(tokens, i)
            If w = "" OrElse w = "ELSE" OrElse (w = "END" AndAlso inBegin) Then Return nodes
            nodes.Add(ParseStatement(tokens, i))
        Loop
    End Function

    Private Function ParseStatement(tokens As List(Of Token), ByRef i As Integer) As Node
        Dim w = NextWord(tokens, i)
        If w = "BEGIN" Then
            i += 1
            Dim block As New BlockNode With {.Body = ParseBlock(tokens, i, True)}
            If NextWord(tokens, i) <> "END" Then Throw New FormatException("Incorrect syntax: BEGIN without END.")
            i += 1
            Return block
        End If
        If w = "IF" Then
            i += 1
            Dim node As New IfNode
            If NextWord(tokens, i) = "NOT" Then node.Negate = True : i += 1
            If NextWord(tokens, i) <> "EXISTS" Then Throw New FormatException("Only IF [NOT] EXISTS (...) is supported.")
            i += 1
            NextWord(tokens, i)
            Dim depth = 0
            Do
                Dim t = tokens(i)
                node.Condition.Add(t)
                i += 1
                If t.Value = "(" Then depth += 1
                If t.Value = ")" Then depth -= 1
                If depth = 0 AndAlso t.Kind <> TokenKind.Space Then Exit Do
            Loop
            node.ThenPart = ParseStatement(tokens, i)
            If NextWord(tokens, i) = "ELSE" Then
                i += 1
                node.ElsePart = ParseStatement(tokens, i)
            End If
            Return node
        End If
        Dim statement As New StatementNode
        Dim parens = 0, cases = 0
        While i < tokens.Count
            Dim t = tokens(i)
            If t.Value = ";" AndAlso parens = 0 Then Exit While
            If parens = 0 AndAlso statement.Tokens.Count > 0 Then
                If t.Upper = "CASE" Then cases += 1
                If t.Upper = "END" AndAlso cases > 0 Then
                    cases -= 1
                ElseIf cases = 0 AndAlso t.Kind = TokenKind.Word AndAlso StatementStarts.Contains(t.Upper) Then
                    Exit While
                End If
            End If
            If t.Value = "(" Then parens += 1
            If t.Value = ")" Then parens -= 1
            statement.Tokens.Add(t)
            i += 1
        End While
        Return statement
    End Function

    ''' <summary>Writes one statement's tokens as PostgreSQL SQL. numeric holds, for each table and view, its
    ''' numeric columns (lower case); without it an empty string literal is left as it is.</summary>
    Public Function ToPostgres(tokens As List(Of Token), Optional numeric As Dictionary(Of String, HashSet(Of String)) = Nothing) As String
        Dim src = tokens.FindAll(Function(t) t.Kind <> TokenKind.Space)
        Dim sb As New StringBuilder
        Dim k = 0
        While k < src.Count
            Dim t = src(k)
            Dim u = t.Upper
            Dim text = t.Value
            If u = "GETDATE" AndAlso k + 2 < src.Count AndAlso src(k + 1).Value = "(" AndAlso src(k + 2).Value = ")" Then
                text = "LOCALTIMESTAMP" : k += 2
            ElseIf u = "CONVERT" AndAlso k + 1 < src.Count AndAlso src(k + 1).Value = "(" Then
                ' CONVERT(type, expression) becomes CAST(expression AS type).
                Dim depth = 0, comma = -1, close = -1
                For j = k + 1 To src.Count - 1
                    If src(j).Value = "(" Then depth += 1
                    If src(j).Value = ")" Then depth -= 1
                    If depth = 1 AndAlso src(j).Value = "," AndAlso comma < 0 Then comma = j
                    If depth = 0 Then close = j : Exit For
                Next
                Dim typeText = ToPostgres(src.GetRange(k + 2, comma - k - 2), numeric)
                Dim expr = ToPostgres(src.GetRange(comma + 1, close - comma - 1), numeric)
                text = "CAST(" & expr & " AS " & typeText & ")"
                k = close
            ElseIf text = "''" AndAlso numeric IsNot Nothing AndAlso ComparedWithNumber(src, k, numeric) Then
                ' SQL Server converts '' to 0 where it is compared with a number column.
                text = "0"
            ElseIf u = "ISNULL" Then
                text = "COALESCE"
            ElseIf u = "LIKE" Then
                ' SQL Server's default collation compares without regard to case.
                text = "ILIKE"
            ElseIf (u = "NVARCHAR" OrElse u = "VARCHAR") AndAlso k + 3 < src.Count AndAlso src(k + 1).Value = "(" AndAlso src(k + 2).Upper = "MAX" Then
                text = "text" : k += 3
            ElseIf u = "NVARCHAR" OrElse u = "NCHAR" Then
                ' A column declared nvarchar with no length holds one character in SQL Server but
                ' any length here, since PostgreSQL's varchar without a length is unbounded.
                text = If(u = "NVARCHAR", "varchar", "char")
            ElseIf u = "DATETIME" OrElse u = "SMALLDATETIME" Then
                text = "timestamp"
            ElseIf u = "BIT" OrElse u = "TINYINT" Then
                ' A bit column becomes int, so it keeps whatever integer is stored, where SQL
                ' Server's bit turns every nonzero value into 1.
                text = "int"
            ElseIf u = "FLOAT" Then
                text = "double precision"
            ElseIf u = "IDENTITY" AndAlso k + 1 < src.Count AndAlso src(k + 1).Value = "(" Then
                text = "GENERATED BY DEFAULT AS IDENTITY"
                ' The seed and increment inside IDENTITY(...) are skipped, so numbering starts at
                ' 1 and steps by 1 whatever they say, unlike SQL Server.
                While src(k).Value <> ")" : k += 1 : End While
            End If
            If sb.Length > 0 Then sb.Append(" "c)
            sb.Append(text)
            k += 1
        End While
        Return sb.ToString()
    End Function

    Private ReadOnly Comparisons As New HashSet(Of String) From {"=", "<>", "!=", "<", ">", "<=", ">="}

    ''' <summary>Whether the literal at src(k) is compared with a column that is numeric in a table the statement names.</summary>
    Private Function ComparedWithNumber(src As List(Of Token), k As Integer, numeric As Dictionary(Of String, HashSet(Of String))) As Boolean
        Dim col As Integer
        If k >= 2 AndAlso Comparisons.Contains(src(k - 1).Value) Then
            col = k - 2
        ElseIf k + 2 < src.Count AndAlso Comparisons.Contains(src(k + 1).Value) Then
            col = If(k + 4 < src.Count AndAlso src(k + 3).Value = ".", k + 4, k + 2)
        Else
            Return False
        End If
        If src(col).Kind <> TokenKind.Word Then Return False
        Dim column = src(col).Value.ToLowerInvariant()
        Dim qualifier = If(col >= 2 AndAlso src(col - 1).Value = ".", src(col - 2).Value.ToLowerInvariant(), Nothing)
        For j = 0 To src.Count - 1
            Dim table = src(j).Value.ToLowerInvariant()
            If src(j).Kind <> TokenKind.Word OrElse Not numeric.ContainsKey(table) Then Continue For
            ' With a qualifier, only the table of that name or alias counts.
            Dim named = If(j + 1 < src.Count AndAlso src(j + 1).Upper = "AS" AndAlso j + 2 < src.Count, src(j + 2), If(j + 1 < src.Count, src(j + 1), src(j)))
            If qualifier IsNot Nothing AndAlso table <> qualifier AndAlso named.Value.ToLowerInvariant() <> qualifier Then Continue For
            If numeric(table).Contains(column) Then Return True
        Next
        Return False
    End Function
End Module
