<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Principal
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lv1 = New System.Windows.Forms.ListView()
        Me.txtPesquisa = New System.Windows.Forms.TextBox()
        Me.BtnPesquisar = New System.Windows.Forms.Button()
        Me.btnInserir = New System.Windows.Forms.Button()
        Me.btnRemover = New System.Windows.Forms.Button()
        Me.BtnSair = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnEditar = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.dlg = New System.Windows.Forms.PrintDialog()
        Me.SuspendLayout()
        '
        'lv1
        '
        Me.lv1.AccessibleDescription = ""
        Me.lv1.AccessibleName = "Lista de contatos"
        Me.lv1.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me.lv1.AutoArrange = False
        Me.lv1.FullRowSelect = True
        Me.lv1.GridLines = True
        Me.lv1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lv1.Location = New System.Drawing.Point(12, 60)
        Me.lv1.MultiSelect = False
        Me.lv1.Name = "lv1"
        Me.lv1.Size = New System.Drawing.Size(926, 500)
        Me.lv1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lv1.TabIndex = 0
        Me.lv1.UseCompatibleStateImageBehavior = False
        Me.lv1.View = System.Windows.Forms.View.Details
        '
        'txtPesquisa
        '
        Me.txtPesquisa.AccessibleDescription = "Digite um nome ou parte de um nome para pesquisar"
        Me.txtPesquisa.AccessibleName = "Pesquisa por nome"
        Me.txtPesquisa.Location = New System.Drawing.Point(118, 591)
        Me.txtPesquisa.Name = "txtPesquisa"
        Me.txtPesquisa.Size = New System.Drawing.Size(142, 20)
        Me.txtPesquisa.TabIndex = 2
        '
        'BtnPesquisar
        '
        Me.BtnPesquisar.AccessibleDescription = ""
        Me.BtnPesquisar.AccessibleName = "Pesquisar"
        Me.BtnPesquisar.Location = New System.Drawing.Point(319, 589)
        Me.BtnPesquisar.Name = "BtnPesquisar"
        Me.BtnPesquisar.Size = New System.Drawing.Size(75, 23)
        Me.BtnPesquisar.TabIndex = 3
        Me.BtnPesquisar.Text = "Pesquisar"
        Me.BtnPesquisar.UseVisualStyleBackColor = True
        '
        'btnInserir
        '
        Me.btnInserir.AccessibleDescription = "Adiciona um novo registro"
        Me.btnInserir.Enabled = False
        Me.btnInserir.Location = New System.Drawing.Point(67, 643)
        Me.btnInserir.Name = "btnInserir"
        Me.btnInserir.Size = New System.Drawing.Size(112, 23)
        Me.btnInserir.TabIndex = 4
        Me.btnInserir.Text = "&Novo contato"
        Me.btnInserir.UseVisualStyleBackColor = True
        '
        'btnRemover
        '
        Me.btnRemover.AccessibleDescription = "Remove o registro selecionado"
        Me.btnRemover.Location = New System.Drawing.Point(423, 643)
        Me.btnRemover.Name = "btnRemover"
        Me.btnRemover.Size = New System.Drawing.Size(112, 23)
        Me.btnRemover.TabIndex = 6
        Me.btnRemover.Text = "&Remover Contato"
        Me.btnRemover.UseVisualStyleBackColor = True
        '
        'BtnSair
        '
        Me.BtnSair.Location = New System.Drawing.Point(602, 644)
        Me.BtnSair.Name = "BtnSair"
        Me.BtnSair.Size = New System.Drawing.Size(88, 22)
        Me.BtnSair.TabIndex = 7
        Me.BtnSair.Text = "Sair"
        Me.BtnSair.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 591)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "&Pesquisa por nome:"
        '
        'BtnEditar
        '
        Me.BtnEditar.Location = New System.Drawing.Point(262, 642)
        Me.BtnEditar.Name = "BtnEditar"
        Me.BtnEditar.Size = New System.Drawing.Size(100, 23)
        Me.BtnEditar.TabIndex = 5
        Me.BtnEditar.Text = "&Editar contato"
        Me.BtnEditar.UseVisualStyleBackColor = True
        '
        'dlg
        '
        Me.dlg.UseEXDialog = True
        '
        'Principal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1004, 702)
        Me.Controls.Add(Me.BtnEditar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnSair)
        Me.Controls.Add(Me.btnRemover)
        Me.Controls.Add(Me.btnInserir)
        Me.Controls.Add(Me.BtnPesquisar)
        Me.Controls.Add(Me.txtPesquisa)
        Me.Controls.Add(Me.lv1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Principal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Agenda"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtPesquisa As System.Windows.Forms.TextBox
    Friend WithEvents BtnPesquisar As System.Windows.Forms.Button
    Friend WithEvents btnInserir As System.Windows.Forms.Button
    Friend WithEvents btnRemover As System.Windows.Forms.Button
    Friend WithEvents BtnSair As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lv1 As System.Windows.Forms.ListView
    Friend WithEvents BtnEditar As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents dlg As System.Windows.Forms.PrintDialog

    'As variáveis abaixo criam o menu principal e o menu de contexto 
    Dim mMenu As New MainMenu
    Dim cMenu As New ContextMenu
    Public tt As New ToolTip 'Mostra dicas ao usuário
    Public StatusBar1 As New StatusBar 'Define a Barra de Status
    Public pnl1 As New StatusBarPanel 'Mensagens da Barra
    Public pnl2 As New StatusBarPanel 'Mensagens da Barra 2
End Class
