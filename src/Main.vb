' Holds the global state of the selected company and period (the rif fields), which the queries
' here build into their SQL, plus status-bar and padding helpers used across the forms.
' Calcola_Compensi rebuilds the WCONTR contribution rows for every WCOMP compensation flagged as
' modified in the current period, then clears the flag. The other functions run single queries
' through ManageDB, keyed by rifCodAzienda, and read the first result row. The rif fields must be
' loaded before any of these run.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices


Module Main

    ' *******************************************
    ' Dichiarazione Variabili Globali
    ' *******************************************
    Public AppVersion As String

    '--- Parametri dell'azienda selezionata (tab rif)
    Public rifCodAzienda As String
    Public rifCFAzienda As String
    Public rifRagSocAzienda As String
    Public rifUltimoMese As String
    Public rifUltimoAnno As String
    ''' <summary>
    ''' Period key that the compensation, status and total queries filter on.
    ''' </summary>
    Public rifIDPeriodo As Long
    Public rifTipoRAI As String
    Public rifGestioneAttiva As String

    ''' <summary>
    ''' Shared buffer that IsAttivo, getTotRecCompensi, getPIVA and getTotaleDebito overwrite in
    ''' turn, so its content only reflects the last call.
    ''' </summary>
    Public sSQL As String           'query da eseguire

    ''' <summary>
    ''' Used as the caption of message boxes.
    ''' </summary>
    Public Const sNomeApplicazioneMessaggi As String = "GARBETRO"
    Public Const sOperazioneOK As String = "Operazione effettuata correttamente"

    Public Const sErrorMessage As String = "Si è verificato un errore interno. Contattare il supporto GARBETRO."

    Public Const DBPassword As String = "<DB_PASSWORD>"

    Public rifFileExport As String           'file scelto dall'utente per export dati

    Public rifFileStampaPDF As String       'file scelto dall'utente per export in PDF

    ''' <summary>
    ''' Esegue tutti i calcoli di applicazione aliquote.
    ''' Ricerca i compensi modificati per il periodo di riferimento
    ''' e applica l'aliquota in essere fra i record di aliquota 
    ''' precedenti rispetto alla data del compenso.
    ''' </summary>
    Public Function Calcola_Compensi(Optional ByVal objConnection As OleDb.OleDbConnection = Nothing) As Boolean
        Dim tabWcomp As New DataTable
        Dim tabWassAli As DataTable
        Dim tabWVAli As DataTable
        Dim Query As String
        Dim lngCount As Long
        Dim dblAliquota As Double
        Dim dblSeconda As Double
        Dim dblPrima As Double
        Try
            ' The wait cursor and status text set here are reset by the Finally block on every
            ' exit path, including errors.
            Attesa("Calcolo compensi")
            ' True by default, so a period with no modified compensations also reports success.
            Calcola_Compensi = True

            'elimina i compensi nulli
            Query = "Update WCOMP set Compenso = 0 where Compenso is Null"
            ' With no connection given, statements go through the company database named by
            ' rifCodAzienda. Otherwise they run on the caller's open connection. Every step below
            ' follows the same pattern.
            If objConnection Is Nothing Then
                ManageDB.Query_Execute(Query, rifCodAzienda, True)
            Else
                ManageDB.Connection_Execute(Query, objConnection, 0)
            End If

            'elimina gli imponibile nulli
            Query = "Update WCOMP set Imponibile = 0 where Imponibile is Null"
            If objConnection Is Nothing Then
                ManageDB.Query_Execute(Query, rifCodAzienda, True)
            Else
                ManageDB.Connection_Execute(Query, objConnection, 0)
            End If

            ' Picks only rows marked Modificato = -1 in the current period, joined to their
            ' employee and to a Storico_AZ row for the period. Compensations without a matching
            ' period row are never processed.
            Query = "SELECT Dipendenti.ID_Dipendente, WCOMP.Anno_Comp, WCOMP.Mese_Comp, "
            Query &= " WCOMP.ID_Compenso, WCOMP.Riga, WCOMP.Imponibile, WCOMP.flAssicurato, WCOMP.fl12Gennaio "
            Query &= " From WCOMP, Dipendenti, Storico_AZ "
            Query &= " Where wcomp.id_Periodo = " & rifIDPeriodo
            Query &= " and Modificato = -1 "
            Query &= " and WCOMP.id_Dipendente=Dipendenti.id_Dipendente "
            Query &= " and wcomp.id_Periodo=storico_az.id_periodo "
            Query &= " order by Dipendenti.Cod_fiscale "

            If objConnection Is Nothing Then
                ManageDB.Query_Select(Query, rifCodAzienda, tabWcomp)
            Else
                ManageDB.Connection_Select(Query, objConnection, tabWcomp)
            End If
            lngCount = tabWcomp.Rows.Count
            If lngCount = 0 Then Exit Function

            ' The progress bar runs from 0 to the row count, and each row advances it by one.
            frmMDI.ToolStripProgressBar1.Visible = True
            frmMDI.ToolStripProgressBar1.Minimum = 0
            frmMDI.ToolStripProgressBar1.Maximum = tabWcomp.Rows.Count
            For i = 0 To tabWcomp.Rows.Count - 1
                Application.DoEvents()
                frmMDI.ToolStripProgressBar1.Value = i + 1
                With tabWcomp.Rows(i)

                    'cancella necessita in tutti i casi
                    Query = "Delete * from WCONTR "
                    ' Existing contributions are always deleted first, so recalculating does not
                    ' duplicate them. A compensation whose Imponibile is zero or less ends up with
                    ' no contributions.
                    Query = Query & "where ID_Compenso=" & .Item("ID_Compenso")
                    If objConnection Is Nothing Then
                        ManageDB.Query_Execute(Query, rifCodAzienda, True)
                    Else
                        ManageDB.Connection_Execute(Query, objConnection, 0)
                    End If

                    If .Item("Imponibile") > 0 Then
                        'carica tutti i record di categoria
                        Query = "Select * from TabWAssAli where Cod_Ass = '" & IIf(.Item("flAssicurato") = -1, "ASS", "NAS") & "'"
                        tabWassAli = New DataTable
                        If objConnection Is Nothing Then
                            ManageDB.Query_Select(Query, rifCodAzienda, tabWassAli)
                        Else
                            ManageDB.Connection_Select(Query, objConnection, tabWassAli)
                        End If

                        If tabWassAli.Rows.Count = 0 Then
                            'Non sono state trovate le aliquote per la categoria.
                            MessageBox.Show("Non sono state trovate le aliquote per la categoria.", sNomeApplicazioneMessaggi, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            ' Aborting here leaves earlier rows already recalculated and does not
                            ' reset Modificato, so they are picked up again next time.
                            Calcola_Compensi = False
                            Exit Function
                        End If


                        For j = 0 To tabWassAli.Rows.Count - 1

                            dblSeconda = 0
                            dblPrima = 0

                            Query = "SELECT TOP 1 TabWVAli.* "
                            Query &= " From TabWVAli "
                            ' Selects the latest rate dated on or before the compensation month,
                            ' using year*100+month. For 2023/05 the limit is 202305. When
                            ' fl12Gennaio is non-zero the limit moves back one year, to 202205.
                            ' TOP 1 with the descending order then keeps the newest rate.
                            If .Item("fl12Gennaio") = 0 Then    ' INPS appartenente alla data di creazione del compenso
                                Query = Query & " WHERE ([Anno_Dec]*100)+[Mese_Dec]<=" & .Item("Anno_comp") * 100 + .Item("Mese_comp") & " "
                            Else
                                Query = Query & " WHERE ([Anno_Dec]*100)+[Mese_Dec]<=" & ((CInt(.Item("Anno_comp")) - 1) * 100) + .Item("Mese_comp") & " "
                            End If
                            'aggiunge condizione per vedere se INPS ha sottoaliq.
                            Query &= " AND "
                            Query = Query & " TabWVAli.Cod_aliq='" & Replace(tabWassAli.Rows(j)("Cod_aliq").ToString(), "'", "''") & "' "
                            Query &= " ORDER BY ([Anno_Dec]*100)+[Mese_Dec] DESC "
                            tabWVAli = New DataTable
                            If objConnection Is Nothing Then
                                ManageDB.Query_Select(Query, rifCodAzienda, tabWVAli)
                            Else
                                ManageDB.Connection_Select(Query, objConnection, tabWVAli)
                            End If
                            If tabWVAli.Rows.Count = 0 Then
                                'Non sono stati trovati i valori delle aliquote per il periodo indicato.
                                MessageBox.Show("Non sono stati trovati i valori delle aliquote per il periodo indicato.", sNomeApplicazioneMessaggi, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Calcola_Compensi = False
                                Exit Function
                            End If
                            '-------  Calcolo dell'aliquota totale
                            dblAliquota = .Item("Imponibile") / 100 * tabWVAli.Rows(0).Item("V_Aliq")

                            'formatta
                            dblAliquota = Format(dblAliquota, "###,##0.00")

                            'calcola prima quota
                            dblPrima = dblAliquota / 3
                            'formatta
                            dblPrima = Format(dblPrima, "###,##0.00")

                            'differnza per seconda quota
                            dblSeconda = dblAliquota - dblPrima
                            ' The total is Imponibile/100*V_Aliq rounded to two decimals. The
                            ' first share is a third of it, and the second is the remainder, so
                            ' both add back to the total. For example, Imponibile 1000 at 10 gives
                            ' 100.00, split as 33.33 and 66.67.
                            dblSeconda = Format(dblSeconda, "###,##0.00")

                            ' ################################
                            ' Creazione Query
                            Query = "Insert into WCONTR( "
                            Query &= "ID_Compenso, "
                            Query &= "Cod_aliq, "
                            Query &= "CntDIP, "
                            Query &= "CntAZI) "
                            Query &= "Values ("
                            ' The first share is stored as CntDIP and the second as CntAZI.
                            Query &= .Item("ID_Compenso") & ","
                            Query &= "'" & Replace(tabWassAli.Rows(j)("Cod_aliq").ToString(), "'", "''") & "',"
                            Query &= Generic.Virgola(dblPrima) & ","
                            Query &= Generic.Virgola(dblSeconda) & ")"

                            If objConnection Is Nothing Then
                                ManageDB.Query_Execute(Query, rifCodAzienda, True)
                            Else
                                ManageDB.Connection_Execute(Query, objConnection, 0)
                            End If
                        Next 'For j=0 
                    End If ' imponibile
                End With ' item
            Next ' for i 
            ' Reached only when every row succeeded. It clears the flag for the whole period, so
            ' the next run handles only newly modified compensations.
            Query = "Update WCOMP set Modificato = 0 where id_Periodo = " & rifIDPeriodo
            If objConnection Is Nothing Then
                ManageDB.Query_Execute(Query, rifCodAzienda, True)
            Else
                ManageDB.Connection_Execute(Query, objConnection, 0)
            End If
        Catch ex As Exception
            ' The error is logged and rethrown. The Finally block still hides the progress bar and
            ' restores the cursor.
            Generic.RegistraErrore(rifCodAzienda, "Main", "Calcola_Compensi", Err.Number, Err.Description)
            Throw ex
        Finally
            frmMDI.ToolStripProgressBar1.Value = 0
            frmMDI.ToolStripProgressBar1.Visible = False
            Attesa()
        End Try
    End Function 'calcola aliquote

    ''' <summary>
    ''' Funzioni di controllo sui dati prima della stampa
    ''' </summary>
    ''' <returns>Datatable coi problemi riscontrati</returns>
    Public Function ControlliPreStampe(ByVal lIDPeriodo As Long) As DataTable
        ' Returns one row per problem found, with ID_Compenso, employee name, row and a Tipo code
        ' that GetErrorePreStampe turns into text. An empty table means no problems.
        Dim Q As String
        Dim rs As DataTable
        Try
            Dim sTipodiErrore As String = ""

            rs = New DataTable
            ' The checks sit in a derived table so the final ORDER BY Nominativo sorts all their
            ' results together.
            Q = "SELECT tabella.* from ("

            '-- compensi senza periodi coperti
            sTipodiErrore = 1
            Q &= "SELECT ID_Compenso, trim(Cognome) + ' ' + trim(Nome) as Nominativo, WCOMP.Riga, " & _
                "  '" & sTipodiErrore & "' as Tipo "
            Q &= " from WCOMP, dipendenti "
            Q &= " where WCOMP.id_dipendente = dipendenti.id_dipendente "
            Q &= " and id_periodo=" & lIDPeriodo
            Q &= " and Compenso > 0 "
            ' Flags compensations above zero in the period that have no covered-month rows in
            ' WMESIC.
            Q &= " and (select count(id_compenso) from WMESIC where WMESIC.id_Compenso=WCOMP.id_Compenso)=0 ) "

            Q &= " tabella order by Nominativo "
            ManageDB.Query_Select(Q, rifCodAzienda, rs)
            ControlliPreStampe = rs
        Catch ex As Exception
            Generic.RegistraErrore(rifCodAzienda, "Main", "ControlliPreStampe", Err.Number, Err.Description)
            Throw ex
        End Try
    End Function
    Public Function GetErrorePreStampe(ByVal pIdMessaggio As Integer) As String
        Try
            ' Codes match the Tipo values produced by ControlliPreStampe. Unknown codes give a
            ' generic text.
            Select Case pIdMessaggio
                Case 1
                    GetErrorePreStampe = "Con compensi senza periodi coperti"
                Case Else
                    GetErrorePreStampe = "Errore non definito"
            End Select
        Catch ex As Exception
            Generic.RegistraErrore(rifCodAzienda, "Main", "GetErrorePreStampe", Err.Number, Err.Description)
            GetErrorePreStampe = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the Attivo value stored for the employee in the current period. If no such row
    ''' exists, reading Rows(0) fails and the result is 0.
    ''' </summary>
    Public Function IsAttivo(ByVal pIdDipendente As Long) As Integer
        Dim rs As DataTable
        Try
            rs = New DataTable
            sSQL = "Select STORICO_DIP.Attivo "
            sSQL += "FROM(STORICO_DIP) "
            sSQL += "WHERE (((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ") "
            sSQL += "AND ((STORICO_DIP.id_Dipendente)= " & pIdDipendente & "));"
            ManageDB.Query_Select(sSQL, rifCodAzienda, rs)
            IsAttivo = rs.Rows(0).Item("Attivo")
        Catch ex As Exception
            Generic.RegistraErrore(rifCodAzienda, "Main", "IsAttivo", Err.Number, Err.Description)
            IsAttivo = 0
        End Try
    End Function

    ''' <summary>
    ''' With no message, restores the default cursor, shows "Pronto" and hides the progress bar.
    ''' Otherwise it shows the wait cursor and the operation name. DoEvents lets the form repaint
    ''' before the work starts.
    ''' </summary>
    Public Sub Attesa(Optional ByVal Messaggio As String = "")
        If Messaggio = "" Then
            frmMDI.Cursor = Cursors.Default
            frmMDI.ToolStripStatusLabel1.Text = " Pronto"
            frmMDI.ToolStripProgressBar1.Visible = False
        Else
            frmMDI.Cursor = Cursors.WaitCursor
            frmMDI.ToolStripStatusLabel1.Text = " Attendere, " & Messaggio & " in corso..."
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Counts the employee's compensations in the current period. Any failure, including an empty
    ''' result, is logged and returns 0.
    ''' </summary>
    Public Function getTotRecCompensi(ByVal pIdDipendente As Long) As Integer
        Dim rs As DataTable
        Try
            rs = New DataTable
            sSQL = "SELECT Count(WCOMP.id_Compenso) AS Conteggio "
            sSQL += "FROM WCOMP INNER JOIN STORICO_AZ ON WCOMP.ID_Periodo = STORICO_AZ.ID_Periodo "
            sSQL += "WHERE (((WCOMP.id_Dipendente)=" & pIdDipendente & ") "
            sSQL += "AND ((STORICO_AZ.ID_Periodo)=" & rifIDPeriodo & "));"
            ManageDB.Query_Select(sSQL, rifCodAzienda, rs)
            getTotRecCompensi = rs.Rows(0).Item("Conteggio")
        Catch ex As Exception
            Generic.RegistraErrore(rifCodAzienda, "Main", "getTotRecCompensi", Err.Number, Err.Description)
            getTotRecCompensi = 0
        End Try
    End Function

    ''' <summary>
    ''' Concatenating "" turns Nothing into an empty string. lPad trims, pads with spaces on the
    ''' right and cuts to pLung, so "AB" with 5 gives "AB   " and longer text keeps its leftmost
    ''' characters.
    ''' </summary>
    Public Function lPad(ByRef pCampo As String, ByVal pLung As Integer) As String
        lPad = Left(Trim(pCampo & "") & Space(pLung), pLung)
    End Function
    ''' <summary>
    ''' Right-aligns the trimmed value. "AB" with 5 gives "   AB", and longer text keeps its
    ''' rightmost pLung characters.
    ''' </summary>
    Public Function rPad(ByRef pCampo As String, ByVal pLung As Integer) As String
        rPad = Right(Space(pLung) & Trim(pCampo & ""), pLung)
    End Function
    ''' <summary>
    ''' Same as rPad but with zeros taken from Generic.strReplica, so "42" with 5 gives "00042".
    ''' </summary>
    Public Function zPad(ByRef pCampo As String, ByVal pLung As Integer) As String
        zPad = Right(Generic.strReplica("0", pLung) & Trim(pCampo & ""), pLung)
    End Function
    ''' <summary>
    ''' Reads Cod_fiscale from the first AZIENDA row. An empty table makes Rows(0) throw, and the
    ''' error is logged and rethrown.
    ''' </summary>
    Public Function getPIVA() As String
        Dim rs As DataTable
        Try
            rs = New DataTable
            sSQL = "SELECT Cod_fiscale from AZIENDA "
            ManageDB.Query_Select(sSQL, rifCodAzienda, rs)
            getPIVA = rs.Rows(0).Item("Cod_fiscale")
        Catch ex As Exception
            Generic.RegistraErrore(rifCodAzienda, "Main", "getPIVA", Err.Number, Err.Description)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Adds CntDIP+CntAZI over every contribution of the period whose month and year equal
    ''' rifUltimoMese and rifUltimoAnno, which must be numeric for CInt. The sum is formatted with
    ''' "N". If no period matches there is no row, and the error is rethrown.
    ''' </summary>
    Public Function getTotaleDebito() As String
        Dim rs As New DataTable
        Try
            sSQL = "SELECT Sum(WCONTR.CntDIP+WCONTR.CntAZI) AS Somma "
            sSQL &= "FROM (STORICO_AZ INNER JOIN WCOMP ON STORICO_AZ.ID_Periodo = WCOMP.ID_Periodo) INNER JOIN WCONTR ON WCOMP.id_Compenso = WCONTR.id_Compenso "
            sSQL &= "GROUP BY STORICO_AZ.ID_Periodo, STORICO_AZ.Mese_rif, STORICO_AZ.Anno_rif "
            sSQL &= "HAVING "
            sSQL &= "STORICO_AZ.Mese_rif = " & CInt(rifUltimoMese)
            sSQL &= " AND "
            sSQL &= "STORICO_AZ.Anno_rif = " & CInt(rifUltimoAnno)
            ManageDB.Query_Select(sSQL, rifCodAzienda, rs)
            getTotaleDebito = Format(rs.Rows(0).Item("Somma"), "N")

        Catch ex As Exception
            Generic.RegistraErrore(rifCodAzienda, "Main", "getTotaleDebito", Err.Number, Err.Description)
            Throw ex
        End Try
    End Function
End Module 'Main
