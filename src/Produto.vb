' Rebuilds tblProduto through the same sequence of temporary copy, drop, recreate and copy back.
' It then sets null stock quantities to 0 and deletes rows that have no description. The public
' tblProduto function chains the private steps and stops at the first that returns False, showing
' a summary message. The steps share con, Cmd and strCmdSalvar, and each uses its own connection
' with no enclosing transaction. Module-level Dim declarations are private, so these fields are
' separate from same-named ones in other modules.
Imports System.Data.SqlClient
Module Produto
    Dim con As SqlConnection
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    Dim dr As SqlDataReader

    Dim incluindo As Boolean
    Dim strCmdSalvar As String
    Dim verificaoSenha As String

    ''' <summary>
    ''' Fixed at module initialization from Banco_Dados, so every step except CriarNovaTabela works
    ''' against the database configured at that moment.
    ''' </summary>
    Dim strCon As String = "server = " & "" & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "" & ""

    Dim Cmd As SqlCommand = Nothing
    Dim reader As SqlDataReader = Nothing
    Dim conn As SqlConnection = Nothing
    Dim sql As String = Nothing
    Dim connectionstring As String

    ''' <summary>
    ''' Used to build both DROP TABLE statements and the failure message. The CREATE and INSERT
    ''' strings name tblProduto directly, so a rename needs changes in both places.
    ''' </summary>
    Dim tabelaAtual As String = "tblProduto"

    ''' <summary>
    ''' Mirrors the rebuilt table except that Origem holds only 50 characters. Copying an Origem, or
    ''' any other text, longer than its column here makes SQL Server reject the INSERT with a
    ''' truncation error, and the rebuild stops while the original table still exists.
    ''' </summary>
    Dim criarTblTemporaria As String = "CREATE TABLE [dbo].[tblProduto_Temporaria](
	[IdCod] [int] IDENTITY(1,1) NOT NULL,
	[Cod] [nvarchar](100) NULL,
	[DescricaoProduto] [nvarchar](50) NULL,
	[CodigoBarras] [nvarchar](100) NULL,
	[TipoProduto] [nvarchar](50) NULL,
	[MarcaProduto] [nvarchar](50) NULL,
	[Origem] [nvarchar](50) NULL,
	[Obs] [nvarchar](max) NULL,
	[Situacao] [nvarchar](50) NULL,
	[ValorCusto] [decimal](18, 2) NULL,
	[Lucro] [decimal](18, 2) NULL,
	[ValorVenda] [decimal](18, 2) NULL,
	[Data] [date] NULL,
	[Cfop] [nvarchar](50) NULL,
	[TaxaTributaria] [nvarchar](50) NULL,
	[Icmf] [nvarchar](50) NULL,
	[SubstTributaria] [nvarchar](50) NULL,
	[CST_NFE] [nvarchar](50) NULL,
	[NCM_NFE] [nvarchar](50) NULL,
	[EstoqueMinimo] [decimal](18, 3) NULL,
	[EstoqueMaximo] [decimal](18, 3) NULL,
	[EstoqueAtual] [decimal](18, 3) NULL,
	[UnidadeMedida] [nvarchar](50) NULL,
	[RegraCalculo] [nvarchar](5) NULL,
	[GrupoProduto] [int] NULL,
	[MontadoVend] [nvarchar](5) NULL,
	[IdUnica] [int] NULL,
	[NomePc] [nvarchar](50) NULL,
	[DataHoraAtualizacao] [datetime] NULL,
	[CSOSN] [nvarchar](10) NULL,
	[Usar_Preco_Diferenciado] [nvarchar](5) NULL,
	[Codigo_Uniao_Produtos] [nvarchar](max) NULL)"

    ''' <summary>
    ''' A single INSERT ... SELECT copies every row in one statement, so a failure leaves the
    ''' temporary table empty rather than half filled.
    ''' </summary>
    Dim salvarDadosTblTemporario As String = "insert into tblProduto_Temporaria 
(Cod,DescricaoProduto,CodigoBarras,TipoProduto,MarcaProduto,
Origem,Obs,Situacao,ValorCusto,Lucro,ValorVenda,Data,
Cfop,TaxaTributaria,Icmf,SubstTributaria,CST_NFE,NCM_NFE,
EstoqueMinimo,EstoqueMaximo,EstoqueAtual,UnidadeMedida,RegraCalculo,
GrupoProduto,MontadoVend,IdUnica,NomePc,DataHoraAtualizacao,CSOSN,
Usar_Preco_Diferenciado,Codigo_Uniao_Produtos) 
select  Cod,DescricaoProduto,CodigoBarras,TipoProduto,MarcaProduto,
Origem,Obs,Situacao,ValorCusto,Lucro,ValorVenda,Data,
Cfop,TaxaTributaria,Icmf,SubstTributaria,CST_NFE,NCM_NFE,
EstoqueMinimo,EstoqueMaximo,EstoqueAtual,UnidadeMedida,RegraCalculo,
GrupoProduto,MontadoVend,IdUnica,NomePc,DataHoraAtualizacao,CSOSN,
Usar_Preco_Diferenciado,Codigo_Uniao_Produtos from tblProduto"

    ''' <summary>
    ''' CodigoBarras keeps the 100 characters of the temporary table, so every barcode copied there
    ''' fits on the way back. Origem grows from 50 to 100 characters.
    ''' </summary>
    Dim criarNovaTbl As String = "CREATE TABLE [dbo].[tblProduto](
	[IdCod] [int] IDENTITY(1,1) NOT NULL,
	[Cod] [nvarchar](100) NULL,
	[DescricaoProduto] [nvarchar](50) NULL,
	[CodigoBarras] [nvarchar](100) NULL,
	[TipoProduto] [nvarchar](50) NULL,
	[MarcaProduto] [nvarchar](50) NULL,
	[Origem] [nvarchar](100) NULL,
	[Obs] [nvarchar](max) NULL,
	[Situacao] [nvarchar](50) NULL,
	[ValorCusto] [decimal](18, 2) NULL,
	[Lucro] [decimal](18, 2) NULL,
	[ValorVenda] [decimal](18, 2) NULL,
	[Data] [date] NULL,
	[Cfop] [nvarchar](50) NULL,
	[TaxaTributaria] [nvarchar](50) NULL,
	[Icmf] [nvarchar](50) NULL,
	[SubstTributaria] [nvarchar](50) NULL,
	[CST_NFE] [nvarchar](50) NULL,
	[NCM_NFE] [nvarchar](50) NULL,
	[EstoqueMinimo] [decimal](18, 3) NULL,
	[EstoqueMaximo] [decimal](18, 3) NULL,
	[EstoqueAtual] [decimal](18, 3) NULL,
	[UnidadeMedida] [nvarchar](50) NULL,
	[RegraCalculo] [nvarchar](5) NULL,
	[GrupoProduto] [int] NULL,
	[MontadoVend] [nvarchar](5) NULL,
	[IdUnica] [int] NULL,
	[NomePc] [nvarchar](50) NULL,
	[DataHoraAtualizacao] [datetime] NULL,
	[CSOSN] [nvarchar](10) NULL,
	[Usar_Preco_Diferenciado] [nvarchar](5) NULL,
	[Codigo_Uniao_Produtos] [nvarchar](max) NULL)"

    ''' <summary>
    ''' IdCod is left out, so the new table's identity assigns values again from 1. A row's IdCod
    ''' therefore need not equal the value it had before the rebuild.
    ''' </summary>
    Dim salvarDadosNovaTbl As String = "insert into tblProduto 
(Cod,DescricaoProduto,CodigoBarras,TipoProduto,MarcaProduto,
Origem,Obs,Situacao,ValorCusto,Lucro,ValorVenda,Data,
Cfop,TaxaTributaria,Icmf,SubstTributaria,CST_NFE,NCM_NFE,
EstoqueMinimo,EstoqueMaximo,EstoqueAtual,UnidadeMedida,RegraCalculo,
GrupoProduto,MontadoVend,IdUnica,NomePc,DataHoraAtualizacao,CSOSN,
Usar_Preco_Diferenciado,Codigo_Uniao_Produtos) 
select  Cod,DescricaoProduto,CodigoBarras,TipoProduto,MarcaProduto,
Origem,Obs,Situacao,ValorCusto,Lucro,ValorVenda,Data,
Cfop,TaxaTributaria,Icmf,SubstTributaria,CST_NFE,NCM_NFE,
EstoqueMinimo,EstoqueMaximo,EstoqueAtual,UnidadeMedida,RegraCalculo,
GrupoProduto,MontadoVend,IdUnica,NomePc,DataHoraAtualizacao,CSOSN,
Usar_Preco_Diferenciado,Codigo_Uniao_Produtos from tblProduto_Temporaria"

    ''' <summary>
    ''' Sent as one batch of four statements. Null EstoqueAtual, EstoqueMaximo and EstoqueMinimo
    ''' become 0.000, and any row with a null DescricaoProduto is deleted. For example, a described
    ''' row with a null EstoqueAtual stays with 0.000, while a row without a description is removed
    ''' whatever its stock.
    ''' </summary>
    Dim excluirEspacoNull As String = "update tblProduto set EstoqueAtual='0' where EstoqueAtual is null
update tblProduto set EstoqueMaximo='0' where EstoqueMaximo is null
update tblProduto set EstoqueMinimo='0' where EstoqueMinimo is null
delete from tblproduto where DescricaoProduto is null"

    ''' <summary>
    ''' Returns True as soon as excluirTabelaTemporaria succeeds. The empty branches discard the
    ''' result of EliminarEspacoNull, so null stock values and undescribed rows may remain after a
    ''' True return.
    ''' </summary>
    Function tblProduto()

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
        MsgBox("Houve uma falha na atualização da tabela '" & tabelaAtual & "'!")
        Return False
    End Function

    ''' <summary>
    ''' Puts strCmdSalvar into the error text, so the whole CREATE statement appears in the dialog
    ''' along with the exception.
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

    ''' <summary>
    ''' A False here leaves tblProduto intact but leaves tblProduto_Temporaria in place. The next
    ''' run's CREATE then fails until that table is removed.
    ''' </summary>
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
    ''' Drops tblProduto. From this point until salvarDadosNovaTabela returns True, the product rows
    ''' exist only in tblProduto_Temporaria.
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
    ''' Builds connectionstring from Banco_Dados on each call and assigns it before Open, so this
    ''' step follows the current settings even when strCon holds older ones.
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

    ''' <summary>
    ''' Runs once the new, empty tblProduto exists. If this copy fails, tblProduto is left empty and
    ''' every row is still in tblProduto_Temporaria.
    ''' </summary>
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
    ''' Runs only after the rows are back, so a failure here leaves them in both tables yet still
    ''' makes tblProduto report failure.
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
    ''' Runs after the temporary table has been dropped, so rows this step deletes for lacking a
    ''' DescricaoProduto cannot be recovered from it.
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
