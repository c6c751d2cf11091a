<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormAtualizadorInicialTests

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
        File.WriteAllText(Application.StartupPath & "\ListadePasta.txt", "C:\Taltedex_\Fotos|C:\Taltedex_\Xml" & vbLf)
        Using janelas As New Tela()
            Dim form = Abrir()
            Assert.Empty(janelas.Mensagens)
            For Each pasta In {"C:\Taltedex_\Atualizacao", Application.StartupPath & "\Backup", "C:\Taltedex_\Fotos", "C:\Taltedex_\Xml"}
                Assert.True(Directory.Exists(pasta), pasta)
            Next
            Assert.Equal("Razão Social: LOJA TESTE LTDA" & Environment.NewLine & "Nome Fantasia: LOJA TESTE" & Environment.NewLine &
                         "CNPJ: 11222333000144, IE: 123456", Tela.Controle(Of Label)(form, "lblDadosEmpresa").Text)
            Dim bancos = Tela.Controle(Of ComboBox)(form, "txtNomeBancoDados")
            Assert.Equal({"COMERCIAL", "OUTRO"}, bancos.Items.Cast(Of String).Where(Function(b) b = "COMERCIAL" OrElse b = "OUTRO"))
            Assert.Equal("COMERCIAL", bancos.Text)
            Assert.Equal(".", Tela.Controle(Of ComboBox)(form, "txtServidor").Text)
            Assert.Equal("sa", Tela.Controle(Of TextBox)(form, "txtUsuarioBanco").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Senha_errada_mostra_a_mensagem_do_programa()
        Using janelas As New Tela()
            Dim form = Abrir()
            janelas.Mensagens.Clear()
            Tela.Controle(Of TextBox)(form, "txtSenhaBanco").Text = "senha errada"
            Tela.Chamar(form, "CarregarBancosEncontrados")
            Assert.Equal("Não foi encontrado o Sql no local: . ou o ususario e senha do sql não estão corretas!", janelas.Texto)
        End Using
    End Sub

    <Fact>
    Public Sub Escolher_um_banco_salva_a_conexao_e_mostra_a_empresa_dele()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Recriar("OUTRO", "referencia.sql")
        Banco.Executar("OUTRO", "UPDATE tblDadosEmpresa SET RasaoSocial = 'OUTRA LTDA'")
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim form = Abrir()
            Tela.Controle(Of ComboBox)(form, "txtNomeBancoDados").SelectedItem = "OUTRO"
            Assert.Equal("OUTRO", Atualizador_BD_SQL_Server.My.MySettings.Default.Nome_Banco)
            Assert.StartsWith("Razão Social: OUTRA LTDA", Tela.Controle(Of Label)(form, "lblDadosEmpresa").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Atualizar_sem_banco_pede_o_banco_de_dados()
        Using janelas As New Tela()
            Dim form = Abrir()
            janelas.Mensagens.Clear()
            Tela.Controle(Of ComboBox)(form, "txtNomeBancoDados").Text = ""
            Tela.Clicar(form, "Button1")
            Assert.Equal("É necessário informar Banco de Dados!", janelas.Texto)
        End Using
    End Sub

    <Fact>
    Public Sub Acesso_com_a_senha_certa_abre_a_manutencao_e_com_a_errada_limpa_os_campos()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim form = Abrir()
            janelas.Mensagens.Clear()
            Dim campos As String() = Nothing
            Dim tentativas = 0
            janelas.Ao(Of Loguin)(
                Sub(l)
                    tentativas += 1
                    Tela.Controle(Of TextBox)(l, "txtNome").Text = "suporte"
                    Tela.Controle(Of TextBox)(l, "txtSenha").Text = "errada"
                    Tela.Clicar(l, "btnEntrar")
                    campos = {Tela.Controle(Of TextBox)(l, "txtNome").Text, Tela.Controle(Of TextBox)(l, "txtSenha").Text}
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
            Assert.Equal("Usuario ou Senha esta errado!", janelas.Mensagens.First())
            Assert.Equal({"", ""}, campos)
            Assert.True(manutencaoAberta)
            Tela.EsperarAguarde()
            Assert.True(form.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Esc_e_Cancelar_fecham_o_acesso_sem_abrir_a_manutencao()
        For Each fechar As Action(Of Loguin) In {
                Sub(l) Tela.Chamar(l, "Loguin_KeyDown", l, New KeyEventArgs(Keys.Escape)),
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
                Assert.Equal("", FalhasRegistros.Acessar_Configuracao)
                End Using
        Next
    End Sub

    <Fact>
    Public Sub Sair_fecha_o_programa_e_a_tela_de_espera_se_fecha_sozinha()
        Using janelas As New Tela()
            Dim form = Abrir()
            Tela.EsperarAguarde()
            Aguarde_Em_Andamento.Iniciar_Espera()
            Tela.Esperar(1500)
            Assert.True(Application.OpenForms.OfType(Of FormAguarde).Any())
            Aguarde_Em_Andamento.Finalizar_espera()
            Tela.EsperarAguarde()
            Assert.False(Application.OpenForms.OfType(Of FormAguarde).Any())
            Assert.True(form.Enabled)
            Tela.Clicar(form, "btnSair")
            Assert.True(form.IsDisposed)
        End Using
    End Sub
End Class

Public Class AtualizarTests

    <Fact>
    Public Sub Atualizar_traz_o_banco_ao_nivel_da_estrutura_exportada()
        Pastas.Limpar()
        Banco.Recriar("COMERCIAL")
        Banco.Recriar("REFERENCIA", "referencia.sql")
        Pastas.Exportar("REFERENCIA")
        Banco.Recriar("COMERCIAL", "referencia.sql", "comercial.sql")
        Directory.CreateDirectory(Pastas.Atualizacao & "\Incluir_Configuracoes")
        File.WriteAllText(Pastas.Atualizacao & "\Incluir_Configuracoes\UsarBalanca.txt", "UsarBalanca" & vbLf & "Nao" & vbLf & "Usa balanca no caixa")
        Pastas.CopiarImportar()
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim listadas As String() = Nothing
            janelas.Ao(Of formConfiguracaoSistema)(Sub(f) listadas = Tela.Controle(Of ListView)(f, "lstConfiguracao").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray())
            Dim form = Programa.Forms.FormAtualizadorInicial
            form.Show()
            Tela.Clicar(form, "Button1")
            Tela.Esperar(500)

            Assert.Single(Directory.GetFiles(Pastas.Atualizacao & "\Backup", "COMERCIAL*.BAK"))
            Assert.Equal(0, CInt(Banco.Valor("COMERCIAL", "SELECT COUNT(*) FROM tblIBGE")) - 1)
            Assert.Equal("nvarchar", Pastas.Coluna("COMERCIAL", "tblGrupoProduto", "Impressora")("TIPO"))
            Assert.Equal(-1, CInt(Pastas.Coluna("COMERCIAL", "tblGrupoProduto", "Impressora")("TAMANHO")))
            Assert.Equal("Cozinha", Banco.Valor("COMERCIAL", "SELECT Impressora FROM tblGrupoProduto WHERE Cod = 1"))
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
            Assert.Contains("Foram criadas 6 novas tabelas!", resumo)
            Assert.Contains("Foram criadas 1 novas colunas.", resumo)
            Assert.Contains("Foram atualizadas 1 colunas.", resumo)
        End Using
    End Sub
End Class
