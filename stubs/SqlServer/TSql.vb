Imports System.Text.RegularExpressions

''' <summary>
''' The T-SQL forms that the program sends as text and MariaDB reads otherwise: ISNULL(a, b) becomes IFNULL(a, b);
''' CONVERT(type, expr) becomes MariaDB's cast of expr, and a parameter or literal compared right after it is converted
''' to the same type, as SQL Server converts it (a datetime given as text is read in ISO or in SQL Server's "d-Mon-yyyy hh:mm:ss").
''' Anything else is left as it is (a one-argument ISNULL, MariaDB's own CONVERT(expr, type)).
''' </summary>
Public Module TSql

    Private ReadOnly Integers As String() = {"BIGINT", "INT", "SMALLINT", "TINYINT"}
    Private ReadOnly Dates As String() = {"DATETIME", "SMALLDATETIME", "DATETIME2", "DATE"}
    Private ReadOnly Texts As String() = {"VARCHAR", "NVARCHAR", "CHAR", "NCHAR"}
    Private ReadOnly Comparison As New Regex("^(\s*(?:<>|!=|<=|>=|=|<|>)\s*)(@\w+|'(?:[^']|'')*'|-?\d+(?:\.\d+)?)")

    Public Function Translate(ByVal sql As String) As String
        Dim found As Match = Regex.Match(sql, "\b(ISNULL|CONVERT)\s*\(", RegexOptions.IgnoreCase)
        While found.Success
            Dim close As Integer
            Dim args As List(Of String) = Arguments(sql, found.Index + found.Length, close)
            Dim replacement As String = Nothing
            Dim rest As String = If(close < 0, "", sql.Substring(close + 1))
            If args IsNot Nothing AndAlso args.Count = 2 Then
                If found.Groups(1).Value.ToUpperInvariant() = "ISNULL" Then
                    replacement = "IFNULL(" & Translate(args(0)) & ", " & Translate(args(1)) & ")"
                Else
                    Dim type As Match = Regex.Match(args(0), "^\s*(\w+)\s*(\(\s*\d+\s*(?:,\s*\d+\s*)?\))?\s*$")
                    Dim name As String = type.Groups(1).Value.ToUpperInvariant()
                    replacement = If(type.Success, Cast(name, type.Groups(2).Value, Translate(args(1))), Nothing)
                    Dim compared As Match = Comparison.Match(rest)
                    If replacement IsNot Nothing AndAlso compared.Success Then
                        replacement &= compared.Groups(1).Value & Cast(name, type.Groups(2).Value, compared.Groups(2).Value)
                        rest = rest.Substring(compared.Length)
                    End If
                End If
            End If
            If replacement IsNot Nothing Then Return sql.Substring(0, found.Index) & replacement & Translate(rest)
            found = found.NextMatch()
        End While
        Return sql
    End Function

    ''' <summary>MariaDB's cast of expr to the T-SQL type, or Nothing for a type not read here.</summary>
    Private Function Cast(ByVal type As String, ByVal size As String, ByVal expr As String) As String
        If Integers.Contains(type) Then Return "CAST(" & expr & " AS SIGNED)"
        If Dates.Contains(type) Then Return "IF(" & expr & " REGEXP '^[0-9]{4}-', CAST(" & expr & " AS DATETIME), STR_TO_DATE(" & expr & ", '%e-%b-%Y %H:%i:%s'))"
        If Texts.Contains(type) Then Return "CAST(" & expr & " AS CHAR" & size & ")"
        If type = "DECIMAL" OrElse type = "NUMERIC" Then Return "CAST(" & expr & " AS DECIMAL" & size & ")"
        If type = "FLOAT" OrElse type = "REAL" Then Return "CAST(" & expr & " AS DOUBLE)"
        Return Nothing
    End Function

    ''' <summary>The arguments of the call whose "(" ends before start (split at its top-level commas, outside quotes), and its ")" in close.</summary>
    Private Function Arguments(ByVal sql As String, ByVal start As Integer, ByRef close As Integer) As List(Of String)
        Dim args As New List(Of String), depth As Integer = 0, quoted As Boolean = False, from As Integer = start
        For i As Integer = start To sql.Length - 1
            Dim c As Char = sql(i)
            If c = "'"c Then
                quoted = Not quoted
            ElseIf Not quoted Then
                If c = "("c Then
                    depth += 1
                ElseIf c = ")"c AndAlso depth > 0 Then
                    depth -= 1
                ElseIf c = ")"c Then
                    args.Add(sql.Substring(from, i - from).Trim())
                    close = i
                    Return args
                ElseIf c = ","c AndAlso depth = 0 Then
                    args.Add(sql.Substring(from, i - from).Trim())
                    from = i + 1
                End If
            End If
        Next
        close = -1
        Return Nothing
    End Function

End Module
