' Updates a SQL Server database's tables, columns and settings from text files kept in fixed local
' folders, all from one WinForms screen. On load it fills default connection values and lists the
' server's non-system databases. Button1 then backs the database up, creates tables that are
' missing from a list file, compares each listed column's name, type and size with sys.columns,
' adds or rebuilds columns to match, runs fixed clean-up statements and inserts new general
' settings. Most database helpers open their own SqlConnection through the shared con and Cmd
' fields and catch their own failures, logging them into txtBancoDados or a message box. lstPasta
' carries the table list from the table step to the column step, and MensagemGeral collects the
' summary that is shown in txtScript at the end.
Imports System.Data.SqlClient
Imports System.IO

Public Class FormAtualizadorInicial
    'VARIAVEIS DE CONEXAO COM O BANCO DE DADOS
    Dim con As SqlConnection 'Conexao com o banco 
    ''' <summary>
    ''' Evaluated once, when the form object is created, from whatever Banco_Dados holds at that
    ''' moment. The values that Load and Botao_Atualizacao later copy into Banco_Dados do not reach
    ''' it, and the methods below build their own connection strings at call time instead.
    ''' </summary>
    Dim strCon As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim incluindo As Boolean
    'VARIAVEIS CONEXÃO COM SEGUNDO BANCO
    Dim con2 As SqlConnection 'Conexao com o banco 
    ''' <summary>
    ''' Same text as strCon and fixed at the same moment. The SQL helpers in this file build local
    ''' strings, several with this same name, rather than reading this field.
    ''' </summary>
    Dim strCon2 As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
    Dim adpt2 As SqlDataAdapter
    Dim tabela2 As DataTable
    Dim Cmd2 As SqlCommand
    Dim dr2 As SqlDataReader
    Dim incluindo2 As Boolean
    Dim strCmdSalvar2 As String

    ''' <summary>
    ''' Set to "inicio" by Botao_Atualizacao and to "." around the update phases in Button1_Click,
    ''' then set back to "".
    ''' </summary>
    Dim Situacao As String = ""

    'Variaveis do programa
    Dim verificar_colunas As String = ""
    ''' <summary>
    ''' Buscar_Tabelas is "iniciado" while Buscar_nomes_Tabela_banco runs and "" once it ends, on
    ''' its error path as well; verificar_colunas follows the same pattern around
    ''' verificar_colunas_tabelas.
    ''' </summary>
    Dim Buscar_Tabelas As String = ""
    ''' <summary>
    ''' Summary text appended by verificar_colunas_tabelas and buscar_nomes_tablas_pasta, which
    ''' Button1_Click puts above the script box at the end. Nothing here clears it, so a second
    ''' update in the same session shows the earlier run's summary as well, and the pieces are
    ''' joined with no separator.
    ''' </summary>
    Private MensagemGeral As String = ""
    ''' <summary>
    ''' Holds "Sim" only from a successful Botao_Atualizacao until the Finally in Button1_Click.
    ''' Timer1_Tick reads it to decide whether to show the wait screen.
    ''' </summary>
    Private AtualizarTela As String = ""
    ''' <summary>
    ''' Fills the connection boxes with defaults and copies them into Banco_Dados before
    ''' Dados_Empresa runs, so the company data comes from the default database. Any exception is
    ''' swallowed, and the wait screen opened here is then left open until Timer1_Tick, which sees
    ''' an empty AtualizarTela, closes it on a tick.
    ''' </summary>
    Private Sub FormAtualizadorInicial_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            AbrirPastasDoSistemaPadrao.CriarPastasSistemas("")
            lblDadosEmpresa.Text = ""
            txtScript.Text = "PARA ATUALIZAR O BANCO DE DADOS:" & vbNewLine &
                "Selecione o banco de dados e verifique se as configurações de acesso ao banco estao corretos." & vbNewLine &
                "Click no botao vermelho Atualizar e siga as instruções!"
            Aguarde_Em_Andamento.Iniciar_Espera() ' Tela de espera
            ' Defaults are the local default instance ("."), the database COMERCIAL and the sa
            ' login.
            txtServidor.Text = "."
            txtNomeBancoDados.Text = "COMERCIAL"
            txtUsuarioBanco.Text = "sa"
            txtSenhaBanco.Text = "<SENHA_DO_BANCO>"
            ' From here on Banco_Dados matches the boxes. Botao_Atualizacao copies the boxes again
            ' before an update, because the user may edit them in between.
            Banco_Dados.server = txtServidor.Text
            Banco_Dados.database = txtNomeBancoDados.Text
            Banco_Dados.uid = txtUsuarioBanco.Text
            Banco_Dados.pwd = txtSenhaBanco.Text
            ' Always true at this point, since the database box was just set to the default name.
            If txtNomeBancoDados.Text <> "" Then
                Dados_Empresa.Puxar_Dados_Empresa()
                lblDadosEmpresa.Text = Dados_Empresa.cadastro_Dados_Empresa
            End If
            ' Runs after the company label is filled. It clears the database box and may leave it
            ' empty or set it again, while Banco_Dados keeps the default name until
            ' Botao_Atualizacao copies the boxes again.
            CarregarBancosEncontrados()
            Aguarde_Em_Andamento.Finalizar_espera() ' Tela de espera
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Lists the server's databases in the database combo box by connecting without a database name
    ''' and reading master..sysdatabases. The result is always False and Load ignores it. A failed
    ''' connection shows a message box and leaves the box cleared. Example: databases COMERCIAL and
    ''' LOJA give two entries with COMERCIAL shown, while a server that has only system databases
    ''' gives an empty list with the text COMERCIAL.
    ''' </summary>
    Private Function CarregarBancosEncontrados()
        Try
            txtNomeBancoDados.Text = ""
            Dim servidor As String = ""
            Dim usuario As String = ""
            Dim senha As String = ""


            servidor = txtServidor.Text
            usuario = txtUsuarioBanco.Text
            senha = txtSenhaBanco.Text
            ' With an empty server box nothing is queried, and the combo keeps its old items even
            ' though its text was cleared above.
            If txtServidor.Text <> "" Then
                Try
                    txtNomeBancoDados.Items.Clear()
                    ' No database is named, so the login's default database is used. The master..
                    ' prefix reaches sysdatabases either way.
                    Dim strCon3 As String = "server = " & servidor & "; uid = " & usuario & "; pwd = " & senha & ""
                    Dim conexao3 As New SqlConnection(strCon3)
                    conexao3.Open()
                    Dim dr3 As SqlDataReader
                    Dim comando3 As New SqlCommand
                    ' The SQL filter drops the four system databases and the two report server
                    ' databases. The same four system names are tested again inside the loop.
                    comando3.CommandText = "select name from master..sysdatabases
            where not name in ('master','tempdb','model','msdb','ReportServer','ReportServerTempDB')"
                    comando3.Connection = conexao3
                    dr3 = comando3.ExecuteReader
                    Dim total As Integer = 0
                    txtNomeBancoDados.Text = ""
                    Do While (dr3.Read())
                        Dim achado As String = dr3("name")

                        If achado = "master" Or achado = "tempdb" Or achado = "model" Or achado = "msdb" Then
                        Else
                            txtNomeBancoDados.Items.Add(achado)
                            total += 1
                            ' The default name is shown only if that database exists on this
                            ' server; otherwise the text stays empty, as set before the loop.
                            If achado = "COMERCIAL" Then
                                txtNomeBancoDados.Text = "COMERCIAL"
                            End If
                        End If

                    Loop
                    conexao3.Close()
                    ' total counts the listed databases. With none, the box falls back to the
                    ' default name, so the update step still has a name to check.
                    If total = 0 Then

                        txtNomeBancoDados.Text = "COMERCIAL"
                    End If
                Catch ex As Exception
                    ' The message covers any failure in this block, not only a wrong server, user
                    ' or password.
                    MsgBox("Não foi encontrado o Sql no local: " & txtServidor.Text & " ou o ususario e senha do sql não estão corretas!")
                End Try
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Deletes the tblProdVendido rows whose CodigoVenda is NULL, using the Banco_Dados values that
    ''' Botao_Atualizacao copied. Any failure, including a missing table, is swallowed without a
    ''' message.
    ''' </summary>
    Sub comandos_adicionais_sql()

        Dim strCon As String
        strCon = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
        Dim strCmd As String = ""

        strCmd += "delete from tblProdVendido where CodigoVenda is null"

        strCmd = strCmd & ""
        strCmd = strCmd & ""
        strCmd = strCmd & ""

        ' Every method here reassigns the one shared connection con, so calls must stay
        ' sequential.
        con = New SqlConnection(strCon)
        Cmd = New SqlCommand(strCmd, con)

        Try
            con.Open()
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Runs the whole update in a fixed order. Botao_Atualizacao must come first: it takes the
    ''' backup and, through ATUALIZAR, creates missing tables and fills lstPasta, which
    ''' verificar_colunas_tabelas reads next. Anything that escapes a helper, such as a missing
    ''' folder in Atualizar_configuracoes or in the column step, lands in the empty Catch and skips
    ''' every remaining step.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            If Botao_Atualizacao() Then
                AtualizarTela = "Sim" 'STATUS DE OPERAÇÃO, SE TRUE ENTÃO ESTA EM OPERAÇÃO NA TELA

                Dados_Empresa.Puxar_Dados_Empresa()
                Situacao = "."

                ' Clears the last table script that buscar_nomes_tablas_pasta left in this box
                ' during Botao_Atualizacao.
                txtScript.Text = ""

                GrupoProduto.VerificaeAtualizaTblGrupoProduto()
                Dim DadosAtualizados As String = ""
                ' Reads lstPasta, so it depends on buscar_nomes_tablas_pasta having filled it.
                ' With an empty list it only records its summary.
                verificar_colunas_tabelas()
                comandos_adicionais_sql()

                CodigoCaixa_Em_Varios_Pc.UsarVairosPcCodigoCaixaUnico()

                ' This line is added even when no column changed; the real counts are in
                ' MensagemGeral.
                DadosAtualizados = "Foram atualizados as colunas"
                txtScript.Text += vbNewLine & DadosAtualizados
                Situacao = ""


                'Atualiza tabela Cadastro_Caixa
                Situacao = "."
                ' Both helpers log failures into txtBancoDados and return True either way, so the
                ' flow continues past them.
                atualizar_softwareHouse()
                atualizar_CadastroCaixas()
                Situacao = ""

                ' Closes the wait screen before the settings step, which may show a message box or
                ' open formConfiguracaoSistema. While AtualizarTela is still "Sim", Timer1_Tick
                ' can show it again.
                Aguarde_Em_Andamento.Finalizar_espera()
                Comando_Adicionais()
                Atualizar_configuracoes()
                ImportarDadosExcel.BuscarArquivosFiscais()
                ' MensagemGeral holds the table and column summaries and is placed above whatever
                ' the later steps wrote, separated by a line of asterisks.
                txtScript.Text = MensagemGeral & vbNewLine & "******" & vbNewLine & txtScript.Text

                lblDadosEmpresa.Text = Dados_Empresa.cadastro_Dados_Empresa
            End If

        Catch ex As Exception
        Finally
            ' Always cleared, so the next timer tick closes the wait screen, even after a failed
            ' run.
            AtualizarTela = ""
        End Try
    End Sub

    ''' <summary>
    ''' Adds general settings described by the .txt files in a fixed folder to tblConfiguracaoGeral,
    ''' one setting per file, skipping any whose Descricao already exists. If at least one setting
    ''' was inserted, formConfiguracaoSistema is shown with the new names and the result is True.
    ''' Otherwise a message box says nothing was needed and the result is False. A missing folder
    ''' makes GetFiles throw, and that exception is not caught here.
    ''' </summary>
    Private Function Atualizar_configuracoes()
        Dim NomeArquivo As String = ""
        Dim StrArquivosPasta As String = "C:\Taltedex_\Atualizacao\Incluir_Configuracoes"
        Dim Retornado As String = ""

        Dim DiretorioInfo As System.IO.DirectoryInfo
        Dim ArquivosPasta() As System.IO.FileInfo
        Dim ArquivoPasta As System.IO.FileInfo
        Dim i As Integer
        Dim QtdIncluidas As Integer = 0
        DiretorioInfo = New System.IO.DirectoryInfo(StrArquivosPasta)
        ArquivosPasta = DiretorioInfo.GetFiles("*.txt") 'Busca apenas os arquivos txt

        ' Files are taken in the order GetFiles returns them. Each file is handled on its own, and
        ' a failed lookup skips only that file through Continue For.
        For i = 0 To ArquivosPasta.Length - 1
            ArquivoPasta = ArquivosPasta.GetValue(i)
            NomeArquivo = ArquivoPasta.Name

            Dim arquivoTexto As String = StrArquivosPasta & "\" & NomeArquivo & ""
            Dim LinhaPorLinha As String = ""
            Dim totalLinhas As Integer = 0
            Dim PrimeiraLinha As String = ""
            Dim SegundaLinha As String = ""
            Dim TerceiraLinha As String = ""
            If File.Exists(arquivoTexto) Then

                Dim campo_Defenicao As String = ""
                Dim objReader As New StreamReader(arquivoTexto)
                Dim sLine As String = objReader.ReadLine()
                ' The first line is the Descricao, the second the Definicao, and every line from
                ' the third on is joined with line breaks into Obs. Example: lines A, B, C and D
                ' give Descricao A, Definicao B and Obs "C" line break "D". A one-line file gives
                ' an empty Definicao and an empty Obs.
                Do Until sLine Is Nothing
                    'monta as linhas como é o caso de 2 linhas em apenas 1 linha no primeiro caso, depois 1 linha em cada linha no segundo caso
                    LinhaPorLinha += sLine & vbNewLine
                    'TESTA CADA LINHA
                    If totalLinhas = 0 Then
                        PrimeiraLinha = ""
                        PrimeiraLinha = sLine ' ESTA E A DESCRIÇÃO PORQ SE FOR A PRIMEIRA LINHA
                    End If
                    If totalLinhas = 1 Then
                        SegundaLinha = ""
                        SegundaLinha = sLine ' ESTA INFO, SE FOR A SEGUNDA LINHA É UMA DEFINICAO
                    End If
                    ' Unlike the column files read in verificar_colunas_tabelas, which keep only
                    ' their third line, this keeps all remaining lines.
                    If totalLinhas >= 2 Then
                        If TerceiraLinha = "" Then
                            TerceiraLinha = sLine
                        Else
                            TerceiraLinha = TerceiraLinha & vbNewLine & sLine
                        End If
                    End If
                    totalLinhas += 1
                    sLine = objReader.ReadLine()
                Loop
                objReader.Close()

                campo_Defenicao = PrimeiraLinha & vbNewLine & SegundaLinha & vbNewLine & TerceiraLinha

                ' ****** ABRE BANCO E VERIFICA SE NÃO EXISTE A NOVA CONFIGURACAO POREM
                ' ****** SE JA EXISTIR ENTAO NAO INSERE NOVAMENTE E NAO MOSTRA NA CONFIGURAÇÃO APP
                Dim conexao As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")

                'ABRE BANCO E PEGAR COMANDO SQL SALVO
                Dim cmdConfiguracao As New SqlCommand("select Descricao, Definicao, Obs from tblConfiguracaoGeral where Descricao=@Descricao")
                ' The match is on Descricao alone, so a file whose first line equals an existing
                ' setting is skipped even if its Definicao or Obs differ. The lookup connects
                ' through Banco_Dados, while salvar_novas_configuracoes uses the text boxes; both
                ' hold the same values once Botao_Atualizacao has copied the boxes.
                cmdConfiguracao.Parameters.AddWithValue("@Descricao", PrimeiraLinha)
                cmdConfiguracao.Connection = conexao
                Dim ds As New DataSet
                Dim da As New SqlDataAdapter
                Try
                    conexao.Open()
                    da.SelectCommand = cmdConfiguracao
                    da.Fill(ds, "tblConfiguracaoGeral")
                    conexao.Close()
                Catch ex As Exception
                    ' A failed lookup is logged and the file is skipped. The message names the
                    ' database box, not the file.
                    Dim Mensgaem As String = "Erro ao buscar tabelas do banco " & txtNomeBancoDados.Text & "!"
                    txtBancoDados.Text += Mensgaem & vbNewLine
                    Continue For
                End Try
                Dim banco_coluna_quantidade As Integer = 0
                Dim banco_coluna_quantidade2 As Integer = 0
                ' A Descricao that matches more than once still gives a non-zero count, so
                ' duplicates already in the table also block the insert.
                For Contador = 0 To ds.Tables("tblConfiguracaoGeral").Rows.Count - 1
                    Dim Des_banco As String = ds.Tables("tblConfiguracaoGeral").Rows(Contador)("Descricao")
                    Dim Definicao_banco As String = ds.Tables("tblConfiguracaoGeral").Rows(Contador)("Definicao")
                    Dim Obs_banco As String = ds.Tables("tblConfiguracaoGeral").Rows(Contador)("Obs")
                    Dim info_banco As String = Des_banco & vbNewLine & Definicao_banco & vbNewLine & Obs_banco
                    banco_coluna_quantidade2 += 1
                Next
                ' This is the row count from the loop above; zero means the Descricao is new. Only
                ' a setting that was saved is listed and counted.
                'chama função para salvar o novo dado caso não exista
                If banco_coluna_quantidade2 = 0 AndAlso salvar_novas_configuracoes(PrimeiraLinha, SegundaLinha, TerceiraLinha) Then 'SO VAI SALVAR SE NAO TIVER JA A CONFIGURAÇÃO NO BANCO
                    ' Inserted names are joined with the three characters ',' between them: A then
                    ' B gives A','B. This string is what formConfiguracaoSistema.listaConfiguracao
                    ' receives.
                    If Retornado = "" Then
                        Retornado = PrimeiraLinha
                    Else
                        Retornado = Retornado & "','" & PrimeiraLinha
                    End If
                    QtdIncluidas += 1
                End If

            Else
                MsgBox("O arquivo " & arquivoTexto & " não foi encontrado!", MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal, "Erro!")
            End If
        Next
        Dim texto_mensagem As String = "Configurações verificadas com sucesso!"
        ' QtdIncluidas counts only inserts that succeeded; settings that already exist, failed
        ' lookups and failed inserts do not raise it.
        If QtdIncluidas > 0 Then
            formConfiguracaoSistema.listaConfiguracao(Retornado)
            formConfiguracaoSistema.Show()
            Return True
        Else
            ' Retornado is always empty in this branch, since it only grows together with
            ' QtdIncluidas.
            texto_mensagem += vbNewLine & "e não foi necessario inserir novas configurações!"
            texto_mensagem += vbNewLine & " " & Retornado & ""
            Aguarde_Em_Andamento.Finalizar_espera()
            MsgBox(texto_mensagem)

            Return False
        End If

    End Function

    ''' <summary>
    ''' Inserts one row into tblconfiguracaogeral with parameter values, so quotes or line breaks in
    ''' the file text reach the table unchanged. Returns True after the insert. After a failure it
    ''' writes the full exception text into txtBancoDados and returns False.
    ''' </summary>
    Private Function salvar_novas_configuracoes(ByVal Descricao As String, ByVal Definicao As String, ByVal Obs As String)
        Dim strCmd As String

        strCmd = "INSERT INTO tblconfiguracaogeral (Descricao,Definicao,Obs)
                                Values
                                (@Descricao,@Definicao,@Obs)"
        Dim strCon2 As String
        strCon2 = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""

        con = New SqlConnection(strCon2)
        Cmd = New SqlCommand(strCmd, con)
        Cmd.Parameters.AddWithValue("@Descricao", Descricao)
        Cmd.Parameters.AddWithValue("@Definicao", Definicao)
        Cmd.Parameters.AddWithValue("@Obs", Obs)
        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Dim Mensgaem As String = "Não foi possivel conectar ao banco de dados, erro:" & vbNewLine & ex.ToString & "!"
            txtBancoDados.Text += Mensgaem & vbNewLine
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

        Return False
    End Function


    ''' <summary>
    ''' Runs two fixed batches on the database named in the text boxes. The first adds a column to
    ''' tblConfiguracaoterminal if it is absent, and the second turns NULLs into defaults. If the
    ''' first batch fails, the second never runs, because the exception goes straight to the Catch.
    ''' The result is True whether or not the batches succeed.
    ''' </summary>
    Private Function Comando_Adicionais()

        ' The script counts matching rows in INFORMATION_SCHEMA.COLUMNS and alters the table only
        ' when the count is 0, so running it on an already updated database changes nothing.
        Dim strcmd As String = "
