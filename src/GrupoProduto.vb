' Upgrades the tblGrupoProduto table in place so that its Impressora and ModeloImpressora columns
' are nvarchar(max). VerificaeAtualizaTblGrupoProduto first counts in INFORMATION_SCHEMA how many
' of those columns already have that type, and only when fewer than two do, runs tblGrupoProduto.
' That method rebuilds the table through a copy: create tblGrupoProduto_Temporaria, copy the rows
' in, drop the original, recreate it with the new layout, copy the rows back, drop the copy and
' replace NULL text with empty strings. Each step opens its own connection from the current
' Banco_Dados values, shows its own failure in a message box and returns False, which stops the
' chain. The steps share the module-level con, conn and Cmd fields, so overlapping calls would
' replace each other's objects.
Imports System.Data.SqlClient

Module GrupoProduto
    Dim con As SqlConnection
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    Dim dr As SqlDataReader
    Dim incluindo As Boolean
    Dim strCmdSalvar, verificaoSenha As String
    Dim connectionstring As String
    ''' <summary>
    ''' This string is built once, when the module is first used. The functions build their own
    ''' copies, so they pick up the current Banco_Dados values.
    ''' </summary>
    Dim strCon As String = "server = " & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; " & "uid = " & Banco_Dados.uid & "; " & "pwd = " & Banco_Dados.pwd & ""
    Dim Cmd As SqlCommand = Nothing
    Dim reader As SqlDataReader = Nothing
    Dim conn As SqlConnection = Nothing
    Dim sql As String = Nothing
    ''' <summary>
    ''' Used only to build the DROP statements and the failure message; the SQL text in the other
    ''' fields names tblGrupoProduto directly, so changing this alone would drop tables the scripts
    ''' do not create.
    ''' </summary>
    Dim tabelaAtual As String = "tblGrupoProduto"
    ''' <summary>
    ''' Same columns as criarNovaTbl, so salvarDadosNovaTbl can copy back column for column. iD is
    ''' never copied, so IDENTITY(0,1) numbers the rows again from 0 in each table and the old iD
    ''' values are not kept.
    ''' </summary>
    Dim criarTblTemporaria As String = "CREATE TABLE [dbo].[tblGrupoProduto_Temporaria](
	[iD] [int] IDENTITY(0,1) NOT NULL,
	[Cod] [int] NULL,
	[GrupoPrduto] [nvarchar](max) NULL,
	[IdUnica] [int] NULL,
	[NomePc] [nvarchar](50) NULL,
	[DataHoraAtualizacao] [datetime] NULL,
	[Uniao] [nvarchar](10) NULL,
	[Impressora] [nvarchar](max) NULL,
	[ModeloImpressora] [nvarchar](max) NULL)"
    ''' <summary>
    ''' This count accepts nvarchar of any length. At 2 or more, both columns exist and
    ''' ModeloImpressora is copied. Otherwise it is left out of the copy and arrives NULL. The copy
    ''' that names ModeloImpressora goes through exec, which compiles it only when it runs: SQL
    ''' Server compiles a whole batch first, and a table without that column would fail it.
    ''' </summary>
    Dim salvarDadosTblTemporario As String = "declare @quantidade as int;
declare @Retorno as nvarchar(max);

set @quantidade = (SELECT count(*) FROM INFORMATION_SCHEMA.COLUMNS 
            WHERE UPPER(TABLE_NAME) = UPPER('tblGrupoProduto') 
            AND  UPPER(COLUMN_NAME) = UPPER('Impressora')
			AND  UPPER(DATA_TYPE) = UPPER('nvarchar') or
			UPPER(TABLE_NAME) = UPPER('tblGrupoProduto') 
            AND  UPPER(COLUMN_NAME) = UPPER('ModeloImpressora')
			AND  UPPER(DATA_TYPE) = UPPER('nvarchar'))

if @quantidade <= 1
insert into tblGrupoProduto_Temporaria
(Cod,GrupoPrduto,Impressora,IdUnica,NomePc,
DataHoraAtualizacao,Uniao) 
select  Cod,GrupoPrduto,Impressora,IdUnica,
NomePc,DataHoraAtualizacao, Uniao from tblGrupoProduto

