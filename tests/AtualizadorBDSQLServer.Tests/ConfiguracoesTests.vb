''' <summary>
''' Tests formConfiguracaoSistema and FormDefinicao against tblConfiguracaoGeral in a COMERCIAL
''' database. PrepararConfiguracoes rebuilds that database with three settings, UsarBalanca,
''' UsarGaveta and UsarTef, each set to 'Nao'. Definicao reads one setting straight from the table,
''' so each assertion checks what was stored, not what a form shows. Every test connects through
''' Banco.Conectar before opening a form, so the forms read and write that same database.
''' </summary>
Public Class ConfiguracoesTests

    Private Shared Sub PrepararConfiguracoes()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        ' Each of the three rows has its own Obs text, so a test can tell which row a form loaded
        ' into its boxes.
        Banco.Executar("COMERCIAL", "INSERT INTO tblConfiguracaoGeral (Descricao, Definicao, Obs) VALUES ('UsarBalanca', 'Nao', 'Balanca no caixa')
INSERT INTO tblConfiguracaoGeral (Descricao, Definicao, Obs) VALUES ('UsarGaveta', 'Nao', 'Gaveta')
INSERT INTO tblConfiguracaoGeral (Descricao, Definicao, Obs) VALUES ('UsarTef', 'Nao', 'Tef')")
        Banco.Conectar("COMERCIAL")
    End Sub

    Private Shared Function Definicao(descricao As String) As String
        ' Gives Nothing when no row has that description, because Valor returns Nothing on an
        ' empty result.
        Return CStr(Banco.Valor("COMERCIAL", "SELECT Definicao FROM tblConfiguracaoGeral WHERE Descricao = '" & descricao & "'"))
    End Function

    <Fact>
    Public Sub Lista_as_configuracoes_dadas_e_Gravar_salva_a_escolhida()
        PrepararConfiguracoes()
        Using janelas As New Tela()
            Dim form = Programa.Forms.formConfiguracaoSistema
            ' Two names joined by ',' are expected to list exactly those two settings in that
            ' order, leaving UsarGaveta out, as the next assertion checks.
            form.listaConfiguracao("UsarBalanca','UsarTef")
            form.Show()
            Dim lista = Tela.Controle(Of ListView)(form, "lstConfiguracao")
            Assert.Equal({"UsarBalanca", "UsarTef"}, lista.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
            lista.Items(1).Selected = True
            ' Enter on the selected second item is what loads that row into the edit boxes.
            Tela.Usar(lista, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal("UsarTef", Tela.Controle(Of TextBox)(form, "txtDescricao").Text)
            Assert.Equal("Tef", Tela.Controle(Of TextBox)(form, "txtObs").Text)
            Tela.Controle(Of TextBox)(form, "txtDefinicao").Text = "Sim"
            Tela.Clicar(form, "btnGravar")
            Assert.Equal("Configuração alterada com sucesso!", janelas.Texto)
            Assert.Equal("Sim", Definicao("UsarTef"))
            Assert.Equal("Nao", Definicao("UsarBalanca"))
            ' After a successful save, the description box is expected to be empty again.
            Assert.Equal("", Tela.Controle(Of TextBox)(form, "txtDescricao").Text)
        End Using
        ' A list that cannot be read shows the error and stays empty.
        Banco_Dados.pwd = "errada"
        Using janelas As New Tela()
            Dim form = Programa.Forms.formConfiguracaoSistema
            form.listaConfiguracao("UsarBalanca")
            Assert.Equal("Erro", janelas.Texto)
            Assert.Empty(Tela.Controle(Of ListView)(form, "lstConfiguracao").Items)
        End Using
    End Sub

    <Fact>
    Public Sub Sequencia_automatica_passa_cada_configuracao_pelo_FormDefinicao()
        PrepararConfiguracoes()
        Using janelas As New Tela()
            Dim vistas As New List(Of String)
            janelas.Ao(Of FormDefinicao)(Sub(f)
                                              ' Each FormDefinicao that the sequence opens records
                                              ' its label and then answers btnSim, so vistas holds
                                              ' the settings in the order they were visited.
                                              vistas.Add(f.lblConfiguracao.Text)
                                              Tela.Clicar(f, "btnSim")
                                          End Sub)
            Dim form = Programa.Forms.formConfiguracaoSistema
            form.listaConfiguracao("UsarBalanca','UsarGaveta")
            form.Show()
            Tela.Clicar(form, "btnSeguenciaAutomatica")
            Assert.Equal({"UsarBalanca", "UsarGaveta"}, vistas)
            ' UsarTef was not in the list, so it keeps its 'Nao'.
            Assert.Equal({"Sim", "Sim", "Nao"}, {Definicao("UsarBalanca"), Definicao("UsarGaveta"), Definicao("UsarTef")})
        End Using
    End Sub

    <Fact>
    Public Sub FormDefinicao_Nao_e_OK_salvam_o_valor_e_fecham()
        PrepararConfiguracoes()
        ' Each case gives the button to press, the text put into txtConfiguracao, and the value
        ' then expected for UsarTef.
        For Each caso In {("btnNao", "Nao", "Nao"), ("btnOK", "5", "5")}
            Using janelas As New Tela()
                Dim fechou = False
                janelas.Ao(Of FormDefinicao)(Sub(f)
                                                  f.txtConfiguracao.Text = caso.Item2
                                                  Tela.Clicar(f, caso.Item1)
                                                  ' IsDisposed, read right after the click, shows
                                                  ' whether the button closed the dialog.
                                                  fechou = f.IsDisposed
                                              End Sub)
                Dim dialogo = Programa.Forms.FormDefinicao
                dialogo.lblConfiguracao.Text = "UsarTef"
                dialogo.txtConfiguracao.Text = "Sim"
                ' The label names the row to update. The 'Sim' put in the box is replaced by the
                ' action before its button is pressed.
                dialogo.ShowDialog()
                Assert.True(fechou)
                Assert.Equal(caso.Item3, Definicao("UsarTef"))
            End Using
        Next
    End Sub
End Class
