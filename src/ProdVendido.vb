' Rebuilds tblProdVendido in place. Its rows are copied to a temporary table, the original is
' dropped and recreated with the full column list, the rows are copied back and the temporary
' table is dropped. The function tblProdVendido runs the private steps in that order and stops at
' the first one that returns False. Each step opens its own connection, runs one SQL batch and
' disposes the connection. No transaction spans the steps, so steps already done stay done when a
' later one fails.
Imports System.Data.SqlClient
Module ProdVendido
    Dim con As SqlConnection
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    Dim dr As SqlDataReader

    Dim incluindo As Boolean
    Dim strCmdSalvar As String
    Dim verificaoSenha As String

    ''' <summary>
    ''' Evaluated once, when the module is first used, so it keeps the Banco_Dados values of that
    ''' moment. CriarNovaTabela instead builds its own string on each call.
    ''' </summary>
    Dim strCon As String = "server = " & "" & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "" & ""

    Dim Cmd As SqlCommand = Nothing
    Dim reader As SqlDataReader = Nothing
    Dim conn As SqlConnection = Nothing
    Dim sql As String = Nothing
    Dim connectionstring As String

    Dim tabelaAtual As String = "tblProdVendido"

    ''' <summary>
    ''' If tblProdVendido_Temporaria survives from an interrupted run, this CREATE fails and the
    ''' rebuild stops before any data is moved or dropped.
    ''' </summary>
    Dim criarTblTemporaria As String = "CREATE TABLE [dbo].[tblProdVendido_Temporaria](
	[cod] [int] IDENTITY(1,1) NOT NULL,
	[CodigoVenda] [int] NULL,
	[OrdemCupom] [int] NULL,
	[MesaComanda] [nvarchar](50) NULL,
	[IdVendedor] [nvarchar](50) NULL,
	[DataInclusao] [date] NULL,
	[HoraInclusao] [time](7) NULL,
	[CodigoProduto] [int] NULL,
	[DescProduto] [nvarchar](100) NULL,
	[ValorUnitario] [decimal](18, 2) NULL,
	[ValorTotal] [decimal](18, 2) NULL,
	[Situacao] [nvarchar](50) NULL,
	[DescValor] [decimal](18, 2) NULL,
	[DescPorcentagem] [decimal](18, 2) NULL,
	[IdUsuarioDesc] [int] NULL,
	[QuantProduto] [decimal](18, 4) NULL,
	[Obs] [nvarchar](max) NULL,
	[Impresso] [nvarchar](50) NULL,
	[MotivoCancelamento] [nvarchar](max) NULL,
	[IdUnica] [int] NULL,
	[NomePc] [nvarchar](50) NULL,
	[DataHoraAtualizacao] [datetime] NULL,
	[AcreValor] [decimal](18, 2) NULL,
	[AcrePorcentagem] [decimal](18, 2) NULL)"

    ''' <summary>
    ''' AcreValor and AcrePorcentagem take the literal '0', converted to 0.00, rather than being
    ''' read from tblProdVendido. The source table therefore needs only the other columns, and any
    ''' values it holds in those two are lost. cod is omitted, so the temporary table's identity
    ''' numbers the rows afresh.
    ''' </summary>
    Dim salvarDadosTblTemporario As String = "insert into tblProdVendido_Temporaria 
(CodigoVenda,OrdemCupom,MesaComanda,IdVendedor,DataInclusao,HoraInclusao,
	CodigoProduto,DescProduto,ValorUnitario,ValorTotal,Situacao,DescValor,DescPorcentagem,
	IdUsuarioDesc,QuantProduto,Obs,Impresso,MotivoCancelamento,IdUnica,NomePc,DataHoraAtualizacao,
	AcreValor,AcrePorcentagem) 
