''' <summary>
''' About form, opened as an MDI child of frmMDI, that shows the application version; a failure
''' while reading the version is logged and reported.
''' </summary>
Public Class frmInfo
    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MdiParent = frmMDI
        Try
            ' GetAppVersion is inside the Try, so its failure shows the support message.
            Me.lblVersione.Text = "Versione " & GetAppVersion()
        Catch ex As Exception
            Call RegistraErrore(rifCodAzienda, Me.Name, "frmInfo_Load", Err.Number, Err.Description)
            MessageBox.Show("Si è verificato un errore interno. Contattare il supporto GARBETRO.", "GARBETRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Close()
    End Sub
End Class
