Public Class Form1Tests

    <Fact>
    Public Sub Salvar_pastas_e_Criar_pastas_refazem_as_pastas_do_sistema_noutra_raiz()
        Directory.CreateDirectory("C:\Taltedex_\Fotos")
        Using janelas As New Tela()
            Dim form = Programa.Forms.Form1
            form.Show()
            Tela.Controle(Of TextBox)(form, "TextBox1").Text = "C:\Novo"
            Tela.Clicar(form, "Button1")
            Dim lista = File.ReadAllText("C:\Taltedex_\Atualizacao\ListadePasta.txt").Trim().Split("|"c)
            Assert.Equal({"Atualizacao", "Fotos"}, lista.Select(Function(p) Path.GetFileName(p)).OrderBy(Function(p) p))
            File.Copy("C:\Taltedex_\Atualizacao\ListadePasta.txt", Application.StartupPath & "\ListadePasta.txt", True)
            Tela.Clicar(form, "Button2")
            Assert.True(Directory.Exists("C:\Novo\Fotos"))
            Assert.True(Directory.Exists("C:\Novo\Atualizacao"))
            form.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub O_site_do_IBPT_abre_no_navegador()
        Using janelas As New Tela()
            Dim form = Programa.Forms.Form1
            form.Show()
            Dim registro = Environment.GetEnvironmentVariable("NAVEGADOR_REGISTRO")
            Tela.Chamar(form, "Label8_Click", form, EventArgs.Empty)
            Tela.Esperar(1000)
            Assert.Equal("https://deolhonoimposto.ibpt.org.br/", File.ReadAllLines(registro).Last())
            form.Dispose()
        End Using
    End Sub
End Class
