<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmail
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonADJUNTAR = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxCONTRASEÑA = New System.Windows.Forms.TextBox()
        Me.TextBoxORIGEN = New System.Windows.Forms.TextBox()
        Me.ButtonENVIAR = New System.Windows.Forms.Button()
        Me.TextBoxCUERPO = New System.Windows.Forms.TextBox()
        Me.TextBoxASUNTO = New System.Windows.Forms.TextBox()
        Me.TextBoxDESTINO = New System.Windows.Forms.TextBox()
        Me.TextBoxARCHIVO = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ButtonADJUNTAR
        '
        Me.ButtonADJUNTAR.BackColor = System.Drawing.Color.Transparent
        Me.ButtonADJUNTAR.ForeColor = System.Drawing.Color.Black
        Me.ButtonADJUNTAR.Location = New System.Drawing.Point(82, 436)
        Me.ButtonADJUNTAR.Name = "ButtonADJUNTAR"
        Me.ButtonADJUNTAR.Size = New System.Drawing.Size(140, 40)
        Me.ButtonADJUNTAR.TabIndex = 36
        Me.ButtonADJUNTAR.Text = "ADJUNTAR ARCHIVO"
        Me.ButtonADJUNTAR.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 116)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 35
        Me.Label4.Text = "MENSAJE:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "ASUNTO:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "PARA: "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(42, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "DE: "
        '
        'TextBoxCONTRASEÑA
        '
        Me.TextBoxCONTRASEÑA.Enabled = False
        Me.TextBoxCONTRASEÑA.Location = New System.Drawing.Point(456, 27)
        Me.TextBoxCONTRASEÑA.Name = "TextBoxCONTRASEÑA"
        Me.TextBoxCONTRASEÑA.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxCONTRASEÑA.Size = New System.Drawing.Size(164, 20)
        Me.TextBoxCONTRASEÑA.TabIndex = 31
        Me.TextBoxCONTRASEÑA.Text = "CONTRASEÑA"
        '
        'TextBoxORIGEN
        '
        Me.TextBoxORIGEN.Enabled = False
        Me.TextBoxORIGEN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxORIGEN.Location = New System.Drawing.Point(76, 27)
        Me.TextBoxORIGEN.Name = "TextBoxORIGEN"
        Me.TextBoxORIGEN.Size = New System.Drawing.Size(374, 20)
        Me.TextBoxORIGEN.TabIndex = 26
        '
        'ButtonENVIAR
        '
        Me.ButtonENVIAR.BackColor = System.Drawing.Color.Transparent
        Me.ButtonENVIAR.ForeColor = System.Drawing.Color.Black
        Me.ButtonENVIAR.Location = New System.Drawing.Point(486, 480)
        Me.ButtonENVIAR.Name = "ButtonENVIAR"
        Me.ButtonENVIAR.Size = New System.Drawing.Size(140, 40)
        Me.ButtonENVIAR.TabIndex = 30
        Me.ButtonENVIAR.Text = "ENVIAR"
        Me.ButtonENVIAR.UseVisualStyleBackColor = False
        '
        'TextBoxCUERPO
        '
        Me.TextBoxCUERPO.Location = New System.Drawing.Point(76, 113)
        Me.TextBoxCUERPO.Multiline = True
        Me.TextBoxCUERPO.Name = "TextBoxCUERPO"
        Me.TextBoxCUERPO.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxCUERPO.Size = New System.Drawing.Size(544, 326)
        Me.TextBoxCUERPO.TabIndex = 29
        '
        'TextBoxASUNTO
        '
        Me.TextBoxASUNTO.Location = New System.Drawing.Point(76, 81)
        Me.TextBoxASUNTO.Name = "TextBoxASUNTO"
        Me.TextBoxASUNTO.Size = New System.Drawing.Size(544, 20)
        Me.TextBoxASUNTO.TabIndex = 28
        '
        'TextBoxDESTINO
        '
        Me.TextBoxDESTINO.Location = New System.Drawing.Point(76, 55)
        Me.TextBoxDESTINO.Name = "TextBoxDESTINO"
        Me.TextBoxDESTINO.Size = New System.Drawing.Size(544, 20)
        Me.TextBoxDESTINO.TabIndex = 27
        Me.TextBoxDESTINO.Text = "DESTINATARIO@DOMINIO.COM"
        '
        'TextBoxARCHIVO
        '
        Me.TextBoxARCHIVO.Location = New System.Drawing.Point(228, 447)
        Me.TextBoxARCHIVO.Name = "TextBoxARCHIVO"
        Me.TextBoxARCHIVO.Size = New System.Drawing.Size(398, 20)
        Me.TextBoxARCHIVO.TabIndex = 37
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(453, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "CONTRASEÑA: "
        '
        'frmEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(638, 539)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ButtonADJUNTAR)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxCONTRASEÑA)
        Me.Controls.Add(Me.TextBoxORIGEN)
        Me.Controls.Add(Me.ButtonENVIAR)
        Me.Controls.Add(Me.TextBoxCUERPO)
        Me.Controls.Add(Me.TextBoxASUNTO)
        Me.Controls.Add(Me.TextBoxDESTINO)
        Me.Controls.Add(Me.TextBoxARCHIVO)
        Me.Name = "frmEmail"
        Me.Text = "Enviar Mail"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonADJUNTAR As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCONTRASEÑA As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxORIGEN As System.Windows.Forms.TextBox
    Friend WithEvents ButtonENVIAR As System.Windows.Forms.Button
    Friend WithEvents TextBoxCUERPO As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxASUNTO As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxDESTINO As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxARCHIVO As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
