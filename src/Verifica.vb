Imports Microsoft.VisualBasic
Imports System
Imports System.Data.Odbc
Imports JRO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Security
Imports System.Math
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports Microsoft.Win32
''' <summary>
''' Field checks for declaration records. ingresso selects the record type and posizione the field.
''' Each failure writes an M08 error through writeLog and returns True. Any type or position not
''' listed returns False.
''' </summary>
Module Verifica

    ''' <summary>
    ''' Returns True when the amount fails its check. The helpers signal failure with a non-empty
    ''' string.
    ''' </summary>
    Public Function verificaImporto(ingresso As Integer, posizione As Integer, daVerificare As String) As Boolean
        ' Controllo starts empty and is set and tested only inside a matching case, so an
        ' unmatched type or position never reads it.
        Dim Controllo As String
        ' RecordErrato is the single result flag. It becomes True only after a helper reports a
        ' failure and the log line is written, and nothing resets it afterwards.
        Dim RecordErrato As Boolean
        Controllo = ""
        RecordErrato = False
        ' The outer Select picks the record type and the inner one the field, and both must match
        ' before a helper runs. For example, ingresso 5 with posizione 26 matches no inner case,
        ' so nothing is called or logged and the result is False.
        Select Case ingresso
            ' Type 1: fields 10 and 13 are checked with 7, fields 11 and 14 with 2. All use the
            ' Obbligatorio check.
            Case 1
                ' Positions 12 and 15 are not cases for type 1, so those fields pass without a
                ' check. Type 3 is the type that adds 15.
                Select Case posizione
                    Case 10
                        ' The field string goes to the helper exactly as received. No trimming or
                        ' parsing happens in this module, so any padding or sign handling is left
                        ' to the helper.
                        Controllo = verificaImportoPositivoNegativoIntegeObbligatorio(daVerificare, 7)
                        ' Any non-empty return counts as a failure, whatever its content. The
                        ' returned text is not put into the log message, so the log shows only the
                        ' type and field.
                        If Controllo <> "" Then
                            RecordErrato = True
                            ' The message joins tipoTracciato, the record type and the field
                            ' number, so the same field in different types can be told apart.
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 10")
                        End If
                    Case 11
                        ' Field 11 uses the Decimale helper with 2, while field 10 uses the Intege
                        ' helper with 7. Types 3 and 4 repeat these calls literally, so a changed
                        ' argument must be copied into their cases too.
                        Controllo = verificaImportoPositivoNegativoDecimaleObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 11")
                        End If

                    Case 13
                        ' This repeats field 10's call exactly. Only the field number in the
                        ' message differs, and that number is what lets the log tell the two
                        ' fields apart.
                        Controllo = verificaImportoPositivoNegativoIntegeObbligatorio(daVerificare, 7)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 13")
                        End If
                    Case 14
                        Controllo = verificaImportoPositivoNegativoDecimaleObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 14")
                        End If
                End Select
            ' Type 2: fields 19 and 23 are checked with 12, and fields 20 and 24 with 2. Fields 26
            ' and 27 use the NonObbligatorio check.
            Case 2
                ' Type 2 uses a different set of positions from type 1. A type 1 position such as
                ' 10, passed with ingresso 2, matches nothing and returns False without a check.
                Select Case posizione
                    Case 19
                        ' The argument 12 here differs from the 7 that types 1, 3 and 4 pass to
                        ' the same helper. Type 5 repeats this call and must be kept in step with
                        ' it.
                        Controllo = verificaImportoPositivoNegativoIntegeObbligatorio(daVerificare, 12)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 19")
                        End If
                    Case 20
                        Controllo = verificaImportoPositivoNegativoDecimaleObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 20")
                        End If
                    Case 23
                        Controllo = verificaImportoPositivoNegativoIntegeObbligatorio(daVerificare, 12)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 23")
                        End If
                    Case 24
                        Controllo = verificaImportoPositivoNegativoDecimaleObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 24")
                        End If
                    Case 26
                        ' Apart from the helper called, the handling here matches the Obbligatorio
                        ' cases: a non-empty return sets the flag and writes the log line. Any
                        ' different treatment of the value therefore comes from inside the
                        ' NonObbligatorio helper.
                        Controllo = verificaImportoPositivoNegativoDecimaleNonObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 26")
                        End If
                    Case 27
                        Controllo = verificaImportoPositivoNegativoDecimaleNonObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 27")
                        End If
                End Select
            ' Type 3 repeats type 1 and adds field 15 with the NonObbligatorio check.
            Case 3
                ' Type 3 duplicates type 1's four cases line for line instead of sharing them. An
                ' edit to type 1's checks must be copied here and into type 4.
                Select Case posizione
                    Case 10
                        Controllo = verificaImportoPositivoNegativoIntegeObbligatorio(daVerificare, 7)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 10")
                        End If
                    Case 11
                        Controllo = verificaImportoPositivoNegativoDecimaleObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 11")
                        End If

                    Case 13
                        Controllo = verificaImportoPositivoNegativoIntegeObbligatorio(daVerificare, 7)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 13")
                        End If
                    Case 14
                        Controllo = verificaImportoPositivoNegativoDecimaleObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 14")
                        End If
                    Case 15
                        ' Field 15 is checked only for type 3. With ingresso 1 or 4, the same
                        ' position falls through and returns False.
                        Controllo = verificaImportoPositivoNegativoDecimaleNonObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 15")
                        End If
                End Select
            ' Type 4 checks the same fields as type 1, with the same arguments.
            Case 4
                ' For example, ingresso 4 and posizione 14 with a value the Decimale helper
                ' rejects logs a message ending in "4 campo 14" after tipoTracciato's text, and
                ' the function returns True.
                Select Case posizione
                    Case 10
                        Controllo = verificaImportoPositivoNegativoIntegeObbligatorio(daVerificare, 7)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 10")
                        End If
                    Case 11
                        Controllo = verificaImportoPositivoNegativoDecimaleObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 11")
                        End If

                    Case 13
                        Controllo = verificaImportoPositivoNegativoIntegeObbligatorio(daVerificare, 7)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 13")
                        End If
                    Case 14
                        Controllo = verificaImportoPositivoNegativoDecimaleObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 14")
                        End If
                End Select
            ' Type 5 checks the same fields as type 2, without 26 and 27.
            Case 5
                Select Case posizione
                    Case 19
                        ' The argument is 12, as in type 2. Types 2 and 5 share positions 19, 20,
                        ' 23 and 24 and the same arguments for each.
                        Controllo = verificaImportoPositivoNegativoIntegeObbligatorio(daVerificare, 12)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 19")
                        End If
                    Case 20
                        Controllo = verificaImportoPositivoNegativoDecimaleObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 20")
                        End If
                    Case 23
                        Controllo = verificaImportoPositivoNegativoIntegeObbligatorio(daVerificare, 12)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 23")
                        End If
                    Case 24
                        ' Field 24 is the last case for type 5. After it, the function reaches the
                        ' Return with whatever the one matching case set.
                        Controllo = verificaImportoPositivoNegativoDecimaleObbligatorio(daVerificare, 2)
                        If Controllo <> "" Then
                            RecordErrato = True
                            Call writeLog("ERR", "M08", "Valore o segno non ammesso " & tipoTracciato & ingresso & " campo 24")
                        End If
                End Select
        End Select
        ' Only one field is checked per call, so at most one log line is written.
        Return RecordErrato
    End Function
    ''' <summary>
    ''' Returns True at the first date that verificaFormatoData rejects. Types 1, 3 and 4 check
    ''' fields 4 to 8. Types 2 and 5 also check 9, 25 and 26.
    ''' </summary>
    Public Function verificaDate(ingresso As Integer, posizione As Integer, daVerificare As String) As Boolean
        ' Unlike verificaImporto, this function keeps no result flag. Each failing case returns
        ' True at once, and every other path reaches the final Return False.
        Select Case ingresso
            '   Population Detail – SDO8T11 GARBETRO 99
            Case 1
                ' Types 1, 3 and 4 have identical date cases, 4 to 8. Positions outside that
                ' range, such as 9, are not checked for these types, although types 2 and 5 check
                ' them.
                Select Case posizione
                    Case 4
                        ' verificaFormatoData is used as a Boolean that is True for an accepted
                        ' date, so the test is negated. The raw string is passed in unchanged.
                        If Not verificaFormatoData(daVerificare) Then
                            ' Date messages use two-digit field numbers, such as "04", unlike the
                            ' amount messages.
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 04")
                            ' Returning right after logging means each rejected call writes one
                            ' log line. The caller gets True without reaching the final Return.
                            Return True
                        End If
                    Case 5
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 05")
                            Return True
                        End If
                    Case 6
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 06")
                            Return True
                        End If
                    Case 7
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 07")
                            Return True
                        End If
                    Case 8
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 08")
                            Return True
                        End If
                End Select
            ' Type 2 has eight date cases: the five shared with types 1, 3 and 4, plus 9, 25 and
            ' 26.
            Case 2
                Select Case posizione
                    Case 4
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 04")
                            Return True
                        End If
                    Case 5
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 05")
                            Return True
                        End If
                    Case 6
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 06")
                            Return True
                        End If
                    Case 7
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 07")
                            Return True
                        End If
                    Case 8
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 08")
                            Return True
                        End If
                    Case 9
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 09")
                            Return True
                        End If
                    Case 25
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 25")
                            Return True
                        End If
                    ' Position 26 of type 2 is also a NonObbligatorio case in verificaImporto. The
                    ' two functions are independent, so calling both on the same value runs both
                    ' checks, and each can write its own log line.
                    Case 26
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 26")
                            Return True
                        End If
                End Select
            ' Type 3 matches type 1 here, even though its amount checks add field 15. No date
            ' check exists for position 15.
            Case 3
                Select Case posizione
                    Case 4
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 04")
                            Return True
                        End If
                    Case 5
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 05")
                            Return True
                        End If
                    Case 6
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 06")
                            Return True
                        End If
                    Case 7
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 07")
                            Return True
                        End If
                    Case 8
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 08")
                            Return True
                        End If

                End Select
            ' Type 4 also repeats type 1's date cases. Changing the set of date positions for one
            ' of types 1, 3 and 4 means editing each block separately.
            Case 4
                Select Case posizione
                    Case 4
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 04")
                            Return True
                        End If
                    Case 5
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 05")
                            Return True
                        End If
                    Case 6
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 06")
                            Return True
                        End If
                    Case 7
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 07")
                            Return True
                        End If
                    Case 8
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 08")
                            Return True
                        End If
                End Select
            ' Type 5 mirrors type 2's date cases exactly, including 9, 25 and 26, although its
            ' amount checks leave out 26 and 27.
            Case 5
                Select Case posizione
                    Case 4
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 04")
                            Return True
                        End If
                    Case 5
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 05")
                            Return True
                        End If
                    Case 6
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 06")
                            Return True
                        End If
                    Case 7
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 07")
                            Return True
                        End If
                    Case 8
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 08")
                            Return True
                        End If
                    ' With ingresso 5 and posizione 9, a value that verificaFormatoData rejects
                    ' logs "Data non valida", then tipoTracciato's text, then "5 campo 09". The
                    ' function then returns True.
                    Case 9
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 09")
                            Return True
                        End If
                    Case 25
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 25")
                            Return True
                        End If
                    Case 26
                        If Not verificaFormatoData(daVerificare) Then
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 26")
                            Return True
                        End If
                End Select
        End Select
        ' Reached when the date is valid or the position is not a date field.
        Return False
    End Function

    ''' <summary>
    ''' Applies only to types 41, 42, 51 and 52. Types 1 to 5 always return False here.
    ''' </summary>
    Public Function verificaCodFisAfiraz(ingresso As Integer, posizione As Integer, daVerificare As String) As Boolean
        ' Only these four types reach a check. Any other ingresso, including 1 to 5, drops to
        ' Return False with nothing logged.
        Select Case ingresso
            '   Population Detail – SDO8T11 GARBETRO 99
            Case 41, 42, 51, 52
                ' Position 19 is skipped when blank, while 20 and 21 are checked whatever they
                ' contain. Every other position passes.
                Select Case posizione
                    Case 19
                        ' TrimEnd is called on daVerificare directly, so the caller must pass a
                        ' string and not Nothing. Only trailing whitespace is removed: a value
                        ' made only of spaces counts as blank and is skipped, while text with
                        ' leading spaces still reaches verificaCodiceFiscale.
                        If daVerificare.TrimEnd <> "" Then
                            ' Field 19 passes True as the second argument, and fields 20 and 21
                            ' pass False. What that flag changes is decided inside
                            ' verificaCodiceFiscale.
                            If Not verificaCodiceFiscale(daVerificare, True) Then
                                Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo 19")
                                Return True
                            End If
                        End If
                    ' Fields 20 and 21 are always checked, with False as the second argument. The
                    ' message uses posizione unpadded.
                    Case 20, 21
                        ' No blank test comes before this call, so a blank field 20 or 21 still
                        ' goes to verificaCodiceFiscale, and its result alone decides.
                        If Not verificaCodiceFiscale(daVerificare, False) Then
                            ' Concatenating the Integer posizione gives "campo 20" or "campo 21".
                            ' This matches the two-digit form used elsewhere only because both
                            ' numbers already have two digits.
                            Call writeLog("ERR", "M08", "Data non valida " & tipoTracciato & ingresso & " campo " & posizione)
                            Return True
                        End If
                End Select
        End Select
        ' Reached when the type or position has no check, when field 19 is blank, or when
        ' verificaCodiceFiscale accepts the value.
        Return False
    End Function
End Module
