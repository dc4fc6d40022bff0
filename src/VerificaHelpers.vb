''' <summary>
''' Helpers of the Verifica checks, also used by frmImporta. writeLog adds the anomalies of the
''' import running to tabAnomalie (columns Riga, Errore), at the line in rigaAnomalia.
''' </summary>
Module VerificaHelpers

    Public tabAnomalie As DataTable
    Public rigaAnomalia As Integer
    ' Etichetta del tipo record nei messaggi, es. "Data non valida tracciato 201"
    Public tipoTracciato As String = "tracciato "

    Public Sub writeLog(ByVal sTipo As String, ByVal sCodice As String, ByVal sTesto As String)
        If tabAnomalie Is Nothing Then
            tabAnomalie = New DataTable
            tabAnomalie.Columns.Add("Riga", GetType(Integer))
            tabAnomalie.Columns.Add("Errore", GetType(String))
        End If
        tabAnomalie.Rows.Add(rigaAnomalia, sTesto)
    End Sub

    ' Data nel formato yyyymmdd
    Public Function verificaFormatoData(ByVal sData As String) As Boolean
        Dim d As Date
        Return Date.TryParseExact(sData, "yyyyMMdd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d)
    End Function

    Public Function verificaImportoPositivoNegativoIntegeObbligatorio(ByVal sValore As String, ByVal nCifre As Integer) As String
        Return verificaCifre(sValore, nCifre, True)
    End Function

    Public Function verificaImportoPositivoNegativoDecimaleObbligatorio(ByVal sValore As String, ByVal nCifre As Integer) As String
        Return verificaCifre(sValore, nCifre, True)
    End Function

    Public Function verificaImportoPositivoNegativoDecimaleNonObbligatorio(ByVal sValore As String, ByVal nCifre As Integer) As String
        Return verificaCifre(sValore, nCifre, False)
    End Function

    ' "" se il valore è un numero con segno facoltativo e al più nCifre cifre, altrimenti il motivo
    Private Function verificaCifre(ByVal sValore As String, ByVal nCifre As Integer, ByVal bObbligatorio As Boolean) As String
        Dim s As String = Trim(sValore & "")
        If s = "" Then
            If bObbligatorio Then Return "Valore obbligatorio"
            Return ""
        End If
        If s.StartsWith("+") Or s.StartsWith("-") Then s = s.Substring(1)
        If s = "" Or Not s.All(Function(c) c >= "0"c And c <= "9"c) Then Return "Valore non numerico"
        If s.Length > nCifre Then Return "Valore di oltre " & nCifre & " cifre"
        Return ""
    End Function

    ' Codice fiscale; con bPartitaIVA anche una partita IVA di 11 cifre
    Public Function verificaCodiceFiscale(ByVal sCodice As String, ByVal bPartitaIVA As Boolean) As Boolean
        Dim s As String = Trim(sCodice & "")
        If bPartitaIVA And s.Length = 11 And s.All(Function(c) Char.IsDigit(c)) Then Return Generic.ControllaPIVA(s)
        Return Generic.ControllaCF(s)
    End Function

End Module
