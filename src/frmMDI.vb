' Main MDI window that starts the application, routes the user and serves the main menu. On load
' it checks the registry database and ini file, opening either the database selection form or the
' company list. It then asks a web service for the latest version number and warns if the running
' one is older. Most menu items first call CloseOpenForms so only one working form is open at a
' time. The recalculation and base-table update actions work on the company held in the shared
' rifCodAzienda (and rifIDPeriodo for the period), logging unexpected errors through
' RegistraErrore.
Imports GARBETRO.Generic
Imports GARBETRO.ManageDB
Imports System.IO

Public Class frmMDI

    Private Sub frmMDI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Or does not short-circuit, so both checks always run; a failure in either one sends the
        ' user to database selection instead of the company list.
        If Generic.IsInvalidDbRegistro() Or Generic.IsInvalidFileIni() Then
            Call MessageBox.Show("File di inizializzazione mancante o errato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Call frmSelezionaDB.Show()
        Else
            frmElencoAziende.Show()
        End If

        Try

            ' The wait message is set before the web call and cleared in Finally, so it is reset
            ' whether the check succeeds, fails or throws.
            Main.Attesa("Controllo versione")

            ' No parameters are set, so Params is passed while still Nothing.
            Dim Params() As Object
            Dim res As Object
            res = InvokeWebService.CallWebService(My.Settings.VersionServiceUrl, "UltimaVersioneGARBETRO", "GetLatestVersion", Params, "", "")

            ' A Nothing reply, an empty reply and an exception all end in the same "could not
            ' connect" message, so the user is told to check by hand in every failure case.
            If Not res Is Nothing Then
                If res.ToString <> "" Then
                    ' Versions are compared part by part. For example, "1.4.2" is older than
                    ' "1.5.0" and "02.00.05" than "2.1", so the update notice appears. A part that
                    ' is not numeric makes Version throw, which reaches the Catch below and shows
                    ' the connection message instead.
                    If New Version(GetAppVersion) < New Version(res.ToString) Then
                        Call MessageBox.Show("                       CONTROLLO VERSIONE" & vbLf & vbLf & _
                                             "Nella sezione dedicata al software del sito internet dell'PRIREDOR" & vbLf & _
                                             "è stata rilasciata una nuova versione" & vbLf & _
                                             "Vi invitiamo ad effettuare l'aggiornamento.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else
                    ' An empty string counts as no answer, not as "no newer version".
                    Call MessageBox.Show("                                       CONTROLLO VERSIONE" & vbLf & vbLf & _
                                        "Non è stato possibile collegarsi al sito internet dell'PRIREDOR." & vbLf & _
                                        "Vi invitiamo a verificare l'eventuale presenza di una nuova versione prima di iniziare l'attività." & vbLf & _
                                        "(ignorate il messaggio se avete appena installato l'ultima versione)", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                End If
            Else
                Call MessageBox.Show("                                       CONTROLLO VERSIONE" & vbLf & vbLf & _
                                    "Non è stato possibile collegarsi al sito internet dell'PRIREDOR." & vbLf & _
                                    "Vi invitiamo a verificare l'eventuale presenza di una nuova versione prima di iniziare l'attività." & vbLf & _
                                    "(ignorate il messaggio se avete appena installato l'ultima versione)", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        Catch ex As Exception
            Call MessageBox.Show("                                       CONTROLLO VERSIONE" & vbLf & vbLf & _
                                    "Non è stato possibile collegarsi al sito internet dell'PRIREDOR." & vbLf & _
                                    "Vi invitiamo a verificare l'eventuale presenza di una nuova versione prima di iniziare l'attività." & vbLf & _
                                    "(ignorate il messaggio se avete appena installato l'ultima versione)", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            Main.Attesa("")
        End Try

    End Sub
    Private Sub SelezionaRegistroToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelezionaRegistroToolStripMenuItem.Click
        ' Everything except the MDI container is closed before reselecting the database, so no
        ' form keeps working on the previous one.
        CloseOpenForms()
        Call frmSelezionaDB.Show()
    End Sub
    Private Sub CloseOpenForms()
        ' Both loops run backwards because Close removes the form from the collection and shifts
        ' later indexes; counting up would skip every other form.
        For i = Me.MdiChildren.Length - 1 To 0 Step -1
            Me.MdiChildren(i).Close()
        Next
        ' This second pass also catches open forms that are not MDI children; the IsMdiContainer
        ' test keeps this main window open.
        For i = Application.OpenForms.Count - 1 To 0 Step -1
            If Not Application.OpenForms(i).IsMdiContainer Then
                Application.OpenForms(i).Close()
            End If
        Next
    End Sub
    Private Sub ElencoAziendeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ElencoAziendeToolStripMenuItem.Click
        CloseOpenForms()

        ' The check is repeated after closing forms because the database selection may have
        ' changed since load.
        If Generic.IsInvalidDbRegistro() Or Generic.IsInvalidFileIni() Then
            Call MessageBox.Show("DB di registro selezionato non valido.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Call frmSelezionaDB.Show()
        Else
            frmElencoAziende.Show()
        End If
    End Sub
    ''' <summary>
    ''' End stops the process at once, without raising the forms' closing events.
    ''' </summary>
    Private Sub EsciToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EsciToolStripMenuItem.Click
        End
    End Sub
    Private Sub InviaSegnalazioniToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InviaSegnalazioniToolStripMenuItem.Click
        CloseOpenForms()
        ' Same guard as the company list: an invalid registry database or ini file leads back to
        ' database selection.
        If Generic.IsInvalidDbRegistro() Or Generic.IsInvalidFileIni() Then
            Call MessageBox.Show("DB di registro selezionato non valido.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Call frmSelezionaDB.Show()
        Else
            frmInviaSegnalazioni.Show()
        End If
    End Sub
    Private Sub RicalcoloConToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RicalcoloConToolStripMenuItem.Click
        Try
            ' Button2 makes "No" the default, so pressing Enter does not start a recalculation.
            If MessageBox.Show("Effettuare il ricalcolo dei contributi?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                ' The connection is created up front so the Finally check on State works even if
                ' OpenDBConnection throws.
                Dim connDB As New OleDb.OleDbConnection
                Dim strSQL As String
                Try
                    connDB = OpenDBConnection(rifCodAzienda)
                    ' Every WCOMP row of the current period gets MODIFICATO = -1 (True in
                    ' VB/Access) before Calcola_Compensi runs on the same connection; the success
                    ' message appears only if it returns True.
                    strSQL = "UPDATE WCOMP SET MODIFICATO = -1 where id_Periodo = " & rifIDPeriodo
                    Call Connection_Execute(strSQL, connDB, 0)
                    If Calcola_Compensi(connDB) Then MessageBox.Show("Operazione effettuata correttamente", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    ' Database failures are only reported here, not logged; the outer Catch logs
                    ' only errors raised outside this inner block.
                    MessageBox.Show("Errore nella fase di ricalcolo.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Finally
                    If connDB.State <> ConnectionState.Closed Then connDB.Close()
                End Try

            End If
        Catch ex As Exception
            ' Err.Number and Err.Description hold the details of the exception just caught, which
            ' are passed to the log with the method name.
            RegistraErrore(rifCodAzienda, Me.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Restoring an archive opens without the registry/ini check the other working forms use.
    ''' </summary>
    Private Sub RipristinaArchivioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RipristinaArchivioToolStripMenuItem.Click
        CloseOpenForms()
        Call frmRipristinaArchivio.Show()
    End Sub
    Private Sub InfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem.Click
        ' The info window opens alongside the current forms, without closing them.
        Call frmInfo.Show()
    End Sub
    Private Sub AggiornaTabelleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AggiornaTabelleToolStripMenuItem.Click
        Dim ArrQueries() As String
        Try

            ' Exit Sub inside Try still runs Finally, so the wait message and cursor are reset
            ' even when the user declines.
            If MessageBox.Show("Procedere con l'aggiornamento delle tabelle di base?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
            Main.Attesa("Aggiornamento tabelle di base")
            Me.Cursor = Cursors.WaitCursor

            Dim ArcAgg As New AggiornamentiArchvio
            ' ArrQueries is handed to AggiornaTabelleBase and then run as one batch by
            ' Query_Execute_Trans on the current company; on False nothing runs and no message is
            ' shown.
            If ArcAgg.AggiornaTabelleBase(True, 0, ArrQueries) Then
                Call Query_Execute_Trans(ArrQueries, rifCodAzienda)
                Call MessageBox.Show("Aggiornamento effettuato correttamente.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' A fixed name is logged here instead of the reflected method name used by the
            ' recalculation handler.
            RegistraErrore(rifCodAzienda, Me.Name, "AggiornaTabelleBase", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Main.Attesa("")
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub mnuFaq1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFaq1.Click
        ' Each FAQ item opens frmFAQ on a numbered page; which item opens which page follows the
        ' Handles clauses, not the method names.
        frmFAQ.ShowForm(1)
    End Sub
    Private Sub mnuFaq2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmFAQ.ShowForm(2)
    End Sub
    Private Sub mnuFaq3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmFAQ.ShowForm(3)
    End Sub
    Private Sub mnuFaq4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmFAQ.ShowForm(4)
    End Sub
    Private Sub mnuFaq5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmFAQ.ShowForm(5)
    End Sub
    ''' <summary>
    ''' The mnuFaq3 item is wired here, so clicking it shows page 3 through this handler.
    ''' </summary>
    Private Sub mnuFaq6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFaq3.Click
        frmFAQ.ShowForm(3)
    End Sub
    ''' <summary>
    ''' The mnuFaq4 item is wired here and shows page 4.
    ''' </summary>
    Private Sub mnuFaq7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFaq4.Click
        frmFAQ.ShowForm(4)
    End Sub
    Private Sub mnuFaq8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmFAQ.ShowForm(8)
    End Sub
    Private Sub mnuFaq9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmFAQ.ShowForm(9)
    End Sub
    ''' <summary>
    ''' The mnuFaq5 item is wired here and shows page 5.
    ''' </summary>
    Private Sub mnuFaq10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFaq5.Click
        frmFAQ.ShowForm(5)
    End Sub
    Private Sub SpostaNominativiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpostaNominativiToolStripMenuItem.Click
        ' ShowDialog is modal and blocks the main window until closed; unlike most items, open
        ' forms are not closed first.
        frmSpostaDipendenti.ShowDialog()
    End Sub
    ''' <summary>
    ''' The parent FAQ menu does nothing itself; its sub-items open the pages.
    ''' </summary>
    Private Sub mnuFaq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFaq.Click
    End Sub
    Private Sub mnuFaq0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFaq0.Click
        frmFAQ.ShowForm(0)
    End Sub
    ''' <summary>
    ''' The mnuFaq2 item is wired to this handler and shows page 2.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFaq2.Click
        frmFAQ.ShowForm(2)
    End Sub

End Class
