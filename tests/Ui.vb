Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs a test's body on a new STA thread, as the program's UI thread: the program's default
''' forms (My.Forms) are per thread, so each test starts with new ones. Windows left open are
''' closed at the end.
''' </summary>
Friend Module Ui
    Public Sub Executar(ByVal corpo As Action, Optional ByVal segundos As Integer = 60)
        Dim falha As Exception = Nothing
        Dim fio As New Thread(Sub()
                                  Try
                                      corpo()
                                  Catch ex As Exception
                                      falha = ex
                                  Finally
                                      For Each janela As Form In Application.OpenForms.Cast(Of Form).ToList()
                                          janela.Dispose()
                                      Next
                                      ' The program's default forms that were made but never shown, too.
                                      Dim formularios As Object = Agenda_MIRIDEX.My.MyProject.Forms
                                      For Each campo As FieldInfo In formularios.GetType().GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                                          Dim janela As Form = TryCast(campo.GetValue(formularios), Form)
                                          If janela IsNot Nothing Then janela.Dispose()
                                      Next
                                  End Try
                              End Sub)
        fio.SetApartmentState(ApartmentState.STA)
        fio.Start()
        If Not fio.Join(segundos * 1000) Then
            Dim janelas As String = String.Join(", ", Application.OpenForms.Cast(Of Form).Select(Function(f) f.GetType().Name & If(f.Visible, " visível", "") & If(f.Modal, " modal", "")))
            fio.Abort()
            Throw New TimeoutException("O teste não terminou; janelas abertas: " & janelas)
        End If
        If falha IsNot Nothing Then Throw New Exception(falha.Message, falha)
    End Sub

    ''' <summary>Calls one of the program's private methods, as its own handlers do.</summary>
    Public Function Chamar(ByVal alvo As Object, ByVal metodo As String, ParamArray argumentos() As Object) As Object
        Try
            Return alvo.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(alvo, argumentos)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function
End Module

''' <summary>
''' Answers the modal windows that the program opens, from a timer on the test's UI thread, in the
''' order the test queued the answers. A message box with only OK is answered by itself; every
''' message box's text is kept in Mensagens.
''' </summary>
Friend Class Dialogos
    Private WithEvents relogio As New Windows.Forms.Timer With {.Interval = 40}
    Private ReadOnly respostas As New Queue(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private ReadOnly atendidas As New HashSet(Of Form)
    Private ReadOnly lidas As New HashSet(Of Form)
    Public ReadOnly Mensagens As New List(Of String)
    Private ReadOnly fio As Thread = Thread.CurrentThread

    Public Sub New()
        relogio.Start()
    End Sub

    Private Sub Enfileirar(ByVal serve As Func(Of Form, Boolean), ByVal acao As Action(Of Form))
        respostas.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(serve, acao))
    End Sub

    ''' <summary>The next of the program's own dialogs, of type T, is answered by acao.</summary>
    Public Sub Janela(Of T As Form)(ByVal acao As Action(Of T))
        Enfileirar(Function(f) TypeOf f Is T, Sub(f) acao(DirectCast(f, T)))
    End Sub

    ''' <summary>The next message box with more than an OK button is answered with resposta.</summary>
    Public Sub Mensagem(ByVal resposta As DialogResult)
        Enfileirar(AddressOf EhMensagem, Sub(f) f.DialogResult = resposta)
    End Sub

    ''' <summary>
    ''' The next file, folder or print dialog chooses caminho (a print dialog just prints), or is
    ''' cancelled when caminho is Nothing.
    ''' </summary>
    Public Sub Arquivo(ByVal caminho As String)
        Enfileirar(Function(f) Campo(f, "owner") IsNot Nothing,
                   Sub(f)
                       Dim dono As Object = Campo(f, "owner")
                       If caminho Is Nothing Then
                           f.DialogResult = DialogResult.Cancel
                           Exit Sub
                       End If
                       If TypeOf dono Is FileDialog Then
                           DirectCast(dono, FileDialog).FileName = caminho
                           ' Else Mono's file dialog takes the closing for a cancel.
                           GetType(FileDialog).GetField("disable_form_closed_event", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(dono, True)
                       End If
                       If TypeOf dono Is FolderBrowserDialog Then DirectCast(dono, FolderBrowserDialog).SelectedPath = caminho
                       f.DialogResult = DialogResult.OK
                   End Sub)
    End Sub

    Private Shared Function Campo(ByVal alvo As Object, ByVal nome As String) As Object
        Dim info As FieldInfo = alvo.GetType().GetField(nome, BindingFlags.Instance Or BindingFlags.NonPublic)
        Return If(info Is Nothing, Nothing, info.GetValue(alvo))
    End Function

    Private Shared Function EhMensagem(ByVal f As Form) As Boolean
        Return f.GetType().Name = "MessageBoxForm"
    End Function

    Private Sub relogio_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles relogio.Tick
        ' Mono may fire a finished test's timer on the next test's thread.
        If fio IsNot Thread.CurrentThread Then
            relogio.Stop()
            Exit Sub
        End If
        Dim modal As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) Not f.InvokeRequired AndAlso f.Visible AndAlso f.Modal AndAlso Not atendidas.Contains(f))
        If modal Is Nothing Then Exit Sub
        If EhMensagem(modal) AndAlso lidas.Add(modal) Then Mensagens.Add(CStr(Campo(modal, "msgbox_text")))
        If EhMensagem(modal) AndAlso CType(Campo(modal, "msgbox_buttons"), MessageBoxButtons) = MessageBoxButtons.OK Then
            atendidas.Add(modal)
            modal.DialogResult = DialogResult.OK
        ElseIf respostas.Count > 0 AndAlso respostas.Peek().Key.Invoke(modal) Then
            ' Run from the message loop, not inside this tick: the answer may open the next modal
            ' window, which the timer must still reach.
            atendidas.Add(modal)
            Dim acao As Action(Of Form) = respostas.Dequeue().Value
            modal.BeginInvoke(New MethodInvoker(Sub()
                                                    acao(modal)
                                                    atendidas.Remove(modal)
                                                End Sub))
        End If
    End Sub
End Class
