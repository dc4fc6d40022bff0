''' <summary>
''' A form that lists the workers of the current period in a tree, with their compensation records
''' as child nodes, and opens the registry form or the compensation form for the selected one.
''' LoadParasubordinati queries the database and builds root nodes keyed "P_" plus the employee ID,
''' with children keyed "C_" plus the compensation ID. ExpandNodes then expands or collapses the
''' tree according to chkRetribuzioni. The selection handlers get the IDs back by dropping the
''' two-character prefix from these keys. The search button, the Enter key in the name box and the
''' active-only checkbox all rebuild the tree from scratch.
''' </summary>
Public Class frmQuadriRedazionali
    ''' <summary>
    ''' Set to True only after the first tree load in the Load handler has run.
    ''' </summary>
    Private bFormLoaded As Boolean = False

    'FORM
    Private Sub frmQuadriRedazionali_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing this form also closes the two forms it opens and shows the main form again.
        Call frmCompensi.Close()
        Call frmAnagraficaDipendente.Close()
        Call frmMain.Show()
    End Sub

    ''' <summary>
    ''' True disables the filters and buttons while the tree is rebuilt or expanded. The Finally
    ''' blocks pass False, so the controls come back even when loading fails.
    ''' </summary>
    Private Sub AbilitaCommand(ByVal AttesaCaricamento As Boolean)
        Me.GroupBox1.Enabled = Not AttesaCaricamento
        Me.GroupBox3.Enabled = Not AttesaCaricamento
        Me.cmdAnagrafica.Enabled = Not AttesaCaricamento
        Me.cmdRetribuzioni.Enabled = Not AttesaCaricamento
        Me.cmdChiudi.Enabled = Not AttesaCaricamento
    End Sub

    ''' <summary>
    ''' Selects an employee's root node. When no ID is passed, the ID is looked up by fiscal code,
    ''' and if no employee has that code the selection is left unchanged.
    ''' </summary>
    Public Sub SelezionaNodoTreeView(Optional ByVal sCodiceFiscale As String = "", Optional ByVal lIDDipendente As Long = 0)
        Try
            Dim rsAPP As DataTable
            Dim sSQL As String
            If lIDDipendente = 0 Then
                rsAPP = New DataTable
                sSQL = "SELECT ID_Dipendente FROM Dipendenti WHERE COD_Fiscale='" & Apice(sCodiceFiscale) & "'"
                Call ManageDB.Query_Select(sSQL, rifCodAzienda, rsAPP)
                If rsAPP.Rows.Count = 0 Then
                    Exit Sub
                Else
                    lIDDipendente = rsAPP.Rows(0).Item("ID_Dipendente")
                End If
            End If
            ' If no root has this key, for example because the filters hid the employee,
            ' Nodes.Item returns Nothing and the selection is cleared.
            trvDipendenti.SelectedNode = trvDipendenti.Nodes.Item("P_" & lIDDipendente)
        Catch ex As Exception
            Call RegistraErrore(rifCodAzienda, Me.Name, "SelezionaNodoTreeView", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub frmQuadriRedazionali_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.MdiParent = frmMDI
        Call LoadParasubordinati()
        bFormLoaded = True
    End Sub

    'TREEVIEW
    Public Sub LoadParasubordinati()
        Dim i As Integer
        Dim sSQL As String
        Dim STR As String
        Dim lCod As Long
        Dim lIDComp As Long
        Dim sAPP As String
        Dim rsAPP As DataTable

        Try
            ' Lets pending messages be processed before the wait message is shown.
            Application.DoEvents()
            Call Attesa("Caricamento elenco")
            Call AbilitaCommand(True)
            trvDipendenti.Nodes.Clear()
            rsAPP = New DataTable

            ' The RIGHT JOIN keeps every employee in the period's history even without WCOMP rows;
            ' those rows carry null WCOMP columns, which the ID_Compenso null test relies on.
            sSQL = "SELECT STORICO_DIP.Attivo, DIPENDENTI.Cognome, DIPENDENTI.Nome, DIPENDENTI.id_Dipendente, WCOMP.* "
            sSQL = sSQL & "FROM WCOMP RIGHT JOIN (DIPENDENTI INNER JOIN STORICO_DIP ON DIPENDENTI.id_Dipendente = "
            sSQL = sSQL & "STORICO_DIP.id_Dipendente) ON (WCOMP.ID_Periodo = STORICO_DIP.ID_Periodo) AND "
            sSQL = sSQL & "(WCOMP.id_Dipendente = STORICO_DIP.id_Dipendente) "
            sSQL = sSQL & "WHERE(((STORICO_DIP.ID_Periodo) = " & rifIDPeriodo & ")) "
            If chkSoloAttivi.Checked = True Then
                ' -1 is the value treated as active; a 0 in Attivo is labelled "non attivo" below.
                sSQL = sSQL & " AND ((STORICO_DIP.Attivo) = -1)"
            End If
            If RTrim(txtNominativo.Text) <> "" Then
                ' The parentheses keep the OR between surname and first name from escaping the
                ' period and active conditions.
                sSQL = sSQL & " AND (DIPENDENTI.Cognome LIKE '%" & Apice(Me.txtNominativo.Text) & "%'"
                sSQL = sSQL & " OR DIPENDENTI.Nome LIKE '%" & Apice(Me.txtNominativo.Text) & "%') "
            End If
            ' Sorting by name first keeps each employee's rows contiguous, which the change-of-ID
            ' test in the loop depends on; year and month order the children chronologically.
            sSQL = sSQL & "ORDER BY DIPENDENTI.Cognome, DIPENDENTI.Nome, WCOMP.Anno_Comp, WCOMP.Mese_Comp;"
            Call Query_Select(sSQL, rifCodAzienda, rsAPP)
            lCod = 0
            lIDComp = 0
            For i = 0 To rsAPP.Rows.Count - 1
                Application.DoEvents()
                With rsAPP.Rows(i)
                    ' The column is read by its qualified name because WCOMP.* also brings an
                    ' id_Dipendente column. A new root is added only when the ID differs from the
                    ' previous row's.
                    If lCod <> .Item("Dipendenti.ID_Dipendente") Then
                        lCod = .Item("Dipendenti.ID_Dipendente")
                        sAPP = Trim(.Item("Cognome")) & " " & Trim(.Item("Nome")) & Space(40)
                        STR = lPad(sAPP, 40)
                        ' Inactive employees get "non attivo" after 47 spaces following the padded
                        ' name.
                        Call Me.trvDipendenti.Nodes.Add("P_" & lCod, STR & IIf(.Item("Attivo") = 0, Space(47) & "non attivo", ""), "omino_rosso.png", "omino_rosso.png")
                    End If
                    If Not .IsNull("ID_Compenso") Then
                        ' Skips a compensation whose ID equals the one just added, so repeated
                        ' rows add no duplicate child.
                        If lIDComp <> .Item("ID_Compenso") Then
                            lIDComp = .Item("ID_Compenso")
                            ' The month is padded to two digits, so month 3 shows as "03",
                            ' followed by "/" and the year.
                            STR = .Item("Mese_Comp").ToString.PadLeft(2, "0") & "/" & .Item("Anno_Comp")
                            STR = STR & Space(8)
                            ' Each text column is padded to 20 characters so the children's
                            ' columns line up.
                            If .Item("flAssicurato") = -1 Then
                                STR = STR & "Assicurato" & Space(20 - Len("Assicurato"))
                            Else
                                STR = STR & "Non Assicurato" & Space(20 - Len("Non Assicurato"))
                            End If
                            ' A null amount shows as 0; any other amount, negative too, as it is.
                            STR = STR & Format(CDbl(If(.IsNull("Compenso"), 0, .Item("Compenso"))), "N") & Space(20 - Len(Format(CDbl(If(.IsNull("Compenso"), 0, .Item("Compenso"))), "N")))
                            ' With a culture using a comma as the thousands separator, 1234.5
                            ' formats as "1,234.50" (8 characters) and is followed by 12 spaces.
                            STR = STR & Format(CDbl(If(.IsNull("Imponibile"), 0, .Item("Imponibile"))), "N") & Space(20 - Len(Format(CDbl(If(.IsNull("Imponibile"), 0, .Item("Imponibile"))), "N")))
                            ' The child goes under the root of the current employee, found by its
                            ' "P_" key.
                            Call Me.trvDipendenti.Nodes.Item("P_" & lCod).Nodes.Add("C_" & lIDComp, STR, "iconEuro.gif", "iconEuro.gif")
                        End If
                    End If
                End With
            Next
            ' The expand state follows the checkbox. The first root is then selected and focused
            ' so the keyboard handlers work at once.
            Call ExpandNodes()
            If trvDipendenti.Nodes.Count > 0 Then
                trvDipendenti.SelectedNode = trvDipendenti.Nodes(0)
                trvDipendenti.Focus()
            End If
        Catch ex As Exception
            Call RegistraErrore(rifCodAzienda, Me.Name, "LoadParasubordinati", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Clears the wait message and re-enables the controls whether or not the load
            ' succeeded.
            Call Attesa("")
            Call AbilitaCommand(False)
        End Try
    End Sub

    Private Sub cmdCerca_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCerca.Click
        Call LoadParasubordinati()
    End Sub

    Private Sub chkRetribuzioni_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRetribuzioni.CheckedChanged
        ' With an empty tree there is nothing to expand or select.
        If trvDipendenti.Nodes.Count = 0 Then
            Exit Sub
        End If
        ' ExpandNodes shows the same message again and clears it in its Finally block.
        Call Attesa("Caricamento elenco")
        Call ExpandNodes()
        If trvDipendenti.Nodes.Count > 0 Then
            Me.trvDipendenti.SelectedNode = trvDipendenti.Nodes(0)
            Me.trvDipendenti.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Unchecked, only the employees stay visible. Checked, every root is expanded to show its
    ''' compensations, while each compensation is collapsed.
    ''' </summary>
    Private Sub ExpandNodes()
        Call Attesa("Caricamento elenco")
        Call AbilitaCommand(True)
        Try
            If chkRetribuzioni.Checked = False Then
                Call Me.trvDipendenti.CollapseAll()
            Else
                If chkRetribuzioni.Checked = True Then
                    Dim i, y As Integer
                    ' Hiding the tree while nodes are expanded one by one avoids a repaint per
                    ' node; it is shown again after the loop and scrolled to the top.
                    trvDipendenti.Visible = False
                    For i = 0 To trvDipendenti.Nodes.Count - 1
                        Application.DoEvents()
                        If trvDipendenti.Nodes(i).Level = 0 Then
                            trvDipendenti.Nodes(i).Expand()
                        End If
                        For y = 0 To trvDipendenti.Nodes(i).Nodes.Count - 1
                            trvDipendenti.Nodes(i).Nodes(y).Collapse()
                        Next
                    Next
                    trvDipendenti.Visible = True
                    If trvDipendenti.Nodes.Count > 0 Then
                        trvDipendenti.TopNode = trvDipendenti.Nodes(0)
                    End If
                End If
            End If
        Catch ex As Exception
            Call RegistraErrore(rifCodAzienda, Me.Name, "ExpandNodes", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call Attesa("")
            Call AbilitaCommand(False)
        End Try
    End Sub

    Private Sub cmdAnagrafica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnagrafica.Click
        Dim lCod As Long
        Try
            ' With no employees listed, the registry form opens with ID 0.
            If trvDipendenti.Nodes.Count = 0 Then
                Call frmCompensi.Close()
                Call frmAnagraficaDipendente.ShowForm(0, Me.chkSoloAttivi.Checked)
                Exit Sub
            End If
            If trvDipendenti.SelectedNode Is Nothing Then
                MessageBox.Show("Selezionare un nominativo.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            'rilevo codice lavoratore da aprire
            If trvDipendenti.SelectedNode.Level = 0 Then
                ' Node keys carry a two-character prefix, so "P_57" yields employee 57.
                lCod = trvDipendenti.SelectedNode.Name.Substring(2)
            ElseIf trvDipendenti.SelectedNode.Level = 1 Then
                lCod = trvDipendenti.SelectedNode.Parent.Name.Substring(2)
            ElseIf trvDipendenti.SelectedNode.Level = 2 Then
                lCod = trvDipendenti.SelectedNode.Parent.Parent.Name.Substring(2)
            End If
            ' Each command closes the other companion form before opening its own, so only one of
            ' them is open at a time.
            Call frmCompensi.Close()
            Call frmAnagraficaDipendente.ShowForm(lCod, Me.chkSoloAttivi.Checked)
        Catch ex As Exception
            Call RegistraErrore(rifCodAzienda, Me.Name, "cmdAnagrafica_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdRetribuzioni_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRetribuzioni.Click
        Call ApriCompensi()
    End Sub

    ''' <summary>
    ''' Opens the compensation form for the selected node. It is called by the button, by a double
    ''' click and by Enter in the tree.
    ''' </summary>
    Private Sub ApriCompensi()
        Dim lCodDip As Long
        Dim lIDCompenso As Long
        Dim lIDComp As Long
        Try

            If trvDipendenti.SelectedNode Is Nothing Then
                MessageBox.Show("Selezionare un infermiere.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            'rilevo codice lavoratore da aprire
            If trvDipendenti.SelectedNode.Level = 0 Then
                lCodDip = trvDipendenti.SelectedNode.Name.Substring(2)
                ' A root with children opens its first compensation, which is the earliest by year
                ' and month given the query's ordering.
                If trvDipendenti.SelectedNode.Nodes.Count > 0 Then
                    lIDComp = trvDipendenti.SelectedNode.Nodes(0).Name.Substring(2)
                    Call frmAnagraficaDipendente.Close()
                    Call frmCompensi.ShowForm(lCodDip, lIDComp)
                Else
                    ' Without any compensation, the form opens with compensation 0 only for an
                    ' active employee. Otherwise the user is offered the registry form instead.
                    If IsAttivo(lCodDip) Then
                        Call frmAnagraficaDipendente.Close()
                        Call frmCompensi.ShowForm(lCodDip, 0)
                    Else
                        If MessageBox.Show("Per accedere ai dati retributivi è" & vbLf & _
                                           "necessario rendere 'ATTIVO' l'infermiere." & vbLf & _
                                           "Si desidera accedere all'anagrafica ?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Call frmCompensi.Close()
                            Call frmAnagraficaDipendente.ShowForm(lCodDip, Me.chkSoloAttivi.Checked)
                        End If
                        Exit Sub
                    End If
                End If
            ElseIf trvDipendenti.SelectedNode.Level = 1 Then
                ' The key of a level-1 node is "C_" plus ID_Compenso.
                lIDCompenso = trvDipendenti.SelectedNode.Name.Substring(2)
                ' The parent root's key gives the employee that owns this compensation.
                lCodDip = trvDipendenti.SelectedNode.Parent.Name.Substring(2)
                Call frmAnagraficaDipendente.Close()
                Call frmCompensi.ShowForm(lCodDip, lIDCompenso)
            End If
        Catch ex As Exception
            Call RegistraErrore(rifCodAzienda, Me.Name, "ApriCompensi", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub chkSoloAttivi_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSoloAttivi.CheckedChanged
        Call Attesa("Caricamento elenco")
        ' Changing the filter rebuilds the whole tree, since the active condition is part of the
        ' query.
        Call LoadParasubordinati()
    End Sub


    Private Sub trvDipendenti_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles trvDipendenti.KeyPress
        ' Chr(13) is the Enter key.
        If e.KeyChar = Chr(13) And Not (trvDipendenti.SelectedNode Is Nothing) Then
            Call ApriCompensi()
        End If
    End Sub

    Private Sub trvDipendenti_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvDipendenti.MouseDoubleClick
        If Not (trvDipendenti.SelectedNode Is Nothing) Then
            Call ApriCompensi()
        End If
    End Sub

    Private Sub cmdChiudi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Me.Close()
        ' Dispose follows Close, so the form instance is not reused.
        Me.Dispose()
    End Sub

    Private Sub txtNominativo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNominativo.KeyPress
        ' The character returned by IsValidInputChar replaces the typed one. The list is reloaded
        ' only if that character is still Enter.
        e.KeyChar = IsValidInputChar(e.KeyChar)
        If Asc(e.KeyChar) = 13 Then
            Call LoadParasubordinati()
        End If
    End Sub


End Class