select  CodigoVenda,OrdemCupom,MesaComanda,IdVendedor,DataInclusao,HoraInclusao,
	CodigoProduto,DescProduto,ValorUnitario,ValorTotal,Situacao,DescValor,DescPorcentagem,
	IdUsuarioDesc,QuantProduto,Obs,Impresso,MotivoCancelamento,IdUnica,NomePc,DataHoraAtualizacao,
	'0','0' from tblProdVendido"

    Dim criarNovaTbl As String = "CREATE TABLE [dbo].[tblProdVendido](
	[cod] [int] IDENTITY(1,1) NOT NULL,
	[CodigoVenda] [int] NULL,
	[OrdemCupom] [int] NULL,
	[MesaComanda] [nvarchar](50) NULL,
	[IdVendedor] [nvarchar](50) NULL,
	[DataInclusao] [date] NULL,
	[HoraInclusao] [time](7) NULL,
	[CodigoProduto] [int] NULL,
	[DescProduto] [nvarchar](100) NULL,
	[ValorUnitario] [decimal](18, 2) NULL,
	[ValorTotal] [decimal](18, 2) NULL,
	[Situacao] [nvarchar](50) NULL,
	[DescValor] [decimal](18, 2) NULL,
	[DescPorcentagem] [decimal](18, 2) NULL,
	[IdUsuarioDesc] [int] NULL,
	[QuantProduto] [decimal](18, 4) NULL,
	[Obs] [nvarchar](max) NULL,
	[Impresso] [nvarchar](50) NULL,
	[MotivoCancelamento] [nvarchar](max) NULL,
	[IdUnica] [int] NULL,
	[NomePc] [nvarchar](50) NULL,
	[DataHoraAtualizacao] [datetime] NULL,
	[AcreValor] [decimal](18, 2) NULL,
	[AcrePorcentagem] [decimal](18, 2) NULL)"

    ''' <summary>
    ''' cod is left to the new table's identity, starting at 1. Without an ORDER BY, the renumbered
    ''' rows need not follow their old order.
    ''' </summary>
    Dim salvarDadosNovaTbl As String = "insert into tblProdVendido 
(CodigoVenda,OrdemCupom,MesaComanda,IdVendedor,DataInclusao,HoraInclusao,
	CodigoProduto,DescProduto,ValorUnitario,ValorTotal,Situacao,DescValor,DescPorcentagem,
	IdUsuarioDesc,QuantProduto,Obs,Impresso,MotivoCancelamento,IdUnica,NomePc,DataHoraAtualizacao,
	AcreValor,AcrePorcentagem) 
select  CodigoVenda,OrdemCupom,MesaComanda,IdVendedor,DataInclusao,HoraInclusao,
	CodigoProduto,DescProduto,ValorUnitario,ValorTotal,Situacao,DescValor,DescPorcentagem,
	IdUsuarioDesc,QuantProduto,Obs,Impresso,MotivoCancelamento,IdUnica,NomePc,DataHoraAtualizacao,
	AcreValor,AcrePorcentagem from tblProdVendido_Temporaria"

    Dim excluirEspacoNull As String = "update tblProdVendido set AcreValor='0' where AcreValor is null
