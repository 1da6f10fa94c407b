Imports System.Text
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient

''' <summary>
''' The database layer: MariaDB through MySql.Data. The given SQL is written in SQL Server's dialect,
''' so each statement has its isnull(), "select top n" and "+" text joins mapped to MariaDB before
''' it runs (ToMariaDB). New SQL passes its values as parameters @p0, @p1, ... in that order.
''' </summary>
Public Module DBFunctions
    Public dsnCompType As String = "MariaDB"
    Public dsnCompStr As String = ""

    Private Function NewCommand(ByVal connection As MySqlConnection, ByVal sql As String, ByVal values() As Object) As MySqlCommand
        Dim cmd As New MySqlCommand(ToMariaDB(sql), connection)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
        Return cmd
    End Function

    ''' <summary>The rows a query returns; an empty table when it fails.</summary>
    Public Function getdata(ByVal sType As String, ByVal sConnStr As String, ByVal sQuery As String, ByVal ParamArray values() As Object) As DataTable
        Dim table As New DataTable
        Try
            Using connection As New MySqlConnection(sConnStr)
                Using adapter As New MySqlDataAdapter(NewCommand(connection, sQuery, values))
                    adapter.Fill(table)
                End Using
            End Using
        Catch ex As MySqlException
            table = New DataTable
        End Try
        Return table
    End Function

    ''' <summary>The first column of the first row as text; "" when there is none.</summary>
    Public Function getitem(ByVal sType As String, ByVal sConnStr As String, ByVal sQuery As String, ByVal ParamArray values() As Object) As String
        Dim table As DataTable = getdata(sType, sConnStr, sQuery, values)
        If table.Rows.Count = 0 OrElse IsDBNull(table.Rows(0)(0)) Then Return ""
        Return CStr(table.Rows(0)(0))
    End Function

    ''' <summary>Runs a statement (or several joined by ";"): "" on success, else the error text.</summary>
    Public Function exec_sql(ByVal sType As String, ByVal sConnStr As String, ByVal sQuery As String, ByVal ParamArray values() As Object) As String
        Try
            Using connection As New MySqlConnection(sConnStr)
                connection.Open()
                NewCommand(connection, sQuery, values).ExecuteNonQuery()
            End Using
            Return ""
        Catch ex As MySqlException
            Return ex.Message
        End Try
    End Function

    ''' <summary>Whether a row of the table matches the where clause.</summary>
    Public Function check_tranexist(ByVal sType As String, ByVal sConnStr As String, ByVal sTable As String, ByVal sWhere As String, ByVal ParamArray values() As Object) As Boolean
        Return getdata(sType, sConnStr, "select 1 from " & sTable & " where " & sWhere & " limit 1", values).Rows.Count > 0
    End Function

    Public Function calcDiv(ByVal dividend As Double, ByVal divisor As Double) As Double
        If divisor = 0 Then Return 0
        Return dividend / divisor
    End Function

    ''' <summary>
    ''' The next free document number of a branch and type: store prefix, two-digit year, "-" and a
    ''' four-digit serial one above the highest in glmast (MS26-0001, MS26-0002, ...).
    ''' </summary>
    Public Function ChckOEVno(ByVal brancode As Integer, ByVal vochtype As String, ByVal yy As String, ByVal locaprefix As String) As String
        Dim stem As String = locaprefix & yy & "-"
        Dim last As String = getitem(dsnCompType, dsnCompStr, "select max(cast(substring(vochno, @p0) as unsigned)) from glmast" & sYearTag & " where brancode=@p1 and vochtype=@p2 and vochno like @p3", stem.Length + 1, brancode, vochtype, stem & "%")
        Return stem & Format(Val(last) + 1, "0000")
    End Function

    ''' <summary>
    ''' Maps the three SQL Server idioms of the given SQL to MariaDB, outside string literals:
    ''' isnull( becomes ifnull(, "select top n ..." becomes "select ... limit n", and a list item
    ''' whose "+" joins a quoted literal becomes concat(...). Nothing else is rewritten.
    ''' </summary>
    Friend Function ToMariaDB(ByVal sql As String) As String
        Dim top As Match = Regex.Match(sql, "^\s*select\s+top\s+(\d+)\s", RegexOptions.IgnoreCase)
        If top.Success Then sql = "select " & sql.Substring(top.Length) & " limit " & top.Groups(1).Value
        Return MapItems(sql)
    End Function

    ''' <summary>Index just past the quoted literal that starts at i ('' and \ escapes kept).</summary>
    Private Function LiteralEnd(ByVal sql As String, ByVal i As Integer) As Integer
        i += 1
        While i < sql.Length
            If sql(i) = "\"c Then
                i += 1
            ElseIf sql(i) = "'"c Then
                If i + 1 < sql.Length AndAlso sql(i + 1) = "'"c Then i += 1 Else Return i + 1
            End If
            i += 1
        End While
        Return i
    End Function

    ''' <summary>
    ''' Splits one parenthesis level at its commas, maps each item (and, inside it, each nested
    ''' level) and joins them again.
    ''' </summary>
    Private Function MapItems(ByVal sql As String) As String
        Dim items As New List(Of List(Of String)) From {New List(Of String) From {""}}
        Dim i As Integer = 0
        While i < sql.Length
            Dim part As List(Of String) = items(items.Count - 1)
            Dim c As Char = sql(i)
            Dim piece As String = c
            If c = "'"c Then
                piece = sql.Substring(i, LiteralEnd(sql, i) - i)
            ElseIf c = "("c Then
                Dim depth As Integer = 0, j As Integer = i
                Do
                    If sql(j) = "'"c Then j = LiteralEnd(sql, j) - 1
                    If sql(j) = "("c Then depth += 1
                    If sql(j) = ")"c Then depth -= 1
                    j += 1
                Loop While depth > 0 AndAlso j < sql.Length
                part(part.Count - 1) &= "(" & MapItems(sql.Substring(i + 1, j - i - 2)) & ")"
                i = j
                Continue While
            ElseIf c = ","c Then
                items.Add(New List(Of String) From {""})
                i += 1
                Continue While
            ElseIf c = "+"c Then
                part.Add("")
                i += 1
                Continue While
            ElseIf Char.IsLetter(c) Then
                piece = Regex.Match(sql.Substring(i), "^\w+").Value
                If piece.ToLower() = "isnull" AndAlso Regex.IsMatch(sql.Substring(i + piece.Length), "^\s*\(") Then
                    part(part.Count - 1) &= "ifnull"
                    i += piece.Length
                    Continue While
                End If
            End If
            i += piece.Length
            part(part.Count - 1) &= piece
        End While
        Return String.Join(",", items.Select(Function(p) If(p.Count > 1 AndAlso p.Any(Function(s) s.Trim().StartsWith("'")), "concat(" & String.Join(",", p) & ")", String.Join("+", p))))
    End Function
End Module
