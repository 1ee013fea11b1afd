Imports System.IO

''' <summary>Starts the program's main window and drives it as a user does, for the tests.</summary>
Friend Module Programa
    Public ReadOnly Property Configuracao As String
        Get
            Return Path.Combine(Application.StartupPath, "Agenda MIRIDEX.cfg")
        End Get
    End Property

    Public ReadOnly Property Principal As Principal
        Get
            Return Agenda_MIRIDEX.My.MyProject.Forms.Principal
        End Get
    End Property

    ''' <summary>A new folder for one test's agendas and files.</summary>
    Public Function NovaPasta() As String
        Dim pasta As String = Path.Combine(Path.GetTempPath(), "agenda-testes", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(pasta)
        Return pasta
    End Function

    ''' <summary>
    ''' Starts the program as its first run does when novo is set (no configuration file yet),
    ''' else as a later run: the main window is shown, and Principal_Load runs.
    ''' </summary>
    Public Function Iniciar(ByVal novo As Boolean) As Principal
        conn.Close()
        If novo AndAlso File.Exists(Configuracao) Then File.Delete(Configuracao)
        Principal.Show()
        Return Principal
    End Function

    ''' <summary>Arquivo > Nova agenda, answered with the file and the user's name and password.</summary>
    Public Sub NovaAgenda(ByVal dialogos As Dialogos, ByVal arquivo As String, ByVal usuario As String, ByVal senha As String)
        dialogos.Arquivo(arquivo)
        dialogos.Janela(Of CadastroSenha)(Sub(f)
                                                 f.txtUsuario.Text = usuario
                                                 f.txtSenha1.Text = senha
                                                 f.txtSenha2.Text = senha
                                                 f.btnOK.PerformClick()
                                             End Sub)
        Principal.Menu.MenuItems(0).MenuItems(0).PerformClick()
    End Sub

    ''' <summary>The next login window is answered with this name and password, or cancelled.</summary>
    Public Sub Entrar(ByVal dialogos As Dialogos, ByVal usuario As String, ByVal senha As String)
        dialogos.Janela(Of Login)(Sub(f)
                                         If usuario Is Nothing Then
                                             f.btnCancelar.PerformClick()
                                         Else
                                             f.txtUsuario.Text = usuario
                                             f.txtSenha.Text = senha
                                             f.btnOK.PerformClick()
                                         End If
                                     End Sub)
    End Sub

    ''' <summary>One value of the open agenda, through the program's connection.</summary>
    Public Function Valor(ByVal sql As String) As Object
        Dim comando = conn.CreateCommand
        comando.CommandText = sql
        Return comando.ExecuteScalar()
    End Function

    Public Function Nomes() As String()
        Return Principal.lv1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    ''' <summary>Adds a contact through the program's own insert, blanks as it stores them.</summary>
    Public Sub Contato(ByVal nome As String, Optional ByVal telefone As String = "1111-2222", Optional ByVal aniversario As String = " ", Optional ByVal email As String = " ")
        IncluirRegistro(nome, telefone, " ", " ", " ", " ", email, " ", " ", " ", " ", " ", " ", aniversario, " ", " ", " ", " ", " ", " ", " ", " ", " ", " ")
    End Sub

    ''' <summary>The main menu's item under these captions, for example "Ferramentas", "Opções".</summary>
    Public Function Item(ParamArray legendas() As String) As MenuItem
        Dim itens As Menu.MenuItemCollection = Principal.Menu.MenuItems
        Dim achado As MenuItem = Nothing
        For Each legenda As String In legendas
            achado = itens.Cast(Of MenuItem).First(Function(m) m.Text.Replace("&", "") = legenda)
            achado.PerformSelect()
            itens = achado.MenuItems
        Next
        Return achado
    End Function

    ''' <summary>The next InputBox is answered with texto.</summary>
    Public Sub Digitar(ByVal dialogos As Dialogos, ByVal texto As String)
        dialogos.Janela(Of Form)(Sub(f)
                                     f.Controls.OfType(Of TextBox).Single().Text = texto
                                     f.DialogResult = DialogResult.OK
                                 End Sub)
    End Sub
End Module
