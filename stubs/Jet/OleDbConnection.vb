' Stands in for the Microsoft Jet 4.0 OLE DB provider (System.Data.OleDb.OleDbConnection and
' OleDbTransaction), which Mono does not have: the work is handed to SQLite through Mono.Data.Sqlite,
' so the program's .mdb files are SQLite databases.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String
        Friend Conn As SqliteConnection

        Public ReadOnly Property State As ConnectionState
            Get
                If Conn Is Nothing Then Return ConnectionState.Closed
                Return Conn.State
            End Get
        End Property

        Public Sub Open()
            ' Like Jet, never creates the file: opening a missing database fails.
            Dim sFile As String = JetSql.PercorsoFile(ConnectionString)
            If Not IO.File.Exists(sFile) Then Throw New IO.FileNotFoundException("Impossibile trovare il file '" & sFile & "'.", sFile)
            ' Default Timeout: waits (seconds) while another connection holds the file locked.
            Conn = New SqliteConnection("Data Source=" & sFile & ";Version=3;Default Timeout=30")
            Conn.Open()
        End Sub

        Public Sub Close()
            If Conn IsNot Nothing Then Conn.Dispose()
            Conn = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction With {.Trans = Conn.BeginTransaction()}
        End Function
    End Class

    Public Class OleDbTransaction
        Friend Trans As SqliteTransaction

        Public Sub Commit()
            Trans.Commit()
        End Sub

        Public Sub Rollback()
            Trans.Rollback()
        End Sub
    End Class

End Namespace
