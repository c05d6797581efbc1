' Replacement for System.Data.OleDb that hands the work on to SQLite through Mono.Data.Sqlite.
' Mono has the OleDb types but leaves them unimplemented ("OleDb is not implemented."), so the
' program could not reach TEMP.mdb. TEMP.mdb is now an SQLite file (built from src/TEMP.sql), and
' these classes, compiled into the program, take the place of System.Data.dll's types of the same
' names. Only the members the program calls are here.
'
' The program's SQL is written for Access. Before it runs, OleDbCommand makes these changes:
'   DELETE * FROM t   becomes DELETE FROM t (SQLite has no "*" there).
'   "text"            becomes 'text' (Access reads double quotes as text, SQLite as a name).
' and every connection gets the Access functions SQLite lacks: FIRST(x), the value of the first
' row of a group, and Val(x), the number at the start of a text. SQLite has iif, Min, Sum and
' [bracketed] names itself.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' A connection to the database file named by "Data Source=" in the connection string, which
    ''' CDB.m_GetDataConnectionString builds. The provider and other keys are ignored.
    ''' </summary>
    Public Class OleDbConnection
        Implements IDisposable

        Private ReadOnly mstr_ConnectionString As String
        Private msql_Connection As SqliteConnection

        Shared Sub New()
            ' Functions are bound to each SQLite connection when it opens, so they are registered
            ' before the first one does.
            SqliteFunction.RegisterFunction(GetType(AccessFirstFunction))
            SqliteFunction.RegisterFunction(GetType(AccessValFunction))
        End Sub

        Public Sub New(ByVal connectionString As String)
            mstr_ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If msql_Connection Is Nothing Then
                    Return ConnectionState.Closed
                End If
                Return msql_Connection.State
            End Get
        End Property

        ''' <summary>
        ''' Opens the file. A missing file is an error, as in Access, rather than a new empty
        ''' database.
        ''' </summary>
        Public Sub Open()
            If State = ConnectionState.Open Then
                Throw New InvalidOperationException("The connection is already open.")
            End If

            Dim parts As New Common.DbConnectionStringBuilder()
            parts.ConnectionString = mstr_ConnectionString
            Dim dataSource As Object = Nothing
            parts.TryGetValue("Data Source", dataSource)
            Dim path As String = Convert.ToString(dataSource)
            If path = "" OrElse Not Global.System.IO.File.Exists(path) Then
                Throw New OleDbException("Could not find file '" & path & "'.", Nothing)
            End If

            Dim sqliteParts As New SqliteConnectionStringBuilder()
            sqliteParts.DataSource = path
            Dim connection As New SqliteConnection(sqliteParts.ToString())
            Try
                connection.Open()
            Catch ex As SqliteException
                connection.Dispose()
                Throw New OleDbException(ex.Message, ex)
            End Try
            msql_Connection = connection
        End Sub

        Public Sub Close()
            If msql_Connection IsNot Nothing Then
                msql_Connection.Dispose()
                msql_Connection = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Try
                Return New OleDbTransaction(OpenConnection().BeginTransaction())
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' The SQLite connection, for the commands. Like OleDb, refuses a connection that is not
        ''' open.
        ''' </summary>
        Friend Function OpenConnection() As SqliteConnection
            If State <> ConnectionState.Open Then
                Throw New InvalidOperationException("The connection is not open.")
            End If
            Return msql_Connection
        End Function
    End Class

    Public Class OleDbTransaction
        Friend ReadOnly SqliteTransaction As SqliteTransaction

        Friend Sub New(ByVal transaction As SqliteTransaction)
            SqliteTransaction = transaction
        End Sub

        Public Sub Commit()
            Try
                SqliteTransaction.Commit()
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub
    End Class

    ''' <summary>
    ''' One Access SQL statement. Parameters fill the "?" marks by position; their names are not
    ''' used, as in OleDb.
    ''' </summary>
    Public Class OleDbCommand
        Private ReadOnly mstr_CommandText As String
        Private ReadOnly mcon_Connection As OleDbConnection
        Private ReadOnly mcol_Parameters As New OleDbParameterCollection()

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            mstr_CommandText = cmdText
            mcon_Connection = connection
        End Sub

        Public Property Transaction As OleDbTransaction

        Public ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return mcol_Parameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = MakeCommand()
                Try
                    Return command.ExecuteNonQuery()
                Catch ex As SqliteException
                    Throw New OleDbException(ex.Message, ex)
                End Try
            End Using
        End Function

        ''' <summary>
        ''' Runs the query and reads all its rows at once, so no SQLite statement stays open while
        ''' the program works through them. The program leaves some readers open, which would
        ''' otherwise keep the file locked against the next DELETE or INSERT.
        ''' </summary>
        Public Function ExecuteReader() As OleDbDataReader
            Using command As SqliteCommand = MakeCommand()
                Try
                    Using reader As SqliteDataReader = command.ExecuteReader()
                        Return New OleDbDataReader(reader)
                    End Using
                Catch ex As SqliteException
                    Throw New OleDbException(ex.Message, ex)
                End Try
            End Using
        End Function

        Private Function MakeCommand() As SqliteCommand
            If mcon_Connection Is Nothing Then
                Throw New InvalidOperationException("The command has no connection.")
            End If
            Dim command As New SqliteCommand(ToSqliteSql(mstr_CommandText), mcon_Connection.OpenConnection())
            If Transaction IsNot Nothing Then
                command.Transaction = Transaction.SqliteTransaction
            End If
            For Each parameter As OleDbParameter In mcol_Parameters.Items
                ' A parameter without a name fills the next "?".
                Dim sqliteParameter As New SqliteParameter()
                sqliteParameter.Value = parameter.Value
                command.Parameters.Add(sqliteParameter)
            Next
            Return command
        End Function

        ''' <summary>
        ''' Rewrites what SQLite reads differently from Access. Text in single quotes and names in
        ''' brackets are copied unchanged.
        ''' </summary>
        Friend Shared Function ToSqliteSql(ByVal accessSql As String) As String
            Dim sql As String = Regex.Replace(accessSql, "^\s*DELETE\s+\*\s*FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
            Dim result As New StringBuilder()
            Dim i As Integer = 0
            While i < sql.Length
                Select Case sql(i)
                    Case "'"c
                        Dim endAt As Integer = QuoteEnd(sql, i, "'"c)
                        result.Append(sql, i, endAt - i + 1)
                        i = endAt + 1
                    Case "["c
                        Dim endAt As Integer = sql.IndexOf("]"c, i)
                        If endAt < 0 Then endAt = sql.Length - 1
                        result.Append(sql, i, endAt - i + 1)
                        i = endAt + 1
                    Case """"c
                        ' "" inside the quotes stands for one double quote.
                        Dim endAt As Integer = QuoteEnd(sql, i, """"c)
                        Dim text As String = sql.Substring(i + 1, Math.Max(endAt - i - 1, 0)).Replace("""""", """")
                        result.Append("'").Append(text.Replace("'", "''")).Append("'")
                        i = endAt + 1
                    Case Else
                        result.Append(sql(i))
                        i += 1
                End Select
            End While
            Return result.ToString()
        End Function

        ''' <summary>
        ''' Index of the quote that closes the text opened at start, skipping doubled quotes; the
        ''' last index when it is never closed.
        ''' </summary>
        Private Shared Function QuoteEnd(ByVal sql As String, ByVal start As Integer, ByVal quote As Char) As Integer
            Dim i As Integer = start + 1
            While i < sql.Length
                If sql(i) = quote Then
                    If i + 1 < sql.Length AndAlso sql(i + 1) = quote Then
                        i += 2
                        Continue While
                    End If
                    Return i
                End If
                i += 1
            End While
            Return sql.Length - 1
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Items As New List(Of OleDbParameter)()

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Dim parameter As New OleDbParameter(value)
            Items.Add(parameter)
            Return parameter
        End Function
    End Class

    Public Class OleDbParameter
        Public Sub New(ByVal value As Object)
            Me.Value = value
        End Sub

        Public Property Value As Object
    End Class

    ''' <summary>
    ''' The rows of one query, read forward with Read. Text columns come back as String and NULL as
    ''' DBNull, as from Access; numbers worked out by the query (Sum) come back as Double.
    ''' </summary>
    Public Class OleDbDataReader
        Private ReadOnly mstr_Names As String()
        Private ReadOnly mlst_Rows As New List(Of Object())()
        Private mint_Row As Integer = -1
        Private mbln_Closed As Boolean

        Friend Sub New(ByVal reader As SqliteDataReader)
            ReDim mstr_Names(reader.FieldCount - 1)
            For i As Integer = 0 To reader.FieldCount - 1
                mstr_Names(i) = reader.GetName(i)
            Next
            While reader.Read()
                Dim values(reader.FieldCount - 1) As Object
                For i As Integer = 0 To reader.FieldCount - 1
                    values(i) = reader.GetValue(i)
                    If TypeOf values(i) Is Long OrElse TypeOf values(i) Is Integer Then
                        values(i) = Convert.ToDouble(values(i))
                    End If
                Next
                mlst_Rows.Add(values)
            End While
        End Sub

        Public Function Read() As Boolean
            CheckOpen("Read")
            If mint_Row < mlst_Rows.Count Then
                mint_Row += 1
            End If
            Return mint_Row < mlst_Rows.Count
        End Function

        ''' <summary>
        ''' Whether the query returned any row, also after the last row has been read.
        ''' </summary>
        Public ReadOnly Property HasRows As Boolean
            Get
                CheckOpen("HasRows")
                Return mlst_Rows.Count > 0
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                CheckOpen("Item")
                If mint_Row < 0 OrElse mint_Row >= mlst_Rows.Count Then
                    Throw New InvalidOperationException("No data exists for the row/column.")
                End If
                If index < 0 OrElse index >= mstr_Names.Length Then
                    Throw New IndexOutOfRangeException(index.ToString())
                End If
                Return mlst_Rows(mint_Row)(index)
            End Get
        End Property

        ''' <summary>
        ''' The column of that name. As in .NET's OleDb, an exact match comes first, then one that
        ''' ignores case, full/half width and kana type, so "部屋名(部屋略称)" finds "部屋名（部屋略称）".
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                CheckOpen("Item")
                Dim index As Integer = Array.IndexOf(mstr_Names, name)
                If index < 0 Then
                    Dim compare As CompareInfo = CultureInfo.CurrentCulture.CompareInfo
                    Dim options As CompareOptions = CompareOptions.IgnoreCase Or CompareOptions.IgnoreWidth Or CompareOptions.IgnoreKanaType
                    index = Array.FindIndex(mstr_Names, Function(n As String) compare.Compare(n, name, options) = 0)
                End If
                If index < 0 Then
                    Throw New IndexOutOfRangeException(name)
                End If
                Return Item(index)
            End Get
        End Property

        Public Sub Close()
            mbln_Closed = True
        End Sub

        Private Sub CheckOpen(ByVal member As String)
            If mbln_Closed Then
                Throw New InvalidOperationException("Invalid attempt to call " & member & " when reader is closed.")
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Thrown where SQLite refuses a statement or the file cannot be opened. Errors holds one
    ''' entry with the same message, for CDB.ErrorSqlException.
    ''' </summary>
    Public NotInheritable Class OleDbException
        Inherits Runtime.InteropServices.ExternalException

        Private ReadOnly mcol_Errors As OleDbErrorCollection

        Friend Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
            mcol_Errors = New OleDbErrorCollection(New OleDbError(message, "SQLite"))
        End Sub

        Public ReadOnly Property Errors As OleDbErrorCollection
            Get
                Return mcol_Errors
            End Get
        End Property
    End Class

    Public NotInheritable Class OleDbErrorCollection
        Private ReadOnly mlst_Errors As New List(Of OleDbError)()

        Friend Sub New(ByVal oneError As OleDbError)
            mlst_Errors.Add(oneError)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mlst_Errors.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As OleDbError
            Get
                Return mlst_Errors(index)
            End Get
        End Property
    End Class

    Public NotInheritable Class OleDbError
        Friend Sub New(ByVal message As String, ByVal source As String)
            Me.Message = message
            Me.Source = source
        End Sub

        Public ReadOnly Property Message As String
        Public ReadOnly Property Source As String
    End Class

    ''' <summary>
    ''' Access's FIRST: the value of the first row of the group, NULL included.
    ''' </summary>
    <SqliteFunction(Name:="FIRST", Arguments:=1, FuncType:=FunctionType.Aggregate)>
    Friend Class AccessFirstFunction
        Inherits SqliteFunction

        Public Overrides Sub [Step](ByVal args() As Object, ByVal stepNumber As Integer, ByRef contextData As Object)
            If stepNumber = 1 Then
                contextData = args(0)
            End If
        End Sub

        Public Overrides Function Final(ByVal contextData As Object) As Object
            If contextData Is Nothing Then
                Return DBNull.Value
            End If
            Return contextData
        End Function
    End Class

    ''' <summary>
    ''' Access's Val: the number at the start of a text, skipping blanks, tabs and line feeds, and
    ''' 0 when there is none. "12A" gives 12, " 1 2.5" gives 12.5, "1E2" gives 100, "A1" and NULL
    ''' give 0.
    ''' </summary>
    <SqliteFunction(Name:="Val", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class AccessValFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return ParseVal(Convert.ToString(args(0), CultureInfo.InvariantCulture))
        End Function

        Friend Shared Function ParseVal(ByVal text As String) As Double
            Dim digits As String = text.Replace(" ", "").Replace(ControlChars.Tab, "").Replace(ControlChars.Lf, "")
            Dim number As Match = Regex.Match(digits, "^[+-]?([0-9]+\.?[0-9]*|\.[0-9]+)([ED][+-]?[0-9]+)?", RegexOptions.IgnoreCase)
            Dim result As Double = 0
            If number.Success Then
                Double.TryParse(number.Value.Replace("D", "E").Replace("d", "E"), NumberStyles.Float, CultureInfo.InvariantCulture, result)
            End If
            Return result
        End Function
    End Class

End Namespace
