<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormAtualizadorInicialTests

    <Fact>
    Public Sub Senha_errada_mostra_a_mensagem_do_programa()
        Using janelas As New Tela()
            Dim form = Programa.Forms.FormAtualizadorInicial
            form.Show()
            Tela.Esperar(500)
            janelas.Mensagens.Clear()
            Tela.Controle(Of TextBox)(form, "txtSenhaBanco").Text = "senha errada"
            Tela.Chamar(form, "CarregarBancosEncontrados")
            Assert.Equal("Não foi encontrado o Sql no local: . ou o ususario e senha do sql não estão corretas!", janelas.Texto)
            form.Dispose()
        End Using
    End Sub
End Class
