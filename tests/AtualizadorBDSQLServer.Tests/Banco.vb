Imports System.Data.SqlClient

''' <summary>
''' Prepares the databases of the SQL Server stand-in for the tests, with the client the program
''' uses, and points the program's saved connection at one of them.
''' </summary>
Friend Module Banco

    Public Const Senha As String = "<SENHA_DO_BANCO>"

    Public Function Conexao(banco As String) As String
        Return "server = .;database = " & banco & "; uid = sa; pwd = " & Senha
    End Function

    Public Function Consultar(banco As String, sql As String) As DataTable
        Dim tabela As New DataTable()
        Using con As New SqlConnection(Conexao(banco)), da As New SqlDataAdapter(sql, con)
            da.Fill(tabela)
        End Using
        Return tabela
    End Function

    Public Function Valor(banco As String, sql As String) As Object
        Dim linhas = Consultar(banco, sql).Rows
        Return If(linhas.Count = 0, Nothing, linhas(0)(0))
    End Function

    Public Sub Executar(banco As String, sql As String)
        Using con As New SqlConnection(Conexao(banco)), cmd As New SqlCommand(sql, con)
            con.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Makes the database anew, empty or from scripts (files under Dados\ or SQL text), in order.</summary>
    Public Sub Recriar(banco As String, ParamArray scripts As String())
        If CInt(Valor("master", "SELECT COUNT(*) FROM sys.databases WHERE name = '" & banco & "'")) > 0 Then
            Executar("master", "DROP DATABASE " & banco)
        End If
        Executar("master", "CREATE DATABASE " & banco)
        SqlConnection.ClearAllPools()
        For Each script In scripts
            Dim arquivo = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados", script)
            Executar(banco, If(File.Exists(arquivo), File.ReadAllText(arquivo), script))
        Next
    End Sub

    ''' <summary>Saves the connection to the database as the start form does.</summary>
    Public Sub Conectar(banco As String)
        Dim s = Atualizador_BD_SQL_Server.My.MySettings.Default
        s.Local_Servidor = "."
        s.Nome_Banco = banco
        s.Usuario_Banco = "sa"
        s.Senha_Banco = Senha
        s.Save()
        Banco_Dados.server = "."
        Banco_Dados.database = banco
        Banco_Dados.uid = "sa"
        Banco_Dados.pwd = Senha
    End Sub
End Module
