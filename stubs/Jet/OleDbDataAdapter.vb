' Stands in for the Microsoft Jet 4.0 OLE DB provider's System.Data.OleDb.OleDbDataAdapter, which
' Mono does not have: results are read from SQLite through Mono.Data.Sqlite and named as Jet names
' them ("Table.Column" where a result has two columns of one name).
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand
        Public Property InsertCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal objSelect As OleDbCommand)
            SelectCommand = objSelect
        End Sub

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            If Not dataSet.Tables.Contains("Table") Then dataSet.Tables.Add("Table")
            Return Fill(dataSet.Tables("Table"))
        End Function

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim objConn As OleDbConnection = SelectCommand.Connection
            Dim bApri As Boolean = objConn.State <> ConnectionState.Open
            Dim nRighe As Integer = 0
            If bApri Then objConn.Open()
            Try
                Using r As SqliteDataReader = SelectCommand.Prepara().ExecuteReader()
                    Dim objSchema As DataTable = Nothing
                    Dim colonne(r.FieldCount - 1) As DataColumn
                    Dim nomi As New List(Of String)
                    Dim conAlias As HashSet(Of Integer) = JetSql.ColonneConAlias(SelectCommand.CommandText, r.FieldCount)
                    For i As Integer = 0 To r.FieldCount - 1
                        Dim sNome As String = r.GetName(i)
                        Dim nUguali As Integer = 0
                        For j As Integer = 0 To r.FieldCount - 1
                            If String.Equals(r.GetName(j), sNome, StringComparison.OrdinalIgnoreCase) Then nUguali += 1
                        Next
                        ' A name given with AS stays as it is; only the others become "Table.Column".
                        If nUguali > 1 AndAlso Not conAlias.Contains(i) Then
                            If objSchema Is Nothing Then objSchema = r.GetSchemaTable()
                            sNome = objSchema.Rows(i)("BaseTableName") & "." & sNome
                        End If
                        Dim sUnico As String = sNome
                        Dim k As Integer = 0
                        While nomi.Contains(sUnico.ToUpperInvariant())
                            k += 1
                            sUnico = sNome & k
                        End While
                        nomi.Add(sUnico.ToUpperInvariant())
                        If dataTable.Columns.Contains(sUnico) Then
                            colonne(i) = dataTable.Columns(sUnico)
                        Else
                            colonne(i) = dataTable.Columns.Add(sUnico, r.GetFieldType(i))
                        End If
                    Next
                    While r.Read()
                        Dim objRiga As DataRow = dataTable.NewRow()
                        For i As Integer = 0 To r.FieldCount - 1
                            objRiga(colonne(i)) = r.GetValue(i)
                        Next
                        dataTable.Rows.Add(objRiga)
                        objRiga.AcceptChanges()
                        nRighe += 1
                    End While
                End Using
            Finally
                If bApri Then objConn.Close()
            End Try
            Return nRighe
        End Function

        ''' <summary>Sends the added rows of the "Table" table through InsertCommand.</summary>
        Public Function Update(ByVal dataSet As DataSet) As Integer
            Dim objConn As OleDbConnection = InsertCommand.Connection
            Dim bApri As Boolean = objConn.State <> ConnectionState.Open
            Dim nRighe As Integer = 0
            If bApri Then objConn.Open()
            Try
                For Each objRiga As DataRow In dataSet.Tables("Table").Rows
                    ' Only rows in the Added state are sent. Modified and deleted rows are left as
                    ' they are, and UpdateCommand and DeleteCommand do not exist here. The real
                    ' OleDbDataAdapter sends those rows through its update and delete commands.
                    If objRiga.RowState = DataRowState.Added Then
                        For Each p As SqliteParameter In InsertCommand.Parameters
                            p.Value = objRiga(p.SourceColumn)
                        Next
                        nRighe += InsertCommand.ExecuteNonQuery()
                        objRiga.AcceptChanges()
                    End If
                Next
            Finally
                If bApri Then objConn.Close()
            End Try
            Return nRighe
        End Function
    End Class

End Namespace
