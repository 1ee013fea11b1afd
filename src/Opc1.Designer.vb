Imports System.Data.OleDb
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Opc1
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
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.lvCampos = New System.Windows.Forms.ListView()
        Me.gb1 = New System.Windows.Forms.GroupBox()
        Me.chksair = New System.Windows.Forms.CheckBox()
        Me.chkLogon = New System.Windows.Forms.CheckBox()
        Me.chkRemocao = New System.Windows.Forms.CheckBox()
        Me.chkAlteracao = New System.Windows.Forms.CheckBox()
        Me.chkDicas = New System.Windows.Forms.CheckBox()
        Me.chkAlertaAniversario = New System.Windows.Forms.CheckBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.lblVoz = New System.Windows.Forms.Label()
        Me.cmbVoz = New System.Windows.Forms.ComboBox()
        Me.gb1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(10, 9)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(262, 13)
        Me.lbl1.TabIndex = 0
        Me.lbl1.Text = "Selecione os campos a serem exibidos nos formulários"
        '
        'lvCampos
        '
        Me.lvCampos.AccessibleName = "Lista de campos opcionais a serem exibidos nos formulários"
        Me.lvCampos.CheckBoxes = True
        Me.lvCampos.FullRowSelect = True
        Me.lvCampos.GridLines = True
        Me.lvCampos.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvCampos.Location = New System.Drawing.Point(13, 39)
        Me.lvCampos.Name = "lvCampos"
        Me.lvCampos.ShowItemToolTips = True
        Me.lvCampos.Size = New System.Drawing.Size(259, 97)
        Me.lvCampos.TabIndex = 1
        Me.lvCampos.UseCompatibleStateImageBehavior = False
        Me.lvCampos.View = System.Windows.Forms.View.Details
        '
        'gb1
        '
        Me.gb1.Controls.Add(Me.chksair)
        Me.gb1.Controls.Add(Me.chkLogon)
        Me.gb1.Controls.Add(Me.chkRemocao)
        Me.gb1.Controls.Add(Me.chkAlteracao)
        Me.gb1.Controls.Add(Me.chkDicas)
        Me.gb1.Controls.Add(Me.chkAlertaAniversario)
        Me.gb1.Location = New System.Drawing.Point(13, 163)
        Me.gb1.Name = "gb1"
        Me.gb1.Size = New System.Drawing.Size(259, 170)
        Me.gb1.TabIndex = 2
        Me.gb1.TabStop = False
        Me.gb1.Text = "Marque as opções desejadas"
        '
        'chksair
        '
        Me.chksair.AutoSize = True
        Me.chksair.Location = New System.Drawing.Point(0, 143)
        Me.chksair.Name = "chksair"
        Me.chksair.Size = New System.Drawing.Size(119, 17)
        Me.chksair.TabIndex = 5
        Me.chksair.Text = "Confirmação ao sair"
        Me.chksair.UseVisualStyleBackColor = True
        '
        'chkLogon
        '
        Me.chkLogon.AutoSize = True
        Me.chkLogon.Location = New System.Drawing.Point(3, 120)
        Me.chkLogon.Name = "chkLogon"
        Me.chkLogon.Size = New System.Drawing.Size(126, 17)
        Me.chkLogon.TabIndex = 4
        Me.chkLogon.Text = "Exibir janela de logon"
        Me.chkLogon.UseVisualStyleBackColor = True
        '
        'chkRemocao
        '
        Me.chkRemocao.AutoSize = True
        Me.chkRemocao.Location = New System.Drawing.Point(3, 97)
        Me.chkRemocao.Name = "chkRemocao"
        Me.chkRemocao.Size = New System.Drawing.Size(195, 17)
        Me.chkRemocao.TabIndex = 3
        Me.chkRemocao.Text = "Confirmação ao remover um registro"
        Me.chkRemocao.UseVisualStyleBackColor = True
        '
        'chkAlteracao
        '
        Me.chkAlteracao.AutoSize = True
        Me.chkAlteracao.Location = New System.Drawing.Point(3, 74)
        Me.chkAlteracao.Name = "chkAlteracao"
        Me.chkAlteracao.Size = New System.Drawing.Size(186, 17)
        Me.chkAlteracao.TabIndex = 2
        Me.chkAlteracao.Text = "Confirmação ao alterar um registro"
        Me.chkAlteracao.UseVisualStyleBackColor = True
        '
        'chkDicas
        '
        Me.chkDicas.AutoSize = True
        Me.chkDicas.Location = New System.Drawing.Point(6, 51)
        Me.chkDicas.Name = "chkDicas"
        Me.chkDicas.Size = New System.Drawing.Size(128, 17)
        Me.chkDicas.TabIndex = 1
        Me.chkDicas.Text = "Exibir balões de dicas"
        Me.chkDicas.UseVisualStyleBackColor = True
        '
        'chkAlertaAniversario
        '
        Me.chkAlertaAniversario.AutoSize = True
        Me.chkAlertaAniversario.Location = New System.Drawing.Point(6, 28)
        Me.chkAlertaAniversario.Name = "chkAlertaAniversario"
        Me.chkAlertaAniversario.Size = New System.Drawing.Size(183, 17)
        Me.chkAlertaAniversario.TabIndex = 0
        Me.chkAlertaAniversario.Text = "Verificar aniversariantes ao iniciar"
        Me.chkAlertaAniversario.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(31, 357)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(169, 357)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.TabIndex = 6
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'lblVoz
        '
        Me.lblVoz.AutoSize = True
        Me.lblVoz.Location = New System.Drawing.Point(13, 340)
        Me.lblVoz.Name = "lblVoz"
        Me.lblVoz.Size = New System.Drawing.Size(95, 13)
        Me.lblVoz.TabIndex = 3
        Me.lblVoz.Text = "Voz para números:"
        '
        'cmbVoz
        '
        Me.cmbVoz.FormattingEnabled = True
        Me.cmbVoz.Location = New System.Drawing.Point(185, 340)
        Me.cmbVoz.Name = "cmbVoz"
        Me.cmbVoz.Size = New System.Drawing.Size(140, 21)
        Me.cmbVoz.TabIndex = 4
        '
        'Opc1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(359, 396)
        Me.Controls.Add(Me.cmbVoz)
        Me.Controls.Add(Me.lblVoz)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.gb1)
        Me.Controls.Add(Me.lvCampos)
        Me.Controls.Add(Me.lbl1)
        Me.Name = "Opc1"
        Me.Text = "Opções"
        Me.gb1.ResumeLayout(False)
        Me.gb1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lvCampos As System.Windows.Forms.ListView
    Friend WithEvents gb1 As System.Windows.Forms.GroupBox
    Friend WithEvents chksair As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogon As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemocao As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlteracao As System.Windows.Forms.CheckBox
    Friend WithEvents chkDicas As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlertaAniversario As System.Windows.Forms.CheckBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents lblVoz As System.Windows.Forms.Label
    Friend WithEvents cmbVoz As System.Windows.Forms.ComboBox
End Class
