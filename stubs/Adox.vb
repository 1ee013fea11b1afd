' Stand-in for ADOX (Microsoft ADO Ext. for DDL and Security), which can't be had here.
' Catalog.Create makes the empty database file that the Jet stand-in (Jet.vb) opens as SQLite.
Namespace Global.ADOX

    Public Class Catalog
        Public Sub Create(ByVal textoConexao As String)
            Dim conexao As New System.Data.OleDb.OleDbConnection With {.ConnectionString = textoConexao}
            conexao.Open()
            conexao.Close()
        End Sub
    End Class
End Namespace
