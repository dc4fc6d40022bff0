' ? > Info: la finestra mostra la versione del programma.
Public Class InfoTests

    <Fact>
    Public Sub Info_MostraLaVersione()
        Dim frm As New GARBETRO.frmInfo
        Try
            frm.Show()
            Assert.Contains("02.00.05", frm.lblVersione.Text)
        Finally
            frm.Close()
        End Try
    End Sub

End Class
