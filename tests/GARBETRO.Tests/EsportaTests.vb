' Esporta (frmTotaliStampe): la denuncia di un'azienda fatta dal template, con due infermieri, esce
' in <cartella>/<nome>.dmi: riga di testa di 170 caratteri, poi il file compresso e cifrato con RSA
' a 1024 bit, in righe di " " + 169 caratteri Base64 (l'ultima completata con "#").
Imports System.Reflection
Imports GARBETRO

Public Class EsportaTests

    <Fact>
    Public Sub Esporta_TestaEBlocchiRsa()
        Archivio.Prepara()
        ' come all'avvio: il controllo del registro imposta AppVersion
        Assert.False(Generic.IsInvalidDbRegistro())
        Archivio.Azienda("ESPO")
        For Each sSql As String In {
            "UPDATE AZIENDA SET Cod_Azienda = 'ESPO', Ragione_Sociale1 = 'STUDIO PROVA', Cod_Fiscale = '12345678903', Indirizzo = 'VIA ROMA 1', Cap = '00100', Localita = 'ROMA', Provincia = 'RM'",
            "INSERT INTO DIPENDENTI (Cod_fiscale, Cognome, Nome, Data_nascita, Loc_nascita, Prov_nascita, Sesso, Indirizzo, Loc_residenza, Prov_residenza, Cap_residenza, Nazione_residenza) VALUES " &
                "('RSSMRA85T10A562S', 'ROSSI', 'MARIO', '10/12/1985', 'ROMA', 'RM', 'M', 'VIA VERDI 2', 'ROMA', 'RM', '00100', 'ITALIA'), " &
                "('BNCMRA90C65H501Z', 'BIANCHI', 'MARIA', '25/03/1990', 'ROMA', 'RM', 'F', 'VIA NAPOLI 3', 'ROMA', 'RM', '00185', 'ITALIA')",
            "INSERT INTO STORICO_DIP (ID_Dipendente, ID_Periodo, Attivo, Nuovo, Modificato) SELECT id_Dipendente, 1, -1, -1, -1 FROM DIPENDENTI",
            "INSERT INTO WCOMP (id_Dipendente, ID_Periodo, Riga, Cod_Qualifica, Compenso, Imponibile, nMesi, Anno_Comp, Mese_Comp, flAssicurato, Cod_ARP, fl12Gennaio, Modificato) VALUES " &
                "(1, 1, 1, 1, 1000, 800, 1, 2024, 3, -1, 1, 0, -1), (1, 1, 2, 1, 500, 500, 1, 2024, 2, 0, 1, 0, -1), (2, 1, 1, 1, 300, 300, 1, 2024, 3, -1, 1, 0, -1)",
            "INSERT INTO WMESIC (ID_Compenso, Mese_Cop, Anno_Cop) VALUES (1, 3, 2024), (2, 2, 2024), (3, 3, 2024)"}
            Archivio.Esegui(sSql)
        Next
        Assert.True(Main.Calcola_Compensi())

        Dim sCartella As String = Path.Combine(Path.GetTempPath(), "EsportaTests")
        If Directory.Exists(sCartella) Then Directory.Delete(sCartella, True)
        Directory.CreateDirectory(sCartella)

        ' in frmExport la scelta della cartella annullata lascia quella caricata, anche nell'ini
        Using m As New Messaggi
            Dim frmCartella As New frmExport
            Archivio.Clicca(frmCartella, "frmExport_Load")
            Dim sCaricata As String = frmCartella.txtCartella.Text
            Archivio.Clicca(frmCartella, "cmdSelezionaCartella_Click")
            Assert.Equal(sCaricata, frmCartella.txtCartella.Text)
            Assert.Equal(sCaricata, Generic.GetPercorsoExport())
            frmCartella.Dispose()
            Assert.Empty(m.Testi)
        End Using

        ' Esporta, e in frmExport nome e cartella, poi Avvia; la seconda volta, con lo stesso nome,
        ' si chiede di sovrascrivere e la risposta è Sì
        Dim frm As New frmTotaliStampe
        For Each attesi As String() In {({"La procedura di export è terminata correttamente."}),
                                        ({"Il file risulta già presente. Si desidera sovrascriverlo?", "La procedura di export è terminata correttamente."})}
            Dim frmEx As frmExport = Global.GARBETRO.My.MyProject.Forms.frmExport
            AddHandler frmEx.Shown, Sub()
                                        frmEx.txtNomeFile.Text = "Denuncia"
                                        frmEx.txtCartella.Text = sCartella
                                        Archivio.Clicca(frmEx, "cmdAvvia_Click")
                                    End Sub
            Using m As New Messaggi
                Try
                    Archivio.Clicca(frm, "cmdEsporta_Click")
                Finally
                    frmEx.Dispose()
                End Try
                Assert.Equal(attesi, m.Testi)
            End Using
        Next

        ' solo il .dmi: file in chiaro, _copy, .tar e _GARBETROCriptato tolti
        Dim sDmi As String = Directory.GetFiles(sCartella).Single()
        Assert.Equal("Denuncia.dmi", Path.GetFileName(sDmi))
        Dim righe() As String = File.ReadAllText(sDmi).Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal("101" & "12345678903".PadRight(16) & Space(70) & "02.00.05ENP12" & Space(10) & "202403" & Space(22) & "ESPO" & Space(3) & "202403" & New String("0"c, 17), righe(0))
        Assert.Equal(170, righe(0).Length)
        Assert.All(righe.Skip(1), Sub(r) Assert.Matches("^ [A-Za-z0-9+/=#]{169}$", r))
        Dim sBase64 As String = String.Concat(righe.Skip(1).Select(Function(r) r.Substring(1))).TrimEnd("#"c)

        ' ogni blocco RSA di 128 byte è un Base64 di 172 caratteri
        Assert.Equal(0, sBase64.Length Mod 172)
        Dim nBlocchi As Integer = sBase64.Length \ 172
        For i As Integer = 0 To nBlocchi - 1
            Assert.Equal(128, Convert.FromBase64String(sBase64.Substring(i * 172, 172)).Length)
        Next

        ' il file in chiaro, rifatto da EsportaGS e compresso come CriptaFile, sta in 117 byte per blocco
        Dim sChiaro As String = Path.Combine(sCartella, "chiaro.txt")
        Dim frm2 As New frmTotaliStampe
        frm2.sr = New StreamWriter(sChiaro)
        Assert.Equal(1, GetType(frmTotaliStampe).GetMethod("EsportaGS", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm2, Nothing))
        frm2.sr.Close()
        ' il .tar, scritto su un file più lungo, ha solo il gzip dei byte del file, e Decomprimi li rende
        File.WriteAllBytes(sChiaro & ".tar", New Byte(100000) {})
        Call New Zip().Comprimi(sChiaro, sChiaro & ".tar")
        Assert.Equal(CInt(Math.Ceiling(New FileInfo(sChiaro & ".tar").Length / 117)), nBlocchi)
        Dim decompresso As New MemoryStream
        Using gz As New Compression.GZipStream(File.OpenRead(sChiaro & ".tar"), Compression.CompressionMode.Decompress)
            gz.CopyTo(decompresso)
        End Using
        Assert.Equal(File.ReadAllBytes(sChiaro), decompresso.ToArray)
        Call New Zip().Decomprimi(sChiaro & ".tar", sChiaro & ".2")
        Assert.Equal(File.ReadAllBytes(sChiaro), File.ReadAllBytes(sChiaro & ".2"))
        frm.Dispose()
        frm2.Dispose()
    End Sub

    ' Chiave privata PEM di prova, a 1024 bit: la riga "AoGA...vhenDvgj..." ha "enD" nel Base64
    Private Const sChiavePem As String =
        "-----BEGIN RSA PRIVATE KEY-----" & vbLf &
        "MIICXAIBAAKBgQC8RLgv/yQ69D+DMqhm1jxda93XywNieviBLPxCcIIvsWozWi7U" & vbLf &
        "oqoax/encLTTbxlq83EJE8+fLvex1zcs0RdBWuZWzJcVlrh3roSsz4LgRCJ6OWm9" & vbLf &
        "1V7Kpe9PcpqGySRlWzDYDRzjQdSds3bZTiFDOowTKC1F0qVxzPQTXIGYFQIDAQAB" & vbLf &
        "AoGAMVPD+ndb88JY/bQBIWiSSlvftRFw4pWblKTHt1SpF3vhenDvgjDYZsnr3kgO" & vbLf &
        "aLNcMoR0Ik+5f1ib91GPGEP0VmxgfmQe0NCOMdTPxl2ddRzL9YPm27/qGg4hh4pT" & vbLf &
        "efUbGigmH/dFSKRjd1DMg9T4RrMpo1120Zlt+5HAPjpbdAECQQD4gYBoBgf347B7" & vbLf &
        "/vYMG0zGpMF61c1/ojMRGctcjMqvw38zXqGIDggqZ8H6W6XwoR9CCcbAJ/t3fCAp" & vbLf &
        "Ptny0hkVAkEAwfItSZQYd/Lfkr/9cLzUPE76TP8jgWgtuZsA65ArCsv4dbsK+uEG" & vbLf &
        "/PILJOorwSZVoCdvnplotPLi/WrUUmNDAQJBAKPtyabVU6xSprklF2olGCBxzrAZ" & vbLf &
        "GdZ4SPee7GfA+HO5os9gPW5i00Al8fAVRQHXR6doi5N2zIuldhG/REbKEYECQG0w" & vbLf &
        "Co8B8USWV4gmzmhJ5rKNRB1VBog0Ponf2gTEhXbunlKpmuTjCywcmGmP7FIxYsNn" & vbLf &
        "cE+5zlkQ5PoGysIXYAECQEOpS9L3ByIxzN9DkqmbYTL5sOV2oiPLYkN48pt/9N3J" & vbLf &
        "bcyF++2pQU22LNR7QhW2kiXthODKojWFabx/p1k66T8=" & vbLf &
        "-----END RSA PRIVATE KEY-----" & vbLf

    <Fact>
    Public Sub DecryptBinary_ChiavePemConEndNelBase64()
        Dim sPem As String = Path.Combine(Path.GetTempPath(), "EsportaTests.pem")
        File.WriteAllText(sPem, sChiavePem)
        ' "GARBETRO prova" cifrato con la chiave pubblica della stessa coppia (PKCS#1 v1.5)
        Dim sCifrato As String = "XYNR/gXZce9yYDKqs1k6EHW9v/gX3NNFx+qQeKbnBXTAjKAofR0tD/vNOtfHSgpqrZ0+Ipl4kPztn/H04Q522tJkxDeF3+Nn37oj/5XwGT1/6d5YuAN4gHz+mpL5R0v5GoSNs5J8AvF2xHtwt7AoTJc9N22Njo+7eULucZk3KLk="
        Assert.Equal("GARBETRO prova", Text.Encoding.ASCII.GetString(New RSAEncryption().DecryptBinary(sCifrato, sPem, 1024)))
    End Sub

End Class
