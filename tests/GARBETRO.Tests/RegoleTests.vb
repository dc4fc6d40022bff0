' Regole su cui poggiano i lavori: partita IVA, codice fiscale, periodi, riempimento dei campi.
Public Class RegoleTests

    ''' <summary>
    ''' The check digit is the last of the eleven digits, so a number that passes stops passing when
    ''' only that digit is changed.
    ''' </summary>
    <Fact>
    Public Sub PartitaIva_ControlloModulo10()
        Assert.True(Generic.ControllaPIVA("01234567897"))
        Assert.False(Generic.ControllaPIVA("01234567890"))
    End Sub

    <Fact>
    Public Sub CodiceFiscale_CarattereDiControlloELunghezza()
        ' A code passes only with sixteen characters and the correct final check letter; changing
        ' that letter or dropping it fails.
        Assert.True(Generic.ControllaCF("RSSMRA85T10A562S"))
        Assert.True(Generic.ControllaCF("BNCMRA90C65H501Z"))
        Assert.False(Generic.ControllaCF("RSSMRA85T10A562T"))
        Assert.False(Generic.ControllaCF("RSSMRA85T10A562"))
    End Sub

    <Fact>
    Public Sub CodiceFiscale_ParteAnagrafica()
        ' The sex argument is read case-insensitively, since lowercase "m" gives the male form;
        ' for "F" the birth day gains 40, so day 25 becomes 65.
        Assert.Equal("RSSMRA85T10", Generic.SoloAnagraficaCF("Rossi", "Mario", New Date(1985, 12, 10), "m"))
        Assert.Equal("BNCMRA90C65", Generic.SoloAnagraficaCF("Bianchi", "Maria", New Date(1990, 3, 25), "F"))
        ' A surname with too few letters is padded with X, giving three letters.
        Assert.Equal("FOXGFR80A01", Generic.SoloAnagraficaCF("Fo", "Gianfranco", New Date(1980, 1, 1), "M"))
    End Sub

    <Fact>
    Public Sub Periodi_ArretratoEValido()
        ' isArretrato compares against these shared globals, so they must be set before the checks
        ' and can leak into other tests.
        Main.rifUltimoAnno = "2024"
        Main.rifUltimoMese = "03"
        Assert.True(Generic.isArretrato("02", "2024"))
        Assert.False(Generic.isArretrato("03", "2024"))
        ' Month 13 of the year before the last reference year counts as arrears, while month 13 of
        ' the same year does not.
        Assert.True(Generic.isArretrato("13", "2023"))
        Assert.False(Generic.isArretrato("13", "2024"))
        Assert.True(Generic.okPeriodo("01", "2024"))
    End Sub

    <Fact>
    Public Sub Campi_RiempimentoADestraEConZeri()
        ' lPad pads on the right with spaces and cuts longer text to the given width.
        Assert.Equal("AB  ", Main.lPad("AB", 4))
        Assert.Equal("ABCD", Main.lPad("ABCDEF", 4))
        ' zPad pads on the left with zeros and keeps the rightmost characters, so "12345" at width
        ' 4 becomes "2345".
        Assert.Equal("0007", Main.zPad("7", 4))
        Assert.Equal("2345", Main.zPad("12345", 4))
    End Sub

End Class
