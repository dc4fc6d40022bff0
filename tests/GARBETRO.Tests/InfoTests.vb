' ? > Info: la finestra mostra la versione del programma.
Public Class InfoTests

    <Fact>
    Public Sub Info_MostraLaVersione()
        Dim frm As New GARBETRO.frmInfo
        Try
            ' finestra figlia di frmMDI, che qui non è mostrata: il caricamento si esegue a mano
            Archivio.Clicca(frm, "frmInfo_Load")
            Assert.Contains("02.00.05", frm.lblVersione.Text)
        Finally
            frm.Dispose()
        End Try
    End Sub

End Class
