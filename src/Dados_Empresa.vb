' Reads the company row whose code is '1' from tblDadosEmpresa, copies its fields into the user
' settings and saves them. It then builds a display summary in the public cadastro_Dados_Empresa
' field. The connection is built from the server, database, user and password settings. The
' module-level connection, command and reader fields are replaced on each call.
Imports System.Data
Imports System.Data.SqlClient

Module Dados_Empresa
    Dim con_Dados_Empresa As SqlConnection
    Dim adpt_Dados_Empresa As SqlDataAdapter
    Dim tabela_Dados_Empresa As DataTable
    Dim Cmd_Dados_Empresa As SqlCommand
    Dim dr_Dados_Empresa As SqlDataReader
    Dim incluindo_Dados_Empresa As Boolean
    Dim strCmdSalvar_Dados_Empresa As String
    Dim verificaoSenha_Dados_Empresa As String
    Private nomePc As String = Environment.MachineName
    Dim tipoCliente_Dados_Empresa As Boolean
    Dim resultado_Dados_Empresa As MsgBoxResult
    ''' <summary>
    ''' Set only when a row is found, so after a failed call it still holds the previous summary, or
    ''' Nothing.
    ''' </summary>
    Public cadastro_Dados_Empresa As String


#Region "Dados Banco WEB ou SERVER"

    Function Puxar_Dados_Empresa()


        Try

            Dim conn As String
            conn = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";" &
           "uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""


            Dim strComando As String
            ' isnull turns every NULL column into an empty string, so each ToString below gives
            ' text and never DBNull. NOLOCK reads without waiting on locks, so uncommitted data
            ' may be returned.
            strComando = "select isnull(CodigoEmpresa,'') as CodigoEmpresa,
        isnull(RasaoSocial,'') as RasaoSocial, isnull(NomeFantasia,'') as NomeFantasia,
        isnull(CnpjEmpresa,'') as CnpjEmpresa, isnull(IEEmpresa,'') as IEEmpresa, isnull(Endereco,'') as Endereco, 
        isnull(NumEmpresa,'') as NumEmpresa, isnull(CidEmpresa,'') as CidEmpresa, isnull(EstEmpresa,'') as EstEmpresa, 
        isnull(CepEmpresa,'') as CepEmpresa, isnull(TelEmpresa,'') as TelEmpresa, isnull(CelEmpresa,'') as CelEmpresa
        from tblDadosEmpresa  (NOLOCK) where CodigoEmpresa='1'"

            ' código de execução
            con_Dados_Empresa = New SqlConnection(conn)
            ' com a conexao e o comando anda o select
            Cmd_Dados_Empresa = New SqlCommand(strComando, con_Dados_Empresa)
            Try

                ' Abre o banco de dados
                con_Dados_Empresa.Open()
                dr_Dados_Empresa = Cmd_Dados_Empresa.ExecuteReader()

                ' Only the first row is read. When no row has code '1', no setting changes and the
                ' function falls through to return False.
                If dr_Dados_Empresa.Read Then

                    My.Settings.Codigo_Empresa_Titular = dr_Dados_Empresa("CodigoEmpresa").ToString
                    My.Settings.RasaoSocial = dr_Dados_Empresa("RasaoSocial").ToString
                    My.Settings.NomeFantasia = dr_Dados_Empresa("NomeFantasia").ToString
                    My.Settings.cnpjEmpresa = dr_Dados_Empresa("CnpjEmpresa").ToString
                    My.Settings.IEEmpresa = dr_Dados_Empresa("IEEmpresa").ToString
                    My.Settings.Endereco = dr_Dados_Empresa("Endereco").ToString
                    My.Settings.NumEmpresa = dr_Dados_Empresa("NumEmpresa").ToString
                    My.Settings.CidEmpresa = dr_Dados_Empresa("CidEmpresa").ToString
                    My.Settings.EstEmpresa = dr_Dados_Empresa("EstEmpresa").ToString
                    My.Settings.CepEmpresa = dr_Dados_Empresa("CepEmpresa").ToString
                    My.Settings.TelEmpresa = dr_Dados_Empresa("TelEmpresa").ToString
                    My.Settings.CelEmpresa = dr_Dados_Empresa("CelEmpresa").ToString

                    ' serve para salvar os dados ja puxados
                    My.Settings.Save()

                    ' Built from the settings just assigned, e.g. "Razão Social: X", newline,
                    ' "Nome Fantasia: Y", newline, "CNPJ: Z, IE: W".
                    cadastro_Dados_Empresa = "Razão Social: " & My.Settings.RasaoSocial & Environment.NewLine & "Nome Fantasia: " & My.Settings.NomeFantasia & Environment.NewLine & "CNPJ: " & My.Settings.cnpjEmpresa & ", IE: " & My.Settings.IEEmpresa & ""
                    Return True

                End If


            Catch ex As Exception
            Finally

                ' The empty Catch above swallows failures from Open, ExecuteReader and the reads,
                ' so they show up only as a False result.
                con_Dados_Empresa.Dispose()
                Cmd_Dados_Empresa.Dispose()
            End Try
        Catch ex As Exception
        End Try
        ' Reached both when no row matched and after any exception, so callers cannot tell the two
        ' apart.
        Return False
    End Function

#End Region

End Module
