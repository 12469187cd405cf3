' Stand-in for the Jet provider of System.Data.OleDb, which Mono does not implement. Compiled
' into the exe on a non-Windows build; only the members _DataBases calls.
' An .mdb here is a plain text file of tables: a line "[Table]", a line of column names, then one
' line a row, fields separated by "|"; blank lines and lines starting with "#" are skipped.
' Commands take the SQL as written: SELECT cols FROM table [WHERE col = ? | number | 'text'],
' "?" taking the command's parameters in order. Text compares case-blind, numbers numerically,
' and every value comes back as text.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb
    ''' <summary>
    ''' Open reads the whole file named by the connection string's Data Source into Tables, which
    ''' ExecuteReader queries and hands as rows to an OleDbDataReader; after Close, ExecuteReader
    ''' throws until Open runs again. Unlike Jet, the connection string's Provider is ignored.
    ''' </summary>
    Public Class OleDbConnection
        Public ConnectionString As String
        Friend Tables As Dictionary(Of String, List(Of String()))

        Public Sub Open()
            Dim Source As Match = Regex.Match(ConnectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase)
            Dim FileName As String = Source.Groups(1).Value.Trim
            If Not IO.File.Exists(FileName) Then Throw New IO.FileNotFoundException("Could not find file '" & FileName & "'.", FileName)
            Tables = New Dictionary(Of String, List(Of String()))(StringComparer.OrdinalIgnoreCase)
            Dim Rows As List(Of String()) = Nothing
            For Each Line As String In IO.File.ReadAllLines(FileName)
                If Line.Trim = "" OrElse Line.StartsWith("#") Then Continue For
                If Line.StartsWith("[") Then
                    Rows = New List(Of String())
                    Tables(Line.Trim.Trim("["c, "]"c)) = Rows
                ElseIf Rows IsNot Nothing Then
                    Rows.Add(Array.ConvertAll(Line.Split("|"c), Function(Field) Field.Trim))
                End If
            Next
        End Sub

        Public Sub Close()
            Tables = Nothing
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend Values As New List(Of Object)

        Public Sub AddWithValue(ByVal Name As String, ByVal Value As Object)
            Values.Add(Value)
        End Sub

        Public Sub Clear()
            Values.Clear()
        End Sub
    End Class

    Public Class OleDbCommand
        Public Connection As OleDbConnection
        Public CommandText As String
        Public ReadOnly Parameters As New OleDbParameterCollection

        Public Function ExecuteReader() As OleDbDataReader
            If Connection Is Nothing OrElse Connection.Tables Is Nothing Then Throw New InvalidOperationException("ExecuteReader requires an open connection.")
            Dim Sql As Match = Regex.Match(CommandText, "^\s*select\s+(.+?)\s+from\s+(\w+)(?:\s+where\s+(\w+)\s*=\s*(.+?))?\s*$", RegexOptions.IgnoreCase)
            If Not Sql.Success Then Throw New InvalidOperationException("Syntax error in query: " & CommandText)
            Dim Rows As List(Of String()) = Nothing
            If Not Connection.Tables.TryGetValue(Sql.Groups(2).Value, Rows) OrElse Rows.Count = 0 Then Throw New InvalidOperationException("Cannot find the input table '" & Sql.Groups(2).Value & "'.")
            Dim Header As List(Of String) = Rows(0).ToList
            Dim Columns As Integer() = Array.ConvertAll(Sql.Groups(1).Value.Split(","c), Function(Name) ColumnIndex(Header, Name))
            Dim Result As New List(Of String())
            Dim WhereColumn As Integer = -1
            Dim Wanted As String = Nothing
            If Sql.Groups(3).Success Then
                WhereColumn = ColumnIndex(Header, Sql.Groups(3).Value)
                Wanted = Sql.Groups(4).Value.Trim
                If Wanted = "?" Then
                    If Parameters.Values.Count = 0 Then Throw New InvalidOperationException("No value given for the parameter.")
                    ' Only the first parameter is used, however many are added, whereas the real
                    ' provider binds each "?" to the parameters in order.
                    Wanted = Convert.ToString(Parameters.Values(0), Globalization.CultureInfo.InvariantCulture)
                Else
                    Wanted = Wanted.Trim("'"c)
                End If
            End If
            For Each Row As String() In Rows.Skip(1)
                If WhereColumn = -1 OrElse Matches(Row(WhereColumn), Wanted) Then
                    Result.Add(Array.ConvertAll(Columns, Function(Column) Row(Column)))
                End If
            Next
            Return New OleDbDataReader(Result)
        End Function

        Private Shared Function ColumnIndex(ByVal Header As List(Of String), ByVal Name As String) As Integer
            Dim Index As Integer = Header.FindIndex(Function(Column) String.Equals(Column, Name.Trim, StringComparison.OrdinalIgnoreCase))
            If Index = -1 Then Throw New InvalidOperationException("No value given for the column '" & Name.Trim & "'.")
            Return Index
        End Function

        Private Shared Function Matches(ByVal Value As String, ByVal Wanted As String) As Boolean
            Dim A, B As Double
            Dim Invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            If Double.TryParse(Value, Globalization.NumberStyles.Float, Invariant, A) AndAlso Double.TryParse(Wanted, Globalization.NumberStyles.Float, Invariant, B) Then Return A = B
            Return String.Equals(Value, Wanted, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Rows As List(Of String())
        Private Current As Integer = -1

        Friend Sub New(ByVal Rows As List(Of String()))
            Me.Rows = Rows
        End Sub

        Public Function Read() As Boolean
            Current += 1
            Return Current < Rows.Count
        End Function

        Public Function GetString(ByVal i As Integer) As String
            Return Rows(Current)(i)
        End Function

        Public Function GetValue(ByVal i As Integer) As Object
            ' Every value is the file's text, so a numeric column comes back as a String here
            ' where Jet would return a number or DBNull.
            Return Rows(Current)(i)
        End Function

        Public Function GetValues(ByVal Values As Object()) As Integer
            Dim Count As Integer = Math.Min(Values.Length, Rows(Current).Length)
            Array.Copy(Rows(Current), Values, Count)
            Return Count
        End Function

        Public Sub Close()
        End Sub
    End Class
End Namespace
