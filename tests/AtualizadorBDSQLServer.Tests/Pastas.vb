''' <summary>
''' The update folder C:\Taltedex_\Atualizacao (where the program and its tests run) and what the
''' program's own export writes into it.
''' </summary>
Friend Module Pastas

    Public Const Atualizacao As String = "C:\Taltedex_\Atualizacao"

    ''' <summary>
    ''' Empties what the update folder holds besides the program itself. The folders that an
    ''' installation holds (laid out by stubs/ambiente) stay; the start form makes Backup.
    ''' </summary>
    Public Sub Limpar()
        For Each pasta In {"Colunas_das_Tabelas", "Incluir_ConfiguracoesAcai", "Backup", "NovoBancoDados"}
            If Directory.Exists(Atualizacao & "\" & pasta) Then Directory.Delete(Atualizacao & "\" & pasta, True)
        Next
        For Each pasta In {"Tabelas_a_Criar", "Incluir_Configuracoes", "Importar"}
            For Each arquivo In Directory.GetFiles(Atualizacao & "\" & pasta, "*", SearchOption.AllDirectories)
                File.Delete(arquivo)
            Next
        Next
        File.Delete(Atualizacao & "\Tabelas_Banco_Dados.txt")
        Directory.CreateDirectory(Atualizacao & "\Backup")
    End Sub

    ''' <summary>
    ''' Exports a database's structure with the maintenance form's "Salvar Estrutura tabela", the
    ''' database chosen in its box while the start form's saved one is COMERCIAL; gives the
    ''' messages shown meanwhile.
    ''' </summary>
    Public Function Exportar(nomeBanco As String) As String()
        Banco.Conectar("COMERCIAL")
        Using janelas As New Tela()
            Dim form = Programa.Forms.Form1
            form.Show()
            Tela.Controle(Of ComboBox)(form, "txtNomeBancoDados").SelectedItem = nomeBanco
            janelas.Mensagens.Clear()
            Tela.Clicar(form, "btnSalvar_Nome_tabelas")
            Return janelas.Mensagens.ToArray()
        End Using
    End Function

    ''' <summary>Copies the fiscal CSV files of Dados\Importar beside the program.</summary>
    Public Sub CopiarImportar()
        Dim origem = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados", "Importar")
        For Each arquivo In Directory.GetFiles(origem, "*.csv", SearchOption.AllDirectories)
            Dim destino = Application.StartupPath & "\Importar\" & Path.GetFileName(Path.GetDirectoryName(arquivo))
            File.Copy(arquivo, destino & "\" & Path.GetFileName(arquivo), True)
        Next
    End Sub

    Public Function Coluna(nomeBanco As String, tabela As String, nome As String) As DataRow
        Return Banco.Consultar(nomeBanco, "SELECT sys.types.name AS TIPO, sys.columns.max_length AS TAMANHO FROM sys.columns " &
                               "INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id " &
                               "INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id " &
                               "WHERE sys.tables.name = '" & tabela & "' AND sys.columns.name = '" & nome & "'").Rows.Cast(Of DataRow).SingleOrDefault()
    End Function
End Module
