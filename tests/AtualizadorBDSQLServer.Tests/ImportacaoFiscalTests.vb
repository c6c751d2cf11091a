''' <summary>
''' Drives the maintenance form's IBPT button against a recreated database. The first test loads the
''' IBPT, IBGE and SAT message CSV files copied beside the program: old IBPT rows are replaced and
''' CFOP rows are kept. It also checks that a process running under the program's Sat image path is
''' ended while an unrelated one survives. The second test writes one IBPT file per state and
''' version and checks that a single version of the company's state is kept.
''' </summary>
Public Class ImportacaoFiscalTests

    <Fact>
    Public Sub Atualizar_Tabela_IBPT_e_IBGE_carrega_os_csv_uma_vez_e_encerra_o_programa_do_mesmo_nome()
        Pastas.Limpar()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        ' Two old IBPT rows of other versions and states, which must disappear, and a CFOP row,
        ' which must survive.
        Banco.Executar("COMERCIAL", "INSERT INTO tblIBPT (codigo, versao, Estado) VALUES ('1', '16.2.B', 'SP')
INSERT INTO tblIBPT (codigo, versao, Estado) VALUES ('2', '17.1.A', 'RJ')
INSERT INTO tblCFOP (CODIGO) VALUES ('1102')")
        Banco.Conectar("COMERCIAL")
        Pastas.CopiarImportar()
        Dim imagem = Application.StartupPath & "\Importar\Sat/sat.exe"
        ' With bash's exec -a, a sleep runs under the sat.exe path as its process name.
        Dim outro = Process.Start(New ProcessStartInfo("bash", "-c 'exec -a ""$0"" sleep 60' """ & imagem & """") With {.UseShellExecute = False})
        Dim vizinho = Process.Start(New ProcessStartInfo("sleep", "60") With {.UseShellExecute = False})
        Try
            Using janelas As New Tela()
                Dim form = Programa.Forms.Form1
                form.Show()
                Tela.Clicar(form, "btnAtualizarIBPT")
                ' Clicked twice; the two expected rows show the CSV is not loaded twice.
                Tela.Clicar(form, "btnAtualizarIBPT")
            End Using
            Assert.True(outro.WaitForExit(5000))
            Assert.False(vizinho.HasExited)
            Dim ibpt = Banco.Consultar("COMERCIAL", "SELECT codigo, versao, Estado, estadual FROM tblIBPT ORDER BY codigo")
            Assert.Equal({"01012100|17.1.A|SP|18.00", "01012900|17.1.A|SP|18.00"},
                         ibpt.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
            Assert.Equal({"1102"}, Banco.Consultar("COMERCIAL", "SELECT CODIGO FROM tblCFOP").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
            Assert.Equal("Sao Paulo", Banco.Valor("COMERCIAL", "SELECT Nome_Municipio FROM tblIBGE"))
            Assert.Equal({"100|Cupom emitido com sucesso", "101|Cupom cancelado"},
                         Banco.Consultar("COMERCIAL", "SELECT Codigo, Mensagem FROM tblSatCodigoMansagem ORDER BY Codigo").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        Finally
            ' Kills whatever is still running, so no process outlives the test.
            If Not outro.HasExited Then outro.Kill()
            vizinho.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Fica_a_versao_mais_nova_do_estado_da_empresa_mesmo_escrita_antes_da_antiga()
        Pastas.Limpar()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Conectar("COMERCIAL")
        ' Written newer first; the program keeps the version of the company-state file listed last,
        ' as NTFS lists them, and another state's file listed after it changes nothing.
        For Each tabela In {"SP26.3.A", "SP26.2.B", "RJ26.2.B", "TO26.2.B"}
            ' Substring(2) drops the state letters, so the version column matches the name, e.g.
            ' "SP26.3.A" gives "26.3.A".
            File.WriteAllText(Application.StartupPath & "\Importar\IBPT\TabelaIBPTax" & tabela & ".csv",
                              "codigo;ex;tipo;descricao;nacionalfederal;importadosfederal;estadual;municipal;vigenciainicio;vigenciafim;chave;versao;fonte" & vbLf &
                              "01012100;;0;Cavalos;13.45;15.45;18.00;0.00;01/01/2026;30/06/2026;A1B2C3;" & tabela.Substring(2) & ";IBPT" & vbLf)
        Next
        Using janelas As New Tela()
            Dim form = Programa.Forms.Form1
            form.Show()
            Tela.Clicar(form, "btnAtualizarIBPT")
        End Using
        ' Only the SP row with the newer version remains; the RJ and TO files add nothing.
        Assert.Equal({"26.3.A|SP"}, Banco.Consultar("COMERCIAL", "SELECT versao, Estado FROM tblIBPT").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
    End Sub
End Class
