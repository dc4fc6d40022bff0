''' <summary>
''' Lets the user pick an Access .mdb file and passes its path to Generic.RepairMDB, with a target
''' file named RepairedDB.mdb in the same folder, so C:\Dati\reg.mdb gives C:\Dati\RepairedDB.mdb.
''' On load the form becomes an MDI child of frmMDI. The chosen path is kept only in txtDB, so
''' repair is refused while that box is empty. A path with no separator makes Substring get a length
''' of -1 and throw, which lands in the error handler. Both a finished repair and cmdChiudi return
''' to frmElencoAziende, and exceptions are logged through RegistraErrore under the handler's name
''' before a generic message is shown.
''' </summary>
Public Class frmRipristinaArchivio
    Private Sub frmRipristinaArchivio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MdiParent = frmMDI
    End Sub

    Private Sub cmdSelezionaRegistro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelezionaRegistro.Click
        Try
            objOpenFile.Filter = "Access file (*.mdb)|*.mdb"
            objOpenFile.ShowDialog()
            If objOpenFile.FileName = "" Then
                Exit Sub
            End If
            Me.txtDB.Text = objOpenFile.FileName
        Catch ex As Exception
            Call RegistraErrore(rifCodAzienda, Me.Name, "cmdSelezionaRegistro_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Dispose()
        Close()
        frmElencoAziende.Show()
    End Sub

    Private Sub cmdRipristina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRipristina.Click
        Try
            If Me.txtDB.Text = "" Then
                MessageBox.Show("Selezionare il database da ripristinare.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Generic.RepairMDB(Me.txtDB.Text, Me.txtDB.Text.Substring(0, Me.txtDB.Text.LastIndexOfAny({"\"c, IO.Path.DirectorySeparatorChar})) & "\" & "RepairedDB.mdb")
            MessageBox.Show("Operazione di ripristino completata con successo.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
            frmElencoAziende.Show()
        Catch ex As Exception
            Call RegistraErrore(rifCodAzienda, Me.Name, "cmdRipristina_Click", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
