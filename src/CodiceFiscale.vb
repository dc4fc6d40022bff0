Imports System.Text.RegularExpressions

''' <summary>
''' Controllo e calcolo del codice fiscale delle persone fisiche.
''' </summary>
Public Class CodiceFiscale

    Private Const CARATTERI As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
    ' Valori dei caratteri in posizione dispari (1a, 3a, ...): cifre 0-9, poi lettere A-Z.
    Private Shared ReadOnly valoriDispari() As Integer = {1, 0, 5, 7, 9, 13, 15, 17, 19, 21, _
        1, 0, 5, 7, 9, 13, 15, 17, 19, 21, 2, 4, 18, 20, 11, 3, 6, 8, 12, 14, 16, 10, 22, 25, 24, 23}
    Private Const MESI As String = "ABCDEHLMPRST"

    ' Ritorna "OK" se il codice fiscale è corretto, altrimenti il motivo dell'errore.
    Public Function TestCheckCF(ByVal cf As String) As String
        If cf Is Nothing OrElse cf.Length <> 16 Then Return "Lunghezza del codice fiscale errata"
        If Not Regex.IsMatch(cf, "^[A-Z]{6}[0-9LMNPQRSTUV]{2}[ABCDEHLMPRST][0-9LMNPQRSTUV]{2}[A-Z][0-9LMNPQRSTUV]{3}[A-Z]$") Then
            Return "Formato del codice fiscale errato"
        End If
        Dim somma As Integer = 0
        For i As Integer = 0 To 14
            Dim pos As Integer = CARATTERI.IndexOf(cf.Chars(i))
            If i Mod 2 = 0 Then
                somma += valoriDispari(pos)
            Else
                somma += If(pos < 10, pos, pos - 10)
            End If
        Next
        If cf.Chars(15) <> Chr(Asc("A") + somma Mod 26) Then Return "Carattere di controllo del codice fiscale errato"
        Return "OK"
    End Function

    ' Ritorna i primi 11 caratteri del codice fiscale calcolati dai dati anagrafici.
    Public Function SoloAnagraficaCF(ByVal cognome As String, ByVal nome As String, ByVal dataNascita As Date, ByVal sesso As String) As String
        Dim consonantiNome As String = Consonanti(nome)
        Dim codiceNome As String
        If consonantiNome.Length >= 4 Then
            codiceNome = consonantiNome.Substring(0, 1) & consonantiNome.Substring(2, 2)
        Else
            codiceNome = TreLettere(nome)
        End If
        Dim giorno As Integer = dataNascita.Day
        If sesso.ToUpper = "F" Then giorno += 40
        Return TreLettere(cognome) & codiceNome & Format(dataNascita.Year Mod 100, "00") & _
               MESI.Chars(dataNascita.Month - 1) & Format(giorno, "00")
    End Function

    Private Function Lettere(ByVal testo As String) As String
        Return Regex.Replace(testo.ToUpper, "[^A-Z]", "")
    End Function

    Private Function Consonanti(ByVal testo As String) As String
        Return Regex.Replace(Lettere(testo), "[AEIOU]", "")
    End Function

    ' Consonanti, poi vocali, poi X fino a tre lettere.
    Private Function TreLettere(ByVal testo As String) As String
        Return (Consonanti(testo) & Regex.Replace(Lettere(testo), "[^AEIOU]", "") & "XXX").Substring(0, 3)
    End Function

End Class
