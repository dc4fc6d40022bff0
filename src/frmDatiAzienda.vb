' Shows and saves one company's master data and its reference period, either editing an existing
' company or creating a new one. frmCodiceAzienda decides the mode: ShowForm sets it only when
' given a company code and loads that company's AZIENDA row into the fields, otherwise the form
' opens blank for creation. Every edit handler calls AbilitaCommand(True), which enables Save and
' disables Exit, and loading, saving and cancelling reset it with False. cmdSalva_Click runs
' Controlli first, then either updates AZIENDA in the company's own database or copies a template
' database, fills it, records the first period and adds the company to the AZIENDE list. Both
' paths then publish the company and period into the shared rif* variables and the MDI parent's
' title.
Imports System.Windows.Forms
Imports System.IO
Imports System.Data

Public Class frmDatiAzienda
    ''' <summary>
    ''' Stays empty unless ShowForm receives a code. Controlli, cmdSalva_Click and its error cleanup
    ''' all treat empty as creation mode.
    ''' </summary>
    Dim frmCodiceAzienda As String
    ''' <summary>
    ''' frmAnno and frmMese keep the period the form was opened with, so cmdAnnulla_Click can reload
    ''' the same data. frmIdPeriodo receives the id_periodo that the storico_az subquery finds for
    ''' that year and month.
    ''' </summary>
    Dim frmAnno, frmMese, frmIdPeriodo As Integer
    Dim flFineLoad As Boolean

    ''' <summary>
    ''' The company code is passed to Query_Select next to the SQL and selects which company
    ''' database is read. Called with no code, only the month field gets focus and all fields stay
    ''' empty.
    ''' </summary>
    Public Sub ShowForm(Optional ByVal sCodAzienda As String = "", Optional ByVal iAnnoRif As Integer = 0, Optional ByVal iMeseRif As Integer = 0)
        Dim tmpTable As DataTable
        Dim sSQL As String

        Me.MdiParent = frmMDI
        Me.Show()
        Try
            If sCodAzienda <> "" Then
                frmCodiceAzienda = sCodAzienda
                frmAnno = iAnnoRif
                frmMese = iMeseRif

                tmpTable = New DataTable
                sSQL = "SELECT AZIENDA.* "
                ' The period id comes from a subquery on year and month, for example iAnnoRif 2013
                ' and iMeseRif 4 give "anno_rif=2013 and mese_rif=4". It is returned as an extra
                ' column of the company row.
                sSQL = sSQL & ",(select id_periodo from storico_az where anno_rif=" & iAnnoRif & " and mese_rif=" & iMeseRif & ") as id_periodo "

                sSQL = sSQL & " FROM AZIENDA "
                Call Query_Select(sSQL, sCodAzienda, tmpTable)

                ' Only the first row is read; if the query returns no row the exception goes to
                ' the Catch, which logs it and shows the generic message.
                With tmpTable.Rows(0)

                    ' Concatenating with "" turns the column value into a string, which VB then
                    ' converts to the Integer field.
                    frmIdPeriodo = .Item("id_periodo") & ""

                    ' RTrim strips trailing padding from the stored values before display.
                    txtPosENPAPI_1.Text = RTrim(.Item("Cod_Azienda")) & ""
                    txtRagSoc1.Text = RTrim(.Item("Ragione_Sociale1")) & ""
                    txtRagSoc2.Text = RTrim(.Item("Ragione_Sociale2")) & ""

                    ' The code field is locked in edit mode because the edit-mode UPDATE in
                    ' cmdSalva_Click never writes Cod_Azienda.
                    lblPosENPAPI.Enabled = False
                    txtPosENPAPI_1.Enabled = False

                    ' Both ends are trimmed here because Controlli checks this field's exact
                    ' length (11 or 16).
                    txtPartitaIVA.Text = RTrim(LTrim(.Item("Cod_Fiscale"))) & ""
                    txtIndirizzo.Text = RTrim(.Item("Indirizzo")) & ""
                    txtLocalita.Text = RTrim(.Item("Localita")) & ""
                    txtCap.Text = RTrim(.Item("Cap")) & ""
                    txtProvincia.Text = RTrim(.Item("Provincia")) & ""
                    ' Of all the columns read, only the PEC column is tested for DBNull before
                    ' trimming.
                    If .IsNull("Indirizzo_PEC") Then
                        txtPEC.Text = ""
                    Else
                        txtPEC.Text = RTrim(.Item("Indirizzo_PEC")) & ""
                    End If

                    ' The month is zero-padded for display, so 3 becomes "03". The period group is
                    ' disabled because in edit mode the period is fixed.
                    txtMese.Text = CStr(iMeseRif).PadLeft(2, "0")
                    txtAnno.Text = iAnnoRif
                    grbPeriodo.Enabled = False

                End With
            Else
                ' al caricamento ... metto il focus sul mese 
                txtMese.Focus()
            End If

            ' Filling the text boxes fires their TextChanged handlers, which enable Save; this
            ' final call resets the buttons so a freshly loaded form shows no pending changes.
            Call AbilitaCommand(False)

        Catch ex As Exception
            ' The error is logged under rifCodAzienda, the globally current company, not under the
            ' sCodAzienda argument.
            RegistraErrore(rifCodAzienda, Me.Name, "ShowForm", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reads Cod_contratto for a contribution code, from the given company's database or, with an
    ''' empty code, through Query_Select_Template. The result comes from the first row; after an
    ''' exception the Catch runs and the function returns the Integer default 0.
    ''' </summary>
    Private Function getContratto(ByVal pCodContribuzione As Integer, ByVal sCodAzienda As String) As Integer

        Try

            Dim tmpTable As New DataTable

            sSQL = "SELECT Cod_contratto FROM TAB_CONTRIBUZIONE where Cod_contribuzione = " & pCodContribuzione

            If sCodAzienda <> "" Then
                Call Query_Select(sSQL, sCodAzienda, tmpTable)
            Else
                Call Query_Select_Template(sSQL, tmpTable)
            End If

            getContratto = tmpTable.Rows(0)("Cod_contratto")

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "getContratto", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Delete is not a character key and raises no KeyPress, so KeyDown is the place that enables
    ''' Save for it.
    ''' </summary>
    Private Sub txtCap_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCap.KeyDown
        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    ''' <summary>
    ''' Characters that OnlyNum rejects are replaced with Chr(0). Save is enabled on every key
    ''' press, even for a rejected character.
    ''' </summary>
    Private Sub txtCap_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCap.KeyPress
        If OnlyNum(e.KeyChar, False) = False Then
            e.KeyChar = Chr(0)
        End If
        Call AbilitaCommand(True)
    End Sub
    ''' <summary>
    ''' Cancel is always available. Save and Exit are never enabled together, so while edits are
    ''' pending the buttons offer only Save or Cancel.
    ''' </summary>
    Private Sub AbilitaCommand(ByVal perSalvare As Boolean)
        cmdAnnulla.Enabled = True
        cmdSalva.Enabled = perSalvare
        cmdUscita.Enabled = Not perSalvare
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which shows a message and focuses
    ''' the field concerned. Any exception, such as CInt failing on the month, returns False without
    ''' a message.
    ''' </summary>
    Private Function Controlli() As Boolean
        Dim retVal As Boolean

        Try

            ' RTrim is used, so a month made only of spaces counts as empty.
            If RTrim(txtMese.Text) = "" Then
                MessageBox.Show("Valorizzare il mese.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtMese.Focus()
                Return False
            End If

            ' The month must be 1 to 12, as txtMese_LostFocus says; the key filter allows only digits.
            If CInt(txtMese.Text) < 1 Or CInt(txtMese.Text) > 12 Then
                MessageBox.Show("Mese errato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtMese.Focus()
                Return False
            End If

            If RTrim(txtAnno.Text) = "" Then
                MessageBox.Show("Valorizzare l'anno.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtAnno.Focus()
                Return False
            Else
                ' The year and the two-character month from rPad are joined into a yyyymm number
                ' and compared with 201201, which the message gives as January 2012.
                Dim sMese As String = "00" & txtMese.Text
                If CLng(RTrim(txtAnno.Text) & rPad(sMese, 2)) < 201201 Then
                    MessageBox.Show("Non è ammesso riferirsi a periodi precedenti Gennaio 2012", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtAnno.Focus()
                    Return False
                End If
            End If

            If RTrim(txtPosENPAPI_1.Text) = "" Then
                MessageBox.Show("Valorizzare la posizione ENPAPI.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPosENPAPI_1.Focus()
                Return False
            End If


            ' The code must be exactly 4 characters after a full Trim, while the empty check above
            ' only right-trims.
            If Len(Trim(txtPosENPAPI_1.Text)) <> 4 Then
                MessageBox.Show("La posizione ENPAPI deve essere di 4 caratteri", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPosENPAPI_1.Focus()
                Return False
            End If

            If RTrim(txtPartitaIVA.Text) = "" Then
                MessageBox.Show("Valorizzare la partita iva.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPartitaIVA.Focus()
                Return False
            End If

            If RTrim(txtRagSoc1.Text) = "" Then
                MessageBox.Show("Valorizzare la ragione sociale.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtRagSoc1.Focus()
                Return False
            End If

            ' The length of the untrimmed text chooses the checker: 11 characters goes to
            ' ControllaPIVA, 16 goes to ControllaCF on the upper-cased text. Any other length is
            ' rejected.
            If (Len(txtPartitaIVA.Text) <> 11) And (Len(txtPartitaIVA.Text) <> 16) Then
                MessageBox.Show("Partita IVA errata.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPartitaIVA.Focus()
                Return False
            End If

            If Len(txtPartitaIVA.Text) = 11 And ControllaPIVA(txtPartitaIVA.Text) = False Then
                MessageBox.Show("Partita IVA errata.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPartitaIVA.Focus()
                Return False
            End If

            If Len(txtPartitaIVA.Text) = 16 And ControllaCF(UCase(txtPartitaIVA.Text)) = False Then
                MessageBox.Show("Codice Fiscale errato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPartitaIVA.Focus()
                Return False
            End If

            ' Duplicate checks apply only when creating a company. The code must not already be
            ' listed in AZIENDE, and the company's database file must not exist yet.
            If frmCodiceAzienda = "" Then

                Dim tmpTable As New DataTable
                Dim sSQL As String

                ' Single quotes are doubled so the code can sit inside the SQL literal. The empty
                ' company argument makes the query run against the shared list database, the same
                ' one that receives the AZIENDE insert.
                sSQL = "SELECT CodAzienda FROM AZIENDE WHERE CodAzienda='" & Replace(txtPosENPAPI_1.Text, "'", "''") & "'"
                Call Query_Select(sSQL, "", tmpTable)

                If tmpTable.Rows.Count > 0 Then
                    MessageBox.Show("L'azienda risulta già presente nel registro.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If

                ' The file name uses "C", the tipoRAI that cmdSalva_Click sets after this check
                ' and copies the template to.
                If File.Exists(GetLocazioneDB() & "dbGarbetro" & txtPosENPAPI_1.Text & "" & "C" & ".mdb") Then
                    MessageBox.Show("Il db dell'azienda risulta già presente.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' The outer Finally always resets the buttons and clears the wait indicator. Exit Sub inside
    ''' the Try also runs it, so declining the confirmation or failing Controlli still disables
    ''' Save.
    ''' </summary>
    Private Sub cmdSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSalva.Click
        Try
            'Ogni Azienda ha un suo DB. Ogni DB può contenere una o più contribuzioni

            Dim sSQL() As String
            Dim i As Integer
            Dim iPos As Integer
            Dim tmpTable As DataTable

            Try

                i = 0
                iPos = 0

                If frmCodiceAzienda <> "" Then
                    ' Only edits ask for confirmation, and No is the default button.
                    If MessageBox.Show("Si conferma il salvataggio delle modifiche ?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If
                End If

                ' DoEvents lets pending UI messages run before the wait indicator appears.
                Application.DoEvents()
                Attesa("Elaborazione")

                If Not Controlli() Then
                    Exit Sub
                End If
                ' rifTipoRAI must be set before the database file name is built, both for the copy
                ' and for the Delete in the Catch.
                rifTipoRAI = "C"
                If frmCodiceAzienda <> "" Then

                    ' In edit mode a single UPDATE with no WHERE clause is sent, through
                    ' Query_Execute_Trans, to the database chosen by frmCodiceAzienda. ShowForm
                    ' likewise reads AZIENDA without a filter.
                    ReDim sSQL(0)

                    sSQL(0) = "UPDATE AZIENDA SET "
                    ' Quotes are escaped either with Replace or with Apice before the text is
                    ' placed inside the literals.
                    sSQL(0) = sSQL(0) & " Cod_Fiscale='" & Replace(txtPartitaIVA.Text, "'", "''") & "'"              'Cod Fiscale 
                    sSQL(0) = sSQL(0) & " ,Indirizzo='" & Apice(txtIndirizzo.Text) & "'"          'Indirizzo
                    sSQL(0) = sSQL(0) & " ,Cap='" & Replace(txtCap.Text, "'", "''") & "'"                          'Cap
                    sSQL(0) = sSQL(0) & " ,Localita='" & Apice(txtLocalita.Text) & "'"              'Localita'
                    sSQL(0) = sSQL(0) & " ,Provincia='" & Apice(txtProvincia.Text) & "'"           'Provincia
                    sSQL(0) = sSQL(0) & " ,Ragione_Sociale1='" & Apice(txtRagSoc1.Text) & "'"         'Ragione Sociale_1
                    sSQL(0) = sSQL(0) & " ,Ragione_Sociale2='" & Apice(txtRagSoc2.Text) & "'"       'Ragione Sociale_2
                    sSQL(0) = sSQL(0) & " ,Indirizzo_PEC='" & Apice(txtPEC.Text) & "'"       ' PEC

                    Call Query_Execute_Trans(sSQL, frmCodiceAzienda)

                Else

                    ' File.Copy without overwrite throws if the target exists, which Controlli has
                    ' already ruled out. The target name is the database-folder path plus the
                    ' company code and "C".
                    Dim sDataBaseTemplate As String = GetApplicationPath() & "Template\dbGarbetroBase.mdb"
                    File.Copy(sDataBaseTemplate, GetLocazioneDB() & "dbGarbetro" & txtPosENPAPI_1.Text & "" & rifTipoRAI & ".mdb")

                    IsInvalidDbAzienda(txtPosENPAPI_1.Text)

                    ' --- Codice azienda
                    ReDim sSQL(1)

                    ' The copied template's AZIENDA row gets every field, including the company
                    ' code. sSQL(1) records the first period, and both statements go to the new
                    ' database in one Query_Execute_Trans call.
                    sSQL(0) = "UPDATE AZIENDA SET "

                    sSQL(0) = sSQL(0) & " Cod_azienda='" & Replace(Me.txtPosENPAPI_1.Text, "'", "''") & "'"          ' cod. azienda

                    sSQL(0) = sSQL(0) & " ,Cod_Fiscale='" & Replace(txtPartitaIVA.Text, "'", "''") & "'"              'Cod Fiscale 
                    sSQL(0) = sSQL(0) & " ,Ragione_Sociale1='" & Apice(txtRagSoc1.Text) & "'"       'Ragione Sociale_1
                    sSQL(0) = sSQL(0) & " ,Ragione_Sociale2='" & Apice(txtRagSoc2.Text) & "'"       'Ragione Sociale_2
                    sSQL(0) = sSQL(0) & " ,Indirizzo='" & Apice(txtIndirizzo.Text) & "'"          'Indirizzo
                    sSQL(0) = sSQL(0) & " ,Cap='" & Apice(txtCap.Text) & "'"                      'Cap
                    sSQL(0) = sSQL(0) & " ,Localita='" & Apice(txtLocalita.Text) & "'"              'Localita'
                    sSQL(0) = sSQL(0) & " ,Provincia='" & Apice(txtProvincia.Text) & "'"           'Provincia
                    sSQL(0) = sSQL(0) & " ,Indirizzo_PEC='" & Apice(txtPEC.Text) & "'"       ' PEC

                    ' Year and month are inserted as bare numbers, for example "VALUES (2012,3)".
                    ' AZIENDE instead stores them as quoted text with the month padded to "03".
                    sSQL(1) = "INSERT INTO STORICO_AZ (Anno_Rif, Mese_Rif) "
                    sSQL(1) = sSQL(1) & " VALUES ("
                    sSQL(1) = sSQL(1) & txtAnno.Text
                    sSQL(1) = sSQL(1) & "," & txtMese.Text
                    sSQL(1) = sSQL(1) & ")"

                    Call Query_Execute_Trans(sSQL, txtPosENPAPI_1.Text)

                    ' ------------- ElencoAziende
                    Dim sSQL_elencoAziende As String

                    ' This insert goes to the shared list through Query_Execute with an empty
                    ' company code. It runs after the per-company transaction, so if it throws,
                    ' the Catch deletes the new database file.
                    sSQL_elencoAziende = "INSERT INTO AZIENDE (CodAzienda, RagioneSociale, UltimoMese, UltimoAnno, tipoRAI)"
                    sSQL_elencoAziende = sSQL_elencoAziende & " VALUES ("
                    sSQL_elencoAziende = sSQL_elencoAziende & "'" & Replace(txtPosENPAPI_1.Text, "'", "''") & "'"
                    sSQL_elencoAziende = sSQL_elencoAziende & " ,'" & Apice(txtRagSoc1.Text) & "'"
                    sSQL_elencoAziende = sSQL_elencoAziende & " ,'" & txtMese.Text.PadLeft(2, "0") & "'"
                    sSQL_elencoAziende = sSQL_elencoAziende & " ,'" & txtAnno.Text & "'"
                    sSQL_elencoAziende = sSQL_elencoAziende & " ,'" & rifTipoRAI & "'"
                    sSQL_elencoAziende = sSQL_elencoAziende & ")"

                    Call Query_Execute(sSQL_elencoAziende, "", True)

                    ' rifCodAzienda is set before the period lookup so that Query_Select reads the
                    ' new company's database.
                    rifCodAzienda = txtPosENPAPI_1.Text
                    rifCFAzienda = txtPartitaIVA.Text

                    Dim sSQL_periodo As String
                    ' The highest ID_Periodo is taken as the id of the row that sSQL(1) has just
                    ' inserted.
                    sSQL_periodo = "SELECT max(ID_Periodo) as idPeriodo FROM STORICO_AZ"
                    tmpTable = New DataTable
                    Call Query_Select(sSQL_periodo, rifCodAzienda, tmpTable)

                    rifIDPeriodo = tmpTable.Rows(0)("idPeriodo")

                End If

                ' Both modes publish the company into the shared rif* variables.
                ' frmDatiAzienda_FormClosed later uses rifCodAzienda to choose which form opens
                ' next.
                rifCodAzienda = txtPosENPAPI_1.Text
                rifCFAzienda = txtPartitaIVA.Text

                ' In edit mode these values are the ones ShowForm loaded, since the period group
                ' is disabled.
                rifUltimoMese = txtMese.Text
                rifUltimoAnno = txtAnno.Text

                ' Example title: "GARBETRO - <name>  [1234]     periodo: 03/2012".
                Me.MdiParent.Text = "GARBETRO - " & Trim(Me.txtRagSoc1.Text) & "  [" & txtPosENPAPI_1.Text & "]"

                ' Tag keeps the title without the period, and the period suffix is then appended
                ' to it.
                Me.MdiParent.Tag = Me.MdiParent.Text
                Me.MdiParent.Text = Me.MdiParent.Tag & "     periodo: " & rifUltimoMese.PadLeft(2, "0") & "/" & rifUltimoAnno

                MessageBox.Show("Operazione effettuata correttamente", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch ex As Exception

                ' In creation mode the copied database file is deleted, so a retry does not fail
                ' Controlli's existence check.
                If frmCodiceAzienda = "" Then
                    System.IO.File.Delete(GetLocazioneDB() & "dbGarbetro" & txtPosENPAPI_1.Text & "" & rifTipoRAI & ".mdb")
                End If

                RegistraErrore(rifCodAzienda, Me.Name, "cmdSalva_Click", Err.Number, Err.Description)
                MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Finally
            Call AbilitaCommand(False)

            Attesa("")
        End Try

    End Sub

    Private Sub txtLocalita_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLocalita.KeyDown
        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    ''' <summary>
    ''' The typed character is replaced by whatever IsValidInputChar returns for it.
    ''' </summary>
    Private Sub txtLocalita_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLocalita.KeyPress
        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)
    End Sub


    Private Sub txtProvincia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtProvincia.KeyDown
        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    Private Sub txtProvincia_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProvincia.KeyPress
        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)
    End Sub

    ''' <summary>
    ''' Reloads through ShowForm with the stored code and period. In creation mode frmCodiceAzienda
    ''' is empty, so the typed fields are not cleared and only the month gets focus.
    ''' </summary>
    Private Sub cmdAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        ShowForm(frmCodiceAzienda, frmAnno, frmMese)
        Call AbilitaCommand(False)
    End Sub

    Private Sub cmdUscita_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUscita.Click
        ' Close raises FormClosed, which opens the next form, before Dispose runs.
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The month and year only filter keys here; their TextChanged handlers enable Save.
    ''' </summary>
    Private Sub txtMese_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMese.KeyPress
        If OnlyNum(e.KeyChar, False) = False Then
            e.KeyChar = Chr(0)
        End If
    End Sub

    Private Sub txtAnno_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAnno.KeyPress
        If OnlyNum(e.KeyChar, False) = False Then
            e.KeyChar = Chr(0)
        End If
    End Sub

    ''' <summary>
    ''' Only the upper bound is checked on leaving the field. A value of 0 is caught later by
    ''' Controlli.
    ''' </summary>
    Private Sub txtMese_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMese.LostFocus
        If txtMese.Text <> "" Then
            If CInt(txtMese.Text) > 12 Then
                MessageBox.Show("Mese errato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtMese.Focus()
            End If
        End If
    End Sub


    ''' <summary>
    ''' A non-empty rifCodAzienda, as set by a successful save, leads to frmMain; otherwise
    ''' frmElencoAziende opens.
    ''' </summary>
    Private Sub frmDatiAzienda_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If rifCodAzienda <> "" Then
            frmMain.Show()
        Else
            frmElencoAziende.Show()
        End If
    End Sub

    Private Sub txtPosENPAPI_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If OnlyNum(e.KeyChar, False) = False Then
            e.KeyChar = Chr(0)
        End If

    End Sub

    Private Sub txtContribuzione_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    Private Sub txtContribuzione_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If OnlyNum(e.KeyChar, False) = False Then
            e.KeyChar = Chr(0)
        End If

        Call AbilitaCommand(True)
    End Sub

    Private Sub txtContratto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    Private Sub txtContratto_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If OnlyNum(e.KeyChar, False) = False Then
            e.KeyChar = Chr(0)
        End If

        Call AbilitaCommand(True)
    End Sub

    Private Sub txtRagSoc1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRagSoc1.KeyDown
        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    Private Sub txtRagSoc1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRagSoc1.KeyPress
        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)
    End Sub

    Private Sub txtRagSoc2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRagSoc2.KeyDown
        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    Private Sub txtRagSoc2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRagSoc2.KeyPress
        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)
    End Sub
    ''' <summary>
    ''' Every TextChanged handler enables Save, including the changes ShowForm makes while loading,
    ''' which is why ShowForm resets the buttons at the end.
    ''' </summary>
    Private Sub txtRagSoc2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRagSoc2.TextChanged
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

    Private Sub txtPEC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPEC.KeyDown
        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    ''' <summary>
    ''' The PEC field has no character filter; any key only enables Save.
    ''' </summary>
    Private Sub txtPEC_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPEC.KeyPress
        Call AbilitaCommand(True)
    End Sub


    Private Sub txtPartitaIVA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPartitaIVA.KeyDown
        If e.KeyCode = Keys.Delete Then
            Call AbilitaCommand(True)
        End If
    End Sub

    ''' <summary>
    ''' This field goes through IsValidInputChar rather than OnlyNum, because a 16-character value
    ''' is checked with ControllaCF on upper-cased text, not as digits only.
    ''' </summary>
    Private Sub txtPartitaIVA_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPartitaIVA.KeyPress
        e.KeyChar = IsValidInputChar(e.KeyChar)
        Call AbilitaCommand(True)
    End Sub

    Private Sub chkNumDip_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub chkGestPrincipale_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' abilito comando SALVA
        Call AbilitaCommand(True)
    End Sub

    Private Sub chkGestSeparata_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' abilito comando SALVA
        Call AbilitaCommand(True)
    End Sub

    Private Sub cmbContribuzione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' abilito comando SALVA
        Call AbilitaCommand(True)
    End Sub

    Private Sub frmDatiAzienda_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' The code field enables Save on change like the other fields, although in edit mode it is
    ''' disabled.
    ''' </summary>
    Private Sub txtPosENPAPI_1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPosENPAPI_1.TextChanged
        Call AbilitaCommand(True)
    End Sub

    Private Sub txtMese_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMese.TextChanged
        Call AbilitaCommand(True)
    End Sub

    Private Sub txtProvincia_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProvincia.TextChanged
        Call AbilitaCommand(True)
    End Sub

    Private Sub txtAnno_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAnno.TextChanged
        Call AbilitaCommand(True)
    End Sub

    Private Sub txtRagSoc1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRagSoc1.TextChanged
        Call AbilitaCommand(True)
    End Sub

    Private Sub txtPartitaIVA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPartitaIVA.TextChanged
        Call AbilitaCommand(True)
    End Sub

    Private Sub txtIndirizzo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIndirizzo.TextChanged
        Call AbilitaCommand(True)
    End Sub

    Private Sub txtCap_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCap.TextChanged
        Call AbilitaCommand(True)
    End Sub

    Private Sub txtLocalita_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLocalita.TextChanged
        Call AbilitaCommand(True)
    End Sub

    Private Sub txtPEC_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPEC.TextChanged
        Call AbilitaCommand(True)
    End Sub


End Class
