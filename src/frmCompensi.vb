''' <summary>
''' Edits one worker's WCOMP rows for period rifIDPeriodo, each row with its covered months in
''' WMESIC. ShowForm renumbers Riga in payment order and loads the worker, joined with those rows,
''' into objCompensi. It then shows row iRiga through CaricaCompenso, or a blank form through
''' NuovoCompenso, and bNewCompenso decides whether cmdSalva inserts or updates. Covered months sit
''' in two list boxes kept index-aligned: lstOrdinamento with a sortable yyyymm prefix and
''' lstPeriodiLavorati with mm/yyyy. While flFineLoad is False, code is filling controls and change
''' handlers skip their work. Saves pass Controlli, run in one Query_Execute_Trans call, then call
''' Calcola_Compensi and reload through ShowForm.
''' </summary>
Public Class frmCompensi
  ''' <summary>
  ''' Worker and WCOMP id last passed to ShowForm or reached by scrolling or deleting. cmdAnnulla
  ''' reloads with them, and a compenso id of 0 makes ShowForm open a blank new row.
  ''' </summary>
  Dim vIDDipendente As Long
  Dim vIDCompenso As Long

  ''' <summary>
  ''' Filled by a DIPENDENTI LEFT JOIN WCOMP query, so a worker with no rows in the period still
  ''' yields one row whose WCOMP columns are null. Both sides of the join have an id_Dipendente
  ''' column, which is why the worker id is read as "Dipendenti.ID_Dipendente".
  ''' </summary>
  Dim objCompensi As New DataTable

  ''' <summary>
  ''' Index into objCompensi of the row on screen. cmdCompPrec and cmdCompSucc move it by one, and
  ''' Controlli and cmdSalva read the worker id and ID_Compenso through it.
  ''' </summary>
  Dim iRiga As Integer
  ''' <summary>
  ''' True while the form holds a row not yet in WCOMP. cmdSalva then builds INSERTs instead of an
  ''' UPDATE, and Controlli does not exclude the current ID_Compenso from its duplicate check.
  ''' </summary>
  Dim bNewCompenso As Boolean
  ''' <summary>
  ''' Cleared while code fills controls and set again afterwards. chkAssicurato_CheckedChanged and
  ''' the combo SelectedIndexChanged handlers return at once while it is False, so programmatic
  ''' changes do not count as user edits.
  ''' </summary>
  Dim flFineLoad As Boolean

  ''' <summary>
  ''' Shared loop counter used by CaricaCompenso, Controlli and cmdAllIn_Click. Several other
  ''' methods declare a local i that hides it.
  ''' </summary>
  Dim i As Integer

  ''' <summary>
  ''' Both year combos hold Integer items, which is why CaricaCompenso and NuovoCompenso select
  ''' years with CInt: selecting an item matches by value and type. For example, rifUltimoAnno 2024
  ''' gives cbbAnno 2024 down to 2019 and cbbAnnoPagamento 2009 up to 2024.
  ''' </summary>
  Private Sub LoadAnni()
    Dim k As Integer

    cbbAnno.Items.Clear()
    For k = 0 To 5
      cbbAnno.Items.Add(CInt(rifUltimoAnno) - k)
    Next
    cbbAnno.SelectedIndex = 0

    cbbAnnoPagamento.Items.Clear()
    ' Ascending from a fixed 2009; if rifUltimoAnno were below 2009 the loop would add nothing.
    For k = 2009 To rifUltimoAnno
      cbbAnnoPagamento.Items.Add(k)
    Next
  End Sub

  ''' <summary>
  ''' cmdIn_Click and cmdAllIn_Click turn a list index into a month number by adding 1, so the
  ''' entries must stay in calendar order starting with Gennaio at index 0.
  ''' </summary>
  Private Sub LoadMesi()
    lstMesi.Items.Clear()
    lstMesi.Items.Add("Gennaio")
    lstMesi.Items.Add("Febbraio")
    lstMesi.Items.Add("Marzo")
    lstMesi.Items.Add("Aprile")
    lstMesi.Items.Add("Maggio")
    lstMesi.Items.Add("Giugno")
    lstMesi.Items.Add("Luglio")
    lstMesi.Items.Add("Agosto")
    lstMesi.Items.Add("Settembre")
    lstMesi.Items.Add("Ottobre")
    lstMesi.Items.Add("Novembre")
    lstMesi.Items.Add("Dicembre")
  End Sub
  ''' <summary>
  ''' Binds cbbQualifica to TABWQUAL, so SelectedValue is the Cod_Qualifica written to WCOMP and
  ''' CaricaCompenso can select by code. With an empty table, setting SelectedIndex to 0 raises; the
  ''' error is logged and flFineLoad is left False.
  ''' </summary>
  Private Sub LoadQualifiche()
    Dim objQualifiche As New DataTable

    Try
      ' Binding a data source raises selection events; handlers that test this flag ignore them.
      flFineLoad = False

      Dim s As String = "SELECT Cod_Qualifica, Des_Qualifica FROM TABWQUAL ORDER BY Cod_Qualifica "

      ManageDB.Query_Select(s, rifCodAzienda, objQualifiche)

      cbbQualifica.DataSource = objQualifiche
      cbbQualifica.DisplayMember = "Des_Qualifica"
      cbbQualifica.ValueMember = "Cod_Qualifica"
      cbbQualifica.SelectedIndex = 0

      flFineLoad = True
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "LoadQualifiche", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub
  ''' <summary>
  ''' Binds cbbRegimiPrevidenziali to TabWARP in the same way, so SelectedValue is the Cod_ARP
  ''' stored in WCOMP.Cod_Arp. An empty table leaves flFineLoad False after the logged error.
  ''' </summary>
  Private Sub LoadARP()
    Dim objARP As New DataTable

    Try
      flFineLoad = False

      Dim s As String = "SELECT Cod_ARP, Descrizione FROM TabWARP ORDER BY cod_ARP "

      ManageDB.Query_Select(s, rifCodAzienda, objARP)

      cbbRegimiPrevidenziali.DataSource = objARP
      cbbRegimiPrevidenziali.DisplayMember = "Descrizione"
      cbbRegimiPrevidenziali.ValueMember = "Cod_ARP"
      cbbRegimiPrevidenziali.SelectedIndex = 0

      flFineLoad = True
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "LoadARP", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub
  ''' <summary>
  ''' Copies row iRiga of objCompensi into the controls, then reads that row's WMESIC months and
  ''' rebuilds both month lists. The lists follow the order the WMESIC query returns, since it has
  ''' no ORDER BY.
  ''' </summary>
  Private Sub CaricaCompenso()
    Try
      chk12Gennaio.Visible = False
      chk12Gennaio.Enabled = False

      Dim objRowCompenso As DataRow
      ' Raises if iRiga is outside objCompensi; the Catch logs it and the controls keep whatever
      ' they showed before.
      objRowCompenso = objCompensi.Rows(iRiga)

      flFineLoad = False
      ' getTotRecCompensi supplies the total; for example, the second of three rows reads
      ' "Compenso 2 di 3", because Riga was renumbered from 1 in ShowForm.
      lblRiga.Text = "Compenso " & objRowCompenso("Riga") & " di " & getTotRecCompensi(objRowCompenso("Dipendenti.id_dipendente"))

      ' The "N" format gives two decimals with group separators in the current culture. The text
      ' goes back through IsNumeric and CDbl in Controlli.
      txtCompenso.Text = Format(objRowCompenso("Compenso"), "N")
      txtImponibile.Text = Format(objRowCompenso("Imponibile"), "N")

      ' The month combo is matched by equality against the string from CStr, while the year combo
      ' holds Integers from LoadAnni, hence CInt there.
      cbbMesePagamento.SelectedItem = CStr(objRowCompenso("Mese_Comp"))
      cbbAnnoPagamento.SelectedItem = CInt(objRowCompenso("Anno_Comp"))

      ' The month picker starts on the payment year, so months added through cmdIn default to that
      ' year.
      cbbAnno.SelectedItem = CInt(objRowCompenso("Anno_Comp"))

      cbbQualifica.SelectedValue = objRowCompenso("Cod_Qualifica")

      ' The stored flag (cmdSalva writes -1 or 0) converts to Boolean: any nonzero value checks
      ' the box.
      chkAssicurato.Checked = objRowCompenso("flAssicurato")

      chk12Gennaio.Checked = objRowCompenso("fl12Gennaio")

      cbbRegimiPrevidenziali.SelectedValue = objRowCompenso("Cod_Arp")
      ' Set here directly because chkAssicurato_CheckedChanged skips its own enabling while
      ' flFineLoad is False.
      If objRowCompenso("flAssicurato") = 0 Then
        cbbRegimiPrevidenziali.Enabled = False
      Else
        cbbRegimiPrevidenziali.Enabled = True
      End If

      Dim tMesi As New DataTable

      Dim s As String = "Select Mese_Cop, Anno_Cop "
      s &= " from WMESIC where id_compenso=" & objRowCompenso("ID_Compenso")
      ManageDB.Query_Select(s, rifCodAzienda, tMesi)

      lstPeriodiLavorati.Items.Clear()
      lstOrdinamento.Items.Clear()
      For i = 0 To tMesi.Rows.Count - 1
        ' For Mese_Cop 3 and Anno_Cop 2023 this adds "03/2023". The other code reads these items
        ' back with Left 2 for the month and Right 4 for the year, so the format must not change.
        lstPeriodiLavorati.Items.Add(tMesi.Rows(i)("Mese_Cop").ToString.PadLeft(2, "0") & "/" & tMesi.Rows(i)("Anno_Cop").ToString)
        ' Same index as the visible item: "202303", ten spaces, then "03/2023". cmdIn_Click
        ' rebuilds the visible list with Right 7 of these strings.
        lstOrdinamento.Items.Add(tMesi.Rows(i)("Anno_Cop").ToString & tMesi.Rows(i)("Mese_Cop").ToString.PadLeft(2, "0") & Space(10) & tMesi.Rows(i)("Mese_Cop").ToString.PadLeft(2, "0") & "/" & tMesi.Rows(i)("Anno_Cop").ToString)
      Next
      ' Restored before setCassaAllargata so later user changes are handled normally.
      flFineLoad = True

      objRowCompenso = Nothing

      ' Must run after both month lists and the payment combos are set, since it reads all of
      ' them.
      setCassaAllargata()
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "FindCompenso", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub
  ''' <summary>
  ''' Shows chk12Gennaio only when the payment month is 1 and some covered month lies in an earlier
  ''' year than the payment year. Example: payment 01/2024 with 12/2023 listed makes it visible and
  ''' keeps its check; payment 02/2024 hides and unchecks it. An empty list hides it but leaves
  ''' Checked as it was.
  ''' </summary>
  Private Sub setCassaAllargata()
    chk12Gennaio.Visible = False
    chk12Gennaio.Enabled = False

    Dim i As Integer = 0
    For i = 0 To lstPeriodiLavorati.Items.Count - 1
      ' Selecting each item in turn leaves the last one examined selected.
      lstPeriodiLavorati.SelectedIndex = i
      If CInt(cbbMesePagamento.Text) = 1 Then
        ' The last four characters of an mm/yyyy item are the year.
        If CInt(Strings.Right(lstPeriodiLavorati.Items(i).ToString, 4)) < CInt(cbbAnnoPagamento.Text) Then
          chk12Gennaio.Visible = True
          chk12Gennaio.Enabled = True
          Exit Sub
        Else
          chk12Gennaio.Checked = False
        End If
      Else
        chk12Gennaio.Checked = False
      End If

    Next

  End Sub

  ''' <summary>
  ''' Linear search of objCompensi by ID_Compenso. On a match it sets iRiga and loads that row; an
  ''' id of 0 or an unknown id leaves iRiga and the controls unchanged.
  ''' </summary>
  Private Sub FindCompenso(ByVal lIDCompenso As Long)
    Try
      Dim i As Integer

      For i = 0 To objCompensi.Rows.Count - 1
        Dim objRowCompenso As DataRow
        objRowCompenso = objCompensi.Rows(i)

        If lIDCompenso <> 0 Then
          If objRowCompenso("ID_Compenso") = lIDCompenso Then
            iRiga = i
            CaricaCompenso()
            Exit For
          End If
        End If

        objRowCompenso = Nothing
      Next

    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "FindCompenso", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Entry point, also called again after every save, cancel and delete to reload from the
  ''' database. The combos are filled before any row is loaded, because CaricaCompenso and
  ''' NuovoCompenso select values in them. LoadQualifiche and LoadARP end with flFineLoad True when
  ''' they succeed.
  ''' </summary>
  Public Sub ShowForm(ByVal lIdDipendente As Long, ByVal lIDCompenso As Long)
    Me.MdiParent = frmMDI

    Me.Show()

    LoadAnni()
    LoadQualifiche()
    LoadMesi()
    LoadARP()

    Try
      vIDDipendente = lIdDipendente
      vIDCompenso = lIDCompenso

      If lIDCompenso = 0 Then
        bNewCompenso = True
      Else
        bNewCompenso = False
      End If

      'Rinomino le righe!
      Dim tCompensi As New DataTable
      Dim s As String = "SELECT ID_Compenso FROM WCOMP "
      s += " WHERE ID_Dipendente=" & vIDDipendente
      s += " AND ID_Periodo=" & rifIDPeriodo
      s += " ORDER BY anno_comp, Mese_comp, ID_Compenso "
      ManageDB.Query_Select(s, rifCodAzienda, tCompensi)
      Dim i As Integer
      ' Renumbers Riga from 1 in payment order, with ties broken by id. For example, ids 9
      ' (02/2023), 4 (01/2023) and 7 (01/2023) get Riga 3, 1 and 2. cmdCompPrec and cmdCompSucc
      ' compare Riga with 1 and Rows.Count, and cmdSalva uses Rows.Count + 1 as a new Riga, so
      ' these values must run 1 to n.
      For i = 0 To tCompensi.Rows.Count - 1
        s = "UPDATE WCOMP SET Riga=" & i + 1
        s &= " WHERE ID_Compenso=" & tCompensi.Rows(i)("ID_Compenso")
        ManageDB.Query_Execute(s, rifCodAzienda, True)
      Next


      ' Emptied before refilling, since this method runs repeatedly on the same form.
      objCompensi.Clear()

      s = "SELECT DIPENDENTI.Cognome, DIPENDENTI.Nome, DIPENDENTI.id_Dipendente, Tabella2.* "
      s += " FROM DIPENDENTI LEFT JOIN ( "
      s += " SELECT WCOMP.* "
      s += " FROM WCOMP, STORICO_AZ "
      s += " WHERE WCOMP.ID_Periodo=STORICO_AZ.ID_Periodo "
      s += " AND STORICO_AZ.ID_periodo=" & rifIDPeriodo
      s += " ) Tabella2 ON DIPENDENTI.id_Dipendente = Tabella2.id_Dipendente "
      s += " WHERE DIPENDENTI.id_Dipendente=" & vIDDipendente
      s += " order by Anno_comp, Mese_comp, riga"

      ManageDB.Query_Select(s, rifCodAzienda, objCompensi)

      ' Rows(0) exists whenever the worker exists, thanks to the LEFT JOIN; otherwise this raises
      ' and the Catch logs it.
      lblNomeGiornalista.Text = Trim(objCompensi.Rows(0)("Cognome")) & " " & Trim(objCompensi.Rows(0)("Nome"))

      If bNewCompenso = True Then
        ' Kept at 0 so Controlli and cmdSalva can still read the worker id from Rows(0).
        iRiga = 0
        lblRiga.Text = "Compenso " & 1
        NuovoCompenso()
      Else
        FindCompenso(lIDCompenso)
      End If

      ' Leaves the form in browsing mode even though NuovoCompenso's combo changes may have
      ' switched it to editing.
      AbilitaCommand(False)
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "ShowForm", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Runs the checks in order; the first failure shows a message, focuses a field when it names
  ''' one, and returns False. If an error is caught, the function ends without Return and so yields
  ''' False, which makes cmdSalva stop.
  ''' </summary>
  Private Function Controlli() As Boolean
    Try
      ' Generic.okPeriodo decides whether this payment month and year are accepted.
      If Generic.okPeriodo(cbbMesePagamento.Text, cbbAnnoPagamento.Text) = False Then
        MessageBox.Show("Periodo di pagamento non ammesso", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        cbbMesePagamento.Focus()
        Return False
      End If

      If Not IsNumeric(txtCompenso.Text) Then
        MessageBox.Show("Compenso: formato non ammesso", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        txtCompenso.Focus()
        Return False
      End If

      If Not IsNumeric(txtImponibile.Text) Then
        MessageBox.Show("Imponibile: formato non ammesso", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        txtImponibile.Focus()
        Return False
      End If

      ' Imponibile may equal Compenso but not exceed it; for example, 1200 against 1000 is
      ' refused.
      If CDbl(txtImponibile.Text) > CDbl(txtCompenso.Text) Then
        MessageBox.Show("Imponibile maggiore del compenso.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        txtCompenso.Focus()
        Return False
      End If

      ' A row with both amounts at 0 may be saved without covered months; any positive total needs
      ' at least one.
      If CDbl(txtImponibile.Text) + CDbl(txtCompenso.Text) > 0 Then
        If lstPeriodiLavorati.Items.Count = 0 Then
          MessageBox.Show("Inserire il periodo lavorato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
          Return False
        End If
      End If

      For i = 0 To lstPeriodiLavorati.Items.Count - 1
        lstPeriodiLavorati.SelectedIndex = i

        ' Compares first-of-month dates, so a covered month 05/2024 against payment 04/2024 is
        ' refused, while 04/2024 itself passes.
        If DateSerial(CInt(Strings.Right(lstPeriodiLavorati.Items(i).ToString, 4)), CInt(Strings.Left(lstPeriodiLavorati.Items(i).ToString, 2)), 1) > DateSerial(cbbAnnoPagamento.Text, cbbMesePagamento.Text, 1) Then

          MessageBox.Show("Periodo lavorato successivo al mese del compenso.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
          Return False
        End If
      Next

      Dim tCompensi As New DataTable
      Dim s As String

      ' Refuses a second WCOMP row for the same worker, period and payment month. When editing,
      ' the row being edited is left out, so saving it unchanged passes.
      s = "SELECT * FROM WCOMP "
      s &= " WHERE Anno_Comp=" & cbbAnnoPagamento.SelectedItem
      s += " AND Mese_Comp=" & CInt(cbbMesePagamento.SelectedItem)
      s &= " AND ID_Dipendente=" & objCompensi.Rows(iRiga)("Dipendenti.ID_Dipendente")
      s += " AND ID_Periodo=" & rifIDPeriodo
      If bNewCompenso = False Then
        s &= " AND ID_Compenso<>" & objCompensi.Rows(iRiga)("ID_Compenso")
      End If
      ManageDB.Query_Select(s, rifCodAzienda, tCompensi)
      If tCompensi.Rows.Count > 0 Then
        MessageBox.Show("Risultano già dei compensi per il periodo di pagamento selezionato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return False
      End If

      Dim tMassimale As New DataTable
      ' Takes the payment year's ceiling, or the year before's when that year has no row yet.
      ' For example, a payment in 2022 with rows 2021 to 2023 uses the 2022 ceiling.
      s = "SELECT vMax FROM TabWMax WHERE Anno_Rif >= " & CInt(cbbAnnoPagamento.SelectedItem) - 1
      s += " AND Anno_Rif <= " & CInt(cbbAnnoPagamento.SelectedItem)
      s += " order by Anno_Rif desc"

      ManageDB.Query_Select(s, rifCodAzienda, tMassimale)

      If tMassimale.Rows.Count = 0 Then
        MessageBox.Show("Massimale annuo non trovato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return False
      End If

      ' Row 0 is the higher of the two years found, because of the descending order.
      If CDbl(txtImponibile.Text) > tMassimale.Rows(0)("vMax") Then
        MessageBox.Show("Imponibile maggiore del massimale annuo.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return False
      End If

      ' When the 12 Gennaio box is visible and ticked, no covered month may equal the payment
      ' month itself. For example, payment 01/2024 with 12/2023 and 01/2024 listed is refused.
      If chk12Gennaio.Visible = True Then
        If chk12Gennaio.Checked = True Then
          For i = 0 To lstPeriodiLavorati.Items.Count - 1
            lstPeriodiLavorati.SelectedIndex = i
            If DateSerial(CInt(Strings.Right(lstPeriodiLavorati.Items(i).ToString, 4)), CInt(Strings.Left(lstPeriodiLavorati.Items(i).ToString, 2)), 1) = DateSerial(cbbAnnoPagamento.Text, cbbMesePagamento.Text, 1) Then
              MessageBox.Show(Space(27) & "ATTENZIONE" & ControlChars.Lf & "non è possibile comunicare, per lo stesso periodo di pagamento," & ControlChars.Lf & "periodi lavorati a cui si applicano aliquote differenti", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
              Return False
            End If
          Next
        End If
      End If

      Return True
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "ShowForm", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Function

  Private Sub meCompensoKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    ' Setting KeyChar to Nothing discards the keystroke whenever OnlyNum rejects it.
    If OnlyNum(e.KeyChar, False) = False Then e.KeyChar = Nothing
  End Sub
  Private Sub meRetribuzioneKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    If OnlyNum(e.KeyChar, False) = False Then e.KeyChar = Nothing
  End Sub

  ''' <summary>
  ''' Drops unsaved edits by reloading the stored worker and row from the database. After a new row
  ''' was started, vIDCompenso still points at the row shown before.
  ''' </summary>
  Private Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
    AbilitaCommand(False)
    ShowForm(vIDDipendente, vIDCompenso)
  End Sub
  ''' <summary>
  ''' Validates first, then builds all statements in one array so Query_Execute_Trans runs them
  ''' together. It finishes by calling Calcola_Compensi and reopening the form on the saved row.
  ''' </summary>
  Private Sub cmdSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalva.Click
    If Controlli() = False Then Exit Sub

    Try
      Dim s() As String
      Dim i As Integer

      If bNewCompenso = True Then
        ' The WCOMP INSERT must be element 0, because the WMESIC INSERTs that follow look up its
        ' generated id.
        ReDim Preserve s(0)
        s(0) = "INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Cod_Qualifica, Compenso,  "
        s(0) += " Imponibile, nMesi, Anno_Comp, Mese_Comp, flAssicurato, Cod_Arp, fl12Gennaio, Modificato) "

        s(0) += " VALUES ("


        s(0) &= objCompensi.Rows(iRiga)("Dipendenti.ID_Dipendente")
        s(0) += "," & rifIDPeriodo
        ' Rows.Count + 1 is one past the renumbered Riga values. For a worker with no rows yet,
        ' objCompensi still holds the single null join row, so the new Riga is 2 until ShowForm
        ' renumbers it to 1.
        s(0) += "," & objCompensi.Rows.Count + 1
        ' IIf evaluates both branches; a missing selection is written as the literal NULL.
        s(0) &= "," & IIf(cbbQualifica.SelectedValue Is Nothing, "NULL", cbbQualifica.SelectedValue)
        s(0) += "," & Generic.Virgola(txtCompenso.Text)
        s(0) += "," & Generic.Virgola(txtImponibile.Text)
        ' nMesi records how many covered months the list holds.
        s(0) += "," & lstPeriodiLavorati.Items.Count
        s(0) &= "," & cbbAnnoPagamento.SelectedItem
        s(0) += "," & CInt(cbbMesePagamento.SelectedItem)
        ' Flags are stored as -1 for checked and 0 for unchecked, matching CaricaCompenso's
        ' reading.
        s(0) &= "," & IIf(chkAssicurato.Checked, -1, 0)
        s(0) &= "," & IIf(cbbRegimiPrevidenziali.SelectedValue Is Nothing, "NULL", cbbRegimiPrevidenziali.SelectedValue)
        s(0) &= "," & IIf(chk12Gennaio.Checked, -1, 0)
        s(0) += ", -1)"

        ' Each WMESIC row takes its ID_Compenso from MAX(id_Compenso) among WCOMP rows with this
        ' worker, period and the new Riga. It therefore sees the row inserted by s(0) in the same
        ' transaction.
        For i = 0 To lstPeriodiLavorati.Items.Count - 1
          ReDim Preserve s(i + 1)
          s(i + 1) = "INSERT INTO WMESIC (ID_Compenso, Mese_Cop, Anno_Cop)"
          s(i + 1) += " Select MAX(id_Compenso) "
          s(i + 1) += "," & CInt(Strings.Left(lstPeriodiLavorati.Items(i).ToString, 2))
          s(i + 1) += "," & CInt(Strings.Right(lstPeriodiLavorati.Items(i).ToString, 4))
          s(i + 1) += " from WCOMP "
          s(i + 1) &= " WHERE ID_Dipendente=" & objCompensi.Rows(iRiga)("Dipendenti.ID_Dipendente")
          s(i + 1) += " AND ID_Periodo=" & rifIDPeriodo
          s(i + 1) += " AND RIGA=" & objCompensi.Rows.Count + 1
        Next
        ManageDB.Query_Execute_Trans(s, rifCodAzienda)

        Dim tCompensi As New DataTable
        Dim strSql As String

        ' Re-reads the new row's id by the same Riga so ShowForm can open on it.
        strSql = "SELECT ID_Compenso FROM WCOMP "
        strSql &= " WHERE ID_Dipendente=" & objCompensi.Rows(iRiga)("Dipendenti.ID_Dipendente")
        strSql += " AND ID_Periodo=" & rifIDPeriodo
        strSql += " AND RIGA=" & objCompensi.Rows.Count + 1

        ManageDB.Query_Select(strSql, rifCodAzienda, tCompensi)

        If Calcola_Compensi(Nothing) = True Then
          MessageBox.Show("Operazione effettuata correttamente", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' ShowForm renumbers Riga and finds the new row by id, so it may land at a different
        ' position than Rows.Count + 1.
        ShowForm(objCompensi.Rows(iRiga)("Dipendenti.ID_Dipendente"), tCompensi.Rows(0)("ID_Compenso"))
      Else

        ' Updates the WCOMP row, then deletes and re-inserts all of its WMESIC rows, so WMESIC
        ' ends up matching the list box exactly.
        ReDim Preserve s(0)

        s(0) = "UPDATE WCOMP SET "
        s(0) &= " Cod_Qualifica=" & IIf(cbbQualifica.SelectedValue Is Nothing, "NULL", cbbQualifica.SelectedValue)
        s(0) += " ,Compenso=" & Generic.Virgola(txtCompenso.Text)
        s(0) += " ,Imponibile=" & Generic.Virgola(txtImponibile.Text)
        s(0) += " ,nMesi=" & lstPeriodiLavorati.Items.Count
        s(0) &= " ,Anno_Comp=" & cbbAnnoPagamento.SelectedItem
        s(0) += " ,Mese_Comp=" & CInt(cbbMesePagamento.SelectedItem)
        s(0) &= " ,flAssicurato=" & IIf(chkAssicurato.Checked, -1, 0)
        s(0) &= " ,Cod_Arp=" & IIf(cbbRegimiPrevidenziali.SelectedValue Is Nothing, "NULL", cbbRegimiPrevidenziali.SelectedValue)
        s(0) &= " ,fl12Gennaio=" & IIf(chk12Gennaio.Checked, -1, 0)
        s(0) += " ,Modificato=-1"
        s(0) &= " WHERE ID_Compenso=" & objCompensi.Rows(iRiga)("ID_Compenso")

        ReDim Preserve s(1)
        ' The delete must come before the inserts in the array, or the new months would be removed
        ' too.
        s(1) = "DELETE * FROM WMESIC WHERE ID_Compenso=" & objCompensi.Rows(iRiga)("ID_Compenso")

        For i = 0 To lstPeriodiLavorati.Items.Count - 1
          ReDim Preserve s(i + 2)
          s(i + 2) = "INSERT INTO WMESIC (ID_Compenso, Mese_Cop, Anno_Cop) VALUES ("
          s(i + 2) &= objCompensi.Rows(iRiga)("ID_Compenso")
          s(i + 2) += "," & CInt(Strings.Left(lstPeriodiLavorati.Items(i).ToString, 2))
          s(i + 2) += "," & CInt(Strings.Right(lstPeriodiLavorati.Items(i).ToString, 4))
          s(i + 2) += " )"
        Next

        ManageDB.Query_Execute_Trans(s, rifCodAzienda)

        If Calcola_Compensi(Nothing) = True Then
          MessageBox.Show("Operazione effettuata correttamente", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ShowForm(objCompensi.Rows(iRiga)("Dipendenti.ID_Dipendente"), objCompensi.Rows(iRiga)("ID_Compenso"))
      End If
      ' ShowForm has already reloaded the controls; this re-evaluates chk12Gennaio against them.
      setCassaAllargata()
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdSalva_Click", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub
  ''' <summary>
  ''' Closes this form, then refreshes frmQuadriRedazionali and selects this worker's node there.
  ''' objCompensi is still read after Dispose to get the worker id.
  ''' </summary>
  Private Sub cmdUscita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUscita.Click

    Me.Close()
    Me.Dispose()

    Try
      frmQuadriRedazionali.LoadParasubordinati()
      frmQuadriRedazionali.SelezionaNodoTreeView("", objCompensi.Rows(iRiga)("Dipendenti.ID_Dipendente"))
      frmQuadriRedazionali.Show()
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdUscita_Click", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub
  ''' <summary>
  ''' Only the user's toggles reach the enabling logic; during loads CaricaCompenso sets the combo
  ''' itself.
  ''' </summary>
  Private Sub chkAssicurato_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAssicurato.CheckedChanged
    If flFineLoad = False Then Exit Sub

    If chkAssicurato.Checked = True Then
      cbbRegimiPrevidenziali.Enabled = True
    Else
      cbbRegimiPrevidenziali.Enabled = False
    End If
  End Sub
  ''' <summary>
  ''' Tests the row's Riga rather than iRiga. This works because ShowForm renumbers Riga from 1 and
  ''' orders objCompensi by Anno_comp, Mese_comp and riga, so Riga equals iRiga + 1. On the first
  ''' row it only changes which buttons are enabled.
  ''' </summary>
  Private Sub cmdCompPrec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCompPrec.Click
    Try
      If objCompensi.Rows(iRiga)("Riga") = 1 Then
        cmdCompSucc.Enabled = True
        cmdCompPrec.Enabled = False
      Else
        iRiga = iRiga - 1
        bNewCompenso = False

        cmdCompSucc.Enabled = True
        cmdCompPrec.Enabled = True
        CaricaCompenso()
      End If
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdCompPrec_Click", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub
  Private Sub cmdCompSucc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCompSucc.Click
    Try
      ' The last row is reached when Riga equals the row count; for example, Riga 3 of 3 disables
      ' cmdCompSucc.
      If objCompensi.Rows(iRiga)("Riga") = objCompensi.Rows.Count Then
        cmdCompSucc.Enabled = False
        cmdCompPrec.Enabled = True
      Else
        iRiga = iRiga + 1
        bNewCompenso = False

        cmdCompSucc.Enabled = True
        cmdCompPrec.Enabled = True
        CaricaCompenso()
      End If
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdCompSucc_Click", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub
  Private Sub cmdDipSucc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDipSucc.Click
    ScorriDipendenti(True)
  End Sub
  Private Sub cmdDipPrec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDipPrec.Click
    ScorriDipendenti(False)
  End Sub
  ''' <summary>
  ''' Moves to the previous or next worker among those with an active Storico_dip row for this
  ''' period, or with a null period. The neighbour is found relative to objCompensi Rows(0), then
  ''' that worker's WCOMP rows for the period are loaded into a fresh objCompensi.
  ''' </summary>
  Private Sub ScorriDipendenti(ByVal bSuccessivo As Boolean)
    Try
      Dim s As String

      s = "SELECT DIPENDENTI.Cognome, DIPENDENTI.Nome, DIPENDENTI.id_Dipendente "
      s += " FROM DIPENDENTI "
      'Elimino tutti gli Ex ...
      s += " WHERE (Select count(*) from Storico_dip where DIPENDENTI.id_dipendente=Storico_dip.id_dipendente and "
      s += " storico_dip.Attivo = -1 AND "
      s += " (storico_dip.id_periodo=" & rifIDPeriodo & " or storico_dip.id_periodo is null)) > 0 "

      If bSuccessivo = False Then
        ' The previous or next worker is found by comparing trimmed surname, then name, then id
        ' with the current worker's, field by field. The ordering below uses the same fields, and
        ' only the first row is used.
        s += " AND (Trim([DIPENDENTI].[Cognome]) < '" & Apice(Trim(objCompensi.Rows(0)("Cognome"))) & "' OR (Trim([DIPENDENTI].[Cognome]) = '" & Apice(Trim(objCompensi.Rows(0)("Cognome"))) & "' "
        s += " AND (Trim([DIPENDENTI].[Nome]) < '" & Apice(Trim(objCompensi.Rows(0)("Nome"))) & "' OR (Trim([DIPENDENTI].[Nome]) = '" & Apice(Trim(objCompensi.Rows(0)("Nome"))) & "' AND [DIPENDENTI].[id_Dipendente] < " & objCompensi.Rows(0)("Dipendenti.ID_Dipendente") & ")))) "
      ElseIf bSuccessivo = True Then
        s += " AND (Trim([DIPENDENTI].[Cognome]) > '" & Apice(Trim(objCompensi.Rows(0)("Cognome"))) & "' OR (Trim([DIPENDENTI].[Cognome]) = '" & Apice(Trim(objCompensi.Rows(0)("Cognome"))) & "' "
        s += " AND (Trim([DIPENDENTI].[Nome]) > '" & Apice(Trim(objCompensi.Rows(0)("Nome"))) & "' OR (Trim([DIPENDENTI].[Nome]) = '" & Apice(Trim(objCompensi.Rows(0)("Nome"))) & "' AND [DIPENDENTI].[id_Dipendente] > " & objCompensi.Rows(0)("Dipendenti.ID_Dipendente") & ")))) "
      End If

      If bSuccessivo = False Then
        s += " order by Cognome desc, Nome desc, id_dipendente desc "
      Else
        s += " order by Cognome, Nome, id_dipendente "
      End If

      Dim tDipendenti As New DataTable

      ManageDB.Query_Select(s, rifCodAzienda, tDipendenti)

      ' No neighbour in that direction: only the button pointing that way is disabled, and the
      ' current worker stays on screen.
      If tDipendenti.Rows.Count = 0 Then
        If bSuccessivo = False Then
          cmdDipPrec.Enabled = False
          cmdDipSucc.Enabled = True
        ElseIf bSuccessivo = True Then
          cmdDipPrec.Enabled = True
          cmdDipSucc.Enabled = False
        End If
      Else
        cmdDipPrec.Enabled = True
        cmdDipSucc.Enabled = True

        s = "SELECT DIPENDENTI.Cognome, DIPENDENTI.Nome, DIPENDENTI.id_Dipendente, Tabella2.* "
        s += " FROM DIPENDENTI LEFT JOIN ( "
        s += " SELECT WCOMP.* "
        s += " FROM WCOMP, STORICO_AZ "
        s += " WHERE WCOMP.ID_Periodo=STORICO_AZ.ID_Periodo "
        s += " AND STORICO_AZ.ID_periodo=" & rifIDPeriodo
        s += " ) Tabella2 ON DIPENDENTI.id_Dipendente = Tabella2.id_Dipendente "
        ' Unlike ShowForm, this load orders by Riga only and does not renumber first.
        s += " WHERE (Select count(*) from Storico_dip where DIPENDENTI.id_dipendente=Storico_dip.id_dipendente and (storico_dip.id_periodo=tabella2.id_periodo or tabella2.id_periodo is null)) > 0 "
        s &= " and DIPENDENTI.id_Dipendente = " & tDipendenti.Rows(0)("ID_Dipendente")
        s += " order by Riga "

        ' Updated before loading, so cmdAnnulla and cmdElimina act on the newly shown worker.
        vIDDipendente = tDipendenti.Rows(0)("ID_Dipendente")
        objCompensi = New DataTable
        ManageDB.Query_Select(s, rifCodAzienda, objCompensi)

        lblNomeGiornalista.Text = Trim(objCompensi.Rows(0)("Cognome")) & " " & Trim(objCompensi.Rows(0)("Nome"))

        ' A null ID_Compenso in Rows(0) means the LEFT JOIN found no WCOMP row, so a blank new row
        ' is offered.
        If objCompensi.Rows(0).IsNull("ID_Compenso") Then
          vIDCompenso = 0
          bNewCompenso = True
          iRiga = 0
          lblRiga.Text = "Compenso " & 1
          NuovoCompenso()
        Else
          ' Shows the worker's lowest-Riga row.
          vIDCompenso = objCompensi.Rows(0)("ID_Compenso")
          bNewCompenso = False
          FindCompenso(vIDCompenso)
        End If
      End If
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "ScorriDipendenti", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub
  ''' <summary>
  ''' Resets the editing controls to a blank row paid in rifUltimoMese of rifUltimoAnno. It changes
  ''' neither bNewCompenso nor flFineLoad. With flFineLoad True, the payment combo changes run their
  ''' handlers and switch the buttons to editing; ShowForm switches them back afterwards.
  ''' </summary>
  Private Sub NuovoCompenso()
    txtImponibile.Text = ""
    txtCompenso.Text = ""
    chkAssicurato.Checked = False
    chk12Gennaio.Checked = False
    lstPeriodiLavorati.Items.Clear()
    lstOrdinamento.Items.Clear()
    cbbQualifica.SelectedIndex = 0
    cbbAnno.SelectedItem = CInt(rifUltimoAnno)

    ' Selected by equality, so rifUltimoMese must equal one of the combo's items in value and
    ' type, or nothing is selected.
    cbbMesePagamento.SelectedItem = rifUltimoMese
    cbbAnnoPagamento.SelectedItem = CInt(rifUltimoAnno)

    setCassaAllargata()

    txtCompenso.Focus()
  End Sub

  Private Sub cmdNuova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuova.Click
    ' Both operands are evaluated, since And does not short-circuit. The label changes only when
    ' leaving a stored row; a form already holding a new row keeps its label.
    If objCompensi.Rows.Count > 0 And bNewCompenso = False Then
      bNewCompenso = True
      lblRiga.Text = "Nuova"
    End If
    NuovoCompenso()
    AbilitaCommand(True)
  End Sub

  ''' <summary>
  ''' Both lists are cleared together to keep them index-aligned.
  ''' </summary>
  Private Sub cmmdAllOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmmdAllOut.Click
    lstPeriodiLavorati.Items.Clear()
    lstOrdinamento.Items.Clear()
    setCassaAllargata()
    AbilitaCommand(True)
  End Sub
  ''' <summary>
  ''' Walks the selection from the highest index down, so removing an item does not shift the items
  ''' still to be removed. For example, selected indices 1 and 3 remove 3 first, then 1. The same
  ''' index is removed from lstOrdinamento to keep the two lists aligned.
  ''' </summary>
  Private Sub cmdOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOut.Click
    Dim i As Integer
    For i = (lstPeriodiLavorati.SelectedItems.Count - 1) To 0 Step -1
      Dim j As Integer
      j = lstPeriodiLavorati.SelectedIndices(i)
      lstPeriodiLavorati.Items.Remove(lstPeriodiLavorati.SelectedItems(i))
      lstOrdinamento.Items.Remove(lstOrdinamento.Items(j))
    Next
    setCassaAllargata()
    AbilitaCommand(True)
  End Sub
  ''' <summary>
  ''' Adds each selected month of the cbbAnno year that is not after the payment month and not
  ''' already listed. Months after the payment month are refused with a message, one per month. With
  ''' nothing selected in a combo or the month list, it returns silently.
  ''' </summary>
  Private Sub cmdIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIn.Click
    Try
      Dim xDate As Date
      Dim i As Integer

      If CStr(cbbAnnoPagamento.SelectedItem) = "" Then Exit Sub
      If cbbMesePagamento.SelectedItem = "" Then Exit Sub

      If CStr(cbbAnno.SelectedItem) = "" Then Exit Sub
      If lstMesi.SelectedItems.Count = 0 Then Exit Sub

      For i = 0 To lstMesi.SelectedItems.Count - 1
        ' The list index plus 1 is the month: index 2 of year 2023 gives 1 March 2023.
        xDate = DateSerial(cbbAnno.SelectedItem, lstMesi.SelectedIndices(i) + 1, 1)

        If xDate <= DateSerial(cbbAnnoPagamento.SelectedItem, cbbMesePagamento.SelectedItem, 1) Then
          Dim bTrovato As Boolean = False
          Dim j As Integer
          For j = 0 To lstPeriodiLavorati.Items.Count - 1
            ' The duplicate test rebuilds a date from each listed mm/yyyy item.
            If xDate = DateSerial(CInt(Strings.Right(lstPeriodiLavorati.Items(j).ToString, 4)), CInt(Strings.Left(lstPeriodiLavorati.Items(j).ToString, 2)), 1) Then
              bTrovato = True
              Exit For
            End If
          Next
          If Not bTrovato Then
            ' The yyyymm prefix makes plain string order match chronological order; for example,
            ' "202303" comes before "202311".
            lstOrdinamento.Items.Add(Year(xDate) & xDate.Month.ToString.PadLeft(2, "0") & Space(10) & xDate.Month.ToString.PadLeft(2, "0") & "/" & Year(xDate))
            ' The visible list is rebuilt from lstOrdinamento in that list's order, taking the
            ' last seven characters ("03/2023"), so both lists keep the same order index by index.
            lstPeriodiLavorati.Items.Clear()
            For k = 0 To lstOrdinamento.Items.Count - 1
              ' Selecting each item to read SelectedItem leaves the last one selected.
              lstOrdinamento.SelectedIndex = k
              lstPeriodiLavorati.Items.Add(Strings.Right(lstOrdinamento.SelectedItem, 7))
            Next
          End If
        Else
          MessageBox.Show("Periodo successivo al pagamento.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
      Next
      setCassaAllargata()
      AbilitaCommand(True)
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdIn_Click", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub
  ''' <summary>
  ''' Like cmdIn_Click, but adds all twelve months of the cbbAnno year, skipping without a message
  ''' those after the payment month. For example, year 2024 with payment 03/2024 adds 01 to 03/2024
  ''' if they are not already listed.
  ''' </summary>
  Private Sub cmdAllIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAllIn.Click
    Try
      Dim xDate As Date
      Dim iMese As Integer

      If CStr(cbbAnnoPagamento.SelectedItem) = "" Then Exit Sub
      If cbbMesePagamento.SelectedItem = "" Then Exit Sub

      If CStr(cbbAnno.SelectedItem) = "" Then Exit Sub

      For iMese = 0 To lstMesi.Items.Count - 1
        xDate = DateSerial(cbbAnno.SelectedItem, iMese + 1, 1)

        If xDate <= DateSerial(cbbAnnoPagamento.SelectedItem, cbbMesePagamento.SelectedItem, 1) Then
          Dim bTrovato As Boolean = False
          Dim j As Integer
          For j = 0 To lstPeriodiLavorati.Items.Count - 1
            If xDate = DateSerial(CInt(Strings.Right(lstPeriodiLavorati.Items(j).ToString, 4)), CInt(Strings.Left(lstPeriodiLavorati.Items(j).ToString, 2)), 1) Then
              bTrovato = True
              Exit For
            End If
          Next
          If Not bTrovato Then
            ' Builds the same two string forms as cmdIn_Click, from the year and the month number.
            lstOrdinamento.Items.Add(cbbAnno.SelectedItem & (iMese + 1).ToString.PadLeft(2, "0") & Space(10) & (iMese + 1).ToString.PadLeft(2, "0") & "/" & (cbbAnno.SelectedItem))
            lstPeriodiLavorati.Items.Clear()
            For i = 0 To lstOrdinamento.Items.Count - 1
              lstOrdinamento.SelectedIndex = i
              lstPeriodiLavorati.Items.Add(Strings.Right(lstOrdinamento.SelectedItem, 7))
            Next
          End If
        End If
      Next
      setCassaAllargata()
      AbilitaCommand(True)
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdAllIn_Click", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Refuses when the worker has exactly one WCOMP row in the period, and asks for confirmation
  ''' with No as the default. It deletes the row's WMESIC, WCONTR and WCOMP entries in one
  ''' transaction, then renumbers Riga and shows the first remaining row by payment date.
  ''' </summary>
  Private Sub cmdElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdElimina.Click
    Try
      Dim tCompensi As New DataTable
      Dim s As String

      'Il compenso corrente deve avere almeno 1 record in WCOMP

      s = "SELECT count(ID_Compenso) as Conteggio FROM WCOMP "
      s &= " WHERE ID_Dipendente=" & objCompensi.Rows(iRiga)("Dipendenti.ID_Dipendente")
      s += " AND ID_Periodo=" & rifIDPeriodo
      ManageDB.Query_Select(s, rifCodAzienda, tCompensi)

      If tCompensi.Rows(0)("Conteggio") = 1 Then
        MessageBox.Show("Non è consentito eliminare l'unico compenso registrato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Exit Sub
      End If

      If MessageBox.Show("Si conferma la cancellazione del compenso?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
        Dim Stmp(2) As String
        ' The rows that reference the ID_Compenso are deleted before the WCOMP row itself.
        Stmp(0) = "DELETE * FROM WMESIC WHERE ID_Compenso=" & objCompensi.Rows(iRiga)("ID_Compenso")
        Stmp(1) = "DELETE * FROM WCONTR WHERE ID_Compenso=" & objCompensi.Rows(iRiga)("ID_Compenso")
        Stmp(2) = "DELETE * FROM WCOMP WHERE ID_Compenso=" & objCompensi.Rows(iRiga)("ID_Compenso")
        ManageDB.Query_Execute_Trans(Stmp, rifCodAzienda)

        'Rinomino le righe!
        Dim tCompensi2 As New DataTable

        s = "SELECT ID_Compenso FROM WCOMP "
        s &= " WHERE ID_Dipendente=" & objCompensi.Rows(iRiga)("Dipendenti.ID_Dipendente")
        s += " AND ID_Periodo=" & rifIDPeriodo
        s += " ORDER BY anno_comp, Mese_comp, ID_Compenso"
        ManageDB.Query_Select(s, rifCodAzienda, tCompensi2)
        Dim i As Integer
        For i = 0 To tCompensi2.Rows.Count - 1
          ' The first row in payment order becomes the row shown after deletion.
          If i = 0 Then vIDCompenso = CLng(tCompensi2.Rows(i)("ID_Compenso"))
          s = "UPDATE WCOMP SET Riga=" & i + 1
          s &= " WHERE ID_Compenso=" & tCompensi2.Rows(i)("ID_Compenso")
          ManageDB.Query_Execute(s, rifCodAzienda, True)
        Next

        objCompensi.Clear()

        s = "SELECT DIPENDENTI.Cognome, DIPENDENTI.Nome, DIPENDENTI.id_Dipendente, Tabella2.* "
        s += " FROM DIPENDENTI LEFT JOIN ( "
        s += " SELECT WCOMP.* "
        s += " FROM WCOMP, STORICO_AZ "
        s += " WHERE WCOMP.ID_Periodo=STORICO_AZ.ID_Periodo "
        s += " AND STORICO_AZ.ID_periodo=" & rifIDPeriodo
        s += " ) Tabella2 ON DIPENDENTI.id_Dipendente = Tabella2.id_Dipendente "
        s += " WHERE DIPENDENTI.id_Dipendente=" & vIDDipendente
        s += " order by Anno_comp, Mese_comp, riga"

        ' The reload uses vIDDipendente, which ShowForm and ScorriDipendenti keep current.
        ManageDB.Query_Select(s, rifCodAzienda, objCompensi)

        MessageBox.Show("Operazione effettuata correttamente", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Reset first; FindCompenso then sets the real index of vIDCompenso.
        iRiga = 0
        FindCompenso(vIDCompenso)

      End If
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdElimina_Click", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub
  Private Sub txtCompenso_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCompenso.KeyDown
    ' The Delete key raises no KeyPress, so it is caught here to switch to editing mode.
    If e.KeyCode = Keys.Delete Then
      AbilitaCommand(True)
    End If
  End Sub

  Private Sub txtCompenso_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCompenso.KeyPress
    ' Discards characters that OnlyDouble rejects, but switches to editing mode even then.
    If OnlyDouble(e.KeyChar) = False Then e.KeyChar = Nothing
    AbilitaCommand(True)
  End Sub

  Private Sub txtImponibile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtImponibile.KeyDown
    If e.KeyCode = Keys.Delete Then
      AbilitaCommand(True)
    End If
  End Sub
  Private Sub txtImponibile_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtImponibile.KeyPress
    If OnlyDouble(e.KeyChar) = False Then e.KeyChar = Nothing
    AbilitaCommand(True)
  End Sub
  ''' <summary>
  ''' True leaves only cmdSalva and cmdAnnulla enabled, so the user must save or cancel before
  ''' moving to another row or worker, deleting, or leaving. False enables everything else and
  ''' disables those two.
  ''' </summary>
  Private Sub AbilitaCommand(ByVal perSalvare As Boolean)
    cmdNuova.Enabled = Not (perSalvare)
    cmdAnnulla.Enabled = perSalvare
    cmdSalva.Enabled = perSalvare
    cmdElimina.Enabled = Not (perSalvare)

    cmdDipPrec.Enabled = Not (perSalvare)
    cmdDipSucc.Enabled = Not (perSalvare)
    cmdCompPrec.Enabled = Not (perSalvare)
    cmdCompSucc.Enabled = Not (perSalvare)

    cmdUscita.Enabled = Not (perSalvare)
  End Sub
  Private Sub cbbAnno_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbbAnno.SelectedIndexChanged

  End Sub
  ''' <summary>
  ''' A change of payment month can change whether chk12Gennaio applies, so it is re-evaluated
  ''' before switching to editing.
  ''' </summary>
  Private Sub cbbMesePagamento_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbbMesePagamento.SelectedIndexChanged
    Try
      If flFineLoad = False Then
        Exit Sub
      End If
      setCassaAllargata()
      AbilitaCommand(True)
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "cbbMesePagamento_SelectedIndexChanged", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub
  Private Sub cbbAnnoPagamento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbbAnnoPagamento.Click

  End Sub
  ''' <summary>
  ''' The payment year also enters the chk12Gennaio test in setCassaAllargata.
  ''' </summary>
  Private Sub cbbAnnoPagamento_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbbAnnoPagamento.SelectedIndexChanged
    Try
      If flFineLoad = False Then
        Exit Sub
      End If
      setCassaAllargata()
      AbilitaCommand(True)
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "cbbAnnoPagamento_SelectedIndexChanged", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Click fires only for user interaction, so no flFineLoad test is needed here.
  ''' </summary>
  Private Sub chkAssicurato_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAssicurato.Click
    AbilitaCommand(True)
  End Sub

  Private Sub cbbRegimiPrevidenziali_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbbRegimiPrevidenziali.Click

  End Sub
  Private Sub cbbRegimiPrevidenziali_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbbRegimiPrevidenziali.SelectedIndexChanged
    Try
      ' Skips the selection changes caused by binding in LoadARP and by CaricaCompenso.
      If flFineLoad = False Then Exit Sub

      AbilitaCommand(True)
    Catch ex As Exception
      Generic.RegistraErrore(rifCodAzienda, Me.Name, "cbbRegimiPrevidenziali_SelectedIndexChanged", Err.Number, Err.Description)
      MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub chk12Gennaio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk12Gennaio.CheckedChanged

  End Sub

  ''' <summary>
  ''' Only user clicks mark the row as edited; CaricaCompenso and setCassaAllargata set Checked
  ''' without going through here.
  ''' </summary>
  Private Sub chk12Gennaio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk12Gennaio.Click
    AbilitaCommand(True)
  End Sub

  Private Sub frmCompensi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub
End Class
