' Migrates a SQL Server database whose tables still use int columns by rebuilding each table
' through a copy named with the prefix "Temporario_". The table list comes from the second column
' of Form1.lstPasta. For each table, text files on disk supply a CREATE TABLE script and a
' comma-separated column list. VerificarBancoComNumerosInt drives the chain: add the logo column,
' create the temporary tables, copy rows into them, drop the originals, then hand off to
' CriarNovasTabelas. Every batch reuses the shared module fields conII, CmdII and drII, which are
' reassigned and disposed per batch, so these methods are not meant to overlap. Progress counts
' are appended to Form1.txtScript.
Imports System.Data.SqlClient
Imports System.IO
Module MigrarParaNovoBanco
    ''' <summary>
    ''' This first set of connection, command and reader fields is used only by
    ''' VerificarBancoComNumerosInt; every other method overwrites the fields ending in II for each
    ''' batch it sends.
    ''' </summary>
    Dim con As SqlConnection
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim incluindo As Boolean
    Dim strCmdSalvar, verificaoSenha As String
    ''' <summary>
    ''' Built once, when the module is initialised, from the server, database, user and password
    ''' settings.
    ''' </summary>
    Dim strCon As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";
   uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""

    Dim conII As SqlConnection
    Dim adptII As SqlDataAdapter
    Dim tabelaII As DataTable
    Dim CmdII As SqlCommand
    Dim drII As SqlDataReader
    Dim incluindoII As Boolean
    Dim strCmdSalvarII, verificaoSenhaII As String
    ''' <summary>
    ''' Built from the same four settings as strCon, so both connections target the same server and
    ''' database.
    ''' </summary>
    Dim strConII As String = "server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & "; 
    uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""


    ''' <summary>
    ''' Runs the whole migration when table tblaberturacaixa still has an int column. The order
    ''' matters: the logo column is added before the data is copied, the temporary tables are built
    ''' before they are filled, and originals are dropped only after every copy succeeded. Returns
    ''' True only when this chain ran. Any exception escaping a step returns False.
    ''' </summary>
    Public Function VerificarBancoComNumerosInt()
        ' Any int column left in tblaberturacaixa is the signal that the migration has not run.
        ' With a count of 0, nothing is changed and the function returns False.
        Dim strCmdInt As String = "SELECT COUNT(*) AS qtdInt
        FROM INFORMATION_SCHEMA.COLUMNS
        WHERE TABLE_NAME = 'tblaberturacaixa' AND DATA_TYPE = 'int' "

        con = New SqlConnection(strCon)
        Cmd = New SqlCommand(strCmdInt, con)

        Try
            con.Open()

            dr = Cmd.ExecuteReader

            If dr.Read Then
                ' COUNT(*) comes back as an integer, is turned into text, and is then converted
                ' implicitly back to Integer.
                Dim qtd As Integer = dr.Item("qtdInt").ToString
                If qtd > 0 Then
                    IncluirColunaImagem()
                    SalvarTabelas()
                    ' The originals are dropped and CriarNovasTabelasBanco is called only when no
                    ' copy batch threw. If a copy failed, every original stays in place beside its
                    ' temporary table.
                    If ExportarDadosParaTabelasTemporarias() Then
                        ExcluirTabela()
                        CriarNovasTabelas.CriarNovasTabelasBanco()
                    End If
                    ' True is returned once the int check has triggered, whether or not the drop
                    ' step ran.
                    Return True
                End If
            End If
        Catch ex As Exception
            Return False
        Finally
            ' Runs on both Return paths as well, so the connection is released however the Try
            ' block ends.
            con.Dispose()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Recreates a temporary database from a script file and reports whether that database exists
    ''' afterwards. When the database is found, SalvarTabelas is run as well.
    ''' </summary>
    Public Function CriarBancoTemporario()
        Dim ScriptNovoBanco, VariavelBanco As String

        ScriptNovoBanco = ""
        VariavelBanco = ""

        Dim i, qtdBanco As Integer
        Dim itensseparados As String
        Dim Finalvalor As String

        itensseparados = ""
        Finalvalor = ""

        ' If the file is missing, ScriptNovoBanco stays empty and the guard below returns False
        ' without contacting the server.
        If (System.IO.File.Exists("C:\Taltedex_\Atualizacao\NovoBancoDados\BancoDadosTemporario.txt") = True) Then

            Dim readerII As New System.IO.StreamReader("C:\Taltedex_\Atualizacao\NovoBancoDados\BancoDadosTemporario.txt")
            Dim line As String = readerII.ReadToEnd()
            readerII.Close()
            ScriptNovoBanco = line

        End If

        ' A file that exists but is empty is treated the same as a missing one.
        If ScriptNovoBanco = "" Then
            Return False
        End If

        ' The batch drops any earlier temporary database first, so the script always starts fresh.
        ' The file's text is spliced in as-is, and the final SELECT's count is the result the
        ' reader sees.
        Dim strCmdInt As String = "
declare @BancoAtualTemporario as nvarchar(max);
declare @QtdBanco as int;

set @BancoAtualTemporario = 'COMERCIAL_TEMPORARIO'
set @QtdBanco = (SELECT COUNT(*) FROM sys.databases WHERE name = @BancoAtualTemporario)

if @QtdBanco > 0
DROP DATABASE COMERCIAL_TEMPORARIO;  

" & ScriptNovoBanco & "

SELECT COUNT(*) as QtdBanco FROM sys.databases WHERE name = 'COMERCIAL_TEMPORARIO'"

        conII = New SqlConnection(strConII)
        CmdII = New SqlCommand(strCmdInt, conII)

        Try
            conII.Open()

            drII = CmdII.ExecuteReader

            If drII.Read Then
                ' The value is 1 if the script created the database and 0 otherwise, so only a
                ' successful creation leads to True.
                Dim qtd As Integer = drII.Item("QtdBanco").ToString

                If qtd > 0 Then
                    ' SalvarTabelas connects with strConII, which is the database from the
                    ' settings, not the temporary database just created.
                    SalvarTabelas()
                    Return True
                End If
            End If
        Catch ex As Exception
            Return False
        Finally
            conII.Dispose()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' For each listed table that has a script file, drops any earlier temporary copy and creates a
    ''' new one from the script when the original still has int columns. For example, tblCliente's
    ''' script becomes "CREATE TABLE [dbo].[Temporario_tblCliente ...". The function always returns
    ''' False.
    ''' </summary>
    Private Function SalvarTabelas()
        Dim i, w, qtditem As Integer
        Dim itensseparados() As String = {"", ""}
        Dim Vitens, COntemtabela, addicionarFK As String
        Dim Numero, NomeTabela As String
        Dim Qtdinserir, QtdExcluir, QtdTabeladeletadas As Integer


        Qtdinserir = 0
        QtdExcluir = 0
        QtdTabeladeletadas = 0

        ' The text box is cleared here, so the counts appended by this method and the later steps
        ' describe only the current run.
        Form1.txtScript.Text = ""
        qtditem = Form1.lstPasta.Items.Count


        Try
            Dim Total As Double = 0

            ' Each list row holds a number in column 0 and the table name in column 1. Only the
            ' name is used, both for the file name and in the SQL.
            For i = 0 To qtditem - 1
                For w = 0 To 1
                    itensseparados(w) = Form1.lstPasta.Items(i).SubItems(w).Text
                Next
                Numero = itensseparados(0)
                NomeTabela = itensseparados(1)

                Dim ScriptNovoBanco, VariavelBanco As String

                ScriptNovoBanco = ""
                VariavelBanco = ""

                Dim qtdBanco As Integer
                Dim itensseparadosII As String
                Dim FinalvalorII As String

                itensseparadosII = ""
                FinalvalorII = ""

                If (System.IO.File.Exists("C:\Taltedex_\Atualizacao\NovoBancoDados\NovasTabelasBigint\" & NomeTabela & ".txt") = True) Then

                    Dim readerII As New System.IO.StreamReader("C:\Taltedex_\Atualizacao\NovoBancoDados\NovasTabelasBigint\" & NomeTabela & ".txt")
                    Dim line As String = readerII.ReadToEnd()
                    readerII.Close()
                    ' Replace rewrites every occurrence, so each CREATE TABLE in the file gets the
                    ' prefix.
                    ScriptNovoBanco = Replace(line, "CREATE TABLE [dbo].[", "CREATE TABLE [dbo].[Temporario_")

                    ' Counts script files found, not tables actually created.
                    QtdTabeladeletadas += 1

                    ' Shows a message box when this table is reached, which pauses the loop until
                    ' it is dismissed.
                    If NomeTabela = "tblGrupoProduto" Then
                        MsgBox("tblIBPT", Nothing, Nothing)
                    End If


                    ' Dropping first lets the method rerun without a "table exists" error. If the
                    ' original has no int columns left, the temporary table is dropped and not
                    ' recreated, so the copy and drop steps later skip that table.
                    Dim strCmdInt As String = "
declare @TemATabela as int;
declare @PrecisaCriar as int;

set @TemATabela = (select COUNT(*) from " & My.Settings.Nome_Banco & ".information_schema.tables where TABLE_NAME = 'Temporario_" & NomeTabela & "')
set @PrecisaCriar = (SELECT COUNT(*) AS qtdInt
                     FROM INFORMATION_SCHEMA.COLUMNS
                     WHERE TABLE_NAME = '" & NomeTabela & "' AND DATA_TYPE = 'int')

if @TemATabela > 0
DROP TABLE Temporario_" & NomeTabela & "


if @PrecisaCriar > 0
" & ScriptNovoBanco & ""


                    conII = New SqlConnection(strConII)
                    CmdII = New SqlCommand(strCmdInt, conII)

                    Try
                        conII.Open()

                        ' ExecuteReader only runs the batch. Disposing the connection closes the
                        ' unread reader. An error in this batch is shown.
                        drII = CmdII.ExecuteReader


                    Catch ex As Exception
                        ' A failing table is only reported, and the loop moves on to the next one.
                        MsgBox(ex.ToString)
                    Finally
                        conII.Dispose()
                    End Try
                End If

            Next
        Catch ex As Exception
            ' Only errors outside the per-table Try reach here, such as reading a list row, and
            ' they end the loop early.
            MsgBox(ex.ToString)
        End Try

        Dim qtdfim As String = "qtd tabelas temposrarias salvas " & QtdTabeladeletadas & ""
        Form1.txtScript.Text = Form1.txtScript.Text & vbNewLine & qtdfim
        ' Callers ignore this value.
        Return False
    End Function

    ''' <summary>
    ''' The column file is spliced in twice, as the INSERT list and the SELECT list, so columns pair
    ''' up by position. For example, "ID, Nome" gives "insert into Temporario_tblX (ID, Nome) select
    ''' ID, Nome from tblX". Returns True only when no copy failed.
    ''' </summary>
    Private Function ExportarDadosParaTabelasTemporarias()
        ' Stays True unless a batch throws. Tables without a column file, or without a temporary
        ' table, are skipped and do not clear it.
        Dim copiou As Boolean = True
        Dim i, w, qtditem As Integer
        Dim itensseparados() As String = {"", ""}
        Dim Vitens, COntemtabela, addicionarFK As String
        Dim Numero, NomeTabela As String
        Dim Qtdinserir, QtdExcluir, QtdTabeladeletadas As Integer


        Qtdinserir = 0
        QtdExcluir = 0
        QtdTabeladeletadas = 0

        qtditem = Form1.lstPasta.Items.Count

        Dim Total As Double = 0

        For i = 0 To qtditem - 1
            For w = 0 To 1
                itensseparados(w) = Form1.lstPasta.Items(i).SubItems(w).Text
            Next
            Numero = itensseparados(0)
            NomeTabela = itensseparados(1)
            Dim ScriptNovoBanco, VariavelBanco As String

            ScriptNovoBanco = ""
            VariavelBanco = ""

            Dim qtdBanco As Integer
            Dim itensseparadosII As String
            Dim FinalvalorII As String

            itensseparadosII = ""
            FinalvalorII = ""

            ' The name is appended once for every row and a second time below when its column file
            ' exists, so a doubled name in the log marks a table that was copied.
            Form1.txtScript.Text = Form1.txtScript.Text & vbNewLine & NomeTabela

            If (System.IO.File.Exists("C:\Taltedex_\Atualizacao\NovoBancoDados\ColunasDasTabelas\" & NomeTabela & ".txt") = True) Then

                Dim readerII As New System.IO.StreamReader("C:\Taltedex_\Atualizacao\NovoBancoDados\ColunasDasTabelas\" & NomeTabela & ".txt")
                Dim line As String = readerII.ReadToEnd()
                readerII.Close()
                ScriptNovoBanco = line
                Form1.txtScript.Text = Form1.txtScript.Text & vbNewLine & NomeTabela
                QtdTabeladeletadas += 1

                If NomeTabela = "tblDadosEmpresa" Then

                End If

                ' When the temporary table is absent, the batch does nothing and raises no error.
                Dim strCmdInt As String = "
declare @TemATabela as int;
declare @PrecisaCriar as int;

set @TemATabela = (select COUNT(*) from " & My.Settings.Nome_Banco & ".information_schema.tables where TABLE_NAME = 'Temporario_" & NomeTabela & "')

if @TemATabela > 0
insert into Temporario_" & NomeTabela & "
(" & ScriptNovoBanco & ") 
select  " & ScriptNovoBanco & " from " & NomeTabela & ""

                conII = New SqlConnection(strConII)
                CmdII = New SqlCommand(strCmdInt, conII)

                Try
                    conII.Open()

                    drII = CmdII.ExecuteReader


                    If NomeTabela = "tblIBPT" Then

                    End If
                Catch ex As Exception
                    MsgBox(ex.ToString)
                    ' One failed copy is enough to make the caller skip every drop, which keeps
                    ' all originals.
                    copiou = False
                Finally
                    conII.Dispose()
                End Try
            End If

        Next

        ' Comparing this total of list rows with the executed count below shows how many tables
        ' had no column file.
        Dim qtd As String = "qtd na tabela: " & qtditem & ""
        Form1.txtScript.Text = Form1.txtScript.Text & vbNewLine & qtd

        Dim qtdFinal As String = "qtd execultado: " & QtdTabeladeletadas & ""
        Form1.txtScript.Text = Form1.txtScript.Text & vbNewLine & qtdFinal
        Return copiou


    End Function

    ''' <summary>
    ''' Drops every listed original that has a column file and a temporary copy. It uses the same
    ''' file test as the copy step, so it works on the same set of tables. The function always
    ''' returns False.
    ''' </summary>
    Private Function ExcluirTabela()
        Dim i, w, qtditem As Integer
        Dim itensseparados() As String = {"", ""}
        Dim Vitens, COntemtabela, addicionarFK As String
        Dim Numero, NomeTabela As String
        Dim Qtdinserir, QtdExcluir, QtdTabeladeletadas As Integer


        Qtdinserir = 0
        QtdExcluir = 0
        QtdTabeladeletadas = 0

        qtditem = Form1.lstPasta.Items.Count

        Dim Total As Double = 0

        For i = 0 To qtditem - 1
            For w = 0 To 1
                itensseparados(w) = Form1.lstPasta.Items(i).SubItems(w).Text
            Next
            Numero = itensseparados(0)
            NomeTabela = itensseparados(1)
            Dim ScriptNovoBanco, VariavelBanco As String

            ScriptNovoBanco = ""
            VariavelBanco = ""

            Dim qtdBanco As Integer
            Dim itensseparadosII As String
            Dim FinalvalorII As String

            itensseparadosII = ""
            FinalvalorII = ""


            If (System.IO.File.Exists("C:\Taltedex_\Atualizacao\NovoBancoDados\ColunasDasTabelas\" & NomeTabela & ".txt") = True) Then

                Dim readerII As New System.IO.StreamReader("C:\Taltedex_\Atualizacao\NovoBancoDados\ColunasDasTabelas\" & NomeTabela & ".txt")
                Dim line As String = readerII.ReadToEnd()
                readerII.Close()
                ScriptNovoBanco = line

                ' Counts column files found, whether or not the drop runs or succeeds.
                QtdTabeladeletadas += 1

                ' The drop is guarded by the temporary table's existence; this step runs only
                ' when every copy succeeded.
                Dim strCmdInt As String = "
declare @TemATabela as int;
declare @PrecisaCriar as int;

set @TemATabela = (select COUNT(*) from " & My.Settings.Nome_Banco & ".information_schema.tables where TABLE_NAME = 'Temporario_" & NomeTabela & "')

if @TemATabela > 0
DROP TABLE " & NomeTabela & ""

                conII = New SqlConnection(strConII)
                CmdII = New SqlCommand(strCmdInt, conII)

                Try
                    conII.Open()

                    drII = CmdII.ExecuteReader

                Catch ex As Exception
                    ' A failed drop is only shown, and the remaining tables are still processed.
                    MsgBox(ex.ToString)
                Finally
                    conII.Dispose()
                End Try
            End If

        Next

        Dim qtd As String = "qtd tabelas excluida " & QtdTabeladeletadas & ""

        Form1.txtScript.Text = Form1.txtScript.Text & vbNewLine & qtd
        Return False

    End Function

    ''' <summary>
    ''' Adds an image column named LogoEmpresa to tblDadosEmpresa. Other tables pass through the
    ''' loop without any SQL being sent.
    ''' </summary>
    Private Function IncluirColunaImagem()

        Dim i, w, qtditem As Integer
        Dim itensseparados() As String = {"", ""}
        Dim Vitens, COntemtabela, addicionarFK As String
        Dim Numero, NomeTabela As String
        Dim Qtdinserir, QtdExcluir, QtdTabeladeletadas As Integer

        Qtdinserir = 0
        QtdExcluir = 0
        QtdTabeladeletadas = 0

        qtditem = Form1.lstPasta.Items.Count

        Dim Total As Double = 0

        For i = 0 To qtditem - 1
            For w = 0 To 1
                itensseparados(w) = Form1.lstPasta.Items(i).SubItems(w).Text
            Next
            Numero = itensseparados(0)
            NomeTabela = itensseparados(1)
            Dim ScriptNovoBanco, VariavelBanco As String

            ScriptNovoBanco = ""
            VariavelBanco = ""

            Dim qtdBanco As Integer
            Dim itensseparadosII As String
            Dim FinalvalorII As String

            itensseparadosII = ""
            FinalvalorII = ""

            If (System.IO.File.Exists("C:\Taltedex_\Atualizacao\NovoBancoDados\ColunasDasTabelas\" & NomeTabela & ".txt") = True) Then

                Dim readerII As New System.IO.StreamReader("C:\Taltedex_\Atualizacao\NovoBancoDados\ColunasDasTabelas\" & NomeTabela & ".txt")
                Dim line As String = readerII.ReadToEnd()
                readerII.Close()
                ScriptNovoBanco = line

                QtdTabeladeletadas += 1

                ' The column file for this table must also exist, or the column is never added.
                If NomeTabela = "tblDadosEmpresa" Then
                    ' The column check makes the step repeatable: on a second run the count is 1
                    ' and the ALTER is skipped.
                    Dim strCmdInt As String = "
declare @qtdImage as int;
set @qtdImage  = (SELECT COUNT(COLUMN_NAME) AS resultado FROM INFORMATION_SCHEMA.COLUMNS
WHERE TABLE_NAME = '" & NomeTabela & "' AND  COLUMN_NAME = 'LogoEmpresa')


if @qtdImage = 0
ALTER TABLE " & NomeTabela & " ADD LogoEmpresa image"

                    conII = New SqlConnection(strConII)
                    CmdII = New SqlCommand(strCmdInt, conII)

                    Try
                        conII.Open()

                        drII = CmdII.ExecuteReader
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    Finally
                        conII.Dispose()
                    End Try

                End If

            End If

        Next

        ' The caller discards this value.
        Return False

    End Function

End Module
