' Servizi esterni: controllo versione (InvokeWebService) e Invia Segnalazioni (frmInviaSegnalazioni),
' contro gli stand-in stubs/VersionService e stubs/MailServer avviati qui su porte proprie.
Imports System.IO.Compression
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

Public Class ServiziTests

    <Fact>
    Public Sub ControlloVersione_RestituisceLaVersioneDelServizio()
        ' Il provider VB di Mono compila il proxy con "vbnc" dal PATH (stubs/vbnc)
        Environment.SetEnvironmentVariable("PATH", Path.Combine(Radice(), "stubs") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim p As Process = AvviaStandIn("VersionService", "07.08.09 8183", 8183)
        Try
            Dim res As Object = InvokeWebService.CallWebService("http://127.0.0.1:8183/UltimaVersioneGARBETRO.asmx", "UltimaVersioneGARBETRO", "GetLatestVersion", Nothing, "", "")
            Assert.Equal("07.08.09", res)
        Finally
            p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub InviaSegnalazioni_SpedisceZipConErroriEArchivioRidotto()
        Dim sTmp As String = Path.Combine(Path.GetTempPath(), "ServiziTests_" & Guid.NewGuid.ToString("N"))
        Dim sDB As String = Path.Combine(sTmp, "DB"), sPosta As String = Path.Combine(sTmp, "Posta")
        Directory.CreateDirectory(sDB)
        ' Registro con una riga ERRORI sul periodo 102 dell'azienda PROV, che ha i periodi 101 e 102
        Dim sScriptRegistro As String = Directory.GetFiles(Path.Combine(Radice(), "src", "DB"), "*.sql")(0)
        Dim sRegistro As String = Path.GetFileNameWithoutExtension(sScriptRegistro) & ".mdb"
        Sqlite(Path.Combine(sDB, sRegistro), File.ReadAllText(sScriptRegistro) & vbLf & _
               "INSERT INTO ERRORI (Data, Cod_azienda, AppVersion, Modulo, Descr_Evento, Cod_Errore, Desc_Errore, IDPeriodo) VALUES ('2024-03-01 10:00:00','PROV','02.00.05','frmProva','Evento',5,'Errore di prova',102);")
        Sqlite(Path.Combine(sDB, "dbGarbetroPROVC.mdb"), File.ReadAllText(Path.Combine(Radice(), "src", "Template", "dbGarbetroBase.sql")) & vbLf & _
               "INSERT INTO STORICO_AZ (ID_Periodo, Anno_Rif, Mese_Rif) VALUES (101, 2024, 2), (102, 2024, 3);")
        Dim sIni As String = Generic.GetApplicationPath() & "IniGarbetro.xml"
        Dim sIniPrima As String = If(File.Exists(sIni), File.ReadAllText(sIni), Nothing)
        File.WriteAllText(sIni, "<GARBETRO><LocazioneDB>" & sDB & "/</LocazioneDB><NomeDbRegistro>" & sRegistro & "</NomeDbRegistro>" & _
                          "<PercorsoExport /><PercorsoImport /><PercorsoStampePDF /></GARBETRO>")
        Main.rifTipoRAI = "C"
        Global.GARBETRO.My.MySettings.Default.Item("SmtpHost") = "127.0.0.1"
        Global.GARBETRO.My.MySettings.Default.Item("SmtpPort") = "2625"
        Dim p As Process = AvviaStandIn("MailServer", """" & sPosta & """ 2625", 2625)
        ' Chiude ogni MessageBox perché il test non si blocchi, annotandone il testo (campo del MessageBox di Mono)
        Dim sMessaggi As String = ""
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                                     sMessaggi &= CStr(frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(frm)) & vbLf
                                     frm.Close()
                                 Next
                             End Sub
        Dim f As New frmInviaSegnalazioni
        Try
            f.txtEmail.Text = "utente@example.it"
            tmr.Start()
            GetType(frmInviaSegnalazioni).GetMethod("cmdInvia_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
            tmr.Stop()
            Assert.Equal("Comunicazione inviata con successo." & vbLf, sMessaggi)

            Dim sEml As String = File.ReadAllText(Directory.GetFiles(sPosta, "*.eml").Single)
            Dim iInizio As Integer = sEml.IndexOf(vbCrLf & vbCrLf, sEml.IndexOf("application/octet-stream")) + 4
            Dim zip As New ZipArchive(New MemoryStream(Convert.FromBase64String(sEml.Substring(iInizio, sEml.IndexOf("--", iInizio) - iInizio))))
            Using r As New StreamReader(zip.Entries.Single(Function(x) x.FullName.Contains("garbetroerrori_")).Open)
                Assert.Contains("Errore di prova", r.ReadToEnd)
            End Using
            Dim sCopia As String = Path.Combine(sTmp, "copia.mdb")
            Using s As Stream = zip.Entries.Single(Function(x) x.FullName.Contains("prov_mdbperiodo_")).Open, c As FileStream = File.Create(sCopia)
                s.CopyTo(c)
            End Using
            Assert.Equal("102", Sqlite(sCopia, "SELECT ID_Periodo FROM STORICO_AZ;").Trim)
        Finally
            tmr.Stop()
            p.Kill()
            For Each frm As Form In Application.OpenForms.OfType(Of frmElencoAziende).ToList
                frm.Close()
            Next
            If sIniPrima Is Nothing Then File.Delete(sIni) Else File.WriteAllText(sIni, sIniPrima)
            Directory.Delete(sTmp, True)
        End Try
    End Sub

    Private Shared Function Radice(<CallerFilePath> Optional ByVal sFile As String = "") As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(sFile), "..", ".."))
    End Function

    ' Avvia con mono stubs/<nome>/bin/<nome>.exe (costruito se manca) e attende che ascolti
    Private Shared Function AvviaStandIn(ByVal sNome As String, ByVal sArgomenti As String, ByVal iPorta As Integer) As Process
        Dim sExe As String = Path.Combine(Radice(), "stubs", sNome, "bin", sNome & ".exe")
        If Not File.Exists(sExe) Then
            Process.Start(New ProcessStartInfo("dotnet", "build """ & Path.Combine(Radice(), "stubs", sNome, sNome & ".vbproj") & """") With {.UseShellExecute = False}).WaitForExit()
        End If
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & sExe & """ " & sArgomenti) With {.UseShellExecute = False})
        For i As Integer = 1 To 50
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", iPorta)
                End Using
                Exit For
            Catch ex As Exception
                Threading.Thread.Sleep(100)
            End Try
        Next
        Return p
    End Function

    Private Shared Function Sqlite(ByVal sFile As String, ByVal sSql As String) As String
        Dim psi As New ProcessStartInfo("sqlite3", """" & sFile & """") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            p.StandardInput.Write(sSql)
            p.StandardInput.Close()
            Dim sOut As String = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Return sOut
        End Using
    End Function

End Class
