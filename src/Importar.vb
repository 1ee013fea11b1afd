''' <summary>
''' Lists the contacts that can be imported; the caller fills lv1 before showing it, and item i
''' stays row i of the caller's array. Importar sets Tag to 1; Cancel, or closing the window any
''' other way, leaves it at 0.
''' </summary>
Public Class Importar

    Private Sub Importar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.AcceptButton = btnImportar
        Me.CancelButton = btnCancelar
    End Sub

    Private Sub Importar_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            Me.Tag = 1
        Else
            Me.Tag = 0
        End If
    End Sub
End Class
