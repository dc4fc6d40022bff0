<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPeriodo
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
        Me.cmdChiudi = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmd12 = New System.Windows.Forms.Button()
        Me.cmd11 = New System.Windows.Forms.Button()
        Me.cmd10 = New System.Windows.Forms.Button()
        Me.cmd9 = New System.Windows.Forms.Button()
        Me.cmd8 = New System.Windows.Forms.Button()
        Me.cmd7 = New System.Windows.Forms.Button()
        Me.cmd6 = New System.Windows.Forms.Button()
        Me.cmd5 = New System.Windows.Forms.Button()
        Me.cmd4 = New System.Windows.Forms.Button()
        Me.cmd3 = New System.Windows.Forms.Button()
        Me.cmd2 = New System.Windows.Forms.Button()
        Me.cmd1 = New System.Windows.Forms.Button()
        Me.cmdAnnoSx = New System.Windows.Forms.Button()
        Me.lblAnno = New System.Windows.Forms.Label()
        Me.cmdAnnoDx = New System.Windows.Forms.Button()
        Me.cmdNuova = New System.Windows.Forms.Button()
        Me.cmdApri = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Image = My.Resources.Resources.v_ico_exit
        Me.cmdChiudi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdChiudi.Location = New System.Drawing.Point(257, 190)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(114, 38)
        Me.cmdChiudi.TabIndex = 48
        Me.cmdChiudi.Text = "Chiudi"
        Me.cmdChiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdChiudi.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmd12)
        Me.GroupBox1.Controls.Add(Me.cmd11)
        Me.GroupBox1.Controls.Add(Me.cmd10)
        Me.GroupBox1.Controls.Add(Me.cmd9)
        Me.GroupBox1.Controls.Add(Me.cmd8)
        Me.GroupBox1.Controls.Add(Me.cmd7)
        Me.GroupBox1.Controls.Add(Me.cmd6)
        Me.GroupBox1.Controls.Add(Me.cmd5)
        Me.GroupBox1.Controls.Add(Me.cmd4)
        Me.GroupBox1.Controls.Add(Me.cmd3)
        Me.GroupBox1.Controls.Add(Me.cmd2)
        Me.GroupBox1.Controls.Add(Me.cmd1)
        Me.GroupBox1.Location = New System.Drawing.Point(96, 21)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(191, 121)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        '
        'cmd12
        '
        Me.cmd12.Location = New System.Drawing.Point(150, 83)
        Me.cmd12.Name = "cmd12"
        Me.cmd12.Size = New System.Drawing.Size(32, 28)
        Me.cmd12.TabIndex = 72
        Me.cmd12.Text = "12"
        Me.cmd12.UseVisualStyleBackColor = True
        '
        'cmd11
        '
        Me.cmd11.Location = New System.Drawing.Point(103, 83)
        Me.cmd11.Name = "cmd11"
        Me.cmd11.Size = New System.Drawing.Size(32, 28)
        Me.cmd11.TabIndex = 71
        Me.cmd11.Text = "11"
        Me.cmd11.UseVisualStyleBackColor = True
        '
        'cmd10
        '
        Me.cmd10.Location = New System.Drawing.Point(56, 83)
        Me.cmd10.Name = "cmd10"
        Me.cmd10.Size = New System.Drawing.Size(32, 28)
        Me.cmd10.TabIndex = 70
        Me.cmd10.Text = "10"
        Me.cmd10.UseVisualStyleBackColor = True
        '
        'cmd9
        '
        Me.cmd9.Location = New System.Drawing.Point(9, 83)
        Me.cmd9.Name = "cmd9"
        Me.cmd9.Size = New System.Drawing.Size(32, 28)
        Me.cmd9.TabIndex = 69
        Me.cmd9.Text = "9"
        Me.cmd9.UseVisualStyleBackColor = True
        '
        'cmd8
        '
        Me.cmd8.Location = New System.Drawing.Point(150, 49)
        Me.cmd8.Name = "cmd8"
        Me.cmd8.Size = New System.Drawing.Size(32, 28)
        Me.cmd8.TabIndex = 68
        Me.cmd8.Text = "8"
        Me.cmd8.UseVisualStyleBackColor = True
        '
        'cmd7
        '
        Me.cmd7.Location = New System.Drawing.Point(103, 49)
        Me.cmd7.Name = "cmd7"
        Me.cmd7.Size = New System.Drawing.Size(32, 28)
        Me.cmd7.TabIndex = 67
        Me.cmd7.Text = "7"
        Me.cmd7.UseVisualStyleBackColor = True
        '
        'cmd6
        '
        Me.cmd6.Location = New System.Drawing.Point(56, 49)
        Me.cmd6.Name = "cmd6"
        Me.cmd6.Size = New System.Drawing.Size(32, 28)
        Me.cmd6.TabIndex = 66
        Me.cmd6.Text = "6"
        Me.cmd6.UseVisualStyleBackColor = True
        '
        'cmd5
        '
        Me.cmd5.Location = New System.Drawing.Point(9, 49)
        Me.cmd5.Name = "cmd5"
        Me.cmd5.Size = New System.Drawing.Size(32, 28)
        Me.cmd5.TabIndex = 65
        Me.cmd5.Text = "5"
        Me.cmd5.UseVisualStyleBackColor = True
        '
        'cmd4
        '
        Me.cmd4.Location = New System.Drawing.Point(150, 15)
        Me.cmd4.Name = "cmd4"
        Me.cmd4.Size = New System.Drawing.Size(32, 28)
        Me.cmd4.TabIndex = 64
        Me.cmd4.Text = "4"
        Me.cmd4.UseVisualStyleBackColor = True
        '
        'cmd3
        '
        Me.cmd3.Location = New System.Drawing.Point(103, 15)
        Me.cmd3.Name = "cmd3"
        Me.cmd3.Size = New System.Drawing.Size(32, 28)
        Me.cmd3.TabIndex = 63
        Me.cmd3.Text = "3"
        Me.cmd3.UseVisualStyleBackColor = True
        '
        'cmd2
        '
        Me.cmd2.Location = New System.Drawing.Point(56, 15)
        Me.cmd2.Name = "cmd2"
        Me.cmd2.Size = New System.Drawing.Size(32, 28)
        Me.cmd2.TabIndex = 62
        Me.cmd2.Text = "2"
        Me.cmd2.UseVisualStyleBackColor = True
        '
        'cmd1
        '
        Me.cmd1.Location = New System.Drawing.Point(9, 15)
        Me.cmd1.Name = "cmd1"
        Me.cmd1.Size = New System.Drawing.Size(32, 28)
        Me.cmd1.TabIndex = 61
        Me.cmd1.Text = "1"
        Me.cmd1.UseVisualStyleBackColor = True
        '
        'cmdAnnoSx
        '
        Me.cmdAnnoSx.Location = New System.Drawing.Point(105, 148)
        Me.cmdAnnoSx.Name = "cmdAnnoSx"
        Me.cmdAnnoSx.Size = New System.Drawing.Size(32, 23)
        Me.cmdAnnoSx.TabIndex = 73
        Me.cmdAnnoSx.Tag = ""
        Me.cmdAnnoSx.Text = "<"
        Me.cmdAnnoSx.UseVisualStyleBackColor = True
        '
        'lblAnno
        '
        Me.lblAnno.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAnno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnno.ForeColor = System.Drawing.Color.Blue
        Me.lblAnno.Location = New System.Drawing.Point(143, 148)
        Me.lblAnno.Name = "lblAnno"
        Me.lblAnno.Size = New System.Drawing.Size(97, 23)
        Me.lblAnno.TabIndex = 75
        Me.lblAnno.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdAnnoDx
        '
        Me.cmdAnnoDx.Location = New System.Drawing.Point(246, 148)
        Me.cmdAnnoDx.Name = "cmdAnnoDx"
        Me.cmdAnnoDx.Size = New System.Drawing.Size(32, 23)
        Me.cmdAnnoDx.TabIndex = 74
        Me.cmdAnnoDx.Text = ">"
        Me.cmdAnnoDx.UseVisualStyleBackColor = True
        '
        'cmdNuova
        '
        Me.cmdNuova.Image = My.Resources.Resources.nuovo_ico
        Me.cmdNuova.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdNuova.Location = New System.Drawing.Point(136, 190)
        Me.cmdNuova.Name = "cmdNuova"
        Me.cmdNuova.Size = New System.Drawing.Size(114, 38)
        Me.cmdNuova.TabIndex = 47
        Me.cmdNuova.Text = "Crea mese succ."
        Me.cmdNuova.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdNuova.UseVisualStyleBackColor = True
        '
        'cmdApri
        '
        Me.cmdApri.Image = My.Resources.Resources.OPENFOLD
        Me.cmdApri.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdApri.Location = New System.Drawing.Point(16, 190)
        Me.cmdApri.Name = "cmdApri"
        Me.cmdApri.Size = New System.Drawing.Size(114, 38)
        Me.cmdApri.TabIndex = 46
        Me.cmdApri.Text = "Apri"
        Me.cmdApri.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdApri.UseVisualStyleBackColor = True
        '
        'frmPeriodo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 243)
        Me.Controls.Add(Me.lblAnno)
        Me.Controls.Add(Me.cmdAnnoDx)
        Me.Controls.Add(Me.cmdAnnoSx)
        Me.Controls.Add(Me.cmdChiudi)
        Me.Controls.Add(Me.cmdNuova)
        Me.Controls.Add(Me.cmdApri)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPeriodo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selezione periodo"
        Me.GroupBox1.ResumeLayout(False)
        ' MDI child before its window exists: Mono leaves a stray window when Load sets it
        Me.MdiParent = frmMDI
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
    Friend WithEvents cmdNuova As System.Windows.Forms.Button
    Friend WithEvents cmdApri As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmd1 As System.Windows.Forms.Button
    Friend WithEvents cmd12 As System.Windows.Forms.Button
    Friend WithEvents cmd11 As System.Windows.Forms.Button
    Friend WithEvents cmd9 As System.Windows.Forms.Button
    Friend WithEvents cmd8 As System.Windows.Forms.Button
    Friend WithEvents cmd7 As System.Windows.Forms.Button
    Friend WithEvents cmd6 As System.Windows.Forms.Button
    Friend WithEvents cmd5 As System.Windows.Forms.Button
    Friend WithEvents cmd4 As System.Windows.Forms.Button
    Friend WithEvents cmd3 As System.Windows.Forms.Button
    Friend WithEvents cmd2 As System.Windows.Forms.Button
    Friend WithEvents cmd10 As System.Windows.Forms.Button
    Friend WithEvents cmdAnnoSx As System.Windows.Forms.Button
    Friend WithEvents lblAnno As System.Windows.Forms.Label
    Friend WithEvents cmdAnnoDx As System.Windows.Forms.Button
End Class
