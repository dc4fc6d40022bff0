''' <summary>
''' Lets the user pick a period (a year and a month) stored in STORICO_AZ, open it, or create the
''' month after the selected one. The selection lives in the shared rifUltimoAnno and rifUltimoMese,
''' which the month buttons, the year arrows and ResetMesi all write. lblAnno shows the year, and
''' its Tag holds that year's index in iArrAnni. On load, LoadAnni fills the year list, then
''' ImpostaUltimoPeriodo shows the company's stored last period and ResetMesi enables and colours
''' its month buttons. Opening a period sets rifIDPeriodo and enables menu items before frmMain is
''' shown again. Creating a month copies employee and compensation rows from the selected month into
''' the next one, then records that month as the company's last period.
''' </summary>
Public Class frmPeriodo


    ''' <summary>
    ''' This holds the years found in STORICO_AZ, in ascending order; lblAnno.Tag is the index of the
    ''' year shown.
    ''' </summary>
    Private iArrAnni() As String

    Private Sub frmPeriodo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MdiParent = frmMDI

        ' The order matters: LoadAnni sets lblAnno.Tag and the arrow states first, and
        ' ImpostaUltimoPeriodo then sets lblAnno.Text, which ResetMesi uses to query the months.
        Me.LoadAnni()
        Me.ImpostaUltimoPeriodo()
    End Sub

    Private Sub LoadAnni()

        Try

            Dim StrSql As String
            Dim dt As DataTable

            StrSql = "SELECT Distinct Anno_Rif FROM STORICO_AZ ORDER BY Anno_Rif"

            dt = New DataTable

            Query_Select(StrSql, rifCodAzienda, dt)


            If dt.Rows.Count = 0 Then
                ' When there are no periods, the array stays unset and lblAnno.Tag is not
                ' assigned, so both arrows are disabled.
                Me.cmdAnnoSx.Enabled = False
                Me.cmdAnnoDx.Enabled = False
                Exit Sub
            End If

            ReDim Me.iArrAnni(dt.Rows.Count - 1)

            Dim i As Integer
            For i = 0 To dt.Rows.Count - 1
                ' Years are stored as strings in iArrAnni, which is why CreaMeseSuccessivo looks
                ' up the new year with CStr(data.Year).
                iArrAnni(i) = dt.Rows(i)("Anno_Rif")
            Next i


            ' After the For loop, i equals the row count, so i - 1 is the last index, which is the
            ' latest year. For example, with years 2022, 2023 and 2024 the Tag becomes 2. The
            ' right arrow is disabled because nothing lies after the last year.
            Me.lblAnno.Tag = i - 1

            If dt.Rows.Count = 1 Then
                Me.cmdAnnoSx.Enabled = False
            End If
            Me.cmdAnnoDx.Enabled = False

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "LoadAnni", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ImpostaUltimoPeriodo()
        Try

            Dim dt As New DataTable
            Dim strSql As String
            ' The company code and TipoRAI are put inside SQL string literals with single quotes
            ' doubled, so a code such as O'B becomes 'O''B'.
            strSql = "Select * from AZIENDE where CodAzienda='" & Replace(rifCodAzienda, "'", "''") & "' AND "
            strSql &= "TipoRAI = '" & Replace(rifTipoRAI, "'", "''") & "'"
            Query_Select(strSql, "", dt)

            ' If no AZIENDE row matches, Rows(0) throws, and the catch below logs the error and
            ' shows the generic message.
            rifUltimoMese = dt.Rows(0)("UltimoMese")
            rifUltimoAnno = dt.Rows(0)("UltimoAnno")

            lblAnno.Text = rifUltimoAnno

            ' Passing the stored month makes ResetMesi mark that month red instead of picking the
            ' latest month of the year itself.
            Me.ResetMesi(True, rifUltimoMese)

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "ImpostaUltimoPeriodo", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' ResetMesi first returns all twelve buttons to white, black and disabled, then enables in
    ''' light blue each month that STORICO_AZ holds for the year in lblAnno. With bSelezionaMese
    ''' False it never paints red, so the caller can mark its own button. With pMese set, only that
    ''' month turns red. With pMese 0, the last row, which is the highest month because of the ORDER
    ''' BY, turns red and becomes rifUltimoMese.
    ''' </summary>
    Private Sub ResetMesi(Optional ByVal bSelezionaMese As Boolean = True, Optional ByVal pMese As Integer = 0)

        Try

            Me.cmd1.BackColor = Color.White
            Me.cmd1.ForeColor = Color.Black
            Me.cmd1.Enabled = False

            Me.cmd2.BackColor = Color.White
            Me.cmd2.ForeColor = Color.Black
            Me.cmd2.Enabled = False

            Me.cmd3.BackColor = Color.White
            Me.cmd3.ForeColor = Color.Black
            Me.cmd3.Enabled = False

            Me.cmd4.BackColor = Color.White
            Me.cmd4.ForeColor = Color.Black
            Me.cmd4.Enabled = False

            Me.cmd5.BackColor = Color.White
            Me.cmd5.ForeColor = Color.Black
            Me.cmd5.Enabled = False

            Me.cmd6.BackColor = Color.White
            Me.cmd6.ForeColor = Color.Black
            Me.cmd6.Enabled = False

            Me.cmd7.BackColor = Color.White
            Me.cmd7.ForeColor = Color.Black
            Me.cmd7.Enabled = False

            Me.cmd8.BackColor = Color.White
            Me.cmd8.ForeColor = Color.Black
            Me.cmd8.Enabled = False

            Me.cmd9.BackColor = Color.White
            Me.cmd9.ForeColor = Color.Black
            Me.cmd9.Enabled = False

            Me.cmd10.BackColor = Color.White
            Me.cmd10.ForeColor = Color.Black
            Me.cmd10.Enabled = False

            Me.cmd11.BackColor = Color.White
            Me.cmd11.ForeColor = Color.Black
            Me.cmd11.Enabled = False

            Me.cmd12.BackColor = Color.White
            Me.cmd12.ForeColor = Color.Black
            Me.cmd12.Enabled = False


            Dim StrSql As String
            Dim dt As DataTable

            StrSql = "SELECT Mese_rif FROM STORICO_AZ "
            ' lblAnno.Text is concatenated without quotes, so the query relies on the label
            ' holding a numeric year.
            StrSql = StrSql & " WHERE Anno_rif=" & lblAnno.Text
            StrSql = StrSql & " order by Mese_rif "

            dt = New DataTable

            Query_Select(StrSql, rifCodAzienda, dt)


            ' When the year has no months, every button stays disabled and rifUltimoMese keeps
            ' whatever value it had, which is 0 after a year-arrow click, so cmdApri then warns.
            If dt.Rows.Count = 0 Then
                Exit Sub
            End If

            Dim i As Integer
            For i = 0 To dt.Rows.Count - 1

                If dt.Rows(i)("Mese_Rif") = 1 Then

                    Me.cmd1.BackColor = Color.LightBlue
                    Me.cmd1.Enabled = True
                    If pMese = 1 And bSelezionaMese Then
                        Me.cmd1.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd1.ForeColor = Color.Red
                        rifUltimoMese = 1
                    End If

                ElseIf dt.Rows(i)("Mese_Rif") = 2 Then

                    Me.cmd2.BackColor = Color.LightBlue
                    Me.cmd2.Enabled = True
                    If pMese = 2 And bSelezionaMese Then
                        Me.cmd2.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd2.ForeColor = Color.Red
                        rifUltimoMese = 2
                    End If

                ElseIf dt.Rows(i)("Mese_Rif") = 3 Then

                    Me.cmd3.BackColor = Color.LightBlue
                    Me.cmd3.Enabled = True
                    If pMese = 3 And bSelezionaMese Then
                        Me.cmd3.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd3.ForeColor = Color.Red
                        rifUltimoMese = 3
                    End If

                ElseIf dt.Rows(i)("Mese_Rif") = 4 Then

                    Me.cmd4.BackColor = Color.LightBlue
                    Me.cmd4.Enabled = True
                    If pMese = 4 And bSelezionaMese Then
                        Me.cmd4.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd4.ForeColor = Color.Red
                        rifUltimoMese = 4
                    End If

                ElseIf dt.Rows(i)("Mese_Rif") = 5 Then

                    Me.cmd5.BackColor = Color.LightBlue
                    Me.cmd5.Enabled = True
                    If pMese = 5 And bSelezionaMese Then
                        Me.cmd5.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd5.ForeColor = Color.Red
                        rifUltimoMese = 5
                    End If

                ElseIf dt.Rows(i)("Mese_Rif") = 6 Then

                    Me.cmd6.BackColor = Color.LightBlue
                    Me.cmd6.Enabled = True
                    If pMese = 6 And bSelezionaMese Then
                        Me.cmd6.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd6.ForeColor = Color.Red
                        rifUltimoMese = 6
                    End If

                ElseIf dt.Rows(i)("Mese_Rif") = 7 Then

                    Me.cmd7.BackColor = Color.LightBlue
                    Me.cmd7.Enabled = True
                    If pMese = 7 And bSelezionaMese Then
                        Me.cmd7.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd7.ForeColor = Color.Red
                        rifUltimoMese = 7
                    End If

                ElseIf dt.Rows(i)("Mese_Rif") = 8 Then

                    Me.cmd8.BackColor = Color.LightBlue
                    Me.cmd8.Enabled = True
                    If pMese = 8 And bSelezionaMese Then
                        Me.cmd8.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd8.ForeColor = Color.Red
                        rifUltimoMese = 8
                    End If

                ElseIf dt.Rows(i)("Mese_Rif") = 9 Then

                    Me.cmd9.BackColor = Color.LightBlue
                    Me.cmd9.Enabled = True
                    If pMese = 9 And bSelezionaMese Then
                        Me.cmd9.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd9.ForeColor = Color.Red
                        rifUltimoMese = 9
                    End If

                ElseIf dt.Rows(i)("Mese_Rif") = 10 Then

                    Me.cmd10.BackColor = Color.LightBlue
                    Me.cmd10.Enabled = True
                    If pMese = 10 And bSelezionaMese Then
                        Me.cmd10.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd10.ForeColor = Color.Red
                        rifUltimoMese = 10
                    End If

                ElseIf dt.Rows(i)("Mese_Rif") = 11 Then

                    Me.cmd11.BackColor = Color.LightBlue
                    Me.cmd11.Enabled = True
                    If pMese = 11 And bSelezionaMese Then
                        Me.cmd11.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd11.ForeColor = Color.Red
                        rifUltimoMese = 11
                    End If


                ElseIf dt.Rows(i)("Mese_Rif") = 12 Then

                    Me.cmd12.BackColor = Color.LightBlue
                    Me.cmd12.Enabled = True
                    If pMese = 12 And bSelezionaMese Then
                        Me.cmd12.ForeColor = Color.Red
                    ElseIf pMese = 0 And i = dt.Rows.Count - 1 And bSelezionaMese Then
                        Me.cmd12.ForeColor = Color.Red
                        rifUltimoMese = 12
                    End If

                End If
            Next

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "ResetMesi", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        ' The company list is shown again before this form closes and is disposed, so leaving the
        ' period form returns to choosing a company.
        frmElencoAziende.Show()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub cmdApri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApri.Click

        ' rifUltimoMese is 0 only when no month is selected, for example after moving to a year
        ' with no months.
        If rifUltimoMese = 0 Then
            MessageBox.Show("Selezionare il periodo da aprire.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ApriPeriodo()

    End Sub

    Private Sub ApriPeriodo()

        Try

            Dim dt As New DataTable
            Dim strSql As String

            Dim dtPER As New DataTable
            Dim strSqlPER As String

            strSqlPER = "SELECT ID_Periodo "
            strSqlPER = strSqlPER & " FROM STORICO_AZ "
            ' The period is found by the shared year and month, not by the label, and Rows(0)
            ' throws into the catch if that pair has no STORICO_AZ row.
            strSqlPER = strSqlPER & " WHERE Anno_Rif = " & rifUltimoAnno
            strSqlPER = strSqlPER & " AND Mese_Rif = " & rifUltimoMese
            Query_Select(strSqlPER, rifCodAzienda, dtPER)


            rifIDPeriodo = dtPER.Rows(0)("ID_Periodo")
            ' The period globals are set before the menu items are enabled and frmMain is
            ' reopened, so both see the newly chosen period.
            rifGestioneAttiva = "GS"

            ' The title is the MDI parent's Tag plus the period, with the month padded to two
            ' digits: month 3 of 2024 gives "periodo: 03/2024".
            Me.MdiParent.Text = Me.MdiParent.Tag & "    periodo: " & rifUltimoMese.PadLeft(2, "0") & "/" & rifUltimoAnno

            'ABILITA FUNZIONI GS PER AZIENDA APERTA
            Dim vMenuStripItem As ToolStripMenuItem = Me.MdiParent.MainMenuStrip.Items("UtilityToolStripMenuItem")

            vMenuStripItem.DropDownItems("RicalcoloConToolStripMenuItem").Enabled = True
            vMenuStripItem.DropDownItems("AggiornaTabelleToolStripMenuItem").Enabled = True
            vMenuStripItem.DropDownItems("SpostaNominativiToolStripMenuItem").Enabled = True

            ' frmMain is closed and shown again only after the period globals above are set.
            frmMain.Close()
            Me.Close()

            frmMain.Show()

        Catch ex As Exception
            ' The error is logged under the name cmdApri_Click, not ApriPeriodo.
            RegistraErrore(rifCodAzienda, Me.Name, "cmdApri_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


#Region "nuovo mese"

    Private Sub cmdNuova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuova.Click
        ' The label's year becomes the source year, while the source month is whatever
        ' rifUltimoMese holds. With rifUltimoMese 0, the source lookup below finds no row and
        ' Rows(0) throws into the catch.
        rifUltimoAnno = lblAnno.Text
        Me.CreaMeseSuccessivo()

    End Sub

    ''' <summary>
    ''' CreaMeseSuccessivo builds the month after the selected one from the selected month's data.
    ''' The outer Try/Finally clears the wait message on every exit, including the Exit Sub taken
    ''' when the user declines. The inner Try logs any failure.
    ''' </summary>
    Private Sub CreaMeseSuccessivo()

        Try

            Dim pAvvisaEsistenza As Boolean
            Dim pIDPeriodoSostituzione As Long
            Dim pIDNuovoPeriodo As Long

            Try
                Application.DoEvents()

                Attesa("Creazione nuovo periodo")

                ' Adding one month to the first day of the source month rolls the year correctly:
                ' 12/2023 gives 1 January 2024.
                Dim data As Date = DateSerial(rifUltimoAnno, rifUltimoMese, 1).AddMonths(1)

                Dim dt As New DataTable
                Dim strSql As String

                strSql = "SELECT ID_Periodo "
                strSql = strSql & "FROM STORICO_AZ "
                strSql = strSql & " WHERE Anno_Rif = " & rifUltimoAnno
                strSql = strSql & " AND Mese_Rif = " & rifUltimoMese

                Query_Select(strSql, rifCodAzienda, dt)

                ' The source period ID is kept twice: pIDPeriodoSostituzione feeds the WCOMP copy,
                ' and rifIDPeriodo is left pointing at the source month.
                pIDPeriodoSostituzione = dt.Rows(0)("ID_Periodo")
                rifIDPeriodo = dt.Rows(0)("ID_Periodo") 'mese da cui devo prendere

                dt.Clear()

                strSql = "Select id_periodo from storico_az where Anno_rif=" & data.Year
                strSql = strSql & " and Mese_Rif=" & data.Month

                dt = New DataTable

                Query_Select(strSql, rifCodAzienda, dt)

                ' pIDNuovoPeriodo stays 0 when the target month does not exist yet, and the
                ' deletes below then filter on ID 0.
                pIDNuovoPeriodo = 0

                Dim arrSql(8) As String

                If dt.Rows.Count > 0 Then
                    pIDNuovoPeriodo = dt.Rows(0)("ID_Periodo")

                    Dim msg As String
                    msg = "Il mese di " & MonthName(data.Month) & " " & data.Year & " è già stato generato. " & vbCrLf
                    msg = msg & "Si desidera proseguire con l'operazione ?"
                    ' An existing target month needs two confirmations, and both default to No.
                    ' Answering No to either leaves the data untouched.
                    If MessageBox.Show(msg, "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                        msg = "Confermando l'operazione verranno azzerate le retribuzioni del mese di " & MonthName(data.Month) & " " & data.Year & "." & vbCrLf
                        msg = msg & "Proseguire con l'operazione ?"
                        If MessageBox.Show(msg, "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                            pAvvisaEsistenza = True
                        Else
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                Else
                    pAvvisaEsistenza = False
                End If


                'qui cancello se c'era qualche cosa
                arrSql(0) = "DELETE * FROM STORICO_DIP where id_periodo = " & pIDNuovoPeriodo
                'qui cancello se c'era qualche cosa

                arrSql(1) = "DELETE * FROM STORICO_AZ where id_periodo = " & pIDNuovoPeriodo

                ' Inserts a STORICO_AZ row for the new year and month for each STORICO_AZ row of
                ' the source period, so the new period gets its ID here. The statements that
                ' follow find that ID through subqueries, so this insert must run before them.
                arrSql(2) = "INSERT INTO Storico_AZ (Anno_rif, Mese_rif) "
                arrSql(2) &= " SELECT " & data.Year & " as Anno_rif, " & data.Month & " as Mese_rif "
                arrSql(2) &= " FROM STORICO_AZ where Anno_Rif=" & rifUltimoAnno
                arrSql(2) &= " AND Mese_Rif=" & rifUltimoMese


                If data.Month = 1 Then
                    ' Copies the source month's STORICO_DIP rows to the new period, keeping Attivo
                    ' and Cessato and resetting Nuovo and Modificato to 0.
                    arrSql(3) = "INSERT INTO STORICO_DIP (ID_Dipendente, ID_Periodo, Attivo, Nuovo, Modificato, Cessato) "
                    arrSql(3) &= " SELECT ID_Dipendente, "
                    arrSql(3) &= " (select id_periodo from Storico_Az where Anno_rif=" & data.Year & " and mese_rif=" & data.Month & ") as ID_Periodo, "
                    arrSql(3) &= " Attivo, 0 as Nuovo, 0 as Modificato, Cessato "
                    arrSql(3) &= " FROM STORICO_DIP "
                    arrSql(3) &= " WHERE ID_Periodo = (SELECT ID_Periodo FROM Storico_AZ "
                    arrSql(3) &= " where Anno_rif=" & rifUltimoAnno
                    arrSql(3) &= " AND Mese_Rif=" & rifUltimoMese & ")"
                Else

                    arrSql(3) = "INSERT INTO STORICO_DIP (ID_Dipendente, ID_Periodo, Attivo, Nuovo, Modificato, Cessato) "
                    arrSql(3) &= " SELECT ID_Dipendente, "
                    arrSql(3) &= " (select id_periodo from Storico_Az where Anno_rif=" & data.Year & " and mese_rif=" & data.Month & ") as ID_Periodo, "
                    arrSql(3) &= " Attivo, 0 as Nuovo, 0 as Modificato, Cessato "
                    arrSql(3) &= " FROM STORICO_DIP "
                    arrSql(3) &= " WHERE ID_Periodo = (SELECT ID_Periodo FROM Storico_AZ "
                    arrSql(3) &= " where Anno_rif=" & rifUltimoAnno
                    arrSql(3) &= " AND Mese_Rif=" & rifUltimoMese & ")"
                End If

                ' The WCONTR and WMESIC rows are found through a join on the target period's WCOMP
                ' rows, so they are deleted before WCOMP itself.
                arrSql(4) = "DELETE WCONTR.* "
                arrSql(4) &= "FROM WCOMP INNER JOIN WCONTR ON WCOMP.id_Compenso = WCONTR.id_Compenso "
                arrSql(4) &= "WHERE (((WCOMP.ID_Periodo)=" & pIDNuovoPeriodo & "))"

                arrSql(5) = "DELETE WMESIC.* "
                arrSql(5) &= "FROM WCOMP INNER JOIN WMESIC ON WCOMP.id_Compenso = WMESIC.id_Compenso "
                arrSql(5) &= "WHERE (((WCOMP.ID_Periodo)=" & pIDNuovoPeriodo & "))"

                arrSql(6) = "DELETE WCOMP.* FROM WCOMP WHERE (((WCOMP.ID_Periodo)=" & pIDNuovoPeriodo & "))"


                ' Copies only the row with Riga = 1 for each employee from the source WCOMP. It
                ' stamps the new year and month into Anno_Comp and Mese_Comp and takes the period
                ' ID as the largest ID_Periodo in STORICO_AZ, not by year and month.
                arrSql(7) = "INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Cod_Qualifica, flAssicurato, Cod_ARP, Anno_Comp, Mese_Comp) "
                arrSql(7) &= " SELECT "
                arrSql(7) &= " ID_Dipendente, "
                arrSql(7) &= " (Select MAX (ID_Periodo) from STORICO_AZ), 1 as riga, Cod_Qualifica, "
                arrSql(7) &= " flAssicurato, Cod_ARP, " & data.Year & " as anno, " & data.Month & " as mese "
                arrSql(7) &= " FROM WCOMP "
                arrSql(7) &= " WHERE WCOMP.ID_Periodo = " & pIDPeriodoSostituzione
                arrSql(7) &= " And WCOMP.Riga = 1 "
                arrSql(7) &= " ORDER BY WCOMP.id_Dipendente;"

                'Elimino i dipendenti che non hanno più legami con Storico_dip
                arrSql(8) = "DELETE * from DIPENDENTI " & _
                        "where id_dipendente not in " & _
                        "(Select id_dipendente from Storico_dip)"

                ' All nine statements are passed together, in the array's order.
                Query_Execute_Trans(arrSql, rifCodAzienda)

                'aggiorno il mese e l'anno dell'Azienda
                strSql = "UPDATE AZIENDE SET UltimoMese='" & Format(data, "MM") & "'"
                strSql &= " ,UltimoAnno='" & Format(data, "yyyy") & "'"
                strSql &= " WHERE CodAzienda='" & Replace(rifCodAzienda, "'", "''") & "'"
                Query_Execute(strSql, "", True)

                ' The new month becomes the current selection and is marked red by ResetMesi. The
                ' year list is reloaded, since January may have started a new year, and the arrows
                ' follow the new year's place in it.
                Me.LoadAnni()
                lblAnno.Tag = Array.IndexOf(iArrAnni, CStr(data.Year))
                ' For example, with years 2023 and 2024 and a new January 2024, IndexOf returns 1,
                ' so the left arrow is enabled and the right arrow is disabled because UBound is
                ' 1.
                cmdAnnoSx.Enabled = lblAnno.Tag > 0
                cmdAnnoDx.Enabled = lblAnno.Tag < UBound(iArrAnni)
                lblAnno.Text = data.Year
                rifUltimoMese = data.Month
                rifUltimoAnno = data.Year
                ' The shared period is set before ResetMesi so that the new month is painted red
                ' and stays selected for cmdApri.
                Me.ResetMesi(True, data.Month)

                MessageBox.Show("Il periodo " & data.Month & "/" & data.Year & " è stato creato correttamente.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Catch ex As Exception
                RegistraErrore(rifCodAzienda, Me.Name, "CreaMeseSuccessivo", Err.Number, Err.Description)
                MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Finally
            Attesa("")
        End Try

    End Sub

#End Region

#Region "ClickCheckBox"


    ''' <summary>
    ''' Each month button follows this pattern: ResetMesi(False) redraws the buttons without
    ''' choosing a month, then the clicked button turns red and the shared period takes its month
    ''' and the displayed year. So cmdApri and cmdNuova act on exactly what is highlighted.
    ''' </summary>
    Private Sub cmd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd1.Click
        Me.ResetMesi(False)
        Me.cmd1.ForeColor = Color.Red
        rifUltimoMese = 1
        rifUltimoAnno = lblAnno.Text
    End Sub
    Private Sub cmd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd2.Click

        Me.ResetMesi(False)
        Me.cmd2.ForeColor = Color.Red
        rifUltimoMese = 2
        rifUltimoAnno = lblAnno.Text
    End Sub

    Private Sub cmd3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd3.Click

        Me.ResetMesi(False)
        Me.cmd3.ForeColor = Color.Red
        rifUltimoMese = 3
        rifUltimoAnno = lblAnno.Text
    End Sub

    Private Sub cmd4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd4.Click

        Me.ResetMesi(False)
        Me.cmd4.ForeColor = Color.Red
        rifUltimoMese = 4
        rifUltimoAnno = lblAnno.Text
    End Sub

    Private Sub cmd5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd5.Click

        Me.ResetMesi(False)
        Me.cmd5.ForeColor = Color.Red
        rifUltimoMese = 5
        rifUltimoAnno = lblAnno.Text
    End Sub

    Private Sub cmd6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd6.Click

        Me.ResetMesi(False)
        Me.cmd6.ForeColor = Color.Red
        rifUltimoMese = 6
        rifUltimoAnno = lblAnno.Text
    End Sub

    Private Sub cmd7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd7.Click

        Me.ResetMesi(False)
        Me.cmd7.ForeColor = Color.Red
        rifUltimoMese = 7
        rifUltimoAnno = lblAnno.Text
    End Sub

    Private Sub cmd8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd8.Click

        Me.ResetMesi(False)
        Me.cmd8.ForeColor = Color.Red
        rifUltimoMese = 8
        rifUltimoAnno = lblAnno.Text
    End Sub

    Private Sub cmd9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd9.Click

        Me.ResetMesi(False)
        Me.cmd9.ForeColor = Color.Red
        rifUltimoMese = 9
        rifUltimoAnno = lblAnno.Text
    End Sub

    Private Sub cmd10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd10.Click

        Me.ResetMesi(False)
        Me.cmd10.ForeColor = Color.Red
        rifUltimoMese = 10
        rifUltimoAnno = lblAnno.Text
    End Sub

    Private Sub cmd11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd11.Click

        Me.ResetMesi(False)
        Me.cmd11.ForeColor = Color.Red
        rifUltimoMese = 11
        rifUltimoAnno = lblAnno.Text
    End Sub

    Private Sub cmd12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd12.Click

        Me.ResetMesi(False)
        Me.cmd12.ForeColor = Color.Red
        rifUltimoMese = 12
        rifUltimoAnno = lblAnno.Text
    End Sub

#End Region

#Region "DX SX anno"

    ''' <summary>
    ''' The Tag is checked before it is decremented: at Tag 1 the move goes to index 0, the first
    ''' year, so the left arrow is disabled, while from Tag 2 it stays enabled. The right arrow is
    ''' always re-enabled because there is now a later year.
    ''' </summary>
    Private Sub cmdAnnoSx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnoSx.Click
        cmdAnnoDx.Enabled = True
        If lblAnno.Tag = 1 Then
            cmdAnnoSx.Enabled = False
        End If
        lblAnno.Tag = lblAnno.Tag - 1
        lblAnno.Text = iArrAnni(lblAnno.Tag)
        ' Clearing the month and calling ResetMesi with its defaults (True, 0) selects the latest
        ' month of the newly shown year. If that year has no months, the month stays 0.
        rifUltimoMese = 0
        rifUltimoAnno = lblAnno.Text
        Me.ResetMesi()
    End Sub

    Private Sub cmdAnnoDx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnoDx.Click
        cmdAnnoSx.Enabled = True
        ' One step before the last index, the move reaches the latest year: with three years
        ' (UBound 2), Tag 1 becomes 2 and the right arrow is disabled.
        If lblAnno.Tag = UBound(iArrAnni) - 1 Then
            cmdAnnoDx.Enabled = False
        End If
        lblAnno.Tag = lblAnno.Tag + 1
        lblAnno.Text = iArrAnni(lblAnno.Tag)
        rifUltimoMese = 0
        rifUltimoAnno = lblAnno.Text
        Me.ResetMesi()
    End Sub

#End Region


    Private Sub cmd10_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd10.DoubleClick
        'Sub per test

    End Sub

End Class
