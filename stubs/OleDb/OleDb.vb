' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0), which exists only on Windows.
' It is compiled into the program on other systems in place of System.Data.OleDb, hands the work
' to SQLite through Mono.Data.Sqlite, and reads the program's Jet SQL as Jet does. Only the
' members that the program calls are here.

Imports System.Data
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Private ReadOnly _sDataSource As String = ""
        Friend Connection As SqliteConnection

        ''' <summary>
        ''' Only Data Source is read; its backslashes are folder separators.
        ''' </summary>
        Public Sub New(ByVal connectionString As String)
            For Each sPart As String In connectionString.Split(";"c)
                If sPart.Trim.StartsWith("Data Source=", StringComparison.OrdinalIgnoreCase) Then
                    _sDataSource = sPart.Substring(sPart.IndexOf("="c) + 1).Trim.Replace("\"c, IO.Path.DirectorySeparatorChar)
                End If
            Next
        End Sub

        ''' <summary>
        ''' A data file that is not there is refused, not created, and so is a second Open.
        ''' </summary>
        Public Sub Open()
            If Connection IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Connection = New SqliteConnection("Data Source=" & _sDataSource & ";FailIfMissing=True")
            Connection.Open()
        End Sub

        Public Sub Close()
            If Connection IsNot Nothing Then
                Connection.Close()
                Connection = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Makes a SQLite command from Jet SQL; the values are bound to its ? placeholders in order.
        ''' </summary>
        Friend Function CreateCommand(ByVal sJetSQL As String, ByVal oValues As List(Of Object)) As SqliteCommand
            Dim oCmd As New SqliteCommand(ToSqlite(sJetSQL), Connection)
            For Each oValue As Object In oValues
                oCmd.Parameters.Add(New SqliteParameter With {.Value = oValue})
            Next
            Return oCmd
        End Function

        ''' <summary>
        ''' Rewrites what SQLite reads otherwise than Jet: UPDATE ... INNER JOIN, table-qualified SET
        ''' targets, and a WHERE whose whole condition is one text column. String literals are set
        ''' aside first, so nothing inside them is touched.
        ''' </summary>
        Friend Shared Function ToSqlite(ByVal sSQL As String) As String
            Dim colLiterals As New List(Of String)
            sSQL = Regex.Replace(sSQL, "'(?:[^']|'')*'", Function(m As Match)
                                                             colLiterals.Add(m.Value)
                                                             Return ChrW(1) & (colLiterals.Count - 1) & ChrW(2)
                                                         End Function)
            Dim oJoin As Match = Regex.Match(sSQL, "^\s*UPDATE\s+(\w+)\s+INNER\s+JOIN\s+(\w+)\s+ON\s+(.*?)\s+SET\s+(.*?);?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If oJoin.Success Then
                sSQL = "UPDATE " & oJoin.Groups(1).Value & " SET " & oJoin.Groups(4).Value & " FROM " & oJoin.Groups(2).Value & " WHERE " & oJoin.Groups(3).Value
            End If
            If Regex.IsMatch(sSQL, "^\s*UPDATE\b", RegexOptions.IgnoreCase) Then
                sSQL = Regex.Replace(sSQL, "(\bSET\s+|,\s*)\w+\.(\w+\s*=)", "$1$2", RegexOptions.IgnoreCase)
            End If
            sSQL = Regex.Replace(sSQL, "\bWHERE\s+(\w+)\s*(?=\bORDER\s+BY\b|;|$)", "WHERE $1 <> '' ", RegexOptions.IgnoreCase)
            Return Regex.Replace(sSQL, ChrW(1) & "(\d+)" & ChrW(2), Function(m As Match) colLiterals(CInt(m.Groups(1).Value)))
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        ''' <summary>
        ''' Jet binds by position, so the name is not used.
        ''' </summary>
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable
        Private ReadOnly _sSQL As String
        Private ReadOnly _oConn As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            _sSQL = cmdText
            _oConn = connection
        End Sub

        ''' <summary>
        ''' The SQLite command for this statement and its values.
        ''' </summary>
        Friend Function ToSqliteCommand() As SqliteCommand
            Return _oConn.CreateCommand(_sSQL, Parameters.Values)
        End Function

        ''' <summary>
        ''' Runs any statement on the open connection, INSERT, UPDATE and DELETE included, and gives
        ''' its rows already read, so no statement is left pending.
        ''' </summary>
        Public Function ExecuteReader() As DbDataReader
            Dim oTable As New DataTable
            Using oCmd As SqliteCommand = ToSqliteCommand()
                Using oReader As SqliteDataReader = oCmd.ExecuteReader()
                    oTable.Load(oReader)
                End Using
            End Using
            Return oTable.CreateDataReader()
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using oCmd As SqliteCommand = ToSqliteCommand()
                Return oCmd.ExecuteNonQuery()
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable
        Private ReadOnly _oConn As OleDbConnection
        Public ReadOnly Property SelectCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            _oConn = selectConnection
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ''' <summary>
        ''' Opens and closes a closed connection itself and leaves an open one open. The program
        ''' also reads through its connection from a second thread, so one read runs at a time.
        ''' </summary>
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            SyncLock _oConn
                Dim bClosed As Boolean = _oConn.Connection Is Nothing
                If bClosed Then _oConn.Open()
                Try
                    Using oCmd As SqliteCommand = SelectCommand.ToSqliteCommand()
                        Using oAdapter As New SqliteDataAdapter(oCmd)
                            Return oAdapter.Fill(dataSet, srcTable)
                        End Using
                    End Using
                Finally
                    If bClosed Then _oConn.Close()
                End Try
            End SyncLock
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
