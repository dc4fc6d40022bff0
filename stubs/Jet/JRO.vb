' Stands in for JRO (Microsoft Jet and Replication Objects), which Mono does not have: CompactDatabase
' writes a compacted copy of the SQLite database (the stand-in's .mdb) with SQLite's VACUUM INTO.
Imports Mono.Data.Sqlite

Namespace Global.JRO

    Public Class JetEngineClass

        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal DestConnection As String)
            Dim sOrigine As String = System.Data.OleDb.JetSql.PercorsoFile(SourceConnection)
            If Not IO.File.Exists(sOrigine) Then Throw New IO.FileNotFoundException("Impossibile trovare il file '" & sOrigine & "'.", sOrigine)
            Using objConn As New SqliteConnection("Data Source=" & sOrigine & ";Version=3;Default Timeout=30")
                objConn.Open()
                Using objCmd As SqliteCommand = objConn.CreateCommand()
                    objCmd.CommandText = "VACUUM INTO '" & System.Data.OleDb.JetSql.PercorsoFile(DestConnection).Replace("'", "''") & "'"
                    objCmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

    End Class

End Namespace
