Imports System.Data.OleDb
''' <summary>
''' Edits one nurse's personal data from DIPENDENTI together with that nurse's STORICO_DIP row for
''' the current period rifIDPeriodo. ShowForm loads the record and takes a snapshot of it. Every key
''' press or Attivo click calls AbilitaCommand(True) to enter edit mode. cmdSalva_Click validates,
''' writes and then reloads through ShowForm, while cmdAnnulla_Click reloads the record or clears
''' the form. Precedente and Successivo walk the period's nurses ordered by surname, name and id,
''' keeping the active-only filter that was given to ShowForm.
''' </summary>
Public Class frmAnagraficaDipendente

    ''' <summary>
    ''' 0 means a new record not yet saved. Salva, Annulla and ShowForm all branch on it.
    ''' </summary>
    Private pIDDipendente As Long
    Private pFlDipendente As Boolean
    Private pFlParasubordinato As Boolean
    ''' <summary>
    ''' Set by cmdSalva_Click from a field-by-field comparison of the snapshot with the controls. It
    ''' decides whether the DIPENDENTI update is built and which value goes into
    ''' STORICO_DIP.Modificato.
    ''' </summary>
    Private pFlModificato As Boolean
    ''' <summary>
    ''' Holds Attivo as last loaded or saved. cmdSalva_Click compares it with chkAttivo: going from
    ''' True to unticked deletes the period's pay rows, going from False to ticked adds a WCOMP row,
    ''' and no change touches neither.
    ''' </summary>
    Private pFlAttivo As Boolean

    ''' <summary>
    ''' A snapshot of the values as loaded, used by Salva to decide whether DIPENDENTI needs an
    ''' update.
    ''' </summary>
    Private pCodiceFiscale As String
    Private pCognome As String
    Private pNome As String
    Private pLuogo As String
    Private pNascita As String
    Private pSesso As String
    Private pProvNascita As String
    Private pProvResidenza As String
    Private pIndirizzo As String
    Private pLocResidenza As String
    Private pCap As String
    Private pNazione As String

    ''' <summary>
    ''' This is loaded from STORICO_DIP.Modificato and stops Salva from resetting a flag that is
    ''' already set.
    ''' </summary>
    Private pModificato As Boolean
    Private pDtDecorrenza As String

    Private flRicalcoloContributi As Boolean
    Private pflTFRalFondo As Boolean
    
    ''' <summary>
    ''' Cleared at the start of every ShowForm call and set to True only when a load for an existing
    ''' id completes without an exception, whether or not a row was found. The new-record path
    ''' returns while it is still False.
    ''' </summary>
    Private fineLoad As Boolean

    ''' <summary>
    ''' The active-only filter is kept so that reloads and navigation use the same filter the form
    ''' was opened with.
    ''' </summary>
    Private fSoloAttivi As Boolean
    '
    Public Sub ShowForm(ByVal lIDDipendente As Long, ByVal pSoloAttivi As Boolean)
        Dim dTab As DataTable
        Dim dRiga As DataRow
        Dim sSQL As String
        '
        Me.MdiParent = frmMDI
        ' Show runs before anything else here, so the Load handler's AbilitaCommand(False) has
        ' already fired when Nuovo switches the form into edit mode. Reversing the order would
        ' leave a new record with Save disabled.
        Me.Show()
        ' The filter is stored before the early return for id 0, so a form opened on a new record
        ' still navigates and reloads with the filter it was given.
        fSoloAttivi = pSoloAttivi
        fineLoad = False
        '
        Try
            '
            If lIDDipendente = 0 Then
                ' Nuovo clears the controls, sets pIDDipendente to 0 and enters edit mode. No
                ' query runs, so the snapshot fields keep whatever an earlier load left in them.
                Nuovo()
                Exit Sub
            End If
            '
            pIDDipendente = lIDDipendente
            dTab = New DataTable
            ' Both joined tables have id_Dipendente. Because of that, the navigation queries read
            ' the result column by its table-qualified name.
            sSQL = "SELECT DIPENDENTI.*, STORICO_DIP.*, DIPENDENTI.id_Dipendente "
            sSQL = sSQL & " FROM "
            sSQL = sSQL & " DIPENDENTI INNER JOIN STORICO_DIP ON DIPENDENTI.id_Dipendente = STORICO_DIP.id_Dipendente "
            sSQL = sSQL & " WHERE 1=1 "
            If fSoloAttivi Then
                sSQL = sSQL & " AND STORICO_DIP.Attivo = -1 "
            End If
            ' The period and the nurse id are numbers joined straight into the text, so at most
            ' the one period row of this nurse is expected. Only Rows(0) is read below.
            sSQL = sSQL & " AND STORICO_DIP.ID_Periodo=" & rifIDPeriodo
            sSQL = sSQL & " AND DIPENDENTI.id_Dipendente=" & pIDDipendente
            Call Query_Select(sSQL, rifCodAzienda, dTab)
            '
            If dTab.Rows.Count > 0 Then
                dRiga = dTab.Rows(0)
                pFlParasubordinato = True
                ' Attivo holds -1 for true. Any other value is treated as inactive.
                If dRiga.Item("Attivo") = -1 Then
                    ' Assigning the column value -1 to the Boolean Checked property and to
                    ' pFlAttivo converts it to True.
                    chkAttivo.Checked = dRiga.Item("Attivo")
                    pFlAttivo = dRiga.Item("Attivo")
                Else
                    chkAttivo.Checked = False
                    pFlAttivo = False
                End If
                '
                pFlDipendente = False
                ' Print is switched on only when a row was found. On the other paths its state is
                ' whatever AbilitaCommand last set.
                cmdStampa.Enabled = True
                pflTFRalFondo = False
                ' Appending "" turns a DBNull column into an empty string.
                txtCodiceFiscale.Text = dRiga.Item("Cod_fiscale") & ""
                txtCognome.Text = dRiga.Item("Cognome") & ""
                txtNome.Text = dRiga.Item("Nome") & ""
                txtLuogo.Text = dRiga.Item("Loc_nascita") & ""
                meDataNascita.Text = dRiga.Item("Data_nascita") & ""
                txtSesso.Text = dRiga.Item("Sesso") & ""
                txtProvNascita.Text = dRiga.Item("Prov_nascita") & ""
                txtProvResidenza.Text = dRiga.Item("Prov_residenza") & ""
                txtIndirizzo.Text = dRiga.Item("Indirizzo") & ""
                txtLocResidenza.Text = dRiga.Item("Loc_residenza") & ""
                txtCap.Text = dRiga.Item("Cap_residenza") & ""
                txtNazione.Text = dRiga.Item("Nazione_residenza") & ""

                ' The snapshot is read from the same row as the controls. Straight after a load
                ' every comparison in cmdSalva_Click is therefore equal, and pFlModificato stays
                ' False unless a control has been changed.
                pCodiceFiscale = dRiga.Item("Cod_fiscale") & ""
                pCognome = dRiga.Item("Cognome") & ""
                pNome = dRiga.Item("Nome") & ""
                pLuogo = dRiga.Item("Loc_nascita") & ""
                pNascita = dRiga.Item("Data_nascita") & ""
                pSesso = dRiga.Item("Sesso") & ""
                pProvNascita = dRiga.Item("Prov_nascita") & ""
                pProvResidenza = dRiga.Item("Prov_residenza") & ""
                pIndirizzo = dRiga.Item("Indirizzo") & ""
                pLocResidenza = dRiga.Item("Loc_residenza") & ""
                pCap = dRiga.Item("Cap_residenza") & ""
                pNazione = dRiga.Item("Nazione_residenza") & ""
                ' This is the value cmdSalva_Click checks before it writes STORICO_DIP.Modificato
                ' for the period.
                pModificato = dRiga.Item("Modificato") & ""
                dRiga = Nothing
            End If
            fineLoad = True
        Catch ex As Exception
            ' The exception is logged and reported here and not rethrown. A caller such as
            ' cmdSalva_Click or the navigation handlers therefore carries on after a failed
            ' reload.
            RegistraErrore(rifCodAzienda, Me.Name, "ShowForm", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    ''' <summary>
    ''' The Delete key raises no KeyPress, so it is caught in KeyDown to put the form into edit
    ''' mode. The other KeyDown handlers follow the same rule.
    ''' </summary>
    Private Sub txtCap_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCap.KeyDown

        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If

    End Sub

    Private Sub txtCap_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCap.KeyPress

        ' Keys that OnlyNum rejects are blanked. Any keypress, accepted or not, switches the form
        ' to edit mode.
        If OnlyNum(e.KeyChar, False) = False Then e.KeyChar = ""

        Call AbilitaCommand(True)

    End Sub

    Private Sub txtLocResidenza_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLocResidenza.KeyDown

        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    Private Sub txtLocResidenza_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLocResidenza.KeyPress

        ' The typed character is replaced by whatever IsValidInputChar returns for it. The same
        ' call is used for the name, place, address, nation and tax-code fields, and the form
        ' enters edit mode even when the character is replaced.
        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)

    End Sub

    Private Sub txtLuogo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLuogo.KeyDown

        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If

    End Sub

    Private Sub txtLuogo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLuogo.KeyPress

        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)

    End Sub

    Private Sub txtProvNascita_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProvNascita.KeyPress

        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)

    End Sub

    Private Sub txtNome_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNome.KeyDown

        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If

    End Sub

    Private Sub txtNome_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNome.KeyPress

        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)

    End Sub

    Private Sub txtSesso_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSesso.KeyDown

        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If

    End Sub

    Private Sub txtSesso_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSesso.KeyPress

        ' Only M or F in either case gets through, converted to upper case, plus backspace (code
        ' 8). Every other key is blanked.
        e.KeyChar = IIf(e.KeyChar Like "[MmFf]" Or Asc(e.KeyChar) = 8, UCase(e.KeyChar), "")
        ' The upper-casing means the field normally holds M or F. Controlli still accepts m and f,
        ' because text can reach the box without passing through this handler, for instance when
        ' ShowForm loads it from Sesso.
        Call AbilitaCommand(True)

    End Sub

    Private Sub txtCognome_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCognome.KeyDown

        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If

    End Sub

    Private Sub txtCognome_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCognome.KeyPress

        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)

    End Sub

    Private Sub txtNazione_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNazione.KeyDown

        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If

    End Sub

    Private Sub txtNazione_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNazione.KeyPress

        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)

    End Sub

    Private Sub txtProvResidenza_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProvResidenza.KeyDown
        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    Private Sub txtProvResidenza_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProvResidenza.KeyPress

        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)

    End Sub


    ''' <summary>
    ''' The tree in frmQuadriRedazionali is rebuilt after this form closes and reselects the current
    ''' id, so a freshly saved nurse appears there.
    ''' </summary>
    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        ' The form is closed and disposed first. The two calls that follow only read
        ' pIDDipendente, a plain field of this instance, which remains readable after Dispose.
        Me.Close()
        Me.Dispose()
        frmQuadriRedazionali.LoadParasubordinati()
        frmQuadriRedazionali.SelezionaNodoTreeView("", pIDDipendente)
    End Sub

    ''' <summary>
    ''' The checks run in a fixed order; the first failure shows a message, focuses its field and
    ''' returns False. Exceptions are rethrown so that cmdSalva logs them.
    ''' </summary>
    Private Function Controlli() As Boolean

        Dim dTab As DataTable
        Dim sSQL As String

        Try
            '
            If RTrim(txtCodiceFiscale.Text) = "" Then
                MessageBox.Show("Valorizzare il codice fiscale.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCodiceFiscale.Focus()
                Return False
            End If
            '
            If Len(txtCodiceFiscale.Text) <> 16 Then
                MessageBox.Show("Codice fiscale formalmente errato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCodiceFiscale.Focus()
                Return False
            End If
            '
            If RTrim(txtCognome.Text) = "" Then
                MessageBox.Show("Valorizzare il cognome.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCognome.Focus()
                Return False
            End If
            '
            If RTrim(txtNome.Text) = "" Then
                MessageBox.Show("Valorizzare il nome.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtNome.Focus()
                Return False
            End If
            '
            If RTrim(txtLuogo.Text) = "" Then
                MessageBox.Show("Valorizzare il luogo di nascita.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtLuogo.Focus()
                Return False
            End If
            '
            If RTrim(txtProvNascita.Text) = "" Then
                MessageBox.Show("Valorizzare la provincia di nascita.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtProvNascita.Focus()
                Return False
            End If
            '
            If RTrim(meDataNascita.Text) = "" Then
                MessageBox.Show("Valorizzare la data di nascita.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                meDataNascita.Focus()
                Return False
            End If
            '
            If IsDate(meDataNascita.Text) = False Then
                MessageBox.Show("Formato della data di nascita non valido.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                meDataNascita.Focus()
                Return False
            End If
            '
            If RTrim(txtSesso.Text) = "" Then
                MessageBox.Show("Valorizzare il campo sesso.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtSesso.Focus()
                Return False
            End If
            '
            If RTrim(txtSesso.Text) <> "M" And RTrim(txtSesso.Text) <> "F" And RTrim(txtSesso.Text) <> "f" And RTrim(txtSesso.Text) <> "m" Then
                MessageBox.Show("Digitare F o M nel campo sesso.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtSesso.Focus()
                Return False
            End If
            '
            If RTrim(txtIndirizzo.Text) = "" Then
                MessageBox.Show("Valorizzare l'indirizzo.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtIndirizzo.Focus()
                Return False
            End If
            '
            If RTrim(txtCap.Text) = "" Then
                MessageBox.Show("Valorizzare il CAP.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtCap.Focus()
                Return False
            End If
            '
            If RTrim(txtLocResidenza.Text) = "" Then
                MessageBox.Show("Valorizzare la località.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtLocResidenza.Focus()
                Return False
            End If
            '
            If RTrim(txtProvResidenza.Text) = "" Then
                MessageBox.Show("Valorizzare la provincia di residenza.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtProvResidenza.Focus()
                Return False
            End If
            '
            If RTrim(txtNazione.Text) = "" Then
                MessageBox.Show("Valorizzare la nazione di residenza.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtNazione.Focus()
                Return False
            End If
            '
            If Not pIDDipendente = 0 Then
                dTab = New DataTable
                sSQL = "SELECT ID_Dipendente FROM Dipendenti "
                ' The entered code goes through Apice before being placed between quotes, as every
                ' text value in this form's SQL does.
                sSQL = sSQL & " WHERE Cod_fiscale = '" & Apice(txtCodiceFiscale.Text) & "'"
                sSQL = sSQL & " AND ID_Dipendente <> " & pIDDipendente
                Call Query_Select(sSQL, rifCodAzienda, dTab)
                If dTab.Rows.Count > 0 Then
                    ' Unlike the checks above, this failure moves focus nowhere.
                    MessageBox.Show("Un infermiere con codice fiscale '" & txtCodiceFiscale.Text & "' risulta già presente.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            ' Rethrowing hands the exception to the Try in cmdSalva_Click, which logs it under the
            ' name cmdSalva_Click and shows the generic error message.
            Throw ex
        End Try

    End Function

    Private Sub cmdSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalva.Click

        ' Each branch ReDims this array to exactly the number of statements it builds and passes
        ' the whole array to Query_Execute_Trans in a single call. The order of the slots is the
        ' order in which the statements are handed over.
        Dim sSQL() As String
        Dim sCodfiscaleteorico As String
        Dim i As Integer
        Dim dTab, dTab1 As DataTable
        Dim sSQL1, sSQL2 As String


        Try
            '
            If Len(txtCodiceFiscale.Text) = 16 And ControllaCF(UCase(txtCodiceFiscale.Text)) = False Then
                ' Button2 makes No the default answer, so pressing Enter leaves the user on the
                ' tax code field without saving.
                If MessageBox.Show("Codice fiscale formalmente errato," & vbLf & "se ne conferma, comunque, la correttezza?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    txtCodiceFiscale.Focus()
                    Exit Sub
                End If
            End If
            '
            If chkAttivo.Checked Then
                '
                If Controlli() = False Then
                    Exit Sub
                End If
                sCodfiscaleteorico = ""
                ' CDate is reached only after Controlli has confirmed the text with IsDate.
                ' Surname and name are trimmed here, but the sex text is passed as it stands.
                sCodfiscaleteorico = SoloAnagraficaCF(Trim(txtCognome.Text), Trim(txtNome.Text), CDate(meDataNascita.Text), txtSesso.Text)
                ' Only the first 11 characters of the entered code are compared with the value
                ' SoloAnagraficaCF returns. A mismatch can be confirmed by the user.
                If Strings.Left(txtCodiceFiscale.Text, 11) <> sCodfiscaleteorico Then
                    ' As with the earlier prompt, No is the default button. Answering Yes
                    ' continues with the entered code unchanged.
                    If MessageBox.Show("Il Codice fiscale immesso risulta diverso da quello calcolato." & vbLf & "Se ne conferma, comunque, la correttezza ?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                        txtCodiceFiscale.Focus()
                        Exit Sub
                    End If
                End If
            End If
            '
            If pIDDipendente = 0 Then
                '
                If chkAttivo.Checked = False Then
                    ' A new record must be active. An unticked save also skipped Controlli above,
                    ' so this is the only check a new unticked record meets before being refused.
                    MessageBox.Show("Impossibile inserire un nuovo infermiere non attivo.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    chkAttivo.Focus()
                    Exit Sub
                End If
                ' i is the next free slot and is bumped after each statement. The STORICO_DIP and
                ' WCOMP inserts therefore land in slots 1 and 2 for a new tax code, or in slots 0
                ' and 1 for a known one.
                i = 0
                dTab = New DataTable
                sSQL1 = "SELECT ID_Dipendente FROM Dipendenti "
                sSQL1 = sSQL1 & " WHERE Cod_fiscale = '" & Apice(txtCodiceFiscale.Text) & "'"
                ' The typed code is the key for the whole batch: this lookup, the later inserts
                ' and the final id read all find the nurse by this Cod_fiscale.
                Call Query_Select(sSQL1, rifCodAzienda, dTab)
                ' An unknown tax code gets three statements (ReDim (2) gives slots 0 to 2). A
                ' known one gets two, and the existing DIPENDENTI data is kept: nothing typed on
                ' the form is written to it.
                If dTab.Rows.Count = 0 Then

                    ReDim sSQL(2)
                    sSQL(i) = "INSERT INTO DIPENDENTI (Cod_fiscale, Cognome, Nome,"
                    sSQL(i) = sSQL(i) & " Data_nascita,  Loc_nascita, Prov_nascita, Sesso, Indirizzo, Loc_residenza, "
                    sSQL(i) = sSQL(i) & " Prov_residenza, Cap_residenza, Nazione_residenza)"
                    sSQL(i) = sSQL(i) & " VALUES ("
                    sSQL(i) = sSQL(i) & "'" & Apice(txtCodiceFiscale.Text) & "'"
                    sSQL(i) = sSQL(i) & ", '" & Apice(txtCognome.Text) & "'"
                    sSQL(i) = sSQL(i) & ",'" & Apice(txtNome.Text) & "'"
                    ' The birth date is written as the masked text between quotes, in the form the
                    ' mask shows, and is left to the database to interpret.
                    sSQL(i) = sSQL(i) & ",'" & meDataNascita.Text & "'"
                    sSQL(i) = sSQL(i) & ",'" & Apice(txtLuogo.Text) & "'"
                    sSQL(i) = sSQL(i) & ",'" & Apice(txtProvNascita.Text) & "'"
                    sSQL(i) = sSQL(i) & ",'" & Apice(txtSesso.Text) & "'"
                    sSQL(i) = sSQL(i) & ",'" & Apice(txtIndirizzo.Text) & "'"
                    sSQL(i) = sSQL(i) & ",'" & Apice(txtLocResidenza.Text) & "'"
                    sSQL(i) = sSQL(i) & ",'" & Apice(txtProvResidenza.Text) & "'"
                    sSQL(i) = sSQL(i) & ",'" & Apice(txtCap.Text) & "'"
                    sSQL(i) = sSQL(i) & ",'" & Apice(txtNazione.Text) & "'"
                    sSQL(i) = sSQL(i) & ")"
                    i = i + 1
                    '
                Else
                    ' The stored data wins over what was typed. The ShowForm call at the end of
                    ' the save reloads the form from the stored row when it finds one, so the
                    ' typed values are replaced on screen.
                    MessageBox.Show("Il nominativo risulta già registrato in precedenti denunce." & vbLf & "I dati anagrafici immessi saranno sostituiti con quelli già presenti." & vbLf & "Si invita a verificarne la correttezza", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ReDim sSQL(1)
                End If
                '
                sSQL(i) = "INSERT INTO STORICO_DIP (id_dipendente, ID_Periodo, Attivo, Nuovo, Modificato) "
                sSQL(i) = sSQL(i) & " SELECT id_dipendente "
                sSQL(i) = sSQL(i) & "," & rifIDPeriodo
                ' chkAttivo was confirmed as ticked above, so on this path the value is always -1.
                sSQL(i) = sSQL(i) & "," & IIf(chkAttivo.Checked = True, -1, 0)
                ' A new period row is flagged both Nuovo and Modificato.
                sSQL(i) = sSQL(i) & ",-1,-1"
                sSQL(i) = sSQL(i) & " FROM DIPENDENTI where cod_fiscale = '" & Apice(txtCodiceFiscale.Text) & "'"
                ' A known nurse already in this period keeps the one row it has.
                sSQL(i) = sSQL(i) & " AND id_dipendente NOT IN (SELECT id_dipendente FROM STORICO_DIP WHERE ID_Periodo = " & rifIDPeriodo & ")"
                '
                i = i + 1
                '
                sSQL(i) = "INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Anno_Comp, Mese_Comp, Cod_qualifica, flAssicurato) "
                sSQL(i) = sSQL(i) & " SELECT id_dipendente," & rifIDPeriodo & ",1, "
                sSQL(i) = sSQL(i) & rifUltimoAnno & "," & rifUltimoMese & ", 1, 0 "
                sSQL(i) = sSQL(i) & " FROM DIPENDENTI where cod_fiscale = '" & Apice(txtCodiceFiscale.Text) & "'"
                ' The two NOT IN filters skip the row when the nurse already has WCOMP rows for
                ' the period, or when the period row is inactive. For a known nurse already
                ' present in the period and inactive, neither the STORICO_DIP insert nor the WCOMP
                ' insert adds anything.
                sSQL(i) = sSQL(i) & " AND id_dipendente NOT IN (SELECT id_Dipendente FROM WCOMP WHERE ID_Periodo = " & rifIDPeriodo & ")"
                sSQL(i) = sSQL(i) & " AND id_dipendente NOT IN (SELECT id_dipendente FROM STORICO_DIP WHERE ID_Periodo = " & rifIDPeriodo & " AND Attivo = 0)"
                Call Query_Execute_Trans(sSQL, rifCodAzienda)

                ' The id is read back by tax code because the insert does not return it. Rows(0)
                ' relies on the batch above having created or found the row.
                dTab1 = New DataTable
                sSQL2 = "SELECT ID_Dipendente FROM DIPENDENTI WHERE cod_fiscale = '" & Apice(txtCodiceFiscale.Text) & "'"
                Call Query_Select(sSQL2, rifCodAzienda, dTab1)

                ' If the tax code matches more than one DIPENDENTI row, the first one returned
                ' becomes the current record.
                pIDDipendente = dTab1.Rows(0).Item("ID_Dipendente")
                '
            Else ' update dipendente 
                '
                If pIDDipendente > 0 Then ' update dipendente ........
                    '
                    If chkAttivo.Checked = False Then
                        If pFlAttivo = True Then
                            ' Answering No leaves before any write, so edits to the personal data
                            ' are not saved either and the form stays in edit mode.
                            If MessageBox.Show("La disattivazione dell'infermiere comporta" & vbLf & "l'azzeramento dei dati retributivi" & vbLf & "Si conferma l'operazione ?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                Exit Sub
                            End If
                            ' Deactivating an active nurse wipes the pay data for this period.
                            ' WCONTR and WMESIC rows are found through WCOMP.id_Compenso, so they
                            ' must be deleted before WCOMP; if WCOMP went first, the joins would
                            ' match nothing and those rows would stay.
                            ReDim sSQL(2)
                            sSQL(0) = "DELETE WCONTR.* "
                            sSQL(0) = sSQL(0) & " FROM (WCOMP INNER JOIN STORICO_DIP ON (WCOMP.ID_Periodo = STORICO_DIP.ID_Periodo) "
                            sSQL(0) = sSQL(0) & " AND (WCOMP.id_Dipendente = STORICO_DIP.id_Dipendente)) "
                            sSQL(0) = sSQL(0) & " INNER JOIN WCONTR ON WCOMP.id_Compenso = WCONTR.id_Compenso "
                            sSQL(0) = sSQL(0) & " WHERE (((STORICO_DIP.id_Dipendente)=" & pIDDipendente & ") "
                            sSQL(0) = sSQL(0) & " AND ((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ")) "
                            sSQL(1) = "DELETE WMESIC.* "
                            sSQL(1) = sSQL(1) & " FROM (WCOMP INNER JOIN STORICO_DIP ON (WCOMP.ID_Periodo = STORICO_DIP.ID_Periodo) "
                            sSQL(1) = sSQL(1) & " AND (WCOMP.id_Dipendente = STORICO_DIP.id_Dipendente)) "
                            sSQL(1) = sSQL(1) & " INNER JOIN WMESIC ON WCOMP.id_Compenso = WMESIC.id_Compenso "
                            sSQL(1) = sSQL(1) & " WHERE (((STORICO_DIP.id_Dipendente)=" & pIDDipendente & ") "
                            sSQL(1) = sSQL(1) & " AND ((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ")) "
                            sSQL(2) = "DELETE WCOMP.*, STORICO_DIP.ID_Periodo "
                            sSQL(2) = sSQL(2) & " FROM WCOMP INNER JOIN STORICO_DIP ON (WCOMP.ID_Periodo = STORICO_DIP.ID_Periodo) "
                            sSQL(2) = sSQL(2) & " AND (WCOMP.id_Dipendente = STORICO_DIP.id_Dipendente) "
                            sSQL(2) = sSQL(2) & " WHERE (((STORICO_DIP.id_Dipendente)=" & pIDDipendente & ") AND "
                            sSQL(2) = sSQL(2) & " ((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ")) "
                            Call Query_Execute_Trans(sSQL, rifCodAzienda)
                        End If
                    Else
                        If chkAttivo.Checked = True Then
                            ' Reactivating a nurse adds one blank WCOMP row for the last reference
                            ' month. That mirrors the row created for a new nurse and replaces the
                            ' rows deleted on deactivation.
                            If pFlAttivo = False Then
                                ' The nurse already exists, so the literal id is used here rather
                                ' than a lookup by tax code.
                                ReDim sSQL(0)
                                sSQL(0) = "INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Anno_Comp, Mese_Comp, Cod_qualifica, flAssicurato) "
                                sSQL(0) = sSQL(0) & " Values (" & pIDDipendente & "," & rifIDPeriodo & ",1, "
                                sSQL(0) = sSQL(0) & rifUltimoAnno & "," & rifUltimoMese & ",1,0) "
                                Call Query_Execute_Trans(sSQL, rifCodAzienda)
                            End If
                        End If
                    End If
                    '
                    pFlModificato = False
                    '
                    If pCodiceFiscale <> txtCodiceFiscale.Text Then
                        pFlModificato = True
                    Else
                        If pCognome <> txtCognome.Text Then
                            pFlModificato = True
                        Else
                            If pNome <> txtNome.Text Then
                                pFlModificato = True
                            Else
                                If pLuogo <> txtLuogo.Text Then
                                    pFlModificato = True
                                Else
                                    If pNascita <> meDataNascita.Text Then
                                        pFlModificato = True
                                    Else
                                        If pSesso <> txtSesso.Text Then
                                            pFlModificato = True
                                        Else
                                            If pProvNascita <> txtProvNascita.Text Then
                                                pFlModificato = True
                                            Else
                                                If pProvResidenza <> txtProvResidenza.Text Then
                                                    pFlModificato = True
                                                Else
                                                    If pIndirizzo <> txtIndirizzo.Text Then
                                                        pFlModificato = True
                                                    Else
                                                        If pLocResidenza <> txtLocResidenza.Text Then
                                                            pFlModificato = True
                                                        Else
                                                            If pCap <> txtCap.Text Then
                                                                pFlModificato = True
                                                            Else
                                                                If pNazione <> txtNazione.Text Then
                                                                    pFlModificato = True
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    '
                    ReDim sSQL(1)
                    If pFlModificato = True Then
                        sSQL(0) = "UPDATE Dipendenti SET "
                        ' Cod_fiscale itself can be changed here. For an active nurse, Controlli
                        ' has already refused a code held by another DIPENDENTI row.
                        sSQL(0) = sSQL(0) & " Cod_fiscale='" & Apice(txtCodiceFiscale.Text) & "'"
                        sSQL(0) = sSQL(0) & ",Cognome ='" & Apice(txtCognome.Text) & "'"
                        sSQL(0) = sSQL(0) & ",Nome ='" & Apice(txtNome.Text) & "'"
                        ' A blank mask reads "  /  /". In that case Data_nascita is left out of
                        ' the update, so the stored date is kept.
                        If meDataNascita.Text <> "  /  /" Then
                            sSQL(0) = sSQL(0) & ",Data_nascita = '" & meDataNascita.Text & "'"
                        End If
                        sSQL(0) = sSQL(0) & ",Loc_nascita ='" & Apice(txtLuogo.Text) & "'"
                        sSQL(0) = sSQL(0) & ",Indirizzo='" & Apice(txtIndirizzo.Text) & "'"
                        sSQL(0) = sSQL(0) & ",Prov_nascita ='" & Apice(txtProvNascita.Text) & "'"
                        sSQL(0) = sSQL(0) & ",Cap_residenza='" & Apice(txtCap.Text) & "'"
                        sSQL(0) = sSQL(0) & ",Loc_residenza ='" & Apice(txtLocResidenza.Text) & "'"
                        sSQL(0) = sSQL(0) & ",Sesso='" & Apice(txtSesso.Text) & "'"
                        sSQL(0) = sSQL(0) & ",Nazione_residenza='" & Apice(txtNazione.Text) & "'"
                        sSQL(0) = sSQL(0) & ",Prov_residenza='" & Apice(txtProvResidenza.Text) & "'"
                        sSQL(0) = sSQL(0) & " WHERE ID_Dipendente = " & pIDDipendente
                        '
                    End If
                    '
                    sSQL(1) = "UPDATE Storico_Dip SET "
                    sSQL(1) = sSQL(1) & " Attivo = " & IIf(chkAttivo.Checked = True, -1, 0)
                    ' Modificato is only written while it is still false. Once a period row is
                    ' flagged as modified, a later save with no changes does not clear it.
                    If pModificato = False Then
                        ' Example: with pModificato False and only the address edited, Modificato
                        ' = -1 is written. With pModificato False and nothing edited, 0 is
                        ' written. With pModificato True, the column is left out of the SET list.
                        sSQL(1) = sSQL(1) & ", Modificato = " & IIf(pFlModificato = True, -1, 0)
                    End If
                    sSQL(1) = sSQL(1) & " WHERE id_dipendente =" & pIDDipendente & " and id_periodo= " & rifIDPeriodo
                    Call Query_Execute_Trans(sSQL, rifCodAzienda)
                    flRicalcoloContributi = False
                    '
                End If
                '
            End If
            '
            pFlDipendente = False
            pFlParasubordinato = True
            pFlAttivo = chkAttivo.Checked
            ' The message is shown before the reload, so it appears even if the reload below finds
            ' no row or fails.
            MessageBox.Show("Operazione effettuata correttamente", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Reloading the record refreshes the snapshot, so the next save compares against what
            ' was just written.
            Call ShowForm(pIDDipendente, fSoloAttivi)
            '
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "cmdSalva_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' The Exit Sub paths above skip this line, so after a refused check the form stays in edit
        ' mode with Save enabled for correction.
        Call AbilitaCommand(False)

    End Sub

    ''' <summary>
    ''' On a new unsaved record, Annulla clears the form and jumps to the first nurse of the period
    ''' by surname and name, with no active-only filter. On an existing record it reloads the stored
    ''' values, discarding the edits.
    ''' </summary>
    Private Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        If pIDDipendente = 0 Then
            Pulisci()
            Try
                Dim dTab As DataTable
                Dim sSQL As String

                dTab = New DataTable
                sSQL = " SELECT * From STORICO_DIP, DIPENDENTI "
                sSQL = sSQL & " WHERE ID_Periodo = " & rifIDPeriodo
                sSQL = sSQL & " AND STORICO_DIP.id_Dipendente=DIPENDENTI.id_Dipendente "
                ' Rows(0) is the first nurse by surname and name. Ties are left to the database,
                ' since no id is in the ORDER BY.
                sSQL = sSQL & " ORDER BY Cognome, Nome"
                Call Query_Select(sSQL, rifCodAzienda, dTab)
                ' With no nurse in the period, the form is left cleared and pIDDipendente stays 0.
                If dTab.Rows.Count > 0 Then
                    ' Both tables carry id_Dipendente, so the value is read by the table-qualified
                    ' column name as it comes back from this join.
                    Call ShowForm(dTab.Rows(0).Item("DIPENDENTI.id_dipendente"), fSoloAttivi)
                End If

            Catch ex As Exception
                RegistraErrore(rifCodAzienda, Me.Name, "cmdSuccessivo_Click", Err.Number, Err.Description)
                MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            Call ShowForm(pIDDipendente, fSoloAttivi)
        End If

        ' Annulla always ends in browse mode, even after the clearing path found nobody to show.
        Call AbilitaCommand(False)
        cmdNuovo.Focus()

    End Sub

    ''' <summary>
    ''' This only clears the controls. pIDDipendente and the snapshot fields are left to the caller.
    ''' </summary>
    Private Sub Pulisci()

        Try
            txtCap.Text = ""
            txtCodiceFiscale.Text = ""
            txtCognome.Text = ""
            meDataNascita.Text = ""
            txtIndirizzo.Text = ""
            txtLocResidenza.Text = ""
            txtLuogo.Text = ""
            txtNazione.Text = ""
            txtNome.Text = ""
            txtProvNascita.Text = ""
            txtProvResidenza.Text = ""
            txtSesso.Text = ""
            chkAttivo.Checked = False
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "Pulisci", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub cmdNuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuovo.Click
        Nuovo()
    End Sub

    ''' <summary>
    ''' Pulisci unticks chkAttivo, so Attivo is ticked again afterwards because a new nurse must be
    ''' active.
    ''' </summary>
    Private Sub Nuovo()

        Try
            Call Pulisci()
            ' Zeroing the id after clearing is what marks the record as new. cmdSalva_Click then
            ' takes the insert path, and cmdAnnulla_Click takes the clear-and-jump path.
            pIDDipendente = 0
            ' Edit mode disables navigation, print, pay details and Close until Salva or Annulla
            ' is used.
            Call AbilitaCommand(True)
            chkAttivo.Checked = True
            txtCodiceFiscale.Focus()
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "Nuovo", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub frmAnagraficaDipendente_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs when ShowForm first calls Show and leaves the form in browse mode. A Nuovo
        ' call later in ShowForm switches it to edit mode.
        Try
            ' Inserire qui il codice di inizializzazione dell'utente.
            Call AbilitaCommand(False)
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "frmAnagraficaDipendente_Load", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' AbilitaCommand(True) disables this button, so it is never clicked while unsaved edits are on
    ''' the form.
    ''' </summary>
    Private Sub cmdRetribuzioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetribuzioni.Click
        Dim dTab As DataTable
        Dim sSQL As String
        Dim blNuovoInserimento As Boolean

        Try
            ' Pay details are only opened for active nurses. The first WCOMP row by year, month
            ' and Riga is passed on, or 0 if there is none, and this form then closes.
            If chkAttivo.Checked = False Then
                MessageBox.Show("Funzione non ammessa per gli infermieri disattivati.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            '
            dTab = New DataTable
            blNuovoInserimento = False
            sSQL = "SELECT * From WCOMP "
            sSQL = sSQL & " WHERE ID_Periodo = " & rifIDPeriodo
            sSQL = sSQL & " AND id_dipendente= " & pIDDipendente
            sSQL = sSQL & " order by Anno_comp, Mese_comp, Riga"
            Call Query_Select(sSQL, rifCodAzienda, dTab)
            
            ' Either way frmCompensi opens for pIDDipendente and this form closes. The only
            ' difference is the id_compenso passed, which is 0 when the nurse has no WCOMP row for
            ' the period.
            If dTab.Rows.Count > 0 Then
                frmCompensi.ShowForm(pIDDipendente, dTab.Rows(0).Item("id_compenso"))
                ' Closing here skips the tree refresh that cmdChiudi_Click performs.
                Me.Close()
            Else
                frmCompensi.ShowForm(pIDDipendente, 0)
                Me.Close()
            End If
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "cmdRetribuzioni_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdPrecedente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrecedente.Click
        '
        Dim dTab As DataTable
        Dim sSQL As String
        '
        Try
            dTab = New DataTable
            sSQL = "SELECT * "
            sSQL = sSQL & "FROM STORICO_DIP INNER JOIN DIPENDENTI ON STORICO_DIP.id_Dipendente = DIPENDENTI.id_Dipendente "
            ' The period filter keeps navigation within rifIDPeriodo, the same period ShowForm
            ' loads.
            sSQL = sSQL & "WHERE (((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ") "
            ' Records are compared field by field: trimmed surname, then name, then id. For
            ' example Rossi Anna with id 9 comes before Rossi Anna with id 12, and Rossi Paolo
            ' before Rossini Anna, as in the ORDER BY.
            sSQL = sSQL & " AND (Trim([DIPENDENTI].[Cognome]) < '" & Apice(Trim(txtCognome.Text)) & "' OR (Trim([DIPENDENTI].[Cognome]) = '" & Apice(Trim(txtCognome.Text)) & "' "
            sSQL = sSQL & " AND (Trim([DIPENDENTI].[Nome]) < '" & Apice(Trim(txtNome.Text)) & "' OR (Trim([DIPENDENTI].[Nome]) = '" & Apice(Trim(txtNome.Text)) & "' AND [DIPENDENTI].[id_Dipendente] < " & pIDDipendente & "))))) "
            ' The active-only test matches the one in ShowForm, so every record reached here can
            ' also be loaded there.
            If fSoloAttivi Then
                sSQL = sSQL & " AND STORICO_DIP.Attivo = -1 "
            End If
            ' Descending order puts the nearest earlier record first. Example: on Rossi Paolo id
            ' 12, with Rossi Anna id 9 and Bianchi Luca id 3 earlier, Rows(0) is Rossi Anna.
            sSQL = sSQL & "ORDER BY DIPENDENTI.Cognome desc, DIPENDENTI.Nome desc, STORICO_DIP.id_dipendente desc ;"
            Call Query_Select(sSQL, rifCodAzienda, dTab)
            If dTab.Rows.Count > 0 Then
                ' ShowForm reloads the controls and snapshot but does not call AbilitaCommand, so
                ' the button states set here survive the reload.
                Call ShowForm(dTab.Rows(0).Item("DIPENDENTI.id_dipendente"), fSoloAttivi)
                ' A successful step back means a later record exists, so Successivo is re-enabled
                ' in case it was disabled at the end of the list.
                cmdSuccessivo.Enabled = True
            Else
                ' No earlier record exists, so the button is disabled. Moving back re-enables
                ' Successivo below.
                cmdPrecedente.Enabled = False
            End If
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "cmdPrecedente_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' True is edit mode: only Annulla and Salva are enabled. False is browse mode: Save and Cancel
    ''' are off and everything else is on. Navigation is therefore impossible while unsaved edits
    ''' exist.
    ''' </summary>
    Private Sub AbilitaCommand(ByVal perSalvare As Boolean)

        cmdNuovo.Enabled = Not perSalvare
        cmdAnnulla.Enabled = perSalvare
        cmdSalva.Enabled = perSalvare
        cmdRetribuzioni.Enabled = Not perSalvare
        cmdStampa.Enabled = Not perSalvare
        cmdPrecedente.Enabled = Not perSalvare
        cmdSuccessivo.Enabled = Not perSalvare
        ' Close is locked while editing too, so with unsaved changes this form cannot be left
        ' through cmdChiudi; Salva or Annulla must come first.
        cmdChiudi.Enabled = Not perSalvare

    End Sub

    Private Sub cmdSuccessivo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSuccessivo.Click
        '
        Dim dTab As DataTable
        Dim sSQL As String
        '
        Try
            dTab = New DataTable
            sSQL = "SELECT * "
            sSQL = sSQL & "FROM STORICO_DIP INNER JOIN DIPENDENTI ON STORICO_DIP.id_Dipendente = DIPENDENTI.id_Dipendente "
            sSQL = sSQL & "WHERE (((STORICO_DIP.ID_Periodo)=" & rifIDPeriodo & ") "
            ' This mirrors cmdPrecedente_Click with every comparison reversed. Example: on Rossi
            ' Anna id 9, Rossi Anna id 12 comes next, then Rossi Paolo, then Rossini Anna.
            sSQL = sSQL & " AND (Trim([DIPENDENTI].[Cognome]) > '" & Apice(Trim(txtCognome.Text)) & "' OR (Trim([DIPENDENTI].[Cognome]) = '" & Apice(Trim(txtCognome.Text)) & "' "
            sSQL = sSQL & " AND (Trim([DIPENDENTI].[Nome]) > '" & Apice(Trim(txtNome.Text)) & "' OR (Trim([DIPENDENTI].[Nome]) = '" & Apice(Trim(txtNome.Text)) & "' AND [DIPENDENTI].[id_Dipendente] > " & pIDDipendente & "))))) "
            If fSoloAttivi Then
                sSQL = sSQL & " AND STORICO_DIP.Attivo = -1"
            End If
            ' Ascending order puts the nearest later record in Rows(0).
            sSQL = sSQL & " ORDER BY DIPENDENTI.Cognome, DIPENDENTI.Nome, STORICO_DIP.id_dipendente;"
            Call Query_Select(sSQL, rifCodAzienda, dTab)
            If dTab.Rows.Count > 0 Then
                Call ShowForm(dTab.Rows(0).Item("DIPENDENTI.id_dipendente"), fSoloAttivi)
                ' A successful step forward means an earlier record exists, so Precedente is
                ' switched back on.
                cmdPrecedente.Enabled = True
            Else
                ' At the end of the list only this button is disabled. It is switched on again by
                ' a step back or by any call to AbilitaCommand(False).
                cmdSuccessivo.Enabled = False
            End If
        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "cmdSuccessivo_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub txtCodiceFiscale_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCodiceFiscale.KeyDown

        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If

    End Sub
    Private Sub txtCodiceFiscale_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodiceFiscale.KeyPress

        ' The tax code goes through the same character filter as the other text fields. Its length
        ' and format are checked only when saving, by Controlli and ControllaCF.
        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)

    End Sub

    Private Sub txtIndirizzo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIndirizzo.KeyDown

        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If

    End Sub

    Private Sub txtIndirizzo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIndirizzo.KeyPress

        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)

    End Sub

    Private Sub meDecorrenza_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If OnlyNum(e.KeyChar, False) = False Then e.KeyChar = ""

        Call AbilitaCommand(True)

    End Sub

    ''' <summary>
    ''' Toggling the checkbox counts as an edit, so Save becomes available.
    ''' </summary>
    Private Sub chkAttivo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAttivo.Click

        Call AbilitaCommand(True)

    End Sub

    Private Sub meDataNascita_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles meDataNascita.KeyDown

        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    ''' <summary>
    ''' OnlyNum decides which characters pass, as it does for the CAP field. Rejected characters are
    ''' blanked but still switch the form to edit mode.
    ''' </summary>
    Private Sub meDataNascita_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles meDataNascita.KeyPress

        If OnlyNum(e.KeyChar, False) = False Then e.KeyChar = ""

        Call AbilitaCommand(True)

    End Sub

    ''' <summary>
    ''' Print is switched on by ShowForm after a successful load and by AbilitaCommand(False).
    ''' Nothing from the current record is passed; the report receives 2 and the last reference
    ''' month and year.
    ''' </summary>
    Private Sub cmdStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStampa.Click
        ' The month is padded to two digits before the year, so month "3" becomes "03/" followed
        ' by the year.
        frmStampe.ShowForm(2, rifUltimoMese.PadLeft(2, "0"c) & "/" & rifUltimoAnno, Nothing, "", 0)
    End Sub


End Class
