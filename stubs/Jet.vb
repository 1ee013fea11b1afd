' Stand-in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0), which
' can't be had here. It keeps the framework's class names, with only the members the program
' calls, and hands the work to SQLite through Mono.Data.Sqlite: every file opened through it
' (agendas, the configuration file, the country list) is an SQLite database. Only the Jet SQL
' that SQLite refuses is translated, and the text columns that CREATE TABLE and ALTER TABLE make
' get COLLATE NOCASE, since Jet compares text without regard to case.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Private sqlite As SqliteConnection

        Public Property ConnectionString As String

        Public ReadOnly Property State As ConnectionState
            Get
                If sqlite Is Nothing Then Return ConnectionState.Closed
                Return sqlite.State
            End Get
        End Property

        Friend ReadOnly Property Conexao As SqliteConnection
            Get
                Return sqlite
            End Get
        End Property

        ''' <summary>
        ''' The file named by "Data Source" in an OLE DB connection string, with the Windows
        ''' separators turned into the platform's, since native SQLite does not see MONO_IOMAP.
        ''' </summary>
        Friend Shared Function ArquivoDados(ByVal textoConexao As String) As String
            For Each parte As String In Split(textoConexao, ";")
                Dim igual As Integer = InStr(parte, "=")
                If igual > 0 AndAlso String.Equals(Trim(Left(parte, igual - 1)), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return Trim(Mid(parte, igual + 1)).Replace("\"c, IO.Path.DirectorySeparatorChar)
                End If
            Next
            Return String.Empty
        End Function

        Public Sub Open()
            Dim texto As New SqliteConnectionStringBuilder With {.DataSource = ArquivoDados(ConnectionString)}
            sqlite = New SqliteConnection(texto.ConnectionString)
            sqlite.Open()
        End Sub

        Public Sub Close()
            If sqlite IsNot Nothing Then sqlite.Dispose()
            sqlite = Nothing
        End Sub

        Public Sub Dispose()
            Close()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand(String.Empty, Me)
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Valores As New List(Of Object)

        ''' <summary>Parameters bind by position, as in OLE DB; the name is ignored.</summary>
        Public Function AddWithValue(ByVal nome As String, ByVal valor As Object) As Object
            Valores.Add(If(valor, DBNull.Value))
            Return valor
        End Function

        Public Sub Clear()
            Valores.Clear()
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal texto As String, ByVal conexao As OleDbConnection)
            CommandText = texto
            Connection = conexao
        End Sub

        ''' <summary>
        ''' Jet takes several columns in one ALTER TABLE ... ADD and a "Delete*"; SQLite takes one
        ''' column per ALTER and a plain DELETE. Text columns compare without case, as in Jet.
        ''' </summary>
        Private Function Traduzir() As List(Of String)
            Dim sql As String = Regex.Replace(CommandText, "^\s*Delete\s*\*\s*From", "Delete From", RegexOptions.IgnoreCase)
            If Regex.IsMatch(sql, "^\s*(CREATE|ALTER)\s+TABLE", RegexOptions.IgnoreCase) Then
                sql = Regex.Replace(sql, "\b(varchar|text|memo)\b(\s*\(\s*\d+\s*\))?", "$0 COLLATE NOCASE", RegexOptions.IgnoreCase)
            End If
            Dim alterar As Match = Regex.Match(sql, "^\s*ALTER\s+TABLE\s+(\S+)\s+ADD\s+(?:COLUMN\s+)?(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not alterar.Success Then Return New List(Of String) From {sql}
            Dim comandos As New List(Of String)
            For Each coluna As String In Split(alterar.Groups(2).Value, ",")
                comandos.Add("ALTER TABLE " & alterar.Groups(1).Value & " ADD COLUMN " & coluna.Trim())
            Next
            Return comandos
        End Function

        Private Function Preparar(ByVal sql As String) As SqliteCommand
            Dim comando As SqliteCommand = Connection.Conexao.CreateCommand()
            comando.CommandText = sql
            For Each valor As Object In Parameters.Valores
                comando.Parameters.Add(New SqliteParameter With {.Value = valor})
            Next
            Return comando
        End Function

        Public Function ExecuteNonQuery() As Integer
            Dim total As Integer = 0
            For Each sql As String In Traduzir()
                Using comando As SqliteCommand = Preparar(sql)
                    total += comando.ExecuteNonQuery()
                End Using
            Next
            Return total
        End Function

        Public Function ExecuteScalar() As Object
            Using comando As SqliteCommand = Preparar(Traduzir()(0))
                Return comando.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader(Optional ByVal comportamento As CommandBehavior = CommandBehavior.Default) As OleDbDataReader
            Dim comando As SqliteCommand = Preparar(Traduzir()(0))
            Return New OleDbDataReader(comando.ExecuteReader(comportamento), comando)
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly leitor As SqliteDataReader
        Private ReadOnly comando As SqliteCommand

        Friend Sub New(ByVal leitor As SqliteDataReader, ByVal comando As SqliteCommand)
            Me.leitor = leitor
            Me.comando = comando
        End Sub

        Default Public ReadOnly Property Item(ByVal indice As Integer) As Object
            Get
                Return leitor.GetValue(indice)
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return leitor.FieldCount
            End Get
        End Property

        Public Function Read() As Boolean
            Return leitor.Read()
        End Function

        ''' <summary>The command goes too: SQLite keeps the file open while one is left.</summary>
        Public Sub Close()
            leitor.Close()
            comando.Dispose()
        End Sub
    End Class
End Namespace
