' Stand-in for ADODB (COM, with the Jet engine), which is not to be had here: a connection to the
' SQLite file named by "Data Source=" in the Jet connection string, through Mono.Data.Sqlite.
Imports System.Runtime.InteropServices
Imports Mono.Data.Sqlite

Namespace ADODB

    Friend Module Errori
        Public Const E_FAIL As Integer = &H80004005
        Public Const DB_E_CONCURRENCYVIOLATION As Integer = &H80040E38
        Public Const DB_E_DELETEDROW As Integer = &H80040E23
        Public Const adErrNoCurrentRecord As Integer = &H800A0BCD

        Public Function Errore(ByVal Messaggio As String, Optional ByVal Codice As Integer = E_FAIL) As COMException
            Return New COMException(Messaggio, Codice)
        End Function
    End Module

    Public Class Connection

        Friend Db As SqliteConnection
        Private mTrans As SqliteTransaction
        ''' <summary>
        ''' This stub keeps the value but never reads it, while in ADO it decides where recordset
        ''' cursors open.
        ''' </summary>
        Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(FunzioneYear))
            SqliteFunction.RegisterFunction(GetType(FunzioneCDate))
            SqliteFunction.RegisterFunction(GetType(FunzioneCStr))
            SqliteFunction.RegisterFunction(GetType(FunzioneIsNull))
        End Sub

        Public ReadOnly Property State As ObjectStateEnum
            Get
                Return If(Db Is Nothing, ObjectStateEnum.adStateClosed, ObjectStateEnum.adStateOpen)
            End Get
        End Property

        ''' <summary>
        ''' This stub ignores UserID, Password and Options, while ADO's Open hands them to the
        ''' provider.
        ''' </summary>
        Public Sub Open(ByVal ConnectionString As String, Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
            Dim m = Text.RegularExpressions.Regex.Match(ConnectionString, "Data Source=([^;]*)", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim file As String = m.Groups(1).Value.Trim().Replace("\", "/")
            If file = "" OrElse Not IO.File.Exists(file) Then Throw Errore("Impossibile trovare il file '" & file & "'.")
            Dim c As New SqliteConnection("Data Source=" & file & ";Version=3;Default Timeout=60")
            Try
                c.Open()
                ' A second program on the same file waits for the other's transaction.
                Using cmd As SqliteCommand = c.CreateCommand()
                    cmd.CommandText = "PRAGMA busy_timeout = 60000; SELECT COUNT(*) FROM sqlite_master"
                    cmd.ExecuteScalar()
                End Using
            Catch ex As Exception
                c.Dispose()
                Throw Errore("Formato di database non riconosciuto: '" & file & "'. " & ex.Message)
            End Try
            Db = c
        End Sub

        Public Sub Close()
            If Db Is Nothing Then Exit Sub
            RollbackTrans()
            Db.Dispose()
            Db = Nothing
        End Sub

        ''' <summary>
        ''' Unlike ADO's Execute, this one returns no recordset and takes no RecordsAffected or
        ''' Options argument.
        ''' </summary>
        Public Sub Execute(ByVal CommandText As String)
            Using cmd As SqliteCommand = Comando(CommandText, Nothing)
                Try
                    cmd.ExecuteNonQuery()
                Catch ex As SqliteException
                    Throw Errore(ex.Message)
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' ADO's BeginTrans returns the nesting level of the new transaction, but this stub returns
        ''' nothing.
        ''' </summary>
        Public Sub BeginTrans()
            mTrans = Db.BeginTransaction()
        End Sub

        Public Sub CommitTrans()
            If mTrans Is Nothing Then Exit Sub
            mTrans.Commit()
            mTrans = Nothing
        End Sub

        Public Sub RollbackTrans()
            If mTrans Is Nothing Then Exit Sub
            mTrans.Rollback()
            mTrans = Nothing
        End Sub

        Friend Function Comando(ByVal sql As String, ByVal Valori As IEnumerable) As SqliteCommand
            If Db Is Nothing Then Throw Errore("La connessione è chiusa.")
            Dim cmd As SqliteCommand = Db.CreateCommand()
            ' ISNULL is a keyword of SQLite: Jet's function ISNULL(x) goes by another name.
            cmd.CommandText = Text.RegularExpressions.Regex.Replace(sql, "\bISNULL\s*\(", "JET_ISNULL(", Text.RegularExpressions.RegexOptions.IgnoreCase)
            cmd.Transaction = mTrans
            If Valori IsNot Nothing Then
                For Each v As Object In Valori
                    cmd.Parameters.Add(New SqliteParameter With {.Value = If(v, DBNull.Value)})
                Next
            End If
            Return cmd
        End Function

    End Class

    Public Class ConnectionClass
        Inherits Connection
    End Class

End Namespace
