' Keeps a contacts database in an Access file open through one shared OleDb connection, and
' mirrors its state onto the main window and the contact-entry form. Every query runs on the
' module field conn, which must already be open; CriarConexao only builds an unopened connection
' and leaves conn untouched. Loading the list records the whole table's row count, which
' HabilitaControles then combines with the connection state and list size to enable or disable
' menus and buttons. Config values read by ObterConfiguracao include a pipe-separated flag string;
' ResetaControles hides the entry form's optional groups, and PosicionaControles then shows and
' stacks the flagged ones, so those three run in that order. Smaller helpers play MP3 sounds
' through MCI, read and write INI files, escape text and filter keystrokes.
Imports System.Data.OleDb
Imports System.Text
Module ModuloAgenda
    ''' <summary>
    ''' Shared connection that PreencherLista, IncluirRegistro, AlterarRegistro, RegistroExiste and
    ''' ObterConfiguracao run their commands on, and whose State HabilitaControles reads to decide
    ''' what the user may do.
    ''' </summary>
    Public conn As New OleDbConnection
    Public conn1 As New OleDbConnection

    ''' <summary>
    ''' Option flags filled from the Config table by ObterConfiguracao, one column each in
    ''' positional order; they keep their previous values if that read fails.
    ''' </summary>
    Public alertaAni As Boolean
    Public ExibirDica As Boolean
    Public ConfirmacaoAlteracao As Boolean
    Public confirmacaoRemocao As Boolean
    Public exibirLogin As Boolean
    Public confirmacaoSair As Boolean
    ''' <summary>
    ''' Pipe-separated flags, one per optional field group, read by PosicionaControles; entry i
    ''' equal to "1" shows group i.
    ''' </summary>
    Public OpcoesExibicao As String
    Public Nomevoz As String

    ''' <summary>
    ''' Window caption; PreencherLista restores the main form's title to it when a load fails.
    ''' </summary>
    Public Const titulo As String = "Agenda MIRIDEX Beta"


    Public dbArquivo As String

    ''' <summary>
    ''' Parallel to SiglaEstados by index, so both arrays must keep the same order and the same 27
    ''' entries. For example, index 25 pairs "SÃO PAULO" with "SP".
    ''' </summary>
    Public NomeEstados() As String = New String() {"ACRE", "ALAGOAS", "AMAZONAS", "AMAPÁ", "BAHIA", "CEARÁ", "DISTRITO FEDERAL", "ESPÍRITO SANTO", "GOIÁS", "MARANHÃO", "MATO GROSSO", "MATOGROSSO DO SUL", "MINAS GERAIS", "PARÁ", "PARAÍBA", "PARANÁ", "PERNAMBUCO", "PIAUÍ", "RIO DE JANEIRO", "RIO GRANDE DO NORTE", "RIO GRANDE DO SUL", "RONDÔNIA", "RORAIMA", "SANTA CATARINA", "SERGIPE", "SÃO PAULO", "TOCANTINS"}
    Public SiglaEstados() As String = New String() {"AC", "AL", "AM", "AP", "BA", "CE", "DF", "ES", "GO", "MA", "MT", "MS", "MG", "PA", "PB", "PR", "PE", "PI", "RJ", "RN", "RS", "RO", "RR", "SC", "SE", "SP", "TO"}

    Public dadosCombo() As String
    ''' <summary>
    ''' Row count of the whole Listel table, set by PreencherLista before the filtered query runs;
    ''' HabilitaControles uses zero here to tell an empty database from an empty search result.
    ''' </summary>
    Public TotalLinhas As Long
    Public Declare Function mciSendCommand Lib "winmm.dll" Alias "mciSendCommandA" (ByVal wDeviceID As Integer, ByVal uMessage As String, ByVal dwParam1 As Integer, ByVal dwParam2 As Object) As Integer
    Public Declare Function mciGetErrorString Lib "winmm.dll" Alias "mciGetErrorStringA" (ByVal dwError As Integer, ByVal lpstrBuffer As String, ByVal uLength As Integer) As Integer

    ''' <summary>
    ''' TocarAudio sends its open, play, stop and close commands through this string interface; a
    ''' return of zero means MCI accepted the command.
    ''' </summary>
    Public Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Integer


    ''' <summary>
    ''' Builds a Jet 4.0 OLE DB connection string for the given database file path and returns the
    ''' connection unopened. The local conn shadows the module field, so the shared connection is
    ''' not replaced; the caller must assign and open the result itself.
    ''' </summary>
    Public Function CriarConexao(ByVal arq As String) As OleDbConnection
        Dim conn As New OleDbConnection
        conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & arq

        Return conn
    End Function
    ''' <summary>
    ''' After this close, HabilitaControles sees conn as not open and disables the data controls.
    ''' </summary>
    Public Sub FecharConexao()
        conn.Close()
    End Sub
    ''' <summary>
    ''' Reloads the main list view from a caller-supplied query. sqlTxt must be a SELECT without an
    ''' ORDER BY, since " Order by Nome" is appended, and must return at least seven columns in this
    ''' order: name, two phone columns, three mobile columns, then the column shown in the third
    ''' sub-item.
    ''' </summary>
    Public Sub PreencherLista(ByVal sqlTxt As String)
        Dim comando As OleDbCommand = conn.CreateCommand
        Dim dr As OleDbDataReader
        Dim pos As Integer
        Dim tel As String
        Dim lvi As ListViewItem

        ' Reset first so that a failing count leaves zero, which HabilitaControles treats as an
        ' empty table.
        TotalLinhas = 0


        Try
            ' Counts every row of Listel, independent of any filter in sqlTxt, so TotalLinhas
            ' stays the table size even when the search below returns nothing.
            comando.CommandText = "SELECT COUNT (*) FROM Listel"
            TotalLinhas = CInt(comando.ExecuteScalar)
            comando.CommandText = sqlTxt + " Order by Nome"
            dr = comando.ExecuteReader
            pos = 0
            Principal.lv1.Items.Clear()

            Do While dr.Read()

                lvi = New ListViewItem()
                tel = String.Empty
                lvi.Text = dr(0)

                ' Shows the first of columns 1 and 2 that is neither empty nor a single space; a
                ' database null converts to an empty string and is skipped. Example: column 1 " "
                ' and column 2 "3333-4444" give "3333-4444".
                For pos = 1 To 2
                    If dr(pos).ToString <> "" And dr(pos).ToString <> " " Then
                        tel = dr(pos).ToString
                        Exit For
                    End If
                Next
                lvi.SubItems.Add(tel)
                tel = ""
                ' Same choice over columns 3 to 5, but the test here is for DBNull rather than an
                ' empty string, so a stored empty string ends the search with an empty cell.
                For pos = 3 To 5
                    If dr(pos) IsNot DBNull.Value And dr(pos).ToString <> " " Then
                        tel = dr(pos).ToString
                        Exit For
                    End If
                Next
                lvi.SubItems.Add(tel)

                ' A value that is a single space is shown as an empty cell.
                If dr(6).ToString = " " Then
                    lvi.SubItems.Add(String.Empty)
                Else
                    lvi.SubItems.Add(dr(6).ToString)
                End If
                Principal.lv1.Items.Add(lvi)
            Loop

            ' This menu entry is enabled only when the table holds rows, judged by the unfiltered
            ' count.
            Principal.Menu.MenuItems(3).MenuItems(2).Enabled = (TotalLinhas > 0)
            dr.Close()
            Principal.lv1.Refresh()
        Catch ex As Exception
            If dr IsNot Nothing Then dr.Close()
            Principal.Text = ModuloAgenda.titulo
            MsgBox("Erro " + vbCrLf + ex.ToString, MsgBoxStyle.Critical, "Erro")
        End Try

        ' Runs after both success and failure so menus and buttons always match the connection
        ' state and the new TotalLinhas.
        HabilitaControles()
    End Sub
    ''' <summary>
    ''' iniciar True opens and plays &lt;StartupPath&gt;\Sons\Gerais\&lt;arquivo&gt;.mp3 from the
    ''' start. "wait" blocks the caller until the sound ends. iniciar False stops and closes it. Every
    ''' file uses the alias bgMusic, so a sound must be closed before another is opened. If the file
    ''' is missing, nothing is sent to MCI and the result is False, the function's default.
    ''' </summary>
    Public Function TocarAudio(ByVal iniciar As Boolean, ByVal arquivo As String) As Boolean
        Dim errCode As Int32

        arquivo = Application.StartupPath & "\Sons\Gerais\" + arquivo + ".mp3"

        If Not System.IO.File.Exists(arquivo) Then
        Else
            ' Quotes the path so an install folder containing spaces stays one argument in the MCI
            ' command string.
            arquivo = ControlChars.Quote & arquivo & ControlChars.Quote

            If iniciar = True Then
                Dim arg As String = "open " & arquivo & " type MPEGVideo alias bgMusic wait"
                errCode = mciSendString(arg, Nothing, 0, 0)
                arg = "play bgMusic from 0 wait"
                errCode = mciSendString(arg, Nothing, 0, 0)
            ElseIf iniciar = False Then
                Dim arg As String = "stop bgMusic"
                errCode = mciSendString(arg, Nothing, 0, 0)
                arg = "close bgMusic wait"
                errCode = mciSendString(arg, Nothing, 0, 0)
            End If
            ' The result echoes iniciar, True after play and False after stop; the errCode values
            ' are not consulted.
            TocarAudio = iniciar

        End If


    End Function
    Public Declare Auto Function GetPrivateProfileString Lib "Kernel32" Alias "GetPrivateProfileString" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public Declare Auto Function WritePrivateProfileString Lib "Kernel32" Alias "WritePrivateProfileString" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Reads one key from an INI file through the Windows API. The 500-character buffer caps the
    ''' value, so longer entries come back truncated; when the key or section is absent the API
    ''' copies default_value into the buffer instead.
    ''' </summary>
    Public Function IniRead(ByVal file_name As String, _
    ByVal section_name As String, ByVal key_name As String, ByVal default_value As String) As String

        ' Make a buffer.
        Dim result As New StringBuilder(500)

        ' Get the value.
        GetPrivateProfileString(section_name, key_name, default_value, result, 500, file_name)

        ' Return the result.
        Return result.ToString()
    End Function
    ''' <summary>
    ''' Writes or replaces one key in an INI file. The file path comes last here but first in
    ''' IniRead, so arguments must be ordered per function.
    ''' </summary>
    Public Sub INIWrite(ByVal Secao As String, ByVal Entrada As String, ByVal Texto As String, ByVal Arquivo As String)
        WritePrivateProfileString(Secao, Entrada, Texto, Arquivo)
    End Sub
    ''' <summary>
    ''' Inserts one contact into Listel and returns True on success. OLE DB binds ? placeholders by
    ''' position, not by name, so the value array must list the 24 arguments in exactly the order of
    ''' the column list. Any exception, including a closed connection, only yields False, with no
    ''' message.
    ''' </summary>
    Public Function IncluirRegistro(ByVal nome As String, ByVal telefone As String, ByVal TelefoneComercial As String, ByVal celular1 As String, ByVal Celular2 As String, ByVal celular3 As String, ByVal email As String, ByVal FaceBook As String, ByVal endereco As String, ByVal bairro As String, ByVal Cidade As String, ByVal UF As String, ByVal cep As String, ByVal aniversario As String, ByVal observacao As String, ByVal fax As String, ByVal site As String, ByVal Twitter As String, ByVal skype As String, ByVal ramal As String, ByVal pais As String, ByVal op1 As String, ByVal op2 As String, ByVal op3 As String) As Boolean


        Dim comando As OleDbCommand = conn.CreateCommand
        Dim sqlAuxilar As String
        Dim auxiliar As String
        Try
            sqlAuxilar = "Insert into Listel (Nome,Telefone ,TelefoneComercial,Celular1, Celular2,Celular3, Email, FaceBook,Endereco,Bairro,  Cidade, UF,CEP, Aniversario, Observacao,Fax,Site,Twitter,Skype, ramal, pais,Operadora1,Operadora2,Operadora3) Values (?,?,"
            ' Two placeholders above plus twenty-two here make 24, one per column; a new column
            ' needs its name, a ? and an array entry, each in the same position.
            auxiliar = "?,?,?,?,?," + "?,?,?,?,?," + "?,?,?,?,?," + "?,?,?,?,?," + "?,?)"
            sqlAuxilar = sqlAuxilar + auxiliar
            comando.CommandText = sqlAuxilar
            For Each valor As String In New String() {nome, telefone, TelefoneComercial, celular1, Celular2, celular3, email, FaceBook, endereco, bairro, Cidade, UF, cep, aniversario, observacao, fax, site, Twitter, skype, ramal, pais, op1, op2, op3}
                ' A Nothing argument is stored as an empty string, so no parameter is bound as
                ' null.
                comando.Parameters.AddWithValue("?", If(valor, String.Empty))
            Next
            comando.ExecuteNonQuery()
            IncluirRegistro = True

        Catch ex As Exception
            IncluirRegistro = False
            Exit Function
        Finally

        End Try


    End Function

    ''' <summary>
    ''' Overwrites every column of the contact whose name is NomeAtual, including the name itself,
    ''' so a rename passes the old name as NomeAtual and the new one as nome. Returns True whenever
    ''' the command runs, even if no row matched; on failure it shows the exception text and returns
    ''' False.
    ''' </summary>
    Public Function AlterarRegistro(ByVal NomeAtual As String, ByVal nome As String, ByVal telefoneResidencial As String, ByVal telefoneComercial As String, ByVal celular1 As String, ByVal celular2 As String, ByVal celular3 As String, ByVal email As String, ByVal facebook As String, ByVal endereco As String, ByVal bairro As String, ByVal cidade As String, ByVal estado As String, ByVal CEP As String, ByVal Aniversario As String, ByVal obs As String, ByVal fax As String, ByVal site As String, ByVal twitter As String, ByVal skype As String, ByVal ramal As String, ByVal pais As String, ByVal op1 As String, ByVal op2 As String, ByVal op3 As String) As Boolean
        Dim comando As OleDbCommand = conn.CreateCommand
        Dim sqlText As String
        ' Where Nome=? matches by name alone, so all rows sharing NomeAtual receive the same
        ' values.
        sqlText = "Update Listel Set Nome=?, Telefone=?, TelefoneComercial=?, Celular1=?, celular2=?, celular3=?, Email=?, Facebook=?, Endereco=?, Bairro=?, cidade=?, UF=?, Cep=?, Aniversario=?, Observacao=?,fax=?,site=?,Twitter=?,skype=?, ramal=?, pais=?,Operadora1=?, Operadora2=?, Operadora3=? Where Nome=?"

        comando.CommandText = sqlText
        ' NomeAtual goes last because its placeholder, in the Where clause, is the last ? in the
        ' text; the other 24 follow the Set list order.
        For Each valor As String In New String() {nome, telefoneResidencial, telefoneComercial, celular1, celular2, celular3, email, facebook, endereco, bairro, cidade, estado, CEP, Aniversario, obs, fax, site, twitter, skype, ramal, pais, op1, op2, op3, NomeAtual}
            comando.Parameters.AddWithValue("?", If(valor, String.Empty))
        Next

        Try
            comando.ExecuteNonQuery()
            AlterarRegistro = True
        Catch ex As Exception
            MsgBox("Erro " + vbCrLf + ex.ToString, MsgBoxStyle.Critical, "Erro")
            AlterarRegistro = False
        End Try

    End Function

    ''' <summary>
    ''' Sets menus and buttons on the main form from three tests, checked in this order: whether
    ''' conn is open, whether the whole table is empty (TotalLinhas), and whether the list view
    ''' shows any rows. Controls a branch does not name keep whatever state they had.
    ''' </summary>
    Public Sub HabilitaControles()
        If Not conn.State = ConnectionState.Open Then
            Principal.Menu.MenuItems(0).MenuItems(2).Enabled = False
            Principal.Menu.MenuItems(1).Enabled = False
            Principal.Menu.MenuItems(2).Enabled = False
            Principal.Menu.MenuItems(3).Enabled = False
            Principal.txtPesquisa.Enabled = False

            Principal.btnInserir.Enabled = False
            Principal.BtnEditar.Enabled = False
            Principal.BtnPesquisar.Enabled = False
            Principal.btnRemover.Enabled = False

        ElseIf (TotalLinhas = 0 And conn.State = ConnectionState.Open) Then
            Principal.txtPesquisa.Enabled = False
            Principal.BtnEditar.Enabled = False
            Principal.BtnPesquisar.Enabled = False
            Principal.btnInserir.Enabled = True

            Principal.Menu.MenuItems(1).Enabled = True
            Principal.Menu.MenuItems(2).Enabled = True
            Principal.Menu.MenuItems(2).MenuItems(0).Enabled = True
            Principal.Menu.MenuItems(2).MenuItems(1).Enabled = False
            Principal.Menu.MenuItems(2).MenuItems(2).Enabled = False
            Principal.Menu.MenuItems(2).MenuItems(3).Enabled = False
            Principal.Menu.MenuItems(3).Enabled = True
            Principal.Menu.MenuItems(3).MenuItems(0).Enabled = False
            Principal.btnRemover.Enabled = False


        ElseIf Principal.lv1.Items.Count = 0 Then
            Principal.Menu.MenuItems(1).Enabled = True
            Principal.Menu.MenuItems(2).Enabled = True
            Principal.Menu.MenuItems(2).MenuItems(0).Enabled = True
            Principal.Menu.MenuItems(2).MenuItems(1).Enabled = False
            Principal.Menu.MenuItems(2).MenuItems(2).Enabled = False
            Principal.Menu.MenuItems(2).MenuItems(3).Enabled = True
            Principal.Menu.MenuItems(3).Enabled = True
            Principal.Menu.MenuItems(3).MenuItems(0).Enabled = False
            Principal.btnRemover.Enabled = True

            Principal.txtPesquisa.Enabled = False
            Principal.btnInserir.Enabled = True

        Else

            ' Rows are loaded and shown: every control is enabled except BtnPesquisar, which stays
            ' off in this state.
            Principal.Menu.MenuItems(0).MenuItems(2).Enabled = True
            Principal.Menu.MenuItems(1).Enabled = True
            Principal.Menu.MenuItems(2).Enabled = True
            Principal.Menu.MenuItems(2).MenuItems(0).Enabled = True
            Principal.Menu.MenuItems(2).MenuItems(1).Enabled = True
            Principal.Menu.MenuItems(2).MenuItems(2).Enabled = True
            Principal.Menu.MenuItems(2).MenuItems(3).Enabled = True
            Principal.Menu.MenuItems(3).Enabled = True
            Principal.Menu.MenuItems(3).MenuItems(0).Enabled = True
            Principal.btnRemover.Enabled = True


            Principal.BtnPesquisar.Enabled = False
            Principal.txtPesquisa.Enabled = True
            Principal.btnInserir.Enabled = True
            Principal.BtnEditar.Enabled = True
            Principal.btnRemover.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Returns whether at least one Listel row has exactly this name. A query failure also yields
    ''' False, so callers cannot tell an error from an absent name.
    ''' </summary>
    Public Function RegistroExiste(ByVal nome As String) As Boolean
        Dim comando As OleDbCommand = conn.CreateCommand
        Dim total As Integer
        comando.CommandText = "SELECT COUNT (*) FROM Listel Where Nome=?"
        comando.Parameters.AddWithValue("?", If(nome, String.Empty))

        Try
            total = CInt(comando.ExecuteScalar)

            Return total > 0

        Catch ex As Exception
            RegistroExiste = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Shows and stacks the optional field groups of Formulario selected by OpcoesExibicao, then
    ''' places the OK and Cancel buttons below the last one and sizes the form. It only turns
    ''' controls on, and the network cases treat a label's Enabled state as the mark of having been
    ''' shown, so ResetaControles must clear both first.
    ''' </summary>
    Public Sub PosicionaControles()

        Dim posicao As Integer
        Dim OpcoesVisualizacao() As String
        OpcoesVisualizacao = Split(OpcoesExibicao, "|")
        Dim TemOpcao As Boolean = False
        Dim opcao As Integer


        ' Stacking starts at the site label's design-time top; each stacked group advances posicao
        ' by its height plus a 15 gap. Example: lbSite.Top 200 and only entries 3 and 8 set, each
        ' box 20 high: txtSite at 200, posicao 235, txtAniversario at 235, buttons at 270.
        posicao = Formulario.lbSite.Top

        With Formulario

            ' The entry index selects the group; entries other than "1" and any beyond index 9
            ' change nothing, and a string with fewer entries leaves the missing groups hidden.
            For opcao = 0 To UBound(OpcoesVisualizacao)

                If OpcoesVisualizacao(opcao) = "1" Then
                    TemOpcao = True

                    Select Case opcao
                        ' Groups 0 to 2 are only made visible and keep their design-time
                        ' positions; they do not advance posicao.
                        Case 0

                            .lbTelCom.Visible = True
                            .lbTelCom.Enabled = True
                            .txtTelCom.Visible = True
                            .txtTelCom.enabled = True


                            .lbRamal.Enabled = True
                            .lbRamal.Visible = True
                            .txtRamal.Enabled = True
                            .txtRamal.Visible = True

                        Case 1
                            .lbFax.Visible = True
                            .lbFax.Enabled = True
                            .txtFax.Visible = True
                            .txtFax.Enabled = True

                        Case 2

                            .lbCel2.Visible = True
                            .lbCel2.Enabled = True
                            .txtCel2.Visible = True
                            .txtCel2.Enabled = True
                            .lblOp2.Enabled = True
                            .lblOp2.Visible = True
                            .cbxOp2.Enabled = True
                            .cbxOp2.Visible = True

                            .lbCel3.Visible = True
                            .lbCel3.Enabled = True
                            .txtCel3.Visible = True
                            .txtCel3.Enabled = True
                            .lblOp3.Enabled = True
                            .lblOp3.Visible = True
                            .cbxOp3.Enabled = True
                            .cbxOp3.Visible = True


                        Case 3
                            .lbSite.Visible = True
                            .lbSite.Enabled = True
                            .txtSite.Visible = True
                            .txtSite.Enabled = True
                            ' Only the text box is moved; the label already sits at the starting
                            ' posicao.
                            .txtSite.Top = posicao
                            posicao = posicao + .txtSite.Height + 15

                        ' Facebook, Twitter and Skype share grpRedes, which is placed and advances
                        ' posicao only for the first of them that is enabled.
                        Case 4

                            .grpRedes.Top = posicao
                            posicao = posicao + .grpRedes.Height + 15
                            .grpRedes.Visible = True
                            .grpRedes.Enabled = True
                            .lbFacebook.Visible = True
                            .lbFacebook.Enabled = True
                            .txtFacebook.Visible = True
                            .txtFacebook.Enabled = True

                        Case 5
                            ' If Facebook was not shown, this case places the group and moves
                            ' Twitter into Facebook's left column so the row has no gap.
                            If Not .lbFacebook.Enabled Then
                                .grpRedes.Visible = True
                                .grpRedes.Enabled = True
                                .grpRedes.Top = posicao
                                posicao = posicao + .grpRedes.Height + 15
                                .lbTwitter.Left = .lbFacebook.Left
                                .txtTwitter.Left = .txtFacebook.Left
                            End If
                            .lbTwitter.Visible = True
                            .lbTwitter.Enabled = True
                            .txtTwitter.Visible = True
                            .txtTwitter.Enabled = True

                        Case 6
                            ' Skype takes Facebook's column when neither other network is shown,
                            ' which is also when the group is placed; with Facebook shown and
                            ' Twitter not, it takes Twitter's column; with both shown it keeps its
                            ' default column.
                            If Not (.lbFacebook.Enabled Or .lbTwitter.enabled) Then
                                .grpRedes.Visible = True
                                .grpRedes.Enabled = True
                                .grpRedes.Top = posicao
                                posicao = posicao + .grpRedes.Height + 15
                                .lbSkype.Left = .lbFacebook.Left
                                .txtSkype.Left = .txtFacebook.Left

                            ElseIf (Not .lbTwitter.Enabled And Not .lbFacebook.Enabled) Then

                                .lbSkype.Location = .lbFacebook.Location
                                .txtSkype.Location = .txtFacebook.Location

                            ElseIf Not .lbTwitter.Enabled Then

                                .lbSkype.Left = .lbTwitter.Left
                                .txtSkype.Left = .txtTwitter.Left

                            End If


                            .lbSkype.Visible = True
                            .lbSkype.Enabled = True
                            .txtSkype.Visible = True
                            .txtSkype.Enabled = True

                        Case 7


                            .grpEndereco.Visible = True
                            .grpEndereco.Enabled = True
                            .grpEndereco.Top = posicao
                            posicao = posicao + .grpEndereco.Height + 15

                        Case 8
                            .lbAniversario.Visible = True
                            .lbAniversario.Enabled = True
                            .txtAniversario.Visible = True
                            .txtAniversario.Enabled = True

                            .lbAniversario.Top = posicao
                            .txtAniversario.Top = posicao
                            posicao = posicao + .txtAniversario.Height + 15

                        Case 9
                            .lbObs.Visible = True
                            .lbObs.Enabled = True
                            .txtObs.Visible = True
                            .txtObs.Enabled = True

                            .lbObs.Top = posicao
                            ' The notes box goes below its label, so posicao advances twice, once
                            ' per control.
                            posicao = posicao + .lbObs.Height + 15
                            .txtObs.Top = posicao
                            posicao = posicao + .txtObs.Height + 15
                    End Select
                End If

            Next

            ' With no group selected, an extra 15 is added before the buttons are placed.
            If Not TemOpcao Then
                posicao = posicao + 15
            End If

            .btnCancelar.Top = posicao
            .btnOK.Top = posicao
            ' The form height covers the buttons plus a 30 margin below them.
            .Height = posicao + .btnOK.Height + 30

        End With
    End Sub
    ''' <summary>
    ''' Hides and disables every optional group on Formulario and returns the network label and box
    ''' pairs to their default columns (3, 160 and 325) and rows inside grpRedes, giving
    ''' PosicionaControles a known starting layout.
    ''' </summary>
    Public Sub ResetaControles()
        With Formulario
            .lbTelCom.Visible = False
            .lbTelCom.Enabled = False
            .txtTelCom.Visible = False
            .txtTelCom.enabled = False


            .lbRamal.Enabled = False
            .lbRamal.Visible = False
            .txtRamal.Enabled = False
            .txtRamal.Visible = False


            .lbCel2.Visible = False
            .lbCel2.Enabled = False
            .txtCel2.Visible = False
            .txtCel2.Enabled = False
            .lblOp2.Enabled = False
            .lblOp2.Visible = False
            .cbxOp2.Visible = False
            .cbxOp2.Enabled = False

            .lbCel3.Visible = False
            .lbCel3.Enabled = False
            .txtCel3.Visible = False
            .txtCel3.Enabled = False
            .lblOp3.Enabled = False
            .lblOp3.Visible = False
            .cbxOp3.Enabled = False
            .cbxOp3.Visible = False

            .lbFacebook.Visible = False
            .lbFacebook.Enabled = False
            .lbFacebook.Left = 3
            .lbFacebook.Top = 16
            .txtFacebook.Visible = False
            .txtFacebook.Enabled = False
            .txtFacebook.Left = 3
            .txtFacebook.Top = 33

            .grpEndereco.Visible = False
            .grpEndereco.Enabled = False

            .lbAniversario.Visible = False
            .lbAniversario.Enabled = False
            .txtAniversario.Visible = False
            .txtAniversario.Enabled = False

            .lbObs.Visible = False
            .lbObs.Enabled = False
            .txtObs.Visible = False
            .txtObs.Enabled = False

            .lbFax.Visible = False
            .lbFax.Enabled = False
            .txtFax.Visible = False
            .txtFax.Enabled = False

            .lbSite.Visible = False
            .lbSite.Enabled = False
            .txtSite.Visible = False
            .txtSite.Enabled = False

            .lbTwitter.Visible = False
            .lbTwitter.Enabled = False
            .lbTwitter.Left = 160
            .lbTwitter.Top = 16
            .txtTwitter.Visible = False
            .txtTwitter.Enabled = False
            .txtTwitter.Left = 160
            .txtTwitter.Top = 33

            .lbSkype.Visible = False
            .lbSkype.Enabled = False
            .lbSkype.Left = 325
            .lbTwitter.Top = 16
            .txtSkype.Visible = False
            .txtSkype.Enabled = False
            .txtSkype.Left = 325
            .txtTwitter.Top = 33

            .grpRedes.Visible = False
            .grpRedes.Enabled = False

        End With
    End Sub

    ''' <summary>
    ''' Re-runs the layout with the current OpcoesExibicao without resetting first.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PosicionaControles()
    End Sub

    ''' <summary>
    ''' Loads the option fields from the Config table by column position. Each row read overwrites
    ''' the previous values, so with several rows the last one wins; on failure the exception text
    ''' is shown and fields not yet assigned keep their old values.
    ''' </summary>
    Public Sub ObterConfiguracao()
        Dim comando As OleDbCommand = conn.CreateCommand
        Dim dr As OleDbDataReader
        comando.CommandText = "Select *  from Config"

        Try
            dr = comando.ExecuteReader

            While dr.Read
                OpcoesExibicao = dr(0)
                ' The column becomes text and then converts implicitly to Boolean, which accepts
                ' "True", "False" or numeric text; the other fields convert the raw value
                ' implicitly.
                alertaAni = dr(1).ToString
                ExibirDica = dr(2)
                ConfirmacaoAlteracao = dr(3)
                confirmacaoRemocao = dr(4)
                exibirLogin = dr(5)
                confirmacaoSair = dr(6)
                Nomevoz = dr(7)

            End While
            dr.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Prepares text for single-quoted SQL literals by doubling each apostrophe, and strips CR-LF
    ''' pairs so values stay on one line; a lone CR or LF is left. ByRef means the caller's
    ''' variables change in place. observacao keeps its line breaks and only gets the doubling.
    ''' Example: "d'água" becomes "d''água".
    ''' </summary>
    Public Sub verificaApostrofe(ByRef nome As String, ByRef telefone As String, ByRef telefoneComercial As String, ByRef celular1 As String, ByRef celular2 As String, ByRef celular3 As String, ByRef email As String, ByRef facebook As String, ByRef endereco As String, ByRef bairro As String, ByRef cidade As String, ByRef observacao As String, ByRef fax As String, ByRef site As String, ByRef twitter As String, ByRef skype As String)
        nome = Replace(nome, "'", "''")
        telefone = Replace(telefone, "'", "''")
        telefoneComercial = Replace(telefoneComercial, "'", "''")
        celular1 = Replace(celular1, "'", "''")
        celular2 = Replace(celular2, "'", "''")
        celular3 = Replace(celular3, "'", "''")
        email = Replace(email, "'", "''")
        facebook = Replace(facebook, "'", "''")
        endereco = Replace(endereco, "'", "''")
        bairro = Replace(bairro, "'", "''")
        cidade = Replace(cidade, "'", "''")
        observacao = Replace(observacao, "'", "''")
        fax = Replace(fax, "'", "''")
        site = Replace(site, "'", "''")
        twitter = Replace(twitter, "'", "''")
        skype = Replace(skype, "'", "''")
        nome = Replace(nome, vbCrLf, "")
        telefone = Replace(telefone, vbCrLf, "")
        telefoneComercial = Replace(telefoneComercial, vbCrLf, "")
        celular1 = Replace(celular1, vbCrLf, "")
        celular2 = Replace(celular2, vbCrLf, "")
        celular3 = Replace(celular3, vbCrLf, "")
        email = Replace(email, vbCrLf, "")
        facebook = Replace(facebook, vbCrLf, "")
        endereco = Replace(endereco, vbCrLf, "")
        bairro = Replace(bairro, vbCrLf, "")
        cidade = Replace(cidade, vbCrLf, "")
        fax = Replace(fax, vbCrLf, "")
        site = Replace(site, vbCrLf, "")
        twitter = Replace(twitter, vbCrLf, "")
        skype = Replace(skype, vbCrLf, "")
    End Sub
    ''' <summary>
    ''' Keystroke filter: returns the key code unchanged when its character is a digit or appears in
    ''' extra, passes a few control codes through, and returns 0 for anything else. Example: with
    ''' extra "-", code 45 ("-") is found at position 11 and returned, while code 65 ("A") is not
    ''' found and yields 0.
    ''' </summary>
    Public Function SoNumeros(Keyascii As Short, ByVal extra As String) As Short
        ' InStr returns 0 when the character is absent and its 1-based position otherwise, so any
        ' nonzero result means an allowed character.
        Select Case InStr("1234567890" + extra, Chr(Keyascii))


            Case 0
                ' Codes let through here: Ctrl+A (1), Ctrl+C (3), Ctrl+V (22), Backspace (8),
                ' Enter (13) and space (32).
                Select Case Keyascii
                    Case 1
                        SoNumeros = Keyascii
                    Case 3
                        SoNumeros = Keyascii
                    Case 22
                        SoNumeros = Keyascii
                    Case 8
                        SoNumeros = Keyascii
                    Case 13
                        SoNumeros = Keyascii
                    Case 32
                        SoNumeros = Keyascii
                    Case Else
                        SoNumeros = 0
                End Select
            Case Else
                SoNumeros = Keyascii
        End Select

    End Function
End Module