update tblProdVendido set AcrePorcentagem='0' where AcrePorcentagem is null"

    ''' <summary>
    ''' Returns True once the temporary table is dropped, whatever EliminarEspacoNull returns, since
    ''' both of its branches are empty. If CriarNovaTabela or salvarDadosNovaTabela fails, the rows
    ''' remain only in tblProdVendido_Temporaria while tblProdVendido is missing or empty.
    ''' </summary>
    Function tblProdVendido()

        If CriarTabelaTemporaria() Then
            If salvarDadosTalelaTemporaria() Then
                If excluirTabelaAntiga() Then
                    If CriarNovaTabela() Then
                        If salvarDadosNovaTabela() Then
                            If excluirTabelaTemporaria() Then
                                If EliminarEspacoNull() Then
                                Else
                                End If
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' Reached only when a step returned False, so this message follows that step's own error
        ' dialog.
        MsgBox("Houve uma falha na atualização da tabela '" & tabelaAtual & "'!")
        Return False
    End Function

    ''' <summary>
    ''' con and Cmd are module fields that each step replaces and disposes in Finally. Finally runs
    ''' even after the Return inside Try, and because the fields are shared, steps must never
    ''' overlap.
    ''' </summary>
    Private Function CriarTabelaTemporaria()
        strCmdSalvar = criarTblTemporaria
        con = New SqlConnection(strCon)

        Cmd = New SqlCommand(strCmdSalvar, con)

        Try

            con.Open()

            Cmd.ExecuteNonQuery()

            Return True

        Catch ex As Exception

            MsgBox("Falha ao criar tabela tblProduto temporaria, " & strCmdSalvar & " erro:" & vbNewLine & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")


            Return False

        Finally

            con.Dispose()
            Cmd.Dispose()

        End Try

    End Function

    Private Function salvarDadosTalelaTemporaria()
        strCmdSalvar = salvarDadosTblTemporario
        con = New SqlConnection(strCon)

        Cmd = New SqlCommand(strCmdSalvar, con)

        Try

            con.Open()

            Cmd.ExecuteNonQuery()

            Return True

        Catch ex As Exception

            MsgBox("Falha ao salvar dados na tblProduto_temporaria, " & strCmdSalvar & " erro:" & vbNewLine & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")

            Return False

        Finally

            con.Dispose()
            Cmd.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Runs only after the copy has succeeded. From here until salvarDadosNovaTabela finishes, the
    ''' rows exist only in the temporary table.
    ''' </summary>
    Private Function excluirTabelaAntiga()
        strCmdSalvar = "DROP TABLE " & tabelaAtual & ""
        con = New SqlConnection(strCon)

        Cmd = New SqlCommand(strCmdSalvar, con)
        Try
            con.Open()

            Cmd.ExecuteNonQuery()

            Return True

        Catch ex As Exception

            MsgBox("Falha ao exclir tabela Antiga, erro:" & vbNewLine & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")


            Return False

        Finally

            con.Dispose()
            Cmd.Dispose()

        End Try
    End Function

    ''' <summary>
    ''' Catches only SqlException. Any other exception still disposes conn and Cmd, but it skips the
    ''' failure message in tblProdVendido and reaches the caller.
    ''' </summary>
    Private Function CriarNovaTabela()
        conn = New SqlConnection(connectionstring)
        If conn.State = ConnectionState.Open Then conn.Close()
        connectionstring = "server = " & "" & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "" & ""

        conn.ConnectionString = connectionstring
        ' An error opening the connection is shown like one of the CREATE, and returns False.
        sql = criarNovaTbl
        Cmd = New SqlCommand(sql, conn)
        Try
            conn.Open()
            Cmd = New SqlCommand(sql, conn)

            Cmd.ExecuteNonQuery()

            Return True
        Catch ex As SqlException

            MessageBox.Show(ex.Message.ToString)

            Return False

        Finally

            conn.Dispose()
            Cmd.Dispose()


        End Try
    End Function

    Private Function salvarDadosNovaTabela()
        strCmdSalvar = salvarDadosNovaTbl
        con = New SqlConnection(strCon)

        Cmd = New SqlCommand(strCmdSalvar, con)

        Try

            con.Open()

            Cmd.ExecuteNonQuery()

            Return True

        Catch ex As Exception

            MsgBox("Não foi possivel conectar ao banco de dados para salvar taleba temporaria, erro:" & vbNewLine & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")


            Return False

        Finally

            con.Dispose()
            Cmd.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Appends _Temporaria to tabelaAtual so the name matches the table in criarTblTemporaria. A
    ''' False here makes tblProdVendido report failure although the rows are already back.
    ''' </summary>
    Private Function excluirTabelaTemporaria()
        strCmdSalvar = "DROP TABLE " & tabelaAtual & "_Temporaria"
        con = New SqlConnection(strCon)

        Cmd = New SqlCommand(strCmdSalvar, con)
        Try
            con.Open()

            Cmd.ExecuteNonQuery()

            Return True

        Catch ex As Exception

            MsgBox("Falha ao exclir tabela Temporaria, erro:" & vbNewLine & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")


            Return False

        Finally

            con.Dispose()
            Cmd.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' tblProdVendido ignores this result, so a failure here shows only this step's message.
    ''' </summary>
    Private Function EliminarEspacoNull()
        strCmdSalvar = excluirEspacoNull
        con = New SqlConnection(strCon)

        Cmd = New SqlCommand(strCmdSalvar, con)
        Try
            con.Open()

            Cmd.ExecuteNonQuery()

            Return True

        Catch ex As Exception

            MsgBox("Falha ao exclir espaço null, erro:" & vbNewLine & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")

            Return False

        Finally

            con.Dispose()
            Cmd.Dispose()

        End Try

    End Function
End Module
