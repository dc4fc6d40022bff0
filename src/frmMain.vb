' Main screen for one company and period: on load it reads the company's record from AZIENDA into
' labels, and its buttons open the other screens. State passes through shared values
' (rifCodAzienda, rifIDPeriodo, rifUltimoMese, rifUltimoAnno, rifGestioneAttiva) that the period
' screen sets before this form is shown. Closing returns to frmPeriodo. The pay button first
' creates any missing WCOMP rows so the editor opens with one row per active employee. The totals
' button runs checks first and lets the user stop and review what is incomplete.
Imports System.Data.OleDb

Public Class frmMain

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Attaches the form to the MDI container before its labels are filled.
        Me.MdiParent = frmMDI
        LoadDatiAzienda()
    End Sub


    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Me.Close()
        Me.Dispose()
        frmPeriodo.Show()
    End Sub


    Private Sub LoadDatiAzienda()
        Try
            lblMeseAnno.Text = rifUltimoMese & "/" & rifUltimoAnno
            Dim dt As New DataTable
            Dim sSQL As String
            'carica i dati anagrafici (tabella azienda)
            sSQL = "SELECT AZIENDA.* "
            sSQL = sSQL & " FROM AZIENDA "
            ' Quotes in the company code are doubled so the value stays one SQL string literal.
            sSQL = sSQL & " WHERE Cod_Azienda='" & Replace(rifCodAzienda, "'", "''") & "'"
            ManageDB.Query_Select(sSQL, rifCodAzienda, dt)
            ' Only the first matching row is read; if none matches, Rows(0) throws and the Catch
            ' reports the error, leaving the labels unfilled.
            With dt.Rows(0)
                ' Appending "" turns a DBNull field into an empty string, so the assignment does
                ' not fail.
                lblCodAzienda.Text = .Item("Cod_Azienda") & ""
                lblRagSoc1.Text = .Item("Ragione_Sociale1") & ""
                lblRagSoc2.Text = .Item("Ragione_Sociale2") & ""
                lblCodFiscale.Text = .Item("Cod_Fiscale") & ""
                lblIndirizzo.Text = .Item("Indirizzo") & ""
                lblLocalita.Text = .Item("Localita") & ""
                lblCap.Text = .Item("Cap") & ""
                lblProvincia.Text = .Item("Provincia") & ""
            End With
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "LoadDatiAzienda", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally

        End Try

    End Sub

    Private Sub cmdDatiAzienda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDatiAzienda.Click
        ' The company code comes from the label filled by LoadDatiAzienda, not from rifCodAzienda.
        frmDatiAzienda.ShowForm(lblCodAzienda.Text, rifUltimoAnno, rifUltimoMese)
        Me.Close()
    End Sub

    Private Sub cmdRetribuzioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetribuzioni.Click
        ' Records which module is active before the shared editor form opens.
        rifGestioneAttiva = "GS"
        CreaRigheCompenso()
        frmQuadriRedazionali.Show()
        Me.Close()
    End Sub

    Private Sub CreaRigheCompenso()
        Attesa("Caricamento")
        Try
            Dim dt As New DataTable
            ' The right join plus the Is Null tests keep only active employees of this period that
            ' have no WCOMP row yet, so clicking again adds no duplicates; with employees 5 and 8
            ' active and only 5 present, only 8 is inserted.
            sSQL = "Select STORICO_DIP.id_Dipendente, WCOMP.flAssicurato, WCOMP.Cod_ARP "
            sSQL = sSQL & "FROM WCOMP RIGHT JOIN STORICO_DIP ON (WCOMP.ID_Periodo = STORICO_DIP.ID_Periodo) "
            sSQL = sSQL & "AND (WCOMP.id_Dipendente = STORICO_DIP.id_Dipendente)"
            sSQL = sSQL & "WHERE(((STORICO_DIP.ID_Periodo) = " & rifIDPeriodo & ") "
            sSQL = sSQL & "And ((STORICO_DIP.Attivo) = -1) "
            sSQL = sSQL & "And ((WCOMP.id_Dipendente) Is Null) And ((WCOMP.ID_Periodo) Is Null)) "
            sSQL = sSQL & "ORDER BY STORICO_DIP.id_Dipendente;"

            ManageDB.Query_Select(sSQL, rifCodAzienda, dt)

            For i As Integer = 0 To dt.Rows.Count - 1
                sSQL = "INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Cod_Qualifica, flAssicurato, Anno_Comp, Mese_Comp) "
                sSQL = sSQL & " VALUES ("
                sSQL = sSQL & dt.Rows(i).Item("ID_Dipendente")
                sSQL = sSQL & ", " & rifIDPeriodo
                sSQL = sSQL & ", 1"
                sSQL = sSQL & ", 1 "
                sSQL = sSQL & ", 0"
                sSQL = sSQL & ", " & rifUltimoAnno
                sSQL = sSQL & ", " & rifUltimoMese
                sSQL = sSQL & ")"
                ManageDB.Query_Execute(sSQL, rifCodAzienda, True)
            Next
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "ApriCompensi", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Attesa("")
        End Try
    End Sub

    Private Sub cmdTotaliStampe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTotaliStampe.Click
        Try
            System.Windows.Forms.Application.DoEvents()
            'controllo preventivo
            Attesa("Preparazione conteggi totali")
            'viene creato un datatable e passato alla routine
            Dim dtTemp As New DataTable
            ' Any row returned describes incomplete data; an empty table means the totals open
            ' without asking.
            dtTemp = ControlliPreStampe(rifIDPeriodo)
            If dtTemp.Rows.Count > 0 Then
                If MessageBox.Show("Sono stati riscontrati dati incompleti. Procedere comunque alla visualizzazione dei totali?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    'visualizza elenco errori in form
                    frmControlloTotaliStampe.ShowForm(dtTemp)
                    ' Leaving here still runs Finally, which clears the wait message.
                    Exit Sub
                End If
            End If
            ' Modal, so the wait message is cleared only after the totals window closes.
            frmTotaliStampe.ShowDialog()
            Attesa("")
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "cmdTotaliStampe_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Attesa("")
        End Try
    End Sub

    Private Sub cmdImporta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImporta.Click
        ' Modal, so the user returns to this screen when the import window closes.
        frmImporta.ShowDialog()
    End Sub


End Class
