''' <summary>
''' Shows the company register kept in the AZIENDE table as a list, and lets the user open, add,
''' delete or realign a company. On load, and after each change, ControllaPeriodi first rewrites
''' every register row from that company's own .mdb file (its name and latest period). LoadAziende
''' then rebuilds the list from the register, so the list follows the files on disk. Opening a
''' company copies the selected item's code, tipoRAI and name into the shared rif* variables that
''' other forms read, reads the company's fiscal code, retitles the MDI parent and hands over to
''' frmPeriodo. Most handlers catch failures, log them through Generic.RegistraErrore and show one
''' generic message.
''' </summary>
Public Class frmElencoAziende
    ''' <summary>
    ''' -1 means no column is sorted yet. Column indices start at 0, so the first click on any
    ''' column counts as a new column and sorts ascending.
    ''' </summary>
    Private sortColumn As Integer = -1

    Private Sub frmElencoAziende_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The form sets its own MDI parent, so the parent's title and menu below can be
            ' reached through MdiParent.
            MdiParent = frmMDI

            MdiParent.Text = "GARBETRO"

            ' While the company list is open no company is selected, so three Utility entries are
            ' disabled. Menu items are found by their Name key, and a missing key ends in the
            ' Catch.
            Dim oMnu As ToolStripMenuItem = DirectCast(MdiParent.MainMenuStrip.Items("UtilityToolStripMenuItem"), ToolStripMenuItem)
            oMnu.DropDownItems("RicalcoloConToolStripMenuItem").Enabled = False
            oMnu.DropDownItems("AggiornaTabelleToolStripMenuItem").Enabled = False
            oMnu.DropDownItems("SpostaNominativiToolStripMenuItem").Enabled = False

            ' The order matters: periods in the register are refreshed before LoadAziende reads
            ' the register.
            ControllaPeriodi()
            LoadAziende()

        Catch Ex As Exception
            ' Err.Number and Err.Description give the VB view of the caught exception. The log
            ' entry carries the form name and the method name, and every handler below follows the
            ' same pattern.
            Generic.RegistraErrore(rifCodAzienda, Me.Name, "frmElencoAziende_Load", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    Private Sub AbilitaDisabilitaPulsanti()
        ' With an empty list there is nothing to open, delete or align, so the three buttons
        ' follow the item count.
        If lstElencoAziende.Items.Count = 0 Then
            cmdApri.Enabled = False
            cmdElimina.Enabled = False
            cmdAllinea.Enabled = False
        Else
            cmdApri.Enabled = True
            cmdElimina.Enabled = True
            cmdAllinea.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the UPDATE for one register row, keyed by both CodAzienda and tipoRAI, so the same
    ''' code with another tipoRAI is a separate row. For example, ("03","2020","A","0001","X") gives
    ''' SET RagioneSociale = 'X', UltimoMese = '03', UltimoAnno='2020' WHERE CodAzienda='0001' and
    ''' tipoRAI = 'A'. Passing empty month, year and name blanks those fields.
    ''' </summary>
    Private Function CreaStringaUpdate(ByVal Mese As String, ByVal Anno As String, ByVal tipoRAI As String, ByVal cod As String, ByVal pRagSoc As String) As String
        Dim strSQL As String
        strSQL = "UPDATE AZIENDE SET RagioneSociale = '" & Generic.Apice(pRagSoc) & "' ,  UltimoMese = '" & Replace(Mese, "'", "''") & "'"
        strSQL &= ", UltimoAnno='" & Replace(Anno, "'", "''") & "'"
        strSQL &= " WHERE CodAzienda='" & Replace(cod, "'", "''") & "' and tipoRAI = '" & Replace(tipoRAI, "'", "''") & "'"
        Return strSQL
    End Function

    ''' <summary>
    ''' Walks every register row and checks whether its company file exists in the GetLocazioneDB
    ''' folder. Each row is then updated either from that file or with blank values.
    ''' </summary>
    Private Sub ControllaPeriodi()
        Try
            Dim tbl As New DataTable
            Dim strSQL, strSQL1 As String

            strSQL = "SELECT * FROM AZIENDE ORDER BY RagioneSociale"
            ManageDB.Query_Select(strSQL, "", tbl)

            For i As Integer = 0 To tbl.Rows.Count - 1

                ' The shared rifTipoRAI is overwritten for each row, so after the loop it holds
                ' the last row's value. ApriAzienda sets it again for the chosen company.
                rifTipoRAI = tbl.Rows(i)("tipoRAI")
                ' Code 0001 with tipoRAI A looks for dbGarbetro0001A.mdb.
                If IO.File.Exists(GetLocazioneDB() & "dbGarbetro" & tbl.Rows(i)("CodAzienda") & rifTipoRAI & ".mdb") Then
                    Try
                        Dim tblTemp As New DataTable
                        ' Ordering by year and then month, both descending, puts the newest
                        ' STORICO_AZ period first, and TOP 1 keeps only that row. The name comes
                        ' from AZIENDA in the same row. The company code passed to Query_Select
                        ' makes this query run per company.
                        strSQL = "SELECT TOP 1 STORICO_AZ.Anno_rif, STORICO_AZ.Mese_rif, AZIENDA.Ragione_sociale1 as RagioneSociale "
                        strSQL &= "FROM STORICO_AZ, AZIENDA "
                        strSQL &= "ORDER BY STORICO_AZ.Anno_rif DESC , STORICO_AZ.Mese_rif DESC;"
                        ManageDB.Query_Select(strSQL, tbl.Rows(i)("CodAzienda"), tblTemp)

                        ' The month is padded to two digits, so 3 becomes "03" and LoadAziende
                        ' shows "03/2020".
                        strSQL1 = CreaStringaUpdate(tblTemp.Rows(0)("Mese_rif").ToString.PadLeft(2, "0"), _
                                                    tblTemp.Rows(0)("Anno_rif"), _
                                                    rifTipoRAI, _
                                                    tbl.Rows(i)("CodAzienda"), _
                                                    tblTemp.Rows(0)("RagioneSociale"))
                        ManageDB.Query_Execute(strSQL1, "", True)

                    Catch Ex As Exception
                        ' Any failure reading the company file blanks the name and the period
                        ' instead of stopping the loop. One such failure is a STORICO_AZ with no
                        ' rows, where Rows(0) throws. A blank period later stops ApriAzienda.
                        strSQL1 = CreaStringaUpdate("", "", rifTipoRAI, tbl.Rows(i)("CodAzienda"), "")
                        ManageDB.Query_Execute(strSQL1, "", True)
                    End Try
                Else
                    ' With no file the row stays in the register, but with a blank period it
                    ' cannot be opened.
                    strSQL1 = CreaStringaUpdate("", "", rifTipoRAI, tbl.Rows(i)("CodAzienda"), "")
                    ManageDB.Query_Execute(strSQL1, "", True)
                End If

            Next
        Catch Ex As Exception
            ' An error outside the per-row Try, for example in an UPDATE from the Catch, ends the
            ' whole loop, and later rows keep their old values.
            Generic.RegistraErrore(rifCodAzienda, Me.Name, "ControllaPeriodi", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    Private Sub LoadAziende()
        Try
            ' Columns and items are cleared on every call, so calling this again after an add,
            ' delete or align does not duplicate anything.
            lstElencoAziende.Columns.Clear()
            lstElencoAziende.Items.Clear()

            lstElencoAziende.View = View.Details
            lstElencoAziende.LabelEdit = False
            lstElencoAziende.AllowColumnReorder = False
            lstElencoAziende.FullRowSelect = True
            lstElencoAziende.GridLines = True
            lstElencoAziende.MultiSelect = False

            ' Column order fixes the SubItems indexes used elsewhere: 0 is the code, 1 the name, 2
            ' the period and 3 the tipoRAI.
            lstElencoAziende.Columns.Add("", 50, HorizontalAlignment.Center) 'Codice Azienda
            lstElencoAziende.Columns.Add("Ragione Sociale", 440, HorizontalAlignment.Left) 'RagioneSociale
            lstElencoAziende.Columns.Add("Ultimo periodo", 100, HorizontalAlignment.Center)
            ' Width 0 hides tipoRAI from view but keeps it in SubItems(3), where ApriAzienda and
            ' cmdElimina_Click read it back.
            lstElencoAziende.Columns.Add("", 0, HorizontalAlignment.Center)

            Dim objItem As ListViewItem
            Dim tbl As New DataTable
            Dim strSQL As String

            strSQL = "SELECT *" _
                & " FROM AZIENDE" _
                & " ORDER BY RagioneSociale"

            ManageDB.Query_Select(strSQL, "", tbl)

            For i As Integer = 0 To tbl.Rows.Count - 1
                With tbl.Rows(i)
                    Dim obj(3) As String
                    obj(0) = .Item("CodAzienda")
                    obj(1) = .Item("RagioneSociale")
                    ' The period is shown as "MM/YYYY" only when both month and year are
                    ' non-empty. Otherwise it stays blank, which ApriAzienda treats as a missing
                    ' database. And evaluates both sides.
                    If .Item("UltimoMese") <> "" And .Item("UltimoAnno") <> "" Then
                        obj(2) = .Item("UltimoMese") & "/" & .Item("UltimoAnno")
                    Else
                        obj(2) = ""
                    End If
                    obj(3) = .Item("tipoRAI")
                    objItem = New ListViewItem(obj)

                End With

                lstElencoAziende.Items.Add(objItem)
            Next

            ' Selecting the first row lets Enter or the buttons act at once. The check avoids
            ' Items(0) on an empty list.
            If tbl.Rows.Count > 0 Then
                lstElencoAziende.Items(0).Selected = True
            End If

            Attesa("")
        Catch Ex As Exception
            Generic.RegistraErrore(rifCodAzienda, Me.Name, "LoadAziende", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try

    End Sub

    ''' <summary>
    ''' Callers check for a selection first, because SelectedIndices(0) throws on an empty one.
    ''' </summary>
    Private Sub ApriAzienda()
        Dim strSQL As String
        Dim tblAzienda As DataTable
        Dim codAz As String, tipoRAI As String
        Try
            'verifica esistenza db
            If lstElencoAziende.Items(lstElencoAziende.SelectedIndices(0)).SubItems(2).Text = "" Then
                ' A blank period column is how ControllaPeriodi marks a missing or unreadable
                ' file, so such a company is refused before any shared value changes.
                MessageBox.Show("Db Azienda mancante o errato", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            codAz = lstElencoAziende.SelectedItems(0).Text
            tipoRAI = lstElencoAziende.Items(lstElencoAziende.SelectedIndices(0)).SubItems(3).Text

            ' These shared values are set before the checks below, so an early exit leaves them
            ' holding this company.
            rifCodAzienda = codAz
            rifTipoRAI = tipoRAI
            rifRagSocAzienda = lstElencoAziende.Items(lstElencoAziende.SelectedIndices(0)).SubItems(1).Text

            If IsInvalidDbAzienda(rifCodAzienda) Then
                Exit Sub
            End If

            tblAzienda = New DataTable
            ' Looks the code up in the company's own AZIENDA table. No row means the file does not
            ' carry the code it was registered under.
            strSQL = "select * from AZIENDA where [Cod_azienda]='" & Replace(codAz, "'", "''") & "'"
            ManageDB.Query_Select(strSQL, codAz, tblAzienda)
            If tblAzienda.Rows.Count = 0 Then
                MessageBox.Show("Codice Azienda non corrispondente", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' Kept in the shared rifCFAzienda for later forms.
            rifCFAzienda = tblAzienda.Rows(0)("Cod_fiscale")


            ' The title takes the form "GARBETRO - name  [code] ", and Tag keeps a copy of it.
            MdiParent.Text = "GARBETRO - " & Trim(lstElencoAziende.Items(lstElencoAziende.SelectedIndices(0)).SubItems(1).Text) & "  [" & lstElencoAziende.Items(lstElencoAziende.SelectedIndices(0)).SubItems(0).Text & "] "
            MdiParent.Tag = MdiParent.Text

            ' frmPeriodo is shown before this form closes, so the MDI parent always has a child
            ' open.
            frmPeriodo.Show()
            Me.Close()
        Catch Ex As Exception
            Generic.RegistraErrore(rifCodAzienda, Me.Name, "ApriAzienda", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    Private Sub cmdApri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApri.Click
        ' Both operands of And are evaluated; the Count check is what blocks opening without a
        ' selection.
        If Not lstElencoAziende.SelectedItems Is Nothing And lstElencoAziende.SelectedIndices.Count > 0 Then

            ApriAzienda()

        End If
    End Sub

    Private Sub lstElencoAziende_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstElencoAziende.ColumnClick
        Try
            ' A click on the column already sorted toggles the direction, and a new column always
            ' starts ascending.
            If e.Column <> sortColumn Then
                ' Set the sort column to the new column.
                sortColumn = e.Column
                ' Set the sort order to ascending by default.
                lstElencoAziende.Sorting = Windows.Forms.SortOrder.Ascending
            Else
                'SENNò lo ORDINO per la colonna già ordinata VISIBILE
                If lstElencoAziende.Sorting = Windows.Forms.SortOrder.Ascending Then
                    lstElencoAziende.Sorting = Windows.Forms.SortOrder.Descending
                Else
                    lstElencoAziende.Sorting = Windows.Forms.SortOrder.Ascending
                End If
            End If

            lstElencoAziende.Sort()
            lstElencoAziende.ListViewItemSorter = New ListViewItemComparer(e.Column, lstElencoAziende.Sorting)
        Catch Ex As Exception
            Generic.RegistraErrore(rifCodAzienda, Me.Name, "lstElencoAziende_ColumnClick", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    Private Sub lstElencoAziende_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstElencoAziende.KeyPress
        ' Chr(13) is Enter, which opens the selected company just like a double click or the Open
        ' button.
        If e.KeyChar = Chr(13) And Not lstElencoAziende.SelectedItems Is Nothing And lstElencoAziende.SelectedIndices.Count > 0 Then

            ApriAzienda()

        End If
    End Sub

    Private Sub lstElencoAziende_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstElencoAziende.MouseDoubleClick
        If Not lstElencoAziende.SelectedItems Is Nothing And lstElencoAziende.SelectedIndices.Count > 0 Then
            ApriAzienda()
        End If
    End Sub

    Private Sub cmdNuovaAzienda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuova.Click
        ' The current company is cleared before frmDatiAzienda is shown with an empty code.
        rifCodAzienda = ""
        rifCFAzienda = ""
        Me.Close()
        frmDatiAzienda.ShowForm("", 0, 0)
    End Sub

    ''' <summary>
    ''' End terminates the whole application at once, not just this form.
    ''' </summary>
    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click

        End

    End Sub

    Private Sub cmdAllinea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAllinea.Click
        ' A selection is required, even though the realignment below covers every register row.
        If lstElencoAziende.SelectedItems Is Nothing Or lstElencoAziende.SelectedIndices.Count = 0 Then Exit Sub

        ControllaPeriodi()
        LoadAziende()
        MessageBox.Show("Operazione effettuata correttamente", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub cmdAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAggiungi.Click
        ' Only .mdb files are offered in the dialog.
        objOpenFile.Filter = "Access file (*.mdb)|*.mdb"
        ' A cancelled dialog keeps the name chosen before, so it adds nothing.
        If objOpenFile.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        If objOpenFile.FileName = "" Then Exit Sub

        ' nuovoDB stays True unless the register already has this code. A replacement skips the
        ' INSERT and relies on ControllaPeriodi to refresh the existing row.
        Dim nuovoDB As Boolean
        Dim DB As String
        nuovoDB = True
        Try
            'verifica coerenza db selezionato
            'dbGarbetro + CodAzienda + tipoRAI + .mdb

            DB = objOpenFile.FileName.Substring(objOpenFile.FileName.LastIndexOfAny({"\"c, IO.Path.DirectorySeparatorChar}) + 1)
            ' The name must be exactly 19 characters: "dbGarbetro" (10) plus a 4-character company code
            ' plus a 1-character tipoRAI plus ".mdb" (4). Any other length is rejected before the
            ' substrings below are taken.
            If Len(DB) <> 19 Then
                MessageBox.Show("Nome db errato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The check ignores case, so "DBGARBETRO0001A.mdb" passes.
            If LCase(Strings.Left(DB, 10)) <> "dbgarbetro" Then
                MessageBox.Show("Nome db errato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim tbl As New DataTable
            Dim CodAz As String, strSQL As String

            ' Characters 10 to 13 are the company code and character 14 is tipoRAI, so
            ' "dbGarbetro0001A.mdb" gives code "0001" and tipoRAI "A".
            CodAz = DB.Substring(10, 4)
            rifTipoRAI = DB.Substring(14, 1)

            tbl = New DataTable
            ' The register is searched by code alone. A file with a known code but a different
            ' tipoRAI is therefore handled as a replacement, not as a new row.
            strSQL = "select * from aziende where codazienda='" & Replace(CodAz, "'", "''") & "'"
            ManageDB.Query_Select(strSQL, "", tbl)
            If tbl.Rows.Count > 0 Then
                nuovoDB = False
                If MessageBox.Show("Azienda già presente nel registro. Procedere con la sostituzione?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                    Exit Sub
                End If
            End If

            'copio il db nell'apposita directory 
            If objOpenFile.FileName <> GetLocazioneDB() & DB Then
                ' Copy overwrites any file of the same name. It is skipped when the chosen file
                ' already sits in the folder, because copying a file onto itself throws.
                IO.File.Copy(objOpenFile.FileName, GetLocazioneDB() & DB, True)
            End If

            'modifica per aggiornare l'ultimo mese con dati
            strSQL = "select AZIENDA.Cod_Azienda, Ragione_sociale1 "
            ' Each subquery takes the newest STORICO_AZ period, year and month in descending
            ' order, independently of the AZIENDA row it sits beside.
            strSQL &= " , (select top 1 Anno_rif from storico_az order by anno_rif desc, mese_rif desc) as UltimoAnno "
            strSQL &= " , (select top 1 Mese_rif from storico_az order by anno_rif desc, mese_rif desc) as UltimoMese "
            strSQL &= " from AZIENDA" _
                & " where Cod_azienda='" & Replace(CodAz, "'", "''") & "'"

            tbl = New DataTable
            ManageDB.Query_Select(strSQL, CodAz, tbl)

            If tbl.Rows.Count = 0 Then
                ' The code in the file name has no matching AZIENDA row, so the file just placed
                ' in the folder is removed and nothing is registered.
                MessageBox.Show("Codice Azienda non corrispondente", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                'cancello il db copiato
                IO.File.Delete(GetLocazioneDB() & DB)
                Exit Sub
            End If

            If nuovoDB Then 'nuovo db
                strSQL = "INSERT INTO AZIENDE (CodAzienda, RagioneSociale, UltimoMese, UltimoAnno, tipoRAI) "
                strSQL &= " VALUES ("
                strSQL &= "'" & Replace(CodAz, "'", "''") & "'"
                strSQL &= ", '" & tbl.Rows(0)("Ragione_sociale1").ToString.Replace("'", "''") & "'"
                ' The month is padded to two digits, as in ControllaPeriodi, and the year is
                ' inserted as it is.
                strSQL &= ", '" & tbl.Rows(0)("UltimoMese").ToString.PadLeft(2, "0") & "'"
                strSQL &= ", '" & tbl.Rows(0)("UltimoAnno") & "'"
                strSQL &= ", '" & rifTipoRAI & "'"
                strSQL &= ")"

                ManageDB.Query_Execute(strSQL, "", True)
                MessageBox.Show("Operazione effettuata correttamente", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            'aggiorno i periodi 
            ControllaPeriodi()
            ' After an insert or a replacement, ControllaPeriodi rewrites the name and the period
            ' from the file, so a replaced file's data reaches the existing row.
            LoadAziende()
        Catch Ex As Exception
            Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdAggiungi_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    Private Sub cmdElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdElimina.Click
        If lstElencoAziende.SelectedItems Is Nothing Or lstElencoAziende.SelectedIndices.Count = 0 Then Exit Sub
        Try
            ' There are two confirmations, both defaulting to No (Button2), so pressing Enter
            ' alone never deletes.
            If MessageBox.Show("Si conferma la cancellazione l'Azienda ?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                If MessageBox.Show("ULTIMO AVVISO" & vbLf & "Si conferma la cancellazione l'Azienda ?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    Dim strQuery As String
                    ' The DELETE uses the same CodAzienda and tipoRAI key as CreaStringaUpdate, so
                    ' rows with the same code but another tipoRAI stay.
                    strQuery = "DELETE * FROM AZIENDE WHERE CodAzienda='" & Replace(lstElencoAziende.SelectedItems(0).Text, "'", "''") & "'"
                    strQuery &= " AND TipoRAI = '" & Replace(lstElencoAziende.Items(lstElencoAziende.SelectedIndices(0)).SubItems(3).Text, "'", "''") & "'"
                    ' The backup runs first, then the register row and the file are deleted. A
                    ' failed backup is logged and, while the file is there, stops the deletion:
                    ' row and file stay. A file that is already missing has nothing to back up.
                    Try
                        ' The file name is rebuilt from the selected list item. This works only
                        ' because LoadAziende has not run yet, so the register row, even once
                        ' deleted, is still shown and selected.
                        Generic.BackupMDB(GetLocazioneDB() & "dbGarbetro" & lstElencoAziende.SelectedItems(0).Text & lstElencoAziende.Items(lstElencoAziende.SelectedIndices(0)).SubItems(3).Text & ".mdb")
                    Catch ex As Exception
                        Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdElimina_Click - Fase di backup", Err.Number, Err.Description)
                        ' The rethrown exception reaches the outer Catch, which also skips the
                        ' refresh below.
                        If IO.File.Exists(GetLocazioneDB() & "dbGarbetro" & lstElencoAziende.SelectedItems(0).Text & lstElencoAziende.Items(lstElencoAziende.SelectedIndices(0)).SubItems(3).Text & ".mdb") Then Throw ex
                    End Try
                    ManageDB.Query_Execute(strQuery, "", True)
                    ' The file name is built from the same code and tipoRAI as the DELETE key, so
                    ' the row and its file go together.
                    IO.File.Delete(GetLocazioneDB() & "dbGarbetro" & lstElencoAziende.SelectedItems(0).Text & lstElencoAziende.Items(lstElencoAziende.SelectedIndices(0)).SubItems(3).Text & ".mdb")
                    MessageBox.Show("Operazione effettuata correttamente", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Attesa("Aggiornamento elenco")

                End If
            End If

            'aggiorno i periodi 
            ControllaPeriodi()
            ' This also runs when either confirmation is refused, so answering No still refreshes
            ' the register and the list.
            LoadAziende()
        Catch Ex As Exception
            Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdElimina_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    Private Sub lstElencoAziende_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstElencoAziende.SelectedIndexChanged

    End Sub
End Class
