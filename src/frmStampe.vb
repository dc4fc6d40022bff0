' Builds HTML reports as strings, shows them for preview in the WBAnteprima browser control, and
' prints them or saves them as PDF. ShowForm stores the report family, the period and any rows
' from the caller in fields, sets up the option buttons and calls Stampa before opening the dialog
' modally. Stampa turns the period into a title line and calls one builder per report. Each
' builder either queries through ManageDB.Query_Select or reads the passed DataTable, appends
' nested table markup and assigns DocumentText. The option buttons' CheckedChanged handlers and
' cmdStampa_Click call Stampa again, so they depend on the fields that ShowForm sets first.
Imports IT.DradeNor.EPDFCreator2
Imports System.Text

''' <summary>
''' Modal dialog whose fields carry the request from ShowForm to every later rebuild. The private
''' builders read only these fields, the title passed in as sPeriodoStampa, and global values such
''' as rifCodAzienda.
''' </summary>
Public Class frmStampe
    ''' <summary>
    ''' Report family used by Stampa: 1 chooses among the four option buttons, 2 runs
    ''' ElencoDipendenti, 3 runs AnomalieImport and Classi.Stampa.TIPO_STAMPA.CONTROLLO_COMPENSI
    ''' runs AnomalieRetributive.
    ''' </summary>
    Private iCategoriaStampa As Integer
    ''' <summary>
    ''' Uppercased period from the caller. TOTALI removes the period filters. Any other value is
    ''' read as a two-digit month, a slash and a four-digit year: Stampa prefixes it with 01/ for
    ''' CDate, and RiepilogoF24 takes its first two and last four characters. It stays Nothing until
    ''' ShowForm runs, and while it is Nothing Stampa returns at once.
    ''' </summary>
    Private sPeriodo As String
    ''' <summary>
    ''' Rows that the caller passes to ShowForm for the two anomaly reports. ShowForm replaces this
    ''' initial empty table, with Nothing when the argument is omitted. AnomalieImport reads the
    ''' Riga and Errore columns, and AnomalieRetributive reads Nominativo and Tipo.
    ''' </summary>
    Private objRefDtStampa As New DataTable
    ''' <summary>
    ''' Bold heading that AnomalieImport puts above its table; it is empty when the caller omits it.
    ''' </summary>
    Private strTitoloGriglia As String
    Private IDDipendente As Long
    ''' <summary>
    ''' Running sum of the Debito column, built by DenunciaAziendaleParasubordinati and reset to
    ''' zero before each build, so a rebuild does not add to the old total.
    ''' </summary>
    Private dTotCompensi As Double = 0

    '*****************************************************************************
    'Procedure : ShowForm
    'DateTime  : 13/01/2009 11:39
    'Purpose   : Visualizza il form, a seconda del parametro caricato le impostaizoni 
    '            del form
    '*****************************************************************************
    Public Overloads Sub ShowForm(ByVal iTipoStampa As Integer, ByVal sComboPeriodo As String, _
                        Optional ByVal objDipendenti As DataTable = Nothing, Optional ByVal sTitoloGriglia As String = "", Optional ByVal lIDDipendente As Long = 0)
        ' Every field is stored before any control is touched, because setting Checked below can
        ' raise CheckedChanged, and that handler calls Stampa, which reads these fields.
        iCategoriaStampa = iTipoStampa
        ' Uppercasing makes the later TOTALI checks independent of case, so a caller passing
        ' totali gets the totals title and no period filter.
        sPeriodo = UCase(sComboPeriodo)
        strTitoloGriglia = sTitoloGriglia
        IDDipendente = lIDDipendente
        ' When objDipendenti is omitted this field becomes Nothing. Only families 3 and
        ' CONTROLLO_COMPENSI read it, and there a Nothing table throws on .Rows, which ends in
        ' that builder's Catch.
        objRefDtStampa = objDipendenti
        ' The frame is visible by default and is hidden below for the families that have a single
        ' report.
        FRAoption.Visible = True

        ' Family 1 captions all four buttons for its reports. opbStampa3 is made visible only
        ' here, so the other families leave it as the designer set it.
        If iTipoStampa = 1 Then
            FRAoption.Text = "Infermieri Parasubordinati"
            opbStampa1.Text = "Denuncia Aziendale"
            opbStampa2.Text = "Dettaglio Compensi"
            opbStampa3.Text = "Ordine di bonifico"
            opbStampa4.Text = "F24 Accise"
            opbStampa3.Visible = True
        ElseIf iTipoStampa = 2 Or iTipoStampa = 3 Or iTipoStampa = Classi.Stampa.TIPO_STAMPA.CONTROLLO_COMPENSI Then
            ' Families 2, 3 and CONTROLLO_COMPENSI have one report each, so the choice frame is
            ' hidden. opbStampa1 still gets a caption, which getTitoloStampa returns as the PDF
            ' title for these families.
            FRAoption.Visible = False
            opbStampa1.Text = "Elenco Infermieri"
        End If
        ' Checking opbStampa1 sets the default report. If it was not already checked, its
        ' CheckedChanged handler calls Stampa at this point, before the explicit call below.
        opbStampa1.Checked = True
        ' The preview is built before ShowDialog because ShowDialog does not return until the form
        ' closes.
        Stampa()
        ' visualizzo il form
        Me.ShowDialog()
    End Sub

    '*****************************************************************************
    'Procedure : cmdChiudi_Click
    'DateTime  : 13/01/2009 11:39
    'Purpose   : Chiude form 
    '*****************************************************************************
    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        ' Mono: Dispose before Close leaves the ShowDialog caller disabled, so Close first.
        Me.Close()
        ' A disposed form throws if it is shown again, so each ShowForm call needs a form that has
        ' not been closed this way.
        Dispose()
    End Sub

    'FUNZIONI
    '*****************************************************************************
    'Procedure : DenunciaAziendaleParasubordinati
    'DateTime  : 14/06/2010 18:36
    'Purpose   : Stampa della denuncia aziendale parasubordinati
    '*****************************************************************************
    Private Sub DenunciaAziendaleParasubordinati(ByVal sPeriodoStampa As String)
        ' Any exception, whether from the query or from reading a cell, goes to the Catch.
        ' DocumentText is then not assigned, so the preview keeps the previous report.
        Try
            ' definisco lo string builder
            Dim stbHtml As New System.Text.StringBuilder

            ' Every visible part is a row of this single-column outer table, which stays open
            ' until after the totals. GetIntestazioneStampe relies on this because it returns bare
            ' rows.
            stbHtml.Append("<html><title>GARBETRO - Denuncia Aziendale Parasubordinati</title><table style='width: 100%; text-align: center' cellpadding='2'>")

            ' inserisco intestazione
            stbHtml.Append(GetIntestazioneStampe)

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento nome azienda
            stbHtml.Append("<tr>")
            ' Company name followed by its code in brackets; for code A1 the line ends in [A1].
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>" & rifRagSocAzienda & " [" & rifCodAzienda & "]</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            ' inserimento periodo
            stbHtml.Append("<tr>")
            ' sPeriodoStampa is the title composed by Stampa, not the raw period.
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><i>" & sPeriodoStampa & "</i>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento titolo tabella
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'><b>Compensi e Contributi infermieri Parasubordinati</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>")
            ' Inner bordered table with four columns; each data row below appends exactly four
            ' cells so the grid stays aligned.
            stbHtml.Append("<table border='1' style='width: 100%;'>")
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Descrizione</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>N. Collaboratori</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Imponibile</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Somme a Debito</b></td>")
            stbHtml.Append("</tr>")

            Dim objRefDt As New DataTable
            Dim strSQL As String
            ' No period filter is applied, so the report shows every WRAG row returned for the
            ' company code passed to Query_Select.
            strSQL = "SELECT * FROM WRAG"

            Call ManageDB.Query_Select(strSQL, rifCodAzienda, objRefDt) 'Carica i dati in objRefDT
            dTotCompensi = 0
            For i As Integer = 0 To objRefDt.Rows.Count - 1
                ' creo il corpo della tabella
                stbHtml.Append("<tr>")
                With objRefDt.Rows(i)
                    ' RTrim removes trailing blanks from fixed-width text. Numbers use Format with
                    ' N, which prints two decimals and the current culture's group separators;
                    ' under an English culture 1234.5 prints as 1,234.50.
                    stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>" & RTrim(.Item("Descrizione")) & "</td>")
                    stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'>" & .Item("N_coll") & "</td>")
                    stbHtml.Append("<td style='text-align: right; font-family: Arial; font-size: 12'>" & Format(.Item("Imponibile"), "N") & "</td>")
                    stbHtml.Append("<td style='text-align: right; font-family: Arial; font-size: 12'>" & Format(.Item("Debito"), "N") & "</td>")
                    ' The total adds the raw Debito values, not the formatted text: rows of 100.5
                    ' and 200 give 300.5, printed below as 300.50. A DBNull Debito fails the
                    ' late-bound addition and sends control to the Catch.
                    dTotCompensi = dTotCompensi + .Item("Debito")
                End With
                stbHtml.Append("</tr>")
            Next
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            ' inserimento totali
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr>")
            ' The two &nbsp; entities keep a fixed gap before the amount, which HTML would
            ' otherwise collapse into a single space.
            stbHtml.Append("<td style='text-align: right; font-family: Arial; font-size: 12'><b>TOTALE DA VERSARE: &nbsp;&nbsp;" & Format(dTotCompensi, "N") & "</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("</table></html>")

            ' carica il risultato nel browser per l'anteprima
            Me.WBAnteprima.DocumentText = stbHtml.ToString

            ' visualizza il controllo web browser
            Me.WBAnteprima.Show()
        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "DenunciaAziendaleParasubordinati", Err.Number, Err.Description)
            ' The detailed error goes only to RegistraErrore, with the form name and the method
            ' name. The user sees a generic message.
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '*****************************************************************************
    'Procedure : DettaglioCompensi
    'DateTime  : 14/06/2010 18:36
    'Purpose   : Stampa il dettaglio dei compensi
    '*****************************************************************************
    Private Sub DettaglioCompensi(ByVal sPeriodoStampa As String)
        ' Builds one block per employee: a name table that holds a detail table. Each change of
        ' Riga repeats the column header before its data row, and each extra RigaMesi value adds a
        ' row that fills only the last column.
        Try
            ' definisco lo string builder
            Dim stbHtml As New System.Text.StringBuilder

            stbHtml.Append("<html><title>GARBETRO - Denuncia Aziendale Parasubordinati</title><table style='width: 100%; text-align: center' cellpadding='2'>")

            ' inserisco intestazione
            stbHtml.Append(GetIntestazioneStampe)

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento nome azienda
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>" & rifRagSocAzienda & " [" & rifCodAzienda & "]</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            ' inserimento periodo
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><i>" & sPeriodoStampa & "</i>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento titolo tabella
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'><b>Dettaglio Compensi</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            ' A horizontal rule separates the heading from the first employee; the same rule is
            ' appended between employees each time a block is closed.
            stbHtml.Append("<td><hr />")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            Dim objRefDt As New DataTable
            Dim strSQL As String
            ' WRDip rows are joined to DIPENDENTI by fiscal code and to WCOMP by employee id.
            ' Because these are inner joins, only employees that have a WCOMP record appear,
            ' although no WCOMP column is selected.
            strSQL = "SELECT DISTINCTROW DIPENDENTI.id_Dipendente, WRDip.Periodo, WRDip.Compenso, WRDip.Imponibile, WRDip.Assicurato as flAssicurato, WRDip.StringaMesi, "
            ' The two main rates are each the sum of two columns; for example, 10 and 2 give AliG
            ' = 12, shown as 12.00. The two additional rates are single columns.
            strSQL = strSQL & " WRDip.vALASS_D+WRDip.vALNAS_D AS AliG, WRDip.vALASS_A+WRDip.vALNAS_A AS AliA, WRDip.vALAGG_D AS AliAggG, WRDip.vALAGG_A AS AliAggA, "
            ' The subquery uses a fixed cod_qualifica, so every row carries the same Qualifica
            ' text whatever the employee.
            strSQL = strSQL & " (select Des_Qualifica from TabWQUAL where TabWQUAL.cod_qualifica=1) as Qualifica, WRDip.Nominativo, WRDip.Cod_fiscale, WRDip.Riga, WRDip.RigaMesi "
            strSQL = strSQL & " FROM (WRDip INNER JOIN DIPENDENTI ON WRDip.Cod_fiscale = DIPENDENTI.Cod_fiscale) INNER JOIN WCOMP ON DIPENDENTI.id_Dipendente = WCOMP.id_Dipendente "
            ' Single quotes in the period are doubled so the value stays inside the SQL string
            ' literal. With TOTALI there is no WHERE clause and every period is kept.
            If UCase(sPeriodo) <> "TOTALI" Then strSQL = strSQL & " WHERE Periodo='" & Replace(sPeriodo, "'", "''") & "'"
            ' The loop needs this sort order. It groups rows by watching ID_Dipendente change and
            ' writes a new header only when Riga changes, so each employee's rows must be adjacent
            ' and rows with the same Riga must be consecutive.
            strSQL = strSQL & " order by nominativo, WRDip.Periodo, WRDip.Riga "

            Call ManageDB.Query_Select(strSQL, rifCodAzienda, objRefDt) 'Carica i dati in objRefDT
            ' Id of the employee whose block is open. Zero means no block has been opened yet,
            ' which is why the closing markup is skipped for the first employee.
            Dim lIDDipCorr As Long = 0
            ' Last Riga written for the current employee. It is reset to 0 for each employee so
            ' that the employee's first Riga counts as new.
            Dim lRiga As Long = 0
            ' Last RigaMesi written; a different value under the same Riga adds a row that shows
            ' only the months.
            Dim lRigaMesi As Long = 0
            ' Becomes true once this employee's detail table has been opened, and switches on the
            ' closing check at the end of each pass.
            Dim blnPrimoValore As Boolean = False
            For i As Integer = 0 To objRefDt.Rows.Count - 1
                With objRefDt.Rows(i)
                    ' True only on an employee's first row; it tells the Riga branch to open the
                    ' detail table before writing the first header.
                    Dim bScritto As Boolean = False
                    If lIDDipCorr <> .Item("ID_Dipendente") Then
                        ' reset variabili
                        lRiga = 0
                        blnPrimoValore = False
                        bScritto = True

                        ' controllo se devo chiudere la tabella
                        If lIDDipCorr <> 0 Then
                            stbHtml.Append("</table>")
                            stbHtml.Append("</td>")
                            stbHtml.Append("</tr>")
                            stbHtml.Append("<tr>")
                            stbHtml.Append("<td><hr />")
                            stbHtml.Append("</td>")
                            stbHtml.Append("</tr>")
                        End If

                        ' Recorded before the name row is written, so the employee's later rows
                        ' skip this branch.
                        lIDDipCorr = .Item("ID_Dipendente")
                        ' inserimento nome dipendente
                        Dim sNominativo = RTrim(.Item("Nominativo"))
                        stbHtml.Append("<tr>")
                        stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>")
                        ' This borderless table stays open across all of the employee's rows; the
                        ' branch above closes it when the next employee starts.
                        stbHtml.Append("<table border='0' style='width: 100%;'>")
                        stbHtml.Append("<tr>")
                        stbHtml.Append("<td style='text-align: left; width:40%; font-family: Arial; font-size: 12'><b>" & sNominativo & "</b></td>")
                        stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 11'>" & .Item("Cod_Fiscale") & "</td>")
                        stbHtml.Append("</tr>")
                    End If

                    Dim bRigaLetta As Boolean = False
                    ' Rows with a null Riga add nothing to the detail, but they still go through
                    ' the look-ahead check below.
                    If Not .IsNull("Riga") Then
                        ' creo il corpo della tabella
                        If lRiga <> .Item("Riga") Then
                            ' vado a capo
                            bRigaLetta = True
                            ' lRiga and lRigaMesi take this row's values, so the following rows
                            ' are compared against it.
                            lRiga = .Item("Riga")
                            lRigaMesi = .Item("RigaMesi")
                            ' Only the employee's first Riga opens the detail table, which spans
                            ' both columns of the name table. Later Riga values are appended to
                            ' the same detail table.
                            If bScritto Then
                                blnPrimoValore = True
                                stbHtml.Append("<tr>")
                                stbHtml.Append("<td colspan='2' style='text-align: left; font-family: Arial; font-size: 12'>")
                                stbHtml.Append("<table border='0' style='width: 100%;'>")
                            End If

                            ' Each new Riga repeats the ten-column header, so every data row has
                            ' its own labels above it.
                            stbHtml.Append("<tr>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 11'><b>Periodo</b></td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 11'><b>Compenso</b></td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 11'><b>Imponibile</b></td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 11'><b>Aliquota Infermiere</b></td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 11'><b>Aliquota Azienda</b></td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 11'><b>Aliquota agg. Infermiere</b></td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 11'><b>Aliquota agg. Azienda</b></td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 11'><b>Qualifica</b></td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 11'><b>Assicurato</b></td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 11'><b>Periodi lavorati</b></td>")
                            stbHtml.Append("</tr>")

                            ' The data row has ten cells, in the same order as the header.
                            stbHtml.Append("<tr>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 10'><b>" & .Item("Periodo") & "</b></td>")
                            ' A null amount shows as 0; any other amount, negative too, as it is.
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 10'>" & Format(CDbl(If(.IsNull("Compenso"), 0, .Item("Compenso"))), "N") & "</td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 10'>" & Format(CDbl(If(.IsNull("Imponibile"), 0, .Item("Imponibile"))), "N") & "</td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 10'>" & Format(.Item("AliG"), "N") & "</td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 10'>" & Format(.Item("AliA"), "N") & "</td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 10'>" & Format(.Item("AliAggG"), "N") & "</td>")
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 10'>" & Format(.Item("AliAggA"), "N") & "</td>")
                            ' Qualifica is padded with spaces to 50 characters. A value longer
                            ' than 50 gives Space a negative count, which throws and lands in the
                            ' Catch.
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 10'>" & RTrim(.Item("Qualifica")) & Space(50 - Len(RTrim(.Item("Qualifica")))) & "</td>")
                            ' flAssicurato is compared late-bound with True; SI is printed when
                            ' they match and NO otherwise.
                            If .Item("flAssicurato") = True Then
                                stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 10'>SI</td>")
                            Else
                                stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 10'>NO</td>")
                            End If
                            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 10'>" & RTrim(.Item("StringaMesi")) & "</td>")
                            stbHtml.Append("</tr>")
                        Else
                            ' controllo per gestione gap riga rows
                            If lRigaMesi <> .Item("RigaMesi") Then
                                ' A new RigaMesi under the same Riga adds a row of nine empty
                                ' cells, so its StringaMesi text falls under Periodi lavorati. For
                                ' example, rows with Riga 1/RigaMesi 1 and Riga 1/RigaMesi 2 give
                                ' one header, one data row and one months-only row.
                                stbHtml.Append("<tr>")
                                stbHtml.Append("<td></td>")
                                stbHtml.Append("<td></td>")
                                stbHtml.Append("<td></td>")
                                stbHtml.Append("<td></td>")
                                stbHtml.Append("<td></td>")
                                stbHtml.Append("<td></td>")
                                stbHtml.Append("<td></td>")
                                stbHtml.Append("<td></td>")
                                stbHtml.Append("<td></td>")
                                stbHtml.Append("<td style='text-align: font-family: Arial; font-size: 10'>" & RTrim(.Item("StringaMesi")) & "</td>")
                                stbHtml.Append("</tr>")
                                ' Updated so that further rows with the same RigaMesi add nothing.
                                lRigaMesi = .Item("RigaMesi")
                            End If
                        End If
                    End If
                    ' Look-ahead: the detail table is closed on the last row overall, before a row
                    ' with a null Riga, or before a row of another employee. For employee 7 with
                    ' Riga values 1, 1, 2 as the last rows, the first two passes leave the table
                    ' open and the third, being the last row, closes it.
                    If blnPrimoValore Then
                        If i + 1 = objRefDt.Rows.Count Then
                            stbHtml.Append("</table>")
                            stbHtml.Append("</td>")
                            stbHtml.Append("</tr>")
                        Else
                            ' The null check on Riga comes first, so a null-Riga row of another
                            ' employee also triggers the close in this branch.
                            If objRefDt.Rows(i + 1).IsNull("Riga") Then
                                stbHtml.Append("</table>")
                                stbHtml.Append("</td>")
                                stbHtml.Append("</tr>")
                            ElseIf objRefDt.Rows(i + 1).Item("ID_Dipendente") <> lIDDipCorr Then
                                stbHtml.Append("</table>")
                                stbHtml.Append("</td>")
                                stbHtml.Append("</tr>")
                            End If
                        End If
                    End If
                End With
            Next
            ' Closes the outer report table and the document.
            stbHtml.Append("</table></html>")

            ' carica il risultato nel browser per l'anteprima
            Me.WBAnteprima.DocumentText = stbHtml.ToString

            ' visualizza il controllo web browser
            Me.WBAnteprima.Show()
        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "DettaglioCompensi", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '*****************************************************************************
    'Procedure : GetIntestazioneStampe
    'DateTime  : 07/01/2009 12:57
    '*****************************************************************************
    Private Function GetIntestazioneStampe() As String
        ' Returns two centred heading rows as bare tr elements with no table of their own, so
        ' callers append them right after opening their outer table.
        Dim stbHtml As New System.Text.StringBuilder

        stbHtml.Append("<tr>")
        stbHtml.Append("<td style='text-align: center; font-family: Book Antiqua; font-size: 18'><b>PRIREDOR</b>")
        stbHtml.Append("</td>")
        stbHtml.Append("</tr>")

        stbHtml.Append("<tr>")
        stbHtml.Append("<td style='text-align: center; text-decoration: overline; font-family: Book Antiqua; font-size: 14'>Istituto Esempio Tutela Sanitaria")
        stbHtml.Append("</td>")
        stbHtml.Append("</tr>")

        Return stbHtml.ToString()

    End Function

    '*****************************************************************************
    'Procedure : GetIntestazioneAzienda
    'DateTime  : 07/01/2009 12:57
    '*****************************************************************************
    Private Function GetIntestazioneAzienda() As String
        Dim stbHtml As New System.Text.StringBuilder
        Dim objRefDt As New DataTable
        Dim strSQL As String
        strSQL = "SELECT Ragione_sociale1, Indirizzo, Cap, Localita FROM AZIENDA "

        Call ManageDB.Query_Select(strSQL, rifCodAzienda, objRefDt)

        stbHtml.Append("<tr>")
        stbHtml.Append("<td colspan='2' style='text-align: left; font-family: Book Antiqua; font-size: 16'>" & objRefDt.Rows(0).Item("Ragione_Sociale1"))
        stbHtml.Append("</td>")
        stbHtml.Append("</tr>")

        stbHtml.Append("<tr>")
        stbHtml.Append("<td colspan='2' style='text-align: left; font-family: Book Antiqua; font-size: 16'>" & objRefDt.Rows(0).Item("Indirizzo"))
        stbHtml.Append("</td>")
        stbHtml.Append("</tr>")

        stbHtml.Append("<tr>")
        stbHtml.Append("<td colspan='2' style='text-align: left; font-family: Book Antiqua; font-size: 16'>" & objRefDt.Rows(0).Item("Cap") & " " & objRefDt.Rows(0).Item("Localita"))
        stbHtml.Append("</td>")
        stbHtml.Append("</tr>")

        Return stbHtml.ToString()

    End Function

    '*****************************************************************************
    'Procedure : OrdineDiBonifico
    'DateTime  : 22/11/2010 18:00
    'Purpose   : Genera la stampa dell'ordine di bonifico
    '*****************************************************************************
    Private Sub OrdineDiBonifico()
        ' Builds a transfer order to be filled in by hand. It has labels with underscore lines for
        ' the bank, the payer, the debit account, the value date and the signature, fixed payee
        ' and account lines, and a causale and amount built from global values.
        Try
            ' definisco lo string builder
            Dim stbHtml As New System.Text.StringBuilder

            ' The image tag is added only if the file exists in the Template folder under
            ' GetApplicationPath. Its src is the same local path, so the browser loads the image
            ' from disk.
            If System.IO.File.Exists(GetApplicationPath() & "Template\LogoGarbetro.jpg") Then
                stbHtml.Append("<img src='" & GetApplicationPath() & "Template\" & "logoGarbetro.jpg' width='130' height='250' />")
            End If

            ' Each section is a row holding its own one-row inner table, so each section can have
            ' its own widths and font sizes.
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 30'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")


            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 30'>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            ' Runs of empty rows provide the vertical spacing between sections.
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")

            ' titolo
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 30'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 30'><b>ORDINE DI BONIFICO</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")

            ' ALLA BANCA
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'>Alla")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 5%; font-family: Arial; font-size: 24'>Banca")
            stbHtml.Append("</td>")
            ' StrDup draws a blank line to fill in, here 100 underscores in a smaller font than
            ' the label.
            stbHtml.Append("<td style='text-align: left; width: 95%; font-family: Arial; font-size: 14'>" & StrDup(100, "_"))
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 16'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; width: 100%; font-family: Arial; font-size: 16'>(denominazione della Banca di cui si serve il committente)")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")


            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")



            ' ORDINANTE

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'>Ordinante:")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 16'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")

            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 14'><b>" & StrDup(120, "_") & "</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 16'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")

            stbHtml.Append("<td style='text-align: center; width: 100%; font-family: Arial; font-size: 16'>(denominazione del committente)")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")


            ' C/C
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 14'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")

            stbHtml.Append("<td style='text-align: center; width: 40%; font-family: Arial; font-size: 14'>" & StrDup(50, "_"))
            stbHtml.Append("</td>")
            ' StrDup(20, " ") gives a spacer cell between the two fields. The 40/30/30 widths
            ' match the caption row below, so each caption sits under its line.
            stbHtml.Append("<td style='text-align: center; width: 30%; font-family: Arial; font-size: 14'>" & StrDup(20, " "))
            stbHtml.Append("</td>")
            stbHtml.Append("<td style='text-align: center; width: 30%; font-family: Arial; font-size: 14'>" & StrDup(30, "_"))
            stbHtml.Append("</td>")

            stbHtml.Append("</tr>")
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 16'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")

            stbHtml.Append("<td style='text-align: center; width: 40%; font-family: Arial; font-size: 16'>(C/C di addebito)")
            stbHtml.Append("</td>")
            stbHtml.Append("<td style='text-align: center; width: 30%; font-family: Arial; font-size: 16'>" & StrDup(20, " "))
            stbHtml.Append("</td>")
            stbHtml.Append("<td style='text-align: center; width: 30%; font-family: Arial; font-size: 16'>(data valuta)")
            stbHtml.Append("</td>")

            stbHtml.Append("</tr>")
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")

            ' a favore di
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'> a favore di:")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'><b>PRIREDOR</b> - Istituto Esempio Tutela Sanitaria")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'>Piazza Esempio, 1 – 00000 CITTÀ")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'>BANCA POPOLARE DI SONDRIO – sede Viale Cesare Pavese 336 – 00144 ROMA")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")


            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")


            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")


            ' conto accredito

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")

            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'><b>IBAN: IT 00 X 00000 00000 000000000000<b>")
            stbHtml.Append("</td>")

            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")

            ' The causale joins the company code, the month padded to two digits, the year and
            ' rifCFAzienda. For code A1 and month 3 it reads A1_03, then the year, an underscore
            ' and rifCFAzienda.
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'><b>Causale: " & rifCodAzienda & "_" & rifUltimoMese.PadLeft(2, "0"c) & rifUltimoAnno & "_" & rifCFAzienda & "<b>")
            stbHtml.Append("</td>")

            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")

            ' The amount is whatever getTotaleDebito returns, inserted as text; it does not depend
            ' on dTotCompensi.
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'><b>Euro: " & getTotaleDebito() & "<b>")
            stbHtml.Append("</td>")

            stbHtml.Append("</tr>")

            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")


            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")


            ' data e firma 

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 24'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")

            ' The DATA and FIRMA captions sit above the lines in the next section, which uses the
            ' same 30/30/40 widths.
            stbHtml.Append("<td style='text-align: center; width: 30%; font-family: Arial; font-size: 24'>DATA")
            stbHtml.Append("</td>")
            stbHtml.Append("<td style='text-align: center; width: 30%; font-family: Arial; font-size: 24'>" & StrDup(20, " "))
            stbHtml.Append("</td>")
            stbHtml.Append("<td style='text-align: center; width: 40%; font-family: Arial; font-size: 24'>FIRMA")
            stbHtml.Append("</td>")

            stbHtml.Append("</tr>")
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")
            stbHtml.Append("<tr><td><br /></td></tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; width: 100%; font-family: Arial; font-size: 14'>")
            stbHtml.Append("<table style='width: 100%'>")
            stbHtml.Append("<tr>")

            stbHtml.Append("<td style='text-align: center; width: 30%; font-family: Arial; font-size: 14'>" & StrDup(30, "_"))
            stbHtml.Append("</td>")
            stbHtml.Append("<td style='text-align: center; width: 30%; font-family: Arial; font-size: 14'>" & StrDup(20, " "))
            stbHtml.Append("</td>")
            stbHtml.Append("<td style='text-align: center; width: 40%; font-family: Arial; font-size: 14'>" & StrDup(50, "_"))
            stbHtml.Append("</td>")

            stbHtml.Append("</tr>")
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            ' carica il risultato nel browser per l'anteprima
            Me.WBAnteprima.DocumentText = stbHtml.ToString

            ' visualizza il controllo web browser
            Me.WBAnteprima.Show()
        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "OrdineDiBonifico", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '*****************************************************************************
    'Procedure : RiepilogoF24
    'DateTime  : 22/11/2010 18:00
    'Purpose   : Stampa del riepilogo dei pagamenti f24
    '*****************************************************************************
    Private Sub RiepilogoF24(ByVal sPeriodoStampa As String)
        ' Lists the F24 rows for the period with the columns of the payment form. It then adds a
        ' note about the codes and, when the last listed code is E001, a second note about that
        ' code.
        Try
            ' definisco lo string builder
            Dim stbHtml As New System.Text.StringBuilder

            stbHtml.Append("<html><title>GARBETRO - Riepilogo pagamenti F24</title><table style='width: 100%; text-align: center' cellpadding='2'>")

            ' inserisco intestazione
            stbHtml.Append(GetIntestazioneStampe)

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento nome azienda
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>" & rifRagSocAzienda & " [" & rifCodAzienda & "]</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            ' inserimento periodo
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><i>" & sPeriodoStampa & "</i>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento titolo tabella
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'><b>Riepilogo pagamenti F24 Accise</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>")
            stbHtml.Append("<table border='1' style='width: 100%;'>")
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Ente</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Codice tributo</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Codice Identificativo</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Periodo</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Importi a debito</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Descrizione</b></td>")
            stbHtml.Append("</tr>")

            Dim objRefDt As New DataTable
            ' sSQL is not declared in this method. It is assigned in full here, so whatever it
            ' held before is replaced.
            sSQL = "SELECT * FROM F24 "

            If UCase(sPeriodo) <> "TOTALI" Then
                ' Month and year come from the first two and last four characters of the period
                ' through Val; a period starting with 05/ gives Mese = 5. Val returns 0 for text
                ' without leading digits.
                sSQL = sSQL & " where Mese = " & Val(Strings.Left(sPeriodo, 2))
                sSQL = sSQL & " AND Anno = " & Val(Strings.Right(sPeriodo, 4))
            End If

            Call ManageDB.Query_Select(sSQL, rifCodAzienda, objRefDt) 'Carica i dati in objRefDT
            Dim sCodTrib As String = ""
            For i As Integer = 0 To objRefDt.Rows.Count - 1
                ' creo il corpo della tabella
                stbHtml.Append("<tr>")
                With objRefDt.Rows(i)
                    ' sCodTrib is overwritten on every row, so after the loop it holds the last
                    ' row's code, or stays empty when no rows come back.
                    sCodTrib = RTrim(.Item("Cod_Trib"))
                    ' The first column is the constant E on every row.
                    stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'>E</td>")
                    stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'>" & RTrim(.Item("Cod_Trib")) & "</td>")
                    ' Cod_ID is left-padded with zeros to six characters, so 123 becomes 000123; a
                    ' longer value keeps only its last six characters.
                    stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'>" & Strings.Right("000000" & RTrim(.Item("Cod_ID")), 6) & "</td>")
                    ' The period is shown as month / year exactly as stored, without zero-padding
                    ' the month.
                    stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'>" & .Item("Mese") & " / " & .Item("Anno") & "</td>")
                    stbHtml.Append("<td style='text-align: right; font-family: Arial; font-size: 12'>" & Format(.Item("Importo"), "N") & "</td>")
                    stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>" & .Item("Descrizione") & "</td>")
                End With
                stbHtml.Append("</tr>")
            Next
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")

            Dim sTestoCodTrib As String = ""
            Dim sTestoCodTrib1 As String = ""
            sTestoCodTrib = "I codici di cui sopra sono riferiti al mod. F24 Accise."
            ' Only the last row's code, as kept in sCodTrib, decides whether the second note has
            ' text.
            If sCodTrib = "E001" Then
                sTestoCodTrib1 = "Il codice tributo E001 è valido per i pagamenti effettuati entro il giorno 16 del mese successivo a quello di avvenuta alla corresponsione del compenso"
            End If

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>" & sTestoCodTrib & "</td>")
            stbHtml.Append("</tr>")
            stbHtml.Append("<br />")
            stbHtml.Append("<tr>")
            ' When the code is not E001, this row still appears with an empty cell.
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>" & sTestoCodTrib1 & "</td>")
            stbHtml.Append("</tr>")
            ' The notes are rows of the outer table, so it is closed only after them.
            stbHtml.Append("</table></html>")

            ' carica il risultato nel browser per l'anteprima
            Me.WBAnteprima.DocumentText = stbHtml.ToString

            ' visualizza il controllo web browser
            Me.WBAnteprima.Show()
        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "RiepilogoF24", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    '*****************************************************************************
    'Procedure : AnomalieImport
    'DateTime  : 14/06/2010 18:36
    'Purpose   : Stampa le anomalie dopo l'import
    '*****************************************************************************
    Private Sub AnomalieImport()
        ' Lists the Riga and Errore columns of the rows passed to ShowForm, under the heading
        ' taken from sTitoloGriglia; no query is run.
        Try
            ' definisco lo string builder
            Dim stbHtml As New System.Text.StringBuilder

            stbHtml.Append("<html><title>GARBETRO - Anomalie Import</title><table style='width: 100%; text-align: center' cellpadding='2'>")

            ' inserisco intestazione
            stbHtml.Append(GetIntestazioneStampe)

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento nome azienda
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>" & rifRagSocAzienda & " [" & rifCodAzienda & "]</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            ' inserimento periodo
            stbHtml.Append("<tr>")
            ' Shows sPeriod as stored by ShowForm, uppercased, rather than the title composed by
            ' Stampa, which this method does not receive.
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><i>periodo di denuncia: " & sPeriodo & "</i>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento titolo tabella
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'><b>" & strTitoloGriglia & "</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>")
            stbHtml.Append("<table border='1' style='width: 100%;'>")
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Riga</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Errore</b></td>")
            stbHtml.Append("</tr>")

            ' An empty table gives only the header row; a Nothing table throws here and ends in
            ' the Catch.
            For i As Integer = 0 To objRefDtStampa.Rows.Count - 1
                ' creo il corpo della tabella
                stbHtml.Append("<tr>")
                With objRefDtStampa.Rows(i)
                    ' The passed table must have Riga and Errore columns; a missing column throws
                    ' into the Catch.
                    stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'>" & RTrim(.Item("Riga")) & "</td>")
                    stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>" & RTrim(.Item("Errore")) & "</td>")
                End With
                stbHtml.Append("</tr>")
            Next
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")
            stbHtml.Append("</table></html>")

            ' carica il risultato nel browser per l'anteprima
            Me.WBAnteprima.DocumentText = stbHtml.ToString

            ' visualizza il controllo web browser
            Me.WBAnteprima.Show()
        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "AnomalieImport", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '*****************************************************************************
    'Procedure : AnomalieRetributive
    'DateTime  : 14/06/2010 18:36
    'Purpose   : Stampa le anomalie dell'inserimento retributivo
    '*****************************************************************************
    Private Sub AnomalieRetributive()
        ' Lists each passed row's Nominativo with the text GetErrorePreStampe returns for its
        ' Tipo. Like AnomalieImport, it reads objRefDtStampa and runs no query.
        Try
            ' definisco lo string builder
            Dim stbHtml As New System.Text.StringBuilder

            stbHtml.Append("<html><title>GARBETRO - Anomalie Retributive</title><table style='width: 100%; text-align: center' cellpadding='2'>")

            ' inserisco intestazione
            stbHtml.Append(GetIntestazioneStampe)

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento nome azienda
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>" & rifRagSocAzienda & " [" & rifCodAzienda & "]</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            ' inserimento periodo
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><i>periodo di denuncia: " & sPeriodo & "</i>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento titolo tabella
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'><b>Elenco Dipendenti con dati incompleti</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>")
            stbHtml.Append("<table border='1' style='width: 100%;'>")
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Nominativo</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Anomalia</b></td>")
            stbHtml.Append("</tr>")

            For i As Integer = 0 To objRefDtStampa.Rows.Count - 1
                ' creo il corpo della tabella
                stbHtml.Append("<tr>")
                With objRefDtStampa.Rows(i)
                    ' The passed table must have Nominativo and Tipo columns; a missing column
                    ' throws into the Catch.
                    stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>" & RTrim(.Item("Nominativo")) & "</td>")
                    stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>" & GetErrorePreStampe(.Item("Tipo")) & " </td>")
                End With
                stbHtml.Append("</tr>")
            Next
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")
            stbHtml.Append("</table></html>")

            ' carica il risultato nel browser per l'anteprima
            Me.WBAnteprima.DocumentText = stbHtml.ToString

            ' visualizza il controllo web browser
            Me.WBAnteprima.Show()
        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "AnomalieRetributive", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '*****************************************************************************
    'Procedure : ElencoDipendenti
    'DateTime  : 14/06/2010 18:36
    'Purpose   : Stampa l'elenco dei dipendenti
    '*****************************************************************************
    Private Sub ElencoDipendenti()
        ' Lists employees with their Attivo state for period rifIDPeriodo, sorted by surname and
        ' then name. The heading shows sPeriodo, which plays no part in the query.
        Try
            ' definisco lo string builder
            Dim stbHtml As New System.Text.StringBuilder

            stbHtml.Append("<html><title>GARBETRO - Elenco Dipendenti</title><table style='width: 100%; text-align: center' cellpadding='2'>")

            ' inserisco intestazione
            stbHtml.Append(GetIntestazioneStampe)

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento nome azienda
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>" & rifRagSocAzienda & " [" & rifCodAzienda & "]</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            ' inserimento periodo
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><i>periodo di denuncia: " & sPeriodo & "</i>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr><td><br /></td></tr>")

            ' inserimento titolo tabella
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'><b>Elenco Infermieri</b>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")

            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>")
            stbHtml.Append("<table border='1' style='width: 100%;'>")
            stbHtml.Append("<tr>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Nominativo</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Cod. Fiscale</b></td>")
            stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'><b>Attivo</b></td>")
            stbHtml.Append("</tr>")

            Dim objRefDt As New DataTable
            Dim strSQL As String

            ' The name is built in SQL by trimming surname and name and joining them with one
            ' space, so values padded with blanks still give a single space between the two parts.
            strSQL = "SELECT Trim(DIPENDENTI.Cognome) + ' '  + Trim(DIPENDENTI.Nome) AS Nominativo, "
            strSQL = strSQL & " DIPENDENTI.Cod_Fiscale, "
            strSQL = strSQL & " STORICO_DIP.Attivo "
            ' The comma join, together with the WHERE condition below, acts as an inner join on
            ' ID_Dipendente; employees without a STORICO_DIP row for the period are left out.
            strSQL = strSQL & " FROM DIPENDENTI, STORICO_DIP "
            strSQL = strSQL & " WHERE DIPENDENTI.ID_Dipendente=STORICO_DIP.ID_Dipendente "
            ' rifIDPeriodo is concatenated as a number, without quotes.
            strSQL = strSQL & " AND id_Periodo = " & rifIDPeriodo
            strSQL = strSQL & " ORDER BY DIPENDENTI.Cognome,DIPENDENTI.Nome "

            Call ManageDB.Query_Select(strSQL, rifCodAzienda, objRefDt) 'Carica i dati in objRefDT
            For i As Integer = 0 To objRefDt.Rows.Count - 1
                ' creo il corpo della tabella
                stbHtml.Append("<tr>")
                With objRefDt.Rows(i)
                    stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>" & RTrim(.Item("Nominativo")) & "</td>")
                    stbHtml.Append("<td style='text-align: left; font-family: Arial; font-size: 12'>" & RTrim(.Item("Cod_Fiscale")) & "</td>")
                    ' IIf evaluates both branches, which has no side effect here because both are
                    ' constants; Attivo equal to True prints SI, and anything else prints NO.
                    stbHtml.Append("<td style='text-align: center; font-family: Arial; font-size: 12'>" & IIf(.Item("Attivo") = True, "SI", "NO") & "</td>")
                End With
                stbHtml.Append("</tr>")
            Next
            stbHtml.Append("</table>")
            stbHtml.Append("</td>")
            stbHtml.Append("</tr>")
            stbHtml.Append("</table></html>")

            ' carica il risultato nel browser per l'anteprima
            Me.WBAnteprima.DocumentText = stbHtml.ToString

            ' visualizza il controllo web browser
            Me.WBAnteprima.Show()
        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "ElencoDipendenti", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '*****************************************************************************
    'Procedure : Stampa
    'DateTime  : 13/01/2009 11:39
    'Purpose   : Manda in stampa il report
    '*****************************************************************************
    Private Sub Stampa()
        ' Returns before any work while ShowForm has not yet stored a period, for instance for
        ' CheckedChanged events raised before ShowForm runs.
        If sPeriodo Is Nothing Then
            Exit Sub
        End If
        Dim dDataCorrente As DateTime
        Dim dDataSelez As DateTime
        Dim iDiffMese As Integer = 0
        Dim sTitoloStampa As String

        ' Attesa gets a message before the build and an empty string at the end; DoEvents
        ' processes pending window messages before the synchronous build starts.
        Call Attesa("Preparazione anteprima di stampa")
        Application.DoEvents()

        ' controllo periodo valorizzato
        Select Case UCase(sPeriodo)
            ' A period other than TOTALI is compared with the last period, held in rifUltimoMese
            ' and rifUltimoAnno, to choose the title.
            Case Is <> "TOTALI"
                ' titolo
                dDataCorrente = CDate("01/" & rifUltimoMese.PadLeft(2, "0"c) & "/" & rifUltimoAnno)
                dDataSelez = CDate("01/" & sPeriodo)

                ' DateDiff counts month boundaries from the selected month to the current one, so
                ' a selected period later than the current one gives zero or a negative count.
                iDiffMese = DateDiff(DateInterval.Month, CDate("1" & "/" & dDataSelez.Month & "/" & dDataSelez.Year), CDate("1" & "/" & dDataCorrente.Month & "/" & dDataCorrente.Year))
                Select Case iDiffMese
                    ' Two or more months back gives the arrears title, naming the selected month
                    ' and year and then the current period; a selected month of 3 and a current
                    ' month of 5 in the same year give 2 and land here.
                    Case Is > 1
                        sTitoloStampa = "mensilità arretrate di " & UCase(MonthName(CInt(sPeriodo.Substring(0, 2)))) & " " & Strings.Right(sPeriodo, 4) & " - periodo di denuncia: " & UCase(MonthName(CInt(rifUltimoMese))) & " " & rifUltimoAnno
                    ' Exactly one month back names the selected month without the arrears wording;
                    ' December followed by January of the next year gives 1.
                    Case Is = 1
                        sTitoloStampa = "mensilità di " & UCase(MonthName(CInt(sPeriodo.Substring(0, 2)))) & " " & Strings.Right(sPeriodo, 4) & " - periodo di denuncia: " & UCase(MonthName(CInt(rifUltimoMese))) & " " & rifUltimoAnno
                    ' Zero or a negative count, meaning the selected period equals or follows the
                    ' current one, names only the current period.
                    Case Else
                        sTitoloStampa = "periodo di denuncia: " & UCase(MonthName(CInt(rifUltimoMese))) & " " & rifUltimoAnno
                End Select
            Case Else
                ' TOTALI always gives the totals title for the current period.
                sTitoloStampa = "TOTALI DENUNCIA - periodo di denuncia: " & UCase(MonthName(CInt(rifUltimoMese))) & " " & rifUltimoAnno
        End Select

        ' Chooses the builder by report family; within family 1, the first checked button in the
        ' order 1 to 4 wins.
        Select Case iCategoriaStampa
            'INFERMIERI PARASUBBORDINATI
            Case 1
                If opbStampa1.Checked Then ' DENUNCIA AZIENDALE
                    DenunciaAziendaleParasubordinati(sTitoloStampa)
                ElseIf opbStampa2.Checked Then ' DETTAGLIO COMPENSI
                    DettaglioCompensi(sTitoloStampa)
                ElseIf opbStampa3.Checked Then ' ORDINE DI BONIFICO
                    ' The notice appears every time the transfer order is built, including each
                    ' rebuild from cmdStampa_Click.
                    MessageBox.Show(Space(50) & "ATTENZIONE" & ControlChars.NewLine & ControlChars.NewLine & "Il pagamento tramite bonifico bancario è consentito esclusivamente per le aziende " & ControlChars.NewLine & " committenti di diritto pubblico che non possono utilizzare il modello F24 Accise", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' OrdineDiBonifico takes no title, so the title computed above is not used for
                    ' it.
                    OrdineDiBonifico()
                ElseIf opbStampa4.Checked Then ' F24 ACCISE
                    RiepilogoF24(sTitoloStampa)
                End If
            ' Families 2, 3 and CONTROLLO_COMPENSI ignore the option buttons and the computed
            ' title.
            Case 2
                ElencoDipendenti()
            Case 3
                AnomalieImport()
            Case Classi.Stampa.TIPO_STAMPA.CONTROLLO_COMPENSI
                AnomalieRetributive()
        End Select

        ' Every builder catches its own exceptions, so this call also runs after a failed build.
        ' An exception in the title code above leaves Stampa before this point and goes to the
        ' caller.
        Call Attesa("")
    End Sub

    '*****************************************************************************
    'Procedure : cmdStampa_Click
    'DateTime  : 13/01/2009 11:39
    'Purpose   : Manda in stampa il report
    '*****************************************************************************
    Private Sub cmdStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStampa.Click
        ' Rebuilds the preview from the current fields and options before printing, so the output
        ' reflects the data as it is now.
        Try
            ' carico i valori
            Call Stampa()

            ' verifico se devo generare la stampa PDF
            If chkPDF.Checked Then
                ' Modal dialog; rifFileStampaPDF is checked once it closes.
                frmGeneraPDF.ShowDialog()

                ' An empty path produces no PDF.
                If rifFileStampaPDF <> "" Then
                    ' bApriPDF keeps its default of False, so the PDF is not opened; the transfer
                    ' order is written with orientation V and every other report with O.
                    Call GeneraStampaPDF(rifFileStampaPDF, , IIf(opbStampa3.Checked, "V", "O"))
                End If
            Else
                ' Without the PDF option, the browser control's own print preview dialog is shown
                ' for the loaded document.
                Me.WBAnteprima.ShowPrintPreviewDialog()
            End If

        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdStampa_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '*****************************************************************************
    'Procedure : opbStampa3_CheckedChanged
    'DateTime  : 13/01/2009 11:39
    '*****************************************************************************
    Private Sub opbStampa3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opbStampa3.CheckedChanged
        Try
            ' CheckedChanged fires both for the button being cleared and for the one being set.
            ' Testing Checked limits this to a single rebuild, done by the newly selected button's
            ' handler.
            If opbStampa3.Checked Then
                ' carico i valori
                Call Stampa()
            End If
        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "opbStampa3_CheckedChanged", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '*****************************************************************************
    'Procedure : opbStampa2_CheckedChanged
    'DateTime  : 13/01/2009 11:39
    '*****************************************************************************
    Private Sub opbStampa2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opbStampa2.CheckedChanged
        Try
            ' Same guard as in opbStampa3_CheckedChanged: only the newly checked button rebuilds.
            If opbStampa2.Checked Then
                ' carico i valori
                Call Stampa()
            End If
        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "opbStampa2_CheckedChanged", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '*****************************************************************************
    'Procedure : opbStampa1_CheckedChanged
    'DateTime  : 13/01/2009 11:39
    '*****************************************************************************
    Private Sub opbStampa1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opbStampa1.CheckedChanged
        Try
            If opbStampa1.Checked Then
                ' carico i valori
                Call Stampa()
            End If
        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "opbStampa1_CheckedChanged", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '*****************************************************************************
    'Procedure : getTitoloStampa
    'DateTime  : 19/06/2010 18:57
    'Purpose   : Restituisce il titolo della stampa corrente
    '*****************************************************************************
    Public Function getTitoloStampa() As String
        ' Returns the caption of the first checked button, which GeneraStampaPDF uses as the PDF
        ' title. When no button is checked, the function ends without a Return and yields Nothing.
        If opbStampa1.Checked Then
            Return opbStampa1.Text
        ElseIf opbStampa2.Checked Then
            Return opbStampa2.Text
        ElseIf opbStampa3.Checked Then
            Return opbStampa3.Text
        ElseIf opbStampa4.Checked Then
            Return opbStampa4.Text
        Else

        End If
    End Function
    '*****************************************************************************
    'Procedure : GeneraStampaPDF
    'DateTime  : 19/06/2020 16:45
    'Purpose   : Salva il file html in formato pdf
    'Params    : sFilePDFName, il nome del pdf
    'DataIn    : bApriPDF, variabile per mostrare il pdf, di default è false
    '*****************************************************************************
    Private Sub GeneraStampaPDF(ByVal sFilePDFName As String, Optional ByVal bApriPDF As Boolean = False, Optional ByVal Orientamento As String = "O")
        ' salvo il file temporaneo della stampe
        Dim sFileTMP As String = ""
        ' The temporary HTML file goes in the Stampe folder under the application path.
        Dim sPathApp As String = GetApplicationPath() & "Stampe\"
        ' The file name is the current time to the second: the yyyyMMddHHmmss pattern gives 14
        ' digits, followed by .htm.
        sFileTMP = Format(Now(), "yyyyMMddHHmmss") & ".htm"

        ' scrivo il file html
        Dim handle As Integer = FreeFile()
        ' Output mode creates or overwrites the file; FreeFile supplies a free file number for the
        ' legacy file functions.
        FileOpen(handle, sPathApp & sFileTMP, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)
        ' PrintLine writes the current DocumentText followed by a line terminator; this is the
        ' HTML last assigned by a builder.
        PrintLine(handle, WBAnteprima.DocumentText)
        FileClose(handle)

        'creo il file pdf

        Dim pdf As New PDF()
        ' Converts the saved file into sFilePDFName, using the checked option's caption as the
        ' title and the given orientation.
        pdf.ConvertHTMLtoPDF(sPathApp & sFileTMP, sFilePDFName, Me.getTitoloStampa(), Orientamento)

        ' The temporary file is deleted only after a successful conversion; if the conversion
        ' throws, this line is skipped and the exception reaches the caller's Catch.
        System.IO.File.Delete(sPathApp & sFileTMP)

        ' visualizzo il file in pdf
        Try
            ' Opening hands the PDF path to Process.Start; any failure is swallowed by the empty
            ' Catch, after the PDF has already been written.
            If bApriPDF Then
                Dim startInfo As New ProcessStartInfo
                startInfo.WindowStyle = ProcessWindowStyle.Normal
                ' directory e file da aprire
                startInfo.FileName = sFilePDFName
                System.Diagnostics.Process.Start(startInfo)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub WBAnteprima_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WBAnteprima.DocumentCompleted

    End Sub

    Private Sub frmStampe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    '*****************************************************************************
    'Procedure : opbStampa4_CheckedChanged
    'DateTime  : 14/06/2010 17:44
    '*****************************************************************************
    Private Sub opbStampa4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opbStampa4.CheckedChanged
        Try
            ' Same guard as the other option handlers: only the newly checked button rebuilds.
            If opbStampa4.Checked Then
                ' carico i valori
                Call Stampa()
            End If
        Catch ex As Exception
            'se vi sono errori stampa le info dell errore nel mesage box
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "opbStampa4_CheckedChanged", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
