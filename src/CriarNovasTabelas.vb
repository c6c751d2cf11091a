Imports System.Data
Imports System.Data.SqlClient
Imports System.IO

Module CriarNovasTabelas
    Dim con As SqlConnection ' SqlConnection - Fornece uma conexão aberta com um banco de dados SQL Server
    Dim adpt As SqlDataAdapter 'SqlDataAdapter - Representa um conjunto de comandos de dados e uma conexão de banco de dados que são usados para preencher o conjunto de dados e atualizar um banco de dados SQL Server
    Dim tabela As DataTable
    Dim Cmd As SqlCommand ' pode consultar, instruir ou retornar informações de linha definidas do banco de dados. Instruções da linguagem de definição de dados (DDL), como CREATE TABLE ou ALTER TABLE
    Dim dr As SqlDataReader
    Dim incluindo As Boolean
    Dim strCmdSalvar As String
    Dim verificaoSenha As String


    Dim conII As SqlConnection ' SqlConnection - Fornece uma conexão aberta com um banco de dados SQL Server
    Dim adptII As SqlDataAdapter 'SqlDataAdapter - Representa um conjunto de comandos de dados e uma conexão de banco de dados que são usados para preencher o conjunto de dados e atualizar um banco de dados SQL Server
    Dim tabelaII As DataTable
    Dim CmdII As SqlCommand ' pode consultar, instruir ou retornar informações de linha definidas do banco de dados. Instruções da linguagem de definição de dados (DDL), como CREATE TABLE ou ALTER TABLE
    Dim drII As SqlDataReader
    Dim incluindoII As Boolean
    Dim strCmdSalvarII As String
    Dim verificaoSenhaII As String


    ' Connection strings for LOCAL CONNECTION
    Dim strCon As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";
   uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "" ' conexão TESTE
    ''' <summary>
    ''' Same text as strCon. It is built once when the module is first used, so later changes to
    ''' My.Settings do not reach it. Each table opens its own connection with it.
    ''' </summary>
    Dim strConII As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; 
    uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "" ' outra conexão


    ''' <summary>
    ''' Runs the rebuild in a fixed order. The tables are recreated first, then the data is copied
    ''' back from the Temporario_ copies, and only then, when no table failed, are those copies
    ''' dropped, because the copy step reads from them. It always returns False, and
    ''' IncluirTabelasNaoExistentes is not part of this sequence.
    ''' </summary>
    Function CriarNovasTabelasBanco()

        If SalvarTabelas() AndAlso ExportarDadosParaTabelasTemporarias() Then
            ExcluirTabelaTemporarias()
        End If


        Return False
    End Function


    Private Function SalvarTabelas()

        Dim pasta(1) As String
        Dim i As Integer
        Dim contador As Short
        Dim codigoArquivo As String
        Dim caminhoArquivo As String
        Dim TotalItensLista As Integer

        Dim Total As Integer = 0
        Dim TotalNaoIncluidos As Integer = 0
        Dim TotalJaexistentes As Integer = 0

        ' Each list row must have at least two subitems. Subitem 0 is a code, and subitem 1 is the
        ' table name, which also names the .txt script file.
        TotalItensLista = Form1.lstPasta.Items.Count

        Try
            Dim conta As Double = 0

            ' Faz um for para cada arquivo na lista de Form1
            For i = 0 To TotalItensLista - 1

                For contador = 0 To 1
                    pasta(contador) = Form1.lstPasta.Items.Item(i).SubItems(contador).Text
                Next
                codigoArquivo = pasta(0)
                caminhoArquivo = pasta(1)

                Dim nomeDaColunaNaTabela As String = ""
                Dim nomeDaTabela As String = ""
                Dim colunasAtuaisDaTabela As String = ""
                Dim primaryKey As Integer = 0

                ' Monta o script
                Dim scriptCriarColunas As String = ""
                Dim linhaScript As String = ""
                Dim confereTipoDados As String = ""

                Dim TesteDeChecagemTransacao As String = ""

                'Se o script existe   
                If File.Exists("C:\Taltedex_\Atualizacao\NovoBancoDados\NovasTabelasBigint\" & caminhoArquivo & ".txt") Then

                    Dim objReader As New StreamReader("C:\Taltedex_\Atualizacao\NovoBancoDados\NovasTabelasBigint\" & caminhoArquivo & ".txt")
                    Dim sLine As String = ""
                    ' Lê o arquivo inteiro
                    sLine = objReader.ReadToEnd()
                    objReader.Close()

                    ' Recebe o resultado
                    colunasAtuaisDaTabela = sLine

                    ' A table is rebuilt only from its Temporario_ copy: it is dropped, when it
                    ' exists, and created from the script. A table with no copy is left as it is.
                    ' A T-SQL IF without BEGIN/END governs only the first statement of the appended
                    ' file script; any later statements run unconditionally.
                    scriptCriarColunas = "
declare @TemATabela as int;
declare @TabelaAtual as int;

set @TemATabela = (select COUNT(*) from " & My.Settings.Nome_Banco & ".information_schema.tables where TABLE_NAME = @NomeTemporario)
set @TabelaAtual = (select COUNT(*) from " & My.Settings.Nome_Banco & ".information_schema.tables where TABLE_NAME = @NomeTabela)

if @TabelaAtual > 0 and @TemATabela > 0
DROP TABLE " & caminhoArquivo & "

if @TemATabela > 0

"
                    ' adiciona no final da string
                    scriptCriarColunas += colunasAtuaisDaTabela & "

"

                    conII = New SqlConnection(strConII)
                    CmdII = New SqlCommand(scriptCriarColunas, conII)
                    ' The "Temporario_" prefix must match the name used by the copy and drop
                    ' steps.
                    CmdII.Parameters.AddWithValue("@NomeTemporario", "Temporario_" & caminhoArquivo)
                    CmdII.Parameters.AddWithValue("@NomeTabela", caminhoArquivo)
                    Try

                        ' An error for one table is shown and counted, and the loop continues with
                        ' the next table. Total counts the tables whose script ran.
                        conII.Open()
                        drII = CmdII.ExecuteReader()
                        Total = Total + 1

                    Catch nexp As Exception
                        MsgBox(nexp.ToString)
                        TotalNaoIncluidos = TotalNaoIncluidos + 1

                    Finally

                        'Dispose:
                        conII.Dispose()


                    End Try

                End If


            Next

        Catch ex As Exception
            ' Only errors outside the per-table Try reach this point, and they end the loop for
            ' every remaining table.
            MsgBox(ex.ToString)
            TotalNaoIncluidos = TotalNaoIncluidos + 1
        End Try
        Dim txtFinal As String = "qtd novas tabelas salvas " & Total & ""

        Form1.txtScript.Text = Form1.txtScript.Text & Environment.NewLine & txtFinal


        ' True only when no table failed.
        Return TotalNaoIncluidos = 0

    End Function
    ''' <summary>
    ''' Despite the name, this copies rows from Temporario_&lt;table&gt; into the rebuilt
    ''' &lt;table&gt;. The file in ColunasDasTabelas supplies one column list, used both for the
    ''' INSERT and for the SELECT. Every listed column must therefore exist in both tables, and new
    ''' columns that are not listed get their defaults.
    ''' </summary>
    Private Function ExportarDadosParaTabelasTemporarias()
        ' copia os dados das tabelas temporarias para as tabelas novas

        Dim pasta(1) As String
        Dim i As Integer
        Dim contador As Short
        Dim codigoArquivo As String
        Dim caminhoArquivo As String
        Dim TotalItensLista As Integer

        Dim Total As Integer = 0
        Dim TotalNaoIncluidos As Integer = 0
        Dim TotalJaexistentes As Integer = 0

        TotalItensLista = Form1.lstPasta.Items.Count
        Dim conta As Double = 0

        ' Faz um for para cada arquivo na lista de Form1
        For i = 0 To TotalItensLista - 1

            For contador = 0 To 1
                pasta(contador) = Form1.lstPasta.Items.Item(i).SubItems(contador).Text
            Next
            codigoArquivo = pasta(0)
            caminhoArquivo = pasta(1)

            Dim nomeDaColunaNaTabela As String = ""
            Dim nomeDaTabela As String = ""
            Dim colunasAtuaisDaTabela As String = ""
            Dim primaryKey As Integer = 0

            ' Monta o script
            Dim scriptCriarColunas As String = ""
            Dim linhaScript As String = ""
            Dim confereTipoDados As String = ""

            Dim linhaScriptColuna As String = ""
            Dim TesteDeChecagemTransacao As String = ""

            'Se o script existe   
            If File.Exists("C:\Taltedex_\Atualizacao\NovoBancoDados\ColunasDasTabelas\" & caminhoArquivo & ".txt") Then

                Dim objReader As New StreamReader("C:\Taltedex_\Atualizacao\NovoBancoDados\ColunasDasTabelas\" & caminhoArquivo & ".txt")
                Dim sLine As String = ""
                ' Lê o arquivo inteiro
                sLine = objReader.ReadToEnd()
                objReader.Close()

                ' Recebe o resultado
                colunasAtuaisDaTabela = sLine
                ' Counted when the file exists, whether or not the INSERT succeeds.
                Total = Total + 1

                ' Only the new table's existence is checked. If Temporario_<table> is missing, or
                ' the INSERT fails otherwise, the error is shown and counted below.
                scriptCriarColunas = "
declare @TemATabela as int;
declare @PrecisaCriar as int;

set @TemATabela = (select COUNT(*) from " & My.Settings.Nome_Banco & ".information_schema.tables where TABLE_NAME = @NomeTabela)

if @TemATabela > 0
insert into " & caminhoArquivo & "
(" & colunasAtuaisDaTabela & ") 
select  " & colunasAtuaisDaTabela & " from Temporario_" & caminhoArquivo & ""

                conII = New SqlConnection(strConII)
                CmdII = New SqlCommand(scriptCriarColunas, conII)
                CmdII.Parameters.AddWithValue("@NomeTabela", caminhoArquivo)
                Try

                    conII.Open()
                    drII = CmdII.ExecuteReader()
                    If caminhoArquivo = "tblProspecção" Then
                    End If

                Catch nexp As Exception
                    MsgBox(nexp.ToString)
                    TotalNaoIncluidos = TotalNaoIncluidos + 1

                Finally

                    'Dispose:
                    conII.Dispose()


                End Try

            End If

        Next


        Dim txtFinal As String = "qtd tabelas exportadas nova tabelas " & Total & ""

        Form1.txtScript.Text = Form1.txtScript.Text & Environment.NewLine & txtFinal


        ' True only when no copy failed, so that the copies are kept otherwise.
        Return TotalNaoIncluidos = 0

    End Function
    ''' <summary>
    ''' Creates a table only when it is absent. The final SELECT returns the count taken before
    ''' creation, so 0 means the creation script ran, and only those tables are added to Total.
    ''' Exceptions are counted as failures instead.
    ''' </summary>
    Public Function IncluirTabelasNaoExistentes()
        ' inclui tabelas novas 

        Dim pasta(1) As String
        Dim i As Integer
        Dim contador As Short
        Dim codigoArquivo As String
        Dim caminhoArquivo As String
        Dim TotalItensLista As Integer

        Dim Total As Integer = 0
        Dim TotalNaoIncluidos As Integer = 0
        Dim TotalJaexistentes As Integer = 0
        Dim TotalIncluidosAgora As Integer = 0

        TotalItensLista = Form1.lstPasta.Items.Count
        Form1.txtScript.Text = Form1.txtScript.Text & Environment.NewLine & "Conferindo Tabelas existentes"
        Dim conta As Double = 0

        ' Faz um for para cada arquivo na lista de Form1
        For i = 0 To TotalItensLista - 1

            For contador = 0 To 1
                pasta(contador) = Form1.lstPasta.Items.Item(i).SubItems(contador).Text
            Next
            codigoArquivo = pasta(0)
            caminhoArquivo = pasta(1)

            Dim nomeDaColunaNaTabela As String = ""
            Dim nomeDaTabela As String = ""
            Dim colunasAtuaisDaTabela As String = ""
            Dim primaryKey As Integer = 0

            ' Monta o script
            Dim scriptCriarColunas As String = ""
            Dim linhaScript As String = ""
            Dim confereTipoDados As String = ""

            Dim linhaScriptColuna As String = ""
            Dim TesteDeChecagemTransacao As String = ""

            'Se o script existe   
            If File.Exists("C:\Taltedex_\Atualizacao\NovoBancoDados\NovasTabelasBigint\" & caminhoArquivo & ".txt") Then

                Dim objReader As New StreamReader("C:\Taltedex_\Atualizacao\NovoBancoDados\NovasTabelasBigint\" & caminhoArquivo & ".txt")
                Dim sLine As String = ""
                ' Lê o arquivo inteiro
                sLine = objReader.ReadToEnd()
                objReader.Close()

                ' Recebe o resultado
                colunasAtuaisDaTabela = sLine

                If caminhoArquivo = "tblPgFornecedor" Then
                End If

                scriptCriarColunas = "
declare @TemATabela as int;
declare @PrecisaCriar as int;

set @TemATabela = (select COUNT(*) from " & My.Settings.Nome_Banco & ".information_schema.tables where TABLE_NAME = @NomeTabela)

if @TemATabela = 0
" & colunasAtuaisDaTabela & "

select @TemATabela as 'TemATabela'"

                conII = New SqlConnection(strConII)
                CmdII = New SqlCommand(scriptCriarColunas, conII)
                CmdII.Parameters.AddWithValue("@NomeTabela", caminhoArquivo)
                Try

                    conII.Open()
                    drII = CmdII.ExecuteReader()

                    If drII.Read Then

                        ' TemATabela is a COUNT, so the string converts to Integer implicitly.
                        Dim achou As Integer = drII("TemATabela").ToString
                        If achou = 0 Then
                            Total = Total + 1
                        End If

                    End If

                Catch nexp As Exception
                    TotalNaoIncluidos = TotalNaoIncluidos + 1
                Finally

                    'Dispose:
                    conII.Dispose()


                End Try

            End If

        Next
        Dim txtFalhas As String = "qtd falhas na Inclusao tabela " & TotalNaoIncluidos & ""
        Form1.txtScript.Text = Form1.txtScript.Text & Environment.NewLine & txtFalhas

        Dim txtFinal As String = "qtd tabelas novas incluidas " & Total & ""
        Form1.txtScript.Text = Form1.txtScript.Text & Environment.NewLine & txtFinal

        Return False
    End Function
    ''' <summary>
    ''' The ColunasDasTabelas file serves only as a presence check; its content is not used. The
    ''' existence test is on &lt;table&gt;, not on the temporary copy. When the copy is already
    ''' gone, the DROP fails and the table is counted in TotalNaoIncluidos.
    ''' </summary>
    Public Function ExcluirTabelaTemporarias()
        ' exclui as tabelas temporarias

        Dim pasta(1) As String
        Dim i As Integer
        Dim contador As Short
        Dim codigoArquivo As String
        Dim caminhoArquivo As String
        Dim TotalItensLista As Integer

        Dim Total As Integer = 0
        Dim TotalNaoIncluidos As Integer = 0
        Dim TotalJaexistentes As Integer = 0
        Dim TotalIncluidosAgora As Integer = 0

        TotalItensLista = Form1.lstPasta.Items.Count

        Dim conta As Double = 0

        ' Faz um for para cada arquivo na lista de Form1
        For i = 0 To TotalItensLista - 1

            For contador = 0 To 1
                pasta(contador) = Form1.lstPasta.Items.Item(i).SubItems(contador).Text
            Next
            codigoArquivo = pasta(0)
            caminhoArquivo = pasta(1)

            Dim nomeDaColunaNaTabela As String = ""
            Dim nomeDaTabela As String = ""
            Dim colunasAtuaisDaTabela As String = ""
            Dim primaryKey As Integer = 0

            ' Monta o script
            Dim scriptCriarColunas As String = ""
            Dim linhaScript As String = ""
            Dim confereTipoDados As String = ""

            Dim linhaScriptColuna As String = ""
            Dim TesteDeChecagemTransacao As String = ""

            'Se o script existe   
            If File.Exists("C:\Taltedex_\Atualizacao\NovoBancoDados\ColunasDasTabelas\" & caminhoArquivo & ".txt") Then

                Dim objReader As New StreamReader("C:\Taltedex_\Atualizacao\NovoBancoDados\ColunasDasTabelas\" & caminhoArquivo & ".txt")
                Dim sLine As String = ""
                ' Lê o arquivo inteiro
                sLine = objReader.ReadToEnd()
                objReader.Close()

                ' Recebe o resultado
                colunasAtuaisDaTabela = sLine

                If caminhoArquivo = "tblPgFornecedor" Then
                End If

                scriptCriarColunas = "
declare @TemATabela as int;
declare @PrecisaCriar as int;

set @TemATabela = (select COUNT(*) from " & My.Settings.Nome_Banco & ".information_schema.tables where TABLE_NAME = @NomeTabela)

if @TemATabela > 0
DROP TABLE Temporario_" & caminhoArquivo & ""

                conII = New SqlConnection(strConII)
                CmdII = New SqlCommand(scriptCriarColunas, conII)
                CmdII.Parameters.AddWithValue("@NomeTabela", caminhoArquivo)
                Try

                    conII.Open()
                    drII = CmdII.ExecuteReader()
                    ' Reached only when the batch ran without an exception.
                    Total = Total + 1

                Catch nexp As Exception
                    TotalNaoIncluidos = TotalNaoIncluidos + 1
                Finally

                    'Dispose:
                    conII.Dispose()


                End Try

            End If

        Next
        Dim txtFalhas As String = "qtd falhas na excluida " & TotalNaoIncluidos & ""
        Form1.txtScript.Text = Form1.txtScript.Text & Environment.NewLine & txtFalhas

        Dim txtFinal As String = "qtd tabelas temporarias excluida " & Total & ""
        Form1.txtScript.Text = Form1.txtScript.Text & Environment.NewLine & txtFinal

        Return False
    End Function

End Module
