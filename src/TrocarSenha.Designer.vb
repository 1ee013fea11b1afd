<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrocarSenha
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblAtual = New System.Windows.Forms.Label
        Me.txtAtual = New System.Windows.Forms.TextBox
        Me.lblNova = New System.Windows.Forms.Label
        Me.txtNova = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancelar = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblAtual
        '
        Me.lblAtual.AutoSize = True
        Me.lblAtual.Location = New System.Drawing.Point(14, 19)
        Me.lblAtual.Name = "lblAtual"
        Me.lblAtual.Size = New System.Drawing.Size(64, 13)
        Me.lblAtual.TabIndex = 0
        Me.lblAtual.Text = "Senha &atual"
        '
        'txtAtual
        '
        Me.txtAtual.Location = New System.Drawing.Point(117, 12)
        Me.txtAtual.Name = "txtAtual"
        Me.txtAtual.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtAtual.Size = New System.Drawing.Size(100, 20)
        Me.txtAtual.TabIndex = 1
        '
        'lblNova
        '
        Me.lblNova.AutoSize = True
        Me.lblNova.Location = New System.Drawing.Point(14, 71)
        Me.lblNova.Name = "lblNova"
        Me.lblNova.Size = New System.Drawing.Size(65, 13)
        Me.lblNova.TabIndex = 2
        Me.lblNova.Text = "&Nova senha"
        '
        'txtNova
        '
        Me.txtNova.Location = New System.Drawing.Point(117, 68)
        Me.txtNova.Name = "txtNova"
        Me.txtNova.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtNova.Size = New System.Drawing.Size(100, 20)
        Me.txtNova.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(26, 146)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelar.Location = New System.Drawing.Point(156, 146)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.TabIndex = 5
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'TrocarSenha
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancelar
        Me.ClientSize = New System.Drawing.Size(284, 190)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtNova)
        Me.Controls.Add(Me.lblNova)
        Me.Controls.Add(Me.txtAtual)
        Me.Controls.Add(Me.lblAtual)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TrocarSenha"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Troca de senha"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAtual As System.Windows.Forms.Label
    Friend WithEvents txtAtual As System.Windows.Forms.TextBox
    Friend WithEvents lblNova As System.Windows.Forms.Label
    Friend WithEvents txtNova As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
End Class
