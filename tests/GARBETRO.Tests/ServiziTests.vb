' Servizi esterni: controllo versione (InvokeWebService) e Invia Segnalazioni (frmInviaSegnalazioni),
' contro gli stand-in stubs/VersionService e stubs/MailServer avviati qui su una porta libera.
Imports System.IO.Compression
Imports System.Net
Imports System.Windows.Forms

Public Class ServiziTests

    <Fact>
    Public Sub ControlloVersione_RestituisceLaVersioneDelServizio()
        ' Il provider VB di Mono compila il proxy con "vbnc" dal PATH (stubs/vbnc)
        Environment.SetEnvironmentVariable("PATH", Path.Combine(Radice(), "stubs") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim iPorta As Integer
        ' AvviaStandIn fills iPorta through its ByRef parameter and passes "2.1" to the service
        ' before the port, and the assertion below expects exactly that value back.
        Dim p As Process = AvviaStandIn("VersionService", "2.1", iPorta)
        Try
            Dim res As Object = InvokeWebService.CallWebService("http://127.0.0.1:" & iPorta & "/UltimaVersioneGARBETRO.asmx", "UltimaVersioneGARBETRO", "GetLatestVersion", Nothing, "", "")
            Assert.Equal("2.1", res)
            ' all'avvio: 2.1 è più nuova di 02.00.05, parte per parte
            Archivio.Prepara()
            ' The URL is set after Archivio.Prepara and before frmMDI_Load, so the version check
            ' at load time reaches the local port.
            Global.GARBETRO.My.MySettings.Default.Item("VersionServiceUrl") = "http://127.0.0.1:" & iPorta & "/UltimaVersioneGARBETRO.asmx"
            Using m As New Messaggi
                Archivio.Clicca(Global.GARBETRO.My.MyProject.Forms.frmMDI, "frmMDI_Load")
                ' Single fails if the load shows no message or more than one, so exactly one
                ' dialog is expected.
                Assert.Contains("è stata rilasciata una nuova versione", m.Testi.Single)
            End Using
        Finally
            p.Kill()
            ' ToList copies the open forms first, because closing a form changes
            ' Application.OpenForms while it is being enumerated.
            For Each frm As Form In Application.OpenForms.OfType(Of frmElencoAziende).ToList
                frm.Close()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub InviaSegnalazioni_SpedisceZipConErroriEArchivioRidotto()
        ' Deleting the mail folder means the single .eml read below can only come from this run.
        Dim sPosta As String = Path.Combine(Archivio.Cartella, "Posta")
        If Directory.Exists(sPosta) Then Directory.Delete(sPosta, True)
        Dim iPorta As Integer
        ' The folder path is quoted so a path with spaces stays one argument.
        Dim p As Process = AvviaStandIn("MailServer", """" & sPosta & """", iPorta)
        Using m As New Messaggi
            m.Risposta = DialogResult.No ' un invio fallito non apre il salvataggio dello zip
            Try
                ' Azienda PROV con i periodi 101 e 102, errore registrato sul 102
                Archivio.Prepara()
                ' The database file name joins the company code with the letter set in rifTipoRAI,
                ' so with "C" the code PROV opens this copy.
                File.Copy(Generic.GetApplicationPath() & "Template\dbGarbetroBase.mdb", Generic.GetLocazioneDB() & "dbGarbetroPROVC.mdb")
                Main.rifTipoRAI = "C"
                ' Two periods exist but only 102 carries an error, so the reduced archive is
                ' expected to keep 102 and drop 101.
                ManageDB.Query_Execute("INSERT INTO STORICO_AZ (ID_Periodo, Anno_Rif, Mese_Rif) VALUES (101, 2024, 2)", "PROV")
                ManageDB.Query_Execute("INSERT INTO STORICO_AZ (ID_Periodo, Anno_Rif, Mese_Rif) VALUES (102, 2024, 3)", "PROV")
                ManageDB.Query_Execute("INSERT INTO ERRORI (Data, Cod_azienda, AppVersion, Modulo, Descr_Evento, Cod_Errore, Desc_Errore, IDPeriodo) " & _
                                       "VALUES ('2024-03-01 10:00:00', 'PROV', '02.00.05', 'frmProva', 'Evento', 5, 'Errore di prova', 102)", "")
                Global.GARBETRO.My.MySettings.Default.Item("SmtpHost") = "127.0.0.1"
                Global.GARBETRO.My.MySettings.Default.Item("SmtpPort") = CStr(iPorta)

                Dim f As New frmInviaSegnalazioni
                f.txtEmail.Text = "utente@example.it"
                Archivio.Clicca(f, "cmdInvia_Click")
                ' Comparing the whole list checks that the success text is the only message shown.
                Assert.Equal({"Comunicazione inviata con successo."}, m.Testi)

                ' Il messaggio ricevuto porta lo zip con l'XML degli errori e l'archivio ridotto al periodo 102
                Dim sEml As String = File.ReadAllText(Directory.GetFiles(sPosta, "*.eml").Single)
                ' The attachment body starts after the blank line that ends the headers following
                ' "application/octet-stream"; adding 4 skips the two CRLF pairs.
                Dim iInizio As Integer = sEml.IndexOf(vbCrLf & vbCrLf, sEml.IndexOf("application/octet-stream")) + 4
                ' The body runs up to the next "--" of the MIME boundary, and
                ' Convert.FromBase64String ignores the line breaks inside it.
                Dim zip As New ZipArchive(New MemoryStream(Convert.FromBase64String(sEml.Substring(iInizio, sEml.IndexOf("--", iInizio) - iInizio))))
                ' l'XML zippato ha i byte esatti del file che il programma scrive, e si legge
                Directory.CreateDirectory(Generic.GetApplicationPath() & "Segnalazioni\Rifatto")
                ' GeneraXMLErrori is private, so reflection calls it to write the same XML again
                ' into the Rifatto folder; it returns the path of the written file.
                Dim sXml As String = GetType(frmInviaSegnalazioni).GetMethod("GeneraXMLErrori", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {"errori.xml", "Rifatto"})
                Dim zippato As New MemoryStream
                Using s As Stream = zip.Entries.Single(Function(x) x.FullName.Contains("garbetroerrori_")).Open
                    s.CopyTo(zippato)
                End Using
                Assert.Equal(File.ReadAllBytes(sXml), zippato.ToArray)
                ' CopyTo left the stream at its end, so it is rewound before XDocument reads it.
                zippato.Position = 0
                Assert.Contains("Errore di prova", Xml.Linq.XDocument.Load(zippato).ToString)
                ' Saving the zipped database under the COPIA name lets ManageDB open it with that
                ' company code.
                Using s As Stream = zip.Entries.Single(Function(x) x.FullName.Contains("prov_mdbperiodo_")).Open, c As FileStream = File.Create(Generic.GetLocazioneDB() & "dbGarbetroCOPIAC.mdb")
                    s.CopyTo(c)
                End Using
                Dim dt As New DataTable
                ManageDB.Query_Select("SELECT ID_Periodo FROM STORICO_AZ", "COPIA", dt)
                ' Only period 102 may remain in the reduced archive.
                Assert.Equal({102L}, dt.Rows.Cast(Of DataRow).Select(Function(r) CLng(r(0))))
            Finally
                p.Kill()
                For Each frm As Form In Application.OpenForms.OfType(Of frmElencoAziende).ToList
                    frm.Close()
                Next
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ZipFolder_SottocartelleUnaVoltaConNomiRelativi()
        ' The folder is removed first so entries from an earlier run cannot appear in the zip.
        Dim sBase As String = Path.Combine(Path.GetTempPath(), "ZipTests")
        If Directory.Exists(sBase) Then Directory.Delete(sBase, True)
        For Each sFile As String In {"Dati/a.txt", "Dati/Uno/b.txt", "Dati/Due/c.txt", "Dati/Due/Tre/d.txt"}
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(sBase, sFile)))
            File.WriteAllText(Path.Combine(sBase, sFile), sFile)
        Next
        ' The zip is written as Dati.zip in sBase, which the next line opens.
        Generic.ZipFolder(Path.Combine(sBase, "Dati"), sBase & "\", "Dati", True)
        Dim zip As New ZipArchive(File.OpenRead(Path.Combine(sBase, "Dati.zip")))
        ' Backslashes are turned into slashes so the comparison does not depend on the separator
        ' stored in the zip.
        Dim voci = zip.Entries.Select(Function(x) x.FullName.Replace("\", "/")).OrderBy(Function(s) s).ToList
        ' Each subfolder must appear once as its own entry, names are lowercased and relative to
        ' the zipped folder, and the base path must not appear.
        Assert.Equal({"dati/a.txt", "dati/due", "dati/due/c.txt", "dati/due/tre", "dati/due/tre/d.txt", "dati/uno", "dati/uno/b.txt"}, voci)
        zip.Dispose()
    End Sub

    Private Shared Function Radice() As String
        ' The root used for stubs is the parent of the sources folder.
        Return Path.GetDirectoryName(Archivio.CartellaSorgenti())
    End Function

    ' Avvia con mono stubs/<nome>/bin/<nome>.exe (costruito se manca) su una porta libera e attende che ascolti
    Private Shared Function AvviaStandIn(ByVal sNome As String, ByVal sArgomento As String, ByRef iPorta As Integer) As Process
        ' Listening on port 0 lets the system pick a free port, which is read and released so the
        ' started process can bind it.
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        iPorta = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim sExe As String = Path.Combine(Radice(), "stubs", sNome, "bin", sNome & ".exe")
        ' The project is built only when the exe is missing, and WaitForExit makes sure the exe
        ' exists before mono starts it.
        If Not File.Exists(sExe) Then
            Process.Start(New ProcessStartInfo("dotnet", "build """ & Path.Combine(Radice(), "stubs", sNome, sNome & ".vbproj") & """") With {.UseShellExecute = False}).WaitForExit()
        End If
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & sExe & """ " & sArgomento & " " & iPorta) With {.UseShellExecute = False})
        ' The loop polls up to 50 times at 100 ms, about five seconds; a successful connection
        ' means the process is listening, and if it never is, the process is returned anyway and
        ' the test fails later.
        For i As Integer = 1 To 50
            Try
                Using c As New Sockets.TcpClient("127.0.0.1", iPorta)
                End Using
                Exit For
            Catch ex As Exception
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return p
    End Function

End Class
