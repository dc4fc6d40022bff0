Imports System.Data.OleDb
Imports System.IO

''' <summary>
''' Form that picks a denuncia file, imports it through Importa, then shows the counts that Importa
''' left in nInfermieri and nCompensi and the discarded lines from tabAnomalie.
''' </summary>
Public Class frmImporta

    ' Infermiere letto dai record 201 e 202: Dati nell'ordine delle colonne di DIPENDENTI
    Private Class Infermiere
        ''' <summary>
        ''' Twelve values in the column order of the DIPENDENTI insert: indexes 0-6 come from the
        ''' 201 record, and 7-11 stay "" until a 202 record fills them.
        ''' </summary>
        Public Dati() As Object
        Public Compensi As New List(Of Compenso)
    End Class

    ' Compenso letto da un record 3rr, con i periodi lavorati dei suoi 4rr
    Private Class Compenso
        ''' <summary>
        ''' Characters 2-3 of the record type, linking a 4rr record to its 3rr compensation, e.g.
        ''' 305 and 405 share "05".
        ''' </summary>
        Public rr As String
        ''' <summary>
        ''' Nine values in WCOMP column order, following id_Dipendente, ID_Periodo and Riga.
        ''' </summary>
        Public Valori() As Object
        ''' <summary>
        ''' Worked periods as "MM/yyyy" strings.
        ''' </summary>
        Public Mesi As New List(Of String)
    End Class

    ''' <summary>
    ''' Reset by each Importa and incremented as rows are written inside its transaction.
    ''' </summary>
    Friend nInfermieri As Integer
    Friend nCompensi As Integer

    Private Sub cmdSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSfoglia.Click
        Try
            objOpenFile.InitialDirectory = GetPercorsoImport()
            objOpenFile.FileName = ""
            If objOpenFile.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            txtFile.Text = objOpenFile.FileName

            'salvataggio della cartella di import nel file di inizializzazione
            If File.Exists(GetApplicationPath() & "IniGarbetro.xml") AndAlso Not IsInvalidFileIni() Then
                Dim XmlFile As New Xml.XmlDocument
                ' With no resolver, Load fetches no external DTDs or entities.
                XmlFile.XmlResolver = Nothing
                XmlFile.Load(GetApplicationPath() & "IniGarbetro.xml")
                ' A missing GARBETRO/PercorsoImport node gives Nothing here, and the error ends in
                ' the Catch below.
                XmlFile.SelectSingleNode("GARBETRO/PercorsoImport").InnerText = Path.GetDirectoryName(objOpenFile.FileName)
                XmlFile.Save(GetApplicationPath() & "IniGarbetro.xml")
            End If

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "cmdSfoglia_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdImporta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImporta.Click

        If Trim(txtFile.Text) = "" Or Not File.Exists(txtFile.Text) Then
            MessageBox.Show("Indicare il file da importare", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Try
            Attesa("Importazione")
            ' False means no 101 record of the open company; nothing has been written to the
            ' database.
            If Not Importa(txtFile.Text) Then
                MessageBox.Show("Il file non contiene una denuncia dell'azienda " & rifCodAzienda & ": import annullato.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            Dim nAnomalie As Integer = 0
            ' Importa resets tabAnomalie to Nothing and writeLog creates it only on the first
            ' discarded line, so Nothing means zero anomalies.
            If tabAnomalie IsNot Nothing Then nAnomalie = tabAnomalie.Rows.Count
            MessageBox.Show("Import terminato." & vbLf & "Infermieri importati: " & nInfermieri & vbLf & "Compensi importati: " & nCompensi & vbLf & "Righe scartate: " & nAnomalie, "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If nAnomalie > 0 Then
                ' The period label pads the month to two digits, e.g. "3" becomes "03/" followed
                ' by the year.
                frmStampe.ShowForm(3, rifUltimoMese.PadLeft(2, "0") & "/" & rifUltimoAnno, tabAnomalie, "Anomalie Import", 0)
            End If

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "cmdImporta_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Attesa with no argument ends the wait state; it runs in Finally, so also after Exit
            ' Try or an error.
            Attesa()
        End Try

    End Sub

    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Legge la denuncia sFile (tracciato di EsportaGS, 170 caratteri per riga) e ne importa
    ''' infermieri e compensi nel periodo aperto; le righe scartate vanno in tabAnomalie.
    ''' Ritorna False, senza importare nulla, se il file non ha un 101 dell'azienda aperta.
    ''' </summary>
    Friend Function Importa(ByVal sFile As String) As Boolean
        ' ReadAllLines strips CR/LF, so the 170-character check counts only the record itself.
        Dim righe() As String = File.ReadAllLines(sFile)
        Dim elenco As New Dictionary(Of String, Infermiere)
        Dim bAzienda As Boolean = False

        ' Clears the module-level anomaly table so writeLog starts a new one for this file.
        tabAnomalie = Nothing
        nInfermieri = 0
        nCompensi = 0

        For i As Integer = 0 To righe.Length - 1
            Dim r As String = righe(i)
            ' Mid is 1-based: the type is characters 1-3 and the codice fiscale characters 4-19.
            Dim sTipo As String = Strings.Left(r, 3)
            Dim cf As String = Trim(Mid(r, 4, 16))
            ' 1-based file line that writeLog stores with each anomaly.
            rigaAnomalia = i + 1

            ' Length is checked first, so a line of the wrong length is discarded whatever its
            ' type.
            If r.Length <> 170 Then
                writeLog("ERR", "M08", "Lunghezza non ammessa " & tipoTracciato & sTipo)
            ElseIf sTipo = "100" Or sTipo = "102" Or sTipo = "901" Then
                ' non importati
            ElseIf sTipo = "101" Then
                ' Any 101 record with another company code (characters 20-23) aborts at once, even
                ' after a matching one, discarding everything parsed and before the database is
                ' opened.
                If Mid(r, 20, 4) <> rifCodAzienda Then Return False
                bAzienda = True
            ElseIf sTipo = "201" Then
                Dim dn As String = Mid(r, 65, 8)
                ' With False, an 11-digit partita IVA is not accepted here.
                If Not verificaCodiceFiscale(cf, False) Then
                    writeLog("ERR", "M08", "Codice fiscale non valido " & tipoTracciato & sTipo)
                ElseIf Not verificaFormatoData(dn) Then
                    writeLog("ERR", "M08", "Data di nascita non valida " & tipoTracciato & sTipo)
                ElseIf Not elenco.ContainsKey(cf) Then
                    Dim inf As New Infermiere
                    ' The yyyyMMdd birth date becomes dd/MM/yyyy by rearranging its substrings.
                    inf.Dati = New Object() {cf, Trim(Mid(r, 25, 25)), Trim(Mid(r, 50, 15)), Strings.Right(dn, 2) & "/" & Mid(dn, 5, 2) & "/" & Strings.Left(dn, 4), _
                                             Trim(Mid(r, 73, 25)), Trim(Mid(r, 98, 2)), Mid(r, 100, 1), "", "", "", "", ""}
                    elenco.Add(cf, inf)
                End If
            ElseIf sTipo = "202" Then
                ' elenco holds only the 201 records already read, so a 202 must come after its
                ' 201.
                If Not elenco.ContainsKey(cf) Then
                    writeLog("ERR", "M08", "Residenza senza anagrafica " & tipoTracciato & sTipo)
                Else
                    Dim d() As Object = elenco(cf).Dati
                    d(7) = Trim(Mid(r, 25, 40))
                    d(8) = Trim(Mid(r, 65, 25))
                    d(9) = Trim(Mid(r, 90, 2))
                    ' The CAP is the last five characters of the nine-character field.
                    d(10) = Strings.Right(Mid(r, 92, 9), 5)
                    d(11) = Trim(Mid(r, 101, 25))
                End If
            ElseIf sTipo Like "3##" Then
                ' anno, mese, qualifica, compenso, imponibile, Cod_ARP, nMesi
                Dim sErrore As String = ""
                ' Each field is checked against its own width, so only empty or non-numeric fields
                ' fail; a blank field gives "Valore obbligatorio". Only the first error is kept.
                For Each campo As String In New String() {Mid(r, 25, 4), Mid(r, 29, 2), Mid(r, 31, 4), Mid(r, 35, 9), Mid(r, 44, 9), Mid(r, 90, 3), Mid(r, 93, 4)}
                    If sErrore = "" Then sErrore = verificaImportoPositivoNegativoIntegeObbligatorio(campo, campo.Length)
                Next
                ' A missing 201 is reported before any field error.
                If Not elenco.ContainsKey(cf) Then
                    writeLog("ERR", "M08", "Compenso senza anagrafica " & tipoTracciato & sTipo)
                ElseIf sErrore <> "" Then
                    writeLog("ERR", "M08", sErrore & " " & tipoTracciato & sTipo)
                Else
                    Dim comp As New Compenso
                    ' Compenso and Imponibile are stored in cents ("000012345" becomes 123.45); a
                    ' flag of "1" becomes -1, the Jet True, and anything else 0.
                    comp.rr = Mid(r, 2, 2)
                    ' nell'ordine: Cod_Qualifica, Compenso, Imponibile, nMesi, Anno_Comp, Mese_Comp, flAssicurato, Cod_ARP, fl12Gennaio
                    comp.Valori = New Object() {CInt(Mid(r, 31, 4)), CDbl(Mid(r, 35, 9)) / 100, CDbl(Mid(r, 44, 9)) / 100, CInt(Mid(r, 93, 4)), _
                                                CInt(Mid(r, 25, 4)), CInt(Mid(r, 29, 2)), IIf(Mid(r, 89, 1) = "1", -1, 0), CInt(Mid(r, 90, 3)), IIf(Mid(r, 97, 1) = "1", -1, 0)}
                    elenco(cf).Compensi.Add(comp)
                End If
            ElseIf sTipo Like "4##" Then
                Dim comp As Compenso = Nothing
                ' Months are space-separated within characters 20-141. An empty field gives no
                ' entries, which passes the All check and adds nothing.
                Dim mesi() As String = Trim(Mid(r, 20, 122)).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                ' FindLast attaches the periods to the latest compensation with the same rr read
                ' so far for that person.
                If elenco.ContainsKey(cf) Then comp = elenco(cf).Compensi.FindLast(Function(c) c.rr = Mid(r, 2, 2))
                If comp Is Nothing Then
                    writeLog("ERR", "M08", "Periodi lavorati senza compenso " & tipoTracciato & sTipo)
                ElseIf Not mesi.All(Function(m) m Like "##/####" AndAlso verificaFormatoData(Strings.Right(m, 4) & Strings.Left(m, 2) & "01")) Then
                    writeLog("ERR", "M08", "Periodo lavorato non valido " & tipoTracciato & sTipo)
                Else
                    comp.Mesi.AddRange(mesi)
                End If
            Else
                writeLog("ERR", "M08", "Tipo record non previsto " & tipoTracciato & sTipo)
            End If
        Next

        ' A file with no 101 record imports nothing.
        If Not bAzienda Then Return False

        Dim conn As OleDbConnection = ManageDB.OpenDBConnection(rifCodAzienda)
        ' All writes share one transaction: any failure rolls back employees, compensations and
        ' the import flag together.
        Dim trans As OleDbTransaction = conn.BeginTransaction
        Try
            For Each inf As Infermiere In elenco.Values
                Const sCerca As String = "SELECT id_Dipendente FROM DIPENDENTI WHERE Cod_fiscale = ?"
                Dim dt As DataTable = Esegui(sCerca, conn, trans, inf.Dati(0))
                ' i dati anagrafici già registrati restano quelli
                If dt.Rows.Count = 0 Then
                    Esegui("INSERT INTO DIPENDENTI (Cod_fiscale, Cognome, Nome, Data_nascita, Loc_nascita, Prov_nascita, Sesso, Indirizzo, Loc_residenza, Prov_residenza, Cap_residenza, Nazione_residenza) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", conn, trans, inf.Dati)
                    ' Selected again to get the id the insert generated.
                    dt = Esegui(sCerca, conn, trans, inf.Dati(0))
                End If
                Dim id As Long = dt.Rows(0)("id_Dipendente")

                If Esegui("SELECT Attivo FROM STORICO_DIP WHERE id_Dipendente = ? AND ID_Periodo = ?", conn, trans, id, rifIDPeriodo).Rows.Count = 0 Then
                    Esegui("INSERT INTO STORICO_DIP (id_Dipendente, ID_Periodo, Attivo, Modificato) VALUES (?, ?, -1, -1)", conn, trans, id, rifIDPeriodo)
                End If

                ' i compensi del periodo sono sostituiti da quelli del file
                Esegui("DELETE FROM WCONTR WHERE ID_Compenso IN (SELECT ID_Compenso FROM WCOMP WHERE id_Dipendente = ? AND ID_Periodo = ?)", conn, trans, id, rifIDPeriodo)
                ' WCONTR and WMESIC are deleted before WCOMP because their subqueries find the
                ' rows through WCOMP.
                Esegui("DELETE FROM WMESIC WHERE ID_Compenso IN (SELECT ID_Compenso FROM WCOMP WHERE id_Dipendente = ? AND ID_Periodo = ?)", conn, trans, id, rifIDPeriodo)
                Esegui("DELETE FROM WCOMP WHERE id_Dipendente = ? AND ID_Periodo = ?", conn, trans, id, rifIDPeriodo)

                ' Riga numbers the compensations from 1 in file order; the WMESIC insert below
                ' uses it to find the new ID_Compenso.
                For iRiga As Integer = 1 To inf.Compensi.Count
                    Dim comp As Compenso = inf.Compensi(iRiga - 1)
                    ' Twelve parameters (id, period, Riga, then the nine Valori) fill the twelve
                    ' placeholders; Modificato is the literal -1.
                    Esegui("INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Cod_Qualifica, Compenso, Imponibile, nMesi, Anno_Comp, Mese_Comp, flAssicurato, Cod_ARP, fl12Gennaio, Modificato) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, -1)", _
                           conn, trans, New Object() {id, rifIDPeriodo, iRiga}.Concat(comp.Valori).ToArray())
                    For Each m As String In comp.Mesi
                        Esegui("INSERT INTO WMESIC (ID_Compenso, Mese_Cop, Anno_Cop) SELECT ID_Compenso, ?, ? FROM WCOMP WHERE id_Dipendente = ? AND ID_Periodo = ? AND Riga = ?", _
                               conn, trans, CInt(Strings.Left(m, 2)), CInt(Strings.Right(m, 4)), id, rifIDPeriodo, iRiga)
                    Next
                    nCompensi += 1
                Next
                nInfermieri += 1
            Next

            Esegui("UPDATE STORICO_AZ SET flImportGS = -1 WHERE ID_Periodo = ?", conn, trans, rifIDPeriodo)
            trans.Commit()
        Catch ex As Exception
            trans.Rollback()
            ' Rethrown after rollback so cmdImporta_Click logs it and shows the error.
            Throw
        Finally
            conn.Close()
        End Try

        ' Runs only after a successful commit.
        Calcola_Compensi()
        Return True
    End Function

    ' Esegue sSql con i valori come parametri OleDb (?); per le SELECT ritorna le righe lette
    Private Function Esegui(ByVal sSql As String, ByVal conn As OleDbConnection, ByVal trans As OleDbTransaction, ByVal ParamArray valori() As Object) As DataTable
        ' OleDb parameters are positional: the "?" names are ignored, so valori must follow the
        ' placeholder order.
        Dim cmd As New OleDbCommand(sSql, conn)
        Dim dt As New DataTable
        cmd.Transaction = trans
        For Each v As Object In valori
            cmd.Parameters.AddWithValue("?", v)
        Next
        ' The check is case-sensitive. "INSERT ... SELECT" goes to ExecuteNonQuery, and non-SELECT
        ' statements return an empty table.
        If sSql.StartsWith("SELECT") Then
            Dim da As New OleDbDataAdapter(cmd)
            da.Fill(dt)
        Else
            cmd.ExecuteNonQuery()
        End If
        Return dt
    End Function

End Class
