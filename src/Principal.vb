''' <summary>
''' Main window of a contact book kept in a Jet database file (.ltl) opened through OLE DB. Load
''' makes sure a small config database exists, reopens the last used agenda on the shared connection
''' conn, reads that agenda's options, may require a login, and then fills Lv1 from the Listel
''' table. Menus are built in code, and their Select and Popup handlers enable items by position, so
''' those handlers depend on the order set in ConstruirMenus. Imports stage rows in arrays and let
''' the Importar form pick rows before IncluirRegistro writes them, while exports write a
''' pipe-template text file or one VCF per contact. Shared module state (conn, dbArquivo,
''' TotalLinhas, option flags) and the Tag values of this and other forms carry results between
''' handlers and dialogs.
''' </summary>
Public Class Principal
    ''' <summary>
    ''' Subitem index to spell aloud, set to 1 (Telefone) or 2 (Celular) by Alt+1 or Alt+2 and read
    ''' on every Timer2 tick.
    ''' </summary>
    Private SoletraColuna As Byte 'Indica o número da coluna selecionada para leitura 
    ''' <summary>
    ''' One-based position of the character Timer2 speaks next; it is set to 0 before a spelling
    ''' starts and again after the last character, so the first tick reads character 1.
    ''' </summary>
    Private pLetra As Byte 'Indica em qual letra estamos 
    ''' <summary>
    ''' Set back to 1 by Begin_Print each time a print job starts.
    ''' </summary>
    Private paginaAtual As Integer = 1 'Indica qual página está sendo processada
    Private Leitor As OleDb.OleDbDataReader 'Usado na procedure de impressão 
    ''' <summary>
    ''' Exact header block that marks a text file as importable by ImportarTelevox. Recognition is a
    ''' verbatim InStr match, so any change to the order, spacing or line breaks here stops existing
    ''' files from being recognised.
    ''' </summary>
    Dim strTelevox = "NOME|TVNOME|[NOME]" & vbNewLine & "TELEFONE|TVTELEF|[TELEFONE]" & vbNewLine & "CELULAR|TVCELULA|[CELULAR]" & vbNewLine & "E-MAIL|TVEMAIL|[E-MAIL]" & vbNewLine & "ENDEREÇO|TVENDER|[ENDEREÇO]" & vbNewLine & "CIDADE|TVCIDADE|[CIDADE]" & vbNewLine & "CEP|TVCEP|[CEP]" & vbNewLine & "1|TVOBS1|[1]" & vbNewLine & "2|TVOBS2|[2]" & vbNewLine & "3|TVOBS3|[3]" & vbNewLine & "4|TVOBS4|[4]" & vbNewLine & "5|TVOBS5|[5]" & vbNewLine & "6|TVOBS6|[6]" 'Campo para armazenar o padrão de arquivo para a exportação para televox

    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

#Region "Eventos da janela principal"

    Private Sub Principal_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
    End Sub

    ''' <summary>
    ''' When confirmacaoSair is off the window closes without asking. When it is on, only an
    ''' explicit Yes lets the close go ahead; No, Cancel or Esc all set e.Cancel.
    ''' </summary>
    Private Sub Principal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If confirmacaoSair Then
            ' Button2 (No) is the default button, so pressing Enter on the prompt keeps the window
            ' open.
            If Not MessageBox.Show("Tem certeza que deseja fechar a Agenda MIRIDEX Beta?", "Agenda MIRIDEX Beta", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                e.Cancel = True
            Else
                e.Cancel = False
            End If
        End If
    End Sub

    Private Sub Principal_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' A list count different from TotalLinhas while rows exist is how this form detects that
        ' Lv1 shows a filtered search result rather than the whole agenda. The leading Not applies
        ' to the whole comparison, because "=" binds tighter than Not.
        If Not Lv1.Items.Count = TotalLinhas And TotalLinhas > 0 And Not conn.State = ConnectionState.Open Then
            If ExibirDica Then
                MostrarToolTip("Atenção!", "Lista em modo de pesquisa, pressione Esc para restaurar.", Lv1)
                tt.RemoveAll()
            End If
        End If
    End Sub

    Private Sub Principal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Any key pressed on the form stops a spelling that Timer2 is still playing.
        If Timer2.Enabled Then Timer2.Enabled = False
        ' Esc restores the list only when it holds fewer items than TotalLinhas, that is, after
        ' PesquisarRegistro narrowed it. It then reloads every Listel row and selects the first.
        If e.KeyCode = Keys.Escape And Lv1.Items.Count < TotalLinhas Then
            'Restaura a lista após uma pesquisa 
            tt.Active = False
            Lv1.Items.Clear()
            PreencherLista("Select * from listel")
            ' The reload is expected to return rows, because TotalLinhas was larger than the
            ' filtered count that reached this branch.
            Lv1.Items(0).Selected = True
            ' Clears the search-mode text that lv1_Enter put in the first status panel. Timer1
            ' then shows the clock there again, since the counts now match.
            pnl1.Text = String.Empty
            e.Handled = True
            If ExibirDica Then
                MostrarToolTip("Agenda MIRIDEX Beta", "Lista de contatos restaurada.", BtnPesquisar)
                tt.RemoveAll()
            End If
        ElseIf (e.KeyCode = Keys.D1 Or e.KeyCode = Keys.D2) And e.Alt And TypeOf Me.ActiveControl Is ListView And Lv1.Items.Count > 0 Then
            'Alt+1 e Alt+2 fazem a leitura da coluna correspondente 
            e.Handled = True
            e.SuppressKeyPress = True
            ' Subtracting the D0 key code turns D1 into 1 and D2 into 2, which are the Telefone
            ' and Celular subitem positions given by the column order set up in Load.
            SoletraColuna = CByte(e.KeyCode - Keys.D0)
            ' OrElse keeps SubItems from being read when nothing is selected. Values shorter than
            ' two characters, such as the single-space placeholder used for empty fields, are not
            ' spelled.
            If Lv1.SelectedItems.Count = 0 OrElse Len(Lv1.SelectedItems(0).SubItems(SoletraColuna).Text) < 2 Then
                Timer2.Enabled = False
                Exit Sub
            End If
            ' Restarting at 0 makes the first tick play character 1. The 300 ms Thread.Sleep
            ' blocks the UI thread before the timer starts, so the key release is not heard over
            ' the first digit.
            pLetra = 0
            Timer2.Interval = 100
            System.Threading.Thread.Sleep(300)
            Timer2.Enabled = True
        End If
    End Sub

    Private Sub Principal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Character 12 is what Ctrl+L produces. It sends focus back to the contact list from any
        ' other control except a menu strip.
        If e.KeyChar = Convert.ToChar(12) And Not Me.ActiveControl.Name = "lv1" And Not TypeOf Me.ActiveControl Is MenuStrip Then
            Lv1.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub Principal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Configurações da barra de Status 
        Timer1.Interval = 1000 'tick do relógio para cada mil milésimos de segundo
        ' Timer1 ticks once a second and refreshes the clock and record count panels.
        Timer1.Enabled = True
        StatusBar1.ShowPanels = True
        StatusBar1.Location = New System.Drawing.Point(0, Me.Height - 20)
        StatusBar1.Name = "statusBar1"
        StatusBar1.Size = New System.Drawing.Size(Me.Width, 20)
        StatusBar1.TabIndex = 10
        pnl1.Width = 60
        ' Both panels use Spring and share the bar's width. pnl1 shows the clock or the
        ' search-mode warning, and pnl2 shows the record count that Timer1_Tick writes.
        pnl1.AutoSize = StatusBarPanelAutoSize.Spring
        pnl2.AutoSize = StatusBarPanelAutoSize.Spring
        StatusBar1.Panels.AddRange(New StatusBarPanel() {pnl1, pnl2})
        Me.Controls.Add(StatusBar1)
        'Definição do Título da Agenda
        Me.Text = "Agenda MIRIDEX Beta"
        'Confere se o diretorio para armazenamento das agendas existe. Caso não exista cria!
        If IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Agenda MIRIDEX - Agendas") = False Then IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Agenda MIRIDEX - Agendas") 'Se é o primeiro uso, cria a pasta de agendas 

        'Rotina para criação dos Menus 
        ConstruirMenus()

        'Aqui devemos criar as colunas da lista 
        With Lv1
            ' The column order fixes the subitem indices the rest of the form relies on: 0 Nome, 1
            ' Telefone, 2 Celular, 3 E-mail. EnviarEmail reads index 3, Alt+1 and Alt+2 read 1 and
            ' 2, and ImportarVcf adds subitems in this order.
            .Columns.Add("Nome", 200, HorizontalAlignment.Left)
            .Columns.Add("Telefone", 200, HorizontalAlignment.Left)
            .Columns.Add("Celular", 200, HorizontalAlignment.Left)
            .Columns.Add("E-mail", 200, HorizontalAlignment.Left)
            .View = View.Details
        End With

        'Primeiro verifica se o arquivo de configuração existe. Caso não exista, cria! 
        If IO.File.Exists(Application.StartupPath & "\Agenda MIRIDEX.cfg") = False Then Call CriarConfig()

        'Chamada a registro de arquivo padrão 
        Dim ArqUlt As String
        ' When the stored path is not an existing file, or the read fails and returns Nothing,
        ' File.Exists is False and the form starts with no agenda loaded.
        ArqUlt = RecuperaUltArq()
        'Verifica se o último arquivo utilizado existe 
        If IO.File.Exists(ArqUlt) Then
            dbArquivo = ArqUlt
            conn = CriarConexao(dbArquivo)
            ' conn is the single shared connection that every Listel query in this form uses. It
            ' stays open until another agenda is opened or created, or the program closes.
            conn.Open()

            'Antes de chamar Menus e Controles, obtém as variáveis das  Configurações 
            ObterConfiguracao()
            If exibirLogin = True Then
                ' Login gets only the file name. Segment drops everything up to the first colon
                ' and splits on "\", so for "C:\x\a.ltl" the pieces are "", "x", "a.ltl".
                ' SegmentCount returns 3, and piece 3 is "a.ltl".
                Login.Tag = Segment(dbArquivo, "\", SegmentCount(dbArquivo, "\"))
                Login.ShowDialog()
                Login.Close()
                ' After Login closes, a Tag of 0 on this form is treated as a refused login. The
                ' connection is dropped and the form is left in the same state as when no file
                ' exists.
                If Me.Tag = 0 Then
                    conn.Close()
                    conn.Dispose()
                    HabilitaControles()
                    dbArquivo = String.Empty
                    TotalLinhas = 0
                    MessageBox.Show("Não foi carregado nenhum arquivo!" & vbLf & "Crie uma nova agenda ou abra uma existente", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.Tag = -1 'Para não abrir arquivo nenhum arquivo 
                    Exit Sub
                End If
            End If
            ' Tag is reset to -1 so that a stale 0 or 1 is not read by the next dialog check.
            Me.Tag = -1 'Tag é usado para não abrir nenhum arquivo 
            Text = "Agenda MIRIDEX Beta -  " & System.IO.Path.GetFileName(ArqUlt)

            ' The order matters: voices are located, controls are hidden and then placed, and only
            ' then is the list filled. The birthday check runs against the already open
            ' connection.
            LocalizaVozes()
            ResetaControles() 'Esconde os campos, botões
            PosicionaControles() 'Posiciona controles disponíveis 
            PreencherLista("Select * from Listel ") 'Preenchimento da lista de contatos 
            If alertaAni = True Then VerificarAniversariantes() 'Verificar os aniversariantes do dia 
            If Lv1.Items.Count > 0 Then
                ' The first row gets both focus and selection, so Alt+1 and Alt+2, Enter and the
                ' context menu have an item to act on right away.
                Lv1.Items.Item(0).Focused = True
                Lv1.Items.Item(0).Selected = True
            End If
            ' The opened path is written back to the config database as the last used file.
            TrocarUltArq(dbArquivo)
        Else
            dbArquivo = "" 'Nenhum arquivo carregado até o primeiro arquivo ser aberto 
            ' An empty dbArquivo together with TotalLinhas = 0 is what HabilitaControles and the
            ' menu handlers treat as "no agenda loaded".
            TotalLinhas = 0 'Passa um valor zero para as tarefas de habilitação de menus 
            MessageBox.Show("Não foi carregado nenhum arquivo!" & vbLf & "Crie uma nova agenda ou abra uma existente", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' Runs on both the loaded and the no-file path. The refused-login path calls it earlier
        ' and returns.
        HabilitaControles()
    End Sub


#End Region

#Region "Rotinas de Inicialização e Controle de todo o sistema"
    ''' <summary>
    ''' Unless the user answers Yes (when confirmation is on), nothing happens. Otherwise the
    ''' connection is closed and End stops the program at once.
    ''' </summary>
    Private Sub BtnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSair.Click
        If confirmacaoSair Then
            If Not MessageBox.Show("Tem certeza que deseja fechar a Agenda MIRIDEX Beta?", "Agenda MIRIDEX Beta", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then Exit Sub
        End If

        'Fecha a conexão apenas se o arquivo de dados estiver aberto 
        FecharConexao()
        conn = Nothing
        End
    End Sub

    ''' <summary>
    ''' Builds the main menu and the list's context menu in code. Top-level positions are 0 Arquivo,
    ''' 1 Ações, 2 Contatos, 3 Ferramentas and 4 Ajuda. MenuArquivo_Select, MenuAcoes_Select,
    ''' MenuRegistros_Select, MenuFerramentas_Select, RemoverRegistro and cMenu_PopUp all reach
    ''' items by these numbers, so inserting or reordering items here means updating those indices
    ''' too.
    ''' </summary>
    Private Sub ConstruirMenus()
        Menu = mMenu
        'Menu Arquivo 
        With mMenu.MenuItems.Add("&Arquivo")
            AddHandler .Select, AddressOf MenuArquivo_Select
            .Text = "&Arquivo"
            ' The first argument of Add becomes the caption and the second is the click handler.
            ' Text then overrides the caption, and Index fixes the position inside the parent.
            With .MenuItems.Add("menuNovo", New System.EventHandler(AddressOf Me.menuNovo_click))
                .Text = "Nova agenda"
                .Index = 0
                .Shortcut = System.Windows.Forms.Shortcut.CtrlN
            End With

            With .MenuItems.Add("menuAbrir", New System.EventHandler(AddressOf Me.menuabrir_click))
                .Text = "Abrir agenda"
                .Index = 1
                .Shortcut = Shortcut.CtrlO
            End With

            With .MenuItems.Add("menuSalvarComo", New System.EventHandler(AddressOf Me.menuSalvarComo_click))
                .Text = "Salvar agenda como..."
                .Index = 2
                ' Starts disabled. MenuArquivo_Select turns it on whenever dbArquivo is not empty.
                .Enabled = False
                .Shortcut = Shortcut.CtrlS
            End With

            With .MenuItems.Add("menuImprimirContato", New System.EventHandler(AddressOf Me.menuImprimir_Click))
                .Text = "Imprimir contato"
                .Shortcut = Shortcut.CtrlP
                .Index = 3
            End With

            With .MenuItems.Add("mnusep")
                ' A caption of "-" makes the item a separator line.
                .Text = "-"
            End With
            With .MenuItems.Add("menuSair", New System.EventHandler(AddressOf Me.MenuSair_click))
                .Text = "Sair"
            End With
        End With

        'Menu Ações 
        With mMenu.MenuItems.Add("MenuAcoes")
            AddHandler .Select, AddressOf Me.MenuAcoes_Select
            .Text = "Açõe&s"
            'Ações que devem ser desabilitadas assim que for selecionado um registro 
            'a cada chamada, deve ser verificado se o campo foi preenchido 
            With .MenuItems.Add("MenuCopiarDetalhes", New System.EventHandler(AddressOf Me.MenuCopiarDetalhes_click))
                .Text = "Copiar detalhes"
                .Index = 0
            End With
            With .MenuItems.Add("MenuEnviarEmail", New System.EventHandler(AddressOf MenuEnviarEmail_click))
                .Text = "Enviar E-mail"
                .Shortcut = Shortcut.CtrlM
                .Index = 1
            End With
            With .MenuItems.Add("MenuChamarSkype", New System.EventHandler(AddressOf MenuChamarSkype_click))
                .Text = "Chamar no Skype"
                .Shortcut = Shortcut.CtrlK
                .Index = 2
            End With
            With .MenuItems.Add("MenuAbrirWebSite", New System.EventHandler(AddressOf MenuAbrirWebSite_click))
                .Text = "Abrir Web Site"
                .Shortcut = Shortcut.CtrlW
                .Index = 3
            End With

        End With
        'Menu Registros 
        With mMenu.MenuItems.Add("MenuRegistros")
            AddHandler .Select, AddressOf MenuRegistros_Select 'Programando e restaurando para conferir os menus disponíveis 
            .Text = "&Contatos"
            ' Positions 0 to 3 of Contatos are add, edit, remove and remove all.
            ' MenuRegistros_Select enables add only with an open connection and the other three
            ' only with a selection.
            With .MenuItems.Add("MenuAdicionarRegistro", New System.EventHandler(AddressOf Me.MenuAdicionarRegistro_Click))
                .Text = "Adicionar novo Contato"
                .Shortcut = Shortcut.CtrlD
                .Index = 0
            End With
            With .MenuItems.Add("menuEditarRegistro", New System.EventHandler(AddressOf Me.MenuEditarRegistro_Click))
                .Text = "Editar Contato"
                .Index = 1
                .Shortcut = Shortcut.CtrlE
            End With
            With .MenuItems.Add("menuRemoverRegistro", New System.EventHandler(AddressOf Me.MenuRemoverRegistro_Click))
                .Text = "Remover Contato"
                .Index = 2
            End With

            With .MenuItems.Add("menuRemoverTodosRegistros", New System.EventHandler(AddressOf Me.MenuRemoverTodosRegistros_Click))
                .Text = "Remover todos os Contatos"
                .Index = 3
                .Shortcut = Shortcut.CtrlDel
            End With
        End With

        'Menu Ferramentas - Passa a chamar Menu ferramentas, e, dentro dele, devemos colocar as opções padrão 
        With mMenu.MenuItems.Add("MenuFerramenta")
            AddHandler .Select, AddressOf Me.MenuFerramentas_Select
            .Text = "&Ferramentas"
            'Tratamento para a verificação de aniversariantes 
            With .MenuItems.Add("MenuAniversariantes", New System.EventHandler(AddressOf Me.menuAniversariantes_click))
                .Text = "Verificar aniversariantes"
                .Shortcut = Shortcut.F5
                .Index = 0
            End With

            'Menu Ferramentas - Importar e exportar
            With .MenuItems.Add("menuImportar")
                .Text = "Importar Contatos"
                .Index = 1
                ' No Text is set on these submenu items, so the string passed to Add is the
                ' caption shown.
                With .MenuItems.Add("Arquivos de agenda", New System.EventHandler(AddressOf Me.menuImportar_click))
                    .Index = 0
                    .Shortcut = Shortcut.F7
                End With
                With .MenuItems.Add("arquivos VCF - Celular", New System.EventHandler(AddressOf Me.menuImportarVcf_click))
                    .Index = 1
                    .Shortcut = Shortcut.F8
                End With
            End With
            'Opções dentro de exportar 
            With .MenuItems.Add("ExportarContatos")
                .Text = "Exportar Contatos"
                With .MenuItems.Add("Exportar como arquivo Televox", New System.EventHandler(AddressOf Me.MenuExportarTelevox_Click))
                    .Index = 0
                    .Shortcut = Shortcut.F9
                End With
                With .MenuItems.Add("Exportar como arquivos VCF - Celular", New System.EventHandler(AddressOf Me.MenuExportarVcf_click))
                    .Index = 1
                    .Shortcut = Shortcut.F10
                End With
            End With

            'Menu Ferramentas - Trocar senha
            With .MenuItems.Add("Trocar senha", New System.EventHandler(AddressOf Me.TrocarSenha_click))
                .Index = 3

                'Menu Ferramentas - Operadora de telefonia
            End With
            With .MenuItems.Add("Operadoras de telefonia móvel...", New System.EventHandler(AddressOf Me.MenuOperadoras_Click))
                .Index = 4
            End With

            'Menu Ferramentas - Preferências
            With .MenuItems.Add("mnusep")
                .Text = "-"
            End With

            With .MenuItems.Add("&Opções", New System.EventHandler(AddressOf Me.MenuOpcoes_Click))
                .Text = "Opções"
                .Index = 5
                .Shortcut = Shortcut.CtrlShiftO
            End With
        End With

        With mMenu.MenuItems.Add("MenuAjuda")
            .Text = "Aj&uda"
            With .MenuItems.Add("MenuExibirAjuda", New System.EventHandler(AddressOf menuExibirAjuda_click))
                .Text = "Exibir ajuda da Agenda MIRIDEX Beta"
                .Shortcut = Shortcut.F1
                .Index = 0
            End With
            With .MenuItems.Add("MenuSobre", New System.EventHandler(AddressOf menuSobre_click))
                .Text = "Sobre a Agenda MIRIDEX Beta"
                .Index = 1
            End With
        End With

        'Menu de contexto 
        With cMenu
            ' Context menu positions are 0 details, 1 edit, 2 copy, 3 e-mail, 4 Skype, 5 web site,
            ' 6 print and 7 remove. cMenu_PopUp enables them by these numbers.
            .MenuItems.Add("Exi&bir Detalhes", AddressOf Me.ContextoDetalhes)
            .MenuItems.Add("&Editar", AddressOf Me.ContextoEditar)
            .MenuItems.Add("&Copiardetalhes para a área de transferência", AddressOf Me.ContextoCopiar)
            .MenuItems.Add("Enviar E-&mail", AddressOf Me.ContextoEnviarEmail)

            .MenuItems.Add("Chamar no S&kype", AddressOf Me.ContextoSkype)
            .MenuItems.Add("Abrir &Web Site", AddressOf Me.ContextoWebSite)
            .MenuItems.Add("Im&primir", AddressOf Me.menuImprimir_Click)
            .MenuItems.Add("&Remover", AddressOf Me.ContextoRemover)

        End With
        With Lv1
            .ContextMenu = cMenu
            ' The Popup handler runs each time the menu opens, so the enabled state is worked out
            ' again for the contact under the selection.
            AddHandler cMenu.Popup, AddressOf Me.cMenu_PopUp
        End With
    End Sub
#End Region

#Region "Menu Arquivo - Novo, abrir, salvar, imprimir, enviar, sair"

    ''' <summary>
    ''' Creates a new agenda file, asks for a password through CadastroSenha, and switches the form
    ''' to the new, empty agenda. If the password step is cancelled, the new file is deleted.
    ''' </summary>
    Private Sub menuNovo_click()
        'Declara um componente para chamar a caixa de diálogo Salvar 
        Dim dialogo As New System.Windows.Forms.SaveFileDialog
        With dialogo
            .DefaultExt = "*.ltl"
            .Filter = "Arquivos de agenda (*.ltl)|*.ltl"
            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\Agenda MIRIDEX - Agendas"
            .Title = "Entre com o nome do novo arquivo de agenda"
            .ShowDialog()
        End With

        'Testa se foi dado um nome para a base de dados
        If dialogo.FileName = "" Then Exit Sub
        If Not conn.State = ConnectionState.Closed Then conn.Close()
        ' An existing file with that name is deleted first, because CriarNovoArquivo builds a
        ' fresh database with ADOX, which needs the path to be free.
        If System.IO.File.Exists(dialogo.FileName) Then IO.File.Delete(dialogo.FileName)
        'Cria o arquivo da nova agenda 
        If CriarNovoArquivo(dialogo.FileName) Then
            CadastroSenha.ShowDialog()
            CadastroSenha.Close()
            ' CadastroSenha reports success by setting this form's Tag to 1. Any other value
            ' undoes the creation by closing the connection and deleting the file that was just
            ' made.
            If Me.Tag <> 1 Then
                Me.Tag = -1
                If Not conn.State = ConnectionState.Closed Then
                    conn.Close() 'O arquivo já terá sido criado, deve remove-lo 
                    IO.File.Delete(dialogo.FileName)
                End If
                ' With no agenda left loaded, closing the program no longer asks for confirmation.
                confirmacaoSair = False
                HabilitaControles()

                Exit Sub
            End If
            Me.Tag = -1
            ' A new agenda has no contacts, so the count and the list both start empty before the
            ' options are read from its Config row.
            TotalLinhas = 0
            Lv1.Items.Clear()
            dbArquivo = dialogo.FileName
            TrocarUltArq(dbArquivo)
            ObterConfiguracao()
            LocalizaVozes()
            MessageBox.Show("Agenda " & System.IO.Path.GetFileName(dialogo.FileName) & " foi criada com sucesso")
            Me.Text = "Agenda MIRIDEX Beta - " & System.IO.Path.GetFileName(dialogo.FileName)
            If ExibirDica Then
                MostrarToolTip("Atenção!", "Não há registros cadastrados.", StatusBar1)
                tt.RemoveAll()
            End If
        Else
            Me.Text = "Agenda MIRIDEX Beta"
            MessageBox.Show("Houve um erro na criação do arquivo", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If ExibirDica = True Then
                MostrarToolTip("Atenção!", "Não há agenda carregada.", Lv1)
                tt.RemoveAll()
            End If
        End If
        HabilitaControles()
        dialogo.Dispose()

    End Sub

    ''' <summary>
    ''' Runs when the Arquivo menu opens. Save As (position 2) needs a loaded file and Print
    ''' (position 3) needs a selected contact. Menu is the same object as mMenu, because
    ''' ConstruirMenus assigned it.
    ''' </summary>
    Private Sub MenuArquivo_Select(ByVal sender As Object, ByVal e As System.EventArgs)
        'Habilitar/Desabilitar as opções Salvar como e imprimir 
        Menu.MenuItems(0).MenuItems(2).Enabled = Not dbArquivo = String.Empty
        'Habilita ou desabilita a opção imprimir de acordo com a seleção na lista
        Menu.MenuItems(0).MenuItems(3).Enabled = Lv1.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' Runs when Contatos opens. With no selection, only Add can be enabled, and only while conn is
    ''' open. With a selection every item is enabled, including Remove All.
    ''' </summary>
    Private Sub MenuRegistros_Select(ByVal sender As Object, ByVal e As System.EventArgs)
        With mMenu.MenuItems(2)
            'Conta o número de linhas selecionadas. Se for maior que zero, assume que pode 
            ' editar um registro 
            If Lv1.SelectedItems.Count = 0 Then
                'Se não existem itens selecionados, desabilita todas exceto adicionar registro 
                If conn.State = ConnectionState.Open Then
                    .MenuItems(0).Enabled = True
                Else
                    .MenuItems(0).Enabled = False
                End If

                .MenuItems(1).Enabled = False
                .MenuItems(2).Enabled = False
                .MenuItems(3).Enabled = False

                Exit Sub
            End If

            'Se não, habilita todas
            For q As Integer = 0 To .MenuItems.Count - 1
                .MenuItems(q).Enabled = True
            Next
        End With
    End Sub
    ''' <summary>
    ''' Opens another agenda file and repeats Load's sequence on it: connect, read options, optional
    ''' login, voices and controls, then fill the list and check birthdays. Picking the file already
    ''' in use is refused before the current connection is touched.
    ''' </summary>
    Private Sub menuabrir_click()

        'Instancia o componente caixa abrir 
        Dim abrir As New System.Windows.Forms.OpenFileDialog
        abrir.Title = "Selecione uma agenda para abrir"
        abrir.InitialDirectory = Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\Agenda MIRIDEX - Agendas"
        abrir.Filter = "Arquivos de agenda (*.ltl)|*.ltl|Todos os arquivos (*.*)|*.*"
        abrir.Multiselect = False
        abrir.DefaultExt = "*.ltl"
        abrir.CheckPathExists = True
        abrir.CheckFileExists = True
        abrir.ShowDialog()
        ' The dialog result is not checked. An empty FileName means the user cancelled.
        If abrir.FileName = "" Then
            abrir.Dispose()
            Exit Sub
        End If

        ' The compare is a plain string equality, so the same file reached through a differently
        ' written path is not caught here.
        If abrir.FileName = dbArquivo Then
            MessageBox.Show("Este arquivo já está aberto", "Agenda", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            abrir.Dispose()
            Exit Sub
        End If

        ' The previous agenda's connection is closed before conn is replaced, because every later
        ' query goes through the new conn.
        If conn.State = ConnectionState.Open Then conn.Close()
        conn = CriarConexao(abrir.FileName)
        conn.Open()
        'Antes de chamar Menus e Controles, obtém as variáveis das  Configurações 
        ObterConfiguracao()
        If exibirLogin = True Then
            Login.Tag = Segment(abrir.FileName, "\", SegmentCount(abrir.FileName, "\"))
            Login.ShowDialog()
            Login.Close()
            ' A refused login clears the list and title, closes the new connection and leaves the
            ' form with no agenda loaded. dbArquivo has not yet been set to the new path, so it is
            ' simply emptied.
            If Me.Tag = 0 Then
                conn.Close()
                conn.Dispose()
                Lv1.Items.Clear()
                Me.Text = "Agenda MIRIDEX Beta"
                HabilitaControles()
                dbArquivo = String.Empty
                TotalLinhas = 0
                MessageBox.Show("Não foi carregado nenhum arquivo!" & vbLf & "Crie uma nova agenda ou abra uma existente", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Tag = -1
                abrir.Dispose()
                Exit Sub
            End If
        End If
        ' Options are read again before voices and controls are prepared from them.
        ObterConfiguracao()
        LocalizaVozes() 'Com base na voz padrão (Nomevoz, procura uma voz para leitura)
        ResetaControles()
        PosicionaControles()
        Me.Text = "Agenda MIRIDEX Beta - " & System.IO.Path.GetFileName(abrir.FileName)
        ' dbArquivo is changed only after the login passed, so a refused login never leaves it
        ' pointing at the rejected file.
        dbArquivo = abrir.FileName
        TrocarUltArq(abrir.FileName)
        Lv1.Items.Clear()
        PreencherLista("Select * from Listel")
        If Lv1.Items.Count > 0 Then
            Lv1.Items(0).Focused = True
            Lv1.Items(0).Selected = True
            ' The birthday alert runs only when the opened agenda has at least one contact.
            If alertaAni = True Then VerificarAniversariantes()
        End If

        abrir.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the open agenda file to a new path and moves conn to the copy, which then becomes the
    ''' current and last used file. Choosing the current path again does nothing.
    ''' </summary>
    Private Sub menuSalvarComo_click()
        Dim Salva_como As New SaveFileDialog
        With Salva_como
            .CheckPathExists = True
            .DefaultExt = "*.ltl"
            ' Removing the file name from the full path leaves its folder: "C:\A\b.ltl" gives
            ' "C:\A\".
            .InitialDirectory = Replace(dbArquivo, Segment(dbArquivo, "\", SegmentCount(dbArquivo, "\")), String.Empty)
            .FileName = Segment(dbArquivo, "\", SegmentCount(dbArquivo, "\"))
            .CreatePrompt = False
            .OverwritePrompt = True
            .Filter = "Arquivos de agenda (*.ltl)|*.ltl"
            ' And evaluates both operands. The copy runs only when the user confirmed and the
            ' chosen path differs from the open one.
            If .ShowDialog = Windows.Forms.DialogResult.OK And Not .FileName = dbArquivo Then
                Try
                    'Verifica se o arquivo de destino existe 
                    If IO.File.Exists(.FileName) Then My.Computer.FileSystem.DeleteFile(.FileName)
                    My.Computer.FileSystem.CopyFile(dbArquivo, .FileName, True)
                    ' The old connection is closed only after the copy succeeded. If CopyFile
                    ' throws, conn still points at the original file.
                    conn.Close()
                    conn = CriarConexao(.FileName)
                    dbArquivo = .FileName
                    conn.Open()
                    Me.Text = "Agenda MIRIDEX Beta- " & Segment(.FileName, "\", SegmentCount(.FileName, "\"))
                    TrocarUltArq(.FileName)
                Catch ex As Exception
                    MessageBox.Show("Ocorreu um erro ao salvar o arquivo!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End With
        Salva_como.Dispose()
    End Sub

    ''' <summary>
    ''' Imports contacts from another file. It first tries the pipe-template text format and then,
    ''' if that returns -1, an agenda database. Return codes shared by both importers: -1
    ''' unreadable, -2 cancelled or login refused, 0 nothing new to add, and a positive number of
    ''' contacts written.
    ''' </summary>
    Private Sub menuImportar_click()

        'Declara um componente para chamar a caixa de diálogo Abrir
        Dim dialogo As New System.Windows.Forms.OpenFileDialog
        With dialogo
            .DefaultExt = "*.ltl"
            .Filter = "Arquivos de agenda (*.ltl)|*.ltl|Todos os arquivos (*.*)|*.*"
            .InitialDirectory = CType(Environment.SpecialFolder.MyComputer, String)
            .Multiselect = False
            .Title = "Abrir arquivo para importação de contatos"
            .ShowDialog()
        End With

        'Testa se o Usuário selecionou algum arquivo para importar 
        If dialogo.FileName = "" Then Exit Sub 'Proteção para sair da janela de diálogo 
        Dim txt As String
        Dim TotalRegistros As Integer = -1 'Para asseguarar resultado 
        Dim Importados As Integer = 0
        ' ImportarTelevox returns -1 both when the file is not in its format and when it fails, so
        ' any such file is then tried as an agenda database.
        TotalRegistros = ImportarTelevox(dialogo.FileName, Importados)
        If TotalRegistros = -1 Then
            TotalRegistros = ImportarAgenda(dialogo.FileName, Importados)
        End If
        If TotalRegistros = -1 Then
            MessageBox.Show("Não foi possível importar registros desse arquivo!" & vbLf & "Verifique se é um arquivo de agenda válido.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Zero means every source contact already exists here or the source had none.
        If TotalRegistros = 0 Then
            MessageBox.Show("Todos os registros do arquivo de origem já existem na atual ou a agenda de origem não contém registros.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' -2 means the user cancelled the selection or the source agenda's login. No message is
        ' shown.
        If TotalRegistros = -2 Then
            Exit Sub
        End If
        ' Importados is filled by the importer through ByRef with the number of new contacts
        ' offered in the selection list, so the message reads "n written out of m offered".
        If TotalRegistros = 1 Then
            txt = "Foi importado apenas " & TotalRegistros & "registro de um total de" & Importados & "."
        Else
            txt = "Foram  importados " & TotalRegistros & "registros de um total de" & Importados & "."

        End If
        MessageBox.Show(txt, "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Reached only with a positive count, after the importer reloaded the list from the
        ' database, so the list holds at least one row.
        Lv1.Items(0).Selected = True
    End Sub

    ''' <summary>
    ''' Imports one or more VCF files, one contact per file, then shows a summary. The summary
    ''' counts files selected, contacts imported, contacts that already existed and files that
    ''' failed.
    ''' </summary>
    Private Sub menuImportarVcf_click()
        Dim arq As New OpenFileDialog
        Dim ImportadoCont As Integer = 0
        With arq
            .Title = "Escolha um ou mais arquivos de contatos de celular para importar"
            .CheckFileExists = True
            .CheckPathExists = True
            .Multiselect = True
            .InitialDirectory = CType(Environment.SpecialFolder.MyComputer, String)
            .Filter = "Arquivos de contato de celular (*.VCF)|*.vcf;*.VCF"
            .FilterIndex = 0
            .DefaultExt = "*.VCF"
        End With
        If arq.ShowDialog() = DialogResult.OK Then
            Dim SelecionadosCont As Integer = 0
            Dim cancelados As Integer = 0
            Dim ex As Integer = 0
            Dim vcf As String
            Dim resultado As Integer
            Try
                For Each vcf In arq.FileNames
                    SelecionadosCont += 1
                    ' ImportarVcf returns 1 when it added the contact and its list row, 0 for a
                    ' name already in the agenda, and -1 for any failure.
                    resultado = ImportarVcf(vcf)
                    If resultado = 1 Then
                        ImportadoCont += 1
                        ' ImportarVcf adds the list row itself instead of reloading, so the
                        ' running total is kept in step here.
                        TotalLinhas += 1
                    ElseIf resultado < 0 Then
                        cancelados += 1
                    Else
                        ex += 1
                    End If
                Next
                ' New rows were appended at the end, so the list is sorted again before the first
                ' row is selected.
                Lv1.Sort()
                Lv1.Refresh()
                If Lv1.Items.Count > 0 Then
                    Lv1.Items.Item(0).Focused = True
                    Lv1.Items.Item(0).Selected = True
                End If

                HabilitaControles()
                Dim msg As String = "Total de registros selecionados para importar: " & SelecionadosCont.ToString & "." & vbNewLine
                msg &= "Total de registros importados: " & ImportadoCont.ToString & "."
                Dim msg1 As String = vbNewLine & "Total de contatos já existentes na lista: " & ex.ToString & "."
                Dim msg2 As String = vbNewLine & "Total de arquivos com falha na importação: " & cancelados.ToString & "."
                ' Duplicate and failure lines are added only when their counts are not zero. For
                ' example, five files with three imported, one duplicate and one failure give four
                ' lines.
                If ex > 0 Then msg &= msg1
                If cancelados > 0 Then msg &= msg2
                MessageBox.Show(msg, "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Information)


            Catch ex1 As Exception
                ' An exception stops the loop at the current file. The message reports how many
                ' contacts were imported before that.
                MessageBox.Show("Houve um erro durante a importação dos arquivos VCF!" & vbNewLine & "Total de registros importados: " & ImportadoCont.ToString & ".", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        End If
        arq.Dispose()
    End Sub

    ''' <summary>
    ''' Reads every row of another agenda through the module-level conn1 and keeps those whose Nome
    ''' is not already in the current agenda. It lists them in the Importar form and inserts the
    ''' checked ones with IncluirRegistro. totalRegistros is passed ByRef so the caller learns how
    ''' many contacts were offered.
    ''' </summary>
    Private Function ImportarAgenda(ByVal arq As String, ByRef totalRegistros As Integer) As Integer
        'Função que trata a importação de registros de outras agendas, ignorando os 
        'registros que já existem na agenda atual 
        Dim ContRegistros As Integer = 0 'Para contar total de registros a ser incluídos 
        conn1 = CriarConexao(arq)
        Dim Cmd As OleDb.OleDbCommand = conn1.CreateCommand
        Try
            conn1.Open()
            Cmd.CommandText = "SELECT COUNT (*) FROM Listel" 'Localiza quantos registros existem
            ' The source row count sizes the staging array below, so the array has room even if no
            ' row is a duplicate.
            totalRegistros = CInt(Cmd.ExecuteScalar)


            ' Rows are read in Nome order, so the selection list shows names alphabetically.
            Cmd.CommandText = "Select * from listel order by Nome " 'Selecionando os registros
            Dim leitor As OleDb.OleDbDataReader = Cmd.ExecuteReader()
            Dim contador As Integer = 0 'Para contar número de campos do registro 
            ' Index i in valores and in maximos_valores is the Listel column at position i (0
            ' Nome, 12 CEP, 13 Aniversario, 14 Observacao and so on). Each value is cut to that
            ' column's limit: a CEP is kept to 9 characters and an Aniversario to 5.
            Dim valores(23) As String
            Dim maximos_valores() As Integer = {80, 30, 30, 30, 30, 30, 50, 50, 80, 30, 30, 20, 9, 5, 255, 30, 80, 50, 50, 6, 25, 20, 20, 20}
            Dim importarValores(totalRegistros - 1, 23) As Object
            My.Forms.Importar.lv1.Items.Clear() 'Limpa a lista, permitindo novas importações  
            Do Until leitor.Read() = False
                ' Duplicate detection is by name only, checked against the currently open agenda
                ' through RegistroExiste.
                If RegistroExiste(leitor(0).ToString) = False Then
                    For contador = 0 To leitor.FieldCount - 1
                        If leitor(contador) Is DBNull.Value Then
                            ' A single space is the placeholder this program stores for an empty
                            ' field. campoPreenchido and the viewers treat it as empty.
                            valores(contador) = " "
                        Else
                            valores(contador) = Mid(leitor(contador).ToString, 1, maximos_valores(contador))
                        End If
                    Next
                    Dim li As New ListViewItem
                    li.Text = valores(0)
                    ' The list item and the array row are added together, so item index e in
                    ' Importar.lv1 is also row e of importarValores, which the insert loop depends
                    ' on.
                    My.Forms.Importar.lv1.Items.Add(li)
                    For y = 0 To 23
                        importarValores(ContRegistros, y) = valores(y)
                    Next
                    ContRegistros += 1
                End If
            Loop
            'Este bloco verifica se a agenda de origem exige login 
            If ConfigAgenda(conn1, "ExibirLogin") Then
                Login.Text = "Entre com o usuário e senha da agenda " & Segment(arq, "\", SegmentCount(arq, "\"))
                Login.ShowDialog()
                If Login.Tag = 0 Then
                    Login.Close()
                    leitor.Close()
                    conn1.Close()
                    Return -2
                End If
                Login.Close()
            End If
            leitor.Close() ' Fecha o leitor 
            conn1.Close() 'Fecha a conexão 
            conn1.Dispose()


            ' From here on totalRegistros is the number of new contacts offered, not the source
            ' row count read above.
            totalRegistros = ContRegistros 'Isso serve para retornar o numero de registros da agenda selecionada 
            ' ContRegistros now counts rows actually written, not rows staged.
            ContRegistros = 0
            With My.Forms.Importar
                .Text = "Selecione os contatos"
                .ShowDialog()
                ' The Importar form sets its Tag to 1 when the user confirms. Any other value ends
                ' as -2, a cancel.
                If .Tag = 1 Then
                    For e = 0 To .lv1.Items.Count - 1
                        If .lv1.Items(e).Checked Then
                            ' Only inserts that IncluirRegistro reports as successful are counted,
                            ' so a failed row lowers the total shown to the user.
                            If IncluirRegistro(importarValores(e, 0), importarValores(e, 1), importarValores(e, 2), importarValores(e, 3), importarValores(e, 4), importarValores(e, 5), importarValores(e, 6), importarValores(e, 7), importarValores(e, 8), importarValores(e, 9), importarValores(e, 10), importarValores(e, 11), _
            importarValores(e, 12), importarValores(e, 13), importarValores(e, 14), importarValores(e, 15), importarValores(e, 16), importarValores(e, 17), importarValores(e, 18), importarValores(e, 19), importarValores(e, 20), importarValores(e, 21), importarValores(e, 22), importarValores(e, 23)) Then ContRegistros += 1
                        End If

                    Next
                    ' The list is rebuilt from the database so that the new rows appear in their
                    ' sorted place.
                    PreencherLista("Select * from Listel")
                    Return ContRegistros
                End If
            End With
            Return -2 'Usuário cancelou a importação 
        Catch ex As Exception
            ' ContRegistros holds staged rows before the reset and written rows after it. A
            ' failure before anything was counted gives -1, which the caller reports as an
            ' unreadable file.
            If ContRegistros = 0 Then
                Return -1 'Erro na abertura do arquivo 
            End If

            Return ContRegistros
        End Try
    End Function

    Private Sub MenuSair_click()
        ' The Sair button asks for the confirmation the options set, closes the agenda and ends.
        BtnSair_Click(Nothing, EventArgs.Empty)
    End Sub

#End Region

#Region "Menu Ferramentas"

    ''' <summary>
    ''' Runs when Ferramentas opens. With no open connection the whole menu is disabled. With an
    ''' empty agenda the birthday check (position 0) and Exportar (position 2) are disabled.
    ''' Otherwise positions 1 through 5 are enabled.
    ''' </summary>
    Private Sub MenuFerramentas_Select()
        If conn.State <> ConnectionState.Open Then
            mMenu.MenuItems(3).Enabled = False
            Exit Sub
        ElseIf TotalLinhas = 0 Then
            mMenu.MenuItems(3).MenuItems(0).Enabled = False
            mMenu.MenuItems(3).MenuItems(2).Enabled = False
            Exit Sub
        End If
        mMenu.MenuItems(3).Enabled = True

        For q As Byte = 1 To 5
            mMenu.MenuItems(3).MenuItems(q).Enabled = True
        Next

    End Sub
    ''' <summary>
    ''' Hides the main window and opens the birthday form with its month list preset to the current
    ''' month.
    ''' </summary>
    Private Sub menuAniversariantes_click()
        ' Trata a opção de pesquisar os aniversariantes 
        With My.Forms.Aniversariantes
            Me.Hide()
            With .cbMes
                .Items.Add("Janeiro") : .Items.Add("Fevereiro") : .Items.Add("Março") : .Items.Add("Abril") : .Items.Add("Maio") : .Items.Add("Junho") : .Items.Add("Julho") : .Items.Add("Agosto") : .Items.Add("Setembro") : .Items.Add("Outubro") : .Items.Add("Novembro") : .Items.Add("Dezembro")
                ' The month is taken as the second "/"-separated piece of Now's text. This works
                ' for a day/month/year date format: a day in March gives "03", so index 2 is
                ' selected.
                Dim data() As String = Split(CStr(Now), "/") 'Obtém o mês atual 
                ' DropDownList keeps the user to the twelve month names, so SelectedIndex is
                ' always a valid month.
                .DropDownStyle = ComboBoxStyle.DropDownList 'Restringe a escolha às opções de mês.
                .SelectedIndex = CInt(data(1)) - 1
            End With
            .Show()
        End With


    End Sub

#End Region

#Region "Menu de contexto"

    ''' <summary>
    ''' Keyboard shortcuts on the list: Enter shows the selected contact's details, Delete removes
    ''' it, and Ctrl+C copies its details as text.
    ''' </summary>
    Private Sub lv1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Lv1.KeyDown
        If e.KeyCode = Keys.Enter And Lv1.SelectedItems.Count > 0 Then
            ' False makes PreencherCampos build the read-only text of the Consulta form instead of
            ' filling the editor.
            PreencherCampos(Lv1.SelectedItems(0).SubItems(0).Text, False)
            With My.Forms.Consulta
                .Text = "Agenda MIRIDEX Beta - Detalhes de " & Lv1.SelectedItems(0).SubItems(0).Text
                .txtConsulta.ScrollBars = ScrollBars.Horizontal
                .ShowDialog()
            End With

        ElseIf e.KeyCode = Keys.Delete And Lv1.Items.Count > 0 And Not Lv1.SelectedItems.Count = 0 Then
            RemoverRegistro(Lv1.SelectedItems(0).SubItems(0).Text)
        ElseIf e.KeyCode = Keys.C And e.Control = True And Lv1.SelectedItems.Count > 0 Then
            ContextoCopiar()
        End If
    End Sub

    ''' <summary>
    ''' Runs when the list gains focus. It enables the search box only when there is something to
    ''' search, and warns when the list shows a search result or the agenda has no contacts.
    ''' </summary>
    Private Sub lv1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Lv1.Enter
        txtPesquisa.Enabled = Not Lv1.Items.Count = 0
        If Not Lv1.Items.Count = TotalLinhas And TotalLinhas > 0 Then
            If ExibirDica Then
                MostrarToolTip("Atenção!", "Lista em modo de pesquisa, pressione Esc para restaurar.", Lv1)
                tt.RemoveAll()
            End If
            ' Timer1 leaves pnl1 alone while the list count differs from TotalLinhas, so this
            ' warning stays visible until Esc restores the full list.
            pnl1.Text = "Atenção! Lista em modo de pesquisa, pressione Esc para restaurar."
            Exit Sub
        End If

        ' The empty-agenda hint needs a loaded file, so a form with no agenda open shows nothing
        ' here.
        If TotalLinhas = 0 And dbArquivo <> "" And Me.ActiveControl.Name = "lv1" Then
            If ExibirDica Then
                MostrarToolTip("Atenção!", "Nenhum registro cadastrado.", Lv1)
                tt.RemoveAll()
            End If
        End If
    End Sub

#End Region

#Region "Localizador de contatos"

    Private Sub BtnPesquisar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPesquisar.Click
        PesquisarRegistro()
    End Sub


    ''' <summary>
    ''' With Pesquisar as AcceptButton, pressing Enter in the search box runs the search.
    ''' </summary>
    Private Sub txtPesquisa_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPesquisa.GotFocus
        'Ao receber o foco, torna o botão Pesquisar disponível para chamadas por return 
        Me.AcceptButton = BtnPesquisar
    End Sub

    Private Sub txtPesquisa_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPesquisa.KeyDown
        If e.KeyCode = Keys.Enter Then
        End If
    End Sub

    Private Sub txtPesquisa_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPesquisa.LostFocus
        ' Cleared once the key is handled: Mono moves the focus to the accept button before it clicks it.
        Me.BeginInvoke(New MethodInvoker(Sub() Me.AcceptButton = Nothing))
    End Sub


    Private Sub txtPesquisa_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPesquisa.TextChanged
        ' An empty search term keeps the button disabled, so Enter cannot start a search for
        ' everything.
        BtnPesquisar.Enabled = Not txtPesquisa.Text = ""
    End Sub

#End Region

#Region "Criação de nova agenda"

    ''' <summary>
    ''' Creates a new agenda database at arq and leaves conn open on it. Listel's column order is
    ''' what every reader in this form indexes by position: 0 Nome, 1 Telefone, 2 TelefoneComercial,
    ''' 3 to 5 Celular1 to 3, 6 Email, 7 FaceBook, 8 Endereco, 9 Bairro, 10 Cidade, 11 UF, 12 CEP,
    ''' 13 Aniversario, 14 Observacao, 15 Fax, 16 site, 17 Twitter, 18 skype, 19 ramal, 20 pais, 21
    ''' to 23 Operadora1 to 3.
    ''' </summary>
    Private Function CriarNovoArquivo(ByVal arq As String) As Boolean
        Dim connstring As String = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & arq
        If conn.State = ConnectionState.Open Then
            ' conn is reused with a new connection string, which can only be changed while the
            ' connection is closed.
            FecharConexao()
        End If
        'cria o arquivo .ltl
        Dim cat As New ADOX.Catalog
        ' ADOX Catalog.Create writes an empty Jet database file. The tables are then added through
        ' conn.
        cat.Create(connstring)

        conn.ConnectionString = connstring

        Dim comando As New Data.OleDb.OleDbCommand("CREATE TABLE Listel (Nome varchar(80))", conn)
        Try
            Dim q As String
            conn.Open()
            comando.ExecuteNonQuery() 'cria a tabela de uma vez
            'Cria a segunda leva de dados
            q = "ALTER TABLE Listel ADD " _
     & "COLUMN Telefone TEXT(30), " _
     & "TelefoneComercial text (30), " _
     & "Celular1 text (30), " _
    & "Celular2 text (30), " _
    & "Celular3 text (30)"
            'Cria o segundo bloco de dados
            q &= ", Email text (50),FaceBook text (50), Endereco text (80), Bairro text (30), " _
                & "Cidade text (30), UF text (20), CEP text (9), Aniversario text (5), Observacao memo, Fax text (30), site text (80)," _
                & "Twitter text (30), skype text  (50), ramal text (6), pais text (25) "
            ' Operadora1 to 3 sit exactly 18 positions after Celular1 to 3, which is why the
            ' viewers and exporters read the carrier of cell column x at x + 18.
            q &= ", Operadora1 text (20),Operadora2 text (20), Operadora3 text (20)"
            comando.CommandText = q
            comando.ExecuteNonQuery()

            'Sequencia para criar a tabela de configurações
            comando.CommandText = "CREATE TABLE Config (Opcoes varchar(30))"
            ' Config holds one row of options. ConfigAgenda and the option loader read its
            ' columns, and ConfigAgenda treats "1" as on.
            comando.ExecuteNonQuery()
            'configura as opções
            q = "ALTER TABLE Config ADD COLUMN AlertaAniversario text (1), ExibirBalao text (1), ConfirmacaoAlteracao text (1), " _
              & "ConfirmacaoRemocao text (1), ExibirLogin text (1), ConfirmacaoSair text (1), voz text (255)"
            comando.CommandText = q
            comando.ExecuteNonQuery()

            ' Every flag column starts as "1", so a new agenda starts with birthday alerts, tips,
            ' confirmations and login all on.
            q = "Insert into Config (opcoes,AlertaAniversario,Exibirbalao,ConfirmacaoAlteracao,confirmacaoRemocao, ExibirLogin,confirmacaoSair, Voz) Values ('1|1|1|1|1|1|1|1|1|1','1','1','1','1','1','1','ç')" 'Define que todas as opções são marcadas 
            comando.CommandText = q
            comando.ExecuteNonQuery()

            comando.CommandText = "CREATE TABLE Usuario (Nome varchar(60))"
            comando.ExecuteNonQuery()
            q = "ALTER TABLE Usuario ADD COLUMN Senha text (255), UltAlerta text (5)"
            comando.CommandText = q
            comando.ExecuteNonQuery()

            ' Usuario gets one row here. VerificarAniversariantes later reads and updates its
            ' UltAlerta value.
            comando.CommandText = "Insert into Usuario (UltAlerta) values ('55/55')"
            comando.ExecuteNonQuery()


            'Cria a tabela de operadoras 
            comando.CommandText = "CREATE TABLE Operadoras(Nome varchar(20))"
            ' Five carrier rows are seeded. CarregarOP loads this table into the editor's carrier
            ' combo boxes.
            comando.ExecuteNonQuery()
            comando.CommandText = "Insert into Operadoras (Nome) values ('CLARO')"
            comando.ExecuteNonQuery()
            comando.CommandText = "Insert into Operadoras (Nome) values ('NEXTEL')"
            comando.ExecuteNonQuery()
            comando.CommandText = "Insert into Operadoras (Nome) values ('OI')"
            comando.ExecuteNonQuery()
            comando.CommandText = "Insert into Operadoras (Nome) values ('TIM')"
            comando.ExecuteNonQuery()
            comando.CommandText = "Insert into Operadoras (Nome) values ('VIVO')"
            comando.ExecuteNonQuery()

            ' dbArquivo points at the new file only after every statement succeeded.
            dbArquivo = arq

            Return True
        Catch ex As Exception
            MessageBox.Show("Houve um erro ao tentar criar a nova agenda!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try
    End Function

#End Region

#Region "Tratamento do ToolTip"
    ''' <summary>
    ''' Shows a balloon tip titled tit over controle for 1000 ms. It does nothing when tips are
    ''' turned off, and clears earlier tips first so only one is registered.
    ''' </summary>
    Public Sub MostrarToolTip(ByVal tit As String, ByVal msg As String, ByVal controle As Control)
        If ExibirDica = False Then Exit Sub
        tt.Active = True
        tt.RemoveAll()
        tt.ToolTipTitle = tit
        tt.IsBalloon = True
        tt.ToolTipIcon = ToolTipIcon.Info
        tt.ShowAlways = True
        tt.Show(msg, controle, 1000)
    End Sub

#End Region

#Region "Botão Inserir e importação Televox"
    Private Sub btnInserir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInserir.Click
        'Chama a mesma função prevista no MenuItem Add do menu 
        MenuAdicionarRegistro_Click()
    End Sub

    ''' <summary>
    ''' Tries to read arquivo as a text export: a header block matching strTelevox, then records
    ''' separated by "@" lines. It stages the contacts whose names are new, lets the user check them
    ''' in the Importar form and inserts the checked ones. It returns -1 when the file is not in
    ''' this format or reading fails, -2 on cancel, and otherwise the number of checked rows.
    ''' </summary>
    Private Function ImportarTelevox(ByVal arquivo As String, ByRef totalregistros As Integer) As Integer
        ''En: This function tries to recognize Televox files and append records to agenda 
        ''Pt: Esta função tem por objetivo reconhecer arquivos TXT Televox e adicionar os registros 
        ''à agenda, respeitando o número máximo de caracteres em cada campo 
        Try
            Dim strTeste As String
            ' The whole file is read with the system default ANSI encoding, which is how
            ' ExportaTelevox writes it.
            Dim leitor As New IO.StreamReader(arquivo, System.Text.Encoding.Default) 'Carrega o conteúdo do arquivo para iniciar a análise
            Dim pTelevox As String = leitor.ReadToEnd 'Captura o valor inteiro 
            leitor.Close()
            'Iniciam as verificações 
            If InStr(pTelevox, strTelevox) = 0 Or InStr(pTelevox, "@") = 0 Then Return -1
            ' - Remove o total de registros do final do agrupamento
            Dim Linha As Integer = InStr(StrReverse(pTelevox), "@") 'A linha final na função Reverse, representa a primeira do texto! :)
            ' Everything after the last "@" is dropped. For text ending in "@", newline, "12", the
            ' reversed text finds "@" at position 5, so the last 5 characters are removed.
            pTelevox = Mid(pTelevox, 1, Len(pTelevox) - Linha)
            ' Piece 0 is whatever comes before the first separator and piece 1 is the header
            ' block, so contacts start at piece 2. When UBound is 1 the file has a header but no
            ' contacts.
            Dim Registros() As String = Split(pTelevox, "@" & vbNewLine)
            If UBound(Registros) = 1 Then Return -1

            ' UBound minus 1 is the number of contact pieces, because pieces 0 and 1 are not
            ' contacts.
            totalregistros = UBound(Registros) - 1 'Antes do cancelamento pelo usuário, deve saber o total de registros 
            'En: check the formatting
            ' -Começa a construção do array de importação e definição dos maximos 
            Dim valores(23) As String  'Array para o armazenamento dos dados strings 
            Dim maximos_valores() As Integer = {80, 30, 30, 80, 80, 30, 9, 255, 0}
            Dim contReg As Integer = 0 'Conta o total de registros a ser importados
            Dim ValoresImportar(UBound(Registros), 23) As String
            My.Forms.Importar.lv1.Items.Clear() 'Limpa a lista de contatos a ser importados 
            If ExibirDica Then
                MostrarToolTip("Agenda MIRIDEX Beta", "Aguarde, formatando os registros", BtnPesquisar)
                tt.RemoveAll()
            End If
            For a = 2 To UBound(Registros)
                strTeste = Registros(a)
                Dim vetoraux() As String = Split(strTeste, vbNewLine)
                ''En: Verify the inputs - run for records 
                ''Pt: Verifica as entradas a nível de registros 
                If RegistroExiste(vetoraux(0)) = False Then
                    ' valores(7) gathers all observation lines of one record, so it is emptied
                    ' before each record.
                    valores(7) = String.Empty
                    For t = 0 To 20
                        If t <= UBound(vetoraux) Then
                            Dim valor As String = vetoraux(t)
                            If valor = "" Or valor = vbLf Then
                                valores(t) = " "
                            ElseIf t = 6 Then
                                valor = Trim(valor)
                                ' Hyphens are removed from the CEP, so "12345-678" becomes
                                ' "12345678".
                                If InStr(valor, "-") > 0 Then
                                    valor = Replace(valor, "-", "")
                                    valores(t) = Mid(valor, 1, maximos_valores(t))
                                End If
                                valores(t) = valor
                            ElseIf t >= 7 Then
                                valores(7) = valores(7) & valor & vbNewLine
                            Else
                                valores(t) = Mid(valor, 1, maximos_valores(t))
                            End If
                        Else
                            ' Positions past the end of a short record get the single-space
                            ' placeholder.
                            valores(t) = " "
                        End If
                    Next
                    ''En: Looking for the Mapping - record the data in the array
                    ''Pt: Armazena em um array com o mapeamento do Televox. 
                    ValoresImportar(contReg, 0) = valores(0)
                    ValoresImportar(contReg, 1) = valores(1)
                    ValoresImportar(contReg, 2) = " "
                    ValoresImportar(contReg, 3) = valores(2)
                    ValoresImportar(contReg, 4) = " "
                    ValoresImportar(contReg, 5) = " "
                    ValoresImportar(contReg, 6) = valores(3)
                    ValoresImportar(contReg, 7) = " "
                    ValoresImportar(contReg, 8) = valores(4)
                    ValoresImportar(contReg, 9) = " "
                    ValoresImportar(contReg, 10) = valores(5)
                    ValoresImportar(contReg, 11) = " "
                    ValoresImportar(contReg, 12) = valores(6)
                    ValoresImportar(contReg, 13) = " "
                    ValoresImportar(contReg, 14) = valores(7)
                    ValoresImportar(contReg, 15) = " "
                    ValoresImportar(contReg, 16) = " "
                    ValoresImportar(contReg, 17) = " "
                    ValoresImportar(contReg, 18) = " "
                    ValoresImportar(contReg, 19) = " "
                    ValoresImportar(contReg, 20) = " "
                    ValoresImportar(contReg, 21) = " "
                    ValoresImportar(contReg, 22) = " "
                    ValoresImportar(contReg, 23) = " "
                    contReg += 1
                    Dim li As New ListViewItem
                    li.Text = valores(0)
                    ' Row contReg of ValoresImportar and the item at the same index in
                    ' Importar.lv1 are added together, so the insert loop can use the list index
                    ' as the array row.
                    My.Forms.Importar.lv1.Items.Add(li)
                End If
            Next

            'Executa a forma para importação
            totalregistros = My.Forms.Importar.lv1.Items.Count
            contReg = 0
            My.Forms.Importar.Text = "Selecione os contatos a serem importados"
            My.Forms.Importar.ShowDialog()
            If My.Forms.Importar.Tag = 1 Then
                For e = 0 To My.Forms.Importar.lv1.Items.Count - 1
                    If My.Forms.Importar.lv1.Items(e).Checked Then
                        ' The count goes up for every checked row, whether or not IncluirRegistro
                        ' succeeds.
                        contReg += 1
                        IncluirRegistro(ValoresImportar(e, 0), ValoresImportar(e, 1), ValoresImportar(e, 2), ValoresImportar(e, 3), ValoresImportar(e, 4), ValoresImportar(e, 5), ValoresImportar(e, 6), ValoresImportar(e, 7), ValoresImportar(e, 8), ValoresImportar(e, 9), ValoresImportar(e, 10), ValoresImportar(e, 11), _
                        ValoresImportar(e, 12), ValoresImportar(e, 13), ValoresImportar(e, 14), ValoresImportar(e, 15), ValoresImportar(e, 16), ValoresImportar(e, 17), ValoresImportar(e, 18), ValoresImportar(e, 19), ValoresImportar(e, 20), ValoresImportar(e, 21), ValoresImportar(e, 22), ValoresImportar(e, 23))
                    End If
                Next
                PreencherLista("Select * from Listel")
                Return contReg
            Else
                Return -2
            End If
        Catch exc As Exception
            ' Any failure returns -1, which makes menuImportar_click try the file as an agenda
            ' database next.
            Return -1
        End Try
    End Function

#End Region

#Region "Rotina de remoção"

    ''' <summary>
    ''' Removes the contact selected in the list through the same routine the menu and keyboard use.
    ''' </summary>
    Private Sub btnRemover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemover.Click
        'Chama a função passando o valor do controle de lista 
        RemoverRegistro(Lv1.SelectedItems(0).SubItems(0).Text)

    End Sub

    ''' <summary>
    ''' Deletes every Listel row whose Nome equals nome, removes the matching list item, lowers
    ''' TotalLinhas and moves the selection to a neighbour. When the last contact goes, controls are
    ''' reset.
    ''' </summary>
    Private Sub RemoverRegistro(ByVal nome As String)
        If confirmacaoRemocao Then
            Dim resp As Integer = MessageBox.Show("Tem certeza que deseja remover " & nome & " da agenda?", "Agenda MIRIDEX Beta", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            ' MessageBox.Show returns a DialogResult, and vbYes has the same value as Yes, so No,
            ' Cancel and Esc all keep the contact.
            If resp <> vbYes Then
                Exit Sub
            End If
        End If

        ' The item's position is taken before the delete, so it can decide which row to select
        ' afterwards.
        Dim itens As ListViewItem = Lv1.FindItemWithText(nome)
        Dim index As Integer = itens.Index
        Dim cmd As OleDb.OleDbCommand = conn.CreateCommand

        cmd.CommandText = "Delete From Listel where Nome=?"
        cmd.Parameters.AddWithValue("Nome", nome)
        Try

            cmd.ExecuteNonQuery()
            Lv1.Items(index).Remove()

            ' TotalLinhas drops only after the database delete and the list removal both
            ' succeeded.
            TotalLinhas -= 1
        Catch ex As Exception
            MessageBox.Show("Houve um erro na remoção do registro!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        If Not Lv1.Items.Count = 0 Then
            ' The item now at the same index is selected. If the removed item was last, the one
            ' before it is chosen instead. With 5 items and index 4 removed, 4 remain and index 3
            ' is selected.
            If index < Lv1.Items.Count Then
                Lv1.Items.Item(index).Selected = True
            Else
                Lv1.Items.Item(index - 1).Selected = True
            End If
        Else
            HabilitaControles()
            ' With no contacts left, Ferramentas position 2 (Exportar) is disabled.
            Menu.MenuItems(3).MenuItems(2).Enabled = False
            MessageBox.Show("Atenção! Todos os registros foram removidos.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        itens = Nothing
    End Sub

#End Region

#Region "Rotina para avisar sobre o aniversariante do dia"

    ''' <summary>
    ''' Shows the names whose Aniversario equals today's "dd/MM", for example "07/03" on day 7 of
    ''' month 3, and plays a sound while the message is open. UltAlerta in Usuario is set to today
    ''' only when someone was found, so a found list is announced once per day. Errors are ignored.
    ''' </summary>
    Private Sub VerificarAniversariantes()
        'Verifica os aniversariantes do dia, executa somente se o último alerta 
        'ainda não é o de hoje 
        Dim dia As String = Now.Day
        Dim Mes As String = Now.Month
        ' Day and month are padded to two digits to match the five-character "dd/MM" text stored
        ' in Aniversario.
        If Len(dia) < 2 Then dia = "0" & dia
        If Len(Mes) < 2 Then Mes = "0" & Mes
        Dim hoje As String = dia & "/" & Mes
        Dim cmm As OleDb.OleDbCommand = conn.CreateCommand
        cmm.CommandText = "Select ultAlerta from Usuario"
        Try
            Dim ultimo As String = CStr(cmm.ExecuteScalar)
            ' Today was already announced, so nothing is shown again.
            If hoje = ultimo Then Exit Sub
            Dim str As String
            Dim hojeAni As String = String.Empty
            cmm.CommandText = "SELECT Nome FROM Listel WHERE Aniversario='" & hoje & "'"
            Dim lei As OleDb.OleDbDataReader = cmm.ExecuteReader()
            Do Until lei.Read() = False
                hojeAni &= lei(0).ToString & "." & vbLf
            Loop
            lei.Close()
            If Not hojeAni = String.Empty Then
                hojeAni = vbLf & hojeAni
                ' The WHERE on the previous value updates the row that was just read.
                cmm.CommandText = "UPDATE Usuario SET UltAlerta = ? WHERE UltAlerta = ?"
                cmm.Parameters.AddWithValue("UltAlerta", hoje)
                cmm.Parameters.AddWithValue("Ultimo", ultimo)
                cmm.ExecuteNonQuery()
                ' The birthday sound starts before the modal message and is stopped once the
                ' message is dismissed.
                TocarAudio(True, "Aniversario")
                str = "Aniversariantes de hoje:" & hojeAni
                MessageBox.Show(str, "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Information)
                TocarAudio(False, "Aniversario")
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Rotina para obter os dados de um registro de dados"

    ''' <summary>
    ''' Reads the contact named Nome and, when acao is True, fills the Formulario editor with its
    ''' fields. When acao is False it builds the read-only text of the Consulta form and sizes that
    ''' form to fit. Columns are read by position in Listel order.
    ''' </summary>
    Private Sub PreencherCampos(ByVal Nome As String, ByVal acao As Boolean)
        ''En: Populate form fields with data
        ''Pt: Preenche os campos da form com dados 
        ''Esta rotina tem uma diferença entre a edição e visualização 
        Dim cmm As OleDb.OleDbCommand = conn.CreateCommand
        cmm.CommandText = "Select * From Listel Where Nome=?"
        cmm.Parameters.AddWithValue("Nome", Nome)
        Try
            Dim lei As OleDb.OleDbDataReader = cmm.ExecuteReader()
            Do Until lei.Read() = False
                If acao Then
                    With My.Forms.Formulario
                        ' txtCep and txtAniversario are masked boxes. Turning off BeepOnError
                        ' keeps text assignments that do not fit the mask from beeping.
                        .txtCep.BeepOnError = False
                        .txtAniversario.BeepOnError = False


                        .txtNome.Text = lei(0).ToString
                        .txtTelRes.Text = lei(1).ToString
                        .txtTelCom.Text = lei(2).ToString
                        .txtCel1.Text = lei(3).ToString
                        .txtCel2.Text = lei(4).ToString
                        .txtCel3.Text = lei(5).ToString
                        .txtEmail.Text = lei(6).ToString
                        .txtFacebook.Text = lei(7).ToString
                        .txtEndereco.Text = lei(8).ToString
                        .txtBairro.Text = lei(9).ToString
                        .txtCidade.Text = lei(10).ToString

                        If lei(12).ToString = "" Then
                            .txtCep.Text = String.Empty
                        Else
                            .txtCep.Text = lei(12).ToString
                        End If
                        ' A stored single space means the birthday is empty. It is turned into ""
                        ' so the masked box does not receive the placeholder.
                        If lei(13).ToString = " " Then
                            .txtAniversario.Text = ""
                        Else
                            .txtAniversario.Text = (lei(13).ToString)
                        End If
                        .txtObs.Text = lei(14).ToString
                        .txtFax.Text = lei(15).ToString
                        .txtSite.Text = lei(16).ToString
                        .txtTwitter.Text = lei(17).ToString
                        .txtSkype.Text = lei(18).ToString
                        .txtRamal.Text = lei(19).ToString

                        .cbxEstado.Items.Clear()
                        .cbxEstado.Items.AddRange(NomeEstados) 'Adiciona todos os estados à lista 
                        ' IndexOf compares the stored UF value with each state name. A null or
                        ' unknown value gives -1 and the placeholder text is shown.
                        Dim indE As Integer = Array.IndexOf(NomeEstados, lei(11), 0)
                        If indE < 0 Then 'Não encontrou o item 
                            .cbxEstado.Text = "Selecione um estado"
                        Else
                            .cbxEstado.SelectedIndex = indE
                        End If

                        'Inclui o país e o seleciona 
                        .cbxPais.DropDownStyle = ComboBoxStyle.DropDownList
                        .cbxPais.Items.Clear()
                        ' ObtemDadosExcel fills cbxPais from the country workbook right after the
                        ' clear, so the lookup below searches the current list.
                        ObtemDadosExcel()
                        ' LTrim turns the single-space placeholder into "", which the test below
                        ' treats as "no country".
                        Dim strP As String = LTrim(lei(20).ToString)
                        ' FindString matches the start of an item ignoring case and returns -1
                        ' when nothing matches.
                        Dim indP As Integer = .cbxPais.FindString(strP, 0)
                        If indP < 0 Or strP = String.Empty Then
                            .cbxPais.Text = "Selecione um país"
                        Else
                            .cbxPais.SelectedIndex = indP
                        End If

                        ' CarregarOP fills the three carrier combo boxes from the Operadoras table
                        ' before each one looks up its stored value.
                        CarregarOP()
                        Dim str As String

                        Dim indO As Integer
                        'Operadora 1 
                        With .cbxOp1
                            str = LTrim(lei(21).ToString)
                            indO = .FindString(str, 0)
                            If indO < 0 Or str = String.Empty Then
                                .Text = "Selecione operadora"
                            Else
                                .SelectedIndex = indO
                            End If
                        End With

                        'Operadora 2
                        With .cbxOp2
                            str = LTrim(lei(22).ToString)
                            indO = .FindString(str, 0)
                            If indO < 0 Or str = String.Empty Then
                                .Text = "Selecione operadora"
                            Else
                                .SelectedIndex = indO
                            End If
                        End With

                        'Operadora 3 
                        With .cbxOp3
                            str = LTrim(lei(23).ToString)
                            indO = .FindString(str, 0)
                            If indO < 0 Or str = String.Empty Then
                                .Text = "Selecione operadora"
                            Else
                                .SelectedIndex = indO
                            End If
                        End With

                    End With
                Else
                    'Obtém os valores para visualização
                    Dim legenda() As String = {"Nome: ", "Telefone Residencial: ", "Telefone Comercial: ", "Celular 1: ", "Celular 2: ", "Celular 3: ", "E-mail: ", "Facebook: ", "Logradouro: ", "Bairro: ", "Cidade: ", "Estado: ", "CEP: ", "Aniversário: ", "Observações: " & vbNewLine, "Fax: ", "Web site: ", "Twitter: ", "Skype: ", "Ramal: ", "País: ", "Operadora: ", "Operadora: ", "Operadora: "}
                    Consulta.txtConsulta.Text = ""
                    Dim valor As String = "", totalCont As Integer = 0
                    ' Display order: name, home phone, work phone, extension, fax, cells 1 to 3,
                    ' e-mail, site, Facebook, Twitter, Skype, address, district, city, state, CEP,
                    ' birthday, country, and observations last.
                    Dim ordem() As Integer = {0, 1, 2, 19, 15, 3, 4, 5, 6, 16, 7, 17, 18, 8, 9, 10, 11, 12, 13, 20, 14}
                    For y As Integer = 0 To ordem.Length - 1
                        Dim x1 As Integer = ordem(y)
                        valor = lei(x1).ToString
                        valor = LTrim(valor)
                        valor = RTrim(valor)
                        'Os celulares ficam entre os campos 3 a 5 
                        If x1 >= 3 And x1 <= 5 Then
                            Dim valor_aux As String = lei(x1 + 18).ToString
                            valor_aux = LTrim(valor_aux)
                            valor_aux = RTrim(valor_aux)
                            If Not valor_aux = String.Empty Then
                                ' The number is padded to 20 characters so carriers line up. A
                                ' 13-character number gets 7 spaces before " - Operadora: ".
                                valor &= Space(20 - Len(valor)) & " - Operadora: " & valor_aux
                            End If
                        End If
                        ' Observations get 40 extra pixels of height, on top of the 20 every shown
                        ' line adds below.
                        If x1 = 14 Then 'Se for observações, soma as observações existentes 
                            totalCont += 40
                        End If
                        ' Empty fields and the single-space placeholder are left out, so the text
                        ' shows only filled fields.
                        If valor <> "" And Not valor = " " Then
                            totalCont += 20
                            Consulta.txtConsulta.Text &= legenda(x1) & valor
                            ' Observations come last and their label already ends with a newline,
                            ' so no newline is added after them.
                            If Not x1 = 14 Then Consulta.txtConsulta.Text &= vbNewLine
                        End If
                    Next
                    ' Layout: the text box gets totalCont pixels, the button sits 30 below it, and
                    ' the form ends 50 below the button. Five filled fields without observations
                    ' give a height of 100.
                    Consulta.txtConsulta.Height = totalCont
                    Consulta.btnCancelar.Top = totalCont + Consulta.txtConsulta.Top + 30
                    Consulta.Height = Consulta.btnCancelar.Top + Consulta.btnCancelar.Height + 50
                    Consulta.Tag = totalCont
                End If
            Loop
            lei.Close()
        Catch ex As Exception
            MsgBox("Erro " & vbNewLine & ex.ToString, MsgBoxStyle.Critical, "Erro")
        End Try
    End Sub

#End Region

#Region "Rotina para tratamento da pesquisa de registro"
    ''' <summary>
    ''' Narrows Lv1 to the contacts whose Nome contains the search text. It counts the matches
    ''' first, so an empty result leaves the full list in place and only shows a message.
    ''' </summary>
    Private Sub PesquisarRegistro()
        'Verifica a existência de um nome. Se existir, mostra-o apenas na listview 
        Dim termo As String = txtPesquisa.Text
        Dim STR As String, existe As Integer
        Dim cmm As OleDb.OleDbCommand = conn.CreateCommand
        ' "Nome" after Listel is a table alias. The "%" wildcards on both sides make this a
        ' contains-match.
        STR = "Select Count (*) from Listel Nome Where nome like ?"
        cmm.Parameters.AddWithValue("Nome", "%" & termo & "%")

        cmm.CommandText = STR
        Try
            existe = cmm.ExecuteScalar
            If Not existe = 0 Then
                'o cmm será re-usado para apresentação dos dados 
                STR = "Select * from Listel Nome Where nome like '%" & Replace(termo, "'", "''") & "%'"
                Lv1.Items.Clear()
                ' The list now holds fewer rows than TotalLinhas, which other handlers read as
                ' search mode until Esc reloads everything.
                PreencherLista(STR)
                Lv1.Refresh()
                txtPesquisa.Text = ""
                Lv1.Focus()
                ' Reached only when the count was above zero, so the filtered list has a first
                ' row.
                Lv1.Items(0).Selected = True

            Else
                txtPesquisa.Text = ""
                MessageBox.Show("Não foi encontrado nenhum registro", "Agenda", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show("Houve um erro durante a pesquisa.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub

#End Region

#Region "Rotina para fechamento do programa"
    ''' <summary>
    ''' Closes the shared connection if it is still open and stops the clock timer once the window
    ''' has closed.
    ''' </summary>
    Private Sub Principal_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If conn.State = ConnectionState.Open Then
            conn.Close()
            conn.Dispose()
        End If

        Timer1.Dispose()
    End Sub

    ''' <summary>
    ''' The main window is hidden while child forms such as the editor or the birthday form are
    ''' open. When it becomes visible again, the search-mode hint is repeated if the list is still
    ''' filtered.
    ''' </summary>
    Private Sub Principal_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            If Not Lv1.Items.Count = TotalLinhas And TotalLinhas > 0 Then
                If ExibirDica Then
                    MostrarToolTip("Atenção!", "Lista em modo de pesquisa, pressione Esc para restaurar.", Lv1)
                    tt.RemoveAll()
                End If
            End If
        End If
    End Sub
#End Region

#Region "Formulário"
    ''' <summary>
    ''' Hides the main window and opens Formulario in add mode. The state, country and carrier lists
    ''' are filled and their placeholder captions set. A Tag of 1 tells the form it is adding, while
    ''' EditarRegistro uses 0 for editing.
    ''' </summary>
    Private Sub MenuAdicionarRegistro_Click()
        Me.Hide()
        With My.Forms.Formulario
            .btnOK.Text = "A&dicionar"
            .Text = "Agenda MIRIDEX Beta - Adição de Registros"
            .cbxEstado.Items.Clear()
            .cbxEstado.Text = "Selecione um estado" 'Limpa a caixa de texto do estado 
            .cbxEstado.Items.AddRange(NomeEstados) 'Adiciona todos os estados à lista 
            .cbxEstado.Sorted = True
            .cbxPais.Items.Clear()
            .cbxPais.DropDownStyle = ComboBoxStyle.DropDownList
            .cbxPais.Text = "Selecione um país"
            ' cbxPais was just cleared, so this fills it once with the country list.
            ObtemDadosExcel() 'Preenche o país 
            .cbxOp1.Text = "Selecione operadora"
            .cbxOp2.Text = "Selecione operadora"
            .cbxOp3.Text = "Selecione operadora"
            CarregarOP()
            .Tag = 1
            .Show()
        End With


    End Sub

    Private Sub MenuEditarRegistro_Click()
        EditarRegistro()
    End Sub

    ''' <summary>
    ''' Does nothing without a selection. Otherwise it goes through RemoverRegistro, which applies
    ''' the confirmation option.
    ''' </summary>
    Private Sub MenuRemoverRegistro_Click()
        'Se houver um item selecionado, verifica se realmente deseja remover os dados 
        If Lv1.SelectedItems.Count > 0 Then
            RemoverRegistro(Lv1.SelectedItems(0).SubItems(0).Text)
        End If

    End Sub

    ''' <summary>
    ''' Deletes every Listel row after a Yes. The list is cleared and reloaded from the now empty
    ''' table, and the count, controls and Exportar item are reset to the empty state.
    ''' </summary>
    Private Sub MenuRemoverTodosRegistros_Click()
        If MessageBox.Show("Tem certeza que deseja remover todos os registros da agenda?", "Agenda MIRIDEX Beta", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            'Remove somente se o usuário informou que sim 
            Dim cmm As OleDb.OleDbCommand = conn.CreateCommand
            ' No WHERE clause, so every contact in the open agenda is removed.
            cmm.CommandText = "Delete* From Listel" 'remove todos os dados 
            Try
                cmm.ExecuteNonQuery()
                Lv1.Items.Clear()
                Lv1.Refresh()
                'Altera o valor do Total de Linhas 
                PreencherLista("Select * From Listel")
                TotalLinhas = 0
                HabilitaControles()
                Menu.MenuItems(3).MenuItems(2).Enabled = False
            Catch ex As Exception
                MessageBox.Show("Houve um erro na remoção dos registros.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
#End Region

#Region "Menu - Ajuda"

    ''' <summary>
    ''' Opens the help file next to the executable through its shell association. A missing file
    ''' shows a message, and a failure to launch is ignored.
    ''' </summary>
    Private Sub menuExibirAjuda_click()
        Try
            'Exibe o arquivo da Ferramenta Agenda em chm Compilado 
            If IO.File.Exists(Application.StartupPath & "\Agenda MIRIDEX.chm") Then
                Process.Start(Application.StartupPath & "\Agenda MIRIDEX.chm")
            Else
                MessageBox.Show("O arquivo de ajuda, Agenda.chm não foi encontrado.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub menuSobre_click()
        AboutBox.ShowDialog()
    End Sub


    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub lv1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Lv1.MouseDoubleClick
        MostrarConsulta()
    End Sub


#End Region

#Region "Rotinas de editar, visualizar, copiar e abrir web site e e-mail"
    ''' <summary>
    ''' PreencherCampos with False has to run before ShowDialog, because it writes Consulta's text
    ''' and sets its size.
    ''' </summary>
    Private Sub MostrarConsulta()
        'Consulta o registro selecionado 
        If Lv1.SelectedItems.Count > 0 Then
            PreencherCampos(Lv1.SelectedItems(0).SubItems(0).Text, False)
            With My.Forms.Consulta
                .Text = "Agenda MIRIDEX Beta - Detalhes de " & Lv1.SelectedItems(0).SubItems(0).Text
                .txtConsulta.ScrollBars = ScrollBars.Horizontal
                .ShowDialog()
            End With

        End If
    End Sub

    ''' <summary>
    ''' Fills the editor from the selected contact, hides the main window and opens Formulario in
    ''' edit mode (Tag 0). The OK button starts disabled.
    ''' </summary>
    Private Sub EditarRegistro()
        If Lv1.SelectedItems.Count > 0 Then
            Dim strNome As String = Lv1.SelectedItems(0).SubItems(0).Text
            PreencherCampos(strNome, True)
            Me.Hide()
            With My.Forms.Formulario
                .Text = "Agenda MIRIDEX Beta - Edição de Contato <" & Lv1.SelectedItems(0).SubItems(0).Text & ">"
                .btnOK.Enabled = False
                .Tag = 0
                .Show()
            End With
        End If
    End Sub

    Private Sub ContextoDetalhes(ByVal sender As Object, ByVal e As System.EventArgs)
        MostrarConsulta()
    End Sub

    Private Sub ContextoEditar(ByVal sender As Object, ByVal e As System.EventArgs)
        EditarRegistro()
    End Sub

    ''' <summary>
    ''' Copies the selected contact's details as text. An empty string from obterDadosTexto means
    ''' the query failed, and then nothing is copied and no tip is shown.
    ''' </summary>
    Private Sub ContextoCopiar()
        Dim texto As String = obterDadosTexto(Lv1.SelectedItems.Item(0).SubItems(0).Text)
        If Not texto = String.Empty Then
            CopyToClipboard(texto)
            If ExibirDica Then
                MostrarToolTip("Agenda MIRIDEX Beta", "Detalhes do contato enviado para a área de transferência no formato texto.", BtnPesquisar)
                tt.RemoveAll()
            End If
        End If
    End Sub

    Private Sub ContextoEnviarEmail(ByVal sender As Object, ByVal e As System.EventArgs)
        EnviarEmail()
    End Sub

    Private Sub ContextoSkype()
        MenuChamarSkype_click()
    End Sub

    Private Sub ContextoWebSite()
        MenuAbrirWebSite_click()
    End Sub

    Private Sub ContextoRemover(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoverRegistro(Lv1.SelectedItems(0).SubItems(0).Text)
    End Sub

    Private Sub BtnEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEditar.Click
        EditarRegistro()
    End Sub

    Private Sub CopyToClipboard(ByVal texto As String)
        Clipboard.SetText(texto)
    End Sub

    ''' <summary>
    ''' Builds a plain-text card for the contact named nome, starting with a title line and a blank
    ''' line, with one "label: value" line per filled field in the same order as the Consulta view.
    ''' It returns "" only when the query throws, so a result that is not empty always includes the
    ''' title.
    ''' </summary>
    Private Function obterDadosTexto(ByVal nome As String) As String
        ''En: Combine all user's data and return a text, to sending via clipboard or email 
        ''Pt: Inclui todos os dados do usuário e os retorna em um texto, para copiar pro e-mail 
        Dim cmm As OleDb.OleDbCommand = conn.CreateCommand
        cmm.CommandText = "Select * From Listel where Nome= ?"
        cmm.Parameters.AddWithValue("Nome", nome)
        Try
            Dim Lei As OleDb.OleDbDataReader = cmm.ExecuteReader()
            Dim str As String = "Agenda MIRIDEX Beta - Detalhe de contato" & vbNewLine & vbNewLine
            Dim valor As String
            Dim legenda() As String = {"Nome: ", "Telefone Residencial: ", "Telefone Comercial: ", "Celular 1: ", "Celular 2: ", "Celular 3: ", "E-mail: ", "Facebook: ", "Logradouro: ", "Bairro: ", "Cidade: ", "Estado: ", "CEP: ", "Aniversário: ", "Observações: " & vbNewLine, "Fax: ", "Web site: ", "Twitter: ", "Skype: ", "Ramal: ", "País: ", "Operadora: ", "Operadora: ", "Operadora: "}


            Do Until Lei.Read = False
                ' Column positions in display order. The legend array is still indexed by column,
                ' so each value keeps its own label.
                Dim ordenar() As Integer = {0, 1, 2, 19, 15, 3, 4, 5, 6, 16, 7, 17, 18, 8, 9, 10, 11, 12, 13, 20, 14}
                For y As Integer = 0 To ordenar.Length - 1
                    Dim x As Integer = ordenar(y)
                    valor = Lei(x).ToString
                    valor = LTrim(valor)
                    valor = RTrim(valor)
                    If Not valor = String.Empty Then
                        If x >= 3 And x <= 5 Then
                            ' Cell columns 3 to 5 take their carrier from column x + 18 and pad
                            ' the number to 20 characters before it.
                            Dim valor_aux As String = Trim(Lei(x + 18).ToString)
                            If Not valor_aux = String.Empty Then
                                valor &= Space(20 - Len(valor)) & " - Operadora: " & valor_aux
                            End If
                        End If
                        str &= legenda(x) & valor
                        ' Observations are the last field and keep their own line breaks, so no
                        ' newline is added after them.
                        If Not x = 14 Then
                            str &= vbNewLine
                        End If
                    End If
                Next

            Loop
            Lei.Close()
            Lei = Nothing
            Return str

        Catch exc As Exception
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Runs each time the context menu opens. With no selection every item is disabled. Otherwise
    ''' details, edit, copy, print and remove are enabled, while e-mail, Skype and web site need the
    ''' contact's Email, Skype or Site field to be filled, which costs one query each.
    ''' </summary>
    Private Sub cMenu_PopUp()
        'Habilita/desabilita as opções disponíveis no menu de contexto de acordo com o preenchimento
        'dos campos de contato 
        With cMenu
            If Lv1.SelectedItems.Count = 0 Then
                For q As Integer = 0 To .MenuItems.Count - 1
                    .MenuItems(q).Enabled = False
                Next
            Else
                'Editar sempre será possível 
                .MenuItems(0).Enabled = True
                .MenuItems(1).Enabled = True
                'Caso algum item já tenha sido selecionado 
                .MenuItems(2).Enabled = True
                'Habilita apenas se os itens estiverem preenchidos 
                .MenuItems(3).Enabled = Not campoPreenchido(Lv1.SelectedItems(0).SubItems(0).Text, "Email") = String.Empty
                .MenuItems(4).Enabled = Not campoPreenchido(Lv1.SelectedItems(0).SubItems(0).Text, "Skype") = String.Empty
                .MenuItems(5).Enabled = Not campoPreenchido(Lv1.SelectedItems(0).SubItems(0).Text, "Site") = String.Empty
                'Menu que habilita Impressão e remover, sempre serão permitidos
                .MenuItems(6).Enabled = True
                .MenuItems(7).Enabled = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens the default mail client with a mailto: address taken from the list's E-mail column
    ''' (subitem 3), not from the database. The text must be longer than one character and contain
    ''' "@"; the position InStr returns is treated as True when it is not zero.
    ''' </summary>
    Private Sub EnviarEmail()
        If Lv1.SelectedItems.Count > 0 Then
            Dim email As String
            email = (Lv1.SelectedItems(0).SubItems(3).Text)
            email = Trim(email)
            If Len(email) > 1 And InStr(email, "@") Then
                Try
                    Process.Start("mailto:" & email)
                Catch
                    MessageBox.Show("Houve um erro na abertura do cliente de E-mail padrão do Windows!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End Try
            End If
        End If
    End Sub

#End Region

#Region "Rotinas de Importação e Exportação"

    ''' <summary>
    ''' Reads one VCF file and adds its contact to the agenda and to Lv1. It returns 1 when added, 0
    ''' when the name already exists, and -1 for a missing file, text without BEGIN:VCARD, or any
    ''' failure. Every field starts as the single-space placeholder, so fields missing from the card
    ''' are stored the way other imports store empty values.
    ''' </summary>
    Private Function ImportarVcf(ByVal arquivo As String) As Integer
        'Devolve 1 para importado, 0 para contato já existente e -1 para falha 
        Dim nome As String = " "
        Dim Nascimento As String = " "
        Dim VcfTexto As String
        Dim Email As String = " "
        Dim Celular As String = " ", Celular1 As String = " ", Celular2 As String = " "
        Dim Endereco As String = " "
        Dim Bairro As String = " "
        Dim Cidade As String = " "
        Dim Estado As String = " "
        Dim Pais As String = " "
        Dim Cep As String = " "
        Dim tel As String = " "
        Dim tel1 As String = " "
        Dim Observacao As String = " "
        Dim campo_facebook As String = " "
        Dim site As String = " "
        Dim twitter As String = " "
        Dim skype As String = " ", ramal As String = " "
        Dim fax As String = " "
        Dim Operadora1 As String = " ", Operadora2 As String = " ", Operadora3 As String = " "

        If Not System.IO.File.Exists(arquivo) Then Return -1
        ' Quoted-printable soft line breaks are joined first, so each property is on a single line
        ' before the split.
        VcfTexto = RetirarQuebraVcf(arquivo)
        'validação do arquivo VCF
        If InStr(VcfTexto, "BEGIN:VCARD") > 0 Then
            Try
                'En: Reading the data 
                'Pt: Lendo os dados
                Dim arrVCF() As String = Split(VcfTexto, vbNewLine)
                ' Properties are recognised by their exact prefix at the start of the line. In the
                ' chain below, the first matching branch wins.
                For f = 0 To UBound(arrVCF)
                    Dim campoV As String = arrVCF(f) 'Carrega o valor 
                    'En: Let's see if there is a value before carrying this 
                    'Pt: Ver se há um valor antes de proceder a carga deste 
                    If VerificaCampoVcf(campoV, "N:") Or VerificaCampoVcf(campoV, "N;CHARSET=UTF-8:") Or _
                         VerificaCampoVcf(campoV, "N;ENCODING=QUOTED-PRINTABLE;CHARSET=UTF-8:") Then
                        ' For "N:Family;Given;;;", Segment drops the text through the colon and
                        ' splits on ";", so piece 2 gives "Given". When the given name is empty,
                        ' the family name in piece 1 is used.
                        nome = Segment(campoV, ";", 2)
                        If nome = "" Then
                            nome = Segment(campoV, ";", 1)
                        End If
                        nome = QuotedPrintableDecode(nome, "utf-8")

                    ElseIf VerificaCampoVcf(campoV, "EMAIL:") Or _
                       VerificaCampoVcf(campoV, "EMAIL;INTERNET;ENCODING=QUOTED-PRINTABLE:") Or _
                       VerificaCampoVcf(campoV, "EMAIL;INTERNET:") Then
                        'Executa a carga do E-mail 

                        'En: Loading the e-mail 

                        Email = Segment(campoV, ";", 1)
                        Email = QuotedPrintableDecode(Email, "utf-8")

                    ElseIf VerificaCampoVcf(campoV, "TEL;VOICE:") Or _
                       VerificaCampoVcf(campoV, "TEL;VOICE;HOME:") Or _
                       VerificaCampoVcf(campoV, "TEL;HOME:") Or _
                       VerificaCampoVcf(campoV, "TEL:") Then

                        tel = Segment(campoV, ";", 1)

                    ElseIf VerificaCampoVcf(campoV, "TEL;VOICE;WORK:") Or _
                        VerificaCampoVcf(campoV, "TEL;WORK:") Then
                        tel1 = Segment(campoV, ";", 1)

                    ElseIf VerificaCampoVcf(campoV, "TEL;FAX:") Then
                        fax = Segment(campoV, ";", 1)
                    ElseIf VerificaCampoVcf(campoV, "FACEBOOK:") Then
                        campo_facebook = Segment(campoV, ";", 1)
                    ElseIf VerificaCampoVcf(campoV, "URL:") Then
                        site = Segment(campoV, ";", 1)
                    ElseIf VerificaCampoVcf(campoV, "TWITTER:") Or VerificaCampoVcf(campoV, "TWITTER;ENCODING=QUOTED-PRINTABLE:") Then
                        twitter = Segment(campoV, ";", 1)
                        twitter = QuotedPrintableDecode(twitter, "utf-8")
                    ElseIf VerificaCampoVcf(campoV, "SKYPE:") Or VerificaCampoVcf(campoV, "SKYPE;ENCODING=QUOTED-PRINTABLE:") Then
                        skype = Segment(campoV, ";", 1)
                        skype = QuotedPrintableDecode(skype, "utf-8")
                    ElseIf VerificaCampoVcf(campoV, "ADR;") Or VerificaCampoVcf(campoV, "ADR:") Then
                        'Este processo é feito para trazer os dados de determinadas variáveis 
                        'presentes 
                        If Not SegmentCount(campoV, ";") = 7 Then
                            Dim val As String = arrVCF(f + 1)
                            val = LTrim(val)
                            campoV &= val
                        End If
                        ' The extended address piece is stored as the extension (ramal), but only
                        ' when a work phone was already read earlier in the card.
                        If Not tel1 = " " Then ramal = Segment(campoV, ";", 2)
                        Endereco = Segment(campoV, ";", 3)
                        Endereco = QuotedPrintableDecode(Endereco, "utf-8")
                        Cidade = Segment(campoV, ";", 4)
                        Cidade = QuotedPrintableDecode(Cidade, "utf-8")
                        Estado = Segment(campoV, ";", 5)
                        Estado = QuotedPrintableDecode(Estado, "utf-8")
                        Estado = Estado.ToUpper
                        ' The postal code is cut to 9 characters, the width of the CEP column.
                        Cep = Mid(Segment(campoV, ";", 6), 1, 9)
                        Pais = Segment(campoV, ";", 7)
                        Pais = QuotedPrintableDecode(Pais, "utf-8")
                        'Trata da localização do País
                        Dim leitPais As OleDb.OleDbDataReader = DataReaderPais()
                        Dim paisEncontrado As String = " "
                        ' The country is matched ignoring case against the workbook list and
                        ' stored as spelled there. An unknown country becomes the single-space
                        ' placeholder.
                        Do Until leitPais.Read = False
                            If Pais.ToUpper = leitPais(0).ToString.ToUpper Then
                                paisEncontrado = leitPais(0).ToString
                                Exit Do
                            End If
                        Loop
                        Pais = paisEncontrado
                        leitPais.Close() 'Fecha conexão 
                        'Atua no estado. Procura o estado 
                        Dim inSigla As Integer = Array.IndexOf(SiglaEstados, Estado, 0)
                        Dim inEstados As Integer = Array.IndexOf(NomeEstados, Estado, 0)
                        If inSigla >= 0 Then
                            Estado = NomeEstados(inSigla)
                        ElseIf inEstados >= 0 Then
                            Estado = NomeEstados(inEstados)
                        Else
                            Estado = " "
                        End If

                        'Estudar a possibilidade de analisar o código de endereçamento de DDD ao invés de partir 
                        'do País 
                    ElseIf VerificaCampoVcf(campoV, "TEL;CELL") And Celular = " " Then

                        Celular = Segment(campoV, ";", 1)
                    ElseIf VerificaCampoVcf(campoV, "TEL;CELL") And Celular1 = " " Then
                        Celular1 = Segment(campoV, ";", 1)
                    ElseIf VerificaCampoVcf(campoV, "TEL;CELL") And Celular2 = " " Then
                        Celular2 = Segment(campoV, ";", 1)

                    ElseIf VerificaCampoVcf(campoV, "BDAY:") Then
                        'Carrega aniversário 
                        Dim data As String = Segment(campoV, ";", 1)
                        ' BDAY is read as YYYYMMDD: characters 7 and 8 give the day and characters
                        ' 5 and 6 the month, stored as "DD/MM" like the Aniversario column.
                        Nascimento = Mid(data, 7, 2) & "/" & Mid(data, 5, 2)
                    End If
                Next

                'Trecho impede que o arquivo seja duplicado
                If RegistroExiste(nome) = False Then
                    'Tenta adicionar o registro 
                    If IncluirRegistro(nome, tel, tel1, Celular, Celular1, Celular2, Email, campo_facebook, Endereco, Bairro, Cidade, Estado, Cep, Nascimento, Observacao, fax, site, twitter, skype, ramal, Pais, Operadora1, Operadora2, Operadora3) Then
                        ' The function result is assigned through its name, so it is returned when
                        ' the function reaches its end.
                        ImportarVcf = 1
                        tel = LTrim(tel)
                        tel1 = LTrim(tel1)
                        Email = LTrim(Email)
                        Celular = LTrim(Celular)
                        Celular1 = LTrim(Celular1)
                        Celular2 = LTrim(Celular2)
                        'Inclui a lista 

                        Dim Reg As New ListViewItem
                        Reg.Text = nome
                        ' The Telefone column shows the home phone, or the work phone when the
                        ' home phone is empty.
                        If Not tel = String.Empty Then
                            Reg.SubItems.Add(tel)
                        Else
                            Reg.SubItems.Add(tel1)
                        End If

                        ' Exactly one cell subitem is added: the first non-empty of the three
                        ' numbers, or the third when all are empty. This keeps the e-mail at
                        ' subitem 3, where EnviarEmail reads it.
                        If Not Celular = String.Empty Then Reg.SubItems.Add(Celular)
                        If Celular = String.Empty And Not Celular1 = String.Empty Then Reg.SubItems.Add(Celular1)
                        If Celular = String.Empty And Celular1 = String.Empty Then Reg.SubItems.Add(Celular2)
                        Reg.SubItems.Add(Email)
                        Lv1.Items.Add(Reg)

                    Else
                        ImportarVcf = -1
                    End If
                Else
                    ImportarVcf = 0
                End If
            Catch ex As Exception
                ImportarVcf = -1
            End Try
        Else
            ImportarVcf = -1
        End If

    End Function
    ''' <summary>
    ''' Returns the index-th piece (1-based) of texto split by separador, after dropping everything
    ''' up to and including the first colon. For "C:\dir\f.ltl" and "\", the pieces are "", "dir",
    ''' "f.ltl". An index past the last piece returns "".
    ''' </summary>
    Public Function Segment(ByVal texto As String, ByVal separador As String, ByVal index As Integer) As String
        Dim strSplit() As String 'Armazenará as diversas fatias de informação 
        'Verifica a existência do sinal de dois pontos 
        Dim doisPontos As Integer = InStr(texto, ":")
        If doisPontos > 0 Then
            texto = Mid(texto, doisPontos + 1, Len(texto))
        End If
        strSplit = Split(texto, separador)
        If index - 1 > UBound(strSplit) Then Return String.Empty
        Return strSplit(index - 1)
    End Function

    ''' <summary>
    ''' Counts the pieces Segment would see, using the same colon stripping, so Segment(x, s,
    ''' SegmentCount(x, s)) gives the last piece, such as the file name of a path.
    ''' </summary>
    Public Function SegmentCount(ByVal texto As String, ByVal separador As String) As Integer
        Dim strSplit() As String 'Armazenará as diversas fatias de informação 
        Dim doisPontos As Integer = InStr(texto, ":")
        If doisPontos > 0 Then
            texto = Mid(texto, doisPontos + 1, Len(texto))
        End If
        strSplit = Split(texto, separador)
        SegmentCount = UBound(strSplit) + 1
    End Function

    ''' <summary>
    ''' True only when procura occurs at the very start of texto. A match further into the line does
    ''' not count.
    ''' </summary>
    Private Function VerificaCampoVcf(ByVal texto As String, ByVal procura As String) As Boolean
        'Rotina para verificar a existência de determinado campo
        If InStr(texto, procura) = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes every contact to arquivo as a text export: an upper-cased header template ending with
    ''' an "@" line, then each contact's field lines followed by an "@" line. The text is written
    ''' with the system default encoding. On any error the partial file is deleted and False is
    ''' returned.
    ''' </summary>
    Private Function ExportaTelevox(ByVal arquivo As String) As Boolean
        ''En: Export to Televox 
        ''Pt: Exporta para o Televox 
        If IO.File.Exists(arquivo) Then IO.File.Delete(arquivo) 'Se já existe, apaga
        ' The file was just deleted, so opening in append mode starts it empty.
        Dim escritor As New IO.StreamWriter(arquivo, True, System.Text.Encoding.Default)

        Dim Texto As String
        'Adiciona o template do arquivo
        Texto = "@" & vbNewLine 'Essa é uma quebra de registro
        Texto &= "NOME|TVNOME|[NOME]" & vbNewLine
        Texto &= "TELEFONE|TVTELEF|[TELEFONE]" & vbNewLine
        Texto &= "Comercial|TVCo|[Comercial]" & vbNewLine
        Texto &= "Ramal|TVRamal|[Ramal]" & vbNewLine
        Texto &= "Fax|TVFax|[Fax]" & vbNewLine
        Texto &= "1  Celular|TVCel_A|[Celular1]" & vbNewLine
        Texto &= "2 Celular|TVCel_B|[Celular2]" & vbNewLine
        Texto &= "3 Celular|TVCel_B|[Celular3]" & vbNewLine
        Texto &= "E-mail|TVEmail|[E-mail]" & vbNewLine
        Texto &= "Site|TVSite|[Site]" & vbNewLine
        Texto &= "Facebook|TVFace|[FaceBook]" & vbNewLine
        Texto &= "Twitter|TVTwit|[Twitter]" & vbNewLine
        Texto &= "Skype|TVSkyp|[Skype]" & vbNewLine
        Texto &= "Logradouro|TVENDE|[Endereço]" & vbNewLine
        Texto &= "Bairro|TVBairrO|[Bairro]" & vbNewLine
        Texto &= "Cidade|TVCidaADE|[Cidade]" & vbNewLine
        Texto &= "Estado|TVESTADO|[Estado]" & vbNewLine
        Texto &= "CEP|TVCEP|[CEP]" & vbNewLine
        Texto &= "Aniversário|TVAn|[Ani]" & vbNewLine
        Texto &= "1|TV1|[1]" & vbNewLine
        Texto &= "2|TV2|[2]" & vbNewLine
        Texto &= "3|TV3|[3]" & vbNewLine
        Texto &= "4|TV4|[4]" & vbNewLine
        Texto &= "5|TV5|[5]" & vbNewLine
        Texto &= "6|TV6|[6]" & vbNewLine & "@" & vbNewLine
        Texto = UCase(Texto) 'Coloca todas as letras em maiúscula
        Dim campoNome As String = ""

        'Coloca os valores do banco de dados entre eles 
        Dim cmm As OleDb.OleDbCommand = conn.CreateCommand
        ' Rows are read in descending Nome order and each row's fields in reverse order, and every
        ' piece is put in front of what was already built. The file therefore comes out in
        ' ascending name order with fields in forward order.
        cmm.CommandText = "Select * from Listel order by Nome desc"
        Dim lei As OleDb.OleDbDataReader = Nothing
        Try
            lei = cmm.ExecuteReader()
            Dim dadosGravar As String = "", flag As Boolean = False
            ' Reversed, this is 0,1,2,19,15,3,4,5,6,16,7,17,18,8,9,10,11,12,13,14, the same order
            ' as the header lines: name, phones, extension, fax, cells, e-mail, site, social
            ' fields, address, district, city, state, CEP, birthday and observations.
            Dim ordenar() As Integer = {14, 13, 12, 11, 10, 9, 8, 18, 17, 7, 16, 6, 5, 4, 3, 15, 19, 2, 1, 0}
            Do Until lei.Read = False
                For t = 0 To ordenar.Length - 1
                    Dim y As Integer = ordenar(t)
                    campoNome = lei(y).ToString
                    campoNome = LTrim(campoNome)
                    If Not y = 14 Then
                        ' Every field except observations has its line breaks removed, so it takes
                        ' exactly one line of the record.
                        campoNome = Replace(campoNome, vbNewLine, String.Empty)
                        campoNome = Replace(campoNome, vbLf, String.Empty)
                    End If
                    ' Fields come in reverse, so flag turns on at the record's last non-empty
                    ' field. The "@" put in front at that moment ends up after that field, and
                    ' empty trailing fields are left out of the file.
                    If Not campoNome = "" And flag = False Then
                        flag = True
                        dadosGravar = ("@" & vbNewLine) & dadosGravar 'Apenas na primeira vez no campo 
                    End If

                    'O processamento só pode ser feito se já houver um campo ativo 
                    If flag Then
                        ' After the first non-empty field, an empty column still writes a blank
                        ' line, so later fields keep their line positions.
                        If Not lei(y).ToString = " " Then
                            If y = 14 Then ''Trata das observações 
                                Dim observacoes() As String = Split(campoNome, vbNewLine)
                                campoNome = String.Empty
                                ' Only the first six observation lines are kept, with at most five
                                ' newlines between them, matching the six numbered slots of the
                                ' header.
                                For ds As Integer = 0 To UBound(observacoes)
                                    If ds <= 5 And Not observacoes(ds) = String.Empty Then
                                        campoNome &= observacoes(ds)
                                    End If
                                    If ds < 5 And ds < UBound(observacoes) Then
                                        campoNome &= vbNewLine
                                    End If
                                Next
                            End If
                            If y >= 3 And y <= 5 Then
                                Dim codOp As String = lei(y + 18).ToString
                                codOp = LTrim(codOp)
                                codOp = RTrim(codOp)
                                ' A cell's carrier from column y + 18 is appended after padding
                                ' the number to 20 characters.
                                If Not codOp = "" Then campoNome &= Space(20 - Len(campoNome)) & "Operadora: " & codOp
                            End If
                            dadosGravar = campoNome & vbNewLine & dadosGravar
                        Else
                            dadosGravar = vbNewLine & dadosGravar
                        End If
                    End If
                Next
                ' flag is reset so the next contact gets its own "@" line.
                flag = False

            Loop
            escritor.Write(Texto & dadosGravar) 'Salva para o disco rígido
            escritor.Close()
            lei.Close()
            lei = Nothing
            Return True
        Catch exc As Exception
            escritor.Close()
            escritor.Dispose()
            lei.Close()
            lei = Nothing
            If IO.File.Exists(arquivo) Then IO.File.Delete(arquivo)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes one VCF 2.1 file per contact into pasta, named after the contact's Nome and replacing
    ''' any file of that name. resultado is updated after each file, so the caller can report how
    ''' many were written even when an error stops the loop.
    ''' </summary>
    Private Function ExportarVcf(ByVal pasta As String, ByRef resultado As String) As Boolean
        ''En: Export data to VCF files contacts of mobile
        ''Pt: Função para exportar para VCF
        'Inicio do processamento dos campos 
        Dim strP() As String = {"(à|á|â|ã){1}", "(è|é|ê){1}", "(ì|í|î){1}", "(ò|ó|ô|õ){1}", "(ù|ú|û){1}", "ç{1}", "ñ{1}", "(À|Á|Â|Ã){1}", "(È|É|Ê){1}", "(Ì|Í|Î){1}", "(Ò|Ó|Ô|Õ){1}", "(Ù|Ú|Û){1}", "Ç{1}", "Ñ{1}"}
        Dim contArquivos As Integer = 0
        Dim cmm As OleDb.OleDbCommand = conn.CreateCommand
        cmm.CommandText = "Select * from Listel"
        Dim lei As OleDb.OleDbDataReader = Nothing, escritor As IO.StreamWriter = Nothing
        Try
            'Início do processamento de registros 
            lei = cmm.ExecuteReader()
            Do Until lei.Read = False
                Dim arquivo As String = pasta & "\" & lei(0).ToString & ".VCF" 'Esse arquivo será chamado de principal
                If IO.File.Exists(arquivo) Then IO.File.Delete(arquivo)
                escritor = New IO.StreamWriter(arquivo, True, System.Text.Encoding.Default)
                Dim Campo As String = String.Empty, campoNome As String = String.Empty
                Dim endereco As String = ";;"
                'Montagem básica do texto 
                Dim VcfTexto As String = "BEGIN:VCARD" & vbNewLine & "VERSION:2.1" & vbNewLine
                ' Fields in output order. Columns 8 to 12 are gathered into a single ADR line, and
                ' 19 to 23 (extension, country, carriers) are not exported.
                Dim ordenar() As Integer = {0, 1, 2, 15, 3, 4, 5, 6, 16, 7, 17, 18, 8, 9, 10, 11, 12, 13}
                For y = 0 To ordenar.Length - 1
                    Dim x As Integer = ordenar(y)
                    campoNome = lei(x).ToString
                    If Mid(campoNome, 1, 1) = vbLf Then
                        campoNome = Mid(campoNome, 2)
                    End If

                    Select Case x
                        Case 0
                            Campo = "N"
                            ' The leading ";" writes "N:;Nome", with the family name empty and the
                            ' whole Nome as the given name, which is the piece ImportarVcf reads
                            ' first.
                            campoNome = ";" & campoNome
                        Case 1
                            Campo = "TEL;VOICE;HOME"
                        Case 2
                            Campo = "TEL;VOICE;WORK"
                        Case 15
                            Campo = "TEL;FAX"
                        Case 3 To 5
                            Campo = "TEL;CELL"
                        Case 6
                            If Not campoNome = " " Then Campo = "EMAIL"
                        Case 16
                            Campo = "URL"
                        Case 7
                            Campo = "FACEBOOK"
                        Case 17
                            Campo = "TWITTER"
                        Case 18
                            Campo = "SKYPE"
                        Case 8, 10 To 12
                            Campo = "ADR"
                            campoNome = LTrim(campoNome)
                            ' The address starts as ";;" and each of street, city, state and CEP
                            ' adds "value;". Bairro (column 9) is cleared and left out.
                            endereco &= campoNome & ";"
                        Case 9
                            campoNome = String.Empty
                        Case 13
                            Campo = "BDAY"
                            If Not campoNome = " " And Not campoNome = String.Empty Then
                                'ex: 23/03 (ddmm) ==> BDAY:20030323
                                campoNome = Today.Year & Mid(campoNome, 4, 2) & Mid(campoNome, 1, 2)
                            End If
                    End Select

                    Campo &= ":"
                    If x >= 8 And x <= 12 Then
                        ' If all four address values are empty the text is exactly ";;;;;;" and no
                        ' ADR line is written. Otherwise the value has seven pieces, the count
                        ' ImportarVcf expects.
                        If x = 12 And Not endereco = ";;;;;;" Then
                            campoNome = endereco
                            VcfTexto &= Campo & campoNome & vbNewLine
                        End If
                    Else
                        ' Empty fields and the single-space placeholder produce no line in the
                        ' card.
                        If Not campoNome = " " And Not campoNome = Nothing Then
                            campoNome = LTrim(campoNome)
                            VcfTexto &= Campo & campoNome & vbNewLine
                        End If
                    End If
                Next

                'Correção de falhas 
                VcfTexto &= "END:VCARD" & vbNewLine
                ' A value that began with a line feed would leave the colon on its own line.
                ' Removing that line feed joins the value to its property name.
                If InStr(VcfTexto, ":" & vbLf) > 1 Then
                    VcfTexto = Replace(VcfTexto, ":" & vbLf, ":")
                End If
                escritor.Write(VcfTexto)
                escritor.Close()
                contArquivos += 1
                resultado = "Total de arquivos criados: " & contArquivos.ToString & " de um total de " & TotalLinhas.ToString
            Loop
            lei.Close()
            lei = Nothing
            Return True
        Catch exc As Exception
            If escritor IsNot Nothing Then escritor.Close()
            If lei IsNot Nothing Then lei.Close()
            Return False
        End Try
    End Function


    Private Sub MenuExportarTelevox_Click()
        Dim dialogo As New SaveFileDialog
        With dialogo
            .CheckPathExists = True
            .CreatePrompt = False
            .OverwritePrompt = True
            .InitialDirectory = CType(Environment.SpecialFolder.MyComputer, String)
            .RestoreDirectory = True
            .Filter = "Todos os arquivos (*.*)|*.*"
            .Title = "Entre com o nome do arquivo de agenda a ser criado"
        End With

        ' The export runs only after the user confirmed a file name. The result decides which
        ' message is shown.
        If dialogo.ShowDialog() = DialogResult.OK Then
            If ExportaTelevox(dialogo.FileName) Then
                MessageBox.Show("Exportação concluída com êxito", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Houve um erro durante a exportação dos registros!", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
        dialogo.Dispose()
    End Sub

    Private Sub MenuExportarVcf_click()
        Dim Arq As New FolderBrowserDialog
        With Arq
            .Description = "Escolha a pasta onde serão salvos os arquivos VCF dos contatos"
            .RootFolder = Environment.SpecialFolder.MyComputer
        End With

        'Verifica se a pasta foi escolhida 
        If Arq.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim texto As String = String.Empty
            ' texto is filled by ExportarVcf and shown in both the success and the failure
            ' message, so a partial run still reports its count.
            If ExportarVcf(Arq.SelectedPath, texto) Then
                MessageBox.Show("Exportação concluída!" & vbNewLine & texto, "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("Ocorreu um erro na exportação dos contatos!" & vbNewLine & texto, "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
        Arq.Dispose()
    End Sub
#End Region

#Region "Menu Ferramentas - Opções"

    Private Sub TrocarSenha_click()
        'Chama a janela para trocar senha
        TrocarSenha.ShowDialog()
    End Sub

    Private Sub MenuOperadoras_Click()
        'Chama a forma de inclusão de operadoras 
        Operadoras.ShowDialog()
    End Sub

    Private Sub MenuOpcoes_Click()
        ' The voice list is rebuilt from the Sons\Numeros folders before the options dialog opens,
        ' so new voice folders show up.
        LocalizaVozes() 'Localiza as vozes nos diretórios
        Opc1.ShowDialog()
    End Sub

#End Region

#Region "Banco de dados para o arquivo de configuração"
    ''' <summary>
    ''' Creates the program's config database next to the executable, with a Config table holding
    ''' one row in the UltArq column. RecuperaUltArq reads that row and TrocarUltArq updates it.
    ''' </summary>
    Private Sub CriarConfig()
        'Criar e inserir opções no arquivo de configuração 

        Dim conn1 As New OleDb.OleDbConnection
        Dim cat As New ADOX.Catalog 'Cria o catálogo 
        Dim connstring As String = "Provider=Microsoft.Jet.Oledb.4.0;Data Source=" & Application.StartupPath & "\Agenda MIRIDEX.cfg"
        cat.Create(connstring) 'cria o cat

        conn1.ConnectionString = connstring
        Dim comando As New OleDb.OleDbCommand("CREATE TABLE Config  (UltArq varchar(255))", conn1)
        Try
            Dim q As String
            conn1.Open()

            comando.ExecuteNonQuery() 'configura dados
            q = "Insert into Config (UltArq) values ('ççççç')"
            comando.CommandText = q
            comando.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            conn1.Close()
            conn1.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the UltArq value of the config row whose UltArq is not empty. On error it shows the
    ''' exception and returns Nothing, which makes Load take the no-file path.
    ''' </summary>
    Private Function RecuperaUltArq() As String
        'Esta rotina deve abrir o arquivo de configuração e retornar o último arquivo usado 
        Dim conn1 As OleDb.OleDbConnection = CriarConexao(Application.StartupPath & "\Agenda MIRIDEX.cfg")
        conn1.Open()
        Dim cmm As OleDb.OleDbCommand = conn1.CreateCommand
        cmm.CommandText = "Select UltArq from config where ultarq <>''"
        Try
            Return CStr(cmm.ExecuteScalar)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            conn1.Close()
            conn1.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Replaces the stored last-used path with nomeArquivo. The WHERE only matches a row whose
    ''' UltArq is not empty, so the config row must keep a non-empty value for this update to find
    ''' it.
    ''' </summary>
    Private Sub TrocarUltArq(ByVal nomeArquivo As String)
        'Altera o nome do arquivo com base no último utilizado 
        Dim cnn1 As OleDb.OleDbConnection = CriarConexao(Application.StartupPath & "\Agenda MIRIDEX.cfg")
        cnn1.Open()
        With cnn1.CreateCommand
            .CommandText = "Update config  set ultArq = ? where ultarq <>''"
            .Parameters.AddWithValue("ultArq", nomeArquivo)
            Try
                .ExecuteNonQuery()
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                cnn1.Close()
                cnn1.Dispose()
            End Try
        End With
    End Sub
#End Region

#Region "Configuração do Timer"
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The clock is shown only while the list is unfiltered, so the search-mode warning in pnl1
        ' is not overwritten.
        If Lv1.Items.Count = TotalLinhas Then pnl1.Text = System.DateTime.Now.ToLongDateString & " - " & DateTime.Now.ToShortTimeString & "."
        pnl2.Text = "Total de registros: " & TotalLinhas
        ' Leftover tips are cleared once tips have been deactivated, for example after Esc
        ' restored the list.
        If tt.Active = False Then tt.RemoveAll()
    End Sub

    ''' <summary>
    ''' Speaks the selected item's chosen column one character per tick by playing
    ''' "&lt;char&gt;.wav" from the voice folder named by Nomevoz. Only "-" and digits are played;
    ''' other characters are silent but still use a tick. Playback waits for each sound to finish,
    ''' so a tick cannot overlap the previous one.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        'Incrementa PLetras até que seja maior que a palavra, na SoLetraColuna, exibe o valor das colunas 
        pLetra += 1
        Dim Letra As String = Mid(Lv1.SelectedItems(0).SubItems(SoletraColuna).Text, pLetra, 1)
        Dim arquivo As String = Application.StartupPath & "\Sons\Numeros\" & Nomevoz & "\" & Letra & ".wav"
        'Continua o processamento 
        If InStr("-0123456789", Letra) > 0 And System.IO.File.Exists(arquivo) Then
            Try
                My.Computer.Audio.Play(arquivo, AudioPlayMode.WaitToComplete)
            Catch ex As Exception
                MessageBox.Show("Houve um erro ao reproduzir o arquivo " & arquivo & "." & vbNewLine & "Verifique o arquivo.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
        ' The timer stops after the last character. For "98-7" it plays 9, 8, "-" and 7, then
        ' stops when pLetra reaches 4.
        If pLetra >= Len(Lv1.SelectedItems(0).SubItems(SoletraColuna).Text) Then
            Timer2.Enabled = False
            pLetra = 0
        End If
    End Sub
#End Region

#Region "Tratamento da lista em ordem alfabética"
    Private Sub ListaOrdem_Checked()

        mMenu.MenuItems(1).MenuItems(0).Text = "Lista em ordem alfabética"
        Lv1.Sorting = SortOrder.None
        Lv1.Refresh()
    End Sub

#End Region

#Region "Localização de vozes"

    ''' <summary>
    ''' Lists the voice subfolders of Sons\Numeros in the options form. If the configured voice
    ''' folder is missing, the first voice is selected and stored through AtualizaVoz. Otherwise the
    ''' configured voice is selected by prefix match.
    ''' </summary>
    Private Sub LocalizaVozes() 'Verifica se a voz padrão existe  
        'Verifica as pastas disponíveis no diretório \Sons\Numeros e faz a inclusão na lista 
        With My.Forms.Opc1
            Dim folder As String
            .cmbVoz.Items.Clear()
            .cmbVoz.Text = "Adicione vozes"
            For Each folder In System.IO.Directory.GetDirectories(Application.StartupPath & "\Sons\Numeros")
                .cmbVoz.Items.Add(IO.Path.GetFileName(folder))
            Next
            If .cmbVoz.Items.Count = 0 Then ' Garante que o primeiro item seja selecionado 
                .cmbVoz.SelectedIndex = -1
            ElseIf .cmbVoz.Items.Count > 0 And Not System.IO.Directory.Exists(Application.StartupPath & "\Sons\Numeros\" & Nomevoz) Then
                .cmbVoz.SelectedIndex = 0
                .AtualizaVoz(.cmbVoz.Items(0).ToString)
            Else 'Prepara para usar a última voz configurada 
                .cmbVoz.SelectedIndex = (.cmbVoz.FindString(Nomevoz, 0))
            End If
        End With
    End Sub
#End Region

#Region "Dados do Excel  para País e DDD "
    ''' <summary>
    ''' Appends the country list to Formulario.cbxPais. It reads the "paises" column of the "paises"
    ''' sheet from lpm.lpa, opened as an Excel 8.0 workbook through the Jet provider. Callers clear
    ''' the combo box first, and errors only show their message.
    ''' </summary>
    Public Sub ObtemDadosExcel()
        Dim cn As New OleDb.OleDbConnection
        Dim cmd As New OleDb.OleDbCommand
        Try
            cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\lpm.lpa; Extended Properties=Excel 8.0"
            cn.Open()
            cmd.Connection = cn
            cmd.CommandText = "Select paises From paises"
            Dim DtR As OleDb.OleDbDataReader = cmd.ExecuteReader()
            Try
                Do Until DtR.Read() = False
                    My.Forms.Formulario.cbxPais.Items.Add(DtR(0).ToString)
                Loop
            Finally
                DtR.Close()
                cn.Close()
            End Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an open reader over the same country list. The caller has to close it, as
    ''' ImportarVcf does after its search.
    ''' </summary>
    Private Function DataReaderPais() As OleDb.OleDbDataReader
        Dim cn As New OleDb.OleDbConnection
        Dim cmd As New OleDb.OleDbCommand
        'retorna apenas os países
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\lpm.lpa; Extended Properties=Excel 8.0"
        cn.Open()
        cmd.Connection = cn
        cmd.CommandText = "Select paises From paises"

        ' Closing the reader closes its connection too.
        Dim DtR As OleDb.OleDbDataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Return DtR
    End Function

    ''' <summary>
    ''' Runs when Ações opens. Copy needs only a selection, while e-mail and web site need the
    ''' contact's Email or Site field to be filled. Skype also needs skype.exe at a fixed path under
    ''' Program Files.
    ''' </summary>
    Private Sub MenuAcoes_Select()

        ''Envio de e-mail tem de verificar se existe o e-mail 
        'Chamar no skype - Verificar se o nome existe 
        'Abrir endereço - Verificar se o site está preenchido 
        With Menu.MenuItems(1)
            If Lv1.SelectedItems.Count = 0 Then
                'Sem itens selecionados, desabilita todas as ações 
                .MenuItems(0).Enabled = False
                .MenuItems(1).Enabled = False
                .MenuItems(2).Enabled = False
                .MenuItems(3).Enabled = False
            Else
                .MenuItems(0).Enabled = True
                ' - Caso exista o e-mail 
                .MenuItems(1).Enabled = Not campoPreenchido(Lv1.SelectedItems(0).SubItems(0).Text, "Email") = String.Empty
                ' - Caso exista registro no Skype 
                .MenuItems(2).Enabled = Not campoPreenchido(Lv1.SelectedItems(0).SubItems(0).Text, "Skype") = String.Empty And System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\skype\phone\skype.exe")
                .MenuItems(3).Enabled = Not campoPreenchido(Lv1.SelectedItems(0).SubItems(0).Text, "Site") = String.Empty
            End If
        End With

    End Sub

    Private Sub MenuCopiarDetalhes_click()
        ContextoCopiar()

    End Sub

    Private Sub MenuEnviarEmail_click()

        EnviarEmail()

    End Sub

    ''' <summary>
    ''' Starts a call through the callto: URI with the contact's stored Skype name, and the shell
    ''' hands it to whatever program handles that scheme.
    ''' </summary>
    Private Sub MenuChamarSkype_click()

        If Lv1.SelectedItems.Count > 0 Then
            Dim Skype As String = campoPreenchido(Lv1.SelectedItems(0).SubItems(0).Text, "Skype")
            Try
                Process.Start("callto:" & Skype)
                If ExibirDica Then
                    MostrarToolTip("Agenda MIRIDEX Beta", "Ligando para " & Lv1.SelectedItems(0).SubItems(0).Text & "via Skype.", StatusBar1)
                    tt.RemoveAll()
                End If

            Catch ex As Exception
                MessageBox.Show("Houve um erro ao tentar chamar o contato no Skype", "Agenda MIRIDEX Beta", MessageBoxButtons.OK)
            End Try
        End If

    End Sub

    Private Sub MenuAbrirWebSite_click()
        'Abrir Web Site 
        Dim site As String
        If Lv1.SelectedItems.Count > 0 Then
            Dim strNome As String = Lv1.SelectedItems(0).SubItems(0).Text
            site = campoPreenchido(strNome, "Site")

            If Not site = String.Empty Then
                Try
                    If ExibirDica Then
                        MostrarToolTip("Agenda MIRIDEX Beta", "Abrindo a página da internet: " & site & "...", StatusBar1)
                        tt.RemoveAll()
                    End If
                    ' The stored site text is given to the shell as is, which opens it with its
                    ' default handler. A value it cannot open shows the error message.
                    Process.Start(site)
                Catch ex As Exception
                    MessageBox.Show("Houve um erro ao tentar abrir o navegador padrão do Windows!" & vbLf & "Verifique se o endereço foi digitado corretamente.", "Agenda MIRIDEX Beta", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the value of column campo for the contact named Nome, or "" when the value is empty,
    ''' the placeholder space, missing, or the query fails. campo is inserted into the SQL text, so
    ''' callers pass only Listel column names written in code.
    ''' </summary>
    Public Function campoPreenchido(ByVal Nome As String, ByVal campo As String) As String
        Dim cmm As OleDb.OleDbCommand = conn.CreateCommand
        cmm.CommandText = "Select " & campo & " from listel " & _
       " where Nome=?"
        cmm.Parameters.AddWithValue("Nome", Nome)

        Try

            ' No matching row gives Nothing, and Nothing compares equal to String.Empty, so that
            ' case also returns "".
            Dim strReg = CStr(cmm.ExecuteScalar)
            If Not strReg = String.Empty And Not strReg = " " Then
                Return strReg
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Reads column campo from the single Config row over the given connection and returns True
    ''' only when it holds "1". A missing column or any other error gives False.
    ''' </summary>
    Public Function ConfigAgenda(ByVal cn As OleDb.OleDbConnection, ByVal campo As String) As Boolean
        Dim conf As OleDb.OleDbCommand = cn.CreateCommand
        conf.CommandText = "Select " & campo & " from config"
        Try
            Dim cont As String = CStr(conf.ExecuteScalar)
            Return (cont = "1")
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads every carrier name from Operadoras into the three carrier combo boxes of Formulario.
    ''' With rows "A" and "B", the text is built as "A|B|", trimmed to "A|B", and split into two
    ''' items.
    ''' </summary>
    Private Sub CarregarOP()
        Dim cmm As OleDb.OleDbCommand = conn.CreateCommand
        cmm.CommandText = "Select * from Operadoras"
        Dim Str As String
        Try
            Dim Lei As OleDb.OleDbDataReader = cmm.ExecuteReader
            Do Until Lei.Read() = False
                Str &= Lei(0).ToString & "|"
            Loop
            Lei.Close()
            If Not Str = String.Empty Then 'Remove o último separador 
                Str = Mid(Str, 1, Len(Str) - 1)
            End If
            Dim operadoras() As String = Split(Str, "|")
            'Preenche as ComboBox'
            With My.Forms.Formulario
                .cbxOp1.Items.AddRange(operadoras)
                .cbxOp2.Items.AddRange(operadoras)
                .cbxOp3.Items.AddRange(operadoras)
            End With

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Impressão de Contatos"

    Private Sub menuImprimir_Click()
        impressao()
    End Sub

    ''' <summary>
    ''' Prints the selected contact after the print dialog is confirmed. A new PrintDocument with
    ''' its own handlers is made each time, so handlers never pile up on one document.
    ''' </summary>
    Private Sub impressao()
        If Lv1.SelectedItems.Count > 0 Then
            'Instancia as classes para impressão 
            Dim dlg As New PrintDialog
            Dim pdRelatorios = New System.Drawing.Printing.PrintDocument
            AddHandler pdRelatorios.PrintPage, AddressOf pdRelatorios_PrintPage
            AddHandler pdRelatorios.BeginPrint, AddressOf Begin_Print
            AddHandler pdRelatorios.EndPrint, AddressOf End_Print
            With dlg
                .AllowPrintToFile = False
                .AllowSelection = False
                .Document = pdRelatorios
            End With

            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                pdRelatorios.Print()
            End If
        End If
    End Sub
    Private Sub Begin_Print(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
        'Reconfigura o número da página 
        paginaAtual = 1
    End Sub

    ''' <summary>
    ''' Draws one page: rules at fixed heights 60, 160 and 190 with the title between them, then the
    ''' contact's text lines from obterDadosTexto, starting 100 units below the top margin.
    ''' HasMorePages is left False, so printing ends after this page.
    ''' </summary>
    Private Sub pdRelatorios_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'Variáveis especialmente necessárias para a impressão: 
        Dim LinhaPagina As Integer
        Dim Limite As Single = 0
        LinhaPagina = 0

        'Esse limite definirá as margens superior e inferior 
        Dim Left As Single = e.MarginBounds.Left
        Dim Top As Single = e.MarginBounds.Top + 100
        Dim Right As Single = e.MarginBounds.Right
        Dim Bottom As Single = e.MarginBounds.Bottom
        Dim Pena As New Pen(Color.Black, 1)
        Dim fontcolum As New Font("Arial", 9, FontStyle.Bold)
        Dim fontTitulo As New Font("Arial", 15, FontStyle.Bold)
        Dim fontSubTitulo As New Font("Arial", 12, FontStyle.Bold)
        Dim fontnormal As New Font("Arial", 8)
        Dim fontMemo As New Font("Arial", 12)

        Dim ContadorColumnas As Integer = 0
        'Configurações da fonte a ser utilizada para todo o texto
        'Montagem do cabeçalho
        'Para a impressão, irei iniciar primeiramente pelas linhas e bordas, depois os textos 


        LinhaPagina = 0
        ContadorColumnas = 0

        'Linha de topo 
        'Impressão das linhas: 
        e.Graphics.DrawLine(Pena, Left, 60, Right, 60)
        'Linha do título 
        e.Graphics.DrawLine(Pena, Left, 160, Right, 160)
        e.Graphics.DrawString("Agenda MIRIDEX - Detalhe de contato" & DateTime.Today, fontTitulo, Brushes.Black, Left + 250, 120, New StringFormat)
        e.Graphics.DrawLine(Pena, Left, 190, Right, 190)
        ' Limite is the number of fontMemo lines that fit in the margin height, minus 12. With a
        ' 900-unit margin area and 18-unit lines that gives 50 - 12 = 38.
        Limite = CInt(e.MarginBounds.Height / fontMemo.GetHeight(e.Graphics) - 12)
        Dim dados As String = obterDadosTexto(Lv1.SelectedItems.Item(0).SubItems(0).Text)
        ' Line breaks become "|" so that Split gives one array entry per text line.
        dados = Replace(dados, vbNewLine, "|")
        Dim linhas() As String = Split(dados, "|")

        ' Starting at 1 skips the card's title line, because the page title is drawn separately.
        ' Entry 1 is the blank line after it.
        Dim q As Byte = 1
        Do While LinhaPagina < Limite AndAlso q <= UBound(linhas)
            Dim Top1 As Single = Top + (LinhaPagina * fontMemo.GetHeight(e.Graphics))
            e.Graphics.DrawString(linhas(q), fontMemo, Brushes.Black, Left + 100, Top1, New StringFormat)
            LinhaPagina += 1
            q += 1
        Loop

    End Sub

    Private Sub End_Print(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)
    End Sub
#End Region

#Region "Retira as referências de quebra de linha no arquivo VCF"
    ''' <summary>
    ''' Reads the whole VCF and removes every "=" that ends a line together with its line break.
    ''' These are quoted-printable soft breaks, so "Rua=" followed by "Nova" on the next line
    ''' becomes "RuaNova".
    ''' </summary>
    Private Function RetirarQuebraVcf(ByVal arquivo As String) As String
        'Retira “=” no final da linha e a quebra de registro para o processamento do arquivo 
        Dim leitor As New IO.StreamReader(arquivo)
        Dim Texto As String = leitor.ReadToEnd
        leitor.Close()
        Return Replace(Texto, "=" & vbNewLine, String.Empty)
    End Function
#End Region

#Region "Tratamento de codificação dos dados importados"
    ''' <summary>
    ''' Decodes quoted-printable text through the CDO.Message COM object by late binding. The text
    ''' is written into an encoded quoted-printable body stream and read back from the decoded
    ''' stream in CharSet. Each "=XX" hex pair turns back into its byte before the bytes are read as
    ''' text. If CDO cannot be created the call throws, and ImportarVcf's Try turns that into -1.
    ''' </summary>
    Private Function QuotedPrintableDecode(ByVal SourceData As String, ByVal CharSet As String) As Object
        'Decodifica dados de vCard (Content-Transfer-Encoding: quoted-printable)
        Dim oCdoMessage, oCdoDataStream
        oCdoMessage = CreateObject("CDO.Message")
        With oCdoMessage.BodyPart
            .ContentTransferEncoding = "quoted-printable"
        End With
        oCdoDataStream = oCdoMessage.BodyPart.GetEncodedContentStream()
        If VarType(SourceData) = vbString Then
            oCdoDataStream.charset = CharSet
            oCdoDataStream.WriteText(SourceData)
        Else
            oCdoDataStream.Type = 1
            oCdoDataStream.Write(SourceData)
        End If
        oCdoDataStream.Flush()

        oCdoDataStream = oCdoMessage.BodyPart.GetDecodedContentStream()
        oCdoDataStream.CharSet = CharSet
        QuotedPrintableDecode = oCdoDataStream.ReadText()
    End Function
#End Region

End Class
