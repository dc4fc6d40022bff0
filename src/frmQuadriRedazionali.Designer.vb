<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuadriRedazionali
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuadriRedazionali))
        Me.trvDipendenti = New System.Windows.Forms.TreeView()
        Me.imgQuadri = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdCerca = New System.Windows.Forms.Button()
        Me.txtNominativo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdAnagrafica = New System.Windows.Forms.Button()
        Me.cmdChiudi = New System.Windows.Forms.Button()
        Me.cmdRetribuzioni = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkSoloAttivi = New System.Windows.Forms.CheckBox()
        Me.chkRetribuzioni = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'trvDipendenti
        '
        Me.trvDipendenti.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trvDipendenti.FullRowSelect = True
        Me.trvDipendenti.HideSelection = False
        Me.trvDipendenti.ImageIndex = 0
        Me.trvDipendenti.ImageList = Me.imgQuadri
        Me.trvDipendenti.Location = New System.Drawing.Point(12, 12)
        Me.trvDipendenti.Name = "trvDipendenti"
        Me.trvDipendenti.SelectedImageIndex = 0
        Me.trvDipendenti.Size = New System.Drawing.Size(750, 280)
        Me.trvDipendenti.TabIndex = 0
        '
        'imgQuadri
        '
        Me.imgQuadri.ImageStream = CType(resources.GetObject("imgQuadri.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgQuadri.TransparentColor = System.Drawing.Color.Transparent
        Me.imgQuadri.Images.SetKeyName(0, "omino_blu.png")
        Me.imgQuadri.Images.SetKeyName(1, "omino_rosso.png")
        Me.imgQuadri.Images.SetKeyName(2, "eventi.gif")
        Me.imgQuadri.Images.SetKeyName(3, "select.png")
        Me.imgQuadri.Images.SetKeyName(4, "money.png")
        Me.imgQuadri.Images.SetKeyName(5, "retr.png")
        Me.imgQuadri.Images.SetKeyName(6, "iconEuro.gif")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdCerca)
        Me.GroupBox1.Controls.Add(Me.txtNominativo)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 298)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(446, 89)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ricerca"
        '
        'cmdCerca
        '
        Me.cmdCerca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCerca.Image = My.Resources.Resources.search_icon
        Me.cmdCerca.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdCerca.Location = New System.Drawing.Point(372, 28)
        Me.cmdCerca.Name = "cmdCerca"
        Me.cmdCerca.Size = New System.Drawing.Size(53, 38)
        Me.cmdCerca.TabIndex = 5
        Me.cmdCerca.Text = "Cerca"
        Me.cmdCerca.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdCerca.UseVisualStyleBackColor = True
        '
        'txtNominativo
        '
        Me.txtNominativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNominativo.Location = New System.Drawing.Point(98, 37)
        Me.txtNominativo.Name = "txtNominativo"
        Me.txtNominativo.Size = New System.Drawing.Size(257, 20)
        Me.txtNominativo.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nominativo"
        '
        'cmdAnagrafica
        '
        Me.cmdAnagrafica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnagrafica.Image = My.Resources.Resources.formViewIcon
        Me.cmdAnagrafica.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdAnagrafica.Location = New System.Drawing.Point(107, 405)
        Me.cmdAnagrafica.Name = "cmdAnagrafica"
        Me.cmdAnagrafica.Size = New System.Drawing.Size(113, 38)
        Me.cmdAnagrafica.TabIndex = 6
        Me.cmdAnagrafica.Text = "Anagrafica"
        Me.cmdAnagrafica.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdAnagrafica.UseVisualStyleBackColor = True
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChiudi.Image = My.Resources.Resources.v_ico_exit
        Me.cmdChiudi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdChiudi.Location = New System.Drawing.Point(583, 405)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(113, 38)
        Me.cmdChiudi.TabIndex = 9
        Me.cmdChiudi.Text = "Chiudi"
        Me.cmdChiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdChiudi.UseVisualStyleBackColor = True
        '
        'cmdRetribuzioni
        '
        Me.cmdRetribuzioni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRetribuzioni.Image = My.Resources.Resources.iconEuro
        Me.cmdRetribuzioni.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdRetribuzioni.Location = New System.Drawing.Point(345, 405)
        Me.cmdRetribuzioni.Name = "cmdRetribuzioni"
        Me.cmdRetribuzioni.Size = New System.Drawing.Size(113, 38)
        Me.cmdRetribuzioni.TabIndex = 7
        Me.cmdRetribuzioni.Text = "Compensi"
        Me.cmdRetribuzioni.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdRetribuzioni.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkRetribuzioni)
        Me.GroupBox3.Controls.Add(Me.chkSoloAttivi)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(555, 298)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(119, 89)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Visualizza"
        '
        'chkSoloAttivi
        '
        Me.chkSoloAttivi.AutoSize = True
        Me.chkSoloAttivi.Checked = True
        Me.chkSoloAttivi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSoloAttivi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSoloAttivi.Location = New System.Drawing.Point(18, 28)
        Me.chkSoloAttivi.Name = "chkSoloAttivi"
        Me.chkSoloAttivi.Size = New System.Drawing.Size(73, 17)
        Me.chkSoloAttivi.TabIndex = 3
        Me.chkSoloAttivi.Text = "Solo Attivi"
        Me.chkSoloAttivi.UseVisualStyleBackColor = True
        '
        'chkRetribuzioni
        '
        Me.chkRetribuzioni.AutoSize = True
        Me.chkRetribuzioni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRetribuzioni.Location = New System.Drawing.Point(18, 51)
        Me.chkRetribuzioni.Name = "chkRetribuzioni"
        Me.chkRetribuzioni.Size = New System.Drawing.Size(72, 17)
        Me.chkRetribuzioni.TabIndex = 4
        Me.chkRetribuzioni.Text = "Compensi"
        Me.chkRetribuzioni.UseVisualStyleBackColor = True
        '
        'frmQuadriRedazionali
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(774, 455)
        Me.Controls.Add(Me.cmdChiudi)
        Me.Controls.Add(Me.cmdRetribuzioni)
        Me.Controls.Add(Me.cmdAnagrafica)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.trvDipendenti)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmQuadriRedazionali"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Elenco Infermieri"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        ' MDI child before its window exists: Mono leaves a stray window when Load sets it
        Me.MdiParent = frmMDI
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents trvDipendenti As System.Windows.Forms.TreeView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtNominativo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCerca As System.Windows.Forms.Button
    Friend WithEvents cmdAnagrafica As System.Windows.Forms.Button
    Friend WithEvents cmdRetribuzioni As System.Windows.Forms.Button
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
    Friend WithEvents imgQuadri As System.Windows.Forms.ImageList
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkRetribuzioni As System.Windows.Forms.CheckBox
    Friend WithEvents chkSoloAttivi As System.Windows.Forms.CheckBox
End Class
