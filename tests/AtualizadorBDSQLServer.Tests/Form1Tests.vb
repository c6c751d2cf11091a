''' <summary>
''' Drives Form1, the maintenance form, against SQL Server databases that Banco rebuilds and an
''' update folder that Pastas clears and fills. The tests cover its buttons: table creation and
''' backup, export of table lists, scripts, columns and settings, column updates, the int-to-bigint
''' rebuild, table checks, sales clearing, folder lists, the tax site link and the status timers.
''' PrepararAtualizacao sets up the common case: REFERENCIA's structure is exported to the folder,
''' and COMERCIAL holds only part of it. Each test opens Form1 inside a Tela, then reads the results
''' back from the database, the folder or the form's controls.
''' </summary>
Public Class Form1Tests

    Private Shared Function Abrir() As Form1
        Dim form = Programa.Forms.Form1
        ' Show is called before any assertion, so messages produced while the form opens are
        ' already in the Tela when the test checks them.
        form.Show()
        Return form
    End Function

    ''' <summary>COMERCIAL made from a part of REFERENCIA, whose structure is in the update folder.</summary>
    Private Shared Sub PrepararAtualizacao()
        Pastas.Limpar()
        Banco.Recriar("COMERCIAL")
        Banco.Recriar("REFERENCIA", "referencia.sql")
        Pastas.Exportar("REFERENCIA")
        ' Scripts run in the order given, so comercial.sql works on what referencia.sql built. The
        ' tables it leaves out are the six that opening Form1 must create.
        Banco.Recriar("COMERCIAL", "referencia.sql", "comercial.sql")
        Banco.Conectar("COMERCIAL")
    End Sub

    ''' <summary>
    ''' The columns of comercial.sql that an update rebuilds or adds, as the reference has them: a
    ''' varchar size is in characters, on a rebuild and on a new column (an odd one too); a time
    ''' column keeps its value; a column whose new type has no mapping (bit) keeps its own.
    ''' </summary>
    Friend Shared Sub ConferirColunasRefeitas()
        ' Serie is rebuilt at 30 characters and still reads S1. Telefone, a new column, gets 15.
        Assert.Equal(30, CInt(Pastas.Coluna("COMERCIAL", "tblCadastroCaixa", "Serie")("TAMANHO")))
        Assert.Equal("S1", Banco.Valor("COMERCIAL", "SELECT Serie FROM tblCadastroCaixa"))
        Assert.Equal(15, CInt(Pastas.Coluna("COMERCIAL", "tblCortesia", "Telefone")("TAMANHO")))
        ' HoraAbertura reports a size of 5 after the rebuild, and its stored value still reads
        ' back as 08:30:00.
        Assert.Equal(5, CInt(Pastas.Coluna("COMERCIAL", "tblAberturaCaixa", "HoraAbertura")("TAMANHO")))
        Assert.Equal("08:30:00", CStr(Banco.Valor("COMERCIAL", "SELECT HoraAbertura FROM tblAberturaCaixa")))
        Assert.Equal(1, CInt(Banco.Valor("COMERCIAL", "SELECT Ativo FROM tblCadastroCaixa")))
    End Sub

    Private Shared Function Tabelas(nomeBanco As String) As IEnumerable(Of String)
        ' XTYPE 'U' selects user tables only, so system objects never enter the counts below.
        Return Banco.Consultar(nomeBanco, "SELECT name FROM SYSOBJECTS WHERE XTYPE='U'").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
    End Function

    <Fact>
    Public Sub Abrir_e_Atualizar_criam_as_tabelas_que_faltam_e_fazem_o_backup()
        PrepararAtualizacao()
        Using janelas As New Tela()
            Dim form = Abrir()
            ' Opening alone creates the six missing tables, bringing COMERCIAL to 14.
            Assert.Contains("Verificação de tabelas realizadas com sucesso!" & vbCrLf & "Foram criadas 6 novas tabelas!", janelas.Mensagens)
            Assert.Equal(14, Tabelas("COMERCIAL").Count())
            ' lstBanco_Dados holds 8 entries right after opening and 14 after btnAtualizar.
            Assert.Equal(8, Tela.Controle(Of ListView)(form, "lstBanco_Dados").Items.Count)
            Dim bancos = Tela.Controle(Of ComboBox)(form, "txtNomeBancoDados")
            Assert.Contains("COMERCIAL", bancos.Items.Cast(Of String))
            ' The box is emptied first, so finding REFERENCIA afterwards proves the double-click
            ' on txtServidor filled it again.
            bancos.Items.Clear()
            Tela.Usar(Tela.Controle(Of Control)(form, "txtServidor"), "OnDoubleClick", EventArgs.Empty)
            Assert.Contains("REFERENCIA", bancos.Items.Cast(Of String))
            janelas.Mensagens.Clear()
            Tela.Clicar(form, "btnAtualizar")
            ' btnAtualizar leaves exactly one COMERCIAL backup file in the Backup folder. Because
            ' every table now exists, it reports that none needed creating.
            Assert.Single(Directory.GetFiles(Pastas.Atualizacao & "\Backup", "COMERCIAL*.BAK"))
            Assert.Equal("Verificação de tabelas realizadas com sucesso!" & vbCrLf & "Não foi necessário criar novas tabelas!", janelas.Texto)
            Assert.Equal(14, Tela.Controle(Of ListView)(form, "lstBanco_Dados").Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Sem_o_banco_COMERCIAL_abre_e_lista_os_bancos()
        Pastas.Limpar()
        Banco.Recriar("OUTRO")
        Banco.Recriar("COMERCIAL")
        ' Creating COMERCIAL and then dropping it makes sure it is absent, while OUTRO is the
        ' saved connection.
        Banco.Executar("master", "DROP DATABASE COMERCIAL")
        Banco.Conectar("OUTRO")
        Using janelas As New Tela()
            Dim form = Abrir()
            Assert.Contains("OUTRO", Tela.Controle(Of ComboBox)(form, "txtNomeBancoDados").Items.Cast(Of String))
        End Using
        ' COMERCIAL is made again at the end, so the database exists once this test is over.
        Banco.Recriar("COMERCIAL")
    End Sub

    <Fact>
    Public Sub Salvar_Estrutura_tabela_escreve_a_lista_os_scripts_e_as_colunas()
        Pastas.Limpar()
        Banco.Recriar("COMERCIAL")
        ' tblSemIdentidade has no identity column and uses fixed-size and binary types. These are
        ' the cases the script writer must handle besides tblCadastroCaixa.
        Banco.Recriar("REFERENCIA", "referencia.sql", "CREATE TABLE tblSemIdentidade(Codigo char(3), Nome nchar(4), Foto varbinary(10), Serie varchar(30))")
        Pastas.Exportar("REFERENCIA")
        Dim lista = File.ReadAllLines(Pastas.Atualizacao & "\Tabelas_Banco_Dados.txt")
        ' Both sides are sorted, so the list file must hold exactly REFERENCIA's user tables, in
        ' any order.
        Assert.Equal(Tabelas("REFERENCIA").OrderBy(Function(t) t), lista.OrderBy(Function(t) t))
        Dim script = File.ReadAllText(Pastas.Atualizacao & "\Tabelas_a_Criar\tblCadastroCaixa.txt")
        Assert.StartsWith("CREATE TABLE dbo.tblCadastroCaixa(" & vbCrLf & "id int IDENTITY(1,1) NOT NULL," & vbCrLf & "NumCadCaixa", script)
        ' No IDENTITY where the table has none, and each size as the column has it.
        Assert.Equal("CREATE TABLE dbo.tblSemIdentidade(" & vbCrLf & "Codigo  char (3)," & vbCrLf & "Nome  nchar (4)," & vbCrLf & "Foto  varbinary (10)," & vbCrLf & "Serie  varchar (30))",
                     File.ReadAllText(Pastas.Atualizacao & "\Tabelas_a_Criar\tblSemIdentidade.txt").TrimEnd())
        ' Each column file holds three lines: the name, the type and the size.
        Assert.Equal({"NomePc", "nvarchar", "100"}, File.ReadAllLines(Pastas.Atualizacao & "\Colunas_das_Tabelas\tblCadastroCaixa\NomePc.txt"))
        Assert.Equal({"ValorTotal", "decimal", "9"}, File.ReadAllLines(Pastas.Atualizacao & "\Colunas_das_Tabelas\tblProdVendido\ValorTotal.txt"))

        ' A script that cannot be written is reported.
        Directory.Delete(Pastas.Atualizacao & "\Tabelas_a_Criar", True)
        Try
            ' Exportar returns the messages it produced, and one of them must report the failed
            ' tblCadastroCaixa script.
            Assert.Contains(Pastas.Exportar("REFERENCIA"), Function(m) m.StartsWith("Não foi possível salvar o script da tabela tblCadastroCaixa"))
        Finally
            Directory.CreateDirectory(Pastas.Atualizacao & "\Tabelas_a_Criar")
        End Try
        ' A database that cannot be read (a wrong password typed) leaves the list as it was.
        Using janelas As New Tela()
            Dim form = Abrir()
            ' The wrong password typed into the form makes reading REFERENCIA fail, so the list
            ' file must stay as written before.
            Tela.Controle(Of TextBox)(form, "txtSenhaBanco").Text = "errada"
            Tela.Controle(Of ComboBox)(form, "txtNomeBancoDados").SelectedItem = "REFERENCIA"
            Tela.Clicar(form, "btnSalvar_Nome_tabelas")
        End Using
        Assert.Equal(lista, File.ReadAllLines(Pastas.Atualizacao & "\Tabelas_Banco_Dados.txt"))
    End Sub

    <Fact>
    Public Sub Atualizar_Colunas_cria_e_refaz_colunas_e_habilita_o_codigo_do_caixa()
        PrepararAtualizacao()
        Using janelas As New Tela()
            Dim form = Abrir()
            janelas.Mensagens.Clear()
            Tela.Clicar(form, "btnTeste")
            ' Two columns are created and three rebuilt, matching what comercial.sql changed from
            ' the reference.
            Assert.Contains("Colunas verificadas com sucesso!" & vbCrLf & "Foram criadas 2 novas colunas." & vbCrLf & "Foram atualizadas 3 colunas.", janelas.Mensagens)
            ConferirColunasRefeitas()
            ' ModeloImpressora is expected at a size of -1 once the columns are updated.
            Assert.Equal(-1, CInt(Pastas.Coluna("COMERCIAL", "tblGrupoProduto", "ModeloImpressora")("TAMANHO")))
            ' Existing rows keep their data through the column work: NomePc still reads CAIXA
            ' ANTIGO and tblProdVendido still has its single row.
            Assert.Equal("CAIXA ANTIGO", Banco.Valor("COMERCIAL", "SELECT NomePc FROM tblCadastroCaixa"))
            Assert.Equal(1, CInt(Banco.Valor("COMERCIAL", "SELECT COUNT(*) FROM tblProdVendido")))
            ' The cash-register code step writes its outcome to txtScript, where the test finds
            ' it.
            Assert.Contains("Resultado codigo pdv: Habilitado Mesmo Codigo para varios pc", Tela.Controle(Of TextBox)(form, "txtScript").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Salvar_configuracao_exporta_e_atualizar_configuracoes_inclui_noutro_banco()
        Pastas.Limpar()
        Banco.Recriar("REFERENCIA", "referencia.sql")
        ' REFERENCIA's UsarBalanca has an empty Definicao, and the exported file holds '.' in its
        ' place.
        Banco.Executar("REFERENCIA", "INSERT INTO tblConfiguracaoGeral (Descricao, Definicao, Obs) VALUES ('UsarBalanca', '', 'Usa balanca')
INSERT INTO tblConfiguracaoAcai (Descricao, Definicao, Obs) VALUES ('Tamanho', '500', 'ml')")
        ' COMERCIAL lacks UsarTaxaServicoTerminal, which the settings update is expected to add
        ' back.
        Banco.Recriar("COMERCIAL", "referencia.sql", "ALTER TABLE tblConfiguracaoterminal DROP COLUMN UsarTaxaServicoTerminal")
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim listadas As String() = Nothing
            ' Records the setting names that formConfiguracaoSistema lists when the update opens
            ' it.
            janelas.Ao(Of formConfiguracaoSistema)(Sub(f) listadas = Tela.Controle(Of ListView)(f, "lstConfiguracao").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray())
            Dim form = Abrir()
            Dim bancos = Tela.Controle(Of ComboBox)(form, "txtNomeBancoDados")
            bancos.SelectedItem = "REFERENCIA"
            Tela.Clicar(form, "btnSalvar_configuracao")
            Assert.Equal({"UsarBalanca", ".", "Usa balanca"}, File.ReadAllLines(Pastas.Atualizacao & "\Incluir_Configuracoes\UsarBalanca.txt"))
            Assert.Equal({"Tamanho", "500", "ml"}, File.ReadAllLines(Pastas.Atualizacao & "\Incluir_ConfiguracoesAcai\Tamanho.txt"))
            bancos.SelectedItem = "COMERCIAL"
            Tela.Clicar(form, "btnAtual_Confic")
            ' The wait gives btnAtual_Confic's work time to reach the database before the test
            ' reads it.
            Tela.Esperar(500)
            ' The '.' from the file is what gets stored in COMERCIAL, not the empty original.
            Assert.Equal(".", Banco.Valor("COMERCIAL", "SELECT Definicao FROM tblConfiguracaoGeral WHERE Descricao = 'UsarBalanca'"))
            Assert.Equal({"UsarBalanca"}, listadas)
            ' tblSoftwereHouse gets its company row during the same update.
            Assert.Equal("EMPRESA EXEMPLO LTDA", Banco.Valor("COMERCIAL", "SELECT RasaoSocial FROM tblSoftwereHouse"))
            Assert.NotNull(Pastas.Coluna("COMERCIAL", "tblConfiguracaoterminal", "UsarTaxaServicoTerminal"))

            ' A database without tblConfiguracaoAcai: the settings are written and the failed query is reported.
            Banco.Executar("REFERENCIA", "DROP TABLE tblConfiguracaoAcai")
            ' The file is deleted so that finding it again proves the general settings were
            ' exported even though the Acai table is gone.
            File.Delete(Pastas.Atualizacao & "\Incluir_Configuracoes\UsarBalanca.txt")
            bancos.SelectedItem = "REFERENCIA"
            Tela.Clicar(form, "btnSalvar_configuracao")
            Assert.True(File.Exists(Pastas.Atualizacao & "\Incluir_Configuracoes\UsarBalanca.txt"))
            Assert.Contains("Erro ao buscar tabelas do banco REFERENCIA!", Tela.Controle(Of TextBox)(form, "txtBancoDados").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Atualizar_Tabelas_passa_as_colunas_int_para_bigint_com_os_dados()
        Pastas.Limpar()
        Dim novo = Pastas.Atualizacao & "\NovoBancoDados\"
        Directory.CreateDirectory(novo & "NovasTabelasBigint")
        Directory.CreateDirectory(novo & "ColunasDasTabelas")
        ' The list names three tables: one to convert, one missing from COMERCIAL, and one already
        ' bigint.
        File.WriteAllText(Pastas.Atualizacao & "\Tabelas_Banco_Dados.txt", "tblAberturaCaixa" & vbLf & "tblFechamento" & vbLf & "tblSangria" & vbLf)
        File.WriteAllText(novo & "NovasTabelasBigint\tblAberturaCaixa.txt", "CREATE TABLE [dbo].[tblAberturaCaixa](
	[id] [bigint] IDENTITY(1,1) NOT NULL,
	[NumeroPcTerminal] [nvarchar](50) NULL,
	[QtdVendas] [bigint] NULL)")
        ' Only the listed columns are copied into the rebuilt table; id is not among them.
        File.WriteAllText(novo & "ColunasDasTabelas\tblAberturaCaixa.txt", "NumeroPcTerminal, QtdVendas")
        File.WriteAllText(novo & "NovasTabelasBigint\tblFechamento.txt", "CREATE TABLE [dbo].[tblFechamento](
	[id] [bigint] IDENTITY(1,1) NOT NULL,
	[Total] [decimal](18, 2) NULL)")
        ' tblSangria is bigint already, and keeps its rows.
        File.WriteAllText(novo & "NovasTabelasBigint\tblSangria.txt", "CREATE TABLE [dbo].[tblSangria](
	[id] [bigint] IDENTITY(1,1) NOT NULL,
	[Valor] [decimal](18, 2) NULL)")
        ' tblFechamento is not created here, so it is the single new table the update reports.
        Banco.Recriar("COMERCIAL", "CREATE TABLE tblAberturaCaixa(id int IDENTITY(1,1) NOT NULL, NumeroPcTerminal nvarchar(50), QtdVendas int)
INSERT INTO tblAberturaCaixa (NumeroPcTerminal, QtdVendas) VALUES ('PC1', 3)
INSERT INTO tblAberturaCaixa (NumeroPcTerminal, QtdVendas) VALUES ('PC2', 5)
CREATE TABLE tblSangria(id bigint IDENTITY(1,1) NOT NULL, Valor decimal(18, 2))
INSERT INTO tblSangria (Valor) VALUES (10)")
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim form = Abrir()
            Tela.Clicar(form, "btnAtualizar_Tabelas")
            Assert.Equal("bigint", Pastas.Coluna("COMERCIAL", "tblAberturaCaixa", "QtdVendas")("TIPO"))
            ' Both rows survive the int-to-bigint rebuild with their values unchanged.
            Assert.Equal({"PC1|3", "PC2|5"}, Banco.Consultar("COMERCIAL", "SELECT NumeroPcTerminal, QtdVendas FROM tblAberturaCaixa ORDER BY NumeroPcTerminal").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
            Assert.Contains("tblFechamento", Tabelas("COMERCIAL"))
            Dim resumo = Tela.Controle(Of TextBox)(form, "txtScript").Text
            Assert.Contains("qtd tabelas novas incluidas 1", resumo)
            Assert.Contains("Foram atualizados as tabelas", resumo)
            ' The new tblAberturaCaixa has no CodigoCaixa: the CodigoCaixa step adds it.
            Assert.NotNull(Pastas.Coluna("COMERCIAL", "tblAberturaCaixa", "CodigoCaixa"))
            ' tblSangria, already bigint, still holds its row with Valor 10.
            Assert.Equal(10.0, CDbl(Banco.Valor("COMERCIAL", "SELECT Valor FROM tblSangria")))
            ' btnExcluirTemporarias must leave no Temporario_tblAberturaCaixa table behind.
            Tela.Clicar(form, "btnExcluirTemporarias")
            Assert.DoesNotContain("Temporario_tblAberturaCaixa", Tabelas("COMERCIAL"))
        End Using

        ' A copy into the temporary table that fails is shown, and the table keeps its rows.
        File.WriteAllText(novo & "ColunasDasTabelas\tblAberturaCaixa.txt", "NumeroPcTerminal, QtdVendas, Inexistente")
        ' COMERCIAL is rebuilt with one row, so the failed run can be checked for lost data.
        Banco.Recriar("COMERCIAL", "CREATE TABLE tblAberturaCaixa(id int IDENTITY(1,1) NOT NULL, NumeroPcTerminal nvarchar(50), QtdVendas int)
INSERT INTO tblAberturaCaixa (NumeroPcTerminal, QtdVendas) VALUES ('PC1', 3)")
        Using janelas As New Tela()
            Dim form = Abrir()
            Tela.Clicar(form, "btnAtualizar_Tabelas")
            Assert.Contains(janelas.Mensagens, Function(m) m.Contains("Invalid column name 'Inexistente'"))
            Assert.Equal("PC1", Banco.Valor("COMERCIAL", "SELECT NumeroPcTerminal FROM tblAberturaCaixa"))
        End Using
    End Sub

    <Fact>
    Public Sub Verificar_tabelas_nomeia_as_tabelas_que_nao_estao_na_lista()
        Banco.Recriar("COMERCIAL", "CREATE TABLE tblDadosEmpresa(id int, CodigoEmpresa nvarchar(10))
CREATE TABLE tblSobra(id int)")
        Banco.Conectar("COMERCIAL")
        ' With a list of the folder's tables, and with none yet (no Tabelas_Banco_Dados.txt).
        For Each caso In {("tblDadosEmpresa" & vbLf, "Não achou a tabela tblSobra"), (Nothing, "Não achou a tabela tblDadosEmpresa" & vbLf & "Não achou a tabela tblSobra")}
            Pastas.Limpar()
            If caso.Item1 IsNot Nothing Then File.WriteAllText(Pastas.Atualizacao & "\Tabelas_Banco_Dados.txt", caso.Item1)
            Using janelas As New Tela()
                Dim form = Abrir()
                janelas.Mensagens.Clear()
                Tela.Clicar(form, "btnVerificarTabelas")
                ' The whole text must match, so no table may be reported beyond those expected.
                Assert.Equal(caso.Item2, janelas.Texto)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Limpar_Vendas_realizadas_so_apaga_as_vendas_com_Sim()
        Pastas.Limpar()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Recriar("OUTRO", "referencia.sql")
        Banco.Conectar("COMERCIAL")
        ' No and Yes, then Yes on another database chosen in the box.
        For Each caso In {(DialogResult.No, "COMERCIAL"), (DialogResult.Yes, "COMERCIAL"), (DialogResult.Yes, "OUTRO")}
            ' The third DialogResult is the one each case varies. With No, both sales tables must
            ' remain; with Yes, both must be gone. tblDadosEmpresa stays either way.
            Using janelas As New Tela(DialogResult.OK, DialogResult.OK, caso.Item1)
                Dim form = Abrir()
                ' The OUTRO case shows that the database chosen in the box, not the saved
                ' connection, is the one cleared.
                Tela.Controle(Of ComboBox)(form, "txtNomeBancoDados").SelectedItem = caso.Item2
                Tela.Clicar(form, "btnLimparVendas")
                Assert.Equal(caso.Item1 = DialogResult.No, Tabelas(caso.Item2).Contains("tblProdVendido"))
                Assert.Equal(caso.Item1 = DialogResult.No, Tabelas(caso.Item2).Contains("tblAberturaCaixa"))
                Assert.Contains("tblDadosEmpresa", Tabelas(caso.Item2))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Tabelas_por_ano_abre_o_seu_formulario()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim aberto = False
            janelas.Ao(Of FormSepararTabelasPorAno)(Sub(f)
                                                         aberto = True
                                                         ' Closing the form inside the action keeps it from
                                                         ' staying open once the click returns.
                                                         f.Close()
                                                     End Sub)
            Dim form = Abrir()
            Tela.Clicar(form, "Button3")
            Assert.True(aberto)
        End Using
    End Sub

    <Fact>
    Public Sub Salvar_pastas_e_Criar_pastas_refazem_as_pastas_do_sistema_noutra_raiz()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Conectar("COMERCIAL")
        ' A Fotos folder under the system root gives Button1 a folder to list besides Atualizacao.
        Directory.CreateDirectory("C:\Taltedex_\Fotos")
        Using janelas As New Tela()
            Dim form = Abrir()
            Tela.Clicar(form, "Button1")
            ' The list file holds '|'-separated full paths, and only the last part of each path is
            ' compared.
            Dim lista = File.ReadAllText("C:\Taltedex_\Atualizacao\ListadePasta.txt").Trim().Split("|"c)
            Assert.Contains("Fotos", lista.Select(Function(p) Path.GetFileName(p)))
            Assert.Contains("Atualizacao", lista.Select(Function(p) Path.GetFileName(p)))
            ' Accepting the nested DialogForm lets PictureBox1's folder browser return the
            ' SelectedPath set on the next line.
            janelas.Ao(GetType(CommonDialog).GetNestedType("DialogForm", Reflection.BindingFlags.NonPublic), Sub(d) d.DialogResult = DialogResult.OK)
            form.FolderBrowserDialog1.SelectedPath = "C:\Novo"
            Tela.Clicar(form, "PictureBox1")
            Assert.Equal("C:\Novo", Tela.Controle(Of TextBox)(form, "TextBox1").Text)
            ' Button2 recreates each listed folder under the root now in TextBox1.
            Tela.Clicar(form, "Button2")
            Assert.True(Directory.Exists("C:\Novo\Fotos"))
            Assert.True(Directory.Exists("C:\Novo\Atualizacao"))
        End Using
    End Sub

    <Fact>
    Public Sub O_site_do_IBPT_abre_no_navegador()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim form = Abrir()
            Tela.Clicar(form, "lblSiteImpostoIBPT")
            ' The wait comes before reading the last line of the file named by NAVEGADOR_REGISTRO,
            ' which must be the site's address.
            Tela.Esperar(1000)
            Assert.Equal("https://deolhonoimposto.ibpt.org.br/", File.ReadAllLines(Environment.GetEnvironmentVariable("NAVEGADOR_REGISTRO")).Last())
        End Using
    End Sub

    <Fact>
    Public Sub O_status_e_os_contadores_seguem_o_trabalho()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim form = Abrir()
            ' Reads Form1's private fields by name, so the test can set the state that the timer
            ' handlers check.
            Dim campo = Function(nome As String) GetType(Form1).GetField(nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dim status = Tela.Controle(Of Label)(form, "lblStatus")
            Tela.Chamar(form, "Status_Tick", form, EventArgs.Empty)
            Assert.Equal("Aguardando Comando", status.Text)
            ' Once Situacao holds a value, the next tick replaces the idle text with one that
            ' starts with Aguarde.
            campo("Situacao").SetValue(form, ".")
            Tela.Chamar(form, "Status_Tick", form, EventArgs.Empty)
            Assert.StartsWith("Aguarde", status.Text)
            Dim contador = Tela.Controle(Of Label)(form, "lbltabelas")
            Dim antes = CInt(contador.Text)
            campo("Buscar_Tabelas").SetValue(form, "iniciado")
            ' With Buscar_Tabelas set to 'iniciado', one tick raises the lbltabelas counter by
            ' exactly one.
            Tela.Chamar(form, "tabelas_Tick", form, EventArgs.Empty)
            Assert.Equal(antes + 1, CInt(contador.Text))
        End Using
    End Sub
End Class
