''' <summary>
''' Shows a help window of questions and answers for one topic chosen by number. ShowForm clears the
''' question list and the answer box, then calls one of the FAQ builder methods. Each builder adds
''' question rows to lsbDomande and fills arrRisposte so that index i holds the answer for list row
''' i. ShowForm then selects row 0, and lsbDomande_SelectedIndexChanged copies the matching array
''' entry into txtRisposta. The list and the array must be filled together, in the same order, by
''' the same builder before any row is selected. Errors inside a builder are logged through
''' RegistraErrore and reported with a generic message box.
''' </summary>
Public Class frmFAQ
    ''' <summary>
    ''' Answer texts kept in parallel with the rows of lsbDomande. Only the builders write to it,
    ''' and each one replaces it with ReDim. Only the selection handler reads it, using the selected
    ''' row index as the array index.
    ''' </summary>
    Dim arrRisposte() As String

    Private Sub frmFAQ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form is made an MDI child of the default frmMDI instance. Load runs on the first
        ' Show, so this happens in ShowForm before any content is built.
        MdiParent = frmMDI
    End Sub
    ''' <summary>
    ''' Fills the form for topic iArgomento, which runs from 0 to 5. Any other value leaves the
    ''' title unchanged and the list and answer box empty. For example, iArgomento = 5 sets the
    ''' title, FAQTrasmissione adds two rows, the count of 2 is greater than 0, and row 0 is
    ''' selected, so the first answer is shown.
    ''' </summary>
    Public Sub ShowForm(ByVal iArgomento As Integer)
        ' The form is shown before it is filled, so Load has already set MdiParent. Calling
        ' ShowForm again on an open instance just rebuilds its content for the new topic.
        Me.Show()

        ' The list is cleared so the new rows start at index 0 and line up with the array the
        ' builder creates. Clearing also sets SelectedIndex to -1, which the handler ignores.
        lsbDomande.Items.Clear()
        ' Emptying the box keeps an earlier topic's answer from staying visible when the new topic
        ' adds no rows.
        txtRisposta.Text = ""


        If iArgomento = 0 Then
            Me.Text = "Registro GARBETRO"
            FAQRegistro()
        ElseIf iArgomento = 1 Then
            Me.Text = "Installazione"
            FAQInstallazione()
        ElseIf iArgomento = 2 Then
            Me.Text = "Finestra Principale"
            FAQFinestraPrincipale()
        ElseIf iArgomento = 3 Then
            Me.Text = "Elenco Infermieri"
            FAQElencoDipendenti()
        ElseIf iArgomento = 4 Then
            Me.Text = "Compensi"
            FAQRetribuzioni()
        ElseIf iArgomento = 5 Then
            Me.Text = "Trasmissione della denuncia"
            FAQTrasmissione()
        End If

        ' Setting SelectedIndex to 0 after the clear changes the value from -1, so
        ' SelectedIndexChanged fires and shows the first answer. The guard skips this when the
        ' topic added no rows.
        If lsbDomande.Items.Count > 0 Then lsbDomande.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Builds the installation topic. It adds three question rows and fills answer slots 0 to 2.
    ''' </summary>
    Private Sub FAQInstallazione()
        Try
            ' ReDim without Preserve drops the previous topic's answers. The bound 5 gives six
            ' slots. Slots 3 to 5 stay Nothing, and no list row points to them because only three
            ' rows are added.
            ReDim arrRisposte(5)

            lsbDomande.Items.Add("1. Quando e come si deve installare GARBETRO sul PC ?")
            ' Each answer is built line by line. Every text line ends with vbCrLf, so it starts on
            ' its own line in txtRisposta. The trailing spaces are part of the text.
            arrRisposte(0) = "L'installazione è un'operazione necessaria per utilizzare GARBETRO.       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "Ogni nuova versione dovrà essere installata come se fosse la prima    " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "volta che si utilizza GARBETRO su quel PC.                                " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "Per disporre del software di installazione  è necessario collegarsi   " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "al sito internet WWW.PRIREDOR.IT ed accedere alle sezioni                " & vbCrLf

            lsbDomande.Items.Add("2. Come ripristinare GARBETRO su di un PC che è stato formattato ?")
            arrRisposte(1) = "Bisogna distinguere tra tre situazioni:                                " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "                                                                       " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "   1. Non si dispone più dei database di Registro e Azienda            " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "                                                                       " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      In questo caso è necessario effettuare l'installazione e fare    " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      richiesta all'GARBETRO del documento del primo mese di denuncia.    " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "                                                                       " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "   2. I database di Registro e Azienda sono stati stati salvati        " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      e sono disponibili                                               " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "                                                                       " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      E' necessario ripetere l'installazione.                          " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      Trasferire i database in una cartella locale o di rete.          " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      Avviare GARBETRO e selezionare la cartella dei database              " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      mediante la funzione Menu File/Seleziona Registro                " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "                                                                       " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "   3. Sono stati salvati e sono disponibili solo i/il database         " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      dell'Azienda.                                                    " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "                                                                       " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      E' necessario ripetere l'installazione.                          " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      Avviare GARBETRO e, dalla finestra di Registro mediante il comando   " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      'Aggiungi' selezionare i/il database Azienda                     " & vbCrLf
            arrRisposte(1) = arrRisposte(1) & "      (I database saranno copiati nella cartella del Registro)         " & vbCrLf

            lsbDomande.Items.Add("3. Come individuare la versione GARBETRO installata su di un PC ?")
            arrRisposte(2) = "Avviare GARBETRO, aprire il menù '?' / Info GARBETRO                           " & vbCrLf

        Catch ex As Exception
            ' Logs the failure with rifCodAzienda, the form name, a label string, Err.Number and
            ' Err.Description, then shows a generic error box. Any rows already added stay in the
            ' list.
            RegistraErrore(rifCodAzienda, Me.Name, "FAQPeriodoDenuncia", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the topic about the register. It has a single question at index 0.
    ''' </summary>
    Private Sub FAQRegistro()
        Try
            ' A bound of 0 gives exactly one slot, matching the one row added below.
            ReDim arrRisposte(0)

            lsbDomande.Items.Add("1. Dopo aver effettuato l'ultimo aggiornamento il Registro è vuoto")
            arrRisposte(0) = "Se prima di effettuare un aggiornamento il Registro esponeva l'elenco  " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "delle Aziende per le quali erano state elaborate le denunce, mentre    " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "dopo aver installato l'ultima versione di GARBETRO il Registro risulta     " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "vuoto è necessario operare con le seguenti modalità:                   " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "    1) Dal Sistema Operativo:                                          " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "       Individuare la cartella dove sono registrati entrambi i file    " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "           dbGarbetroRegistro.mdb                                          " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "           e                                                           " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "           dbGarbetroXXXXC.mdb (dove XXXX è la posizione dell'Azienda)     " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "       (Per individuare la cartella potete utilizzare la funzione      " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "        di ricerca files di Windows)                                   " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "     2) Da GARBETRO:                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "        Mediante la funzione di Menù File/Seleziona Registro           " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "        selezionare il file                                            " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "           dbGarbetroRegistro.mdb                                          " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "        posto nella cartella precedentemente individuata               " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "     Fatto questo nel Registro dovrebbero riapparire le Aziende        " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "     gestite fino alla versione precedente.                            " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf

        Catch ex As Exception
            ' Same handling as the other builders: log through RegistraErrore, then show the
            ' generic error box.
            RegistraErrore(rifCodAzienda, Me.Name, "FAQRegistro", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the topic about the main window. It has one question, and its answer fills slot 0.
    ''' </summary>
    Private Sub FAQFinestraPrincipale()
        Try
            ' One slot for the single row added below. The previous topic's array is discarded.
            ReDim arrRisposte(0)

            lsbDomande.Items.Add("1. Come gestire una nuova Azienda sullo stesso PC ?")
            arrRisposte(0) = "Qualora su di un PC dove si utilizza la procedura GARBETRO per gestire     " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "le denunce di una Azienda, si ponesse la necessità di gestirne altre,  " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "di dovrà operare nel seguente modo:                                    " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "   1. Accertarsi di avere con se il documento 'Istruzioni operative'   " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "      per la prima denuncia inviatovi da PRIREDOR                        " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "   2. Avviare GARBETRO                                                     " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "   3. Cliccare su 'Nuova'                                              " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "   4. Immettere i dati così come da istruzioni                         " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "   5. Salvare l'operazione                                             " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "Qualora non si disponesse dei documento di cui sopra contattate        " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "gli uffici c/o  PRIREDOR e richiedete il documento per l'attivazione     " & vbCrLf
            ' The final line has no trailing vbCrLf, so the text ends without an empty last line.
            arrRisposte(0) = arrRisposte(0) & "del primo mese.            "
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "FAQFinestraPrincipale", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the transmission topic. One question is split across two list rows, so both rows need
    ''' an answer slot.
    ''' </summary>
    Private Sub FAQTrasmissione()
        Try
            ' A bound of 1 gives slots 0 and 1, one for each of the two rows added below.
            ReDim arrRisposte(1)

            lsbDomande.Items.Add("1. Entratel segnala che il C.F./P.IVA del soggetto è diverso")
            ' This second row continues the same question text, so index 1 gets the same answer.
            lsbDomande.Items.Add("   dal C.F./P.IVA dall'Azienda")
            arrRisposte(0) = "Nei casi in cui la trasmissione sia effettuata da un soggetto diverso" & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "dall'Azienda, potrebbe capitare di incorrere in una segnalazione       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "durante la fase di autenticazione                                      " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "Il messaggio vi segnalerà che il Codice fiscale o P.IVA dell'Azienda   " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "è diverso da quello dell'autore della trasmissione e che ciò potrebbe  " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "essere motivo di scarto della fornitura.                               " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "Non vi allarmate, si tratta di una semplice segnalazione.              " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "Proseguite l'operazione ignorando il tono del messaggio.               " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "E' perfettamente consentito che un intermediario si occupi dell'invio  " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "per conto di una Azienda.                                              " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "Per ulteriori informazioni contattate il supporto on-line              " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "dell'Agenzia delle Entate                                              "
            ' Without this copy, slot 1 would stay Nothing, and selecting the second row would
            ' leave the answer box blank.
            arrRisposte(1) = arrRisposte(0)

        Catch ex As Exception
            ' Logs through RegistraErrore using this builder's label string, then shows the
            ' generic error box.
            RegistraErrore(rifCodAzienda, Me.Name, "FAQConguaglioContrAgg", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the topic about pay. It has one question, and its answer fills slot 0.
    ''' </summary>
    Private Sub FAQRetribuzioni()
        Try
            ' One slot for the single row added below.
            ReDim arrRisposte(0)

            lsbDomande.Items.Add("1. Come si dichiara l'inizio del rapporto di lavoro ?")
            arrRisposte(0) = "La denuncia del compenso di un infermiere che inizia il  " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "rapporto di lavoro con l'Azienda, presuppone, che lo stesso, sia già   " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "presente ed 'ATTIVO' nell'anagrafica dei dipendenti.                   " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "Per dichiararne correttamente il compenso operare come segue:      " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "        1. Configurare i dati retributivi del mese                     " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "        2. Salvare l'operazione                                        " & vbCrLf

        Catch ex As Exception
            ' Same logging and message box as the other builders.
            RegistraErrore(rifCodAzienda, Me.Name, "FAQRetribuzioni", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the topic about the employee list. It has one question, and its answer fills slot 0.
    ''' </summary>
    Private Sub FAQElencoDipendenti()
        Try

            ' The array is resized before the row is added. Both refer to index 0.
            ReDim arrRisposte(0)
            lsbDomande.Items.Add("1. Come rendere visibile un infermiere che non compare più in elenco ?")
            arrRisposte(0) = "L'elemento che governa la visualizzazione degli infermieri nell'elenco  " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "è il check (quadratino bianco) denominato 'Solo Attivi' presente nella " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "finestra                                                          .    " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "Quando il check è abilitato, sono visibili solamente i nominativi che  " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "nei dati anagrafici sono identificati con il check 'Contratto Attivo'  " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "abilitato, per contro quando il check 'Solo Attivi' non è abilitato    " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "l'elenco è popolato sia con i nominativi 'attivi' che 'non attivi'.    " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "                                                                       " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "Per poter abilitare la denuncia di un infermiere 'non attivo',        " & vbCrLf
            arrRisposte(0) = arrRisposte(0) & "aprire la finesta Anagrafica e renderlo attivo agendo                  " & vbCrLf
            ' The last line has no vbCrLf, so the answer ends without a trailing blank line.
            arrRisposte(0) = arrRisposte(0) & "sul check 'Contratto Attivo'.                                          "

        Catch ex As Exception
            ' Logs through RegistraErrore with this builder's label string, then shows the generic
            ' error box.
            RegistraErrore(rifCodAzienda, Me.Name, "FAQElencoDipendenti", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the help window. Dispose releases the form and its controls, so this instance is
    ''' finished once the handler returns.
    ''' </summary>
    Private Sub cmdUscita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUscita.Click
        Dispose()
        Close()
    End Sub
    ''' <summary>
    ''' Shows the answer for the selected row. It relies on row i and arrRisposte(i) having been
    ''' filled by the same builder call.
    ''' </summary>
    Private Sub lsbDomande_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsbDomande.SelectedIndexChanged
        ' SelectedIndex is -1 after the list is cleared or when nothing is selected. Returning
        ' here avoids using -1 as an array index.
        If lsbDomande.SelectedIndex = -1 Then Exit Sub
        Try
            ' The row index is used directly as the array index. For example, selecting the second
            ' row of the transmission topic reads arrRisposte(1).
            txtRisposta.Text = arrRisposte(lsbDomande.SelectedIndex)
        Catch ex As Exception
            ' If the index has no matching slot, for example when a builder failed after adding a
            ' row, the box is emptied instead of raising an error.
            txtRisposta.Text = ""
        End Try
    End Sub
End Class
