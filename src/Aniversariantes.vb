Imports System.Data.OleDb

Public Class Aniversariantes

    ''' <summary>
    ''' Activated fires each time the window regains focus, so the list is reloaded every time.
    ''' </summary>
    Private Sub Aniversariantes_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        preencherAniversariantes()
    End Sub

    Private Sub Aniversariantes_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
        Principal.Show()
    End Sub

    Private Sub Aniversariantes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'define as colunas do ListView
        With lvAniversariantes
            .Columns.Add("Dia", 50, HorizontalAlignment.Left)
            .Columns.Add("Aniversariante", 250, HorizontalAlignment.Left)

            ' Ascending sorting orders items by their Text, the two-digit day, so "05" comes
            ' before "12".
            .Sorting = SortOrder.Ascending
            .GridLines = True
            .LabelEdit = False
            .View = View.Details
        End With

        Me.CancelButton = Me.BtnCancelar

        btnPesquisar.Enabled = False
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Me.Close()
        Principal.Show()
    End Sub

    ''' <summary>
    ''' Enter searches only while btnPesquisar is enabled, that is, after the month changes.
    ''' </summary>
    Private Sub cbMes_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cbMes.KeyDown
        'codigo interessante que permite trabalhar com as teclas pressionadas
        If e.KeyCode = Keys.Enter And btnPesquisar.Enabled Then
            preencherAniversariantes()
            lvAniversariantes.Focus()
        End If
    End Sub

    Private Sub cbMes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMes.SelectedIndexChanged
        If lvAniversariantes.Items.Count <> 0 Then
            'se tiver contatos no listview, apaga-os para mostrar nova lista
            lvAniversariantes.Items.Clear()
        End If
        'apos preencher o cbMes e lvAniversariantes, habilita o btnPesquisar
        btnPesquisar.Enabled = True
    End Sub

    Private Sub preencherAniversariantes()
        ' Index 0 to 11 becomes month 1 to 12; with nothing selected the index is -1, giving "0"
        ' and then "/00". Example: index 2 gives "3", then "03", then "/03".
        Dim mes As String = cbMes.SelectedIndex + 1
        lvAniversariantes.Items.Clear()
        'se o algarismo for menor que 10, coloca um zero antes para condizer com o campo
        If mes < 10 Then
            mes = "0" + mes
        End If
        'barra para evitar confusão, pois a comparação abrange todos os itens da coluna e pode dar resultados errados
        mes = "/" + mes

        Dim cmdAniver As OleDbCommand = conn.CreateCommand()
        ' With mes "/03", the pattern '%/03%' picks the dd/mm values in March; ordering this text
        ' puts the day first.
        Dim sqlAniver As String = "Select Nome,aniversario FROM Listel WHERE Aniversario Like '%" + mes + "%' ORDER BY Aniversario"
        cmdAniver.CommandText = sqlAniver
        Dim lAniver As OleDbDataReader = cmdAniver.ExecuteReader()

        While lAniver.Read
            Dim ItemdolvAniver As New ListViewItem

            'a segunda coluna é a da data (dd/mm); Mid pega os dois primeiros caracteres, que são o dia
            ItemdolvAniver.Text = Mid(lAniver(1).ToString, 1, 2)
            ItemdolvAniver.SubItems.Add(lAniver(0).ToString)
            lvAniversariantes.Items.Add(ItemdolvAniver)
            ItemdolvAniver = Nothing
        End While

        lAniver.Close()
        lAniver = Nothing
        lvAniversariantes.Refresh()

        'desabilita o btnPesquisar apos preencher o lvAniversariantes
        btnPesquisar.Enabled = False
    End Sub

    Private Sub btnPesquisar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPesquisar.Click
        preencherAniversariantes()
        lvAniversariantes.Focus()
    End Sub
End Class
