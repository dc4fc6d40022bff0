' Collects a user's problem report and emails it to support with diagnostic attachments. On send,
' a timestamped working folder is created under the Segnalazioni folder. The ERRORI table is
' written into it as XML, along with a trimmed copy of one company database. The folder is then
' zipped into a sibling .zip, which is attached to a message whose body is the user's text plus
' machine and culture details. The two generator helpers log and rethrow, so the handler's Catch
' aborts the send, while InviaMail reports failure by returning -1, which leads to an offer to
' save the zip locally.
Imports System.IO
Imports System.Windows.Forms
Imports System.Text
Imports System.Net.Mail

Public Class frmInviaSegnalazioni

    Private Sub frmInviaSegnalazioni_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MdiParent = frmMDI

        ' The default subject is applied only when the field is empty, so a subject set before the
        ' form loads is kept.
        If txtOggetto.Text = "" Then
            txtOggetto.Text = "GARBETRO - Invio Segnalazioni"
        End If

        txtEmail.Focus()

    End Sub

    Private Sub cmdInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInvia.Click
        ' Only a blank or spaces-only value is stopped here; a malformed address fails later in
        ' MailAddress inside InviaMail, which returns -1 and leads to the save offer.
        If RTrim(txtEmail.Text) = "" Then
            MessageBox.Show("Inserisci la tua email", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Declared outside the Try so the Finally block can build the working folder's path to
        ' delete it.
        Dim sPath As String = ""
        Try
            Attesa("Invio segnalazione")

            If Not Directory.Exists(GetApplicationPath() & "Segnalazioni") Then
                Directory.CreateDirectory(GetApplicationPath() & "Segnalazioni")
            End If

            ' The stamp has one-second resolution, so two sends within the same second reuse the
            ' same folder and zip name.
            sPath = "Segnalazione_" & Format(Now, "yyyyMMddHHmmss")
            Directory.CreateDirectory(GetApplicationPath() & "Segnalazioni\" & sPath)

            Dim sXMLFileName = "GARBETROErrori_" & Format(Today, "yyyyMMdd") & ".xml"
            Dim sMDBFileName As String
            ' Both generators write into the folder named by sPath; only those files end up in the
            ' zip.
            Dim sXMLFilePath As String = GeneraXMLErrori(sXMLFileName, sPath)

            ' Returns an empty string when no qualifying error row or database file exists, and
            ' the report then carries only the XML.
            sMDBFileName = GeneraMDBPeriodo(sPath)

            ' This must run after both files have been written into the working folder, or they
            ' are missing from the zip. The attachment path built below must match the zip this
            ' call produces.
            ZipFolder(GetApplicationPath() & "Segnalazioni\" & sPath, GetApplicationPath() & "Segnalazioni\", sPath, False)

            ' A one-element array, since InviaMail attaches however many paths it receives.
            Dim sArrayAttach(0) As String
            sArrayAttach(0) = GetApplicationPath() & "Segnalazioni\" & sPath & ".zip"


            Dim info As OperatingSystem = Environment.OSVersion
            Dim sInfoMacchina As String = ""
            sInfoMacchina = "Caratteristiche Tecniche" & vbCrLf
            sInfoMacchina &= "Platform: " & info.Platform.ToString() & vbCrLf
            sInfoMacchina &= "Operating System: " & My.Computer.Info.OSFullName & " " & info.ServicePack & " ver. " & My.Computer.Info.OSVersion & " " & System.Globalization.CultureInfo.InstalledUICulture.ToString & vbCrLf
            sInfoMacchina &= "Application Regional Settings: " & System.Globalization.CultureInfo.CurrentCulture.ToString() & vbCrLf
            sInfoMacchina &= "Application Date Format: " & My.Application.Culture.DateTimeFormat.ShortDatePattern & vbCrLf
            sInfoMacchina &= "Application Number Decimal Separator: " & My.Application.Culture.NumberFormat.NumberDecimalSeparator.ToString

            Dim sTesto As String = txtTesto.Text
            sTesto &= vbCrLf & vbCrLf & sInfoMacchina

            ' Any result other than 1 counts as failure and offers to keep the zip for later
            ' sending.
            If InviaMail(txtOggetto.Text, sTesto, sArrayAttach) <> 1 Then
                If MessageBox.Show("Impossibile inviare la comunicazione per email." & vbCrLf & "Si desidera salvare il log delle segnalazioni per inviarlo in un secondo momento?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    '10/09/2012 - Gestito per consentire l'archiviazione in altro percorso
                    SFV_XMLErrori.Title = "GARBETRO - Salvataggio log segnalazioni"
                    SFV_XMLErrori.FileName = sPath
                    SFV_XMLErrori.Filter = "Zip Files (*.zip)|*.zip"

                    If SFV_XMLErrori.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' Overwrite is True, so picking an existing file replaces it; the zip in
                        ' the Segnalazioni folder stays as well.
                        File.Copy(GetApplicationPath() & "Segnalazioni\" & sPath & ".zip", SFV_XMLErrori.FileName, True)
                    Else
                        ' Exit Sub from inside the Try still runs Finally, so the working folder
                        ' is removed and the wait indicator cleared while the form stays open.
                        Exit Sub
                    End If

                    MessageBox.Show("File salvato con successo.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Exit Sub
                End If
            Else
                MessageBox.Show("Comunicazione inviata con successo.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Me.Close()
            frmElencoAziende.Show()
        Catch ex As Exception
            ' Err.Number and Err.Description are filled from the caught exception by the VB
            ' runtime.
            RegistraErrore(Main.rifCodAzienda, Me.Name, "cmdInvia_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If Directory.Exists(GetApplicationPath() & "Segnalazioni\" & sPath) Then
                Directory.Delete(GetApplicationPath() & "Segnalazioni\" & sPath, True)
            End If
            Attesa("")
        End Try

    End Sub

    ''' <summary>
    ''' Copies the database of the company in the most recent error, strips data of all other
    ''' periods, and returns the copy's path.
    ''' </summary>
    Private Function GeneraMDBPeriodo(ByVal sDettSegnalazione As String) As String
        Try
            Dim dtDatiUltimoPeriodo As New DataTable
            Dim sSQL As String = ""

            ' TOP 1 with the descending date order picks the latest error tied to a real period
            ' and company.
            sSQL = "SELECT top 1 IDPeriodo, Cod_Azienda "
            sSQL &= " FROM ERRORI where IDPeriodo <> 0 and Cod_Azienda <> '' "
            sSQL &= " ORDER BY Data Desc "
            Call Query_Select(sSQL, "", dtDatiUltimoPeriodo)
            If dtDatiUltimoPeriodo.Rows.Count = 0 Then
                Return ""
            End If

            Dim sSource As String = GetLocazioneDB()

            ' For a company code "X1" the file name becomes "dbGarbetroX1" followed by rifTipoRAI
            ' and ".mdb".
            sSource &= "dbGarbetro" & dtDatiUltimoPeriodo.Rows(0)("Cod_Azienda") & rifTipoRAI & ".mdb"

            If Not File.Exists(sSource) Then
                Return ""
            End If

            Dim sMDBFileName As String = dtDatiUltimoPeriodo.Rows(0)("Cod_Azienda") & "_MDBPeriodo_" & Format(Today, "yyyyMMdd") & ".mdb"
            ' The deletes below run on this copy, never on the database at sSource.
            File.Copy(sSource, GetApplicationPath() & "Segnalazioni\" & sDettSegnalazione & "\" & sMDBFileName, True)

            Dim ID_Periodo As Long = dtDatiUltimoPeriodo.Rows(0)("IDPeriodo")

            ' WMESIC and WCONTR rows are found through WCOMP, so they are deleted before the WCOMP
            ' rows their subqueries depend on.
            Dim sSqlList(4) As String
            sSqlList(0) = "DELETE * FROM STORICO_DIP WHERE ID_Periodo <> " & ID_Periodo
            sSqlList(1) = "DELETE * FROM WMESIC WHERE ID_Compenso IN ("
            sSqlList(1) &= "SELECT ID_Compenso FROM WCOMP WHERE ID_Periodo <> " & ID_Periodo & ")"
            sSqlList(2) = "DELETE * FROM WCONTR WHERE ID_Compenso IN ("
            sSqlList(2) &= "SELECT ID_Compenso FROM WCOMP WHERE ID_Periodo <> " & ID_Periodo & ")"
            sSqlList(3) = "DELETE * FROM WCOMP WHERE ID_Periodo <> " & ID_Periodo
            sSqlList(4) = "DELETE * FROM STORICO_AZ WHERE ID_Periodo <> " & ID_Periodo

            Call Query_Execute_Trans_MDBPeriodo(sSqlList, GetApplicationPath() & "Segnalazioni\" & sDettSegnalazione & "\" & sMDBFileName)

            Dim sOriginalPath As String = GetApplicationPath() & "Segnalazioni\" & sDettSegnalazione & "\" & sMDBFileName
            ' The repair target sits in the same working folder, so it is zipped along with the
            ' copy; the returned path is still the copy's.
            RepairMDB(sOriginalPath, sOriginalPath.Substring(0, sOriginalPath.LastIndexOf("\")) & "\RepairedDB.mdb")
            Return GetApplicationPath() & "Segnalazioni\" & sDettSegnalazione & "\" & sMDBFileName
        Catch ex As Exception
            RegistraErrore(Main.rifCodAzienda, Me.Name, "GeneraMDBPeriodo", Err.Number, Err.Description)
            ' Rethrowing makes cmdInvia_Click's Catch abandon the whole send.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Dumps the full ERRORI table, newest first, to an XML file in the working folder and returns
    ''' its path.
    ''' </summary>
    Private Function GeneraXMLErrori(ByVal sXMLFileName As String, ByVal sDettSegnalazione As String) As String
        Try
            Dim dtErr As New DataTable
            Dim sSQL As String = ""

            sSQL = "SELECT * FROM ERRORI ORDER BY DATA DESC"
            Call Query_Select(sSQL, "", dtErr)

            Dim sXMLPath As String = GetApplicationPath() & "Segnalazioni\" & sDettSegnalazione & "\" & sXMLFileName
            Dim FileStr As FileStream = File.Open(sXMLPath, FileMode.Create, FileAccess.ReadWrite, FileShare.ReadWrite)

            Try
                ' DataTable.WriteXml requires a table name, which also becomes the element name of
                ' each row.
                dtErr.TableName = "ERRORE"
                dtErr.WriteXml(FileStr)
            Finally
                ' The stream is closed even if WriteXml fails, so the folder can later be deleted.
                FileStr.Close()
                FileStr.Dispose()
                FileStr = Nothing
            End Try

            Return sXMLPath
        Catch ex As Exception
            RegistraErrore(Main.rifCodAzienda, Me.Name, "GeneraXMLErrori", Err.Number, Err.Description)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends from the address the user typed to a fixed support mailbox, attaching each path as an
    ''' opened file stream.
    ''' </summary>
    Private Function InviaMail(ByVal sOggetto As String, ByVal sTesto As String, ByVal sAttachments() As String) As Integer
        Try
            'Funzione che ritorna:
            ' 1 = tutto ok
            '-1 = qualcosa e' andato in errore

            Dim Host As String = My.Settings.SmtpHost
            Dim Porta As String = My.Settings.SmtpPort
            Dim Username As String = "GARBETRO-Supporto"
            Dim Password As String = "YOUR_SMTP_PASSWORD"

            Dim sFrom As String = txtEmail.Text
            ' Left empty, so the Bcc branch below is skipped.
            Dim sDest As String = "" 'Invio senza conoscenza
            Dim oMail As New MailMessage

            oMail.From = New MailAddress(sFrom)
            oMail.To.Clear()
            oMail.To.Add(New MailAddress("supporto@helpdesk.example"))
            If sDest <> "" Then
                oMail.Bcc.Clear()
                oMail.Bcc.Add(New MailAddress(sDest))
            End If
            oMail.Attachments.Clear()
            For i As Integer = 0 To sAttachments.Length - 1
                Dim fs As FileStream = File.OpenRead(sAttachments(i))
                ' The attachment name is the text after the last backslash, so a path ending in
                ' \Segnalazione_x.zip is attached as Segnalazione_x.zip.
                oMail.Attachments.Add(New Attachment(fs, sAttachments(i).Substring(sAttachments(i).LastIndexOf("\") + 1)))
            Next

            oMail.Subject = sOggetto

            Dim SmtpMail As New SmtpClient
            SmtpMail.Host = Host
            ' The string setting is converted to the integer Port here; a non-numeric value throws
            ' and the outer Catch returns -1.
            SmtpMail.Port = Porta

            Dim Credential As New System.Net.NetworkCredential
            Credential.UserName = Username
            Credential.Password = Password
            SmtpMail.Credentials = Credential

            Try
                oMail.BodyEncoding = System.Text.Encoding.Default
                oMail.Body = sTesto
                SmtpMail.Send(oMail)
            Catch ex As Exception
                RegistraErrore(Main.rifCodAzienda, Me.Name, "InviaMail", Err.Number, Err.Description)
                Return -1
            Finally
                ' Disposing the message closes the attachment streams, so the zip is released.
                oMail.Dispose()
                SmtpMail.Dispose()
            End Try

            Return 1
        Catch ex As Exception
            RegistraErrore(Main.rifCodAzienda, Me.Name, "InviaMail", Err.Number, Err.Description)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Leaves without building a report, so no working folder or zip is created.
    ''' </summary>
    Private Sub cmdUscita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUscita.Click
        Me.Close()
        Me.Dispose()
        frmElencoAziende.Show()
    End Sub
End Class
