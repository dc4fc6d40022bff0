' Shared helpers used across the application: they read settings from IniGarbetro.xml in the
' executable's folder, check keystrokes, VAT numbers (partita IVA) and tax codes (codice fiscale),
' and validate periods against the shared last period in rifUltimoAnno and rifUltimoMese. They
' also compare the assembly version with the registry and company databases, upgrading an older
' company database, and log errors to the ERRORI table. Other helpers zip folders and compact or
' back up Access databases. Every file and folder path is built from GetApplicationPath, and
' callers rely on its trailing backslash. Database access goes through ManageDB, and the version
' helpers and RegistraErrore all build the same Major.Minor.Revision text with zPad.
Imports System.IO
Imports System.Reflection

''' <summary>
''' Shared helpers only. Every settings reader reloads IniGarbetro.xml from the executable's folder on
''' each call, so edits to the file take effect without a restart.
''' </summary>
Public Class Generic
    ' ---------------------------------------
    ' Ritorna il percorso dei database
    ' ---------------------------------------
    Public Shared Function GetLocazioneDB() As String
        Dim xmldoc As New Xml.XmlDocument
        Try
            xmldoc.Load(GetApplicationPath() & "IniGarbetro.xml")
            ' If the LocazioneDB element exists but is empty, the default DB subfolder of the
            ' executable's folder is written back into the file, so later calls return the stored
            ' value. If the element is missing, a NullReferenceException is raised and rethrown to
            ' the caller.
            If xmldoc.SelectSingleNode("GARBETRO/LocazioneDB").InnerText = "" Then
                xmldoc.SelectSingleNode("GARBETRO/LocazioneDB").InnerText = GetApplicationPath() & "DB\"
                xmldoc.Save(GetApplicationPath() & "IniGarbetro.xml")
            End If
            ' The value is returned exactly as stored, so callers get whatever trailing separator
            ' the file holds; the default written above ends with a backslash.
            Return xmldoc.SelectSingleNode("GARBETRO/LocazioneDB").InnerText
        Catch ex As Exception
            Throw ex
        Finally
            xmldoc = Nothing
        End Try
    End Function
    ' ------------------------------------------------------------
    Public Shared Function CheckOpenForm(ByVal sName As String) As Boolean
        ' ---------------------------------------
        ' Ritorna true se il form passato risulta già aperto
        ' ---------------------------------------
        Try
            For i As Integer = 0 To Application.OpenForms.Count - 1
                ' Each open form's Name is compared with both sides lowercased, so "FrmMain"
                ' matches "frmmain"; the form's caption plays no part.
                If LCase(Application.OpenForms(i).Name) = LCase(sName) Then Return True
            Next
            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function IsInvalidFileIni() As Boolean
        ' ---------------------------------------
        ' Ritorna true se il file di ini non è valido
        ' ---------------------------------------
        Dim xmldoc As New Xml.XmlDocument
        Try
            xmldoc.Load(GetApplicationPath() & "IniGarbetro.xml")
            ' Only the presence of each of the five elements is checked, so an element that exists
            ' but is empty still counts as valid. A failed load, from a missing file or malformed
            ' XML, falls into the catch and also returns True.
            If xmldoc.SelectSingleNode("GARBETRO/LocazioneDB") Is Nothing Then Return True
            If xmldoc.SelectSingleNode("GARBETRO/NomeDbRegistro") Is Nothing Then Return True
            If xmldoc.SelectSingleNode("GARBETRO/PercorsoExport") Is Nothing Then Return True
            If xmldoc.SelectSingleNode("GARBETRO/PercorsoImport") Is Nothing Then Return True
            If xmldoc.SelectSingleNode("GARBETRO/PercorsoStampePDF") Is Nothing Then Return True
            Return False
        Catch ex As Exception
            Return True
        Finally
            xmldoc = Nothing
        End Try
    End Function
    ' ---------------------------------------
    Public Shared Function IsInvalidExportFileName(ByVal sFileName As String) As Boolean
        ' ---------------------------------------
        ' Ritorna true se il file di export contiene caratteri invalidi
        ' ---------------------------------------
        Try
            ' Each invalid file-name character of the platform is compared with every character of
            ' the name. An empty name returns False; a Nothing name raises on Length and returns
            ' True through the catch.
            For j As Integer = 0 To Path.GetInvalidFileNameChars.Length - 1
                For i As Integer = 0 To sFileName.Length - 1
                    If Path.GetInvalidFileNameChars(j) = sFileName.Substring(i, 1) Then Return True
                Next
            Next
            Return False

        Catch ex As Exception
            Return True
        End Try

    End Function
    ' ---------------------------------------
    Public Shared Function GetPercorsoImport() As String
        ' ---------------------------------------
        ' Ritorna il percorso di default per l'import dei flussi
        ' ---------------------------------------
        Dim xmldoc As New Xml.XmlDocument
        Try
            xmldoc.Load(GetApplicationPath() & "IniGarbetro.xml")
            ' The configured folder is returned only if it exists on disk. Otherwise the result is
            ' the empty string, the same value returned when the file or the element cannot be
            ' read.
            If Directory.Exists(xmldoc.SelectSingleNode("GARBETRO/PercorsoImport").InnerText) = True Then Return xmldoc.SelectSingleNode("GARBETRO/PercorsoImport").InnerText
            Return ""
        Catch ex As Exception
            ' File non ancora esistente
            Return ""
        Finally
            xmldoc = Nothing
        End Try
    End Function
    ' ------------------------------------------------------------
    Public Shared Function GetPercorsoExport() As String
        ' ---------------------------------------
        ' Ritorna il percorso di default per l'Export dei flussi
        ' ---------------------------------------
        Dim xmldoc As New Xml.XmlDocument
        Try
            xmldoc.Load(GetApplicationPath() & "IniGarbetro.xml")
            If Directory.Exists(xmldoc.SelectSingleNode("GARBETRO/PercorsoExport").InnerText) = True Then Return xmldoc.SelectSingleNode("GARBETRO/PercorsoExport").InnerText
            ' A configured but missing folder falls back to the Export subfolder of the
            ' executable's folder, without a trailing backslash. A read failure still gives the
            ' empty string.
            Return GetApplicationPath() & "Export"
        Catch ex As Exception
            ' File non ancora esistente
            Return ""
        Finally
            xmldoc = Nothing
        End Try
    End Function
    ' ------------------------------------------------------------
    Public Shared Function GetPercorsoStampePDF() As String
        ' ---------------------------------------
        ' Ritorna il percorso di default per le stampe PDF
        ' ---------------------------------------
        Dim xmldoc As New Xml.XmlDocument
        Try
            xmldoc.Load(GetApplicationPath() & "IniGarbetro.xml")
            If Directory.Exists(xmldoc.SelectSingleNode("GARBETRO/PercorsoStampePDF").InnerText) = True Then Return xmldoc.SelectSingleNode("GARBETRO/PercorsoStampePDF").InnerText
            ' The fallback rule is the same as for export, using the Stampe subfolder instead.
            Return GetApplicationPath() & "Stampe"
        Catch ex As Exception
            ' File non ancora esistente
            Return ""
        Finally
            xmldoc = Nothing
        End Try
    End Function
    ' ------------------------------------------------------------
    ' Per replicare un carattere
    ' ------------------------------------------------------------
    Public Shared Function strReplica(ByVal str As String, ByVal Times As Integer) As String
        strReplica = String.Empty
        ' Concatenates str Times times, so ("0", 3) gives "000"; a Times of 0 or less leaves the
        ' empty string.
        For i As Integer = 1 To Times : strReplica += str : Next i
    End Function
    ' ------------------------------------------------------------
    ' Ritorna TRUE se il periodo risulta ARRETRATO
    ' ------------------------------------------------------------
    Public Shared Function isArretrato(ByVal pMese As String, ByVal pAnno As String) As Boolean
        Try
            ' Months above 12 are compared by year only: with rifUltimoAnno 2023, month 13 of 2022
            ' is in arrears and month 13 of 2023 is not.
            If CInt(pMese) > 12 Then
                If CInt(pAnno) < rifUltimoAnno Then Return True
                Return False
            Else
                ' Otherwise the first days of the two months are compared: with last period
                ' 06/2023, 05/2023 is in arrears and 06/2023 is not. A non-numeric month or year
                ' fails in CInt and the error is rethrown.
                If DateSerial(CInt(pAnno), CInt(pMese), 1) < DateSerial(rifUltimoAnno, rifUltimoMese, 1) Then Return True
                Return False
            End If
        Catch ex As Exception
            isArretrato = False
            Throw ex
        End Try
    End Function
    ' ------------------------------------------------------------
    Public Shared Function Arr1(ByVal pImporto) As Long
        ' ------------------------------
        ' Arrotonda all'unità
        ' ------------------------------
        Try
            ' Adding 0.5 and then taking Int, which rounds toward negative infinity, gives 2.5 →
            ' 3, 2.4 → 2, -2.5 → -2 and -2.6 → -3. Any failure, such as a non-numeric value,
            ' returns 0.
            Arr1 = Int(pImporto + 0.5)
        Catch ex As Exception
            Arr1 = 0
        End Try
    End Function
    ''' <summary>
    ''' Checks a month/year period against the shared last period in rifUltimoAnno and
    ''' rifUltimoMese. Each rejected case shows its own warning box and returns False. A non-numeric
    ''' month or year fails in CInt and returns False without any message.
    ''' </summary>
    Public Shared Function okPeriodo(ByVal pMese As String, ByVal pAnno As String) As Boolean
        Try
            Dim iPeriodo As Date
            ' Months 13 and 14 pass this check. DateSerial then rolls them into the next year, so
            ' month 13 of 2022 becomes 1 January 2023 for the checks below.
            If CInt(pMese) < 1 Or CInt(pMese) > 14 Then
                MessageBox.Show("Mese non valido !", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            iPeriodo = DateSerial(CInt(pAnno), CInt(pMese), 1)

            If Not IsDate(iPeriodo) Then
                MessageBox.Show("Mese/Anno: data non valida !", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' ----------------------------------------------------------------------------------------
            ' Il periodo non deve superare i 5 anni rispetto all'ultima denuncia
            ' ----------------------------------------------------------------------------------------
            If DateDiff("m", iPeriodo, DateSerial(rifUltimoAnno, rifUltimoMese, 1)) > 60 Then
                MessageBox.Show("Periodo oltre 5 anni: non ammesso !", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            ' ----------------------------------------------------------------------------------------
            ' Il periodo non deve essere successivo all'ultima denuncia
            '----------------------------------------------------------------------------------------
            If DateDiff("m", iPeriodo, DateSerial(rifUltimoAnno, rifUltimoMese, 1)) < 0 Then
                MessageBox.Show("Periodo successivo alla denuncia !", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If


            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function GetNomeDBregistro() As String
        ' ---------------------------------------
        ' Ritorna il nome del database di registro
        ' ---------------------------------------
        Dim xmldoc As New Xml.XmlDocument
        Try
            xmldoc.Load(GetApplicationPath() & "IniGarbetro.xml")
            ' There is no default here: a missing file or element raises an error, which is
            ' rethrown.
            Return xmldoc.SelectSingleNode("GARBETRO/NomeDbRegistro").InnerText
        Catch ex As Exception
            Throw ex
        Finally
            xmldoc = Nothing
        End Try
    End Function
    ' ---------------------------------------
    Public Shared Function GetApplicationPath() As String
        ' ---------------------------------------
        ' Ritorna il percorso di esecuzione della procedura
        ' ---------------------------------------
        Try
            ' The trailing backslash must stay, because every caller appends file or folder names
            ' directly. For example, "C:\App\Garbetro.exe" gives "C:\App\".
            Dim path As String = [Assembly].GetExecutingAssembly.Location.ToString
            path = path.Substring(0, path.LastIndexOfAny({"\"c, IO.Path.DirectorySeparatorChar})) & "\"
            Return path
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ' ---------------------------------------
    Public Shared Function IsInvalidDbRegistro() As Boolean
        ' ---------------------------------------
        ' Ritorna true se il database di registrazione non risulta valido
        ' ---------------------------------------
        Dim bResult As Boolean = False
        Dim sUltimaVersioneDB As String
        Dim oDtVersione As DataTable
        Dim sSql As String
        Try
            ' The registry check runs only when the settings file exists. A missing file marks the
            ' registry invalid without touching the database.
            If File.Exists(GetApplicationPath() & "IniGarbetro.xml") Then
                ' Rieffettua il controllo e l'update di versione del DB registro
                oDtVersione = New DataTable
                sSql = "SELECT * FROM VERSIONE"
                ManageDB.Query_Select(sSql, "", oDtVersione)
                ' Sets the shared AppVersion from the assembly's Major, Minor and Revision,
                ' leaving out Build, each passed through zPad with width 2. This matches the
                ' format of GetAppVersion.
                AppVersion = zPad(Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString, 2) & "." & zPad(Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString, 2) & "." & zPad(Reflection.Assembly.GetExecutingAssembly().GetName().Version.Revision.ToString, 2)
                ' Only the first VERSIONE row is read. An empty table raises an error here, and
                ' the catch then reports the registry as invalid.
                sUltimaVersioneDB = zPad(oDtVersione.Rows(0).Item("Major"), 2) & "." & zPad(oDtVersione.Rows(0).Item("Minor"), 2) & "." & zPad(oDtVersione.Rows(0).Item("Revision"), 2)
                ' On a mismatch the row is overwritten with the assembly numbers, written as
                ' unpadded numeric values, so the next call finds them equal. A version difference
                ' alone never makes this function return True.
                If AppVersion <> sUltimaVersioneDB Then
                    sSql = "Update Versione set "
                    sSql = sSql & " Major = " & Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString
                    sSql = sSql & ", Minor = " & Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString
                    sSql = sSql & ", Revision = " & Reflection.Assembly.GetExecutingAssembly().GetName().Version.Revision.ToString
                    ManageDB.Query_Execute(sSql, "", False)
                End If

            Else
                bResult = True
            End If

        Catch ex As Exception
            bResult = True
        End Try
        Return bResult
    End Function
    ' ------------------------------------------------------------
    Public Shared Function IsInvalidTemplate() As Boolean
        ' ---------------------------------------
        ' Ritorna true se il database realtivo al template
        ' non risulta presente
        ' ---------------------------------------
        Dim bResult As Boolean = False
        Try
            ' A missing Template folder or a missing base database shows a warning and returns
            ' True. Any exception also returns True, but without a message.
            If Directory.Exists(GetApplicationPath() & "\Template") = False Then
                MessageBox.Show("Cartella '\Template' non trovata", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return True
            ElseIf File.Exists(GetApplicationPath() & "\Template\dbGarbetroBase.mdb") = False Then
                MessageBox.Show("File 'dbGarbetroBase.mdb' non trovato", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return True
            End If
        Catch ex As Exception
            bResult = True
        End Try
        Return bResult
    End Function
    ' ------------------------------------------------------------
    ' ------------------------------------------------------------
    Public Shared Function IsInvalidDbAzienda(ByVal sPosPriredor As String) As Boolean
        ' ---------------------------------------
        ' Ritorna true se il database realtivo all'azienda selezionata non ha lo stesso numero di
        ' versione di quella registrata
        ' ---------------------------------------
        Dim bResult As Boolean = False
        Try
            ' This uses the same gate as the registry check: without the settings file, the
            ' company database is reported invalid.
            If File.Exists(GetApplicationPath() & "IniGarbetro.xml") Then
                Dim dtVersione As New DataTable
                Dim sSql As String = "SELECT Versione FROM AZIENDA"
                ManageDB.Query_Select(sSql, sPosPriredor, dtVersione)
                ' Both versions are compared as integers after their dots are removed, so
                ' "01.02.03" becomes 10203. The padded parts keep the digit positions aligned
                ' between the two values.
                Dim iVersApp As Integer = GetAppVersion.ToString.Replace(".", "")
                Dim iVersDB As Integer = CInt(dtVersione.Rows(0).Item("Versione").ToString.Replace(".", ""))
                ' A database newer than the program blocks further work: app 10203 against
                ' database 10301 returns True.
                If iVersApp < iVersDB Then
                    MessageBox.Show("Incongruenza tra le versioni." & vbLf & _
                                    "Impossibile proseguire l'elaborazione", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return True
                ElseIf iVersApp <> iVersDB Then
                    MessageBox.Show("La versione dell'archivio non è aggiornata." & vbLf & _
                                    "Sarà effettuato l'aggiornamento automatico", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Dim upDB As AggiornamentiArchvio
                    Try
                        Attesa("Aggiornamento Archivio")
                        frmMDI.Cursor = Cursors.WaitCursor
                        upDB = New AggiornamentiArchvio
                        upDB.UpdateDB(iVersDB)
                        bResult = False
                    Catch ex As Exception
                        ' An upgrade failure is logged to ERRORI under the current company code
                        ' and reported as invalid. If the logging itself throws, the outer catch
                        ' still returns True.
                        RegistraErrore(rifCodAzienda, "Generic", "IsInvalidDbAzienda", Err.Number, Err.Description)
                        Return True
                    Finally
                        ' The wait message and the cursor are reset whether or not the upgrade
                        ' succeeds. Attesa("") is called again below for the paths that never
                        ' enter this block.
                        Attesa("")
                        frmMDI.Cursor = Cursors.Default
                    End Try

                Else
                    bResult = False
                End If
            Else
                bResult = True
            End If
        Catch ex As Exception
            bResult = True
            frmMDI.Cursor = Cursors.Default
        End Try
        Attesa("")
        Return bResult
    End Function
    Public Shared Function GetAppVersion() As String
        ' This must keep the same format as the AppVersion built in IsInvalidDbRegistro and the
        ' version written by RegistraErrore, because IsInvalidDbAzienda strips the dots to compare
        ' versions as numbers.
        Return zPad(Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString, 2) & "." & zPad(Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString, 2) & "." & zPad(Reflection.Assembly.GetExecutingAssembly().GetName().Version.Revision.ToString, 2)
    End Function
    ' ------------------------------------------------------------
    Public Shared Function OnlyNum(ByVal sChar As String, Optional ByVal bVirgola As Boolean = False) As Boolean
        ' ---------------------------------------
        ' Ritorna false se il carattere non è numerico, non è un backspace
        ' o (se ammessa) non è una virgola
        ' ---------------------------------------
        Try
            ' Asc 44 is the comma, which is accepted only when bVirgola is set. Asc raises on an
            ' empty string, so empty input returns False through the catch.
            If bVirgola And Asc(sChar) = 44 Then Return True
            ' Digits (48-57) and backspace (8) are accepted; every other character is rejected.
            If (Asc(sChar) < 48 And Asc(sChar) <> 8) Or Asc(sChar) > 57 Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the shared rifCodAzienda exactly equals one of the seven listed
    ''' strings, so leading zeros matter: "152" does not match "0152".
    ''' </summary>
    Public Shared Function IsAziendaRai() As Boolean
        ' ------------------------------------
        ' Verifica se l'azienda in uso rientra tra i codici previsti
        ' ------------------------------------
        Return (rifCodAzienda = "0152" Or rifCodAzienda = "1499" Or rifCodAzienda = "3266" Or rifCodAzienda = "2992" Or rifCodAzienda = "3048" Or rifCodAzienda = "3656" Or rifCodAzienda = "5607")
    End Function
    Public Shared Function OnlyDouble(ByVal sChar As String) As Boolean
        ' ---------------------------------------
        ' Ritorna true solo i numeri, la virgola
        ' ed il bakspace
        ' ---------------------------------------
        Try
            ' Digits, backspace (8) and comma (44) are accepted; unlike in OnlyNum, the comma is
            ' always allowed.
            If ((Asc(sChar) < 48 Or Asc(sChar) > 57) And Asc(sChar) <> 8 And Asc(sChar) <> 44) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Function OnlyString(ByVal sChar As String) As Boolean
        ' ---------------------------------------
        ' Ritorna false se il carattere è numerico
        ' ---------------------------------------
        Try
            ' Only digits are rejected, so letters, punctuation, space and control keys such as
            ' backspace all pass. An empty string raises in Asc and returns False.
            If (Asc(sChar) >= 48 And Asc(sChar) <= 57) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Function Apice(ByVal sValore As String) As String
        ' --------------------------------------
        '  Trasforma il singolo apice ("'") nel doppio apice ("''") che occorre per
        '  l'inserimento degli stessi dati nel database
        ' --------------------------------------
        Try
            ' Doubling each single quote lets the value sit inside a quoted SQL literal: "l'anno"
            ' becomes "l''anno".
            Return sValore.Replace("'", "''")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function Virgola(ByVal sValore As String) As String
        ' --------------------------------------
        '  Rimuove i punti delle migliaia e trasforma la virgola
        '  nel punto decimale
        ' --------------------------------------
        Try
            ' Converts Italian-formatted numbers to a dot decimal, so "1.234,56" becomes
            ' "1234.56". Every dot is removed, so input that already uses a dot decimal, such as
            ' "12.5", becomes "125".
            Return sValore.Replace(".", "").Replace(",", ".")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Checks the eleventh digit of an 11-digit partita IVA against the first ten. Shorter input,
    ''' or a non-digit among the first eleven characters, raises in Substring or CInt and returns
    ''' False; characters beyond the eleventh are ignored.
    ''' </summary>
    Public Shared Function ControllaPIVA(ByVal sPIVA As String) As Boolean
        ' --------------------------------------
        ' Controlla la congruità della partita iva
        ' --------------------------------------
        Try
            Dim v1 As Integer
            Dim v2 As Integer
            Dim v(10) As Integer
            Dim x As Integer
            Dim s As Long
            Dim t As Long
            Dim i As Integer

            v1 = 0
            v2 = 0
            For i = 0 To 9
                v(i) = CInt(sPIVA.Substring(i, 1))
            Next
            ' After the loop above, i is 10, so this reads the eleventh character, which is the
            ' check digit.
            x = CInt(sPIVA.Substring(i, 1))
            For i = 0 To 9 Step 2
                ' Digits at even indexes, the odd positions, are added to the sum as they are.
                v1 = v1 + v(i)
                t = v(i + 1) * 2
                If t > 0 Then
                    ' Digits at odd indexes are doubled, and a two-digit result is reduced to the
                    ' sum of its digits: 8 doubled is 16, which gives 1 + 6 = 7.
                    t = ((t - t Mod 10) / 10) + t Mod 10
                Else
                    t = 0
                End If
                v2 += t
            Next
            s = v1 + v2
            s = s Mod 10
            s = 10 - s
            ' The final Mod 10 turns a total that is already a multiple of ten into check digit 0
            ' rather than 10. For "12345678903": the odd positions give 1+3+5+7+9 = 25, the
            ' doubled digits give 4+8+3+7+0 = 22, the total is 47, and 10 - 7 = 3, matching the
            ' last digit.
            s = s Mod 10
            If s <> x Then Return False
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ' Funzione che Controlla il codice fiscale
    Public Shared Function ControllaCF(ByVal CF As String) As Boolean
        Dim Objcf As New CodiceFiscale
        Try
            ' Only the exact result "OK" from TestCheckCF counts as valid; any other result, or an
            ' exception, gives False.
            If Objcf.TestCheckCF(CF) = "OK" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Shared Function SoloAnagraficaCF(ByVal Cognome As String, ByVal nome As String, ByVal dataNascita As Date, ByVal Sesso As String) As String
        ' Funzione per calcolare la prima parte del Codice Fiscale (ai Privati serve chiedere i dati anagrafici)
        Dim Objcf As New CodiceFiscale
        Try
            ' Any failure in the calculation returns the empty string instead of raising.
            Return Objcf.SoloAnagraficaCF(Cognome, nome, dataNascita, Sesso)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ' ---------------------------------------
    Public Shared Sub RegistraErrore(ByVal sCodAzienda As String, _
                                     ByVal sModulo As String, _
                                     ByVal sEvento As String, _
                                     ByVal lCodErrore As Long, _
                                     ByVal sDescErrore As String)
        ' ---------------------------------------
        ' Registra un bug del programma nella table relativa
        ' ---------------------------------------
        Try
            Dim sSql As String
            ' INSERT ... SELECT ... FROM VERSIONE writes one ERRORI row for each VERSIONE row. If
            ' VERSIONE is empty, nothing is logged; if it holds several rows, the error is logged
            ' several times.
            sSql = "INSERT INTO ERRORI (Data, Cod_azienda, AppVersion, Modulo, Descr_Evento, Cod_Errore, Desc_Errore, IDPeriodo) "
            sSql = sSql & " SELECT "
            ' The timestamp is written as a #...# date literal in month/day/year order, which is
            ' the form Jet SQL reads.
            sSql = sSql & "#" & Format(Now, "MM/dd/yyyy HH:mm:ss") & "#"          ' Data
            ' Single quotes in text values are doubled, as Apice does, so a value containing a
            ' quote does not break the statement.
            sSql = sSql & ",'" & Replace(sCodAzienda, "'", "''") & "'"

            '-----------
            sSql = sSql & ",'" & zPad(Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString, 2) & "." & zPad(Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString, 2) & "." & zPad(Reflection.Assembly.GetExecutingAssembly().GetName().Version.Revision.ToString, 2) & "' as Versione "


            sSql = sSql & ",'" & Replace(sModulo, "'", "''") & "'"
            sSql = sSql & ",'" & Replace(sEvento, "'", "''") & "'"
            ' The error code and the shared rifIDPeriodo are numeric and are appended without
            ' quotes.
            sSql = sSql & "," & lCodErrore                  ' Codice errore generato
            sSql = sSql & ",'" & Generic.Apice(sDescErrore) & "'"
            sSql = sSql & "," & rifIDPeriodo
            sSql = sSql & " FROM VERSIONE "
            ' A failure while logging is rethrown, so a caller that logs inside a Catch can
            ' receive a second exception from there.
            ManageDB.Query_Execute(sSql, "", False)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ' ---------------------------------------
    Public Shared Function IsValidInputChar(ByVal sChar As String) As String
        ' ---------------------------------------
        ' Ritorna il carattere corretto da inserire nel file di DENUNCIA
        ' ---------------------------------------
        Try
            ' Per evitare anomalie di tracciato i caratteri non ASCII vengono scartati
            ' ---------------------------------
            If Asc(sChar) > 126 Then Return ""
            ' ------------
            Return UCase(sChar)
        Catch ex As Exception
            ' Empty or Nothing input raises in Asc and returns the empty string, the same result
            ' as a dropped character.
            Return ""
        End Try
    End Function
    ' ---------------------------------------
    Public Shared Sub ZipFolder(ByVal path As String, ByVal path2Save As String, ByVal name As String, ByVal recursive As Boolean)
        ' ---------------------------------------
        ' Crea un file Zip della cartella in oggetto
        ' ---------------------------------------
        Try
            Dim crc As New ICSharpCode.SharpZipLib.Checksums.Crc32
            ' Without a name, the archive is named after the source folder, so "C:\Data\Arch"
            ' gives "Arch.zip".
            If name = "" Then
                name = New DirectoryInfo(path).Name
            End If
            ' The extension check is case-sensitive, so "Arch.ZIP" becomes "Arch.ZIP.zip".
            If Right(name, 4) <> ".zip" Then
                name += ".zip"
            End If
            If Directory.Exists(path2Save) = False Then
                Directory.CreateDirectory(path2Save)
            End If
            Dim s As ICSharpCode.SharpZipLib.Zip.ZipOutputStream
            Try
                ' path2Save is joined to the name without a separator, so it must end with a
                ' backslash.
                s = New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(File.Create(path2Save & name))
                s.SetLevel(6)
                ' basepath is the source path with the folder's own name removed: "C:\Data\Arch"
                ' gives "C:\Data\". Entry names therefore start at the folder, so
                ' "C:\Data\Arch\a.txt" is stored as "arch\a.txt".
                Dim basepath As String = path.Replace(New DirectoryInfo(path).Name, String.Empty)
                ' VB strings have no escape sequences, so this looks for four literal backslashes
                ' at the end and collapses them to two.
                If Right(basepath, 4) = "\\\\" Then
                    basepath = basepath.Replace("\\\\", "\\")
                End If
                AddToZip(path, s, crc, basepath, recursive)

                ' Finish completes the archive before Close releases the output file.
                s.Finish()
                s.Close()
            Catch ex As Exception
                ' A partial archive is closed and deleted, and the error goes on to the caller.
                If s IsNot Nothing Then s.Close()
                ' If File.Create itself failed, s is Nothing and no file exists; File.Delete does
                ' not raise for a missing file, so only the original error reaches the caller.
                File.Delete(path2Save & name)
                Throw
            End Try
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ' ---------------------------------------
    Public Shared Sub AddToZip(ByVal path As String, ByVal s As ICSharpCode.SharpZipLib.Zip.ZipOutputStream, ByVal crc As ICSharpCode.SharpZipLib.Checksums.Crc32, ByVal basepath As String, ByVal recursive As Boolean)
        ' ---------------------------------------
        ' Appende all'istanza zip l'albero fisico partendo dalla cartella specificata
        ' ---------------------------------------
        Try
            ' The folder's files are added before its subfolders. Each subfolder gets its own
            ' entry, but its contents are added only when recursive is True, so a non-recursive
            ' archive lists subfolders as empty entries.
            Dim files() As String = Directory.GetFiles(path)
            For Each file As String In files
                ' The path is rebuilt from the folder and the file's name, which gives the same
                ' path that GetFiles returned.
                AddFile(s, path & "\" & New DirectoryInfo(file).Name, crc, basepath)
            Next
            Dim dirs() As String = Directory.GetDirectories(path)
            For Each dir As String In dirs
                AddFolder(s, dir, crc, basepath)
                If recursive Then
                    AddToZip(dir, s, crc, basepath, recursive)
                End If
            Next
        Catch e As Exception
            Throw e
        End Try
    End Sub
    ' ---------------------------------------
    Public Shared Sub AddFile(ByVal s As ICSharpCode.SharpZipLib.Zip.ZipOutputStream, ByVal file As String, ByVal crc As ICSharpCode.SharpZipLib.Checksums.Crc32, ByVal basepath As String)
        ' ---------------------------------------
        ' Aggiunge un file all'istanza zip
        ' ---------------------------------------
        Try
            Dim buffer As Byte()
            Dim fs As FileStream = IO.File.OpenRead(file)
            ' The whole file is read into one buffer sized from its length. An empty file gives an
            ' empty buffer, and a file longer than the Integer range fails in CInt.
            ReDim buffer(CInt(fs.Length) - 1)
            fs.Read(buffer, 0, buffer.Length)
            ' The entry name is the path relative to basepath, lowercased, and its timestamp is
            ' the moment of zipping rather than the file's own date.
            Dim entry As New ICSharpCode.SharpZipLib.Zip.ZipEntry(file.Replace(basepath, String.Empty).ToLower)
            entry.DateTime = DateTime.Now
            entry.Size = fs.Length
            crc.Reset()
            ' The CRC and size are set on the entry before PutNextEntry, which writes the entry
            ' header from them.
            crc.Update(buffer)
            entry.Crc = crc.Value
            s.PutNextEntry(entry)
            s.Write(buffer, 0, buffer.Length)
            fs.Close()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ' ---------------------------------------
    Public Shared Sub AddFolder(ByVal s As ICSharpCode.SharpZipLib.Zip.ZipOutputStream, ByVal file As String, ByVal crc As ICSharpCode.SharpZipLib.Checksums.Crc32, ByVal basepath As String)
        ' ---------------------------------------
        ' Aggiunge una cartella all'istanza zip
        ' ---------------------------------------
        Try
            Dim entry As ICSharpCode.SharpZipLib.Zip.ZipEntry
            ' With an empty basepath, the full path is used unchanged and not lowercased, unlike
            ' the relative names.
            If basepath <> "" Then
                entry = New ICSharpCode.SharpZipLib.Zip.ZipEntry(file.Replace(basepath, String.Empty).ToLower)
            Else
                entry = New ICSharpCode.SharpZipLib.Zip.ZipEntry(file)
            End If
            entry.DateTime = DateTime.Now
            ' A reset Crc32 gives the checksum of no data, which suits an entry that has no
            ' content.
            crc.Reset()
            entry.Crc = crc.Value
            s.PutNextEntry(entry)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Shared Sub RepairMDB(ByVal NeedToRepair As String, ByVal RepairMdb As String)
        ' ---------------------------------------
        ' Ripara il database passato comprimendolo nel percorso specificato
        ' ---------------------------------------
        Try
            ' Declared As Object, so CompactDatabase is resolved at run time against the JRO
            ' engine.
            Dim jro As Object = New JRO.JetEngineClass

            ' The source database is compacted into a new file at RepairMdb, using the same
            ' connection settings for both.
            jro.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & NeedToRepair & ";Persist Security Info=True;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER", _
                                "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & RepairMdb & ";Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER;Jet OLEDB:Engine Type=5")

            ' The compacted copy then overwrites the original, and the temporary file is deleted.
            ' If compaction fails, the copy is never reached and the original stays as it was.
            File.Copy(RepairMdb, NeedToRepair, True)
            File.Delete(RepairMdb)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Shared Sub BackupMDB(ByVal sNeedToBackup As String)
        ' ---------------------------------------
        ' Salva una copia sicura del database
        ' ---------------------------------------
        Try
            ' Backups go into the BCK_DB subfolder of the executable's folder, which is created on
            ' first use.
            If Directory.Exists(GetApplicationPath() & "BCK_DB") = False Then Directory.CreateDirectory(GetApplicationPath() & "BCK_DB")
            ' The file name is taken from the last backslash onward, so a later backup of a file
            ' with the same name overwrites the earlier one. A path with no backslash makes
            ' Substring fail, and the error is rethrown.
            File.Copy(sNeedToBackup, GetApplicationPath() & "BCK_DB\" & sNeedToBackup.Substring(sNeedToBackup.LastIndexOf("\")), True)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
