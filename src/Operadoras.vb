Imports System.Data.OleDb

Public Class Operadoras

    'nomeAnterior vai receber o valor do subitem da ListView que será editado.
    'Caso o usuário dê enter e o texto tenha de ser mudado no banco, outras tabelas podem
    'conter este item e devem tb serem modificadas. Mas no banco de dados, o usuário pode
    'mudar o nome manualmente e não será possível saber qual o nome anterior.
    Dim nomeAnterior As String
    Dim cMenu As New ContextMenu

    Private Sub btnRemover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemover.Click

        RemoverOperadora()

    End Sub

    Private Sub Operadoras_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        enableControls()
    End Sub

    Private Sub Operadoras_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub Operadoras_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CancelButton = btnCancelar
        Dim rOP As OleDbDataReader
        Dim Scmd As OleDbCommand

        'Configurando o lvOP
        With lvOP
            .CheckBoxes = False
            .FullRowSelect = True
            .GridLines = True
            .MultiSelect = False
            .LabelEdit = True
            .ShowItemToolTips = True
            .Sorting = SortOrder.Ascending
            .View = View.Details
            .Columns.Add("Nome", (.Width - 5), HorizontalAlignment.Left)
        End With

        'Criando e Executando o DataReader
        Scmd = conn.CreateCommand
        Scmd.CommandText = "Select *  from Operadoras"
        Try
            rOP = Scmd.ExecuteReader
            Do While rOP.Read = True
                Dim lviOP As New ListViewItem
                ' Only the first column of each row is shown.
                lviOP.Text = rOP.Item(0).ToString
                lvOP.Items.Add(lviOP)
            Loop
            rOP.Close()
        Catch exc As Exception
            MessageBox.Show(exc.ToString)
        End Try

        ' The order of these items sets the indexes 0, 1 and 2 that cMenu_PopUp enables and
        ' disables.
        With cMenu
            .MenuItems.Add("&Adicionar Nova", AddressOf btnAdicionar_Click)
            .MenuItems.Add("Re&nomear", AddressOf btnRenomear_Click)
            .MenuItems.Add("&Remover", AddressOf btnRemover_Click)
        End With

        lvOP.ContextMenu = cMenu

        ' Rename and Remove read SelectedItems(0), so the popup turns them off when nothing is
        ' selected.
        AddHandler cMenu.Popup, AddressOf cMenu_PopUp

        'Seleciona a 1° operadora para habilitar o Renomear e Remover
        If lvOP.Items.Count > 0 Then
            ' Selecting the first carrier lets enableControls, run on Activated, turn on Rename
            ' and Remove.
            lvOP.Items(0).Focused = True
            lvOP.Items(0).Selected = True
        End If

    End Sub

    Private Sub btnAdicionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdicionar.Click

        Dim Nome As String
        Dim Scmd As OleDbCommand
        Scmd = conn.CreateCommand

        Nome = InputBox("Entre com o nome da nova operadora.", "Agenda MIRIDEX - Nova operadora")


        ' Trimming before validation means input that is only spaces, or a cancelled InputBox,
        ' ends up empty and exits without a message.
        Nome = LTrim(Nome)
        Nome = RTrim(Nome)

        'Valida o que foi digitado na InputBox
        If Nome = String.Empty Then
            Exit Sub
        ElseIf Len(Nome) > 20 Then
            MessageBox.Show("O nome da operadora deve ter no máximo 20 caracteres.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If OperadoraExiste(Nome) = False Then
            Scmd.CommandText = "Insert into Operadoras (Nome) values (?)"
            Scmd.Parameters.AddWithValue("@Nome", Nome)
            Try
                Scmd.ExecuteNonQuery()
                Dim lviOP As New ListViewItem
                lviOP.Text = Nome.ToUpper
                lvOP.Items.Add(lviOP)
                lvOP.Refresh()
                lviOP = lvOP.FindItemWithText(Nome)
                lvOP.Items(lviOP.Index).Focused = True

                lvOP.Items(lviOP.Index).Selected = True
                enableControls()
                lvOP.Focus()
                MessageBox.Show("A  operadora " & Nome & "foi adicionada com sucesso.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Information)
                lviOP = Nothing
            Catch exc As Exception
                'Mostrar mensagem de erro
                MessageBox.Show(exc.ToString)
            End Try
        Else
            MessageBox.Show("Esta operadora já está cadastrada!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub cMenu_PopUp()


        With cMenu
            If (lvOP.SelectedItems.Count = 0 Or lvOP.Items.Count = 0) Then
                .MenuItems.Item(0).Enabled = True
                .MenuItems.Item(1).Enabled = False
                .MenuItems.Item(2).Enabled = False
            Else
                .MenuItems.Item(0).Enabled = True
                .MenuItems.Item(1).Enabled = True
                .MenuItems.Item(2).Enabled = True
            End If
        End With

    End Sub

    Private Sub btnRenomear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRenomear.Click

        Principal.MostrarToolTip("Agenda MIRIDEX Beta", "Edite o nome da operadora", Label1)

        lvOP.Focus()

        ' This works only because LabelEdit is set to True in Load. A selection must exist, which
        ' enableControls ensures by disabling the button otherwise.
        lvOP.SelectedItems(0).BeginEdit()

    End Sub

    Private Sub lvOP_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvOP.AfterLabelEdit

        Dim novoNome As String
        Dim Scmd As OleDbCommand


        novoNome = e.Label

        'Removendo espaços brancos do início e fim da string
        novoNome = RTrim(novoNome)
        novoNome = LTrim(novoNome)

        'Verifica se o usuário deixou a string vazia
        If novoNome = String.Empty Or Len(novoNome) > 20 Or (OperadoraExiste(novoNome) And UCase(novoNome) <> UCase(nomeAnterior)) Then
            ' Cancelling puts the old label back and skips every database update. A blank or
            ' all-space name, one over 20 characters or another carrier's name therefore never
            ' reaches the tables.
            e.CancelEdit = True
            Exit Sub
        End If

        'criando o comando
        Scmd = conn.CreateCommand
        ' OLE DB binds parameters by position, not by name. The new name must be added first and
        ' the old name second, to match "set ...=? where ...=?".
        Scmd.Parameters.AddWithValue("@novoNome", novoNome)
        ' The same two parameters are reused by every command below, so each later command text
        ' must keep the same order: new value first, old value second.
        Scmd.Parameters.AddWithValue("@nomeAnterior", If(nomeAnterior, String.Empty))

        'Faz a alteração no db
        Scmd.CommandText = "Update Operadoras set Nome=? where nome=?"

        Try
            Scmd.ExecuteNonQuery()

            'Renomear nas tabelas que contém a operadora a ser renomeada
            Scmd.CommandText = "Update Listel set Operadora1=? where Operadora1=?"
            Scmd.ExecuteNonQuery()
            lvOP.Refresh()


            Scmd.CommandText = "Update Listel set Operadora1=? where Operadora1=?"
            Scmd.ExecuteNonQuery()

            Scmd.CommandText = "Update Listel set Operadora2=? where Operadora2=?"
            Scmd.ExecuteNonQuery()

            Scmd.CommandText = "Update Listel set Operadora3=? where Operadora3=?"
            Scmd.ExecuteNonQuery()

        Catch ex As Exception
            'Mostrar Mensagem de erro
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub lvOP_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvOP.BeforeLabelEdit
        ' Keeps the name as it was before editing, because AfterLabelEdit needs the old name to
        ' find the row to update.
        nomeAnterior = lvOP.SelectedItems(0).SubItems(0).Text
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub

    Private Sub lvOP_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvOP.GotFocus

        If lvOP.SelectedItems.Count > 0 Or lvOP.Items.Count = 0 Then
            Exit Sub
        Else
            lvOP.Items(0).Focused = True

            lvOP.Items(0).Selected = True
        End If

    End Sub

    Private Sub lvOP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvOP.KeyDown

        ' F2 and Delete both use SelectedItems(0), so keys pressed with no selection are ignored.
        If (lvOP.SelectedItems.Count = 0) Then
            Exit Sub
        ElseIf e.KeyCode = Keys.F2 Then
            Principal.MostrarToolTip("Agenda MIRIDEX Beta", "Edite a operadora", Label1)
            lvOP.SelectedItems(0).BeginEdit()
        ElseIf e.KeyCode = Keys.Delete Then
            RemoverOperadora()
        End If


    End Sub

    ''' <summary>
    ''' Deletes the selected carrier and blanks it in the three carrier columns of Listel.
    ''' </summary>
    Private Sub RemoverOperadora()

        'NomeOP vai receber o nome da operadora
        'Scmd é apenas um instância da classe OleDbCommand
        Dim NomeOP As String
        Dim Scmd As OleDbCommand

        'MessageBox para confirmar se quer realmente remover 
        'Obtenção do nome da lviOP
        NomeOP = lvOP.SelectedItems(0).SubItems(0).Text

        'Verificar a intenção do usuário 
        If MessageBox.Show("Tem certeza que deseja remover a operadora " & NomeOP & "?", "Agenda MIRIDEX Beta", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        Scmd = conn.CreateCommand
        ' This single parameter is reused by the delete and by the three Listel updates, so each
        ' of those command texts must hold exactly one placeholder.
        Scmd.Parameters.AddWithValue("@NomeOP", NomeOP)

        'Formando o comando e removendo a operadora do banco de dados
        Scmd.CommandText = Scmd.CommandText & "Delete from Operadoras where " & _
                           " Nome=?"

        Try
            Scmd.ExecuteNonQuery()

            'Verificar nas tabelas Listel se a operadora está cadastrada e removê-la
            Scmd.CommandText = "Update Listel Set Operadora1=' '  where Operadora1=?"
            Scmd.ExecuteNonQuery()
            lvOP.SelectedItems(0).Remove()

            Scmd.CommandText = "Update Listel Set Operadora2=' '  where Operadora2=?"
            Scmd.ExecuteNonQuery()

            Scmd.CommandText = "Update Listel Set Operadora3=' '  where Operadora3=?"
            Scmd.ExecuteNonQuery()
            lvOP.Refresh()

            'Verificação após a remoção
            If lvOP.Items.Count > 0 Then
                ' Selects the first remaining carrier. An empty list leaves nothing selected.
                lvOP.Items(0).Selected = True
            End If
            enableControls()
            lvOP.Focus()

        Catch ex As Exception
            'MessageBox de erro
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub lvOP_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvOP.SelectedIndexChanged
        enableControls()
    End Sub

    Private Sub enableControls()
        btnRenomear.Enabled = lvOP.SelectedItems.Count > 0
        btnRemover.Enabled = lvOP.SelectedItems.Count > 0
    End Sub

    Private Function OperadoraExiste(ByVal nome As String) As Boolean

        Dim Scmd As OleDbCommand

        Scmd = conn.CreateCommand

        Scmd.CommandText = "Select  nome from Operadoras where Nome =?"
        Scmd.Parameters.AddWithValue("@Nome", nome)

        Try

            ' When no row matches, ExecuteScalar gives Nothing and CStr turns it into an empty
            ' string, so the result is False.
            If CStr(Scmd.ExecuteScalar()) <> String.Empty Then
                OperadoraExiste = True
            Else
                OperadoraExiste = False
            End If

        Catch exc As Exception
            MsgBox(exc.ToString)
        End Try

    End Function

End Class
