''' <summary>
''' Lets the user pick a name and a folder for an export file, then hands the chosen path back
''' through the shared variable rifFileExport. On load the variable is cleared and the name and
''' folder are filled in. Choosing a folder also writes it to the initialization XML file. The Avvia
''' button checks the input, clears old files at that path, stores the path without an extension and
''' closes the form. If the form is closed any other way, rifFileExport stays empty.
''' </summary>
Public Class frmExport

    Private Sub cmdSelezionaCartella_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelezionaCartella.Click
        Try
            ' The dialog starts on the folder shown, so on Cancel SelectedPath keeps that folder;
            ' the path is saved whatever button closed the dialog.
            fbd_SelezionaCartella.SelectedPath = txtCartella.Text
            fbd_SelezionaCartella.ShowDialog()
            txtCartella.Text = fbd_SelezionaCartella.SelectedPath

            '******************************************************
            'ripristino della cartella di export nel file di inizializzazione  
            Dim erroreFileIniCorrotto As Boolean = False


            ' Any exception from the validity check is caught here and ignored, so the Finally
            ' block decides using the flag as it was set before the failure.
            Try
                If System.IO.File.Exists(GetApplicationPath() & "IniGarbetro.xml") Then
                    erroreFileIniCorrotto = IsInvalidFileIni()
                End If

            Catch ex As Exception

            Finally
                ' A corrupt initialization file ends this form and sends the user back to the
                ' database selection form.
                If erroreFileIniCorrotto = True Then
                    MessageBox.Show("File di inizializzazione mancante o non valido.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.Close()
                    frmSelezionaDB.Show()
                Else
                    Dim XmlFile As New Xml.XmlDocument
                    ' With no resolver, Load fetches no external resources such as DTDs referenced
                    ' by the file.
                    XmlFile.XmlResolver = Nothing
                    XmlFile.Load(GetApplicationPath() & "IniGarbetro.xml")


                    ' If the PercorsoExport node is absent, SelectSingleNode returns Nothing and
                    ' setting InnerText throws; the outer Catch then logs the error.
                    XmlFile.SelectSingleNode("GARBETRO/PercorsoExport").InnerText = txtCartella.Text

                    XmlFile.Save(GetApplicationPath() & "IniGarbetro.xml")
                End If
            End Try

            '******************************************************

        Catch ex As Exception
            ' Err.Number and Err.Description are filled from the exception caught just above.
            RegistraErrore(rifCodAzienda, Me.Name, "cmdSelezionaCartella_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub frmExport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Clearing the variable means a non-empty value later shows that Avvia completed.
            rifFileExport = ""
            ' With code 01 and month 3 under an Italian culture this gives "Garbetro01marzo" followed
            ' by the year; MonthName throws unless the month is 1 to 13.
            txtNomeFile.Text = "Garbetro" & rifCodAzienda & MonthName(CInt(rifUltimoMese)) & rifUltimoAnno
            txtCartella.Text = GetPercorsoExport()

            ' CreateDirectory also creates any missing parent folders of the saved path.
            If System.IO.Directory.Exists(txtCartella.Text) = False Then
                System.IO.Directory.CreateDirectory(txtCartella.Text)
            End If

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "frmExport_Load", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub cmdAvvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAvvia.Click

        ' RTrim rejects a name made only of spaces as well as an empty one.
        If RTrim(txtNomeFile.Text) = "" Then
            MessageBox.Show("Indicare il nome del file", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The limit counts the name after trimming both ends, but the untrimmed text is what goes
        ' into the path.
        If Len(Trim(txtNomeFile.Text)) > 26 Then
            MessageBox.Show("nome del file: lunghezza non ammessa", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If IsInvalidExportFileName(txtNomeFile.Text) Then
            MessageBox.Show("Il nome del file contiene caratteri non validi", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If RTrim(txtCartella.Text) = "" Then
            MessageBox.Show("Indicare la cartella di destinazione", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If


        ' Both paths are kept without an extension, which is added only when files are checked or
        ' deleted.
        Dim percorsoFileDMI As String = ""
        Dim percorsoFileDARCDMI As String = ""
        Try
            percorsoFileDMI = txtCartella.Text & "\" & txtNomeFile.Text
            ' For the folder C:\Export and the name Garbetro01, this gives
            ' C:\Export\Garbetro01GARBETRO, and the file checked is
            ' C:\Export\Garbetro01GARBETRO.DMI.
            percorsoFileDARCDMI = txtCartella.Text & "\" & txtNomeFile.Text & "GARBETRO"

            If System.IO.File.Exists(percorsoFileDMI & ".dmi") Then
                ' No is the default button, so pressing Enter keeps the existing file and leaves
                ' the form open.
                If MessageBox.Show("Il file risulta già presente. Si desidera sovrascriverlo?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    System.IO.File.Delete(percorsoFileDMI & ".dmi")
                Else
                    Exit Sub
                End If
            End If

            ' The GARBETRO companion file is removed without asking, and only once the main file is
            ' gone or was never there.
            If System.IO.File.Exists(percorsoFileDARCDMI & ".DMI") Then
                System.IO.File.Delete(percorsoFileDARCDMI & ".DMI")
            End If

            ' The caller gets the path without an extension, for example C:\Export\Garbetro01.
            rifFileExport = percorsoFileDMI
            Me.Close()

        Catch ex As Exception
            RegistraErrore(rifCodAzienda, Me.Name, "cmdAvvia_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub txtNomeFile_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNomeFile.KeyPress
        ' Setting KeyChar to Chr(0) drops the typed character, but pasted text does not pass
        ' through KeyPress.
        If e.KeyChar = "." Or e.KeyChar = "," Or e.KeyChar = ":" Or e.KeyChar = ";" Then
            e.KeyChar = Chr(0)
        End If
    End Sub

End Class
