<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDI))
        Me.menuMDI = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelezionaRegistroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ElencoAziendeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.EsciToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InviaSegnalazioniToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RicalcoloConToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RipristinaArchivioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AggiornaTabelleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpostaNominativiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFaq = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFaq0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFaq1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFaq2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFaq3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFaq4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFaq5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.menuMDI.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuMDI
        '
        Me.menuMDI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.UtilityToolStripMenuItem, Me.ToolStripMenuItem2})
        Me.menuMDI.Location = New System.Drawing.Point(0, 0)
        Me.menuMDI.Name = "menuMDI"
        Me.menuMDI.Size = New System.Drawing.Size(1030, 24)
        Me.menuMDI.TabIndex = 1
        Me.menuMDI.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelezionaRegistroToolStripMenuItem, Me.ElencoAziendeToolStripMenuItem, Me.ToolStripMenuItem1, Me.EsciToolStripMenuItem})
        Me.FileToolStripMenuItem.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'SelezionaRegistroToolStripMenuItem
        '
        Me.SelezionaRegistroToolStripMenuItem.Image = Global.GARBETRO.My.Resources.Resources.EXPLORER
        Me.SelezionaRegistroToolStripMenuItem.Name = "SelezionaRegistroToolStripMenuItem"
        Me.SelezionaRegistroToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.SelezionaRegistroToolStripMenuItem.Text = "Seleziona Registro"
        '
        'ElencoAziendeToolStripMenuItem
        '
        Me.ElencoAziendeToolStripMenuItem.Image = Global.GARBETRO.My.Resources.Resources.icon_bullet_list
        Me.ElencoAziendeToolStripMenuItem.Name = "ElencoAziendeToolStripMenuItem"
        Me.ElencoAziendeToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.ElencoAziendeToolStripMenuItem.Text = "Elenco Aziende"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(166, 6)
        '
        'EsciToolStripMenuItem
        '
        Me.EsciToolStripMenuItem.Image = Global.GARBETRO.My.Resources.Resources.v_ico_exit
        Me.EsciToolStripMenuItem.Name = "EsciToolStripMenuItem"
        Me.EsciToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.EsciToolStripMenuItem.Text = "Chiudi GARBETRO"
        '
        'UtilityToolStripMenuItem
        '
        Me.UtilityToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InviaSegnalazioniToolStripMenuItem, Me.RicalcoloConToolStripMenuItem, Me.RipristinaArchivioToolStripMenuItem, Me.AggiornaTabelleToolStripMenuItem, Me.SpostaNominativiToolStripMenuItem})
        Me.UtilityToolStripMenuItem.Name = "UtilityToolStripMenuItem"
        Me.UtilityToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.UtilityToolStripMenuItem.Text = "Utility"
        '
        'InviaSegnalazioniToolStripMenuItem
        '
        Me.InviaSegnalazioniToolStripMenuItem.Image = Global.GARBETRO.My.Resources.Resources.ico_posta_invia
        Me.InviaSegnalazioniToolStripMenuItem.Name = "InviaSegnalazioniToolStripMenuItem"
        Me.InviaSegnalazioniToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.InviaSegnalazioniToolStripMenuItem.Text = "Invia Segnalazioni"
        '
        'RicalcoloConToolStripMenuItem
        '
        Me.RicalcoloConToolStripMenuItem.Enabled = False
        Me.RicalcoloConToolStripMenuItem.Image = Global.GARBETRO.My.Resources.Resources.iconEuro
        Me.RicalcoloConToolStripMenuItem.Name = "RicalcoloConToolStripMenuItem"
        Me.RicalcoloConToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.RicalcoloConToolStripMenuItem.Text = "Ricalcolo Contributi"
        '
        'RipristinaArchivioToolStripMenuItem
        '
        Me.RipristinaArchivioToolStripMenuItem.Image = Global.GARBETRO.My.Resources.Resources.access_logo
        Me.RipristinaArchivioToolStripMenuItem.Name = "RipristinaArchivioToolStripMenuItem"
        Me.RipristinaArchivioToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.RipristinaArchivioToolStripMenuItem.Text = "Ripristina Archivio"
        '
        'AggiornaTabelleToolStripMenuItem
        '
        Me.AggiornaTabelleToolStripMenuItem.Enabled = False
        Me.AggiornaTabelleToolStripMenuItem.Image = Global.GARBETRO.My.Resources.Resources.Refresh
        Me.AggiornaTabelleToolStripMenuItem.Name = "AggiornaTabelleToolStripMenuItem"
        Me.AggiornaTabelleToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.AggiornaTabelleToolStripMenuItem.Text = "Aggiorna tabelle"
        '
        'SpostaNominativiToolStripMenuItem
        '
        Me.SpostaNominativiToolStripMenuItem.Enabled = False
        Me.SpostaNominativiToolStripMenuItem.Image = Global.GARBETRO.My.Resources.Resources.move_copy_icon
        Me.SpostaNominativiToolStripMenuItem.Name = "SpostaNominativiToolStripMenuItem"
        Me.SpostaNominativiToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.SpostaNominativiToolStripMenuItem.Text = "Passaggio ad altra Azienda"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InfoToolStripMenuItem, Me.mnuFaq})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(24, 20)
        Me.ToolStripMenuItem2.Text = "?"
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.Image = Global.GARBETRO.My.Resources.Resources.info
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.InfoToolStripMenuItem.Text = "Info GARBETRO"
        '
        'mnuFaq
        '
        Me.mnuFaq.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFaq0, Me.mnuFaq1, Me.mnuFaq2, Me.mnuFaq3, Me.mnuFaq4, Me.mnuFaq5})
        Me.mnuFaq.Image = Global.GARBETRO.My.Resources.Resources.faq
        Me.mnuFaq.Name = "mnuFaq"
        Me.mnuFaq.Size = New System.Drawing.Size(215, 22)
        Me.mnuFaq.Text = "Le domamde più frequenti"
        '
        'mnuFaq0
        '
        Me.mnuFaq0.Name = "mnuFaq0"
        Me.mnuFaq0.Size = New System.Drawing.Size(223, 22)
        Me.mnuFaq0.Text = "Registro Dati"
        '
        'mnuFaq1
        '
        Me.mnuFaq1.Name = "mnuFaq1"
        Me.mnuFaq1.Size = New System.Drawing.Size(223, 22)
        Me.mnuFaq1.Text = "Installazione"
        '
        'mnuFaq2
        '
        Me.mnuFaq2.Name = "mnuFaq2"
        Me.mnuFaq2.Size = New System.Drawing.Size(223, 22)
        Me.mnuFaq2.Text = "Finestra principale"
        '
        'mnuFaq3
        '
        Me.mnuFaq3.Name = "mnuFaq3"
        Me.mnuFaq3.Size = New System.Drawing.Size(223, 22)
        Me.mnuFaq3.Text = "Elenco Infermieri"
        '
        'mnuFaq4
        '
        Me.mnuFaq4.Name = "mnuFaq4"
        Me.mnuFaq4.Size = New System.Drawing.Size(223, 22)
        Me.mnuFaq4.Text = "Compensi"
        '
        'mnuFaq5
        '
        Me.mnuFaq5.Name = "mnuFaq5"
        Me.mnuFaq5.Size = New System.Drawing.Size(223, 22)
        Me.mnuFaq5.Text = "Trasmissione della denuncia"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 448)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1030, 23)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(300, 18)
        Me.ToolStripStatusLabel1.Text = " Pronto"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(200, 17)
        Me.ToolStripProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ToolStripProgressBar1.Visible = False
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel2.ForeColor = System.Drawing.Color.Blue
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(700, 18)
        Me.ToolStripStatusLabel2.Text = "PRIREDOR - Cassa Esempio"
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmMDI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1030, 471)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.menuMDI)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.menuMDI
        Me.MaximizeBox = False
        Me.Name = "frmMDI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GARBETRO"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.menuMDI.ResumeLayout(False)
        Me.menuMDI.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents menuMDI As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelezionaRegistroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElencoAziendeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EsciToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents UtilityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RicalcoloConToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RipristinaArchivioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFaq As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AggiornaTabelleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFaq1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFaq3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFaq4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFaq5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InviaSegnalazioniToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpostaNominativiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFaq0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFaq2 As System.Windows.Forms.ToolStripMenuItem

End Class