declare @TemAColuna as int;
declare @PrecisaCriar as int;
declare @Tabela as nvarchar(max);
declare @Coluna as nvarchar(max);

set @Tabela = 'tblConfiguracaoterminal'
set @Coluna = 'UsarTaxaServicoTerminal'

set @TemAColuna = (SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS
WHERE TABLE_NAME = @Tabela AND  COLUMN_NAME = @Coluna)

if @TemAColuna = 0
BEGIN
ALTER TABLE tblConfiguracaoterminal ADD UsarTaxaServicoTerminal nvarchar(10)
END

"

        Dim strCon2 As String
        strCon2 = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        Dim strCmd2 As String = ""
        ' Each UPDATE touches only NULL rows, so a second run finds nothing to change. Text
        ' columns get '' and ValorConvenio gets '0'.
        strCmd2 = "
update tblproduto set Cst_Icms = '' where Cst_Icms is null
update tblproduto set Aliq_icms_iss = '' where Aliq_icms_iss is null
update tblproduto set Cst_pis = '' where Cst_pis is null
update tblproduto set Aliq_pis = '' where Aliq_pis is null
update tblproduto set Cst_Confins = '' where Cst_Confins is null
update tblproduto set Aliq_Confins = '' where Aliq_Confins is null
update tblproduto set Reducao_bc_icms = '' where Reducao_bc_icms is null
update tblproduto set Aliq_ecf = '' where Aliq_ecf is null
update tblproduto set Cest = '' where Cest  is null
update tblproduto set CartaoFidelidade = '' where CartaoFidelidade is null
update tblproduto set QtdCartaoFidelidade = '' where QtdCartaoFidelidade is null

