' Importa (frmImporta): una denuncia con due infermieri, tre compensi e una riga errata entra nel
' periodo aperto di un'azienda fatta dal template; le regole dei controlli di Verifica.
Public Class ImportaTests

    ''' <summary>
    ''' Two personal tax codes: CF1 is used with two compensations and two months, CF2 with one
    ''' valid compensation, one malformed compensation and two months.
    ''' </summary>
    Private Const CF1 As String = "RSSMRA85T10A562S"
    Private Const CF2 As String = "BNCMRA90C65H501Z"

    ' Riga come la scrive EsportaGS: record di 141, 4 spazi, coda di 15, 10 asterischi
    Private Shared Function Riga(ByVal sRecord As String, ByVal n As Integer) As String
        ' Every line comes out 170 characters long: 141 for the record, 4 spaces, 15 for the tail
        ' (10 fixed characters and n as five digits) and 10 asterisks.
        Return sRecord.PadRight(141) & Space(4) & "GS20240301" & n.ToString("00000") & New String("*"c, 10)
    End Function

    <Fact>
    Public Sub Importa_InfermieriCompensiEAnomalie()
        ' azienda IMPT: copia del template fatto dallo script, periodo 03/2024 aperto
        Archivio.Prepara()
        Archivio.Azienda("IMPT")

        ' Thirty-six zeros fill the fields between the two amounts and the flag on each 301/302
        ' record.
        Dim zeri As String = New String("0"c, 36)
        Dim righe() As String = {
            "101" & "01234567897     " & "IMPT" & Space(6) & "AZIENDA PROVA".PadRight(60) & "02.00.05ENP12m202403",
            "102" & "VIA ROMA 1",
            "201" & CF1 & "00000" & "ROSSI".PadRight(25) & "MARIO".PadRight(15) & "19851210" & "ROMA".PadRight(25) & "RMM" & Space(10) & "11",
            "202" & CF1 & "00000" & "VIA ROMA 1".PadRight(40) & "ROMA".PadRight(25) & "RM000000100ITALIA",
            "301" & CF1 & "00000" & "202403" & "0001" & "000100000" & "000080000" & zeri & "1" & "001" & "0001" & "0",
            "401" & CF1 & "03/2024",
            "302" & CF1 & "00000" & "202402" & "0001" & "000050000" & "000050000" & zeri & "0" & "001" & "0001" & "0",
            "402" & CF1 & "02/2024",
            "201" & CF2 & "00000" & "BIANCHI".PadRight(25) & "MARIA".PadRight(15) & "19900325" & "ROMA".PadRight(25) & "RMF" & Space(10) & "11",
            "301" & CF2 & "00000" & "202403" & "0001" & "000030000" & "000030000" & zeri & "1" & "001" & "0002" & "0",
            "302" & CF2 & "00000" & "202403" & "0001" & "0000ABC00" & "000030000" & zeri & "1" & "001" & "0001" & "0",
            "401" & CF2 & "01/2024 02/2024",
            "901"}
        Dim sFile As String = Path.Combine(Path.GetTempPath(), "ImportaTests.txt")
        File.WriteAllLines(sFile, righe.Select(Function(r, i) Riga(r, i + 1)))

        Dim frm As New GARBETRO.frmImporta
        ' The same file is imported twice and every count must stay the same, so a second import
        ' of a period must not duplicate employees, compensations or months.
        For giro As Integer = 1 To 2
            Assert.True(frm.Importa(sFile))
            Assert.Equal(2, frm.nInfermieri)
            Assert.Equal(3, frm.nCompensi)
            Assert.Equal(1, GARBETRO.VerificaHelpers.tabAnomalie.Rows.Count)
            Assert.Equal(11, GARBETRO.VerificaHelpers.tabAnomalie.Rows(0)("Riga"))
            Assert.Equal(2, Conta("SELECT * FROM DIPENDENTI"))
            Assert.Equal(2, Conta("SELECT * FROM STORICO_DIP WHERE Attivo = -1"))
            ' The birth date is written as 19851210 and must be stored as 10/12/1985.
            Assert.Equal(1, Conta("SELECT * FROM DIPENDENTI WHERE Cod_fiscale = '" & CF1 & "' AND Data_nascita = '10/12/1985' AND Cap_residenza = '00100'"))
            Assert.Equal(3, Conta("SELECT * FROM WCOMP"))
            ' The amount 000050000 becomes 500, so the last two digits are decimals; 202402 gives
            ' month 2, and the trailing flag 0 gives flAssicurato = 0.
            Assert.Equal(1, Conta("SELECT * FROM WCOMP, DIPENDENTI WHERE WCOMP.id_Dipendente = DIPENDENTI.id_Dipendente AND Cod_fiscale = '" & CF1 & "' AND Riga = 2 AND Compenso = 500 AND Mese_Comp = 2 AND flAssicurato = 0"))
            ' One month from each 401/402 of CF1 (03/2024 and 02/2024) plus two from CF2's 401
            ' gives 4.
            Assert.Equal(4, Conta("SELECT * FROM WMESIC"))
            ' contributi calcolati: una aliquota per gli assicurati, due per gli altri
            Assert.Equal(4, Conta("SELECT * FROM WCONTR"))
            Assert.Equal(1, Conta("SELECT * FROM STORICO_AZ WHERE flImportGS = -1"))
        Next

        ' un 101 di un'altra azienda: file rifiutato
        File.WriteAllLines(sFile, {Riga("101" & Space(16) & "ALTR", 1)})
        ' ALTR does not match the company IMPT selected before, so Importa returns False.
        Assert.False(frm.Importa(sFile))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub Verifica_RegoleDataImportoCodiceFiscale()
        ' 2024 is a leap year and 2023 is not; a seven-character date fails on length.
        Assert.True(GARBETRO.VerificaHelpers.verificaFormatoData("20240229"))
        Assert.False(GARBETRO.VerificaHelpers.verificaFormatoData("20230229"))
        Assert.False(GARBETRO.VerificaHelpers.verificaFormatoData("2024031"))

        ' An empty result means valid and anything else is an error: a sign plus seven digits
        ' passes with a length of 7, while eight digits or a letter fail.
        Assert.Equal("", GARBETRO.VerificaHelpers.verificaImportoPositivoNegativoIntegeObbligatorio("-1234567", 7))
        Assert.NotEqual("", GARBETRO.VerificaHelpers.verificaImportoPositivoNegativoIntegeObbligatorio("12345678", 7))
        Assert.NotEqual("", GARBETRO.VerificaHelpers.verificaImportoPositivoNegativoIntegeObbligatorio("12A", 7))
        ' Blanks are rejected only by the obligatory variant, and a leading plus sign is accepted.
        Assert.NotEqual("", GARBETRO.VerificaHelpers.verificaImportoPositivoNegativoDecimaleObbligatorio("  ", 2))
        Assert.Equal("", GARBETRO.VerificaHelpers.verificaImportoPositivoNegativoDecimaleObbligatorio("+05", 2))
        Assert.Equal("", GARBETRO.VerificaHelpers.verificaImportoPositivoNegativoDecimaleNonObbligatorio("  ", 2))

        Assert.True(GARBETRO.VerificaHelpers.verificaCodiceFiscale(CF1, False))
        ' Changing only the last character breaks the check character.
        Assert.False(GARBETRO.VerificaHelpers.verificaCodiceFiscale("RSSMRA85T10A562T", False))
        ' The 11-digit numeric code passes only when the second argument is True.
        Assert.True(GARBETRO.VerificaHelpers.verificaCodiceFiscale("01234567897", True))
        Assert.False(GARBETRO.VerificaHelpers.verificaCodiceFiscale("01234567897", False))

        ' campo 19 dei record 41: vuoto va bene, pieno si controlla
        Assert.False(GARBETRO.Verifica.verificaCodFisAfiraz(41, 19, Space(16)))
        Assert.False(GARBETRO.Verifica.verificaCodFisAfiraz(41, 19, CF1))
        Assert.True(GARBETRO.Verifica.verificaCodFisAfiraz(41, 19, "RSSMRA85T10A562T"))
    End Sub

End Class
