''' <summary>
''' Moves checked employees of the current company and period (rifCodAzienda, rifIDPeriodo) into
''' another company chosen from a combo box. On load, the list view is filled from DIPENDENTI joined
''' with STORICO_DIP, and the combo is filled with every other company. Picking a company reads its
''' latest period and rejects it if it is older than the current one. Otherwise the period is stored
''' in lblPeriodoDestinazione (text and Tag) and in MeseDest and AnnoDest. cmdAvvia reads those
''' values, refuses the move if any checked person has a positive compenso, then copies each
''' person's records over two open connections and writes the outcome into the fourth list column.
''' </summary>
Public Class frmSpostaDipendenti
    
    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        ' Mono: Dispose before Close leaves the ShowDialog caller disabled, so Close first.
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub frmSpostaDipendenti_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Carica elenco dipendenti
        Call LoadDipendenti()

        'Carica Azienda
        Call LoadAziende()

        ' An empty label text is what cmdAvvia_Click tests to refuse a transfer, so the form
        ' starts with no usable destination until cbbAziende_SelectedIndexChanged fills it.
        lblPeriodoDestinazione.Text = ""

    End Sub

    Private Sub LoadAziende()

        Try
            ' Clearing first keeps repeated loads from duplicating entries.
            cbbAziende.Items.Clear()

            Dim dtAzienda As DataTable
            Dim sSQL As String

            dtAzienda = New DataTable

            ' Excludes the current company, so a person cannot be moved onto the company they come
            ' from; quotes in the code are doubled so the literal stays intact.
            sSQL = " SELECT CodAzienda, RagioneSociale FROM AZIENDE WHERE CodAzienda <> '" & Replace(rifCodAzienda, "'", "''") & "'"

            Call ManageDB.Query_Select(sSQL, "", dtAzienda)

            For i As Integer = 0 To dtAzienda.Rows.Count - 1
                ' Each entry is built as "code - name"; cbbAziende_SelectedIndexChanged relies on
                ' this format and takes the text before the first hyphen as the company code.
                Me.cbbAziende.Items.Add(dtAzienda.Rows(i)("CodAzienda") & " - " & dtAzienda.Rows(i)("RagioneSociale"))
            Next


        Catch ex As Exception
            ' Errors are logged under the current company code and the user sees only a generic
            ' message; the combo may be left partly filled.
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "LoadAziende", Err.Number, Err.Description)

            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub LoadDipendenti()

        Try
            ' Columns and items are both cleared so the headers below are not added twice when the
            ' list is rebuilt.
            Me.lstDipendenti.Columns.Clear()
            Me.lstDipendenti.Items.Clear()

            Me.lstDipendenti.View = View.Details
            Me.lstDipendenti.LabelEdit = False
            Me.lstDipendenti.AllowColumnReorder = False
            Me.lstDipendenti.FullRowSelect = True
            Me.lstDipendenti.GridLines = True
            ' Checkboxes are the selection mechanism used by cmdAvvia_Click; MultiSelect only
            ' affects the highlighted row.
            Me.lstDipendenti.CheckBoxes = True
            Me.lstDipendenti.MultiSelect = False

            'add column headers
            Me.lstDipendenti.Columns.Add("Nominativo", 200, HorizontalAlignment.Left)
            Me.lstDipendenti.Columns.Add("Codice Fiscale", 150, HorizontalAlignment.Center)
            Me.lstDipendenti.Columns.Add("Stato", 80, HorizontalAlignment.Center)
            ' The fourth column starts empty and is where cmdAvvia_Click writes each person's
            ' transfer result.
            Me.lstDipendenti.Columns.Add("Esito Spostamento", 260, HorizontalAlignment.Left)

            Dim dt As DataTable
            Dim sSQL As String
            Dim item As ListViewItem
            Dim itemString As String()
            Dim dr As DataRow

            dt = New DataTable

            sSQL = " SELECT DIPENDENTI.id_Dipendente, DIPENDENTI.Cod_fiscale, DIPENDENTI.Cognome + ' ' + DIPENDENTI.Nome as Nominativo, STORICO_DIP.Attivo, STORICO_DIP.ID_Periodo"
            sSQL = sSQL & " FROM DIPENDENTI INNER JOIN STORICO_DIP ON DIPENDENTI.id_Dipendente = STORICO_DIP.id_Dipendente"
            ' Only people with a STORICO_DIP row for the current period appear, one row per person
            ' for that period.
            sSQL = sSQL & " WHERE (((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ")) "

            If chkSoloAttivi.Checked = True Then
                ' Attivo is compared with -1, the value this code treats as true; the same value
                ' decides the "Attivo" label below.
                sSQL = sSQL & " AND STORICO_DIP.Attivo=-1 "
            End If

            sSQL = sSQL & " ORDER BY DIPENDENTI.Cognome, DIPENDENTI.Nome "

            Call ManageDB.Query_Select(sSQL, rifCodAzienda, dt)

            For i As Integer = 0 To dt.Rows.Count - 1

                dr = dt.Rows(i)

                ' New String(3) creates four slots, indexes 0 to 3, one per column.
                itemString = New String(3) {}
                itemString(0) = dr("Nominativo")
                itemString(1) = dr("Cod_Fiscale")

                ' Any value other than -1 (for example 0) shows as "Non Attivo"; cmdAvvia_Click
                ' later tests this text for "non" to decide which records to copy.
                If dr("Attivo") = -1 Then
                    itemString(2) = "Attivo"
                Else
                    itemString(2) = "Non Attivo"
                End If

                itemString(3) = ""

                item = New ListViewItem(itemString)
                lstDipendenti.Items.Add(item)
                ' Items(i) is the item just added, because the list was cleared before the loop;
                ' its Tag carries id_Dipendente, which cmdAvvia_Click uses as the source key.
                lstDipendenti.Items(i).Tag = dr("id_Dipendente")

                dr = Nothing

            Next

            If Me.lstDipendenti.Items.Count > 0 Then
                ' Highlights the first row only; it does not check it.
                Me.lstDipendenti.Items(0).Selected = True
            End If

        Catch ex As Exception
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "LoadDipendenti", Err.Number, Err.Description)

            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same four columns and runs the same DIPENDENTI/STORICO_DIP query as
    ''' LoadDipendenti, keeping the chkSoloAttivi filter and the Tag holding the employee ID.
    ''' </summary>
    Private Sub LoadParasubordinati()
        Try

            Me.lstDipendenti.Columns.Clear()
            Me.lstDipendenti.Items.Clear()

            Me.lstDipendenti.View = View.Details
            Me.lstDipendenti.LabelEdit = False
            Me.lstDipendenti.AllowColumnReorder = False
            Me.lstDipendenti.FullRowSelect = True
            Me.lstDipendenti.GridLines = True
            Me.lstDipendenti.CheckBoxes = True
            Me.lstDipendenti.MultiSelect = False

            'add column headers
            Me.lstDipendenti.Columns.Add("Nominativo", 200, HorizontalAlignment.Left)
            Me.lstDipendenti.Columns.Add("Codice Fiscale", 150, HorizontalAlignment.Center)
            Me.lstDipendenti.Columns.Add("Stato", 80, HorizontalAlignment.Center)
            Me.lstDipendenti.Columns.Add("Esito Spostamento", 260, HorizontalAlignment.Left)

            Dim dt As DataTable
            Dim sSQL As String
            Dim item As ListViewItem
            Dim itemString As String()
            Dim dr As DataRow

            dt = New DataTable

            sSQL = " SELECT DIPENDENTI.id_Dipendente, DIPENDENTI.Cod_fiscale, DIPENDENTI.Cognome + ' ' + DIPENDENTI.Nome as Nominativo, STORICO_DIP.Attivo, STORICO_DIP.ID_Periodo"
            sSQL = sSQL & " FROM DIPENDENTI INNER JOIN STORICO_DIP ON DIPENDENTI.id_Dipendente = STORICO_DIP.id_Dipendente"
            sSQL = sSQL & " WHERE (((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ")) "

            If chkSoloAttivi.Checked = True Then
                sSQL = sSQL & " AND STORICO_DIP.Attivo=-1 "
            End If

            sSQL = sSQL & " ORDER BY DIPENDENTI.Cognome, DIPENDENTI.Nome "

            Call ManageDB.Query_Select(sSQL, rifCodAzienda, dt)

            For i As Integer = 0 To dt.Rows.Count - 1

                dr = dt.Rows(i)

                itemString = New String(3) {}
                itemString(0) = dr("Nominativo")
                itemString(1) = dr("Cod_Fiscale")

                If dr("Attivo") = -1 Then
                    itemString(2) = "Attivo"
                Else
                    itemString(2) = "Non Attivo"
                End If

                itemString(3) = ""

                item = New ListViewItem(itemString)
                lstDipendenti.Items.Add(item)
                lstDipendenti.Items(i).Tag = dr("ID_Dipendente")

                dr = Nothing
            Next

            If Me.lstDipendenti.Items.Count > 0 Then
                Me.lstDipendenti.Items(0).Selected = True
            End If

        Catch ex As Exception
            ' The error is logged under the name LoadDipendenti.
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "LoadDipendenti", Err.Number, Err.Description)

            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub chkSelezionaTutti_CheckedChanged(sender As Object, e As EventArgs) Handles chkSelezionaTutti.CheckedChanged

        Dim index As Integer

        ' The checkbox caption doubles as state. Example: the caption is "Seleziona Tutti" and the
        ' user ticks it, so the caption becomes "Deseleziona Tutti" and every row is checked.
        ' Unticking then matches the second branch and unchecks all rows. Any other caption and
        ' check combination does nothing.
        If chkSelezionaTutti.Text = "Seleziona Tutti" And chkSelezionaTutti.Checked = True Then 'Seleziono tutti

            chkSelezionaTutti.Text = "Deseleziona Tutti"

            For index = 0 To Me.lstDipendenti.Items.Count - 1
                Me.lstDipendenti.Items(index).Checked = True
            Next

        ElseIf chkSelezionaTutti.Text = "Deseleziona Tutti" And chkSelezionaTutti.Checked = False Then  'Deseleziono tutti

            chkSelezionaTutti.Text = "Seleziona Tutti"

            For index = 0 To Me.lstDipendenti.Items.Count - 1
                Me.lstDipendenti.Items(index).Checked = False
            Next

        End If

    End Sub

    ''' <summary>
    ''' Reloads the list through LoadDipendenti; no Handles clause is attached here.
    ''' </summary>
    Private Sub opbDipendenti_Click(sender As Object, e As EventArgs)
        LoadDipendenti()
    End Sub

    Private Sub opbParasubordinati_Click(sender As Object, e As EventArgs)
        LoadParasubordinati()
    End Sub

    ''' <summary>
    ''' Code of the destination company taken from the combo; cmdAvvia_Click passes it to the
    ''' queries and connection for the destination.
    ''' </summary>
    Private sCodAzienda As String
    ''' <summary>
    ''' Month and year of the destination's latest period, set only when that period passes the date
    ''' check and written as Mese_Comp and Anno_Comp in copied WCOMP rows.
    ''' </summary>
    Private MeseDest As Integer
    Private AnnoDest As Integer

    Private Sub cbbAziende_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbbAziende.SelectedIndexChanged

        Try

            ' A missing or empty selection leaves the label and fields as they were.
            If cbbAziende.SelectedItem Is Nothing Then
                Exit Sub
            ElseIf cbbAziende.SelectedItem = "" Then
                Exit Sub
            End If

            ' Example: "A01 - Name" splits at the hyphen into "A01 " and RTrim gives "A01".
            sCodAzienda = RTrim(cbbAziende.SelectedItem.ToString.Split("-")(0).ToString)

            Dim dt As DataTable
            Dim sSQL As String

            dt = New DataTable

            ' TOP 1 with ORDER BY id_periodo DESC returns the period with the highest ID in the
            ' destination's STORICO_AZ, treated here as its open period.
            sSQL = "Select top 1 id_periodo, Anno_rif, Mese_rif from STORICO_AZ order by id_periodo desc "

            Call ManageDB.Query_Select(sSQL, sCodAzienda, dt)

            ' Clearing the label here blocks cmdAvvia_Click, even if an earlier company had set a
            ' valid period.
            If dt.Rows.Count = 0 Then
                MessageBox.Show("Nessun periodo valido per l'azienda selezionata", "GARBETRO", _
                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.lblPeriodoDestinazione.Text = ""
                Exit Sub
            End If

            'verifica che l'Azienda di destinazione abbia un periodo aperto >= a quello dell'azienda di partenza
            If DateSerial(dt.Rows(0).Item("Anno_rif"), dt.Rows(0).Item("Mese_rif"), 1) < DateSerial(rifUltimoAnno, rifUltimoMese, 1) Then
                MessageBox.Show("Impossibile spostare i nominativi su un periodo precedente a quello aperto", "GARBETRO", _
                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.lblPeriodoDestinazione.Text = ""
                Exit Sub
            End If

            ' MeseDest and AnnoDest are assigned only after both checks pass. On a rejection they
            ' keep any earlier values, but the empty label still stops the transfer.
            MeseDest = dt.Rows(0).Item("Mese_Rif")
            AnnoDest = dt.Rows(0).Item("Anno_Rif")

            ' MonthName gives the month's name, upper-cased here for display. The Tag keeps
            ' ID_Periodo, which cmdAvvia_Click inserts as the destination period.
            lblPeriodoDestinazione.Text = UCase(MonthName(dt.Rows(0).Item("Mese_Rif"), False)) & " " & dt.Rows(0).Item("Anno_rif")
            lblPeriodoDestinazione.Tag = dt.Rows(0).Item("ID_Periodo")

        Catch ex As Exception
            ' The label is cleared before logging, so a failed lookup also leaves no usable
            ' destination.
            Me.lblPeriodoDestinazione.Text = ""
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "cbbAziende_SelectedIndexChanged", Err.Number, Err.Description)

            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub cmdAvvia_Click(sender As Object, e As EventArgs) Handles cmdAvvia.Click

        Try
            ' Empty text means no company has passed the period checks in
            ' cbbAziende_SelectedIndexChanged.
            If lblPeriodoDestinazione.Text = "" Then
                MessageBox.Show("Selezionare un'azienda di destinazione con un periodo valido", "GARBETRO", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If MessageBox.Show("Procedere con il trasferimento dei nominativi selezionati?", "GARBETRO", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' Every later exit, including the Exit Sub lines inside this Try, passes through the
            ' outer Finally, which calls Main.Attesa with an empty string.
            Call Main.Attesa("Trasferimento")

            Dim dt As DataTable
            Dim sSQL As String

            dt = New DataTable

            sSQL = "SELECT * from STORICO_AZ "
            ' The period ID comes from the label's Tag, set together with its text.
            sSQL = sSQL & " WHERE ID_Periodo=" & lblPeriodoDestinazione.Tag

            Call ManageDB.Query_Select(sSQL, sCodAzienda, dt)

            Dim nDip As Long = 0

            ' First pass: this only validates. Nothing is written to the destination until every
            ' checked row has been checked.
            For i As Integer = 0 To lstDipendenti.Items.Count - 1

                ' Results from an earlier run are cleared for all rows, checked or not.
                lstDipendenti.Items(i).SubItems(3).Text = ""
                lstDipendenti.Items(i).ForeColor = Color.Black

                If lstDipendenti.Items(i).Checked Then

                    sSQL = "SELECT id_compenso from WComp WHERE ID_Dipendente=" & lstDipendenti.Items(i).Tag
                    sSQL = sSQL & " and id_periodo=" & rifIDPeriodo
                    ' A person with any WComp row in the current source period whose compenso is
                    ' above zero stops the whole run, not just that person, so the transfer is
                    ' all-or-nothing at this stage.
                    sSQL = sSQL & " and compenso >0 "

                    Dim dtComp As New DataTable
                    Call ManageDB.Query_Select(sSQL, rifCodAzienda, dtComp)
                    If dtComp.Rows.Count > 0 Then
                        MessageBox.Show("Alcuni nominativi risultano avere delle retribuzioni nel mese in corso. Impossibile procedere.", "GARBETRO", _
                          MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    ' nDip counts the checked rows and becomes both the progress bar maximum and
                    ' the total in the final message.
                    nDip = nDip + 1

                End If

            Next i

            If nDip = 0 Then
                MessageBox.Show("Selezionare almeno un nominativo da trasferire", "GARBETRO", _
                      MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            pbSpostamento.Minimum = 0
            pbSpostamento.Maximum = nDip
            pbSpostamento.Visible = True

            ' Both are created up front so the Finally below can close them even if opening fails.
            Dim conGrp As New OleDb.OleDbConnection
            Dim conRIF As New OleDb.OleDbConnection

            Try

                ' conGrp is opened on the destination company and conRIF on the current one. The
                ' code below looks up and cleans up people through conGrp, and deactivates them
                ' through conRIF.
                conGrp = ManageDB.OpenDBConnection(sCodAzienda)
                conRIF = ManageDB.OpenDBConnection(rifCodAzienda)

                ' i_ok counts the people actually moved; contr counts the checked rows processed
                ' and drives the progress bar.
                Dim i_ok As Integer = 0
                Dim contr As Integer = 0

                For i As Integer = 0 To lstDipendenti.Items.Count - 1

                    With lstDipendenti.Items(i)

                        If .Checked Then

                            ' IDDip stays 0 until the person's row exists in the destination,
                            ' which tells the Catch below whether there is anything to delete.
                            Dim IDDip As Long = 0

                            Try
                              
                                Dim Nome As String = Me.lstDipendenti.Items(i).SubItems(0).Text
                                Dim CF As String = Me.lstDipendenti.Items(i).SubItems(1).Text
                                ' DipAttivo is read back from the list text: "Non Attivo" contains
                                ' "non" and gives False; "Attivo" gives True.
                                Dim DipAttivo As Boolean = IIf(InStr(LCase(Me.lstDipendenti.Items(i).SubItems(2).Text), "non") > 0, False, True)
                                Dim dipGiaPresente As Boolean = False

                                '---------------------------------------------------------------------
                                'Creazione anagrafica
                                '---------------------------------------------------------------------

                                sSQL = "SELECT ID_Dipendente FROM Dipendenti "
                                ' A person is matched across companies by fiscal code, not by ID,
                                ' because IDs belong to each company's own database.
                                sSQL = sSQL & " WHERE Cod_Fiscale='" & Replace(CF, "'", "''") & "'"

                                Dim dt_sql As New DataTable

                                Call ManageDB.Connection_Select(sSQL, conGrp, dt_sql)

                                ' A person already in the destination is marked in red and
                                ' skipped. They are not counted in i_ok but are still counted in
                                ' nDip.
                                If dt_sql.Rows.Count > 0 Then

                                    Me.lstDipendenti.Items(i).SubItems(3).Text = "Nominativo già presente nell'Azienda di destinazione"
                                    Me.lstDipendenti.Items(i).ForeColor = Color.Red

                                    dipGiaPresente = True

                                End If

                                If Not dipGiaPresente Then

                                    Dim sqlSorgente As String
                                    Dim sqlDestinazione As String

                                    ' The source row is selected by the source ID held in the
                                    ' item's Tag; CopyData receives both connections and writes
                                    ' into the destination table.
                                    sqlSorgente = "select * from dipendenti where id_dipendente=" & .Tag
                                    sqlDestinazione = "select * from dipendenti"

                                    Call ManageDB.CopyData(conGrp, conRIF, sqlSorgente, sqlDestinazione)

                                    sSQL = "select ID_Dipendente from Dipendenti where cod_fiscale='" & Replace(CF, "'", "''") & "'"

                                    dt_sql = New DataTable

                                    Call ManageDB.Connection_Select(sSQL, conGrp, dt_sql)

                                    ' The destination's ID for the new row is read back by fiscal
                                    ' code and then replaces the source ID in every copied child
                                    ' row.
                                    IDDip = dt_sql.Rows(0).Item("ID_Dipendente")

                                    If DipAttivo = True Then

                                        ' Only WCOMP row 1 is carried over. The select overrides
                                        ' ID_Dipendente, ID_Periodo, Riga, Anno_Comp and Mese_Comp
                                        ' with the destination values and keeps Cod_Qualifica,
                                        ' flAssicurato and Cod_ARP from the source.
                                        sqlSorgente = " SELECT "
                                        sqlSorgente = sqlSorgente & IDDip & " as ID_Dipendente, "
                                        sqlSorgente = sqlSorgente & lblPeriodoDestinazione.Tag & " as ID_Periodo, 1 as riga, "
                                        sqlSorgente = sqlSorgente & " Cod_Qualifica, "
                                        sqlSorgente = sqlSorgente & " flAssicurato, Cod_ARP, " & AnnoDest & " as Anno_Comp, " & MeseDest & " as Mese_Comp "
                                        sqlSorgente = sqlSorgente & " FROM WCOMP "
                                        sqlSorgente = sqlSorgente & " WHERE WCOMP.ID_Periodo = " & rifIDPeriodo
                                        sqlSorgente = sqlSorgente & " AND WCOMP.ID_Dipendente = " & .Tag
                                        sqlSorgente = sqlSorgente & " AND WCOMP.Riga = 1 "

                                        ' The column list here must match the aliases and order of
                                        ' the source select above, column for column.
                                        sqlDestinazione = "SELECT id_Dipendente, ID_Periodo, Riga, Cod_Qualifica, "
                                        sqlDestinazione = sqlDestinazione & " flAssicurato, Cod_ARP, Anno_Comp, Mese_Comp "
                                        sqlDestinazione = sqlDestinazione & " FROM WCOMP "
                                      
                                        Call ManageDB.CopyData(conGrp, conRIF, sqlSorgente, sqlDestinazione)

                                        ' Copies the person's STORICO_DIP flags for the current
                                        ' period, re-keyed to the destination ID and period.
                                        sqlSorgente = "select " & IDDip & " as ID_Dipendente, "
                                        sqlSorgente = sqlSorgente & lblPeriodoDestinazione.Tag & " as ID_Periodo, "
                                        sqlSorgente = sqlSorgente & " attivo, nuovo, modificato, cessato "
                                        sqlSorgente = sqlSorgente & " from storico_dip where id_dipendente=" & .Tag
                                        sqlSorgente = sqlSorgente & " and id_periodo=" & rifIDPeriodo
                                      
                                        sqlDestinazione = "select * from storico_dip "

                                        Call ManageDB.CopyData(conGrp, conRIF, sqlSorgente, sqlDestinazione)

                                        ' When checked, the person is also deactivated in the
                                        ' current company. The four statements are run as one call
                                        ' on conRIF.
                                        If chkDisattivaContratto.Checked Then

                                            Dim SQL(3) As String

                                            SQL(0) = "UPDATE STORICO_DIP SET "     'disattivo il dipendente
                                            SQL(0) = SQL(0) & " Attivo=0, "
                                            SQL(0) = SQL(0) & " Modificato=-1 "
                                            SQL(0) = SQL(0) & " WHERE (((STORICO_DIP.id_Dipendente)=" & .Tag & ") "
                                            SQL(0) = SQL(0) & " AND ((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ")) "
                                            ' WCONTR and WMESIC rows are deleted before WCOMP
                                            ' because they are reached only through a join on
                                            ' WCOMP.id_Compenso; once WCOMP is removed, these
                                            ' joins would find nothing.
                                            SQL(1) = "DELETE WCONTR.* "                         'cancello le robe non giustificate
                                            SQL(1) = SQL(1) & " FROM (WCOMP INNER JOIN STORICO_DIP ON (WCOMP.ID_Periodo = STORICO_DIP.ID_Periodo) "
                                            SQL(1) = SQL(1) & " AND (WCOMP.id_Dipendente = STORICO_DIP.id_Dipendente)) "
                                            SQL(1) = SQL(1) & " INNER JOIN WCONTR ON WCOMP.id_Compenso = WCONTR.id_Compenso "
                                            SQL(1) = SQL(1) & " WHERE (((STORICO_DIP.id_Dipendente)=" & .Tag & ") "
                                            SQL(1) = SQL(1) & " AND ((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ")) "
                                            SQL(2) = "DELETE WMESIC.* "
                                            SQL(2) = SQL(2) & " FROM (WCOMP INNER JOIN STORICO_DIP ON (WCOMP.ID_Periodo = STORICO_DIP.ID_Periodo) "
                                            SQL(2) = SQL(2) & " AND (WCOMP.id_Dipendente = STORICO_DIP.id_Dipendente)) "
                                            SQL(2) = SQL(2) & " INNER JOIN WMESIC ON WCOMP.id_Compenso = WMESIC.id_Compenso "
                                            SQL(2) = SQL(2) & " WHERE (((STORICO_DIP.id_Dipendente)=" & .Tag & ") "
                                            SQL(2) = SQL(2) & " AND ((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ")) "
                                            SQL(3) = "DELETE WCOMP.*, STORICO_DIP.ID_Periodo "             'cancello le compensazioni
                                            SQL(3) = SQL(3) & " FROM WCOMP INNER JOIN STORICO_DIP ON (WCOMP.ID_Periodo = STORICO_DIP.ID_Periodo) "
                                            SQL(3) = SQL(3) & " AND (WCOMP.id_Dipendente = STORICO_DIP.id_Dipendente) "
                                            SQL(3) = SQL(3) & " WHERE (((STORICO_DIP.id_Dipendente)=" & .Tag & ") AND "
                                            SQL(3) = SQL(3) & " ((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ")) "

                                            Call ManageDB.Connection_Execute_Trans(SQL, conRIF)

                                        End If
                                    Else

                                        If DipAttivo = False Then

                                            ' An inactive person gets only the STORICO_DIP copy,
                                            ' with no WCOMP row in the destination.
                                            sqlSorgente = "select " & IDDip & " as ID_Dipendente, "
                                            sqlSorgente = sqlSorgente & lblPeriodoDestinazione.Tag & " as ID_Periodo, "
                                            sqlSorgente = sqlSorgente & " attivo, nuovo, modificato, cessato "
                                            sqlSorgente = sqlSorgente & " from storico_dip where id_dipendente=" & .Tag
                                            sqlSorgente = sqlSorgente & " and id_periodo=" & rifIDPeriodo
                                            sqlDestinazione = "select * from storico_dip "

                                            Call ManageDB.CopyData(conGrp, conRIF, sqlSorgente, sqlDestinazione)

                                        End If

                                    End If

                                End If


                                '-----------------------------------------------------------------------------

                                If dipGiaPresente = False Then
                                    ' Reached only when no step above threw for this person.
                                    Me.lstDipendenti.Items(i).SubItems(3).Text = "Nominativo trasferito correttamente"
                                    Me.lstDipendenti.Items(i).ForeColor = Color.Black
                                    i_ok = i_ok + 1
                                End If


                            Catch ex As Exception
                                ' On any failure partway through, rows already written in the
                                ' destination under IDDip are removed: WCOMP and STORICO_DIP
                                ' first, DIPENDENTI last. The run then continues with the next
                                ' person.
                                Me.lstDipendenti.Items(i).SubItems(3).Text = "Errore in fase di trasferimento"
                                Me.lstDipendenti.Items(i).ForeColor = Color.Red
                                If Not IDDip = 0 Then
                                    sSQL = "DELETE * FROM WCOMP WHERE ID_Dipendente=" & IDDip
                                    Call ManageDB.Connection_Execute(sSQL, conGrp, 0)
                                    sSQL = "DELETE * FROM STORICO_DIP WHERE ID_Dipendente=" & IDDip
                                    Call ManageDB.Connection_Execute(sSQL, conGrp, 0)
                                    sSQL = "DELETE * FROM DIPENDENTI WHERE ID_Dipendente=" & IDDip
                                    Call ManageDB.Connection_Execute(sSQL, conGrp, 0)
                                End If

                            Finally

                                ' This runs for every checked row, whatever the outcome, so contr
                                ' ends equal to nDip and never goes above the bar's Maximum.
                                contr = contr + 1

                                pbSpostamento.Value = contr
                                ' Refresh repaints the list so each result shows while the loop is
                                ' still running.
                                lstDipendenti.Refresh()

                            End Try

                        End If

                    End With

                Next i

                ' Example: 5 rows checked, 1 already present and 1 failed gives "trasferiti 3 di
                ' 5".
                MessageBox.Show("Operazione terminata. " & "Sono stati trasferiti " & i_ok & " di " & nDip & " nominativi.", "GARBETRO", _
                       MessageBoxButtons.OK, MessageBoxIcon.Information)

                pbSpostamento.Value = 0
                pbSpostamento.Visible = False

            Catch ex As Exception
                ' Failures outside the per-person Try, such as opening a connection, end up here
                ' and stop the remaining rows.
                Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdAvvia_Click", Err.Number, Err.Description)

                MessageBox.Show("Errore in fase di trasferimento", "GARBETRO", _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Both connections are closed whatever happened inside.
                conGrp.Close()
                conGrp.Dispose()
                conGrp = Nothing
                conRIF.Close()
                conRIF.Dispose()
                conRIF = Nothing
            End Try

        Catch ex As Exception
            Call Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdAvvia_Click", Err.Number, Err.Description)

            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs after every path through this method, including early exits after Attesa was
            ' started.
            Call Main.Attesa("")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the list with or without the Attivo filter. The new rows start unchecked, so the
    ''' select-all control is reset to match.
    ''' </summary>
    Private Sub chkSoloAttivi_CheckedChanged(sender As Object, e As EventArgs) Handles chkSoloAttivi.CheckedChanged

        LoadParasubordinati()
        ' The caption is set before unchecking, so the CheckedChanged event this raises matches
        ' neither branch and leaves the rows untouched.
        Me.chkSelezionaTutti.Text = "Seleziona Tutti"
        Me.chkSelezionaTutti.Checked = False

    End Sub
End Class
