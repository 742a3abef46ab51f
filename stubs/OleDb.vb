' Stand-in for System.Data.OleDb with the Jet 4.0 provider, which this machine lacks (Mono's own
' OleDb throws NotImplementedException and there is no Jet engine). It has only the members that
' the program calls and hands the work to SQLite through Mono.Data.Sqlite. A type of the same full
' name compiled into the program takes precedence over System.Data's, so the callers stay as they
' are. The SQL they write is Jet's dialect; JetToSqlite turns it into SQLite's before it runs.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnectionStringBuilder
        Inherits System.Data.Common.DbConnectionStringBuilder

        Public Property Provider() As String
            Get
                Return Value("Provider")
            End Get
            Set(ByVal value As String)
                Me("Provider") = value
            End Set
        End Property

        Public Property DataSource() As String
            Get
                Return Value("Data Source")
            End Get
            Set(ByVal value As String)
                Me("Data Source") = value
            End Set
        End Property

        Private Function Value(ByVal keyword As String) As String
            Dim obj As Object = Nothing
            If TryGetValue(keyword, obj) Then Return obj.ToString
            Return ""
        End Function

    End Class

    ''' <summary>
    ''' Provider, Mode and the database password of the connection string have no SQLite
    ''' counterpart; Data Source is the database file.
    ''' </summary>
    Public Class OleDbConnection
        Implements IDisposable

        Private mcn As SqliteConnection

        Public Property ConnectionString() As String

        Public ReadOnly Property DataSource() As String
            Get
                Return New OleDbConnectionStringBuilder() With {.ConnectionString = ConnectionString}.DataSource
            End Get
        End Property

        Friend ReadOnly Property Connection() As SqliteConnection
            Get
                Return mcn
            End Get
        End Property

        Public Sub Open()
            Dim cb As New SqliteConnectionStringBuilder()
            cb.DataSource = DataSource
            mcn = New SqliteConnection(cb.ConnectionString)
            ' The cascading deletes of the schema need the foreign keys switched on. A file that
            ' is not a database fails here; it is left to fail at the caller's first statement
            ' (CheckMDB), where the program looks for that.
            Try
                mcn.Open()
                Using cmd As New SqliteCommand("PRAGMA foreign_keys = ON", mcn)
                    cmd.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
            End Try
        End Sub

        Public Sub Close()
            If mcn IsNot Nothing Then
                mcn.Dispose()
                mcn = Nothing
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(mcn.BeginTransaction())
        End Function

    End Class

    Public Class OleDbTransaction
        Implements IDisposable

        Friend ReadOnly Transaction As SqliteTransaction

        Friend Sub New(ByVal tx As SqliteTransaction)
            Transaction = tx
        End Sub

        Public Sub Commit()
            Transaction.Commit()
        End Sub

        Public Sub Rollback()
            Transaction.Rollback()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Transaction.Dispose()
        End Sub

    End Class

    ''' <summary>
    ''' OleDb binds the ? placeholders by position; the names given here are not used.
    ''' </summary>
    Public Class OleDbParameterCollection
        Inherits Global.System.Collections.Generic.List(Of Object)

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Add(value)
        End Sub

    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private mcn As OleDbConnection

        Public Property CommandText() As String
        Public Property Transaction() As OleDbTransaction
        Public ReadOnly Property Parameters() As New OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection, Optional ByVal transaction As OleDbTransaction = Nothing)
            CommandText = cmdText
            mcn = connection
            Me.Transaction = transaction
        End Sub

        Private Function CreateSqliteCommand() As SqliteCommand
            Dim cmd As New SqliteCommand(JetToSqlite(CommandText), mcn.Connection)
            If Transaction IsNot Nothing Then cmd.Transaction = Transaction.Transaction
            For i As Integer = 0 To Parameters.Count - 1
                Dim value As Object = Parameters(i)
                ' Jet's True is -1, the value the given SQL compares flags with.
                If TypeOf value Is Boolean Then value = If(CBool(value), -1, 0)
                cmd.Parameters.Add(New SqliteParameter("@p" & i, If(value, DBNull.Value)))
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = CreateSqliteCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As SqliteCommand = CreateSqliteCommand()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim cmd As SqliteCommand = CreateSqliteCommand()
            Return New OleDbDataReader(cmd.ExecuteReader(), cmd)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>
        ''' Jet's dialect into SQLite's, outside string literals and [bracketed] names only:
        ''' #date# literals become text, True/False become Jet's -1/0, Left(x, n) and Left$(x, n)
        ''' become substr(x, 1, n), and the ? placeholders become @p0, @p1 … in order.
        ''' </summary>
        Friend Shared Function JetToSqlite(ByVal sql As String) As String
            Dim sb As New Text.StringBuilder()
            ' One entry per open parenthesis: True while it is a Left( whose comma is still ahead.
            Dim parens As New Stack(Of Boolean)
            Dim blnLeft As Boolean
            Dim intParam As Integer
            Dim i As Integer = 0
            Do While i < sql.Length
                Dim c As Char = sql(i)
                Dim j As Integer = i + 1
                If c = "'"c Then
                    ' A doubled quote stays inside the literal.
                    Do While j < sql.Length AndAlso (sql(j) <> "'"c OrElse (j + 1 < sql.Length AndAlso sql(j + 1) = "'"c))
                        If sql(j) = "'"c Then j += 1
                        j += 1
                    Loop
                    j = Math.Min(j + 1, sql.Length)
                    sb.Append(sql, i, j - i)
                ElseIf c = "["c Then
                    j = sql.IndexOf("]"c, i) + 1
                    sb.Append(sql, i, j - i)
                ElseIf c = "#"c Then
                    j = sql.IndexOf("#"c, j) + 1
                    sb.Append("'").Append(sql, i + 1, j - i - 2).Append("'")
                ElseIf c = "?"c Then
                    sb.Append("@p").Append(intParam)
                    intParam += 1
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Do While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c)
                        j += 1
                    Loop
                    Dim word As String = sql.Substring(i, j - i)
                    Dim k As Integer = j
                    If word.ToUpperInvariant() = "LEFT" AndAlso k < sql.Length AndAlso sql(k) = "$"c Then k += 1
                    Do While k < sql.Length AndAlso sql(k) = " "c
                        k += 1
                    Loop
                    Select Case word.ToUpperInvariant()
                        Case "TRUE"
                            sb.Append("-1")
                        Case "FALSE"
                            sb.Append("0")
                        Case "LEFT"
                            If k < sql.Length AndAlso sql(k) = "("c Then
                                sb.Append("substr")
                                blnLeft = True
                                j = k
                            Else
                                sb.Append(word)
                            End If
                        Case Else
                            sb.Append(word)
                    End Select
                ElseIf c = "("c Then
                    parens.Push(blnLeft)
                    blnLeft = False
                    sb.Append(c)
                ElseIf c = ")"c AndAlso parens.Count > 0 Then
                    parens.Pop()
                    sb.Append(c)
                ElseIf c = ","c AndAlso parens.Count > 0 AndAlso parens.Peek() Then
                    parens.Pop()
                    parens.Push(False)
                    sb.Append(", 1,")
                Else
                    sb.Append(c)
                End If
                i = j
            Loop
            Return sb.ToString()
        End Function

    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly mdr As SqliteDataReader
        Private ReadOnly mcmd As SqliteCommand

        Friend Sub New(ByVal dr As SqliteDataReader, ByVal cmd As SqliteCommand)
            mdr = dr
            mcmd = cmd
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mdr(name)
            End Get
        End Property

        Public Function Read() As Boolean
            Return mdr.Read()
        End Function

        Public Sub Close()
            mdr.Close()
            mcmd.Dispose()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

    End Class

End Namespace