if @quantidade >= 2
exec('insert into tblGrupoProduto_Temporaria
(Cod,GrupoPrduto,Impressora,IdUnica,NomePc,
DataHoraAtualizacao,Uniao, ModeloImpressora) 
select  Cod,GrupoPrduto,Impressora,IdUnica,
NomePc,DataHoraAtualizacao,Uniao,ModeloImpressora from tblGrupoProduto')"
    ''' <summary>
    ''' Target layout, with both printer columns as nvarchar(max), which is what
    ''' VerificarTabelaGrupoProduto counts. CREATE fails while tblGrupoProduto still exists, so
    ''' excluirTabelaAntiga must run before it.
    ''' </summary>
    Dim criarNovaTbl As String = "CREATE TABLE [dbo].[tblGrupoProduto](
	[iD] [int] IDENTITY(0,1) NOT NULL,
	[Cod] [int] NULL,
	[GrupoPrduto] [nvarchar](max) NULL,
	[IdUnica] [int] NULL,
	[NomePc] [nvarchar](50) NULL,
	[DataHoraAtualizacao] [datetime] NULL,
	[Uniao] [nvarchar](10) NULL,
	[Impressora] [nvarchar](max) NULL,
	[ModeloImpressora] [nvarchar](max) NULL)


"
    ''' <summary>
    ''' Copies every row of the temporary table back. ModeloImpressora is NULL here for rows whose
    ''' old table had no such column.
    ''' </summary>
    Dim salvarDadosNovaTbl As String = "insert into tblGrupoProduto
(Cod,GrupoPrduto,Impressora,IdUnica,NomePc,
DataHoraAtualizacao,Uniao, ModeloImpressora) 
select  Cod,GrupoPrduto,Impressora,IdUnica,
NomePc,DataHoraAtualizacao,Uniao,ModeloImpressora from tblGrupoProduto_Temporaria"
    ''' <summary>
    ''' Two UPDATE statements sent as one batch. ModeloImpressora is not touched and keeps its
    ''' NULLs.
    ''' </summary>
    Dim excluirEspacoNull As String = "update tblGrupoProduto set GrupoPrduto =''" & " where GrupoPrduto  is null
update tblGrupoProduto set Impressora =''" & " where Impressora is null"

    ''' <summary>
    ''' Single public entry point: checks the column types and rebuilds only when needed. Its result
    ''' is not returned, because failures are already shown by the steps.
    ''' </summary>
    Public Sub VerificaeAtualizaTblGrupoProduto()
        If VerificarTabelaGrupoProduto() Then
            tblGrupoProduto()

        End If

    End Sub
    ''' <summary>
    ''' Returns True when the table needs rebuilding. AND binds tighter than OR in the WHERE, so the
    ''' count is how many of Impressora and ModeloImpressora are nvarchar with
    ''' CHARACTER_MAXIMUM_LENGTH -1, the value INFORMATION_SCHEMA reports for nvarchar(max).
    ''' Example: Impressora nvarchar(max) and no ModeloImpressora gives 1, so True. Both
    ''' nvarchar(max) gives 2, so False.
    ''' </summary>
    Private Function VerificarTabelaGrupoProduto()

        Dim strSQL As String = "declare @quantidade as int;
declare @Retorno as nvarchar(max);

set @quantidade = (SELECT count(*) FROM INFORMATION_SCHEMA.COLUMNS 
            WHERE UPPER(TABLE_NAME) = UPPER('tblGrupoProduto') 
            AND  UPPER(COLUMN_NAME) = UPPER('Impressora')
			AND  UPPER(DATA_TYPE) = UPPER('nvarchar')
			AND  UPPER(CHARACTER_MAXIMUM_LENGTH) = UPPER('-1') or
			UPPER(TABLE_NAME) = UPPER('tblGrupoProduto') 
            AND  UPPER(COLUMN_NAME) = UPPER('ModeloImpressora')
			AND  UPPER(DATA_TYPE) = UPPER('nvarchar')
			AND  UPPER(CHARACTER_MAXIMUM_LENGTH) = UPPER('-1'))

set @Retorno = ''

select @quantidade as quantidade, @Retorno as Retorno"


        Dim strCon As String = "server = " & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; " & "uid = " & Banco_Dados.uid & "; " & "pwd = " & Banco_Dados.pwd & ""
        con = New SqlConnection(strCon)
        Cmd = New SqlCommand(strSQL, con)
        Try

            con.Open()
            dr = Cmd.ExecuteReader

            If dr.Read Then
                ' The count comes back as an int, is turned into a string and is converted
                ' implicitly back to Integer.
                Dim quantidadeRow As Integer = dr.Item("quantidade").ToString
                If quantidadeRow < 2 Then

                    Return True
                Else


                    Return False
                End If
            End If
        Catch ex As Exception
            ' A connection or query error is treated as no upgrade: the message is shown and the
            ' rebuild is skipped.
            MsgBox("Não foi possível conectar ao banco de dados, erro teste:" & vbNewLine & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")

            Return False
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try
        ' Reached only when the query returns no row.
        Return False

    End Function
    ''' <summary>
    ''' Runs the rebuild steps in order, each only when the one before returned True. A failing step
    ''' has already shown its own message, so the generic one below comes second. If the chain stops
    ''' after excluirTabelaAntiga, the rows exist only in tblGrupoProduto_Temporaria.
    ''' </summary>
    Public Function tblGrupoProduto()
        If CriarTabelaTemporaria() = True Then
            If salvarDadosTalelaTemporaria() = True Then
                If excluirTabelaAntiga() = True Then
                    If CriarNovaTabela() = True Then
                        If salvarDadosNovaTabela() = True Then
                            If excluirTabelaTemporaria() = True Then
                                ' The NULL cleanup result does not change the outcome: once the
                                ' temporary table is dropped, the rebuild counts as successful.
                                If EliminarEspacoNull() = True Then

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
    ''' CREATE TABLE fails if tblGrupoProduto_Temporaria was left behind by an earlier run that
    ''' stopped partway. The chain then stops before anything is dropped.
    ''' </summary>
    Private Function CriarTabelaTemporaria()
        strCmdSalvar = criarTblTemporaria
        Dim strCon As String = "server = " & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; " & "uid = " & Banco_Dados.uid & "; " & "pwd = " & Banco_Dados.pwd & ""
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
    ''' Chooses the column list by looking at the current table, so it works both before and after
    ''' ModeloImpressora exists.
    ''' </summary>
    Private Function salvarDadosTalelaTemporaria()
        strCmdSalvar = salvarDadosTblTemporario
        Dim strCon As String = "server = " & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; " & "uid = " & Banco_Dados.uid & "; " & "pwd = " & Banco_Dados.pwd & ""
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

    Private Function excluirTabelaAntiga()
        ' After this succeeds, the original table is gone, and the data survives only in the
        ' temporary copy until salvarDadosNovaTabela finishes.
        strCmdSalvar = "DROP TABLE " & tabelaAtual & ""
        Dim strCon As String = "server = " & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; " & "uid = " & Banco_Dados.uid & "; " & "pwd = " & Banco_Dados.pwd & ""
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
    ''' Unlike the other steps, uses the conn field and the connectionstring field, and catches only
    ''' SqlException. Any other exception leaves this method and tblGrupoProduto without a message.
    ''' </summary>
    Private Function CriarNovaTabela()
        conn = New SqlConnection(connectionstring)

        If conn.State = ConnectionState.Open Then
            conn.Close()
        End If
        ' Rebuilt on every call, so it reflects the current Banco_Dados values, as the other steps
        ' do.
        connectionstring = "server = " & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; " & "uid = " & Banco_Dados.uid & "; " & "pwd = " & Banco_Dados.pwd & ""
        conn.ConnectionString = connectionstring
        ' An error opening the connection is shown like one of the CREATE, and returns False.

        sql = criarNovaTbl
        Cmd = New SqlCommand(sql, conn)

        Try
            conn.Open()
            Cmd = New SqlCommand(sql, conn)
            Cmd.ExecuteNonQuery()
            Return True
        Catch sqlexc As SqlException
            MessageBox.Show(sqlexc.Message.ToString)
            Return False
        Finally
            conn.Dispose()
            Cmd.Dispose()
        End Try
    End Function
    Private Function salvarDadosNovaTabela()
        strCmdSalvar = salvarDadosNovaTbl
        Dim strCon As String = "server = " & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; " & "uid = " & Banco_Dados.uid & "; " & "pwd = " & Banco_Dados.pwd & ""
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
    Private Function excluirTabelaTemporaria()
        ' The name here is tabelaAtual plus _Temporaria and must match the table created by
        ' criarTblTemporaria, which is written out in full.
        strCmdSalvar = "DROP TABLE " & tabelaAtual & "_Temporaria"
        Dim strCon As String = "server = " & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; " & "uid = " & Banco_Dados.uid & "; " & "pwd = " & Banco_Dados.pwd & ""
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
    ''' Runs last, on the new table, so empty strings replace the NULLs that the copies carried over
    ''' in GrupoPrduto and Impressora.
    ''' </summary>
    Private Function EliminarEspacoNull()
        strCmdSalvar = excluirEspacoNull
        Dim strCon As String = "server = " & Banco_Dados.server & ";" & "database = " & Banco_Dados.database & "; " & "uid = " & Banco_Dados.uid & "; " & "pwd = " & Banco_Dados.pwd & ""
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
