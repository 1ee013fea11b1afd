<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formulario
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
        Me.lbNome = New System.Windows.Forms.Label
        Me.txtNome = New System.Windows.Forms.TextBox
        Me.gbTelefone = New System.Windows.Forms.GroupBox
        Me.lbRamal = New System.Windows.Forms.Label
        Me.txtRamal = New System.Windows.Forms.TextBox
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.lbFax = New System.Windows.Forms.Label
        Me.txtTelCom = New System.Windows.Forms.TextBox
        Me.lbTelCom = New System.Windows.Forms.Label
        Me.txtTelRes = New System.Windows.Forms.TextBox
        Me.lbTelRes = New System.Windows.Forms.Label
        Me.grpCel = New System.Windows.Forms.GroupBox
        Me.cbxOp3 = New System.Windows.Forms.ComboBox
        Me.lblOp3 = New System.Windows.Forms.Label
        Me.cbxOp2 = New System.Windows.Forms.ComboBox
        Me.lblOp2 = New System.Windows.Forms.Label
        Me.cbxOp1 = New System.Windows.Forms.ComboBox
        Me.lblOP1 = New System.Windows.Forms.Label
        Me.txtCel3 = New System.Windows.Forms.TextBox
        Me.lbCel3 = New System.Windows.Forms.Label
        Me.txtCel2 = New System.Windows.Forms.TextBox
        Me.lbCel2 = New System.Windows.Forms.Label
        Me.txtCel1 = New System.Windows.Forms.TextBox
        Me.lbCel1 = New System.Windows.Forms.Label
        Me.txtEndereco = New System.Windows.Forms.TextBox
        Me.lbBairro = New System.Windows.Forms.Label
        Me.txtBairro = New System.Windows.Forms.TextBox
        Me.lbCidade = New System.Windows.Forms.Label
        Me.txtCidade = New System.Windows.Forms.TextBox
        Me.lbEmail = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.lbCEP = New System.Windows.Forms.Label
        Me.lbAniversario = New System.Windows.Forms.Label
        Me.lbObs = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancelar = New System.Windows.Forms.Button
        Me.txtCep = New System.Windows.Forms.MaskedTextBox
        Me.txtAniversario = New System.Windows.Forms.MaskedTextBox
        Me.txtObs = New System.Windows.Forms.TextBox
        Me.lbEstado = New System.Windows.Forms.Label
        Me.cbxEstado = New System.Windows.Forms.ComboBox
        Me.grpEndereco = New System.Windows.Forms.GroupBox
        Me.lbPais = New System.Windows.Forms.Label
        Me.lbEndereco = New System.Windows.Forms.Label
        Me.cbxPais = New System.Windows.Forms.ComboBox
        Me.grpRedes = New System.Windows.Forms.GroupBox
        Me.txtSkype = New System.Windows.Forms.TextBox
        Me.lbSkype = New System.Windows.Forms.Label
        Me.txtTwitter = New System.Windows.Forms.TextBox
        Me.lbTwitter = New System.Windows.Forms.Label
        Me.txtFacebook = New System.Windows.Forms.TextBox
        Me.lbFacebook = New System.Windows.Forms.Label
        Me.lbSite = New System.Windows.Forms.Label
        Me.txtSite = New System.Windows.Forms.TextBox
        Me.gbTelefone.SuspendLayout()
        Me.grpCel.SuspendLayout()
        Me.grpEndereco.SuspendLayout()
        Me.grpRedes.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbNome
        '
        Me.lbNome.AutoSize = True
        Me.lbNome.Location = New System.Drawing.Point(12, 15)
        Me.lbNome.Name = "lbNome"
        Me.lbNome.Size = New System.Drawing.Size(38, 13)
        Me.lbNome.TabIndex = 0
        Me.lbNome.Text = "&Nome:"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(56, 15)
        Me.txtNome.MaxLength = 80
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(657, 20)
        Me.txtNome.TabIndex = 1
        '
        'gbTelefone
        '
        Me.gbTelefone.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.gbTelefone.Controls.Add(Me.lbRamal)
        Me.gbTelefone.Controls.Add(Me.txtRamal)
        Me.gbTelefone.Controls.Add(Me.txtFax)
        Me.gbTelefone.Controls.Add(Me.lbFax)
        Me.gbTelefone.Controls.Add(Me.txtTelCom)
        Me.gbTelefone.Controls.Add(Me.lbTelCom)
        Me.gbTelefone.Controls.Add(Me.txtTelRes)
        Me.gbTelefone.Controls.Add(Me.lbTelRes)
        Me.gbTelefone.Location = New System.Drawing.Point(15, 50)
        Me.gbTelefone.Name = "gbTelefone"
        Me.gbTelefone.Size = New System.Drawing.Size(974, 85)
        Me.gbTelefone.TabIndex = 2
        Me.gbTelefone.TabStop = False
        Me.gbTelefone.Text = "Telefones fixos"
        '
        'lbRamal
        '
        Me.lbRamal.AutoSize = True
        Me.lbRamal.Location = New System.Drawing.Point(252, 66)
        Me.lbRamal.Name = "lbRamal"
        Me.lbRamal.Size = New System.Drawing.Size(37, 13)
        Me.lbRamal.TabIndex = 4
        Me.lbRamal.Text = "Ramal"
        '
        'txtRamal
        '
        Me.txtRamal.Location = New System.Drawing.Point(337, 63)
        Me.txtRamal.MaxLength = 6
        Me.txtRamal.Name = "txtRamal"
        Me.txtRamal.Size = New System.Drawing.Size(127, 20)
        Me.txtRamal.TabIndex = 5
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(519, 35)
        Me.txtFax.MaxLength = 30
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(159, 20)
        Me.txtFax.TabIndex = 7
        '
        'lbFax
        '
        Me.lbFax.AutoSize = True
        Me.lbFax.Location = New System.Drawing.Point(579, 16)
        Me.lbFax.Name = "lbFax"
        Me.lbFax.Size = New System.Drawing.Size(24, 13)
        Me.lbFax.TabIndex = 6
        Me.lbFax.Text = "Fa&x"
        '
        'txtTelCom
        '
        Me.txtTelCom.Location = New System.Drawing.Point(255, 35)
        Me.txtTelCom.MaxLength = 30
        Me.txtTelCom.Name = "txtTelCom"
        Me.txtTelCom.Size = New System.Drawing.Size(209, 20)
        Me.txtTelCom.TabIndex = 3
        '
        'lbTelCom
        '
        Me.lbTelCom.AutoSize = True
        Me.lbTelCom.Location = New System.Drawing.Point(323, 16)
        Me.lbTelCom.Name = "lbTelCom"
        Me.lbTelCom.Size = New System.Drawing.Size(98, 13)
        Me.lbTelCom.TabIndex = 2
        Me.lbTelCom.Text = "Telefone &Comercial"
        '
        'txtTelRes
        '
        Me.txtTelRes.Location = New System.Drawing.Point(6, 35)
        Me.txtTelRes.MaxLength = 30
        Me.txtTelRes.Name = "txtTelRes"
        Me.txtTelRes.Size = New System.Drawing.Size(170, 20)
        Me.txtTelRes.TabIndex = 1
        '
        'lbTelRes
        '
        Me.lbTelRes.AutoSize = True
        Me.lbTelRes.Location = New System.Drawing.Point(16, 16)
        Me.lbTelRes.Name = "lbTelRes"
        Me.lbTelRes.Size = New System.Drawing.Size(107, 13)
        Me.lbTelRes.TabIndex = 0
        Me.lbTelRes.Text = "Telefone &Residencial"
        '
        'grpCel
        '
        Me.grpCel.Controls.Add(Me.cbxOp3)
        Me.grpCel.Controls.Add(Me.lblOp3)
        Me.grpCel.Controls.Add(Me.cbxOp2)
        Me.grpCel.Controls.Add(Me.lblOp2)
        Me.grpCel.Controls.Add(Me.cbxOp1)
        Me.grpCel.Controls.Add(Me.lblOP1)
        Me.grpCel.Controls.Add(Me.txtCel3)
        Me.grpCel.Controls.Add(Me.lbCel3)
        Me.grpCel.Controls.Add(Me.txtCel2)
        Me.grpCel.Controls.Add(Me.lbCel2)
        Me.grpCel.Controls.Add(Me.txtCel1)
        Me.grpCel.Controls.Add(Me.lbCel1)
        Me.grpCel.Location = New System.Drawing.Point(15, 135)
        Me.grpCel.Name = "grpCel"
        Me.grpCel.Size = New System.Drawing.Size(980, 82)
        Me.grpCel.TabIndex = 3
        Me.grpCel.TabStop = False
        Me.grpCel.Text = "Telefones Móveis"
        '
        'cbxOp3
        '
        Me.cbxOp3.FormattingEnabled = True
        Me.cbxOp3.Location = New System.Drawing.Point(726, 58)
        Me.cbxOp3.Name = "cbxOp3"
        Me.cbxOp3.Size = New System.Drawing.Size(121, 21)
        Me.cbxOp3.Sorted = True
        Me.cbxOp3.TabIndex = 11
        '
        'lblOp3
        '
        Me.lblOp3.AutoSize = True
        Me.lblOp3.Location = New System.Drawing.Point(585, 61)
        Me.lblOp3.Name = "lblOp3"
        Me.lblOp3.Size = New System.Drawing.Size(101, 13)
        Me.lblOp3.TabIndex = 10
        Me.lblOp3.Text = "Operadora Celular 3"
        '
        'cbxOp2
        '
        Me.cbxOp2.FormattingEnabled = True
        Me.cbxOp2.Location = New System.Drawing.Point(416, 55)
        Me.cbxOp2.Name = "cbxOp2"
        Me.cbxOp2.Size = New System.Drawing.Size(121, 21)
        Me.cbxOp2.Sorted = True
        Me.cbxOp2.TabIndex = 7
        '
        'lblOp2
        '
        Me.lblOp2.AutoSize = True
        Me.lblOp2.Location = New System.Drawing.Point(288, 58)
        Me.lblOp2.Name = "lblOp2"
        Me.lblOp2.Size = New System.Drawing.Size(101, 13)
        Me.lblOp2.TabIndex = 6
        Me.lblOp2.Text = "Operadora Celular 2"
        '
        'cbxOp1
        '
        Me.cbxOp1.FormattingEnabled = True
        Me.cbxOp1.Location = New System.Drawing.Point(142, 53)
        Me.cbxOp1.Name = "cbxOp1"
        Me.cbxOp1.Size = New System.Drawing.Size(121, 21)
        Me.cbxOp1.Sorted = True
        Me.cbxOp1.TabIndex = 3
        '
        'lblOP1
        '
        Me.lblOP1.AutoSize = True
        Me.lblOP1.Location = New System.Drawing.Point(-3, 61)
        Me.lblOP1.Name = "lblOP1"
        Me.lblOP1.Size = New System.Drawing.Size(101, 13)
        Me.lblOP1.TabIndex = 2
        Me.lblOP1.Text = "Operadora Celular 1"
        '
        'txtCel3
        '
        Me.txtCel3.Location = New System.Drawing.Point(652, 32)
        Me.txtCel3.MaxLength = 30
        Me.txtCel3.Name = "txtCel3"
        Me.txtCel3.Size = New System.Drawing.Size(195, 20)
        Me.txtCel3.TabIndex = 9
        '
        'lbCel3
        '
        Me.lbCel3.AutoSize = True
        Me.lbCel3.Location = New System.Drawing.Point(697, 16)
        Me.lbCel3.Name = "lbCel3"
        Me.lbCel3.Size = New System.Drawing.Size(48, 13)
        Me.lbCel3.TabIndex = 8
        Me.lbCel3.Text = "Celular &3"
        '
        'txtCel2
        '
        Me.txtCel2.Location = New System.Drawing.Point(401, 29)
        Me.txtCel2.MaxLength = 30
        Me.txtCel2.Name = "txtCel2"
        Me.txtCel2.Size = New System.Drawing.Size(165, 20)
        Me.txtCel2.TabIndex = 5
        '
        'lbCel2
        '
        Me.lbCel2.AutoSize = True
        Me.lbCel2.Location = New System.Drawing.Point(435, 13)
        Me.lbCel2.Name = "lbCel2"
        Me.lbCel2.Size = New System.Drawing.Size(48, 13)
        Me.lbCel2.TabIndex = 4
        Me.lbCel2.Text = "Celular &2"
        Me.lbCel2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtCel1
        '
        Me.txtCel1.Location = New System.Drawing.Point(86, 29)
        Me.txtCel1.MaxLength = 30
        Me.txtCel1.Name = "txtCel1"
        Me.txtCel1.Size = New System.Drawing.Size(177, 20)
        Me.txtCel1.TabIndex = 1
        '
        'lbCel1
        '
        Me.lbCel1.AutoSize = True
        Me.lbCel1.Location = New System.Drawing.Point(136, 13)
        Me.lbCel1.Name = "lbCel1"
        Me.lbCel1.Size = New System.Drawing.Size(48, 13)
        Me.lbCel1.TabIndex = 0
        Me.lbCel1.Text = "Celular &1"
        Me.lbCel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtEndereco
        '
        Me.txtEndereco.Location = New System.Drawing.Point(80, 68)
        Me.txtEndereco.MaxLength = 80
        Me.txtEndereco.Name = "txtEndereco"
        Me.txtEndereco.Size = New System.Drawing.Size(627, 20)
        Me.txtEndereco.TabIndex = 3
        '
        'lbBairro
        '
        Me.lbBairro.AutoSize = True
        Me.lbBairro.Location = New System.Drawing.Point(31, 122)
        Me.lbBairro.Name = "lbBairro"
        Me.lbBairro.Size = New System.Drawing.Size(37, 13)
        Me.lbBairro.TabIndex = 4
        Me.lbBairro.Text = "Bairro:"
        '
        'txtBairro
        '
        Me.txtBairro.Location = New System.Drawing.Point(121, 115)
        Me.txtBairro.MaxLength = 30
        Me.txtBairro.Name = "txtBairro"
        Me.txtBairro.Size = New System.Drawing.Size(241, 20)
        Me.txtBairro.TabIndex = 5
        '
        'lbCidade
        '
        Me.lbCidade.AutoSize = True
        Me.lbCidade.Location = New System.Drawing.Point(393, 122)
        Me.lbCidade.Name = "lbCidade"
        Me.lbCidade.Size = New System.Drawing.Size(43, 13)
        Me.lbCidade.TabIndex = 6
        Me.lbCidade.Text = "Cidade:"
        '
        'txtCidade
        '
        Me.txtCidade.Location = New System.Drawing.Point(471, 122)
        Me.txtCidade.MaxLength = 30
        Me.txtCidade.Name = "txtCidade"
        Me.txtCidade.Size = New System.Drawing.Size(236, 20)
        Me.txtCidade.TabIndex = 7
        '
        'lbEmail
        '
        Me.lbEmail.AutoSize = True
        Me.lbEmail.Location = New System.Drawing.Point(18, 220)
        Me.lbEmail.Name = "lbEmail"
        Me.lbEmail.Size = New System.Drawing.Size(38, 13)
        Me.lbEmail.TabIndex = 4
        Me.lbEmail.Text = "E-&mail:"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(80, 220)
        Me.txtEmail.MaxLength = 50
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(198, 20)
        Me.txtEmail.TabIndex = 5
        '
        'lbCEP
        '
        Me.lbCEP.AutoSize = True
        Me.lbCEP.Location = New System.Drawing.Point(218, 36)
        Me.lbCEP.Name = "lbCEP"
        Me.lbCEP.Size = New System.Drawing.Size(31, 13)
        Me.lbCEP.TabIndex = 0
        Me.lbCEP.Text = "CEP:"
        '
        'lbAniversario
        '
        Me.lbAniversario.AutoSize = True
        Me.lbAniversario.Location = New System.Drawing.Point(53, 570)
        Me.lbAniversario.Name = "lbAniversario"
        Me.lbAniversario.Size = New System.Drawing.Size(65, 13)
        Me.lbAniversario.TabIndex = 10
        Me.lbAniversario.Text = "Ani&versário: "
        '
        'lbObs
        '
        Me.lbObs.AutoSize = True
        Me.lbObs.Location = New System.Drawing.Point(218, 605)
        Me.lbObs.Name = "lbObs"
        Me.lbObs.Size = New System.Drawing.Size(73, 13)
        Me.lbObs.TabIndex = 12
        Me.lbObs.Text = "&Observações:"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(56, 710)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "Inserir"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(352, 710)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.TabIndex = 15
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = True
        '
        'txtCep
        '
        Me.txtCep.BeepOnError = True
        Me.txtCep.Location = New System.Drawing.Point(372, 29)
        Me.txtCep.Mask = "#####-###"
        Me.txtCep.Name = "txtCep"
        Me.txtCep.Size = New System.Drawing.Size(83, 20)
        Me.txtCep.TabIndex = 1
        '
        'txtAniversario
        '
        Me.txtAniversario.BeepOnError = True
        Me.txtAniversario.Location = New System.Drawing.Point(221, 570)
        Me.txtAniversario.Name = "txtAniversario"
        Me.txtAniversario.Size = New System.Drawing.Size(57, 20)
        Me.txtAniversario.TabIndex = 11
        '
        'txtObs
        '
        Me.txtObs.AllowDrop = True
        Me.txtObs.Location = New System.Drawing.Point(12, 633)
        Me.txtObs.Multiline = True
        Me.txtObs.Name = "txtObs"
        Me.txtObs.Size = New System.Drawing.Size(689, 50)
        Me.txtObs.TabIndex = 13
        '
        'lbEstado
        '
        Me.lbEstado.AutoSize = True
        Me.lbEstado.Location = New System.Drawing.Point(31, 147)
        Me.lbEstado.Name = "lbEstado"
        Me.lbEstado.Size = New System.Drawing.Size(43, 13)
        Me.lbEstado.TabIndex = 8
        Me.lbEstado.Text = "Estado:"
        '
        'cbxEstado
        '
        Me.cbxEstado.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.25!)
        Me.cbxEstado.FormattingEnabled = True
        Me.cbxEstado.Location = New System.Drawing.Point(139, 148)
        Me.cbxEstado.Name = "cbxEstado"
        Me.cbxEstado.Size = New System.Drawing.Size(121, 17)
        Me.cbxEstado.TabIndex = 9
        '
        'grpEndereco
        '
        Me.grpEndereco.Controls.Add(Me.lbPais)
        Me.grpEndereco.Controls.Add(Me.lbEndereco)
        Me.grpEndereco.Controls.Add(Me.cbxPais)
        Me.grpEndereco.Controls.Add(Me.txtEndereco)
        Me.grpEndereco.Controls.Add(Me.lbBairro)
        Me.grpEndereco.Controls.Add(Me.cbxEstado)
        Me.grpEndereco.Controls.Add(Me.txtBairro)
        Me.grpEndereco.Controls.Add(Me.lbEstado)
        Me.grpEndereco.Controls.Add(Me.lbCEP)
        Me.grpEndereco.Controls.Add(Me.txtCep)
        Me.grpEndereco.Controls.Add(Me.lbCidade)
        Me.grpEndereco.Controls.Add(Me.txtCidade)
        Me.grpEndereco.Location = New System.Drawing.Point(0, 384)
        Me.grpEndereco.Name = "grpEndereco"
        Me.grpEndereco.Size = New System.Drawing.Size(995, 172)
        Me.grpEndereco.TabIndex = 9
        Me.grpEndereco.TabStop = False
        Me.grpEndereco.Text = "&Endereço"
        '
        'lbPais
        '
        Me.lbPais.AutoSize = True
        Me.lbPais.Location = New System.Drawing.Point(404, 153)
        Me.lbPais.Name = "lbPais"
        Me.lbPais.Size = New System.Drawing.Size(32, 13)
        Me.lbPais.TabIndex = 11
        Me.lbPais.Text = "País:"
        '
        'lbEndereco
        '
        Me.lbEndereco.AutoSize = True
        Me.lbEndereco.Location = New System.Drawing.Point(6, 71)
        Me.lbEndereco.Name = "lbEndereco"
        Me.lbEndereco.Size = New System.Drawing.Size(64, 13)
        Me.lbEndereco.TabIndex = 2
        Me.lbEndereco.Text = "Logradouro:"
        '
        'cbxPais
        '
        Me.cbxPais.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxPais.FormattingEnabled = True
        Me.cbxPais.Location = New System.Drawing.Point(481, 153)
        Me.cbxPais.Name = "cbxPais"
        Me.cbxPais.Size = New System.Drawing.Size(226, 21)
        Me.cbxPais.TabIndex = 12
        '
        'grpRedes
        '
        Me.grpRedes.Controls.Add(Me.txtSkype)
        Me.grpRedes.Controls.Add(Me.lbSkype)
        Me.grpRedes.Controls.Add(Me.txtTwitter)
        Me.grpRedes.Controls.Add(Me.lbTwitter)
        Me.grpRedes.Controls.Add(Me.txtFacebook)
        Me.grpRedes.Controls.Add(Me.lbFacebook)
        Me.grpRedes.Location = New System.Drawing.Point(0, 290)
        Me.grpRedes.Name = "grpRedes"
        Me.grpRedes.Size = New System.Drawing.Size(995, 88)
        Me.grpRedes.TabIndex = 8
        Me.grpRedes.TabStop = False
        Me.grpRedes.Text = "Redes Sociais e Skype"
        '
        'txtSkype
        '
        Me.txtSkype.Location = New System.Drawing.Point(325, 33)
        Me.txtSkype.MaxLength = 50
        Me.txtSkype.Name = "txtSkype"
        Me.txtSkype.Size = New System.Drawing.Size(100, 20)
        Me.txtSkype.TabIndex = 5
        '
        'lbSkype
        '
        Me.lbSkype.AutoSize = True
        Me.lbSkype.Location = New System.Drawing.Point(325, 16)
        Me.lbSkype.Name = "lbSkype"
        Me.lbSkype.Size = New System.Drawing.Size(37, 13)
        Me.lbSkype.TabIndex = 4
        Me.lbSkype.Text = "S&kype"
        '
        'txtTwitter
        '
        Me.txtTwitter.Location = New System.Drawing.Point(160, 33)
        Me.txtTwitter.MaxLength = 30
        Me.txtTwitter.Name = "txtTwitter"
        Me.txtTwitter.Size = New System.Drawing.Size(100, 20)
        Me.txtTwitter.TabIndex = 3
        '
        'lbTwitter
        '
        Me.lbTwitter.AutoSize = True
        Me.lbTwitter.Location = New System.Drawing.Point(160, 16)
        Me.lbTwitter.Name = "lbTwitter"
        Me.lbTwitter.Size = New System.Drawing.Size(39, 13)
        Me.lbTwitter.TabIndex = 2
        Me.lbTwitter.Text = "&Twitter"
        '
        'txtFacebook
        '
        Me.txtFacebook.Location = New System.Drawing.Point(3, 33)
        Me.txtFacebook.MaxLength = 50
        Me.txtFacebook.Name = "txtFacebook"
        Me.txtFacebook.Size = New System.Drawing.Size(100, 20)
        Me.txtFacebook.TabIndex = 1
        '
        'lbFacebook
        '
        Me.lbFacebook.AutoSize = True
        Me.lbFacebook.Location = New System.Drawing.Point(3, 16)
        Me.lbFacebook.Name = "lbFacebook"
        Me.lbFacebook.Size = New System.Drawing.Size(55, 13)
        Me.lbFacebook.TabIndex = 0
        Me.lbFacebook.Text = "&Facebook"
        '
        'lbSite
        '
        Me.lbSite.AutoSize = True
        Me.lbSite.Location = New System.Drawing.Point(18, 255)
        Me.lbSite.Name = "lbSite"
        Me.lbSite.Size = New System.Drawing.Size(54, 13)
        Me.lbSite.TabIndex = 6
        Me.lbSite.Text = "&Web Site:"
        '
        'txtSite
        '
        Me.txtSite.Location = New System.Drawing.Point(80, 248)
        Me.txtSite.MaxLength = 80
        Me.txtSite.Name = "txtSite"
        Me.txtSite.Size = New System.Drawing.Size(472, 20)
        Me.txtSite.TabIndex = 7
        '
        'Formulario
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1026, 736)
        Me.Controls.Add(Me.txtSite)
        Me.Controls.Add(Me.lbSite)
        Me.Controls.Add(Me.grpRedes)
        Me.Controls.Add(Me.grpEndereco)
        Me.Controls.Add(Me.txtObs)
        Me.Controls.Add(Me.txtAniversario)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lbObs)
        Me.Controls.Add(Me.lbAniversario)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lbEmail)
        Me.Controls.Add(Me.grpCel)
        Me.Controls.Add(Me.gbTelefone)
        Me.Controls.Add(Me.txtNome)
        Me.Controls.Add(Me.lbNome)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Formulario"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Agenda"
        Me.gbTelefone.ResumeLayout(False)
        Me.gbTelefone.PerformLayout()
        Me.grpCel.ResumeLayout(False)
        Me.grpCel.PerformLayout()
        Me.grpEndereco.ResumeLayout(False)
        Me.grpEndereco.PerformLayout()
        Me.grpRedes.ResumeLayout(False)
        Me.grpRedes.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbNome As System.Windows.Forms.Label
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents gbTelefone As System.Windows.Forms.GroupBox
    Friend WithEvents txtTelRes As System.Windows.Forms.TextBox
    Friend WithEvents lbTelRes As System.Windows.Forms.Label
    Friend WithEvents txtTelCom As System.Windows.Forms.TextBox
    Friend WithEvents lbTelCom As System.Windows.Forms.Label
    Friend WithEvents grpCel As System.Windows.Forms.GroupBox
    Friend WithEvents txtCel3 As System.Windows.Forms.TextBox
    Friend WithEvents lbCel3 As System.Windows.Forms.Label
    Friend WithEvents txtCel2 As System.Windows.Forms.TextBox
    Friend WithEvents lbCel2 As System.Windows.Forms.Label
    Friend WithEvents txtCel1 As System.Windows.Forms.TextBox
    Friend WithEvents lbCel1 As System.Windows.Forms.Label
    Friend WithEvents txtEndereco As System.Windows.Forms.TextBox
    Friend WithEvents lbBairro As System.Windows.Forms.Label
    Friend WithEvents txtBairro As System.Windows.Forms.TextBox
    Friend WithEvents lbCidade As System.Windows.Forms.Label
    Friend WithEvents txtCidade As System.Windows.Forms.TextBox
    Friend WithEvents lbEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lbCEP As System.Windows.Forms.Label
    Friend WithEvents lbAniversario As System.Windows.Forms.Label
    Friend WithEvents lbObs As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancelar As System.Windows.Forms.Button
    Friend WithEvents txtCep As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtAniversario As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtObs As System.Windows.Forms.TextBox
    Friend WithEvents lbEstado As System.Windows.Forms.Label
    Friend WithEvents cbxEstado As System.Windows.Forms.ComboBox
    Friend WithEvents grpEndereco As System.Windows.Forms.GroupBox
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents lbFax As System.Windows.Forms.Label
    Friend WithEvents grpRedes As System.Windows.Forms.GroupBox
    Friend WithEvents lbTwitter As System.Windows.Forms.Label
    Friend WithEvents txtFacebook As System.Windows.Forms.TextBox
    Friend WithEvents lbFacebook As System.Windows.Forms.Label
    Friend WithEvents txtTwitter As System.Windows.Forms.TextBox
    Friend WithEvents lbSkype As System.Windows.Forms.Label
    Friend WithEvents txtSkype As System.Windows.Forms.TextBox
    Friend WithEvents lbSite As System.Windows.Forms.Label
    Friend WithEvents txtSite As System.Windows.Forms.TextBox
    Friend WithEvents txtRamal As System.Windows.Forms.TextBox
    Friend WithEvents lbRamal As System.Windows.Forms.Label
    Friend WithEvents cbxPais As System.Windows.Forms.ComboBox
    Friend WithEvents lbEndereco As System.Windows.Forms.Label
    Friend WithEvents lbPais As System.Windows.Forms.Label
    Friend WithEvents cbxOp1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblOP1 As System.Windows.Forms.Label
    Friend WithEvents cbxOp2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblOp2 As System.Windows.Forms.Label
    Friend WithEvents cbxOp3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblOp3 As System.Windows.Forms.Label
End Class
