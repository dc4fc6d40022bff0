''' <summary>
''' A dialog that picks the folder and file name for a PDF export of the current report. On load it
''' proposes a name built from the report title, company code, month and year, and shows the stored
''' export folder, creating it if needed. Choosing a new folder also writes it back to
''' IniGarbetro.xml. Confirming validates the name and folder, asks before replacing an existing
''' file, stores the full path in the shared rifFileStampaPDF, and closes. rifFileStampaPDF is
''' cleared on load, so it stays empty unless confirmation completes.
''' </summary>
Public Class frmGeneraPDF

    ''' <summary>
    ''' Cancelling the folder browser changes nothing. An invalid ini file closes this form and
    ''' returns to frmSelezionaDB. Any other failure is logged and reported by the outer handler.
    ''' </summary>
    Private Sub cmdSelezionaCartella_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelezionaCartella.Click

        Try

            If fbd_SelezionaCartella.ShowDialog() <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            txtCartella.Text = fbd_SelezionaCartella.SelectedPath

            'Carica il nuovo percorso di esportazione delle stampe PDF
            Dim errCartella As Boolean = False
            Try
                ' If IniGarbetro.xml does not exist, errCartella stays False and the Load below fails
                ' into the outer handler.
                If System.IO.File.Exists(Generic.GetApplicationPath & "IniGarbetro.xml") Then
                    ' errCartella becomes True only when the file exists and the check reports it
                    ' invalid. An exception here is swallowed, leaving False, so the Finally block
                    ' goes on to save.
                    errCartella = Generic.IsInvalidFileIni
                End If
            Catch ex As Exception
                'Ignora l'errore
            Finally
                ' Finally runs even when the validity check throws, so the save is attempted in
                ' that case too.
                If errCartella Then
                    'Se il file di inizializzazione risulta invalido appare un messaggio
                    MessageBox.Show("File di inizializzazione mancante o non valido.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.Close()
                    frmSelezionaDB.Show()
                Else

                    'Apre il file di inizializzazione
                    Dim iniGarbetroDocument As New System.Xml.XmlDocument
                    iniGarbetroDocument.Load(Generic.GetApplicationPath & "IniGarbetro.xml")

                    'Imposta il percorso di esportazione delle stampe PDF
                    iniGarbetroDocument.SelectSingleNode("GARBETRO/PercorsoStampePDF").InnerText = txtCartella.Text

                    iniGarbetroDocument.Save(Generic.GetApplicationPath & "IniGarbetro.xml")

                End If
            End Try

        Catch ex As Exception
            Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdSelezionaCartella_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub frmGeneraPDF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Cleared so that closing by any route other than cmdAvvia_Click leaves no export
            ' path.
            rifFileStampaPDF = ""
            ' MonthName gives the month's name in the current culture, and the year is appended
            ' with no separator.
            txtNomeFile.Text = "GARBETRO_" + frmStampe.getTitoloStampa + "_" + rifCodAzienda + "_" + MonthName(rifUltimoMese) + rifUltimoAnno
            txtCartella.Text = Generic.GetPercorsoStampePDF
            ' Ensures the proposed folder exists before the user confirms it.
            If Not System.IO.Directory.Exists(txtCartella.Text) Then
                System.IO.Directory.CreateDirectory(txtCartella.Text)
            End If
        Catch ex As Exception
            Generic.RegistraErrore(rifCodAzienda, Me.Name, "frmGeneraPDF_Load", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub cmdAvvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAvvia.Click

        ' The checks run in order: empty name, name longer than 50 characters after trimming,
        ' invalid characters, then empty folder. The first failure shows a message and stops.
        If RTrim(txtNomeFile.Text) = "" Then
            MessageBox.Show("Indicare il nome del file", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If Len(Trim(txtNomeFile.Text)) > 50 Then
            MessageBox.Show("nome del file: lunghezza non ammessa", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'Controlla la validità del nome del file
        If Generic.IsInvalidExportFileName(txtNomeFile.Text) Then
            MessageBox.Show("Il nome del file contiene caratteri non validi", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If


        If RTrim(txtCartella.Text) = "" Then
            MessageBox.Show("Indicare la cartella di destinazione", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim percorsoCompleto As String = ""
        Try

            ' The extension is appended separately below. For example, folder C:\Stampe and name
            ' Report give C:\Stampe\Report.PDF.
            percorsoCompleto = txtCartella.Text & "\" & txtNomeFile.Text

            If System.IO.File.Exists(percorsoCompleto + ".PDF") Then
                ' The default button is No, so pressing Enter keeps the existing file.
                If MessageBox.Show("Il file risulta già presente. Si desidera sovrascriverlo?", "GARBETRO", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    ' The old file is removed now, before any PDF is written.
                    System.IO.File.Delete(percorsoCompleto + ".PDF")
                Else
                    Exit Sub
                End If
            End If

            ' This is the only place the export path is set to a non-empty value.
            rifFileStampaPDF = percorsoCompleto + ".PDF"


            Me.Close()


        Catch ex As Exception
            Generic.RegistraErrore(rifCodAzienda, Me.Name, "cmdAvvia_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Private Sub txtNomeFile_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNomeFile.KeyPress

        ' KeyPress sees only typed keys, so pasted text is not filtered here. cmdAvvia_Click
        ' checks the name again.
        If e.KeyChar = "." Or e.KeyChar = "," Or e.KeyChar = ":" Or e.KeyChar = ";" Then

            e.KeyChar = ""
        End If

    End Sub
End Class
