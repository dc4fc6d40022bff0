<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStampe
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.WBAnteprima = New System.Windows.Forms.WebBrowser
        Me.opbStampa1 = New System.Windows.Forms.RadioButton
        Me.opbStampa2 = New System.Windows.Forms.RadioButton
        Me.opbStampa3 = New System.Windows.Forms.RadioButton
        Me.FRAoption = New System.Windows.Forms.GroupBox
        Me.opbStampa4 = New System.Windows.Forms.RadioButton
        Me.cmdChiudi = New System.Windows.Forms.Button
        Me.cmdStampa = New System.Windows.Forms.Button
        Me.chkPDF = New System.Windows.Forms.CheckBox
        Me.FRAoption.SuspendLayout()
        Me.SuspendLayout()
        '
        'WBAnteprima
        '
        Me.WBAnteprima.Location = New System.Drawing.Point(12, 78)
        Me.WBAnteprima.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WBAnteprima.Name = "WBAnteprima"
        Me.WBAnteprima.Size = New System.Drawing.Size(1010, 584)
        Me.WBAnteprima.TabIndex = 0
        '
        'opbStampa1
        '
        Me.opbStampa1.AutoSize = True
        Me.opbStampa1.Checked = True
        Me.opbStampa1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opbStampa1.Location = New System.Drawing.Point(15, 25)
        Me.opbStampa1.Name = "opbStampa1"
        Me.opbStampa1.Size = New System.Drawing.Size(90, 17)
        Me.opbStampa1.TabIndex = 0
        Me.opbStampa1.TabStop = True
        Me.opbStampa1.Text = "RadioButton1"
        Me.opbStampa1.UseVisualStyleBackColor = True
        '
        'opbStampa2
        '
        Me.opbStampa2.AutoSize = True
        Me.opbStampa2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opbStampa2.Location = New System.Drawing.Point(159, 25)
        Me.opbStampa2.Name = "opbStampa2"
        Me.opbStampa2.Size = New System.Drawing.Size(90, 17)
        Me.opbStampa2.TabIndex = 1
        Me.opbStampa2.Text = "RadioButton1"
        Me.opbStampa2.UseVisualStyleBackColor = True
        '
        'opbStampa3
        '
        Me.opbStampa3.AutoSize = True
        Me.opbStampa3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opbStampa3.Location = New System.Drawing.Point(303, 25)
        Me.opbStampa3.Name = "opbStampa3"
        Me.opbStampa3.Size = New System.Drawing.Size(90, 17)
        Me.opbStampa3.TabIndex = 2
        Me.opbStampa3.Text = "RadioButton1"
        Me.opbStampa3.UseVisualStyleBackColor = True
        '
        'FRAoption
        '
        Me.FRAoption.Controls.Add(Me.opbStampa4)
        Me.FRAoption.Controls.Add(Me.opbStampa3)
        Me.FRAoption.Controls.Add(Me.opbStampa2)
        Me.FRAoption.Controls.Add(Me.opbStampa1)
        Me.FRAoption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FRAoption.Location = New System.Drawing.Point(15, 12)
        Me.FRAoption.Name = "FRAoption"
        Me.FRAoption.Size = New System.Drawing.Size(1007, 60)
        Me.FRAoption.TabIndex = 75
        Me.FRAoption.TabStop = False
        '
        'opbStampa4
        '
        Me.opbStampa4.AutoSize = True
        Me.opbStampa4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opbStampa4.Location = New System.Drawing.Point(437, 25)
        Me.opbStampa4.Name = "opbStampa4"
        Me.opbStampa4.Size = New System.Drawing.Size(90, 17)
        Me.opbStampa4.TabIndex = 3
        Me.opbStampa4.TabStop = True
        Me.opbStampa4.Text = "RadioButton1"
        Me.opbStampa4.UseVisualStyleBackColor = True
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Image = My.Resources.Resources.v_ico_exit
        Me.cmdChiudi.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdChiudi.Location = New System.Drawing.Point(593, 685)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(114, 38)
        Me.cmdChiudi.TabIndex = 74
        Me.cmdChiudi.Text = "Chiudi"
        Me.cmdChiudi.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdChiudi.UseVisualStyleBackColor = True
        '
        'cmdStampa
        '
        Me.cmdStampa.Image = My.Resources.Resources.print_icon
        Me.cmdStampa.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdStampa.Location = New System.Drawing.Point(407, 685)
        Me.cmdStampa.Name = "cmdStampa"
        Me.cmdStampa.Size = New System.Drawing.Size(114, 38)
        Me.cmdStampa.TabIndex = 73
        Me.cmdStampa.Text = "Stampa"
        Me.cmdStampa.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdStampa.UseVisualStyleBackColor = True
        '
        'chkPDF
        '
        Me.chkPDF.AutoSize = True
        Me.chkPDF.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPDF.Location = New System.Drawing.Point(305, 696)
        Me.chkPDF.Name = "chkPDF"
        Me.chkPDF.Size = New System.Drawing.Size(85, 17)
        Me.chkPDF.TabIndex = 77
        Me.chkPDF.Text = "Genera PDF"
        Me.chkPDF.UseVisualStyleBackColor = True
        '
        'frmStampe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1028, 735)
        Me.Controls.Add(Me.chkPDF)
        Me.Controls.Add(Me.FRAoption)
        Me.Controls.Add(Me.cmdChiudi)
        Me.Controls.Add(Me.cmdStampa)
        Me.Controls.Add(Me.WBAnteprima)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStampe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Stampe"
        Me.FRAoption.ResumeLayout(False)
        Me.FRAoption.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WBAnteprima As System.Windows.Forms.WebBrowser
    Friend WithEvents cmdStampa As System.Windows.Forms.Button
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
    Friend WithEvents opbStampa1 As System.Windows.Forms.RadioButton
    Friend WithEvents opbStampa2 As System.Windows.Forms.RadioButton
    Friend WithEvents opbStampa3 As System.Windows.Forms.RadioButton
    Friend WithEvents FRAoption As System.Windows.Forms.GroupBox
    Friend WithEvents chkPDF As System.Windows.Forms.CheckBox
    Friend WithEvents opbStampa4 As System.Windows.Forms.RadioButton
End Class
