' Reads and writes Jet .mdb databases over OLE DB, either filling a caller's DataTable or running
' statements, and each failure is logged through RegistraErrore and then rethrown. The Query_*
' methods all share one OleDbConnection: each points it at a file, opens it, and closes it again
' before returning, so their calls must not overlap. The target file comes from GetLocazioneDB
' plus either GetNomeDBregistro or a name built from sPosEnpapi and rifTipoRAI, or else from a
' fixed template path or a path the caller passes in. OpenDBConnection instead gives the caller an
' open connection of its own, which the Connection_* methods and CopyData use without opening or
' closing it.
Imports System.Data.OleDb

Public Class ManageDB

    ''' <summary>
    ''' Shared by every Query_* method. An OleDbConnection's ConnectionString cannot be changed
    ''' while it is open, so each method closes it on success, in Catch and in Finally; otherwise
    ''' the next call could not switch files.
    ''' </summary>
    Private Shared MyConn As New System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Loop counter for the open-retry loops. Being Shared, it is reused by each of them rather
    ''' than being local to one call.
    ''' </summary>
    Private Shared iTentativi As Integer
    ''' <summary>
    ''' With 3 attempts and the 1000 ms wait below, a file that stays locked delays the caller about
    ''' 3 seconds before the "in use" warning appears.
    ''' </summary>
    Private Shared iMaxTentativi As Integer = 3
    Private Shared iTempoAttesa As Integer = 1000

    ''' <summary>
    ''' Reads from Template\dbGarbetroBase.mdb under the application path, with no open retry. Fill
    ''' appends rows to the table the caller passes in. The result is True on success; any failure
    ''' is logged and rethrown, so False is never returned.
    ''' </summary>
    Public Shared Function Query_Select_Template(ByVal sSql As String, ByRef MyDT As DataTable) As Boolean

        Dim MyCom As New System.Data.OleDb.OleDbCommand
        Dim MyDA As New System.Data.OleDb.OleDbDataAdapter


        Try

            MyConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Mode=Share Deny None;Data Source=" & GetApplicationPath() & "Template\dbGarbetroBase.mdb;Persist Security Info=True;Jet OLEDB:Database Password=<DB_PASSWORD>"

            MyCom.CommandType = CommandType.Text
            MyCom.CommandText = sSql
            ' A timeout of 0 lets the command wait with no time limit.
            MyCom.CommandTimeout = 0
            MyCom.Connection = MyConn

            MyCom.Connection.Open()
            MyDA.SelectCommand = MyCom
            MyDA.Fill(MyDT)
            MyConn.Close()

            Query_Select_Template = True

        Catch ex As Exception
            If Not (MyConn.State = ConnectionState.Closed) Then
                MyConn.Close()
            End If

            ' Inside a Catch, VB fills the Err object from the caught exception, so Number and
            ' Description describe ex; the SQL is appended so the log shows which query failed.
            RegistraErrore(rifCodAzienda, "ManageDB", "Query_Select_Template", [Err].Number, [Err].Description + " - " + sSql)

            Throw ex

        Finally
            If Not (MyConn.State = ConnectionState.Closed) Then
                MyConn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same as Query_Select_Template, but the file is chosen by sPosEnpapi and opening is retried.
    ''' A file that stays locked gives False, not an exception.
    ''' </summary>
    Public Shared Function Query_Select(ByVal sSql As String, ByVal sPosEnpapi As String, ByRef MyDT As DataTable) As Boolean

        Dim MyCom As New System.Data.OleDb.OleDbCommand
        Dim MyDA As New System.Data.OleDb.OleDbDataAdapter
        Dim sDB As String

        Try

            sDB = GetLocazioneDB()

            ' An empty sPosEnpapi selects the registry database. Otherwise the file name is built,
            ' so sPosEnpapi "P" and rifTipoRAI "R" give dbGarbetroPR.mdb in the GetLocazioneDB()
            ' folder.
            If sPosEnpapi = "" Then
                sDB = sDB & GetNomeDBregistro()
            Else
                sDB = sDB & "dbGarbetro" & sPosEnpapi & rifTipoRAI & ".mdb"
            End If

            MyConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Mode=Share Deny None;Data Source=" & sDB & ";Persist Security Info=True;Jet OLEDB:Database Password=<DB_PASSWORD>"

            MyCom.CommandType = CommandType.Text
            MyCom.CommandText = sSql
            MyCom.CommandTimeout = 0
            MyCom.Connection = MyConn

            ' Exit For leaves the loop on the first successful Open. Each failed attempt sleeps
            ' iTempoAttesa, so three failures take about 3 seconds, and the loop then ends with
            ' the connection still closed.
            For iTentativi = 1 To iMaxTentativi
                Try
                    MyCom.Connection.Open()
                    Exit For
                Catch ex As Exception
                    ' Unlike the other retry loops, this one shows the exception text to the user
                    ' on every failed attempt, up to three dialogs.
                    MessageBox.Show(ex.Message)
                    System.Threading.Thread.Sleep(iTempoAttesa)
                End Try
            Next

            ' When every attempt failed, the user is warned and Query_Select keeps its default
            ' False without throwing, so MyDT is left as it was.
            If Not (MyCom.Connection.State = ConnectionState.Open) Then
                MessageBox.Show("Archivio già in uso. Ritentare l'operazione", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MyDA.SelectCommand = MyCom
                MyDA.Fill(MyDT)
                MyConn.Close()

                Query_Select = True
            End If

        Catch ex As Exception
            If Not (MyConn.State = ConnectionState.Closed) Then
                MyConn.Close()
            End If

            RegistraErrore(rifCodAzienda, "ManageDB", "Query_Select", [Err].Number, [Err].Description + " - " + sSql)

            Throw ex

        Finally
            If Not (MyConn.State = ConnectionState.Closed) Then
                MyConn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Runs one statement through the shared connection, with the same file choice and retry as
    ''' Query_Select. Passing bRegistraErrore = False only skips the log entry; the exception is
    ''' still rethrown.
    ''' </summary>
    Public Shared Function Query_Execute(ByVal sSql As String, ByVal sPosEnpapi As String, Optional ByVal bRegistraErrore As Boolean = True) As Boolean

        Dim MyCom As New System.Data.OleDb.OleDbCommand
        Dim sDB As String

        Try

            sDB = GetLocazioneDB()

            If sPosEnpapi = "" Then
                sDB = sDB & GetNomeDBregistro()
            Else
                sDB = sDB & "dbGarbetro" & sPosEnpapi & rifTipoRAI & ".mdb"
            End If

            MyConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Mode=Share Deny None;Data Source=" & sDB & ";Persist Security Info=True;Jet OLEDB:Database Password=<DB_PASSWORD>"

            MyCom.CommandTimeout = 0
            MyCom.CommandType = CommandType.Text
            MyCom.CommandText = sSql
            MyCom.Connection = MyConn

            For iTentativi = 1 To iMaxTentativi
                Try
                    MyCom.Connection.Open()
                    Exit For
                Catch ex As Exception
                    System.Threading.Thread.Sleep(iTempoAttesa)
                End Try
            Next

            If Not (MyCom.Connection.State = ConnectionState.Open) Then
                MessageBox.Show("Archivio già in uso. Ritentare l'operazione", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                ' The affected-row count is discarded; callers that need it use
                ' Connection_Execute.
                MyCom.ExecuteNonQuery()
                MyConn.Close()
                ' This is the only place the result becomes True; after the warning branch it
                ' stays at its default, False.
                Query_Execute = True
            End If

        Catch ex As Exception
            If Not (MyConn.State = ConnectionState.Closed) Then
                MyConn.Close()
            End If

            If bRegistraErrore Then
                RegistraErrore(rifCodAzienda, "ManageDB", "Query_Execute", [Err].Number, [Err].Description + " - " + sSql)
            End If

            Throw ex

        Finally
            If Not (MyConn.State = ConnectionState.Closed) Then
                MyConn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Runs all statements in sSql inside one transaction on the shared connection, so either every
    ''' statement is applied or none is.
    ''' </summary>
    Public Shared Function Query_Execute_Trans(ByVal sSql As String(), ByVal sPosEnpapi As String) As Boolean

        Dim MyTrans As System.Data.OleDb.OleDbTransaction
        Dim MyCom As System.Data.OleDb.OleDbCommand
        Dim iRet As Integer

        Dim sDB As String

        Try

            sDB = GetLocazioneDB()

            If sPosEnpapi = "" Then
                sDB = sDB & GetNomeDBregistro()
            Else
                sDB = sDB & "dbGarbetro" & sPosEnpapi & rifTipoRAI & ".mdb"
            End If

            MyConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Mode=Share Deny None;Data Source=" & sDB & ";Persist Security Info=True;Jet OLEDB:Database Password=<DB_PASSWORD>"

            For iTentativi = 1 To iMaxTentativi
                Try
                    MyConn.Open()
                    Exit For
                Catch ex As Exception
                    System.Threading.Thread.Sleep(iTempoAttesa)
                End Try
            Next

            If Not (MyConn.State = ConnectionState.Open) Then
                MessageBox.Show("Archivio già in uso. Ritentare l'operazione", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                ' Begun only after Open succeeded, because a transaction needs an open connection.
                MyTrans = MyConn.BeginTransaction

                For iRet = 0 To sSql.Length - 1
                    ' Empty entries are skipped, so {"INSERT …", "", "UPDATE …"} runs two
                    ' statements and leaves iRet at 3 after the loop.
                    If Not sSql(iRet) = "" Then
                        MyCom = New System.Data.OleDb.OleDbCommand
                        MyCom.CommandTimeout = 0
                        MyCom.CommandType = CommandType.Text
                        MyCom.CommandText = sSql(iRet)
                        MyCom.Connection = MyConn
                        MyCom.Transaction = MyTrans
                        MyCom.ExecuteNonQuery()
                    End If
                Next iRet

                ' Nothing is kept until this Commit; a failure in any statement jumps to Catch,
                ' which rolls all of them back.
                MyTrans.Commit()
                MyConn.Close()

                Query_Execute_Trans = True
            End If

        Catch ex As Exception
            ' MyTrans is Nothing when the failure came before BeginTransaction, as when a path
            ' call fails, so there is nothing to roll back then.
            If MyTrans IsNot Nothing Then MyTrans.Rollback()

            If Not (MyConn.State = ConnectionState.Closed) Then
                MyConn.Close()
            End If

            ' iRet still indexes the statement that failed, so the log records which one it was.
            ' After the loop (a failed commit) it is past the end, and no statement is logged.
            RegistraErrore(rifCodAzienda, "ManageDB", "Query_Execute_Trans", [Err].Number, [Err].Description + " - " + If(iRet < sSql.Length, sSql(iRet), ""))

            Throw ex

        Finally
            If Not (MyConn.State = ConnectionState.Closed) Then
                MyConn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Like Query_Execute_Trans, but sDBPath is the full file path and Open is not retried, so a
    ''' locked file goes straight to Catch and is logged and rethrown.
    ''' </summary>
    Public Shared Function Query_Execute_Trans_MDBPeriodo(ByVal sSql As String(), ByVal sDBPath As String) As Boolean

        Dim MyTrans As System.Data.OleDb.OleDbTransaction
        Dim MyCom As System.Data.OleDb.OleDbCommand
        Dim iRet As Integer

        Try

            MyConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Mode=Share Deny None;Data Source=" & sDBPath & ";Persist Security Info=True;Jet OLEDB:Database Password=<DB_PASSWORD>"

            MyConn.Open()
            MyTrans = MyConn.BeginTransaction

            For iRet = 0 To sSql.Length - 1
                If Not sSql(iRet) = "" Then
                    MyCom = New System.Data.OleDb.OleDbCommand
                    MyCom.CommandTimeout = 0
                    MyCom.CommandType = CommandType.Text
                    MyCom.CommandText = sSql(iRet)
                    MyCom.Connection = MyConn
                    MyCom.Transaction = MyTrans
                    MyCom.ExecuteNonQuery()
                End If
            Next iRet

            MyTrans.Commit()
            MyConn.Close()

            Return True

        Catch ex As Exception
            If MyTrans IsNot Nothing Then MyTrans.Rollback()

            If Not (MyConn.State = ConnectionState.Closed) Then
                MyConn.Close()
            End If

            RegistraErrore(rifCodAzienda, "ManageDB", "Query_Execute_Trans_MDBPeriodo", [Err].Number, [Err].Description + " - " + If(iRet < sSql.Length, sSql(iRet), ""))

            Throw ex

        Finally
            If Not (MyConn.State = ConnectionState.Closed) Then
                MyConn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns a new connection that is already open, separate from the shared MyConn. The caller
    ''' owns it and must close it; it is the connection the Connection_* methods expect.
    ''' </summary>
    Public Shared Function OpenDBConnection(ByVal sPosEnpapi As String) As OleDbConnection

        Dim MyConnection As New System.Data.OleDb.OleDbConnection
        Dim sDB As String

        Try

            sDB = GetLocazioneDB()

            If sPosEnpapi = "" Then
                sDB = sDB & GetNomeDBregistro()
            Else
                sDB = sDB & "dbGarbetro" & sPosEnpapi & rifTipoRAI & ".mdb"
            End If

            MyConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Mode=Share Deny None;Data Source=" & sDB & ";Persist Security Info=True;Jet OLEDB:Database Password=<DB_PASSWORD>"

            MyConnection.Open()

            Return MyConnection

        Catch ex As Exception
            ' On failure the new connection is closed here, since the caller never receives it.
            If Not (MyConnection.State = ConnectionState.Closed) Then
                MyConnection.Close()
            End If

            Throw ex

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Runs a query on the caller's connection and never closes it. If that connection is closed,
    ''' DataAdapter.Fill opens it for the call and closes it again afterwards.
    ''' </summary>
    Public Shared Function Connection_Select(ByVal sSql As String, ByVal objConnection As OleDbConnection, ByRef MyDT As DataTable) As Boolean

        Dim MyCom As New System.Data.OleDb.OleDbCommand
        Dim MyDA As New System.Data.OleDb.OleDbDataAdapter

        Try

            MyCom.CommandType = CommandType.Text
            MyCom.CommandText = sSql
            MyCom.CommandTimeout = 0
            MyCom.Connection = objConnection

            MyDA.SelectCommand = MyCom
            MyDA.Fill(MyDT)

            Return True

        Catch ex As Exception

            RegistraErrore(rifCodAzienda, "ManageDB", "Connection_Select", [Err].Number, [Err].Description + " - " + sSql)

            Throw ex

        Finally

        End Try

    End Function

    ''' <summary>
    ''' The connection must already be open for ExecuteNonQuery. nRec receives the number of
    ''' affected rows, so an UPDATE that matches 4 rows sets nRec to 4.
    ''' </summary>
    Public Shared Function Connection_Execute(ByVal sSql As String, ByVal objConnection As OleDbConnection, Optional ByRef nRec As Integer = 0) As Boolean

        Dim MyCom As New System.Data.OleDb.OleDbCommand

        Try

            MyCom.CommandTimeout = 0
            MyCom.CommandType = CommandType.Text
            MyCom.CommandText = sSql
            MyCom.Connection = objConnection

            nRec = MyCom.ExecuteNonQuery
            Return True

        Catch ex As Exception

            RegistraErrore(rifCodAzienda, "ManageDB", "Connection_Execute", [Err].Number, [Err].Description + " - " + sSql)

            Throw ex

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Runs the non-empty statements in one transaction on the caller's connection, which must be
    ''' open. The connection is left open after both commit and rollback.
    ''' </summary>
    Public Shared Function Connection_Execute_Trans(ByVal sSql As String(), ByVal objConnection As OleDbConnection) As Boolean

        Dim MyTrans As System.Data.OleDb.OleDbTransaction
        Dim MyCom As System.Data.OleDb.OleDbCommand
        Dim iRet As Integer

        Try

            MyTrans = objConnection.BeginTransaction

            For iRet = 0 To sSql.Length - 1
                If Not sSql(iRet) = "" Then
                    MyCom = New System.Data.OleDb.OleDbCommand
                    MyCom.CommandTimeout = 0
                    MyCom.CommandType = CommandType.Text
                    MyCom.CommandText = sSql(iRet)
                    MyCom.Connection = objConnection
                    MyCom.Transaction = MyTrans
                    MyCom.ExecuteNonQuery()
                End If
            Next iRet

            MyTrans.Commit()
            Return True

        Catch ex As Exception
            If MyTrans IsNot Nothing Then MyTrans.Rollback()

            RegistraErrore(rifCodAzienda, "ManageDB", "Connection_Execute_Trans", [Err].Number, [Err].Description + " - " + If(iRet < sSql.Length, sSql(iRet), ""))

            Throw ex

        Finally

        End Try

    End Function

    ''' <summary>
    ''' Copies the rows returned by selectSource into the table behind selectDestination. The two
    ''' sets of columns must match by name, because the command builder derives the INSERT from the
    ''' destination query's schema. Returns True as an Object, or logs and rethrows on failure.
    ''' </summary>
    Public Shared Function CopyData(
       ByVal objDestConnection As OleDb.OleDbConnection,
       ByVal objSourceConnection As OleDb.OleDbConnection,
       ByVal selectSource As String,
       ByVal selectDestination As String) As Object
        Try

            'We create a command based on the argument sql string and commandAdapter for filling this command, using the connection for the source database.

            Dim objSourceCmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(selectSource, objSourceConnection)

            Dim objSourceCmdAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(objSourceCmd)

            'A dataSet is used as a holder of the data.
            Dim retrievedData As DataSet = New DataSet()

            'Using the commandAdapter we fill the data set from the source database.
            objSourceCmdAdapter.Fill(retrievedData)

            'We iterate the retrieved data rows, marking them as new in order to populate the destination database via dataAdapter.Update.
            For Each row As DataRow In retrievedData.Tables(0).Rows
                ' After Fill every row is Unchanged, so only this row becomes Added. Update
                ' inserts it and accepts its changes, which returns it to Unchanged. Each Update
                ' therefore inserts just one row: with 3 source rows, the loop runs 3 single-row
                ' inserts.
                row.SetAdded()


                'We create a command and a data adapter for the destinatios database.
                Dim objDestCmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(selectDestination, objDestConnection)
                ' The destination command, adapter and builder are rebuilt for every row, so the
                ' destination schema is read again on each pass.
                Dim objDestCmdAdapter As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter(objDestCmd)

                'We create a command builder, automatically generating queries given the data adapter.
                Dim commandBuilder As OleDb.OleDbCommandBuilder = New OleDb.OleDbCommandBuilder(objDestCmdAdapter)

                'Having the queries already built we set the data adapter's insert command to be the one built by the command builder, since the only left thing without default are the values and not the queries.
                objDestCmdAdapter.InsertCommand = commandBuilder.GetInsertCommand()

                'Having the data adapter configured and ready to execute the insert query, we just call the Update method with the data set which holds all rows marked as new and the whole data will be faithfully copied.
                objDestCmdAdapter.Update(retrievedData)

            Next

            ' Reached only if every row was inserted. A failure partway through leaves the rows
            ' already inserted in the destination, since no transaction is used here.
            Return True

        Catch exception As Exception

            RegistraErrore(rifCodAzienda, "ManageDB", "CopyData", [Err].Number, [Err].Description + " - " + selectSource)

            Throw exception

        End Try
    End Function
End Class
