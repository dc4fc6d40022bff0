' Summarizes contributions on compensation paid to people in the DIPENDENTI table, for one payment
' month or for the whole declaration, and exports them as fixed-width records that are then
' compressed and encrypted. Picking a period runs VisualizzaPeriodo, which has
' AggiornaRiepilogoParasubordinati refill WRAG, PreparaTotaliGS rebuild WRDip and ScriviF24_GS
' refill F24, and then VisualizzaCompensi lists WRAG. For an export, cmdEsporta_Click checks the
' data and asks for a target. EsportaGS then writes every payment month's records through Scrivi
' into the shared writer, and a header line is added before CriptaFile compresses and encrypts the
' file. WRAG, WRDip and F24 are deleted and refilled on each run, while Conta and bOkEsporta carry
' the line counter and the outcome between EsportaGS, Scrivi and cmdEsporta_Click.
Imports System.Data.OleDb
Imports ICSharpCode.SharpZipLib.Zip
Imports System
Imports System.IO
Imports System.Text

Public Class frmTotaliStampe
    Dim sortDebiti As Integer = -1
    Dim sortCrediti As Integer = -1
    Dim sortFondo As Integer = -1
    ''' <summary>
    ''' Index of the column lstCompensi was last sorted on; the starting value -1 matches no column,
    ''' so the first click on any column counts as a new column and sorts ascending.
    ''' </summary>
    Dim sortCompensi As Integer = -1
    ''' <summary>
    ''' Stays False while Load sets the default selection, so cbbPeriodo_SelectedIndexChanged
    ''' ignores that change and Load itself calls VisualizzaPeriodo exactly once; without it the
    ''' totals would be computed twice on opening.
    ''' </summary>
    Dim okFineLoad As Boolean = False
    ''' <summary>
    ''' Writer for the plain export file: cmdEsporta_Click opens it before calling EsportaGS and
    ''' closes it afterwards, and in between only Scrivi writes to it.
    ''' </summary>
    Public sr As System.IO.StreamWriter
    ''' <summary>
    ''' Progressive line number that Scrivi raises before each record and appends to it; EsportaGS
    ''' sets it back to 0 at the start of every payment month, so the numbering restarts for each
    ''' month.
    ''' </summary>
    Private Conta As Integer
    ''' <summary>
    ''' Export outcome: cmdEsporta_Click sets it True, and it turns False when getAscii126 rejects a
    ''' record or EsportaGS returns 0; when False the plain file is only closed, never encrypted.
    ''' </summary>
    Private bOkEsporta As Boolean

    Private Sub frmTotaliStampe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lstCompensi.Items.Clear()
        fraCompensi.Text = "Contributi parasubordinati"
        lblTotale.Text = "Totale da versare all'ENPAPI"
        fraCompensi.Visible = True

        ' This leaves cbbPeriodo either empty or holding the payment months followed by a last
        ' "Totali" entry.
        Call LoadPeriodiParasubordinati()

        ' With fewer than two items there is no month to choose from, so nothing is selected and
        ' no totals are computed.
        If cbbPeriodo.Items.Count < 2 Then
            okFineLoad = True
            Exit Sub
        End If

        ' Count - 2 is the last month entry, just before "Totali"; the months are loaded by year
        ' and then month, so this is the most recent one. With entries 01/YYYY, 02/YYYY and
        ' Totali, index 1 is chosen.
        cbbPeriodo.SelectedIndex = cbbPeriodo.Items.Count - 2
        okFineLoad = True
        ' Called directly because okFineLoad was still False when SelectedIndex changed above.
        Call VisualizzaPeriodo()

        Attesa()
    End Sub
    ''' <summary>
    ''' Loads the distinct payment months (year and month) of the current declaration rifIDPeriodo
    ''' that have a positive Compenso, oldest first.
    ''' </summary>
    Private Sub LoadPeriodiParasubordinati()
        Dim dt As New DataTable
        Dim sSQL As String

        Try

            sSQL = "SELECT WCOMP.Mese_comp, "
            sSQL &= "WCOMP.Anno_comp "
            sSQL &= " From WCOMP "
            sSQL &= " Where WCOMP.Compenso > 0 "
            sSQL &= " And ID_Periodo=" & rifIDPeriodo
            sSQL &= " GROUP BY WCOMP.Mese_comp, WCOMP.Anno_comp "
            sSQL &= " ORDER BY WCOMP.Anno_comp, WCOMP.Mese_comp "

            ManageDB.Query_Select(sSQL, rifCodAzienda, dt)

            ' With no months every list is emptied, so figures from an earlier selection are not
            ' left on screen.
            If dt.Rows.Count = 0 Then
                txtTotaleCompensi.Text = ""
                cbbPeriodo.Items.Clear()
                lstCompensi.Columns.Clear()
                lstCompensi.Items.Clear()
                MessageBox.Show("Non risultano compensi erogati a infermieri parasubordinati.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                cbbPeriodo.Items.Clear()
                For i As Integer = 0 To dt.Rows.Count - 1
                    ' Builds "MM/YYYY" with a zero-padded month, so month 3 gives "03/YYYY";
                    ' VisualizzaPeriodo and cmdStampa rely on this fixed layout (Left 2 = month,
                    ' Right 4 = year), so the format must not change.
                    cbbPeriodo.Items.Add(dt.Rows(i).Item("Mese_Comp").ToString.PadLeft(2, "0") & "/" & dt.Rows(i).Item("Anno_Comp"))
                Next

                ' The extra entry selects the whole declaration rather than a single month.
                cbbPeriodo.Items.Add("Totali")
            End If

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "LoadPeriodiParasubordinati", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the summary tables for the chosen entry and then refreshes the list; errors are
    ''' logged and shown here, not passed on.
    ''' </summary>
    Public Sub VisualizzaPeriodo()

        Try
            ' Lets pending UI messages run before the long chain of database work starts.
            Application.DoEvents()

            Dim vMese, vAnno As String

            Call Attesa("Elaborazione totali")

            ' For the "Totali" entry, empty month and year tell AggiornaRiepilogoParasubordinati
            ' to drop its month filter.
            If LCase(cbbPeriodo.SelectedItem) <> "totali" Then

                ' For the entry "07/YYYY", vMese is "07" and vAnno is "YYYY"; the month stays a
                ' zero-padded string until the query converts it with CInt.
                vMese = Microsoft.VisualBasic.Left(cbbPeriodo.SelectedItem.ToString, 2)
                vAnno = Microsoft.VisualBasic.Right(cbbPeriodo.SelectedItem.ToString, 4)

                Call AggiornaRiepilogoParasubordinati(vMese, vAnno)
            Else
                Call AggiornaRiepilogoParasubordinati("", "")

            End If

            ' Runs after WRAG has been rebuilt, because the list is read only from WRAG.
            Call VisualizzaCompensi()

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "VisualizzaPeriodo", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Placed in Finally so Attesa() also runs when the rebuild fails.
            Call Attesa()

        End Try
    End Sub
    ''' <summary>
    ''' Fills the F24 work table with one row per WRDip period whose obligatory contributions add up
    ''' to more than zero, and tags each row as current or past according to how far the period lies
    ''' from rifUltimoMese/rifUltimoAnno.
    ''' </summary>
    Private Sub ScriviF24_GS(Optional ByVal objConnection As OleDb.OleDbConnection = Nothing)

        Dim bOpen As Boolean = False
        Dim sSQL As String
        Dim dt As DataTable
        Dim i, nMesiRiferimento As Integer
        Dim somma As Double = 0
        Dim dataCorrente As Date
        Dim dataPeriodo As New Date

        Try

            ' When the caller passes its own connection, bOpen stays False and the Finally block
            ' leaves that connection open for the caller to close.
            If objConnection Is Nothing Then
                objConnection = ManageDB.OpenDBConnection(rifCodAzienda)
                bOpen = True
            End If

            'Cancellazione delle righe già inserite relative ai contributi dell'infermiere
            Call ManageDB.Connection_Execute("Delete * from F24", objConnection)

            somma = 0
            dt = New DataTable
            ' Adds the six contribution columns for each Periodo, but only over rows with RigaMesi
            ' = 1. PreparaTotaliGS copies the same amounts into every 12-month chunk row of a
            ' compensation, so this filter counts each compensation once.
            sSQL = "SELECT DISTINCTROW WRDip.Periodo, "
            sSQL &= "Sum(WRDip.vALASS_D + "
            sSQL &= "WRDip.vALNAS_D + "
            sSQL &= "WRDip.vALASS_A + "
            sSQL &= "WRDip.vALNAS_A + "
            sSQL &= "WRDip.vALAGG_D + "
            sSQL &= "WRDip.vALAGG_A) as SommaObb "
            sSQL &= "From WRDip "
            sSQL &= "Where ((WRDip.RigaMesi = 1)) "
            sSQL &= "GROUP BY WRDip.Periodo"

            Call ManageDB.Connection_Select(sSQL, objConnection, dt)

            For i = 0 To dt.Rows.Count - 1
                ' Periods whose total is zero or negative get no F24 row.
                If dt.Rows(i).Item("SommaObb") > 0 Then
                    somma = dt.Rows(i).Item("SommaObb")
                    sSQL = "Insert into F24 ("
                    sSQL &= "Mese,"
                    sSQL &= "Anno,"
                    sSQL &= "Cod_Trib,"
                    sSQL &= "Cod_Id,"
                    sSQL &= "Importo,"
                    sSQL &= "Descrizione) "
                    sSQL &= "Values ("
                    ' Periodo is "MM/YYYY": Left 2 gives the month and Right 4 the year, and CInt
                    ' drops the leading zero, so "05/YYYY" is stored as month 5.
                    sSQL &= CInt(Microsoft.VisualBasic.Left(dt.Rows(i).Item("Periodo"), 2)) & ", "
                    sSQL &= CInt(Microsoft.VisualBasic.Right(dt.Rows(i).Item("Periodo"), 4)) & ", "

                    'cerco se esistono differenze tra periodo corrente e periodo di riferimento
                    dataCorrente = "01/" & rifUltimoMese.PadLeft(2, "0") & "/" & rifUltimoAnno
                    ' The strings are day-first ("01/MM/YYYY") and are turned into dates by the
                    ' implicit conversion, which follows the current culture.
                    dataPeriodo = "01/" & Microsoft.VisualBasic.Left(dt.Rows(i).Item("Periodo"), 2) & "/" & Microsoft.VisualBasic.Right(dt.Rows(i).Item("Periodo"), 4)
                    ' Whole months from the period to the last month of the declaration: with last
                    ' month 06, period 04 gives 2 (E002, past), period 05 gives 1 and period 06
                    ' gives 0 (both E001, current).
                    nMesiRiferimento = DateDiff(DateInterval.Month, CDate("1/" & dataPeriodo.Month & "/" & dataPeriodo.Year), CDate("1/" & dataCorrente.Month & "/" & dataCorrente.Year))

                    If nMesiRiferimento > 1 Then
                        'Versamento contributi pregressi 
                        sSQL &= "'E002', '"
                        sSQL &= rifCodAzienda & "', "
                        sSQL &= Generic.Virgola(somma) & ", "
                        sSQL &= "'Contributi obbligatori pregressi')"

                    Else
                        'Versamento contributi correnti
                        sSQL &= "'E001', '"
                        sSQL &= rifCodAzienda & "', "
                        sSQL &= Generic.Virgola(somma) & ", "
                        sSQL &= "'Contributi obbligatori correnti')"
                    End If
                    Call ManageDB.Connection_Execute(sSQL, objConnection)
                End If
            Next

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "Scrivi F24_GS", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Closes the connection only when it was opened here; a connection passed in by the
            ' caller is left open.
            If objConnection.State <> ConnectionState.Closed And bOpen = True Then objConnection.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds WRAG with up to six summary rows, two for each of the contribution codes ALASS,
    ''' ALNAS and ALAGG, for one payment month or, with empty arguments, for the whole declaration.
    ''' It then rebuilds WRDip and F24 on the same connection.
    ''' </summary>
    Private Sub AggiornaRiepilogoParasubordinati(ByVal pMese As String, ByVal pAnno As String)

        Dim objConnection As New OleDbConnection
        Dim sSQL As String
        Dim SqlInsert() As String
        Dim dTableT As DataTable
        Dim rowT1, rowT2, rowT3 As DataRow

        Try

            objConnection = ManageDB.OpenDBConnection(rifCodAzienda)

            ' WRAG is emptied first, so the list shows only the rows from this run.
            sSQL = "Delete * from WRAG"
            Call ManageDB.Connection_Execute(sSQL, objConnection)

            'TOTALI  
            'Quote a carico parasub ass/pen altro ente
            sSQL = "SELECT Count(DIPENDENTI.Cod_fiscale) AS ConteggioDiCod_fiscale, "
            sSQL &= " WCONTR.Cod_Aliq, "
            sSQL &= " Sum(WCONTR.CntDIP) AS SommaDiCntDIP, "
            sSQL &= " Sum(WCOMP.Imponibile) As SommaDiImponibile, "
            sSQL &= " Sum(WCONTR.CntAZI) AS SommaDiCntAZI "
            sSQL &= " FROM (DIPENDENTI INNER JOIN WCOMP ON DIPENDENTI.ID_Dipendente = WCOMP.ID_Dipendente) "
            sSQL &= " INNER JOIN WCONTR ON (WCOMP.ID_Compenso = WCONTR.ID_Compenso) "
            sSQL &= " Where "

            ' An empty pMese means the whole declaration; otherwise CInt turns "03" into 3 to
            ' match the numeric Mese_comp.
            If (pMese <> "") Then
                sSQL &= "WCOMP.Anno_comp = " & pAnno & " And WCOMP.Mese_comp = " & CInt(pMese) & " AND "
            End If

            sSQL &= " WCOMP.id_periodo = " & rifIDPeriodo
            sSQL &= " GROUP BY WCONTR.Cod_Aliq "

            ' Because the query is grouped by Cod_Aliq and HAVING keeps one code, it returns at
            ' most one row; with no ALASS contributions it returns none and no row is inserted.
            sSQL &= " HAVING WCONTR.Cod_Aliq='ALASS' "

            dTableT = New DataTable
            Call ManageDB.Connection_Select(sSQL, objConnection, dTableT)

            ' Room for the two INSERTs built below, which are handed over together.
            ReDim SqlInsert(1)

            ' The two rows share N_coll and Imponibile and differ only in Debito: the first takes
            ' the person's share (CntDIP) and the second the company's share (CntAZI). Titolo
            ' records the month or the whole declaration.
            If dTableT.Rows.Count > 0 Then
                rowT1 = dTableT.Rows(0)
                SqlInsert(0) = "Insert into WRAG ("
                SqlInsert(0) &= "Descrizione, "
                SqlInsert(0) &= "N_coll, "
                SqlInsert(0) &= "Imponibile, "
                SqlInsert(0) &= "Debito, "
                SqlInsert(0) &= "Titolo) "
                SqlInsert(0) &= "Values ("
                SqlInsert(0) &= "'QUOTE A CARICO PARASUBORDINATO ASS/PEN ALTRO ENTE', "
                SqlInsert(0) &= rowT1.Item("ConteggioDiCod_fiscale") & ", "
                SqlInsert(0) &= Generic.Virgola(rowT1.Item("SommaDiImponibile")) & ", "
                SqlInsert(0) &= Generic.Virgola(rowT1.Item("SommaDiCntDIP")) & ", '"
                If (pMese <> "") Then
                    SqlInsert(0) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - periodo di pagamento: " & pMese & "/" & pAnno & "') "
                Else
                    SqlInsert(0) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - riferimento: INTERA DENUNCIA') "
                End If
                'Quote a carico committente assicurati/pensionati
                SqlInsert(1) = "Insert into WRAG ("
                SqlInsert(1) &= "Descrizione, "
                SqlInsert(1) &= "N_coll, "
                SqlInsert(1) &= "Imponibile, "
                SqlInsert(1) &= "Debito, "
                SqlInsert(1) &= "Titolo) "
                SqlInsert(1) &= "Values ("
                SqlInsert(1) &= "'QUOTE A CARICO COMMITTENTE ASSICURATI/PENSIONATI', "
                SqlInsert(1) &= rowT1.Item("ConteggioDiCod_fiscale") & ", "
                SqlInsert(1) &= Generic.Virgola(rowT1.Item("SommaDiImponibile")) & ", "
                SqlInsert(1) &= Generic.Virgola(rowT1.Item("SommaDiCntAZI")) & ", '"
                If (pMese <> "") Then
                    SqlInsert(1) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - periodo di pagamento: " & pMese & "/" & pAnno & "') "
                Else
                    SqlInsert(1) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - riferimento: INTERA DENUNCIA') "
                End If
                ' The pair is passed in one call, so both shares of a code are written by the same
                ' call.
                Call ManageDB.Connection_Execute_Trans(SqlInsert, objConnection)
                rowT1 = Nothing
            End If

            ' Same aggregate as above, restricted to code ALNAS.
            sSQL = "SELECT Count(DIPENDENTI.Cod_fiscale) AS ConteggioDiCod_fiscale, "
            sSQL &= " WCONTR.Cod_Aliq, "
            sSQL &= " Sum(WCONTR.CntDIP) AS SommaDiCntDIP, "
            sSQL &= " Sum(WCOMP.Imponibile) As SommaDiImponibile, "
            sSQL &= " Sum(WCONTR.CntAZI) AS SommaDiCntAZI "
            sSQL &= " FROM (DIPENDENTI INNER JOIN WCOMP ON DIPENDENTI.ID_Dipendente = WCOMP.ID_Dipendente) "
            sSQL &= " INNER JOIN WCONTR ON (WCOMP.ID_Compenso = WCONTR.ID_Compenso) "
            sSQL &= " Where "

            If pMese <> "" Then
                sSQL &= "WCOMP.Anno_comp = " & pAnno & " And WCOMP.Mese_comp = " & CInt(pMese) & " AND "
            End If

            sSQL &= " WCOMP.id_periodo = " & rifIDPeriodo
            sSQL &= " GROUP BY WCONTR.Cod_Aliq "

            sSQL &= " HAVING WCONTR.Cod_Aliq='ALNAS' "

            dTableT = New DataTable
            Call ManageDB.Connection_Select(sSQL, objConnection, dTableT)
            ReDim SqlInsert(1)

            'Quote a carico parasub non ass/pen altro ente
            If dTableT.Rows.Count > 0 Then
                rowT2 = dTableT.Rows(0)
                SqlInsert(0) = "Insert into WRAG ("
                SqlInsert(0) &= "Descrizione, "
                SqlInsert(0) &= "N_coll, "
                SqlInsert(0) &= "Imponibile, "
                SqlInsert(0) &= "Debito, "
                SqlInsert(0) &= "Titolo) "
                SqlInsert(0) &= "Values ("
                SqlInsert(0) &= "'QUOTE A CARICO PARASUBORDINATO NON ASS/PEN ALTRO ENTE', "
                SqlInsert(0) &= rowT2.Item("ConteggioDiCod_fiscale") & ", "
                SqlInsert(0) &= Generic.Virgola(rowT2.Item("SommaDiImponibile")) & ", "
                SqlInsert(0) &= Generic.Virgola(rowT2.Item("SommaDiCntDIP")) & ", '"

                If (pMese <> "") Then
                    SqlInsert(0) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - periodo di pagamento: " & pMese & "/" & pAnno & "') "
                Else
                    SqlInsert(0) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - riferimento: INTERA DENUNCIA') "
                End If

                'Quote a carico committente non assicurati/pensionati
                SqlInsert(1) = "Insert into WRAG ("
                SqlInsert(1) &= "Descrizione, "
                SqlInsert(1) &= "N_coll, "
                SqlInsert(1) &= "Imponibile, "
                SqlInsert(1) &= "Debito, "
                SqlInsert(1) &= "Titolo) "
                SqlInsert(1) &= "Values ("
                SqlInsert(1) &= "'QUOTE A CARICO COMMITTENTE NON ASSICURATI/PENSIONATI', "
                SqlInsert(1) &= rowT2.Item("ConteggioDiCod_fiscale") & ", "
                SqlInsert(1) &= Generic.Virgola(rowT2.Item("SommaDiImponibile")) & ", "
                SqlInsert(1) &= Generic.Virgola(rowT2.Item("SommaDiCntAZI")) & ", '"

                If (pMese <> "") Then
                    SqlInsert(1) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - periodo di pagamento: " & pMese & "/" & pAnno & "') "
                Else
                    SqlInsert(1) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - riferimento: INTERA DENUNCIA') "
                End If
                Call ManageDB.Connection_Execute_Trans(SqlInsert, objConnection)
                rowT2 = Nothing
            End If

            ' Same aggregate again, restricted to code ALAGG.
            sSQL = "SELECT Count(DIPENDENTI.Cod_fiscale) AS ConteggioDiCod_fiscale, "
            sSQL &= "WCONTR.Cod_Aliq, "
            sSQL &= "Sum(WCONTR.CntDIP) AS SommaDiCntDIP, "
            sSQL &= "Sum(WCOMP.Imponibile) As SommaDiImponibile, "
            sSQL &= "Sum(WCONTR.CntAZI) AS SommaDiCntAZI "
            sSQL &= "FROM (DIPENDENTI INNER JOIN WCOMP ON DIPENDENTI.ID_Dipendente = WCOMP.ID_Dipendente) "
            sSQL &= "INNER JOIN WCONTR ON (WCOMP.ID_Compenso = WCONTR.ID_Compenso) "
            sSQL &= " Where "

            If pMese <> "" Then
                sSQL &= "WCOMP.Anno_comp = " & pAnno & " And WCOMP.Mese_comp = " & CInt(pMese) & " AND "
            End If

            sSQL &= " WCOMP.id_periodo = " & rifIDPeriodo
            sSQL &= " GROUP BY WCONTR.Cod_Aliq "

            sSQL &= " HAVING WCONTR.Cod_Aliq='ALAGG' "

            dTableT = New DataTable
            Call ManageDB.Connection_Select(sSQL, objConnection, dTableT)
            ReDim SqlInsert(1)

            If dTableT.Rows.Count > 0 Then
                rowT3 = dTableT.Rows(0)
                'Ritenuta prestazioni temporanee
                SqlInsert(0) = "Insert into WRAG ("
                SqlInsert(0) &= "Descrizione, "
                SqlInsert(0) &= "N_coll, "
                SqlInsert(0) &= "Imponibile, "
                SqlInsert(0) &= "Debito, "
                SqlInsert(0) &= "Titolo) "
                SqlInsert(0) &= "Values ("
                SqlInsert(0) &= "'CONTRIBUTI PER PRESTAZIONI TEMPORANEE Collaboratori', "
                SqlInsert(0) &= rowT3.Item("ConteggioDiCod_fiscale") & ", "
                SqlInsert(0) &= Generic.Virgola(rowT3.Item("SommaDiImponibile")) & ", "
                SqlInsert(0) &= Generic.Virgola(rowT3.Item("SommaDiCntDIP")) & ", '"

                If pMese <> "" Then
                    SqlInsert(0) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - periodo di pagamento: " & pMese & "/" & pAnno & "') "
                Else
                    SqlInsert(0) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - riferimento: INTERA DENUNCIA') "
                End If

                'Contributi per prestazioni temporanee 
                SqlInsert(1) = "Insert into WRAG ("
                SqlInsert(1) &= "Descrizione, "
                SqlInsert(1) &= "N_coll, "
                SqlInsert(1) &= "Imponibile, "
                SqlInsert(1) &= "Debito, "
                SqlInsert(1) &= "Titolo) "
                SqlInsert(1) &= "Values ("
                SqlInsert(1) &= "'CONTRIBUTI PER PRESTAZIONI TEMPORANEE Azienda', "
                SqlInsert(1) &= rowT3.Item("ConteggioDiCod_fiscale") & ", "
                SqlInsert(1) &= Generic.Virgola(rowT3.Item("SommaDiImponibile")) & ", "
                SqlInsert(1) &= Generic.Virgola(rowT3.Item("SommaDiCntAZI")) & ", '"

                If pMese <> "" Then
                    SqlInsert(1) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - periodo di pagamento: " & pMese & "/" & pAnno & "') "
                Else
                    SqlInsert(1) &= "TOTALI DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - riferimento: INTERA DENUNCIA') "
                End If
                Call ManageDB.Connection_Execute_Trans(SqlInsert, objConnection)
                rowT3 = Nothing
            End If

            ' WRDip is always rebuilt for the whole declaration, whatever month is selected, so
            ' F24 always covers the whole declaration; this call must come before ScriviF24_GS,
            ' which reads WRDip.
            Call PreparaTotaliGS("Totali")
            ' The open connection is passed on, so ScriviF24_GS leaves it open and this method's
            ' Finally closes it.
            Call ScriviF24_GS(objConnection)

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "AggiornaRiepilogoParasubordinati", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            If objConnection.State <> ConnectionState.Closed Then
                objConnection.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Shows every WRAG row in lstCompensi and puts the sum of the Debito column in
    ''' txtTotaleCompensi.
    ''' </summary>
    Private Sub VisualizzaCompensi()
        Dim dTable As DataTable
        Dim sSQL As String

        Try
            dTable = New DataTable
            sSQL = "SELECT * FROM WRAG "
            Call ManageDB.Query_Select(sSQL, rifCodAzienda, dTable)
            ' Columns and items are cleared before they are added again, so repeated calls do not
            ' pile up duplicate columns.
            lstCompensi.Columns.Clear()
            lstCompensi.Items.Clear()
            lstCompensi.View = View.Details
            lstCompensi.LabelEdit = False
            lstCompensi.AllowColumnReorder = False
            lstCompensi.FullRowSelect = True
            lstCompensi.GridLines = True
            lstCompensi.MultiSelect = False
            lstCompensi.Columns.Add("Descrizione", 370, HorizontalAlignment.Left)
            lstCompensi.Columns.Add("N. Collab.", 60, HorizontalAlignment.Center)
            lstCompensi.Columns.Add("Imponibile", 95, HorizontalAlignment.Right)
            lstCompensi.Columns.Add("Somme a debito", 95, HorizontalAlignment.Right)

            Dim somma As Double = 0
            Dim row As DataRow
            Dim listItem As ListViewItem
            Dim i As Integer
            For i = 0 To dTable.Rows.Count - 1
                row = dTable.Rows(i)
                Dim vtr(3) As String
                vtr(0) = RTrim(row("Descrizione"))
                vtr(1) = row("N_coll")
                ' Format "N" uses the current culture's grouping and decimal separators, with two
                ' decimals by default.
                vtr(2) = Format(row.Item("Imponibile"), "N")
                vtr(3) = Format(row.Item("Debito"), "N")

                ' The total adds both the person's and the company's rows, because each share sits
                ' in Debito of its own WRAG row.
                somma += row("Debito")
                listItem = New ListViewItem(vtr)
                row = Nothing
                lstCompensi.Items.Add(listItem)
            Next i
            ' With an empty WRAG the loop does not run and the total shows zero.
            txtTotaleCompensi.Text = Format(somma, "N")

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "VisualizzaCompensi", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub lstCompensi_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstCompensi.ColumnClick
        ' Clicking a new column starts an ascending sort; clicking the same column again switches
        ' between ascending and descending.
        If e.Column <> sortCompensi Then
            ' Set the sort column to the new column.
            sortCompensi = e.Column
            ' Set the sort order to ascending by default.
            lstCompensi.Sorting = Windows.Forms.SortOrder.Ascending
        Else
            ' Determine what the last sort order was and change it.
            If lstCompensi.Sorting = Windows.Forms.SortOrder.Ascending Then
                lstCompensi.Sorting = Windows.Forms.SortOrder.Descending
            Else
                lstCompensi.Sorting = Windows.Forms.SortOrder.Ascending
            End If
        End If
        ' Call the sort method to manually sort.
        lstCompensi.Sort()
        ' Set the ListViewItemSorter property to a new ListViewItemComparer
        ' object.

        lstCompensi.ListViewItemSorter = New ListViewItemComparer(e.Column, _
                                                               lstCompensi.Sorting)
    End Sub
    Private Sub cmdUscita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUscita.Click
        ' Mono: Dispose before Close leaves the ShowDialog caller disabled, so Close first.
        Me.Close()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Export runs in stages: the data check, the choice of target in frmExport, the plain
    ''' fixed-width file written by EsportaGS, the header line, and then compression, encryption,
    ''' renaming and removal of the temporary files.
    ''' </summary>
    Private Sub cmdEsporta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEsporta.Click

        Dim result As String
        Dim FileVersati As String
        Dim RSA As RSAEncryption
        Dim Cartella As String

        Try
            Call Attesa("Preparazione conteggi totali")

            Dim dt As New DataTable
            ' Every row returned describes incomplete data, and any row at all blocks the export:
            ' the rows are shown in frmControlloTotaliStampe and this form closes.
            dt = ControlliPreStampe(rifIDPeriodo)

            If dt.Rows.Count > 0 Then
                MessageBox.Show("Sono stati riscontrati dati incompleti! " & vbLf & "L'esportazione non sarà consentita.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
                frmControlloTotaliStampe.ShowForm(dt)
                Me.Close()
                Exit Sub
            End If

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "cmdEsporta_Click - Fase di controllo", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Leaves at once on a failed check; the Finally below still runs Attesa().
            Exit Sub

        Finally
            Call Attesa()
        End Try

        ' The dialog runs modally and rifFileExport is read after it closes; an empty value means
        ' nothing is exported.
        frmExport.ShowDialog()

        If rifFileExport <> "" Then

            Try
                Dim nCompensi As Integer = 0
                bOkEsporta = True
                Dim dt As New DataTable

                ' Counts the positive compensations of the declaration; with none there is nothing
                ' to export and no file is created.
                sSQL = "SELECT id_Compenso "
                sSQL &= "From WCOMP "
                sSQL &= "Where WCOMP.Compenso > 0 and WCOMP.ID_Periodo = " & rifIDPeriodo
                ManageDB.Query_Select(sSQL, rifCodAzienda, dt)

                nCompensi = dt.Rows.Count

                If dt.Rows.Count = 0 Then
                    MessageBox.Show("Non risultano compensi valorizzati", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' rifFileExport is used as a folder-plus-name prefix: for "folder\name" the plain
                ' file becomes "folder\nameGARBETRO.DMI".
                sr = New System.IO.StreamWriter(rifFileExport & "GARBETRO.DMI")

                ' EsportaGS returns 0 on every early stop, including an empty month list or a
                ' failed Scrivi, while getAscii126 failures clear bOkEsporta directly.
                If EsportaGS() = 0 Then bOkEsporta = False

                ' After a failed character check or an error in EsportaGS the partial plain file
                ' is closed and left unencrypted.
                If bOkEsporta = False Then
                    sr.Close()

                    Call Attesa()
                    Exit Sub
                End If

                sr.Close()

                ' The part after the last backslash, "name" in the example above, later becomes
                ' the name of the encrypted file.
                FileVersati = rifFileExport.Substring(rifFileExport.LastIndexOf("\") + 1)

                Dim sCodiceSupporto As String = "101"
                ' Header line added in front of the records; its layout differs from the 101
                ' record that EsportaGS writes.
                Dim sInizioRecord As String = sCodiceSupporto & lPad(Trim(getPIVA), 16) ' campo 1-3 campo 4-19
                sInizioRecord &= Space(70) ' campo 20-89
                sInizioRecord &= AppVersion & "ENP12" & Space(10) ' campo 90-99

                sInizioRecord &= rifUltimoAnno & zPad(rifUltimoMese, 2) ' campo 100-105
                sInizioRecord &= Space(22)
                sInizioRecord &= rifCodAzienda & Space(3) ' campo 121-127

                sInizioRecord &= rifUltimoAnno & zPad(rifUltimoMese, 2) & strReplica("0", 17)

                Try
                    Call Attesa("Codifica file")

                    Cartella = rifFileExport
                    ' Keeps the folder with its trailing backslash, "folder\" in the example,
                    ' where CriptaFile writes its temporary and output files.
                    Cartella = Cartella.Substring(0, Cartella.LastIndexOf("\")) & "\"

                    RSA = New RSAEncryption
                    ' 170 is the length of every record built through Scrivi for a 141-character
                    ' body (141 + 29 added by Scrivi), and the header is placed as a line of that
                    ' same width.
                    RSA.AggiungiPrimaRiga(rifFileExport & "GARBETRO.DMI", sInizioRecord, 170)
                    ' Line length 170, Base64 output, output in Cartella, no MD5, 1024-bit key, a
                    ' 170-character first line, first-line handling on and line creation off: the
                    ' header just added is taken out again and written next to the encrypted text.
                    result = CriptaFile(rifFileExport & "GARBETRO.DMI", 170, True, Cartella, False, 1024, 170, True, False)

                    ' RenameFile takes only a new name, so the result stays in Cartella as
                    ' "name.dmi".
                    Microsoft.VisualBasic.FileIO.FileSystem.RenameFile(result, FileVersati & ".dmi")

                    ' Failures while deleting temporary files are only logged; the success message
                    ' is still shown.
                    Try
                        If IO.File.Exists(rifFileExport & "GARBETRO.DMI") Then
                            IO.File.Delete(rifFileExport & "GARBETRO.DMI")
                        End If

                        If IO.File.Exists(rifFileExport & "GARBETRO_copy.DMI") Then
                            IO.File.Delete(rifFileExport & "GARBETRO_copy.DMI")
                        End If

                        If IO.File.Exists(result) Then
                            IO.File.Delete(result)
                        End If

                        If IO.File.Exists(Cartella & "DaCriptareGARBETRO.tar") Then
                            IO.File.Delete(Cartella & "DaCriptareGARBETRO.tar")
                        End If

                    Catch ex As Exception
                        RegistraErrore(rifCodAzienda, Me.Name, "cmdEsporta_Click - Cancellazione File Dopo Crypt RSA", Err.Number, Err.Description)
                    End Try

                    Call Attesa()
                    MessageBox.Show("La procedura di export è terminata correttamente.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)

                Catch ex As Exception
                    RegistraErrore(rifCodAzienda, Me.Name, "cmdEsporta_Click - Crypt RSA", Err.Number, Err.Description)
                    MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

                Finally
                    Call Attesa()
                End Try

            Catch ex As Exception
                RegistraErrore(rifCodAzienda, Me.Name, "cmdEsporta_Click", Err.Number, Err.Description)
                MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Finally

            End Try

        End If
    End Sub
    ''' <summary>
    ''' Compresses the file to DaCriptareGARBETRO.tar in sPathDestination, encrypts it and writes
    ''' yyyyMMdd_GARBETROCriptato.txt in the same folder, returning that path. With bManageFirstLine the
    ''' first line is taken out first and handed to ScriviFileCriptato together with the encrypted
    ''' text. Exceptions go to the caller.
    ''' </summary>
    Private Function CriptaFile(ByVal sFileDaCriptare As String, ByVal iLineLenght As Integer, ByVal bBase64 As Boolean, _
                                               ByVal sPathDestination As String, ByVal bMD5 As Boolean, ByVal iBitStrenght As Integer, _
                                               ByVal iFirstLineLenght As Integer, ByVal bManageFirstLine As Boolean, ByVal bCreaPrimaRiga As Boolean, _
                                               Optional ByRef sMD5 As String = "") As String

        Dim RSA As New RSAEncryption
        Dim zipper As New Zip
        Dim sFileTarCriptato As String
        Dim sFilePrimaRigaEstratta, sFileComprimibile As String
        Dim stringaCriptata As StringBuilder
        Dim abytFileEncrypt() As Byte

        Try

            sFileComprimibile = ""
            sFilePrimaRigaEstratta = ""

            If bCreaPrimaRiga = True Then
            Else

                If bManageFirstLine = True Then
                    'estrazione prima riga dal file in chiaro
                    sFilePrimaRigaEstratta = RSA.EstraiPrimaRiga(sFileDaCriptare, iFirstLineLenght, bMD5, sFileComprimibile)
                Else
                    sFileComprimibile = sFileDaCriptare
                End If

            End If

            'compressione del file
            zipper.Comprimi(sFileComprimibile, sPathDestination & "DaCriptareGARBETRO.tar")
            ' The StringBuilder created here is replaced by the one CriptaFileBinario returns.
            stringaCriptata = New StringBuilder
            'criptazione del file 
            stringaCriptata = RSA.CriptaFileBinario(sPathDestination & "DaCriptareGARBETRO.tar", iBitStrenght, bBase64, abytFileEncrypt)
            ' The name depends only on today's date, so a second run on the same day writes to the
            ' same path; cmdEsporta_Click renames the file right away.
            sFileTarCriptato = sPathDestination & Format(Today, "yyyyMMdd") & "_GARBETROCriptato.txt"

            'scrittura su file del file criptato
            RSA.ScriviFileCriptato(sFileTarCriptato, iLineLenght, stringaCriptata, abytFileEncrypt, bBase64, sFilePrimaRigaEstratta)

            Return sFileTarCriptato

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Writes the plain export through Scrivi, one block per payment month with the latest month
    ''' first: records 101 and 102 for the company, 201 and 202 per person, 3xx and 4xx per
    ''' compensation, and 901 for the month totals. It returns 1 only when every month was written
    ''' and 0 on any early stop or error.
    ''' </summary>
    Private Function EsportaGS() As Integer

        Try
            Call Attesa("Esportazione Gestione Separata")
            Application.DoEvents()

            Dim nPeriodo, giro As Integer
            Dim rigaPrec As Long
            Dim sStringaRecord, sDittaRigaD1 As String
            Dim ditte As Integer
            Dim Codice As String
            Dim FlagNuovoMese As String
            Dim periodoComp As String

            Dim mese As String

            ' nPeriodo is set here but not read again in this method.
            nPeriodo = -1
            giro = 0
            Conta = 0
            ditte = 0
            Dim valDich As String = ""
            Dim titolo As Double = 0
            Dim somma As Double = 0
            rigaPrec = 0
            Dim vPeriodo As String = "  "

            Dim dTable As New DataTable
            ' Newest month first, so the first loop pass (giro 1) handles the latest payment
            ' month; Scrivi adds its extra 100 line only for later passes.
            sSQL = "SELECT WCOMP.Anno_comp, WCOMP.Mese_comp"
            sSQL &= " From WCOMP"
            sSQL &= " Where WCOMP.Compenso > 0 and WCOMP.ID_Periodo = " & rifIDPeriodo
            sSQL &= " GROUP BY WCOMP.Anno_comp, WCOMP.Mese_comp"
            sSQL &= " ORDER BY WCOMP.Anno_comp DESC , WCOMP.Mese_comp DESC;"

            ManageDB.Query_Select(sSQL, rifCodAzienda, dTable)

            ' Exit Try leaves before the result is set, so the function returns 0, the Integer
            ' default.
            If dTable.Rows.Count = 0 Then
                MessageBox.Show("Gestione separata: Non risultano compensi valorizzati ", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Try
            End If

            ' vPeriodo goes into every record as the two-character declaration type: "01" when the
            ' only month is the declaration's last month, "02" when there are several and the
            ' newest is that month, and "03" when the newest month differs from it.
            If dTable.Rows.Count > 1 Then
                If dTable.Rows(0)("Mese_comp") = rifUltimoMese And dTable.Rows(0)("Anno_comp") = rifUltimoAnno Then
                    vPeriodo = "02"
                Else
                    vPeriodo = "03"
                End If
            ElseIf dTable.Rows.Count = 1 Then
                If dTable.Rows(0)("Mese_comp") = rifUltimoMese And dTable.Rows(0)("Anno_comp") = rifUltimoAnno Then
                    vPeriodo = "01"
                Else
                    vPeriodo = "03"
                End If
            End If

            For tabNumber As Integer = 0 To dTable.Rows.Count - 1
                Application.DoEvents()
                Call Attesa("Esportazione Gestione Separata")
                giro = giro + 1
                ' Counters and running values start again for every month, so line numbers and 901
                ' totals do not carry over between months.
                Conta = 0
                ditte = 0
                valDich = ""
                titolo = 0
                somma = 0
                rigaPrec = 0
                Dim dtImp As New DataTable

                sSQL = "SELECT flImportGS from STORICO_AZ where id_Periodo = " & rifIDPeriodo
                ManageDB.Query_Select(sSQL, rifCodAzienda, dtImp)

                ' If STORICO_AZ has no row for the declaration, Rows(0) raises; the Catch logs the
                ' error and the function returns 0. A flImportGS of 0 gives "m", any other value
                ' "i".
                If dtImp.Rows(0)("flImportGS") = 0 Then
                    FlagNuovoMese = "m"
                Else
                    FlagNuovoMese = "i"
                End If

                dtImp.Clear()

                sSQL = "SELECT * FROM AZIENDA"
                ManageDB.Query_Select(sSQL, rifCodAzienda, dtImp)

                ' Appending 16 spaces and taking the left 16 characters pads or cuts the fiscal
                ' code to exactly 16.
                sStringaRecord = "101" & Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(CStr(dtImp.Rows(0).Item("Cod_fiscale"))) & Space(16), 16)
                sStringaRecord &= rifCodAzienda & Space(6)

                sStringaRecord &= Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(dtImp.Rows(0).Item("Ragione_sociale1")) & " " & Microsoft.VisualBasic.Trim(dtImp.Rows(0).Item("Ragione_sociale2")) & Space(60), 60)  ' campo 34 -  93

                sStringaRecord &= AppVersion & "ENP12" & FlagNuovoMese  'campo 94 - 99
                sStringaRecord &= CStr(dTable.Rows(tabNumber)("Anno_comp")) & Microsoft.VisualBasic.Right("00" & CStr(dTable.Rows(tabNumber)("Mese_comp")), 2)
                sStringaRecord &= Space(32)

                ' An empty name makes getAscii126 word its message as a company-data problem; a
                ' failed check stops this month and the whole export.
                If getAscii126(sStringaRecord, "") Then
                    bOkEsporta = False
                    Exit Try
                End If

                ' A failed write stops the export with result 0; Scrivi has already logged it and
                ' shown a message.
                If Not Scrivi(sStringaRecord, rifUltimoAnno, rifUltimoMese, vPeriodo, "GS", giro) Then
                    Exit Try
                End If

                ' PadRight and PadLeft only lengthen the text, so a value longer than its width
                ' keeps its full length; a Cap of "123" becomes "00123".
                sStringaRecord = "102" & dtImp.Rows(0)("Indirizzo").ToString.PadRight(30, " ")
                sStringaRecord &= dtImp.Rows(0)("Cap").ToString.PadLeft(5, "0")
                sStringaRecord &= dtImp.Rows(0)("Localita").ToString.PadRight(25, " ")
                sStringaRecord &= dtImp.Rows(0)("Provincia").ToString.PadRight(2, " ")
                sStringaRecord &= dtImp.Rows(0)("indirizzo_PEC").ToString.PadRight(50, " ")
                sStringaRecord &= Space(26)

                If getAscii126(sStringaRecord, "") Then
                    bOkEsporta = False
                    Exit Try
                End If

                If Not Scrivi(sStringaRecord, rifUltimoAnno, rifUltimoMese, vPeriodo, "GS", giro) Then
                    Exit Try
                End If

                'per ogni periodo stampo il riepilogo
                ' A TUTTI I GIRI STAMPA (PER ORA) IL RIEPILOGO IN STAMPE__

                PreparaTotaliGS(Microsoft.VisualBasic.Right("00" & dTable.Rows(tabNumber)("Mese_comp"), 2) & "/" & dTable.Rows(tabNumber)("Anno_comp"))

                ' PreparaTotaliGS has just rebuilt WRDip for this month alone, so the query below
                ' returns only this month's rows, joined to each person's data and STORICO_DIP
                ' flags for the declaration.
                Dim dt As New DataTable
                'Leggo dalla WRGDip e per ogni persona trovata scrivo nel file un record 201
                sSQL = "SELECT DISTINCTROW DIPENDENTI.*, WRDip.*, STORICO_DIP.Nuovo, STORICO_DIP.Modificato, "
                sSQL &= "DIPENDENTI.Cod_fiscale as Cod_fiscale,  WRDip.Cod_qualifica as Cod_qualifica "
                sSQL &= "FROM (DIPENDENTI INNER JOIN WRDip ON DIPENDENTI.Cod_fiscale = WRDip.Cod_fiscale) "
                sSQL &= "INNER JOIN STORICO_DIP ON DIPENDENTI.id_Dipendente = STORICO_DIP.id_Dipendente "
                sSQL &= "WHERE(((STORICO_DIP.ID_Periodo) = " & rifIDPeriodo & ")) "
                ' Sorting by Nominativo, Riga and RigaMesi keeps all rows of a person together and
                ' each compensation's chunk rows in order, which the valDich and rigaPrec checks
                ' below depend on.
                sSQL &= "ORDER BY WRDip.Nominativo, WRDip.Riga, WRDip.RigaMesi;"

                ManageDB.Query_Select(sSQL, rifCodAzienda, dt)

                Dim anno, dataNascita, rigaa As String

                For j As Integer = 0 To dt.Rows.Count - 1

                    Application.DoEvents()
                    Call Attesa("Esportazione Gestione Separata")

                    Codice = dt.Rows(j)("Cod_fiscale")
                    rigaa = "00000"
                    anno = Microsoft.VisualBasic.Right(dt.Rows(j)("Periodo"), 4)
                    mese = Microsoft.VisualBasic.Left(CStr(dt.Rows(j)("Periodo")), 2)

                    ' A change of fiscal code starts a new person: records 201 and 202 are written
                    ' once per person, and rigaPrec is reset.
                    If Codice <> valDich Then
                        valDich = Codice
                        rigaPrec = 0
                        ' Data_nascita is read as a "dd/MM/yyyy" string and rearranged to yyyyMMdd
                        ' ("05/11/YYYY" gives "YYYY1105"); a null date becomes eight zeros.
                        If dt.Rows(j).IsNull("Data_nascita") Then
                            dataNascita = strReplica("0", 8)
                        Else
                            dataNascita = Microsoft.VisualBasic.Right(dt.Rows(j)("Data_nascita"), 4)
                            dataNascita &= Mid(dt.Rows(j)("Data_nascita"), 4, 2)
                            dataNascita &= Microsoft.VisualBasic.Left(dt.Rows(j)("Data_nascita"), 2)
                        End If

                        ' rigaa is always "00000" here, and each text field goes through lPad with
                        ' its own width.
                        sStringaRecord = "201" & Codice & rigaa & lPad(dt.Rows(j)("Cognome"), 25) & lPad(dt.Rows(j)("Nome"), 15)
                        sStringaRecord &= dataNascita & lPad(dt.Rows(j)("Loc_nascita"), 25) & lPad(dt.Rows(j)("Prov_nascita"), 2)
                        sStringaRecord &= dt.Rows(j)("Sesso") & Space(10)

                        ' The database stores True as -1, so -1 becomes "1" and any other value
                        ' "0".
                        If dt.Rows(j)("Nuovo") = -1 Then
                            sStringaRecord &= "1"
                        Else
                            sStringaRecord &= "0"
                        End If

                        If dt.Rows(j)("Modificato") = -1 Then
                            sStringaRecord &= "1"
                        Else
                            sStringaRecord &= "0"
                        End If

                        sStringaRecord &= Space(29)

                        ' The person's name is passed so that a rejected character is reported
                        ' with that name.
                        If getAscii126(sStringaRecord, Microsoft.VisualBasic.Trim(CStr(dt.Rows(j)("Cognome"))) & " " & Microsoft.VisualBasic.Trim(CStr(dt.Rows(j)("Nome")))) Then

                            bOkEsporta = False
                            Exit Try
                        End If
                        If Not Scrivi(sStringaRecord, rifUltimoAnno, rifUltimoMese, vPeriodo, "GS", giro) Then Exit Try

                        sStringaRecord = "202" & Codice & rigaa & lPad(dt.Rows(j)("Indirizzo"), 40) & lPad(dt.Rows(j)("Loc_residenza"), 25)


                        sStringaRecord &= lPad(dt.Rows(j)("Prov_residenza"), 2)
                        sStringaRecord &= zPad(dt.Rows(j)("Cap_residenza"), 9)
                        sStringaRecord &= lPad(dt.Rows(j)("Nazione_Residenza"), 25)
                        sStringaRecord &= Space(16)

                        If getAscii126(sStringaRecord, Microsoft.VisualBasic.Trim(CStr(dt.Rows(j)("Cognome"))) & " " & Microsoft.VisualBasic.Trim(CStr(dt.Rows(j)("Nome")))) Then

                            bOkEsporta = False
                            Exit Try
                        End If
                        If Not Scrivi(sStringaRecord, rifUltimoAnno, rifUltimoMese, vPeriodo, "GS", giro) Then Exit Try

                    End If

                    ' A compensation split over several months rows shares the same riga, so only
                    ' its first row writes the 3xx record, while every row writes its own 4xx
                    ' record. rigaPrec is reset for each new nurse, so that nurse's riga 1 is
                    ' not skipped.
                    If dt.Rows(j)("riga") <> rigaPrec Then

                        rigaPrec = dt.Rows(j)("riga")
                        ' The prefix is "3" followed by zPad(riga, 2), so riga 1 gives a record
                        ' starting "301"; the period is written as year then month.
                        sStringaRecord = "3" & zPad(dt.Rows(j)("riga"), 2) & Codice & rigaa & Microsoft.VisualBasic.Right(dt.Rows(j)("Periodo"), 4) & Microsoft.VisualBasic.Left(dt.Rows(j)("Periodo"), 2)
                        ' Amounts are multiplied by 100 before zPad, so 123.45 is passed as 12345.
                        sStringaRecord &= zPad(dt.Rows(j)("Cod_qualifica"), 4) & zPad(CDbl(dt.Rows(j)("Compenso") * 100), 9) & zPad(CDbl(dt.Rows(j)("Imponibile") * 100), 9)
                        ' Assicurato = -1 fills the two ALASS fields and writes zeros for ALNAS;
                        ' otherwise it fills ALNAS and ALAGG. ALAGG amounts therefore appear only
                        ' on records with Assicurato not -1.
                        If dt.Rows(j)("Assicurato") = -1 Then
                            sStringaRecord &= zPad(CDbl(dt.Rows(j)("vALASS_D") * 100), 9)
                            sStringaRecord &= zPad(CDbl(dt.Rows(j)("vALASS_A") * 100), 9)
                            sStringaRecord &= "000000000" 'vALNAS_D
                            sStringaRecord &= "000000000" 'vALNAS_A
                            sStringaRecord &= "1" 'Assicurato
                        Else
                            sStringaRecord &= zPad(CDbl(dt.Rows(j)("vALNAS_D") * 100), 9)
                            sStringaRecord &= zPad(CDbl(dt.Rows(j)("vALNAS_A") * 100), 9)
                            sStringaRecord &= zPad(CDbl(dt.Rows(j)("vALAGG_D") * 100), 9)
                            sStringaRecord &= zPad(CDbl(dt.Rows(j)("vALAGG_A") * 100), 9)
                            sStringaRecord &= "0" 'Non Assicurato
                        End If

                        sStringaRecord &= zPad(dt.Rows(j)("Cod_arp"), 3)

                        sStringaRecord &= zPad(dt.Rows(j)("nMesi"), 4)

                        If dt.Rows(j)("12Gennaio") = -1 Then
                            sStringaRecord &= "1"
                        Else
                            sStringaRecord &= "0"
                        End If

                        ' Pads the record with spaces and cuts it to exactly 141 characters, so
                        ' Scrivi's 29-character tail brings it to 170.
                        sStringaRecord = Microsoft.VisualBasic.Left(sStringaRecord & Space(137), 141)
                        ' Unlike the header records, the 3xx and 4xx records carry the
                        ' compensation's own year and month instead of
                        ' rifUltimoAnno/rifUltimoMese.
                        If Not Scrivi(sStringaRecord, CInt(Microsoft.VisualBasic.Right(dt.Rows(j)("Periodo"), 4)), CInt(Microsoft.VisualBasic.Left(dt.Rows(j)("Periodo"), 2)), vPeriodo, "GS", giro) Then Exit Try

                    End If

                    ' One 4xx record is written for every chunk row, holding its months text, e.g.
                    ' "01/YYYY 02/YYYY", padded to 141 characters.
                    sStringaRecord = "4" & zPad(dt.Rows(j)("riga"), 2) & Codice & Trim(dt.Rows(j)("StringaMesi"))
                    sStringaRecord = Microsoft.VisualBasic.Left(sStringaRecord & Space(141), 141)
                    If Not Scrivi(sStringaRecord, CInt(Microsoft.VisualBasic.Right(dt.Rows(j)("Periodo"), 4)), CInt(Microsoft.VisualBasic.Left(dt.Rows(j)("Periodo"), 2)), vPeriodo, "GS", giro) Then Exit Try
                Next

                Dim dtDitta As New DataTable

                ' The 901 record holds three count-and-amount pairs for the month (ALASS, ALNAS,
                ' ALAGG), each taken only from rows with RigaMesi = 1 so that split compensations
                ' count once.
                sDittaRigaD1 = "901"
                ' Built in the same "MM/YYYY" form that PreparaTotaliGS stores in WRDip.Periodo,
                ' so the text comparisons in the queries below match.
                periodoComp = CStr(Microsoft.VisualBasic.Right(CStr("00" & dTable.Rows(tabNumber)("Mese_comp")), 2) & "/" & dTable.Rows(tabNumber)("Anno_comp"))


                sSQL = "SELECT DISTINCTROW WRDip.Cod_fiscale "
                sSQL &= "From WRDip "
                sSQL &= "WHERE WRDip.vALASS_D + WRDip.vALASS_A > 0 AND WRDip.RigaMesi = 1 AND WRDip.Periodo= '" & periodoComp & "';"
                ManageDB.Query_Select(sSQL, rifCodAzienda, dtDitta)

                ' The number of distinct fiscal codes is written as a 9-digit zero-padded count; 7
                ' people give "000000007".
                ditte = dtDitta.Rows.Count
                sDittaRigaD1 &= Microsoft.VisualBasic.Right(strReplica("0", 9) & CStr(ditte), 9)

                dtDitta.Clear()
                sSQL = "SELECT Sum(WRDip.vALASS_D + WRDip.vALASS_A)AS Somma "
                sSQL &= "From WRDip "
                sSQL &= "WHERE WRDip.vALASS_D + WRDip.vALASS_A > 0 AND WRDip.RigaMesi = 1 AND WRDip.Periodo= '" & periodoComp & "';"

                ManageDB.Query_Select(sSQL, rifCodAzienda, dtDitta)

                ' When no row qualifies, Sum returns null, which becomes 0.
                If dtDitta.Rows(0).IsNull("Somma") Then
                    somma = 0
                Else
                    somma = CDbl(dtDitta.Rows(0)("Somma"))
                End If

                ' The total is multiplied by 100 and right-aligned in 12 zero-padded digits: a
                ' total of 1234.5 becomes 123450 and then "000000123450".
                sDittaRigaD1 &= Microsoft.VisualBasic.Right(strReplica("0", 12) & CStr((somma) * 100), 12)

                dtDitta.Clear()
                'ASS/PENS NON OCCASIONALE 
                sSQL = "SELECT DISTINCTROW WRDip.Cod_fiscale "
                sSQL &= "From WRDip "
                sSQL &= "WHERE WRDip.vALNAS_D + WRDip.vALNAS_A > 0 AND WRDip.RigaMesi = 1 AND WRDip.Periodo= '" & periodoComp & "';"
                ManageDB.Query_Select(sSQL, rifCodAzienda, dtDitta)

                ditte = dtDitta.Rows.Count
                sDittaRigaD1 &= Microsoft.VisualBasic.Right(strReplica("0", 9) & CStr(ditte), 9)

                dtDitta.Clear()
                sSQL = "SELECT Sum(WRDip.vALNAS_D + WRDip.vALNAS_A)AS Somma "
                sSQL &= "From WRDip "
                sSQL &= "WHERE WRDip.vALNAS_D + WRDip.vALNAS_A > 0 AND WRDip.RigaMesi = 1 AND WRDip.Periodo= '" & periodoComp & "';"

                ManageDB.Query_Select(sSQL, rifCodAzienda, dtDitta)

                If dtDitta.Rows(0).IsNull("Somma") Then
                    somma = 0
                Else
                    somma = CDbl(dtDitta.Rows(0)("Somma"))
                End If

                sDittaRigaD1 &= Microsoft.VisualBasic.Right(strReplica("0", 12) & CStr((somma) * 100), 12)

                dtDitta.Clear()
                'IVS 
                sSQL = "SELECT DISTINCTROW WRDip.Cod_fiscale "
                sSQL &= "From WRDip "
                sSQL &= "WHERE WRDip.vALAGG_D + WRDip.vALAGG_A > 0 AND WRDip.RigaMesi = 1 AND WRDip.Periodo= '" & periodoComp & "';"

                ManageDB.Query_Select(sSQL, rifCodAzienda, dtDitta)
                ditte = dtDitta.Rows.Count

                sDittaRigaD1 &= Microsoft.VisualBasic.Right(strReplica("0", 9) & CStr(ditte), 9)
                dtDitta.Clear()

                sSQL = "SELECT Sum(WRDip.vALAGG_D+WRDip.vALAGG_A) AS Somma "
                sSQL &= "From WRDip "
                sSQL &= "WHERE WRDip.vALAGG_D + WRDip.vALAGG_A > 0 AND WRDip.RigaMesi = 1 AND WRDip.Periodo= '" & periodoComp & "';"

                ManageDB.Query_Select(sSQL, rifCodAzienda, dtDitta)

                If dtDitta.Rows(0).IsNull("Somma") Then
                    somma = 0
                Else
                    somma = CDbl(dtDitta.Rows(0)("Somma"))
                End If

                sDittaRigaD1 &= Microsoft.VisualBasic.Right(strReplica("0", 12) & CStr((somma) * 100), 12)

                sDittaRigaD1 &= Space(75)

                If Not Scrivi(sDittaRigaD1, CInt(Microsoft.VisualBasic.Right(periodoComp, 4)), CInt(Microsoft.VisualBasic.Left(periodoComp, 2)), vPeriodo, "GS", giro) Then Exit Try


                'RIGHE DITTA
            Next

            ' Set only after every month has been written, so any Exit Try above leaves the result
            ' at 0.
            EsportaGS = 1

            Exit Try
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "EsportaGS", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' Returns 0 after logging, so cmdEsporta_Click closes the partial plain file without
            ' encrypting it.
            EsportaGS = 0
        Finally
            Call Attesa()
        End Try

    End Function
    ''' <summary>
    ''' Rebuilds WRDip from scratch, either for one "MM/YYYY" payment month of the current
    ''' declaration or for the whole declaration when pPeriodo is "Totali". It writes one row per
    ''' active compensation, or one row per 12-month chunk of coverage months, carrying that
    ''' compensation's contribution amounts.
    ''' </summary>
    Private Sub PreparaTotaliGS(ByVal pPeriodo As String)
        Dim dtComp As DataTable
        Dim k, aa, anno, mese As Integer
        Dim idCompenso As Long
        Dim riga As Integer
        Dim c1, c2 As DataTable
        Dim chiave, nominativo, valDich, periodo As String
        Dim tAliqASsp, Imponibile, Compenso, tAliqASsp_A, tAliqAgg_d, tAliqAgg_a, tAliqASnp, tAliqASnp_A As Double
        Dim assicurato As Integer
        Dim dic12Gennaio As Integer
        Dim nMesi As String
        Dim Cod_ARP As Integer
        Dim Cod_qualifica As Integer
        Dim TitoloRiepilogo As String
        Try

            dtComp = New DataTable
            '' A TUTTI I GIRI 
            sSQL = "SELECT DIPENDENTI.Cod_fiscale, "
            sSQL &= "WCOMP.Riga, "
            sSQL &= "DIPENDENTI.Cognome, "
            sSQL &= "DIPENDENTI.Nome, "
            sSQL &= "WCOMP.id_Compenso, "
            sSQL &= "WCOMP.Mese_comp, "
            sSQL &= "WCOMP.Anno_comp, "
            sSQL &= "WCOMP.Compenso, "
            sSQL &= "WCOMP.Imponibile, "
            sSQL &= "WCOMP.flAssicurato, "
            sSQL &= "WCOMP.fl12Gennaio, "
            sSQL &= "WCOMP.Cod_ARP, "
            sSQL &= "WCOMP.Cod_qualifica, "
            sSQL &= "WCOMP.nMesi, "
            sSQL &= "STORICO_DIP.Attivo "
            sSQL &= "FROM (DIPENDENTI INNER JOIN WCOMP ON DIPENDENTI.id_Dipendente = WCOMP.id_Dipendente) "
            sSQL &= "INNER JOIN STORICO_DIP ON (WCOMP.ID_Periodo = STORICO_DIP.ID_Periodo) AND "
            sSQL &= "(WCOMP.id_Dipendente = STORICO_DIP.id_Dipendente) AND (DIPENDENTI.id_Dipendente = STORICO_DIP.id_Dipendente)"

            sSQL &= "WHERE(((WCOMP.Compenso) > 0) "
            sSQL &= "And (([STORICO_DIP].[Attivo]) = -1) "

            ' The check ignores case; any value other than "Totali" must be "MM/YYYY", because its
            ' Left 2 and Right 4 are converted with CInt.
            If UCase(pPeriodo) <> "TOTALI" Then
                sSQL &= "And (([STORICO_DIP].[id_Periodo]) = " & rifIDPeriodo & ") "
                sSQL &= "And (([WCOMP].[Anno_comp]) = " & CInt(Microsoft.VisualBasic.Right(pPeriodo, 4)) & ") "
                sSQL &= "And (([WCOMP].[Mese_comp]) = " & CInt(Microsoft.VisualBasic.Left(pPeriodo, 2)) & ")) "

                TitoloRiepilogo = "DETTAGLIO DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - periodo di pagamento: " & pPeriodo
            Else
                sSQL &= "And (([STORICO_DIP].[id_Periodo]) = " & rifIDPeriodo & ") "
                sSQL &= ")"
                TitoloRiepilogo = "DETTAGLIO DI COMPENSI E CONTRIBUTI INFERMIERI PARASUBORDINATI - riferimento: INTERA DENUNCIA"
            End If

            ' Each branch above closes the WHERE parenthesis itself, so this ORDER BY follows a
            ' complete condition.
            sSQL &= "ORDER BY DIPENDENTI.Cognome, DIPENDENTI.Nome, WCOMP.Anno_comp, WCOMP.Mese_comp;"

            Call ManageDB.Query_Select(sSQL, rifCodAzienda, dtComp)

            valDich = ""
            chiave = ""
            riga = 0
            nominativo = ""

            tAliqAgg_d = 0
            tAliqAgg_a = 0
            tAliqASsp = 0
            tAliqASsp_A = 0
            tAliqASnp = 0
            tAliqASnp_A = 0
            Compenso = 0

            Imponibile = 0

            assicurato = 0
            dic12Gennaio = 0
            Cod_ARP = 0
            Cod_qualifica = 0
            periodo = ""
            nMesi = 0


            anno = 0
            mese = 0
            idCompenso = 0

            ' The whole table is emptied, not just one period, so only the rows from the most
            ' recent call remain.
            sSQL = "Delete * from WRDip"
            ManageDB.Query_Execute(sSQL, rifCodAzienda, True)

            For i As Integer = 0 To dtComp.Rows.Count - 1

                ' Every value is reset for each compensation, so an aliquota code with no WCONTR
                ' row stays 0 instead of taking the previous row's amount.
                valDich = ""
                chiave = ""
                riga = 0
                nominativo = ""

                tAliqAgg_d = 0
                tAliqAgg_a = 0
                tAliqASsp = 0
                tAliqASsp_A = 0
                tAliqASnp = 0
                tAliqASnp_A = 0
                Compenso = 0

                Imponibile = 0

                assicurato = 0
                dic12Gennaio = 0
                Cod_ARP = 0
                Cod_qualifica = 0
                nMesi = 0
                periodo = ""


                anno = 0
                mese = 0
                idCompenso = 0

                nominativo = Microsoft.VisualBasic.Trim(dtComp.Rows(i).Item("Cognome")) & " " & Microsoft.VisualBasic.Trim(dtComp.Rows(i).Item("nome"))
                chiave = dtComp.Rows(i).Item("Cod_fiscale")
                riga = CInt(dtComp.Rows(i).Item("Riga"))
                periodo = Microsoft.VisualBasic.Right("00" & dtComp.Rows(i).Item("Mese_comp"), 2) & "/" & dtComp.Rows(i).Item("Anno_comp")
                Compenso = dtComp.Rows(i).Item("Compenso")
                Imponibile = dtComp.Rows(i).Item("Imponibile")
                assicurato = CInt(dtComp.Rows(i).Item("flAssicurato"))
                dic12Gennaio = CInt(dtComp.Rows(i).Item("fl12Gennaio"))

                ' A null Cod_arp is written as 0.
                If dtComp.Rows(i).IsNull("Cod_arp") Then
                    Cod_ARP = 0
                Else
                    Cod_ARP = CInt(dtComp.Rows(i).Item("Cod_arp"))
                End If

                Cod_qualifica = CInt(dtComp.Rows(i).Item("Cod_qualifica"))
                nMesi = dtComp.Rows(i).Item("nMesi")
                mese = CInt(dtComp.Rows(i).Item("Mese_comp"))
                anno = CInt(dtComp.Rows(i).Item("Anno_comp"))
                idCompenso = dtComp.Rows(i).Item("id_Compenso")

                c1 = New DataTable

                sSQL = "Select Cod_aliq, "
                sSQL &= "CntDIP, "
                sSQL &= "CntAZI "
                sSQL &= "from "
                sSQL &= "WCONTR "
                sSQL &= "where id_Compenso = " & idCompenso
                Call ManageDB.Query_Select(sSQL, rifCodAzienda, c1)

                ' Each WCONTR row is routed to the person's (CntDIP) and company's (CntAZI)
                ' variables of its code; when the same code appears twice, the last row read wins.
                For k = 0 To c1.Rows.Count - 1
                    Select Case c1.Rows(k)("Cod_aliq")
                        Case "ALASS"
                            tAliqASsp = CDbl(c1.Rows(k).Item("CntDIP"))
                            tAliqASsp_A = CDbl(c1.Rows(k).Item("CntAZI"))
                        Case "ALAGG"
                            tAliqAgg_d = CDbl(c1.Rows(k).Item("CntDIP"))
                            tAliqAgg_a = CDbl(c1.Rows(k).Item("CntAZI"))
                        Case "ALNAS"
                            tAliqASnp = CDbl(c1.Rows(k).Item("CntDIP"))
                            tAliqASnp_A = CDbl(c1.Rows(k).Item("CntAZI"))

                    End Select
                Next

                c2 = New DataTable
                sSQL = "Select Mese_cop, "
                sSQL &= "Anno_cop "
                sSQL &= "from "
                sSQL &= "WMESIC "

                sSQL &= "where id_Compenso = " & idCompenso
                ' The coverage months come back in time order, so chunks and month strings run
                ' from oldest to newest.
                sSQL &= " order by Anno_cop, Mese_cop"

                ManageDB.Query_Select(sSQL, rifCodAzienda, c2)
                Dim riga_mesi As String = ""
                Dim progressivoMesi As Integer = 0
                Dim contatoreMesi As Integer = 0
                Dim ext As Integer = 0

                ' More than 12 coverage months are split into chunks of at most 12, one WRDip row
                ' each: 15 months give a row of 12 with RigaMesi 1 and a row of 3 with RigaMesi 2,
                ' both with the same amounts.
                If c2.Rows.Count > 12 Then
                    For aa = 0 To c2.Rows.Count - 1
                        ext = 1
                        Do
                            riga_mesi &= Microsoft.VisualBasic.Right("00" & c2.Rows(contatoreMesi)("Mese_cop"), 2) & "/" & c2.Rows(contatoreMesi)("Anno_cop") & " "
                            contatoreMesi = contatoreMesi + 1
                            ' At the last month, aa is set to the row count so that the outer For
                            ' ends after the current chunk is inserted.
                            If contatoreMesi = c2.Rows.Count Then
                                aa = c2.Rows.Count
                                Exit Do
                            Else
                                ext = ext + 1
                            End If

                        Loop Until ext > 12

                        ' Removes the trailing space left by the last month appended above.
                        riga_mesi = Microsoft.VisualBasic.Left(riga_mesi, Microsoft.VisualBasic.Len(riga_mesi) - 1)

                        ', Vers_Dip, Vers_Az -> credo non usate per GS

                        sSQL = "Insert into WRDip ("
                        sSQL &= "Nominativo, "
                        sSQL &= "Cod_fiscale, "
                        sSQL &= "Riga, "
                        sSQL &= "Periodo, "
                        sSQL &= "vALASS_D, "
                        sSQL &= "vALAGG_D, "
                        sSQL &= "vALNAS_D, "
                        sSQL &= "vALASS_A, "
                        sSQL &= "vALAGG_A, "
                        sSQL &= "vALNAS_A, "
                        sSQL &= "Compenso, "
                        sSQL &= "Imponibile, "
                        sSQL &= "Assicurato, "
                        sSQL &= "12Gennaio, "
                        sSQL &= "Cod_ARP, "
                        sSQL &= "Cod_Qualifica, "
                        sSQL &= "RigaMesi, "
                        sSQL &= "nMesi, "
                        sSQL &= "StringaMesi, "
                        sSQL &= "Titolo, "
                        sSQL &= "ordAnnoMese) "
                        sSQL &= "Values ("
                        ' Nominativo is quoted with double quotes and has its embedded double
                        ' quotes doubled; the fiscal code has its single quotes doubled.
                        sSQL &= """" & Replace(nominativo, """", """""") & """, '"
                        sSQL &= Replace(chiave, "'", "''") & "', "
                        sSQL &= riga & ", '"
                        sSQL &= periodo & "', "
                        sSQL &= Generic.Virgola(tAliqASsp) & ", "
                        sSQL &= Generic.Virgola(tAliqAgg_d) & ", "
                        sSQL &= Generic.Virgola(tAliqASnp) & ", "
                        sSQL &= Generic.Virgola(tAliqASsp_A) & ", "
                        sSQL &= Generic.Virgola(tAliqAgg_a) & ", "
                        sSQL &= Generic.Virgola(tAliqASnp_A) & ", "
                        sSQL &= Generic.Virgola(Compenso) & ", "
                        sSQL &= Generic.Virgola(Imponibile) & ", "
                        sSQL &= assicurato & ", "
                        sSQL &= dic12Gennaio & ", "
                        sSQL &= Cod_ARP & ", "
                        sSQL &= Cod_qualifica & ", "
                        ' The chunk number starting from 1, which ScriviF24_GS and the 901 totals
                        ' filter on to count each compensation once.
                        sSQL &= progressivoMesi + 1 & ", "
                        sSQL &= nMesi & ", '"
                        sSQL &= riga_mesi & "', '"
                        sSQL &= TitoloRiepilogo & "', "
                        ' Year digits followed by the two-digit month, read as a number; year Y
                        ' and month 3 give Y followed by "03".
                        sSQL &= CLng(CStr(anno) & Microsoft.VisualBasic.Right("00" & mese, 2)) & ") "
                        ManageDB.Query_Execute(sSQL, rifCodAzienda, True)

                        progressivoMesi = progressivoMesi + 1
                        riga_mesi = ""

                    Next
                Else
                    ' A compensation with no coverage months gets no WRDip row and so is left out
                    ' of F24 and the export.
                    If c2.Rows.Count >= 1 Then
                        For ext = 0 To c2.Rows.Count - 1

                            riga_mesi &= Microsoft.VisualBasic.Right("00" & c2.Rows(ext)("Mese_cop"), 2) & "/" & c2.Rows(ext)("Anno_cop") & " "
                        Next

                        riga_mesi = Microsoft.VisualBasic.Left(riga_mesi, Microsoft.VisualBasic.Len(riga_mesi) - 1)

                        ', Vers_Dip, Vers_Az -> non usate x GS

                        sSQL = "Insert into WRDip ("
                        sSQL &= "Nominativo, "
                        sSQL &= "Cod_fiscale, "
                        sSQL &= "Riga, "
                        sSQL &= "Periodo, "
                        sSQL &= "vALASS_D, "
                        sSQL &= "vALAGG_D, "
                        sSQL &= "vALNAS_D, "
                        sSQL &= "vALASS_A, "
                        sSQL &= "vALAGG_A, "
                        sSQL &= "vALNAS_A, "
                        sSQL &= "Compenso, "
                        sSQL &= "Imponibile, "
                        sSQL &= "Assicurato, "
                        sSQL &= "12Gennaio, "
                        sSQL &= "Cod_ARP, "
                        sSQL &= "Cod_Qualifica, "
                        sSQL &= "RigaMesi, "
                        sSQL &= "nMesi, "
                        sSQL &= "StringaMesi, "
                        sSQL &= "Titolo, "
                        sSQL &= "ordAnnoMese) "
                        sSQL &= "Values ("
                        sSQL &= """" & Replace(nominativo, """", """""") & """, '"
                        sSQL &= Replace(chiave, "'", "''") & "', "
                        sSQL &= riga & ", '"
                        sSQL &= periodo & "', "
                        sSQL &= Generic.Virgola(tAliqASsp) & ", "
                        sSQL &= Generic.Virgola(tAliqAgg_d) & ", "
                        sSQL &= Generic.Virgola(tAliqASnp) & ", "
                        sSQL &= Generic.Virgola(tAliqASsp_A) & ", "
                        sSQL &= Generic.Virgola(tAliqAgg_a) & ", "
                        sSQL &= Generic.Virgola(tAliqASnp_A) & ", "
                        sSQL &= Generic.Virgola(Compenso) & ", "
                        sSQL &= Generic.Virgola(Imponibile) & ", "
                        sSQL &= assicurato & ", "
                        sSQL &= dic12Gennaio & ", "
                        sSQL &= Cod_ARP & ", "
                        sSQL &= Cod_qualifica & ", "
                        ' A compensation with 12 or fewer months fits in one row, so RigaMesi is
                        ' fixed at 1.
                        sSQL &= "1, "
                        sSQL &= nMesi & ", '"
                        sSQL &= riga_mesi & "', '"
                        sSQL &= TitoloRiepilogo & "', "
                        sSQL &= CLng(CStr(anno) & Microsoft.VisualBasic.Right("00" & mese, 2)) & ") "
                        ManageDB.Query_Execute(sSQL, rifCodAzienda, True)
                    End If
                End If
            Next

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "PreparaTotaliGS", Err.Number, Err.Description)
            ' The callers show the error and stop: nothing is written from a partial WRDip.
            Throw

        End Try

    End Sub
    'MODULO DI SCRITTURA PER FILE FISSO 540 byte
    Private Function Scrivi(ByVal Cosa As String, ByVal pAnno As Integer, ByVal pMese As Integer, ByVal pTipoDen As String, ByVal pTipoGestione As String, ByVal pGiro As Integer) As Boolean

        ' Appends the trailer (four spaces, the management type, four-digit year, two-digit month,
        ' declaration type, five-digit counter and ten asterisks), writes the line, and returns
        ' False after logging any error.
        Try
            Dim xValore As String

            Scrivi = True                           'DEFAULT ESITO POSITIVO

            ' Raised before use, so the first record of each month gets counter 1.
            Conta = Conta + 1                       'INCREMENTO RIGA

            Cosa = Cosa & Space(4)                  'COMPLETAMENTO RIGA CON SPAZI

            ' For a 141-character body the line reaches 160 characters here: 141 + 4 + 2 + 4 + 2 +
            ' 2 + 5.
            Cosa = Cosa & pTipoGestione & zPad(pAnno, 4) & zPad(pMese, 2) & pTipoDen & zPad(Conta, 5) 'COMPLETAMENTO RIGA CON RIEPILOGO DATI

            ' A 101 record, which EsportaGS writes at the start of each month, can have an extra
            ' 100 line written before it.
            If Microsoft.VisualBasic.Left(Cosa, 3) = "101" Then 'SE GESTIONE è 101 STO ANALIZZANDO UNA DITTA

                xValore = Microsoft.VisualBasic.Right(Cosa, 71)
                xValore = Microsoft.VisualBasic.Left(xValore, 51)
                xValore = xValore & rifCodAzienda

                ' The tail is built from the record's last 71 characters (the first 51 of them),
                ' rifCodAzienda and the last 16 characters.
                xValore = xValore & Microsoft.VisualBasic.Right(Cosa, 16)  'REIMPOSTO CODICE FISCALE DELLA DITTA A FIANCHI DEL CODICE FASCALE DEL DIPENDENTE

                ' The first pass writes no 100 line, so it appears only in front of the 101
                ' records of later months.
                If pGiro <> 1 Then
                    ' Mid(Cosa, 4, 16) is the 16-character fiscal code field that EsportaGS places
                    ' right after the "101" prefix.
                    sr.WriteLine("100" & Microsoft.VisualBasic.Mid(Cosa, 4, 16) & Space(70) & xValore & strReplica("0", 10))
                End If

            End If

            ' The ten asterisks bring a 141-character body to 170, the line width passed to
            ' CriptaFile.
            Cosa = Cosa & strReplica("*", 10)       'COMPLETAMENTO RIGA CON SCRITTURA ASSEVERATIVA PER FILE CRIPTATO

            sr.WriteLine(Cosa)                      'SCRITTURA IN FILE

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "Scrivi", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' False makes EsportaGS stop at once, so cmdEsporta_Click gets 0 back.
            Scrivi = False

        End Try
    End Function
    ''' <summary>
    ''' Returns True and shows a warning at the first character whose Asc code is above 126, such as
    ''' an accented letter; only the first such character is reported. An empty or non-empty
    ''' sNominativo selects whether the message refers to the person or to the company.
    ''' </summary>
    Private Function getAscii126(ByVal sRiga As String, ByVal sNominativo As String) As Boolean

        Dim i As Integer
        Dim iLen As Integer

        iLen = Len(sRiga)

        For i = 1 To iLen
            ' Asc gives the code in the current ANSI code page, so the limit applies to that code
            ' page and not to Unicode code points.
            If Asc(Mid$(sRiga, i, 1)) > 126 Then
                If Len(Trim(sNominativo)) > 0 Then
                    MessageBox.Show(sNominativo & vbLf & "Il carattere '" & Mid$(sRiga, i, 1) & "' presente nell'anagrafica" & _
                                           vbLf & "dell'infermiere non è ammesso !" & vbLf & "L'esportazione non potrà essere completata", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    MessageBox.Show("Il carattere '" & Mid$(sRiga, i, 1) & "' presente nell'anagrafica" & vbLf & _
                                    "dell'Azienda non è ammesso !" & vbLf & "L'esportazione non potrà essere completata", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                getAscii126 = True
                Exit Function
            End If
        Next i
        getAscii126 = False
    End Function
    ''' <summary>
    ''' Mirrors each character about the printable range and appends a 10-digit checksum: "A" (65)
    ''' becomes Chr(126 - 65 + 32) = "]", and the sum 65 + 555 = 620 gives "0000000620".
    ''' </summary>
    Private Function Codifica(ByVal pStringa As String) As String

        Dim i As Integer
        Dim sCodificata, carC As String
        Dim codifica2 As Long

        Try
            sCodificata = ""
            codifica2 = 0
            For i = 1 To Len(pStringa)
                ' A character whose code is above 158 makes the Chr argument negative; the call
                ' raises, the error is logged and the function returns Nothing.
                carC = Chr(126 - Asc(Mid(pStringa, i, 1)) + Asc(" "))
                codifica2 = codifica2 + Asc(Mid(pStringa, i, 1))
                sCodificata = sCodificata & carC
            Next i

            ' The sum of the original character codes plus 555, right-aligned in ten zero-padded
            ' digits.
            sCodificata = sCodificata & Microsoft.VisualBasic.Right(strReplica("0", 10) & CStr(codifica2 + (111 + 111 + 111 + 111 + 111)), 10)

            Return sCodificata

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "Codifica", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Function
    ''' <summary>
    ''' Passes the selected text, "MM/YYYY" or "Totali", to frmStampe; with nothing selected the
    ''' click does nothing.
    ''' </summary>
    Private Sub cmdStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStampa.Click
        If cbbPeriodo.SelectedItem Is Nothing Then Exit Sub
        frmStampe.ShowForm(1, cbbPeriodo.SelectedItem, Nothing, "", 0L)
    End Sub
    Private Sub cbbPeriodo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbbPeriodo.SelectedIndexChanged
        ' Ignores the selection change made while Load is still running.
        If okFineLoad = False Then Exit Sub
        ' An empty selection only shows a warning and leaves the current totals as they are.
        If cbbPeriodo.SelectedItem = "" Then
            MessageBox.Show("Selezionare un periodo valido.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Call VisualizzaPeriodo()
        End If

    End Sub

End Class
