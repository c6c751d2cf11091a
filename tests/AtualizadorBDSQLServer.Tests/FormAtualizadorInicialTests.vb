<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The assembly attribute above runs these tests one at a time; they all recreate and connect to
''' the same named databases and write to the same folders and settings.
''' </summary>
Public Class FormAtualizadorInicialTests

    ''' <summary>
    ''' Shows the start form and pumps its messages for 300 ms, so that the work done on opening
    ''' (folders, company data, database list) has run before the test reads the controls.
    ''' </summary>
    Private Shared Function Abrir() As FormAtualizadorInicial
        Dim form = Programa.Forms.FormAtualizadorInicial
        form.Show()
        Tela.Esperar(300)
        Return form
    End Function

    <Fact>
    Public Sub Ao_abrir_cria_as_pastas_mostra_a_empresa_e_lista_os_bancos()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Recriar("OUTRO")
        Banco.Conectar("COMERCIAL")
        ' The start form is expected to create each pipe-separated folder listed in this file,
        ' here Fotos and Xml, besides the update and Backup folders.
        File.WriteAllText(Application.StartupPath & "\ListadePasta.txt", "C:\Taltedex_\Fotos|C:\Taltedex_\Xml" & vbLf)
        Using janelas As New Tela()
            Dim form = Abrir()
            ' Opening on a correctly connected database must raise no message box.
            Assert.Empty(janelas.Mensagens)
            For Each pasta In {"C:\Taltedex_\Atualizacao", Application.StartupPath & "\Backup", "C:\Taltedex_\Fotos", "C:\Taltedex_\Xml"}
                Assert.True(Directory.Exists(pasta), pasta)
            Next
            Assert.Equal("Razão Social: LOJA TESTE LTDA" & Environment.NewLine & "Nome Fantasia: LOJA TESTE" & Environment.NewLine &
                         "CNPJ: 11222333000144, IE: 123456", Tela.Controle(Of Label)(form, "lblDadosEmpresa").Text)
            Dim bancos = Tela.Controle(Of ComboBox)(form, "txtNomeBancoDados")
            ' Only the two recreated databases are compared, since the server may list others;
            ' their relative order in the box is part of the assertion.
            Assert.Equal({"COMERCIAL", "OUTRO"}, bancos.Items.Cast(Of String).Where(Function(b) b = "COMERCIAL" OrElse b = "OUTRO"))
            ' The selected name is the one saved by Banco.Conectar.
            Assert.Equal("COMERCIAL", bancos.Text)
            Assert.Equal(".", Tela.Controle(Of ComboBox)(form, "txtServidor").Text)
            Assert.Equal("sa", Tela.Controle(Of TextBox)(form, "txtUsuarioBanco").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Senha_errada_mostra_a_mensagem_do_programa()
        Using janelas As New Tela()
            Dim form = Abrir()
            ' Messages from opening are dropped, so Texto holds only the one from the failed
            ' connection.
            janelas.Mensagens.Clear()
            Tela.Controle(Of TextBox)(form, "txtSenhaBanco").Text = "senha errada"
            ' Called through reflection, so no click check applies; the expected text below must
            ' match the program's message character for character.
            Tela.Chamar(form, "CarregarBancosEncontrados")
            Assert.Equal("Não foi encontrado o Sql no local: . ou o ususario e senha do sql não estão corretas!", janelas.Texto)
        End Using
    End Sub

    <Fact>
    Public Sub Escolher_um_banco_salva_a_conexao_e_mostra_a_empresa_dele()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Recriar("OUTRO", "referencia.sql")
        ' Only OUTRO's company name differs, so the label shows which database was read after the
        ' change.
        Banco.Executar("OUTRO", "UPDATE tblDadosEmpresa SET RasaoSocial = 'OUTRA LTDA'")
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim form = Abrir()
            ' Setting SelectedItem raises the box's selection change, which must save the name in
            ' settings and reload the company label.
            Tela.Controle(Of ComboBox)(form, "txtNomeBancoDados").SelectedItem = "OUTRO"
            Assert.Equal("OUTRO", Atualizador_BD_SQL_Server.My.MySettings.Default.Nome_Banco)
            Assert.StartsWith("Razão Social: OUTRA LTDA", Tela.Controle(Of Label)(form, "lblDadosEmpresa").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Depois_de_cada_caixa_e_da_tela_de_espera_a_janela_volta_a_aceitar_cliques()
        Pastas.Limpar()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        ' The structure is exported before tblSobra exists, so the maintenance form's table check
        ' later finds a table the export lacks.
        Pastas.Exportar("COMERCIAL")
        Banco.Executar("COMERCIAL", "CREATE TABLE tblSobra(id int)")
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim form = Abrir()
            Dim atualizar = Tela.Controle(Of Control)(form, "Button1")
            ' An empty field, then twice on an up-to-date database.
            For Each usuario In {"", "sa", "sa"}
                janelas.Mensagens.Clear()
                Tela.Controle(Of TextBox)(form, "txtUsuarioBanco").Text = usuario
                Tela.Clicar(form, "Button1")
                Tela.EsperarAguarde()
                ' An empty user gives the required-field message; "sa" gives the success message
                ' both times, proving a second run on an up-to-date database still ends normally.
                Assert.StartsWith(If(usuario = "", "É necessário informar Banco de Dados!", "Configurações verificadas com sucesso!"), janelas.Mensagens.Last())
                ' Nothing means the button is visible, enabled, in an enabled window and no
                ' message box remains open.
                Assert.Null(Tela.Bloqueio(atualizar))
            Next
            ' The maintenance form through Acesso: "verificar tabelas" there, then its Sair.
            Dim depoisDaCaixa As String = "não aberta"
            ' Tela runs this on the form's thread when the Loguin dialog opens after the Button2
            ' click.
            janelas.Ao(Of Loguin)(Sub(l)
                                      Tela.Controle(Of TextBox)(l, "txtNome").Text = "suporte"
                                      Tela.Controle(Of TextBox)(l, "txtSenha").Text = "<SENHA_DE_ACESSO>"
                                      Tela.Clicar(l, "btnEntrar")
                                  End Sub)
            janelas.Ao(Of Form1)(Sub(f)
                                     Tela.EsperarAguarde()
                                     janelas.Mensagens.Clear()
                                     Tela.Clicar(f, "btnVerificarTabelas")
                                     Tela.EsperarAguarde()
                                     Assert.Equal("Não achou a tabela tblSobra", janelas.Texto)
                                     ' The wait screen must already be gone once the box is
                                     ' answered.
                                     Assert.Empty(Application.OpenForms.OfType(Of FormAguarde))
                                     ' The reason is kept and checked after the click, because an
                                     ' assertion failing inside this action would only be recorded
                                     ' by Tela and reported at Dispose.
                                     depoisDaCaixa = Tela.Bloqueio(Tela.Controle(Of Control)(f, "btnVerificarTabelas"))
                                     Tela.Clicar(f, "btnSair")
                                 End Sub)
            ' The assertions after this click rely on the Loguin and Form1 actions having already
            ' run during it.
            Tela.Clicar(form, "Button2")
            Tela.EsperarAguarde()
            Assert.Null(depoisDaCaixa)
            Assert.Null(Tela.Bloqueio(Tela.Controle(Of Control)(form, "Button2")))
        End Using
    End Sub

    <Fact>
    Public Sub Acesso_com_a_senha_certa_abre_a_manutencao_e_com_a_errada_limpa_os_campos()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim form = Abrir()
            janelas.Mensagens.Clear()
            ' Filled with the login fields as they stand right after the wrong attempt.
            Dim campos As String() = Nothing
            Dim tentativas = 0
            janelas.Ao(Of Loguin)(
                Sub(l)
                    tentativas += 1
                    Tela.Controle(Of TextBox)(l, "txtNome").Text = "suporte"
                    Tela.Controle(Of TextBox)(l, "txtSenha").Text = "errada"
                    Tela.Clicar(l, "btnEntrar")
                    ' Read immediately after the rejected attempt; both are expected to be empty.
                    campos = {Tela.Controle(Of TextBox)(l, "txtNome").Text, Tela.Controle(Of TextBox)(l, "txtSenha").Text}
                    ' The same dialog is reused for a second, correct attempt, which must open the
                    ' maintenance form.
                    Tela.Controle(Of TextBox)(l, "txtSenha").Text = "<SENHA_DE_ACESSO>"
                    Tela.Controle(Of TextBox)(l, "txtNome").Text = "suporte"
                    Tela.Clicar(l, "btnEntrar")
                End Sub)
            Dim manutencaoAberta = False
            janelas.Ao(Of Form1)(Sub(f)
                                     manutencaoAberta = True
                                     Tela.Clicar(f, "btnSair")
                                 End Sub)
            Tela.Clicar(form, "Button2")
            ' First is used because more messages may follow the rejection.
            Assert.Equal("Usuario ou Senha esta errado!", janelas.Mensagens.First())
            Assert.Equal({"", ""}, campos)
            Assert.True(manutencaoAberta)
            Tela.EsperarAguarde()
            ' The start form must be enabled again once the maintenance form closes.
            Assert.True(form.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Esc_e_Cancelar_fecham_o_acesso_sem_abrir_a_manutencao()
        ' Two ways to dismiss the login: Escape through OnKeyDown and the Cancelar button; each
        ' gets its own Tela, so actions and failures do not carry over.
        For Each fechar As Action(Of Loguin) In {
                Sub(l) Tela.Usar(l, "OnKeyDown", New KeyEventArgs(Keys.Escape)),
                Sub(l) Tela.Clicar(l, "btnCancelar")}
            Using janelas As New Tela()
                Dim form = Abrir()
                janelas.Ao(Of Loguin)(fechar)
                Dim manutencaoAberta = False
                janelas.Ao(Of Form1)(Sub(f)
                                         manutencaoAberta = True
                                         Tela.Clicar(f, "btnSair")
                                     End Sub)
                Tela.Clicar(form, "Button2")
                Assert.False(manutencaoAberta)
                ' Dismissing the login must leave this value as the empty string.
                Assert.Equal("", FalhasRegistros.Acessar_Configuracao)
                End Using
        Next
    End Sub

    <Fact>
    Public Sub Sair_fecha_o_programa_e_a_tela_de_espera_se_fecha_sozinha()
        Using janelas As New Tela()
            Dim form = Abrir()
            Tela.EsperarAguarde()
            ' Started directly, not through a button; the 1500 ms pause gives the wait screen time
            ' to appear.
            Aguarde_Em_Andamento.Iniciar_Espera()
            Tela.Esperar(1500)
            Assert.True(Application.OpenForms.OfType(Of FormAguarde).Any())
            Aguarde_Em_Andamento.Finalizar_espera()
            ' After Finalizar_espera the wait screen must close by itself within EsperarAguarde's
            ' 10 seconds.
            Tela.EsperarAguarde()
            Assert.False(Application.OpenForms.OfType(Of FormAguarde).Any())
            Assert.True(form.Enabled)
            Tela.Clicar(form, "btnSair")
            ' btnSair must dispose of the start form.
            Assert.True(form.IsDisposed)
        End Using
    End Sub
End Class

Public Class AtualizarTests

    <Fact>
    Public Sub Atualizar_traz_o_banco_ao_nivel_da_estrutura_exportada()
        Pastas.Limpar()
        ' COMERCIAL is recreated empty first, since Exportar connects through COMERCIAL while
        ' exporting REFERENCIA's structure.
        Banco.Recriar("COMERCIAL")
        Banco.Recriar("REFERENCIA", "referencia.sql")
        Pastas.Exportar("REFERENCIA")
        ' Rebuilt from both scripts, so COMERCIAL now differs from the exported structure in
        ' tables, columns and data.
        Banco.Recriar("COMERCIAL", "referencia.sql", "comercial.sql")
        ' Three lines: configuration name, value and description; the update must insert
        ' UsarBalanca with "Nao" and list it in formConfiguracaoSistema.
        File.WriteAllText(Pastas.Atualizacao & "\Incluir_Configuracoes\UsarBalanca.txt", "UsarBalanca" & vbLf & "Nao" & vbLf & "Usa balanca no caixa")
        Pastas.CopiarImportar()
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim listadas As String() = Nothing
            ' Collects the second column of every listed configuration row.
            janelas.Ao(Of formConfiguracaoSistema)(Sub(f) listadas = Tela.Controle(Of ListView)(f, "lstConfiguracao").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray())
            Dim form = Programa.Forms.FormAtualizadorInicial
            form.Show()
            Tela.Clicar(form, "Button1")
            Tela.Esperar(500)

            Assert.Single(Directory.GetFiles(Pastas.Atualizacao & "\Backup", "COMERCIAL*.BAK"))
            ' The count minus one equals 0, so tblIBGE holds exactly one row.
            Assert.Equal(0, CInt(Banco.Valor("COMERCIAL", "SELECT COUNT(*) FROM tblIBGE")) - 1)
            Assert.Equal("nvarchar", Pastas.Coluna("COMERCIAL", "tblGrupoProduto", "Impressora")("TIPO"))
            ' A max_length of -1 is how SQL Server reports an nvarchar(max) column.
            Assert.Equal(-1, CInt(Pastas.Coluna("COMERCIAL", "tblGrupoProduto", "Impressora")("TAMANHO")))
            Assert.Equal("Cozinha", Banco.Valor("COMERCIAL", "SELECT Impressora FROM tblGrupoProduto WHERE Cod = 1"))
            ' max_length is counted in bytes.
            Assert.Equal(100, CInt(Pastas.Coluna("COMERCIAL", "tblCadastroCaixa", "NomePc")("TAMANHO")))
            Assert.Equal("PC1", Banco.Valor("COMERCIAL", "SELECT NomePc FROM tblCadastroCaixa"))
            Assert.Equal(0.0, CDbl(Banco.Valor("COMERCIAL", "SELECT ValorTotal FROM tblProdVendido")))
            Assert.Equal(1, CInt(Banco.Valor("COMERCIAL", "SELECT COUNT(*) FROM tblProdVendido")))
            Assert.Equal("7", Banco.Valor("COMERCIAL", "SELECT CodigoCaixa FROM tblAberturaCaixa"))
            Assert.Equal("EXEMPLO SOFTWARE LTDA", Banco.Valor("COMERCIAL", "SELECT RasaoSocial FROM tblSoftwereHouse WHERE Cod = 1"))
            Assert.Equal("", Banco.Valor("COMERCIAL", "SELECT CodigoCliente FROM tblCortesia"))
            Assert.Equal("Nao", Banco.Valor("COMERCIAL", "SELECT Definicao FROM tblConfiguracaoGeral WHERE Descricao = 'UsarBalanca'"))
            Assert.Equal({"UsarBalanca"}, listadas)
            Dim resumo = Tela.Controle(Of TextBox)(form, "txtScript").Text
            ' The summary counts must match what the two scripts make COMERCIAL lack or differ in.
            Assert.Contains("Foram criadas 6 novas tabelas!", resumo)
            Assert.Contains("Foram criadas 2 novas colunas.", resumo)
            Assert.Contains("Foram atualizadas 3 colunas.", resumo)
            Form1Tests.ConferirColunasRefeitas()
        End Using
    End Sub
End Class
