' Stands in for the Microsoft Jet 4.0 OLE DB provider's System.Data.OleDb.OleDbCommand and
' OleDbCommandBuilder, which Mono does not have: the Jet SQL is rewritten for SQLite (JetSql) and
' run through Mono.Data.Sqlite.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly Cmd As New SqliteCommand

        Public Property CommandText As String
        Public Property CommandType As CommandType = CommandType.Text
        Public Property CommandTimeout As Integer = 30
        Public Property Connection As OleDbConnection
        Public Property Transaction As OleDbTransaction

        Public Sub New()
        End Sub

        Public Sub New(ByVal sSql As String, ByVal objConnection As OleDbConnection)
            CommandText = sSql
            Connection = objConnection
        End Sub

        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteNonQuery() As Integer
            Return Prepara().ExecuteNonQuery()
        End Function

        ''' <summary>The SQLite command for the current text, connection, transaction and parameter values.</summary>
        Friend Function Prepara() As SqliteCommand
            Cmd.CommandText = JetSql.Traduci(CommandText)
            Cmd.Connection = Connection.Conn
            Cmd.Transaction = If(Transaction Is Nothing, Nothing, Transaction.Trans)
            ' Jet's 0 means no limit; here it is the wait on a locked file, so it is kept finite.
            Cmd.CommandTimeout = 30
            Cmd.Parameters.Clear()
            For Each p As SqliteParameter In Parameters
                Cmd.Parameters.Add(p)
                ' Yes/No values are stored as Jet does: -1 and 0.
                If TypeOf p.Value Is Boolean Then
                    p.DbType = DbType.Int32
                    p.Value = If(CBool(p.Value), -1, 0)
                End If
            Next
            Return Cmd
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Cmd.Dispose()
        End Sub
    End Class

    ''' <summary>Positional parameters for the "?" placeholders, as OLE DB binds them (names are ignored).</summary>
    Public Class OleDbParameterCollection
        Inherits List(Of SqliteParameter)

        Public Function AddWithValue(ByVal sNome As String, ByVal objValore As Object) As SqliteParameter
            Dim p As New SqliteParameter With {.Value = objValore}
            Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbCommandBuilder
        Private ReadOnly Adapter As OleDbDataAdapter

        Public Sub New(ByVal objAdapter As OleDbDataAdapter)
            Adapter = objAdapter
        End Sub

        ''' <summary>INSERT into the table read by the adapter's SELECT, with its columns less the autonumber.</summary>
        Public Function GetInsertCommand() As OleDbCommand
            Dim objSel As OleDbCommand = Adapter.SelectCommand
            Dim bApri As Boolean = objSel.Connection.State <> ConnectionState.Open
            Dim sTabella As String = ""
            Dim lstColonne As New List(Of DataRow)
            If bApri Then objSel.Connection.Open()
            Try
                Using r As SqliteDataReader = objSel.Prepara().ExecuteReader()
                    For Each row As DataRow In r.GetSchemaTable().Rows
                        sTabella = row("BaseTableName")
                        If Not CBool(row("IsAutoIncrement")) Then lstColonne.Add(row)
                    Next
                End Using
            Finally
                If bApri Then objSel.Connection.Close()
            End Try

            Dim objCmd As New OleDbCommand("INSERT INTO [" & sTabella & "] ([" & String.Join("], [", lstColonne.Select(Function(c) CStr(c("BaseColumnName")))) & "]) VALUES (" & String.Join(", ", lstColonne.Select(Function(c) "?")) & ")", objSel.Connection)
            For Each row As DataRow In lstColonne
                objCmd.Parameters.Add(New SqliteParameter With {.SourceColumn = row("ColumnName")})
            Next
            Return objCmd
        End Function
    End Class

End Namespace
