' Stand-in for the host program's data layer PolyData, which can't be had here. PostgreSQL (through
' Npgsql) stands in for SQL Server: the SQL Server forms that the planning's given SQL uses are turned
' into PostgreSQL's before they run; stubs/postgres/sqlserver.sql adds what SQL Server has built in.
Imports System.Text.RegularExpressions
Imports Npgsql

Namespace PolyData
    Public Class PolyData
        Private ReadOnly _ConnectionString As String
        Private Shared ReadOnly _TableColumns As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal ConnectionString As String)
            ' The given SQL writes its dates as dd/MM/yy, so the session reads them day first.
            Dim B As New NpgsqlConnectionStringBuilder(ConnectionString)
            B("Options") = "-c DateStyle=ISO,DMY"
            _ConnectionString = B.ConnectionString
        End Sub

        ''' <summary>Turns the SQL Server forms used by the planning's SQL into PostgreSQL's.</summary>
        Friend Shared Function ToPostgres(ByVal Sql As String) As String
            Sql = Regex.Replace(Sql, "^\s*EXEC\s+(\w+)\s*(.*)$", "CALL $1($2)", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Sql = Regex.Replace(Sql, "^\s*INSERT\s+(?!INTO\b)", "INSERT INTO ", RegexOptions.IgnoreCase)
            Sql = Regex.Replace(Sql, "\bOUTPUT\s+INSERTED\.\*\s+(.*)$", "$1 RETURNING *", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Sql = Regex.Replace(Sql, "\bISNULL\s*\(", "COALESCE(", RegexOptions.IgnoreCase)
            Sql = Regex.Replace(Sql, "\bCONVERT\s*\(\s*DATE\s*,\s*([^()]+?)\s*\)", "CAST($1 AS DATE)", RegexOptions.IgnoreCase)
            Return Regex.Replace(Sql, "\(\s*SELECT\s+TOP\s+(\d+)\s+([^()]*)\)", "(SELECT $2 LIMIT $1)", RegexOptions.IgnoreCase)
        End Function

        Private Function Command(ByVal Cn As NpgsqlConnection, ByVal Sql As String, ByVal Values() As Object) As NpgsqlCommand
            Dim Cmd As New NpgsqlCommand(ToPostgres(Sql), Cn)
            For i As Integer = 0 To Values.Length - 1
                Cmd.Parameters.AddWithValue("p" & i.ToString, If(Values(i), DBNull.Value))
            Next
            Return Cmd
        End Function

        ''' <summary>Runs a query (values as @p0, @p1...) into Dt, or into a new table when Dt is Nothing.</summary>
        Friend Function Fill(ByVal Sql As String, ByVal TableName As String, ByVal Dt As DataTable, ByVal ParamArray Values() As Object) As DataTable
            Dim Read As New DataTable(If(TableName, "Table"))
            Using Cn As New NpgsqlConnection(_ConnectionString)
                Cn.Open()
                Using Da As New NpgsqlDataAdapter(Command(Cn, Sql, Values))
                    Da.Fill(Read)
                End Using
            End Using
            ' A table filled again is refreshed in place: its rows take the columns read and keep the
            ' others (the board's layout), which DataAdapter.Fill would set to DBNull.
            If Dt Is Nothing Then Dt = Read Else Dt.Merge(Read)
            ' Keyed by ID, so a table filled again refreshes its rows instead of doubling them.
            If Dt.PrimaryKey.Length = 0 AndAlso Dt.Columns.Contains("ID") Then
                Try : Dt.PrimaryKey = New DataColumn() {Dt.Columns("ID")}
                Catch : End Try
            End If
            Return Dt
        End Function

        Friend Function Execute(ByVal Sql As String, ByVal ParamArray Values() As Object) As Object
            Using Cn As New NpgsqlConnection(_ConnectionString)
                Cn.Open()
                Using Cmd = Command(Cn, Sql, Values)
                    Return Cmd.ExecuteScalar()
                End Using
            End Using
        End Function

        Public Function GetDate() As Date
            Return CDate(Execute("SELECT LOCALTIMESTAMP"))
        End Function

        ''' <summary>
        ''' Runs Sql and returns its rows as a table named TableName, filled into Dt in place when given.
        ''' A failing query gives Nothing when NothingOnError is True; otherwise its error is raised. The
        ''' two flags before it are the host's and mean nothing here.
        ''' </summary>
        Public Function GetDataQuery(ByVal Sql As String, Optional ByVal TableName As String = Nothing, Optional ByVal Flag1 As Boolean = False, Optional ByVal Flag2 As Boolean = False, Optional ByVal NothingOnError As Boolean = False, Optional ByVal Dt As DataTable = Nothing) As DataTable
            Try
                If Dt IsNot Nothing AndAlso TableName IsNot Nothing Then Dt.TableName = TableName
                Return Fill(Sql, TableName, Dt)
            Catch ex As Exception When NothingOnError
                Return Nothing
            End Try
        End Function

        Public Sub ExecuteQuery(ByVal Sql As String, Optional ByVal Flag1 As Boolean = False, Optional ByVal Flag2 As Integer = 0)
            Execute(Sql)
        End Sub

        Public Function GetDataScalar(ByVal Sql As String, Optional ByVal Flag1 As Boolean = False, Optional ByVal Flag2 As Boolean = False) As Object
            Dim V = Execute(Sql)
            If V Is DBNull.Value Then Return Nothing
            Return V
        End Function

        Private Function Columns(ByVal Table As String) As List(Of String)
            SyncLock _TableColumns
                If Not _TableColumns.ContainsKey(Table) Then
                    Dim L As New List(Of String)
                    For Each R As DataRow In Fill("SELECT column_name FROM information_schema.columns WHERE table_name = lower(@p0)", Nothing, Nothing, Table).Rows
                        L.Add(R(0).ToString)
                    Next
                    _TableColumns(Table) = L
                End If
                Return _TableColumns(Table)
            End SyncLock
        End Function

        ''' <summary>
        ''' Writes one row back to the table named by its DataTable, keyed by ID: an added row is
        ''' inserted (its new ID written back), a modified row updates its changed columns that the table
        ''' has, a deleted row is deleted. The row's changes are then accepted.
        ''' </summary>
        Public Sub SaveDatarow(ByVal Dr As DataRow, Optional ByVal Flag1 As Boolean = False, Optional ByVal Flag2 As Integer = 0, Optional ByVal Flag3 As String = "")
            Dim Table As String = Dr.Table.TableName
            Dim Names As New List(Of String), Values As New List(Of Object)
            Select Case Dr.RowState
                Case DataRowState.Deleted
                    Execute("DELETE FROM " & Table & " WHERE ID = @p0", Dr("ID", DataRowVersion.Original))
                Case DataRowState.Added
                    For Each C As String In Columns(Table)
                        If Not C.Equals("ID", StringComparison.OrdinalIgnoreCase) AndAlso Dr.Table.Columns.Contains(C) AndAlso Not IsDBNull(Dr(C)) Then
                            Names.Add(C) : Values.Add(Dr(C))
                        End If
                    Next
                    Dim Ps = Names.Select(Function(n, i) "@p" & i.ToString)
                    Dr("ID") = Execute("INSERT INTO " & Table & "(" & String.Join(",", Names) & ") VALUES (" & String.Join(",", Ps) & ") RETURNING ID", Values.ToArray)
                Case DataRowState.Modified
                    For Each C As String In Columns(Table)
                        If Dr.Table.Columns.Contains(C) AndAlso Not Equals(Dr(C, DataRowVersion.Original), Dr(C, DataRowVersion.Current)) Then
                            Names.Add(C) : Values.Add(Dr(C))
                        End If
                    Next
                    If Names.Count > 0 Then
                        Values.Add(Dr("ID", DataRowVersion.Original))
                        Execute("UPDATE " & Table & " SET " & String.Join(",", Names.Select(Function(n, i) n & " = @p" & i.ToString)) & " WHERE ID = @p" & Names.Count.ToString, Values.ToArray)
                    End If
            End Select
            If Dr.RowState <> DataRowState.Detached Then Dr.AcceptChanges()
        End Sub

        Public Function GetConfig(ByVal Key As String) As String
            Return If(Execute("SELECT VALEUR FROM POLY_CONFIG WHERE CLE = @p0", Key), "").ToString
        End Function

        Public Sub SaveConfig(ByVal Key As String, ByVal Value As String)
            Execute("INSERT INTO POLY_CONFIG(CLE, VALEUR) VALUES (@p0, @p1) ON CONFLICT (CLE) DO UPDATE SET VALEUR = EXCLUDED.VALEUR", Key, Value)
        End Sub

        Public Function IsNull(ByVal Value As Object, ByVal Replacement As Object) As Object
            If Value Is Nothing OrElse IsDBNull(Value) Then Return Replacement
            Return Value
        End Function
    End Class
End Namespace
