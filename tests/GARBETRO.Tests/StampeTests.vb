' Stampe (frmStampe): la Denuncia Aziendale con "Genera PDF" su un'azienda fatta dal template, e la
' stampa dei dati incompleti da frmControlloTotaliStampe. L'HTML è quello che frmStampe passa al PDF
' (WBAnteprima.DocumentText, tramite lo stand-in mono-webkit).

Public Class StampeTests

    ''' <summary>
    ''' The test checks at the end that this folder stays empty, because the PDF is expected in
    ''' Archivio.Cartella instead.
    ''' </summary>
    Private Shared ReadOnly sStampe As String = GARBETRO.Generic.GetApplicationPath() & "Stampe"

    ' Azienda STAM dal template; la cartella del programma, senza PDF, fa da cartella dei PDF.
    Private Shared Sub PreparaAzienda()
        Archivio.Prepara()
        Archivio.Azienda("STAM")
        GARBETRO.Main.rifRagSocAzienda = "STUDIO PROVA SRL"
        Directory.CreateDirectory(sStampe)
        ' Old PDFs are deleted so the Single lookup after the print finds only the new file.
        For Each sPdf As String In Directory.GetFiles(Archivio.Cartella, "*.PDF")
            File.Delete(sPdf)
        Next
    End Sub

    <Fact>
    Public Sub DenunciaAziendale_GeneraPdf()
        PreparaAzienda()
        ' Both rows add up to the expected total: debt 300.5 + 120.25 = 420.75, printed as 420,75
        ' in Italian format, and 1500 is printed as 1.500,00.
        GARBETRO.ManageDB.Query_Execute("INSERT INTO WRAG (Descrizione, N_coll, Imponibile, Debito) VALUES ('Infermieri assicurati', 2, 1500, 300.5)", "STAM")
        GARBETRO.ManageDB.Query_Execute("INSERT INTO WRAG (Descrizione, N_coll, Imponibile, Debito) VALUES ('Infermieri non assicurati', 1, 800, 120.25)", "STAM")
        Dim frm As GARBETRO.frmStampe = Global.GARBETRO.My.MyProject.Forms.frmStampe
        Dim sHtml As String = ""
        ' Come l'utente: Genera PDF, Stampa, e nel dialogo del nome del file "Genera PDF".
        Dim frmPdf As GARBETRO.frmGeneraPDF = Global.GARBETRO.My.MyProject.Forms.frmGeneraPDF
        ' The file-name dialog is driven from its Shown event, because while it is open nothing
        ' else in the test can run.
        AddHandler frmPdf.Shown, Sub(s, e) Archivio.Clicca(s, "cmdAvvia_Click")
        AddHandler frm.Shown, Sub()
                                  frm.chkPDF.Checked = True
                                  Archivio.Clicca(frm, "cmdStampa_Click")
                                  ' The HTML is read before Close, while the preview still holds
                                  ' the document passed to the PDF.
                                  sHtml = frm.WBAnteprima.DocumentText
                                  frm.Close()
                              End Sub
        Using m As New Messaggi
            Try
                ' The assertions below rely on the Shown handlers having run by the time ShowForm
                ' returns.
                frm.ShowForm(1, "03/2024")
            Finally
                frm.Dispose()
                frmPdf.Dispose()
            End Try
            Assert.Empty(m.Testi)
        End Using

        Assert.Contains("STUDIO PROVA SRL [STAM]", sHtml)
        Assert.Contains("Infermieri non assicurati", sHtml)
        Assert.Contains("1.500,00", sHtml)
        Assert.Contains("TOTALE DA VERSARE: &nbsp;&nbsp;420,75", sHtml)
        Dim sPdf As String = Directory.GetFiles(Archivio.Cartella, "*.PDF").Single()
        ' The file name is built from the company code and the period 03/2024, with the month
        ' written out as "marzo".
        Assert.Equal("GARBETRO_Denuncia Aziendale_STAM_marzo2024.PDF", Path.GetFileName(sPdf))
        Assert.StartsWith("%PDF", File.ReadAllText(sPdf))
        Assert.Empty(Directory.GetFiles(sStampe))
    End Sub

    <Fact>
    Public Sub DatiIncompleti_StampaLeRigheRicevute()
        PreparaAzienda()
        ' compensi senza mesi lavorati per Rossi e Bianchi; Verdi ha i suoi
        For Each sSql As String In {"INSERT INTO DIPENDENTI (Cod_fiscale, Cognome, Nome) VALUES ('A', 'ROSSI', 'MARIO'), ('B', 'BIANCHI', 'MARIA'), ('C', 'VERDI', 'ANNA')",
                                    "INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Compenso, Imponibile) VALUES (1, 1, 1, 1000, 1000), (2, 1, 1, 500, 500), (3, 1, 1, 700, 700)",
                                    "INSERT INTO WMESIC (ID_Compenso, Mese_Cop, Anno_Cop) VALUES (3, 3, 2024)"}
            GARBETRO.ManageDB.Query_Execute(sSql, "STAM")
        Next
        ' ControlliPreStampe(1) gathers the incomplete rows for period 1, and
        ' frmControlloTotaliStampe shows them.
        Dim dt As DataTable = GARBETRO.Main.ControlliPreStampe(1)
        Dim frmControllo As New GARBETRO.frmControlloTotaliStampe
        Dim frm As GARBETRO.frmStampe = Global.GARBETRO.My.MyProject.Forms.frmStampe
        Dim sHtml As String = "", bOpzioni As Boolean = True
        AddHandler frmControllo.Shown, Sub()
                                           ' Clicking Stampa here opens frmStampe, whose own Shown
                                           ' handler captures the HTML.
                                           Archivio.Clicca(frmControllo, "cmdStampa_Click")
                                           frmControllo.Close()
                                       End Sub
        AddHandler frm.Shown, Sub()
                                  sHtml = frm.WBAnteprima.DocumentText
                                  ' The options frame is expected to be hidden for this print.
                                  bOpzioni = frm.FRAoption.Visible
                                  frm.Close()
                              End Sub
        Using m As New Messaggi
            Try
                frmControllo.ShowForm(dt)
            Finally
                frm.Dispose()
                frmControllo.Dispose()
            End Try
            Assert.Empty(m.Testi)
        End Using

        Assert.False(bOpzioni)
        Assert.Contains("Elenco Dipendenti con dati incompleti", sHtml)
        Assert.Contains(">ROSSI MARIO<", sHtml)
        Assert.Contains(">BIANCHI MARIA<", sHtml)
        Assert.DoesNotContain("VERDI", sHtml)
        ' Splitting on the label and subtracting one counts how often it occurs: once for each of
        ' the two incomplete employees.
        Assert.Equal(2, sHtml.Split({"Con compensi senza periodi coperti"}, StringSplitOptions.None).Length - 1)
    End Sub

End Class