update tblProduto set ValorConvenio = '0' where ValorConvenio is null
update tblProduto set NomeConvenio = '' where NomeConvenio is null
update tblProduto set  UsarConvenio = '' where UsarConvenio is null

update tblcliente set NomeConvenio = '' where NomeConvenio is null
update tblcliente set  UsarConvenio = '' where UsarConvenio is null

update tblcliente set  cnpjcliente = '' where cnpjcliente is null
update tblcliente set  CpfCliente = '' where CpfCliente is null

update tblCortesia set  CodigoCliente = '' where CodigoCliente is null
update tblCortesia set  NomeCliente = '' where NomeCliente is null

"

        con = New SqlConnection(strCon2)
        Cmd = New SqlCommand(strCmd2, con)
        Try
            con.Open()
            ' The column script first, in a batch of its own.
            Call New SqlCommand(strcmd, con).ExecuteNonQuery()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Dim Mensgaem As String = "Não foi possivel conectar ao banco de dados, erro:" & vbNewLine & ex.ToString & "!"
            txtBancoDados.Text += Mensgaem & vbNewLine
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Copies NumeroPcTerminal into NomePc on tblCadastroCaixa wherever the two differ. The test
    ''' id=id holds for any row whose id is not NULL, and &lt;&gt; is not true when either name is
    ''' NULL, so rows with a NULL id, NomePc or NumeroPcTerminal stay as they are. Failures are
    ''' logged, and the result is True either way.
    ''' </summary>
    Private Function atualizar_CadastroCaixas()
        Dim strCmd As String

        strCmd = "update tblCadastroCaixa set NomePc = NumeroPcTerminal where id=id and NomePc <> NumeroPcTerminal"
        Dim strCon2 As String
        strCon2 = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""

        con = New SqlConnection(strCon2)
        Cmd = New SqlCommand(strCmd, con)
        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Dim Mensgaem As String = "Não foi possivel conectar ao banco de dados, erro:" & vbNewLine & ex.ToString & "!"
            txtBancoDados.Text += Mensgaem & vbNewLine
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Overwrites the fixed company fields of the tblSoftwereHouse row whose Cod is '1'. With no
    ''' such row the UPDATE changes nothing and raises no error. Failures are logged into
    ''' txtBancoDados, and the result is True either way.
    ''' </summary>
    Private Function atualizar_softwareHouse()
        Dim strCmd As String

        strCmd = "update tblSoftwereHouse set
        RasaoSocial='EXEMPLO SOFTWARE LTDA', NomeFantasia='EXEMPLO SOFT',
        CnpjEmpresa='12345678000190',IEEmpresa='000000000000', Email='contato@software.example',
        Endereco='Rua: Exemplo',NumEmpresa='100', CidEmpresa='Cidade Exemplo', EstEmpresa='SP',
        CepEmpresa='00000000',TelEmpresa='1100000000',CelEmpresa='11900000000', 
        SiteEmpresa='www.software.example' where Cod='1'"
        Dim strCon2 As String
        strCon2 = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""

        con = New SqlConnection(strCon2)
        Cmd = New SqlCommand(strCmd, con)
        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Dim Mensgaem As String = "Não foi possivel conectar ao banco de dados, erro:" & vbNewLine & ex.ToString & "!"
            txtBancoDados.Text += Mensgaem & vbNewLine
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Brings each listed table's columns in line with per-column description files. For every
    ''' table in lstPasta it reads the folder named after that table, where each .txt file holds a
    ''' column name, a type name and a max_length, one per line. It then looks the column up in
    ''' sys.columns: no row means the column is added, and a row that differs from the file means it
    ''' is rebuilt through a provisorio_ column. Both counts go into MensagemGeral, and the result
    ''' is always False.
    ''' </summary>
    Function verificar_colunas_tabelas()
        'Abre dataset com todas as tabelas e inicia o WHILE
        'While comeca de 1 ate fim tabela(ultima)
        'o loop abre a tabela/NOMEDATABELA.txt lendo linha a linha
        'grava todas as linhas 
        'depois compara com o banco
        'se all linhas forem igual o banco não executasse nada
        'Se totalmente diferente, e a coluna nao existir alterar coluna colocando

        verificar_colunas = "iniciado"

        Dim i As Short

        ' An upper bound of 1 gives two slots: slot 0 receives the list number and slot 1 the
        ' table name, the two columns that buscar_nomes_tablas_pasta writes.
        Dim PegarInfoLista(1) As String
        Dim Numero As String
        Dim texto_Buscar_Pasta As String
        Dim qtdRegistros As Integer
        Dim Contador_Coluna As Integer = 0
        Dim Contador_quantidade_coluna As Integer = 0
        qtdRegistros = lstPasta.Items.Count

        Dim informaWB As Double = 0

        For contador = 0 To qtdRegistros - 1
            For i = 0 To 1
                PegarInfoLista(i) = lstPasta.Items(contador).SubItems(i).Text

            Next

            Numero = PegarInfoLista(0)
            texto_Buscar_Pasta = PegarInfoLista(1)

            'ABRE ARQUIVO E SALVAL INFORMAÇÕES EM STRINGS
            Dim NomeArquivo As String = ""
            ' One folder per table, named exactly as the line in the table list file.
            Dim StrArquivosPasta_sql As String = "C:\Taltedex_\Atualizacao\Colunas_das_Tabelas\" & texto_Buscar_Pasta & "" ' Pasta com as colunas da tabela
            Dim DiretorioInfo As System.IO.DirectoryInfo
            Dim ArquivosPasta() As System.IO.FileInfo
            Dim ArquivoPasta As System.IO.FileInfo
            DiretorioInfo = New System.IO.DirectoryInfo(StrArquivosPasta_sql)
            ' If that folder does not exist, GetFiles throws a DirectoryNotFoundException that
            ' nothing here catches. The whole column step then stops at that table, and
            ' Button1_Click skips its remaining steps.
            ArquivosPasta = DiretorioInfo.GetFiles("*.txt") 'Busca apenas os arquivos txt
            Dim ContadorArquivo As Integer
            For ContadorArquivo = 0 To ArquivosPasta.Length - 1
                ArquivoPasta = ArquivosPasta.GetValue(ContadorArquivo)
                NomeArquivo = ArquivoPasta.Name

                Dim arquivoTexto As String = StrArquivosPasta_sql & "\" & NomeArquivo & ""
                Dim LinhaPorLinha As String = ""

                Dim totalLinhas As Integer = 0
                Dim PrimeiraLinha As String = ""
                Dim SegundaLinha As String = ""
                Dim TerceiraLinha As String = ""

                ' Only the first three lines are kept in their own variables, but LinhaPorLinha
                ' keeps every line, each followed by a line break, and the comparison below uses
                ' LinhaPorLinha.
                If File.Exists(arquivoTexto) Then

                    Dim objReader As New StreamReader(arquivoTexto)
                    Dim sLine As String = objReader.ReadLine()
                    Do Until sLine Is Nothing
                        'monta as linhas como é o caso de 2 linhas em apenas 1 linha no primeiro caso, depois 1 linha em cada linha no segundo caso
                        LinhaPorLinha += sLine & vbNewLine
                        'TESTA CADA LINHA
                        If totalLinhas = 0 Then
                            PrimeiraLinha = ""
                            PrimeiraLinha = sLine
                        End If
                        If totalLinhas = 1 Then
                            SegundaLinha = ""
                            SegundaLinha = sLine
                        End If
                        If totalLinhas = 2 Then
                            TerceiraLinha = ""
                            TerceiraLinha = sLine
                        End If
                        totalLinhas += 1
                        sLine = objReader.ReadLine()
                    Loop

                    objReader.Close()
                Else
                    MessageBox.Show("Arquivo não existe")
                End If

                Dim cnc As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")

                'ABRE BANCO E PEGAR COMANDO SQL SALVO
                Dim cmd_colunas As New SqlCommand("SELECT  sys.columns.name AS COLUNA,
                        sys.types.name AS TIPO,
                        sys.columns.max_length AS TAMANHO
                        FROM    sys.columns 
                        INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
                        INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id
                        WHERE   sys.tables.NAME = @tabela and sys.columns.name=@coluna
                        ORDER BY 
                        sys.tables.name, sys.columns.name")
                cmd_colunas.Parameters.AddWithValue("@tabela", texto_Buscar_Pasta)
                ' The table and column names go in as parameters, so the lookup matches one column
                ' of one table. sys.tables covers user tables only.
                cmd_colunas.Parameters.AddWithValue("@coluna", PrimeiraLinha)
                cmd_colunas.Connection = cnc
                Dim ds_colunas As New DataSet
                Dim da_colunas As New SqlDataAdapter
                Try
                    cnc.Open()
                    da_colunas.SelectCommand = cmd_colunas
                    da_colunas.Fill(ds_colunas, "sys.columns")
                    cnc.Close()
                Catch ex As Exception
                    Dim Mensgaem As String = "Erro ao buscar tabelas do banco!"
                    txtBancoDados.Text += Mensgaem & vbNewLine
                    Continue For
                End Try
                Dim banco_coluna_nome As String
                Dim banco_coluna_tipo As String
                Dim banco_coluna_tamanho As String
                Dim banco_coluna_quantidade As Integer = 0
                Dim banco_coluna_quantidade2 As Integer = 0

                ' At most one row comes back for a table and column pair, since column names are
                ' unique within a table.
                For Contador_tabela = 0 To ds_colunas.Tables("sys.columns").Rows.Count - 1
                    banco_coluna_nome = ds_colunas.Tables("sys.columns").Rows(Contador_tabela)("COLUNA")
                    banco_coluna_tipo = ds_colunas.Tables("sys.columns").Rows(Contador_tabela)("TIPO")
                    banco_coluna_tamanho = ds_colunas.Tables("sys.columns").Rows(Contador_tabela)("TAMANHO")

                    ' info_banco has the same shape as LinhaPorLinha. Example: a file with lines
                    ' Preco, nvarchar and 100 becomes those three values, each followed by a line
                    ' break. A database column of type nvarchar with max_length 200 then differs
                    ' and is rebuilt. Sizes in the file must be in bytes, as sys.columns reports
                    ' them, and a file with a fourth line, even a blank one, never matches.
                    Dim info_banco As String = banco_coluna_nome & vbNewLine & banco_coluna_tipo & vbNewLine & banco_coluna_tamanho & vbNewLine

                    banco_coluna_quantidade2 += 1
                    If LinhaPorLinha = info_banco Then ' Se for igual não faça nada
                        'continua varrendo a tabela ate terminar os campos
                    Else
                        Dim msg2 = "Tabela Banco: " & texto_Buscar_Pasta & " e Coluna  " & vbNewLine & info_banco & vbNewLine & " tabela atualização: " & vbNewLine & LinhaPorLinha & vbNewLine & " = diferente do banco"
                        Dim coluna_inicial As String
                        ' This order keeps the data while the column is rebuilt. First a leftover
                        ' provisorio_ column is dropped, so the ADD below does not clash with it.
                        ' The current values are then copied into a new provisorio_ column. The
                        ' original is dropped and recreated with the definition from the file, the
                        ' values are copied back, and the provisorio_ column is dropped again. The
                        ' first drop fails whenever no leftover exists, and
                        ' excluir_coluna_Provisoria catches that error. The original is dropped only
                        ' once the provisorio_ column holds its values.
                        excluir_coluna_Provisoria(texto_Buscar_Pasta, PrimeiraLinha, SegundaLinha, TerceiraLinha)
                        ' The name returned is used in WHERE x = x in both copy updates. That test
                        ' holds for every row whose value in that column is not NULL, so rows with
                        ' NULL there get no copied value.
                        coluna_inicial = Primeira_coluna(texto_Buscar_Pasta)
                        ' The provisorio_ column is created with the file's definition, not the
                        ' current one, so a value that does not fit the new type makes the copy
                        ' fail. The original column is then left untouched, and the provisorio_
                        ' column stays until the next run drops it.
                        If criar_coluna_provisoria(texto_Buscar_Pasta, PrimeiraLinha, SegundaLinha, TerceiraLinha) AndAlso
                            copiar_coluna_provisoria(texto_Buscar_Pasta, PrimeiraLinha, SegundaLinha, TerceiraLinha, coluna_inicial) Then
                            ' The results of these calls are not checked. Contador_Coluna rises
                            ' once the two guarded steps above have succeeded.
                            excluir_coluna(texto_Buscar_Pasta, PrimeiraLinha, SegundaLinha, TerceiraLinha)
                            criar_coluna(texto_Buscar_Pasta, PrimeiraLinha, SegundaLinha, TerceiraLinha)
                            copiar_coluna(texto_Buscar_Pasta, PrimeiraLinha, SegundaLinha, TerceiraLinha, coluna_inicial)
                            excluir_coluna_Provisoria(texto_Buscar_Pasta, PrimeiraLinha, SegundaLinha, TerceiraLinha)
                            ' Fills the NULLs left in the rebuilt column, including those in rows
                            ' skipped by the first-column filter.
                            tratar_coluna_Null(texto_Buscar_Pasta, PrimeiraLinha, SegundaLinha, TerceiraLinha)
                            Contador_Coluna += 1
                        End If
                    End If
                Next
                ' Zero rows means the table lacks this column. It is added with the file's
                ' definition and its NULLs are filled, which for a new column means every existing
                ' row.
                If banco_coluna_quantidade2 = 0 Then
                    If criar_coluna(texto_Buscar_Pasta, PrimeiraLinha, SegundaLinha, TerceiraLinha) Then
                        tratar_coluna_Null(texto_Buscar_Pasta, PrimeiraLinha, SegundaLinha, TerceiraLinha)
                        Contador_quantidade_coluna += 1
                    Else
                        MsgBox("Não existe na tabela " & texto_Buscar_Pasta & " a coluna " & PrimeiraLinha & " - dr.Read negativo")
                    End If

                End If
            Next

        Next
        ' Both counters feed the summary, and the wording covers new columns, rebuilt columns or
        ' neither.
        Dim texto_mensagem As String = "Colunas verificadas com sucesso!"
        If Contador_quantidade_coluna > 0 Then
            texto_mensagem += vbNewLine & "Foram criadas " & Contador_quantidade_coluna & " novas colunas."
        End If
        If Contador_Coluna > 0 Then
            texto_mensagem += vbNewLine & "Foram atualizadas " & Contador_Coluna & " colunas."
        End If
        If Contador_Coluna = 0 And Contador_quantidade_coluna = 0 Then
            texto_mensagem += vbNewLine & "não foi encontrado nenhuma tabela para atualizar ou para criar."
        End If
        ' Closes the wait screen here, although Button1_Click goes on with more steps.
        Aguarde_Em_Andamento.Finalizar_espera()
        If MensagemGeral = "" Then
            MensagemGeral = texto_mensagem
        Else
            MensagemGeral += texto_mensagem
        End If
        verificar_colunas = ""
        Return False

    End Function

    ''' <summary>
    ''' Returns one column name of the table for use as a row filter. The query has no ORDER BY, so
    ''' the name is simply the first row the server returns. With no rows the result is the Boolean
    ''' False. After an error it shows a message box and returns the empty string.
    ''' </summary>
    Private Function Primeira_coluna(tabela)
        Dim strCon As String
        strCon = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        Dim strCmd As String
        strCmd = "SELECT name FROM sys.columns WHERE object_id = object_id(@tabela)"
        Dim nome_coluna As String = ""
        con = New SqlConnection(strCon)
        Cmd = New SqlCommand(strCmd, con)
        Cmd.Parameters.AddWithValue("@tabela", tabela)

        Try
            con.Open()
            dr = Cmd.ExecuteReader

            If dr.Read Then
                nome_coluna = dr.Item("name").ToString
                Return nome_coluna
            End If
            If dr.HasRows = False Then
                Return False
            End If
        Catch ex As Exception
            MsgBox("Não foi possível consultar primeira coluna, erro:" & vbNewLine & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")
            Return nome_coluna
        Finally
            con.Dispose()
            con.Dispose()
        End Try

        Return nome_coluna
    End Function
    ''' <summary>
    ''' Quotes a name as a SQL Server identifier: it puts brackets around it and doubles every ], so
    ''' a]b becomes [a]]b] and the name cannot end the identifier early. Table, column and
    ''' provisorio_ names all pass through it before they reach ALTER TABLE or UPDATE text.
    ''' </summary>
    Private Shared Function Delimitar(ByVal nome As String) As String
        Return "[" & nome.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Copies the values back from provisorio_ plus the column name into the recreated column,
    ''' limited by the first-column test. A failure is caught without any message, and the result is
    ''' True either way.
    ''' </summary>
    Private Function copiar_coluna(tabela, coluna, tipo_dado, quantidade, primeiraColuna)
        Dim strCmd As String

        strCmd = "update " & Delimitar(tabela) & " set " & Delimitar(coluna) & " = " & Delimitar("provisorio_" & coluna) & " 
        where " & Delimitar(primeiraColuna) & "=" & Delimitar(primeiraColuna) & ""
        Dim strCon2 As String
        strCon2 = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""

        con = New SqlConnection(strCon2)
        Cmd = New SqlCommand(strCmd, con)
        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Dim Mensgaem As String = "update " & tabela & " set " & coluna & " = provisorio_" & coluna & " 
        where " & primeiraColuna & " = " & primeiraColuna & ".erro:  " & vbNewLine & ex.ToString & "!"
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Drops the named column together with all its data. Its only caller runs it after
    ''' copiar_coluna_provisoria has succeeded. Failures are logged into txtBancoDados, and the
    ''' result is True either way.
    ''' </summary>
    Private Function excluir_coluna(tabela, coluna, tipo_dado, quantidade)
        Dim strCmd As String

        strCmd = "ALTER TABLE " & Delimitar(tabela) & " DROP COLUMN  " & Delimitar(coluna) & ""
        Dim strCon2 As String
        strCon2 = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""

        con = New SqlConnection(strCon2)
        Cmd = New SqlCommand(strCmd, con)
        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Dim Mensgaem As String = "Não foi possivel conectar ao banco de dados, erro:" & vbNewLine & ex.ToString & "!"
            txtBancoDados.Text += Mensgaem & vbNewLine
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Copies the current values into provisorio_ plus the column name. Unlike copiar_coluna, this
    ''' returns False on failure, and verificar_colunas_tabelas relies on that so it does not drop
    ''' the original column.
    ''' </summary>
    Private Function copiar_coluna_provisoria(tabela, coluna, tipo_dado, quantidade, primeiraColuna)
        Dim strCmd As String

        strCmd = "update " & Delimitar(tabela) & " set " & Delimitar("provisorio_" & coluna) & " = " & Delimitar(coluna) & " 
        where " & Delimitar(primeiraColuna) & "=" & Delimitar(primeiraColuna) & ""
        Dim strCon2 As String
        strCon2 = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""

        con = New SqlConnection(strCon2)
        Cmd = New SqlCommand(strCmd, con)
        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Dim Mensgaem As String = "update " & tabela & " set provisorio_" & coluna & " = " & coluna & " 
        where " & primeiraColuna & "=" & primeiraColuna & ". " & vbNewLine & ex.ToString & "!"
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Adds provisorio_ plus the column name, with a type built from the file's type name and size.
    ''' It recognises only datetime, int, bigint, image, date, time, numeric, decimal, nvarchar and
    ''' varchar. For any other name the type text stays empty, the ALTER fails and the result is
    ''' False, so the rebuild does not start. numeric and decimal always get (18,2) and time gets
    ''' (7), whatever size the file gives.
    ''' </summary>
    Private Function criar_coluna_provisoria(tabela, coluna, tipo_dado, quantidade)
        Dim quantidade_caracteres As String = ""
        Dim dado As String = ""
        ' sys.columns reports a max_length of -1 for the (max) types, so nvarchar with -1 becomes
        ' nvarchar (max).
        If quantidade = "-1" Then
            quantidade_caracteres = "(max)"
        Else
            ' sys.columns reports max_length in bytes, and nvarchar takes two bytes per character,
            ' so 100 becomes (50); varchar takes one, so its size stays.
            quantidade_caracteres = "(" & If(tipo_dado = "nvarchar", quantidade / 2, quantidade) & ")"
        End If
        If tipo_dado = "datetime" Then
            dado = tipo_dado
        End If
        If tipo_dado = "int" Then
            dado = tipo_dado
        End If
        If tipo_dado = "bigint" Then
            dado = tipo_dado
        End If
        If tipo_dado = "image" Then
            dado = tipo_dado
        End If

        If tipo_dado = "date" Then
            dado = tipo_dado
        End If
        If tipo_dado = "time" Then
            dado = tipo_dado & " (7)"
        End If

        If tipo_dado = "numeric" Then
            dado = " " & tipo_dado & " (18,2)"
        End If
        If tipo_dado = "decimal" Then
            dado = " " & tipo_dado & " (18,2)"
        End If
        If tipo_dado = "nvarchar" Then
            dado = " " & tipo_dado & " " & quantidade_caracteres & ""
        End If
        If tipo_dado = "varchar" Then
            dado = " " & tipo_dado & " " & quantidade_caracteres & ""
        End If

        Dim strCmd As String
        strCmd = "ALTER TABLE " & Delimitar(tabela) & " ADD " & Delimitar("provisorio_" & coluna) & " " & dado & ""
        Dim strCon2 As String
        strCon2 = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""

        con = New SqlConnection(strCon2)
        Cmd = New SqlCommand(strCmd, con)
        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Dim Mensgaem As String = "Não foi possivel conectar ao banco de dados, erro:" & vbNewLine & ex.ToString & "!"
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Adds the column itself under its real name, with the same type mapping as
    ''' criar_coluna_provisoria. Returns True on success. On failure it logs the error into
    ''' txtBancoDados and returns False, and verificar_colunas_tabelas turns that into a message box
    ''' only when the column was missing.
    ''' </summary>
    Private Function criar_coluna(tabela, coluna, tipo_dado, quantidade)
        Dim quantidade_caracteres As String = ""
        Dim dado As String = ""
        ' Same size rule as criar_coluna_provisoria: -1 becomes (max), an nvarchar size is halved.
        If quantidade = "-1" Then
            quantidade_caracteres = "(max)"
        Else
            quantidade_caracteres = "(" & If(tipo_dado = "nvarchar", quantidade / 2, quantidade) & ")"
        End If
        If tipo_dado = "datetime" Then
            dado = tipo_dado
        End If
        If tipo_dado = "int" Then
            dado = tipo_dado
        End If
        If tipo_dado = "bigint" Then
            dado = tipo_dado
        End If
        If tipo_dado = "image" Then
            dado = tipo_dado
        End If

        If tipo_dado = "date" Then
            dado = tipo_dado
        End If
        If tipo_dado = "time" Then
            dado = tipo_dado & " (7)"
        End If

        If tipo_dado = "numeric" Then
            dado = " " & tipo_dado & " (18,2)"
        End If
        If tipo_dado = "decimal" Then
            dado = " " & tipo_dado & " (18,2)"
        End If
        If tipo_dado = "nvarchar" Then
            dado = " " & tipo_dado & " " & quantidade_caracteres & ""
        End If
        If tipo_dado = "varchar" Then
            dado = " " & tipo_dado & " " & quantidade_caracteres & ""
        End If

        Dim strCmd As String
        strCmd = "ALTER TABLE " & Delimitar(tabela) & " ADD " & Delimitar(coluna) & " " & dado & ""
        Dim strCon2 As String
        strCon2 = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""

        con = New SqlConnection(strCon2)
        Cmd = New SqlCommand(strCmd, con)
        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Dim Mensgaem As String = "Não foi possivel conectar ao banco de dados, erro:" & vbNewLine & ex.ToString & "!"
            txtBancoDados.Text += Mensgaem & vbNewLine
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Replaces the column's NULLs with a default literal chosen by type: a fixed timestamp for
    ''' datetime, a fixed date for date, 0 for int and bigint, 0.00 for numeric and decimal, and the
    ''' empty string for nvarchar and varchar. For other types the literal stays empty. The result
    ''' is True whether or not the update ran.
    ''' </summary>
    Private Function tratar_coluna_Null(tabela, coluna, tipo_dado, quantidade)
        Dim quantidade_caracteres As String = ""
        Dim dado As String = ""
        Dim Dado_tratado As String = ""
        If quantidade = "-1" Then
            quantidade_caracteres = "(max)"
        Else
            quantidade_caracteres = "(" & quantidade / 2 & ")"
        End If

        If tipo_dado = "datetime" Then
            Dado_tratado = "2017-01-01 06:20:16.000"
        End If
        If tipo_dado = "int" Then
            Dado_tratado = "0"
        End If
        If tipo_dado = "bigint" Then
            Dado_tratado = "0"
        End If
        If tipo_dado = "date" Then
            Dado_tratado = "2017-01-01"
        End If
        If tipo_dado = "numeric" Then
            Dado_tratado = "0.00"
        End If
        If tipo_dado = "decimal" Then
            Dado_tratado = "0.00"
        End If
        If tipo_dado = "nvarchar" Then
            Dado_tratado = ""
        End If
        If tipo_dado = "varchar" Then
            Dado_tratado = ""
        End If

        Dim strCmd As String
        ' The literal is written as a quoted string and SQL Server converts it to the column type,
        ' so for an int column '0' is stored as 0.
        strCmd = "update " & Delimitar(tabela) & " set " & Delimitar(coluna) & "='" & Dado_tratado & "' where " & Delimitar(coluna) & " is null"
        Dim strCon2 As String
        strCon2 = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""

        con = New SqlConnection(strCon2)
        Cmd = New SqlCommand(strCmd, con)
        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Dim Mensgaem As String = "Não foi possivel conectar ao banco de dados, erro: " & strCmd & " " & vbNewLine & ex.ToString & "!"
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Drops provisorio_ plus the column name. Any error is swallowed without a message, and the
    ''' result is True either way.
    ''' </summary>
    Private Function excluir_coluna_Provisoria(tabela, coluna, tipo_dado, quantidade)
        Dim strCmd As String

        strCmd = "ALTER TABLE " & Delimitar(tabela) & " DROP COLUMN  " & Delimitar("provisorio_" & coluna) & ""
        Dim strCon2 As String
        strCon2 = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""

        con = New SqlConnection(strCon2)
        Cmd = New SqlCommand(strCmd, con)
        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Dim Mensgaem As String = "Não foi possivel conectar ao banco de dados, erro:" & strCmd & vbNewLine & ex.ToString & "!"
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Prepares and starts the update: it copies the boxes into Banco_Dados, saves them, checks
    ''' that none is empty, takes a backup and then runs ATUALIZAR. Returns True only when ATUALIZAR
    ''' ran, either after a backup or after the user answers Yes to continue without one. An empty
    ''' box, a No answer or an exception gives False. The Finally closes the wait screen on every
    ''' path, the True ones included.
    ''' </summary>
    Private Function Botao_Atualizacao()
        Try

            Aguarde_Em_Andamento.Iniciar_Espera() ' Tela de espera
            Situacao = "inicio"
            Banco_Dados.server = txtServidor.Text
            Banco_Dados.database = txtNomeBancoDados.Text
            Banco_Dados.uid = txtUsuarioBanco.Text
            Banco_Dados.pwd = txtSenhaBanco.Text
            ' The settings are saved before the empty check, so empty values are stored as well.
            ConfiguracaoConexao()
            If txtServidor.Text = "" Or txtNomeBancoDados.Text = "" Or txtUsuarioBanco.Text = "" Or txtSenhaBanco.Text = "" Then
                Aguarde_Em_Andamento.Finalizar_espera() ' Tela de espera
                MsgBox("É necessário informar Banco de Dados!")
            Else
                If fazer_backup() Then
                    ATUALIZAR()
                    Return True
                Else
                    Aguarde_Em_Andamento.Finalizar_espera() ' Tela de espera
                    ' Shown only when the backup failed. A No answer stops the update before any
                    ' table is touched.
                    Dim resposta = MsgBox("NÃO FOI POSSIVEL REALIZAR O BACKUP DO CLIENTE! 
fAVOR REALIZAR O BACKUP ANTES DE PROCEGUIR...
DESEJA CONTINUAR A ATUALIZAÇÃO MESMO ASSIM?", vbYesNo, "ALERTA DE BACKUP")
                    If resposta = vbNo Then
                        Return False
                    End If
                    If resposta = vbYes Then
                        ATUALIZAR()
                        Return True
                    End If
                End If
            End If
            Situacao = ""


            Aguarde_Em_Andamento.Finalizar_espera() ' Tela de espera
        Catch ex As Exception
        Finally
            Aguarde_Em_Andamento.Finalizar_espera() ' Tela de espera
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Order matters here: the database's table list is read first, then the list file drives table
    ''' creation and fills lstPasta for the column step.
    ''' </summary>
    Public Sub ATUALIZAR()

        Buscar_nomes_Tabela_banco()
        buscar_nomes_tablas_pasta()

    End Sub

    ''' <summary>
    ''' Lists the user tables (SYSOBJECTS with XTYPE 'U') in lstBanco_Dados, each item showing a
    ''' 1-based number with the table name as its subitem. Because the list is cleared first,
    ''' Contador_Resultado always equals the index of the item just added. The result is False on
    ''' both the error path and the normal path.
    ''' </summary>
    Private Function Buscar_nomes_Tabela_banco()
        '1.buscar todos nomes de tabela no banco
        '2.criar uma lista com os nomes ALIMENTADO COM AQUI
        '3.Comparar sql text
        Buscar_Tabelas = "iniciado"
        lstBanco_Dados.Items.Clear()
        Dim connectionString As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
        Dim con = New SqlConnection(connectionString)
        Dim cmdTabelas As New SqlCommand("SELECT name FROM SYSOBJECTS WHERE XTYPE='U'")
        cmdTabelas.Connection = con
        Dim dsTabelas As New DataSet
        Dim daTabelas As New SqlDataAdapter
        Try
            con.Open()
            daTabelas.SelectCommand = cmdTabelas
            daTabelas.Fill(dsTabelas, "SYSOBJECTS")
            con.Close()
        Catch ex As Exception
            Dim Mensgaem As String = "Erro ao buscar tabelas do banco " & txtNomeBancoDados.Text & "!"
            txtBancoDados.Text += Mensgaem & vbNewLine
            Buscar_Tabelas = ""
            Return False
        End Try
        Dim Contador_Resultado As Integer = 0
        Dim ContadorLinhasTotal As Integer = 0
        For Contador = 0 To dsTabelas.Tables("SYSOBJECTS").Rows.Count - 1
            ContadorLinhasTotal += 1
            lstBanco_Dados.Items.Add(ContadorLinhasTotal) ' codigo
            lstBanco_Dados.Items(Contador_Resultado).SubItems.Add(dsTabelas.Tables("SYSOBJECTS").Rows(Contador)("name"))
            Contador_Resultado += 1 ' representa a quantidade de registro


        Next
        Buscar_Tabelas = ""
        Return False
    End Function
    ''' <summary>
    ''' Reads one table name per line from the table list file. Each table missing from the database
    ''' is created by running its script from the Tabelas_a_Criar folder, and every name is added to
    ''' lstPasta, whether it existed, was created or failed. The summary goes into MensagemGeral,
    ''' and the result is False.
    ''' </summary>
    Private Function buscar_nomes_tablas_pasta()
        Dim contador_nao_existe = 0
        Dim objReader_tabelas As StreamReader 'FAZER UM ARQUIVO GERAL COM AS TABELAS DO BANCO
        Dim nomeTabela_Ler As String
        lstPasta.Items.Clear()
        If File.Exists("C:\Taltedex_\Atualizacao\Tabelas_Banco_Dados.txt") Then

            objReader_tabelas = New StreamReader("C:\Taltedex_\Atualizacao\Tabelas_Banco_Dados.txt")
            nomeTabela_Ler = objReader_tabelas.ReadLine

            Dim comando_Str_banco_dados As String
            comando_Str_banco_dados = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
            Dim total_tabela_ler As Integer = 0
            Dim total_tabela_ler2 As Integer = 0
            ' txtScript and txtPasta are cleared for every line, so after the loop they show only
            ' what the last table produced.
            Do Until nomeTabela_Ler Is Nothing
                txtScript.Text = ""
                txtPasta.Text = ""
                total_tabela_ler2 += 1
                'VERIFICA SE TABELA EXISTE NO BANCO
                Dim strCmd As String

                ' Counts objects of any kind with that name, not only user tables, so a view or
                ' procedure with the same name also counts as present and no table is created.
                strCmd = "SELECT COUNT(*) as encontrado
                FROM SYSOBJECTS
                WHERE NAME = @nome"
                con = New SqlConnection(comando_Str_banco_dados)
                Cmd = New SqlCommand(strCmd, con)
                Cmd.Parameters.AddWithValue("@nome", nomeTabela_Ler)
                Try
                    Dim achado As String
                    Dim arquivoScript As String

                    con.Open()
                    dr = Cmd.ExecuteReader

                    If dr.Read Then

                        If dr.Item("encontrado") Is DBNull.Value Then

                        Else
                            achado = dr.Item("encontrado").ToString
                            ' achado is a String compared with 0, and Visual Basic converts it to
                            ' a number for the test, so "0" means the table is missing.
                            If achado = 0 Then
                                'NAO ACHOU NO BANCO ENTAO CRIE E APARECE MENSAGEM DE NAO ACHADO
                                txtPasta.Text += "Não existe no banco a tabela " & nomeTabela_Ler & vbNewLine
                                arquivoScript = "C:\Taltedex_\Atualizacao\Tabelas_a_Criar\" & nomeTabela_Ler & ".txt"

                                ' When no script file exists for a missing table, nothing is
                                ' created and only the txtPasta line notes it. The name still goes
                                ' into lstPasta.
                                If File.Exists(arquivoScript) Then

                                    Dim objReader_ab As New StreamReader(arquivoScript)
                                    Dim attexto_ab As String = objReader_ab.ReadToEnd()
                                    objReader_ab.Close()
                                    txtScript.Text = attexto_ab
                                    If salvar_nova_tabela(txtScript.Text) Then
                                        contador_nao_existe += 1
                                    End If
                                Else

                                End If

                            Else

                            End If
                        End If


                    End If
                Catch ex As Exception
                    Dim Mensgaem As String = "Falha ao consultar no banco de dados na tabela " & nomeTabela_Ler & "!"
                    txtBancoDados.Text += Mensgaem & vbNewLine
                Finally
                    con.Dispose()
                End Try
                ' The item text is the 1-based count and its subitem the table name.
                ' total_tabela_ler is the 0-based index of the item just added, and
                ' verificar_colunas_tabelas reads these back as slots 0 and 1.
                lstPasta.Items.Add(total_tabela_ler2)
                lstPasta.Items(total_tabela_ler).SubItems.Add(nomeTabela_Ler)
                total_tabela_ler += 1
                nomeTabela_Ler = objReader_tabelas.ReadLine


            Loop

            objReader_tabelas.Close()
        Else
            MessageBox.Show("Arquivo não existe")
        End If


        Dim texto_mensagem As String = "Verificação de tabelas realizadas com sucesso!"
        If contador_nao_existe > 0 Then
            texto_mensagem += vbNewLine & "Foram criadas " & contador_nao_existe & " novas tabelas!"
        Else
            texto_mensagem += vbNewLine & "Não foi necessário criar novas tabelas!"
        End If
        Aguarde_Em_Andamento.Finalizar_espera() ' Tela de espera
        If MensagemGeral = "" Then
            MensagemGeral = texto_mensagem
        Else
            MensagemGeral += texto_mensagem
        End If

        Return False

    End Function

    ''' <summary>
    ''' Runs a whole script file as one command. A GO line is a separator for client tools, not
    ''' T-SQL, so each script must be a single batch. An empty script is not run but still returns
    ''' True, so the caller counts it as a created table.
    ''' </summary>
    Private Function salvar_nova_tabela(script)
        If Not script = "" Then
            Dim strCon As String
            strCon = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
            con = New SqlConnection(strCon)
            Cmd = New SqlCommand(script, con)
            Try
                con.Open()
                Cmd.ExecuteNonQuery()
                Return True
            Catch ex As Exception
                Dim Mensgaem As String = "Não foi possivel salvar registro de falha de acesso ao banco de dados! " & script & "!"
                txtBancoDados.Text += Mensgaem & vbNewLine
                Return False
            Finally
                con.Dispose()
                Cmd.Dispose()
            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Backs up the database named in the box to a .BAK file named after that database plus the
    ''' current moment in ddMMyyyyHHmmss form, so COMERCIAL gets 14 digits appended. BACKUP TO DISK
    ''' writes on the SQL Server machine, so the folder must exist there. Returns True when the
    ''' command finished, and False after showing the error.
    ''' </summary>
    Private Function fazer_backup()
        Dim dataStr = Now.ToString("ddMMyyyyHHmmss")
        Dim strCon As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
        Dim caminhoBackup As String = "C:\Taltedex_\Atualizacao\Backup\" & txtNomeBancoDados.Text & dataStr & ".BAK"
        ' Both the database name and the path go in as parameters, which BACKUP DATABASE accepts
        ' as variables.
        Dim strCmdSalvar As String = "backup database @nomeBanco TO DISK = @caminhoBackup"
        con = New SqlConnection(strCon)
        Cmd = New SqlCommand(strCmdSalvar, con)
        Cmd.Parameters.AddWithValue("@nomeBanco", txtNomeBancoDados.Text)
        Cmd.Parameters.AddWithValue("@caminhoBackup", caminhoBackup)

        ' Allows the backup up to 9000 seconds, which is two and a half hours.
        Cmd.CommandTimeout = 9000
        Try
            con.Open()
            Cmd.ExecuteNonQuery()


            Return True
        Catch ex As Exception
            MsgBox("Não foi possivel conectar ao banco de dados para Realizar o backup na pasta C:\Taltedex_\Atualizacao\Backup. Comando: " & strCmdSalvar & ", erro 01:" & vbNewLine & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")
            Return False
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' Stores the four boxes in the user settings and saves them at once, so they persist after the
    ''' program closes.
    ''' </summary>
    Private Sub ConfiguracaoConexao()
        My.Settings.Local_Servidor = txtServidor.Text
        My.Settings.Nome_Banco = txtNomeBancoDados.Text
        My.Settings.Usuario_Banco = txtUsuarioBanco.Text
        My.Settings.Senha_Banco = txtSenhaBanco.Text
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Opens Form1 only when the login dialog sets FalhasRegistros.Acessar_Configuracao to "ok".
    ''' The flag is cleared first so that an earlier login does not carry over.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        'ABRIR TELA ACESSO USUARIO SENHA SENHA  'PEDIR A SENHA E LOGIN PARA ACESSAS
        Try
            FalhasRegistros.Acessar_Configuracao = ""
            Loguin.ShowDialog()
            If FalhasRegistros.Acessar_Configuracao = "ok" Then
                Form1.ShowDialog()
            Else
                Exit Sub
            End If
        Catch ex As Exception
        End Try
    End Sub



    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Sair()
    End Sub
    ''' <summary>
    ''' Disposing the form closes it; any error is ignored.
    ''' </summary>
    Private Sub Sair()
        'DESCARREGAR ARQUIVOS
        Try
            Me.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves the chosen database to the settings and refreshes the company label. Banco_Dados is
    ''' not changed here, and Botao_Atualizacao copies the boxes into it before an update.
    ''' </summary>
    Private Sub txtNomeBancoDados_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtNomeBancoDados.SelectedIndexChanged
        Try
            If txtNomeBancoDados.Text <> "" Then
                ConfiguracaoConexao()
                Dados_Empresa.Puxar_Dados_Empresa()
                lblDadosEmpresa.Text = Dados_Empresa.cadastro_Dados_Empresa
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the wait screen and the status label up while AtualizarTela is "Sim", and closes the
    ''' wait screen otherwise. lblStatus is not hidden again anywhere in this file.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        'Para sempre ativada enquanto estiver em execução
        Try
            If AtualizarTela = "Sim" Then
                Aguarde_Em_Andamento.Iniciar_Espera() ' Tela de espera
                lblStatus.Text = "ATUALIZANDO..."
                lblStatus.Visible = True
            Else
                Aguarde_Em_Andamento.Finalizar_espera() ' Tela de espera
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
