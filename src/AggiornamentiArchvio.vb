' Brings a company's archive up to the application's version. UpdateDB takes the archive's version
' number and queues schema changes into the shared sSQLTrans array through the Update100xx steps.
' For any version below 20005 it also has AggiornaTabelleBase queue a refresh of the reference
' tables from the base archive. The queued statements run as one transaction on the company
' database, then the array is reset and a second batch is built and run, so the later step sees
' the schema the first batch produced. Finally AggiornaVersioneArchivi stamps the application
' version into Azienda and VERSIONE.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Public Class AggiornamentiArchvio

    ''' <summary>
    ''' Statement batch filled by Update10006, Update10007 and AggiornaTabelleBase and run by
    ''' UpdateDB; it is reset to Nothing between the two batches.
    ''' </summary>
    Dim sSQLTrans() As String
    ''' <summary>
    ''' Tells UpdateDB whether the reference tables must be refreshed; after the chain of checks it
    ''' is True exactly when the version is below 20005.
    ''' </summary>
    Dim flAggiornaTabelle As Boolean


    ''' <summary>
    ''' Runs every step whose threshold is above iDBVersion, in ascending order. For example, 10005
    ''' runs Update10006, the table refresh and Update10007, while 20005 or higher only restamps the
    ''' version.
    ''' </summary>
    Public Function UpdateDB(ByVal iDBVersion As Integer)
        Try
            flAggiornaTabelle = False

            ' Checks that set False come first and are overridden by any later True, so the flag
            ' ends as iDBVersion < 20005; for example, 10002 gets True from the 10004 check.
            If iDBVersion < 10001 Then flAggiornaTabelle = False
            If iDBVersion < 10002 Then flAggiornaTabelle = False
            If iDBVersion < 10003 Then flAggiornaTabelle = False
            If iDBVersion < 10004 Then flAggiornaTabelle = True
            If iDBVersion < 10005 Then flAggiornaTabelle = True
            ' Only this threshold queues schema statements in the first batch, in slots 0 to 3,
            ' before AggiornaTabelleBase appends its own.
            If iDBVersion < 10006 Then Update10006() : flAggiornaTabelle = True

            If iDBVersion < 10012 Then flAggiornaTabelle = True
            If iDBVersion < 10015 Then flAggiornaTabelle = True
            If iDBVersion < 10016 Then flAggiornaTabelle = True

            If iDBVersion < 20000 Then flAggiornaTabelle = True
            If iDBVersion < 20001 Then flAggiornaTabelle = True
            If iDBVersion < 20002 Then flAggiornaTabelle = True
            If iDBVersion < 20003 Then flAggiornaTabelle = True
            If iDBVersion < 20004 Then flAggiornaTabelle = True

            If iDBVersion < 20005 Then flAggiornaTabelle = True

            If flAggiornaTabelle Then
                ' The literal 21 goes into a temporary for the ByRef counter, so the first refresh
                ' statement lands at index 22. On a version mismatch the method returns False,
                ' Attesa is called and End stops the whole application without running any queued
                ' statement.
                If Not AggiornaTabelleBase(True, 21, sSQLTrans) Then Attesa("Chiusura") : End
            End If

            If Not sSQLTrans Is Nothing Then
                ' Runs the queued schema changes and refresh as one transaction on the company
                ' database; when nothing was queued the array is Nothing and the call is skipped.
                If sSQLTrans.Length > 0 Then ManageDB.Query_Execute_Trans(sSQLTrans, rifCodAzienda)
            End If
            ' Cleared so the second batch starts empty and first-batch statements are not run
            ' twice.
            sSQLTrans = Nothing

            ' Must come after the first batch has run, because Update10007 inspects WRDIP's live
            ' columns. When Update10006 has just added 12Gennaio, the check finds it and nothing
            ' is queued.
            If iDBVersion < 10007 Then Update10007()
            If Not sSQLTrans Is Nothing Then
                If sSQLTrans.Length > 0 Then ManageDB.Query_Execute_Trans(sSQLTrans, rifCodAzienda)
            End If

            ' Runs even when no step applied, restamping the current application version.
            AggiornaVersioneArchivi(GetAppVersion())

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '##################################################################################################
    Private Sub Update10006()
        Try

            ' Upper bound 3 gives four slots: one ALTER and one UPDATE per table. Each UPDATE has
            ' no WHERE, so every existing row gets 0 in the new bit column.
            ReDim Preserve sSQLTrans(3)

            '***** AGGIUNTO IL CAMPO fl12Gennaio NELLA TABELLA WCOMP *****
            sSQLTrans(0) = "ALTER TABLE WCOMP "
            sSQLTrans(0) = sSQLTrans(0) & "ADD COLUMN fl12Gennaio bit "
            sSQLTrans(1) = "UPDATE WCOMP set "
            sSQLTrans(1) = sSQLTrans(1) & "fl12Gennaio = 0"

            ' Update10007 adds this same WRDIP column when an archive still lacks it.
            sSQLTrans(2) = "ALTER TABLE WRDIP "
            sSQLTrans(2) = sSQLTrans(2) & "ADD COLUMN 12Gennaio bit "
            sSQLTrans(3) = "UPDATE WRDIP set "
            sSQLTrans(3) = sSQLTrans(3) & "12Gennaio = 0"

            '*********************************************************

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '##################################################################################################
    Private Sub Update10007()
        Try
            Dim appDT As DataTable
            Dim iYX As Integer
            Dim flUpdate As Boolean

            appDT = New DataTable

            '***** AGGIUNTO IL CAMPO 12Gennaio NELLA TABELLA WRDIP *****
            '***** FATTO PERCHE' NON SI SONO AGGIORNATI GLI ARCHIVI DELLE DITTE
            '***** E PERCIO' LO FACCIO ADESSO (PERCHE' SONO SCEMO !!!!!)
            '**********************************************************

            '***** PER EVITARE DI DARE UN ERRORE SCONTATO CONTROLLO
            '***** SE IL CAMPO NON ESISTE, NEL CASO DI AGGIORNAMENTO
            '***** ANCHE DALL'UPDATE PRECEDENTE

            sSQL = "Select * from WRDIP"
            ' WRDIP is read only to learn its column names; the rows themselves are not used.
            ManageDB.Query_Select(sSQL, rifCodAzienda, appDT)

            iYX = 0
            flUpdate = True
            ' Case-insensitive match on the column name; finding 12Gennaio means it already
            ' exists, and the step exits without queuing anything.
            For iYX = 0 To appDT.Columns.Count - 1
                If appDT.Columns(iYX).ColumnName.ToUpper = "12GENNAIO" Then
                    flUpdate = False
                    Exit For
                End If
            Next
            If Not flUpdate Then Exit Sub


            ' Writes slots 0 and 1 of the cleared array, so this batch holds just the ALTER and
            ' the UPDATE that zeroes the new column.
            ReDim Preserve sSQLTrans(1)

            sSQLTrans(0) = "ALTER TABLE WRDIP "
            sSQLTrans(0) = sSQLTrans(0) & "ADD COLUMN 12Gennaio bit "
            sSQLTrans(1) = "UPDATE WRDIP set "
            sSQLTrans(1) = sSQLTrans(1) & "12Gennaio = 0"

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Needs sNewVersion with at least three dot-separated numeric parts. For example, '2.0.5'
    ''' gives Major 2, Minor 0, Revision 5, while '2.0' throws on the missing third part.
    ''' </summary>
    Private Sub AggiornaVersioneArchivi(ByVal sNewVersion As String)
        Try

            ' Neither UPDATE has a WHERE, so every row of Azienda and of VERSIONE receives the new
            ' values.
            sSQL = "UPDATE Azienda set "
            sSQL = sSQL & "Versione = '" & sNewVersion & "'"
            ManageDB.Query_Execute(sSQL, rifCodAzienda, True)

            sSQL = "UPDATE VERSIONE set "
            sSQL = sSQL & "Major = " & CInt(sNewVersion.Split(".")(0))
            sSQL = sSQL & ",Minor = " & CInt(sNewVersion.Split(".")(1))
            sSQL = sSQL & ",Revision = " & CInt(sNewVersion.Split(".")(2))
            ManageDB.Query_Execute(sSQL, "", False)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '##################################################################################################
    '###### FUNZIONE CHE AGGIORNA LE TABELLE DEL DATABASE BASE
    '##################################################################################################
    Public Function AggiornaTabelleBase(ByVal pControlla As Boolean, ByRef iSQLTrans As Integer, ByRef sSQLTrans() As String) As Boolean
        ' Builds statements without executing them: they copy the reference tables read from the
        ' base archive through Query_Select_Template into the company archive. Each is appended
        ' after index iSQLTrans, and on return iSQLTrans is the last filled index. Returns False
        ' only when pControlla is set and the versions disagree.
        Try

            Dim i As Integer
            Dim appTabWARPX As DataTable
            Dim appTabWARP As DataTable
            Dim appTabWDALI As DataTable
            Dim appTabWASSALI As DataTable
            Dim appTabWVALI As DataTable
            Dim appTabWMAX As DataTable
            Dim appTabWQUAL As DataTable
            Dim appTabWQUALX As DataTable

            ' Compares versions as integers with the dots removed, so '2.0.5' becomes 205. An
            ' empty Azienda result makes Rows(0) throw, and differing versions show an error and
            ' return before anything is queued.
            If pControlla Then
                Dim sVersApp As Integer
                Dim sVersDb As Integer

                Dim appAzienda As DataTable
                appAzienda = New DataTable

                sSQL = "Select Versione from Azienda"
                ManageDB.Query_Select_Template(sSQL, appAzienda)

                sVersApp = GetAppVersion.ToString.Replace(".", "")
                sVersDb = appAzienda.Rows(0)("Versione").ToString.Replace(".", "")

                If sVersApp <> sVersDb Then
                    MessageBox.Show("Versioni incongruenti tra applicazione ed archivio di base." & vbLf & _
                                        "Impossibile effettuare l'aggiornamento", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If

            End If


            '***** AGGIORNO ELENCO ARP *****
            appTabWARPX = New DataTable
            ' TabWARP is merged by code: codes missing from the company table are inserted,
            ' existing ones take the base description, and rows found only in the company table
            ' are kept.
            sSQL = "Select * from TabWARP "
            ManageDB.Query_Select_Template(sSQL, appTabWARPX)

            appTabWARP = New DataTable
            For i = 0 To appTabWARPX.Rows.Count - 1
                ' Cleared before each lookup so the row count reflects only the current code; a
                ' leftover row would turn an insert into an update.
                appTabWARP.Clear()
                sSQL = "Select * from TabWARP where "
                sSQL = sSQL & "Cod_ARP = " & appTabWARPX.Rows(i)("Cod_ARP")
                ManageDB.Query_Select(sSQL, rifCodAzienda, appTabWARP)

                ' Each statement first raises the counter and then grows the array to it, so the
                ' counter always equals the last filled index.
                iSQLTrans = iSQLTrans + 1
                ReDim Preserve sSQLTrans(iSQLTrans)

                If appTabWARP.Rows.Count = 0 Then
                    sSQLTrans(iSQLTrans) = "Insert into TabWARP ("
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Cod_ARP, "
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Descrizione) "
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Values "
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "(" & appTabWARPX.Rows(i)("Cod_ARP")
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & ",'" & Apice(appTabWARPX.Rows(i)("Descrizione"))
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "')"
                Else
                    sSQLTrans(iSQLTrans) = "Update TabWARP set "
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Descrizione = '" & Apice(appTabWARPX.Rows(i)("Descrizione"))
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "' where Cod_ARP = " & appTabWARPX.Rows(i)("Cod_ARP")
                End If
            Next

            '***** AGGIORNO ELENCO ALIQUOTE *****

            iSQLTrans = iSQLTrans + 1
            ' The two tables that carry Cod_Aliq are emptied before TabWDALI, and their rows are
            ' re-inserted only after TabWDALI's. In execution order, no row there refers to a code
            ' that is absent at that moment.
            ReDim Preserve sSQLTrans(iSQLTrans)
            sSQLTrans(iSQLTrans) = "Delete * from TabWAssAli "

            iSQLTrans = iSQLTrans + 1
            ReDim Preserve sSQLTrans(iSQLTrans)
            sSQLTrans(iSQLTrans) = "Delete * from TabWVALI "

            appTabWDALI = New DataTable
            sSQL = "Select * from TabWDALI "
            ManageDB.Query_Select_Template(sSQL, appTabWDALI)

            iSQLTrans = iSQLTrans + 1
            ReDim Preserve sSQLTrans(iSQLTrans)
            ' TabWDALI, TabWAssAli, TabWVALI and TabWMax are replaced wholesale. All company rows
            ' are deleted and every base row is re-inserted, so rows present only in the company
            ' archive do not survive.
            sSQLTrans(iSQLTrans) = "Delete * from TabWDALI "
            For i = 0 To appTabWDALI.Rows.Count - 1
                iSQLTrans = iSQLTrans + 1
                ReDim Preserve sSQLTrans(iSQLTrans)
                sSQLTrans(iSQLTrans) = "Insert into TabWDALI ("
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Cod_Aliq, "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Descr_Aliq) "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Values "
                ' Cod_Aliq is written as quoted text, unlike the unquoted Cod_ARP and
                ' Cod_Qualifica.
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "('" & appTabWDALI.Rows(i)("Cod_Aliq")
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "','" & Apice(appTabWDALI.Rows(i)("Descr_Aliq"))
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "')"
            Next

            '***** FINE AGGIORNAMENTO ALIQUOTE

            appTabWASSALI = New DataTable
            ' The deletes queued above have not run yet; this reads the base archive's rows, which
            ' the batch re-inserts after the delete.
            sSQL = "Select * from TabWAssAli "
            ManageDB.Query_Select_Template(sSQL, appTabWASSALI)
            For i = 0 To appTabWASSALI.Rows.Count - 1
                iSQLTrans = iSQLTrans + 1
                ReDim Preserve sSQLTrans(iSQLTrans)
                sSQLTrans(iSQLTrans) = "Insert into TabWAssAli ("
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Cod_Ass, "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Cod_Aliq) "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Values "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "('" & appTabWASSALI.Rows(i)("Cod_Ass")
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "','" & appTabWASSALI.Rows(i)("Cod_Aliq")
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "')"
            Next
            '***** FINE AGGIORNAMENTO ASS-ALIQ

            '***** AGGIORNO ELENCO VALI *****
            appTabWVALI = New DataTable
            sSQL = "Select * from TabWVALI "
            ManageDB.Query_Select_Template(sSQL, appTabWVALI)
            ' One insert per base row, carrying Cod_Aliq, the year and month fields and V_Aliq
            ' from that row.
            For i = 0 To appTabWVALI.Rows.Count - 1
                iSQLTrans = iSQLTrans + 1
                ReDim Preserve sSQLTrans(iSQLTrans)
                sSQLTrans(iSQLTrans) = "Insert into TabWVALI ("
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Cod_aliq, "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Anno_Dec, "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Mese_Dec, "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "V_Aliq) "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Values "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "('" & appTabWVALI.Rows(i)("Cod_Aliq")
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "'," & appTabWVALI.Rows(i)("Anno_Dec")
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "," & appTabWVALI.Rows(i)("Mese_Dec")
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "," & Virgola(appTabWVALI.Rows(i)("V_Aliq"))
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & ")"
            Next
            '***** FINE AGGIORNAMENTO VALI

            '***** AGGIORNO ELENCO MAX ASS *****
            appTabWMAX = New DataTable
            sSQL = "Select * from TabWMax "
            ManageDB.Query_Select_Template(sSQL, appTabWMAX)

            iSQLTrans = iSQLTrans + 1
            ReDim Preserve sSQLTrans(iSQLTrans)
            sSQLTrans(iSQLTrans) = "Delete * from TabWMax "
            ' Anno_rif goes in unquoted as a number, followed by vMax.
            For i = 0 To appTabWMAX.Rows.Count - 1
                iSQLTrans = iSQLTrans + 1
                ReDim Preserve sSQLTrans(iSQLTrans)
                sSQLTrans(iSQLTrans) = "Insert into TabWMax ("
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Anno_rif, "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "vMax) "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Values "
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "(" & appTabWMAX.Rows(i)("Anno_rif")
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "," & Virgola(appTabWMAX.Rows(i)("vMax"))
                sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & ")"
            Next
            '***** FINE AGGIORNAMENTO MAX ASS

            '***** AGGIORNO ELENCO QUALIFICHE *****
            appTabWQUAL = New DataTable
            sSQL = "Select * from TabWQUAL "
            ManageDB.Query_Select_Template(sSQL, appTabWQUAL)

            appTabWQUALX = New DataTable
            ' Same lookup-and-merge as TabWARP, keyed on Cod_Qualifica, with the lookup table
            ' cleared before each query.
            For i = 0 To appTabWQUAL.Rows.Count - 1
                appTabWQUALX.Clear()
                sSQL = "Select * from TabWQUAL where "
                sSQL = sSQL & "Cod_Qualifica = " & appTabWQUAL.Rows(i)("Cod_Qualifica")
                ManageDB.Query_Select(sSQL, rifCodAzienda, appTabWQUALX)

                iSQLTrans = iSQLTrans + 1
                ReDim Preserve sSQLTrans(iSQLTrans)

                If appTabWQUALX.Rows.Count = 0 Then
                    sSQLTrans(iSQLTrans) = "Insert into TabWQUAL ("
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Cod_Qualifica, "
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Des_Qualifica) "
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Values "
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "(" & appTabWQUAL.Rows(i)("Cod_Qualifica")
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & ",'" & Apice(appTabWQUAL.Rows(i)("Des_Qualifica"))
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "')"
                Else
                    sSQLTrans(iSQLTrans) = "Update TabWQUAL set "
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "Des_Qualifica = '" & Apice(appTabWQUAL.Rows(i)("Des_Qualifica"))
                    sSQLTrans(iSQLTrans) = sSQLTrans(iSQLTrans) & "' where Cod_Qualifica = " & appTabWQUAL.Rows(i)("Cod_Qualifica")
                End If
            Next
            '***** FINE AGGIORNAMENTO ELENCO QUALIFICHE *****

            Return True

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
