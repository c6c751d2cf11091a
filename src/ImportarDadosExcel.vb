' Loads reference tables from CSV files under the Importar folder beside the executable into SQL
' Server tables. BuscarArquivosFiscais runs the IBPT import first, then reads the CFOP, IBGE and
' Sat subfolders. For each file it ends a process named after the file, loads the text with
' CarregarCsv and passes it to an Exportar_ routine, which splits each line on semicolons and
' inserts one row through a Salvar_ function. CarregarCsv hands its text to the exporters only
' through the module field TextoCsv, so each load must be followed by its export before the next
' load. Exceptions mostly end in empty Catch blocks, so a failing folder, file or row is skipped
' without any message.
Imports System.Data.SqlClient
Imports System.IO

Module ImportarDadosExcel

    ''' <summary>
    ''' Shared by the save, existence and delete routines: each call assigns a new connection and
    ''' command here and disposes them in its Finally, replacing whatever the previous call left.
    ''' </summary>
    Private con As SqlConnection
    Private adpt As SqlDataAdapter
    Private tabela As DataTable
    Private Cmd As SqlCommand
    Private dr As SqlDataReader
    Private incluindo As Boolean
    Private strCmdSalvar As String

    ''' <summary>
    ''' Read once, when the module is first used, and written into the NomePc column of every IBGE,
    ''' CFOP and IBPT row inserted here.
    ''' </summary>
    Dim nomePc As String = Environment.MachineName

    ''' <summary>
    ''' Imports only the IBPT files for the company's state whose version is not yet in tblIBPT,
    ''' then deletes rows of other versions and states. The file name carries both keys, and the
    ''' file's content is not checked against them.
    ''' </summary>
    Public Sub ListarArquivosIBPT()
        Try
            ' A missing folder makes GetFiles throw, and the empty Catch below ends the import
            ' with nothing loaded and nothing deleted.
            Dim PastaImportacao As String = Application.StartupPath & "\Importar\IBPT"

            Dim MyDir As New System.IO.DirectoryInfo(PastaImportacao)

            Dim Arquivos As FileInfo() = MyDir.GetFiles("*.csv")

            Dim Arquivo As FileInfo
            Dim i As Integer
            Dim Cont As Integer = 0
            Dim NomeArquivoSalvar As String = ""
            For i = 0 To Arquivos.Length - 1

                Arquivo = Arquivos(i)

                Dim ArquivoNome = Arquivo.Name
                ' Characters 13 and 14 of the name are the state, and everything after them except
                ' the extension is the version. For "XXXXXXXXXXXXSP24.1.A.csv", Substring(12, 2)
                ' gives "SP" and Remove(0, 14) then the Replace give "24.1.A". A name shorter than
                ' 14 characters throws here, and the outer Catch stops the whole loop.
                Dim Estado = ArquivoNome.Substring(12, 2)
                ' Both sides are upper-cased, so "sp" in the setting matches "SP" in the name.
                ' Files for any other state are passed over entirely.
                If My.Settings.EstEmpresa.ToUpper = Estado.ToUpper Then
                    NomeArquivoSalvar = ArquivoNome.Remove(0, 14)
                    NomeArquivoSalvar = NomeArquivoSalvar.Replace(".csv", "").Replace(".CSV", "")
                    If ConsultarTabelaIBPTExiste(NomeArquivoSalvar, Estado) Then
                        Continue For
                    End If
                    TextoCsv = ""
                    Dim matriz1(,) As String
                    ' Exportar_IBPT parses the module field TextoCsv that this call fills, not the
                    ' returned grid, so the load must come right before it. Clearing TextoCsv first
                    ' keeps a failed read from exporting the previous file.
                    matriz1 = CarregarCsv(PastaImportacao & "\" & ArquivoNome)
                    ' The state from the file name, not from any column, is stored in every row
                    ' this file produces.
                    Exportar_IBPT(Estado)
                    Cont += 1
                End If
            Next
            ' NomeArquivoSalvar holds the version of the last company-state file GetFiles listed,
            ' the newest in name order. The delete then removes every other version and state. It
            ' runs after the inserts, so rows just loaded survive.
            If NomeArquivoSalvar <> "" Then
                Call ExcluirConteudoTabela("IBPT", NomeArquivoSalvar)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when tblIBPT already has rows for this version and state, or when that
    ''' cannot be read.
    ''' </summary>
    Private Function ConsultarTabelaIBPTExiste(Versao, Estado)
        Try
            Dim contador = 0
            Dim SQL As String = ""
            ' The count is taken per version and state pair, so the same version already loaded
            ' for another state does not block this one. NOLOCK lets the count read uncommitted
            ' rows from other sessions.
            SQL = "select Count (*) as contador from tblIBPT (NOLOCK) 
            where Versao = @Versao and Estado = @Estado "
            ' This local connection shadows the module field con, so the check leaves the shared
            ' connection and command untouched.
            Dim con As New SqlConnection("server = " & My.Settings.Local_Servidor &
                                         ";database = " & My.Settings.Nome_Banco &
                                         "; uid = " & My.Settings.Usuario_Banco &
                                         "; pwd = " & My.Settings.Senha_Banco & "")
            Dim Cons As New SqlCommand(SQL)
            Cons.Connection = con
            Cons.Parameters.AddWithValue("@Versao", Versao)
            Cons.Parameters.AddWithValue("@Estado", Estado)

            Dim ds = New DataSet
            Dim DA = New SqlDataAdapter
            'Popular o DataSet
            Try
                con.Open()
                DA.SelectCommand = Cons
                ' A COUNT query fills exactly one row, with the column named contador.
                DA.Fill(ds, "tblIBPT")
                con.Close()
            Catch ex As Exception
                ' Any connection or query failure answers True, so the file is not imported a
                ' second time on a failed check; the next run checks again.
                con.Dispose()
                Return True
            End Try

            Dim ArquivoImportado As New ListViewItem
            Dim QuantidadeImportado = 0
            Try
                ' With one row, the loop just reads that count. If reading it fails, the count
                ' stays 0 and the file is treated as not yet imported.
                For X = 0 To ds.Tables("tblIBPT").Rows.Count - 1
                    QuantidadeImportado = ds.Tables("tblIBPT").Rows(X)("contador")
                Next
            Catch ex As Exception

            End Try

            If QuantidadeImportado > 0 Then
                Return True
            End If

        Catch ex As Exception

        End Try
        ' Reached when the count is 0, or when something fails outside the inner query block.
        ' Unlike a failed query, such a failure lets the file be imported.
        Return False
    End Function

    ''' <summary>
    ''' Entry point for all imports, run in a fixed order: IBPT, CFOP, IBGE, then Sat. IBPT errors
    ''' are caught inside ListarArquivosIBPT. A missing CFOP, IBGE or Sat folder throws at GetFiles,
    ''' and the single Catch below then skips every later folder: with no CFOP folder, IBGE and Sat
    ''' are not read either.
    ''' </summary>
    Public Sub BuscarArquivosFiscais()
        Try
            Call ListarArquivosIBPT()

            Dim Pasta = Application.StartupPath

            Dim PastaImportacao As String = Pasta & "\Importar\CFOP\"
            Dim Files As String()


            Files = Directory.GetFiles(PastaImportacao, "*.csv")

            For Each ArquivoCaminho As String In Files
                Dim NomeArquivo As String = ""

                ' The folder path here ends in a backslash, so removing it leaves the bare file
                ' name. CompareMethod.Text makes the extension match case-insensitive:
                ' "...\CFOP\cfop.CSV" gives "cfop.CSV", then "cfop".
                Dim ArquivoNome As String = Replace(ArquivoCaminho, PastaImportacao, "")
                NomeArquivo = Replace(ArquivoNome, ".csv", "", Compare:=CompareMethod.Text)
                Dim ArquivoNomeExe = Replace(ArquivoCaminho, ".csv", "", Compare:=CompareMethod.Text)

                ' Force-ends any process whose image name is this file's name with .exe in place
                ' of .csv, and waits for taskkill to exit before the file is read. When nothing
                ' matches, taskkill only reports it and the loop goes on.
                Call KillExecultavel(ArquivoNomeExe)

                NomeArquivo = NomeArquivo.Replace("\", "")

                ' The path is rebuilt with a lower-case ".csv", which still opens "cfop.CSV"
                ' because Windows file names are case-insensitive.
                Call ImportarExcel_csc(Pasta & "\Importar\CFOP\" & NomeArquivo & ".csv", "CFOP")
            Next

            ' This path and the Sat path have no trailing backslash, so the removal below leaves a
            ' leading one. "...\IBGE\mun.csv" gives "\mun.csv", then "\mun", and the backslash
            ' strip gives "mun".
            PastaImportacao = Pasta & "\Importar\IBGE"
            Files = Directory.GetFiles(PastaImportacao, "*.csv")
            For Each ArquivoCaminho As String In Files
                Dim NomeArquivo As String = ""

                Dim ArquivoNome As String = Replace(ArquivoCaminho, PastaImportacao, "")
                NomeArquivo = Replace(ArquivoNome, ".csv", "", Compare:=CompareMethod.Text)
                Dim ArquivoNomeExe = Replace(ArquivoCaminho, ".csv", "", Compare:=CompareMethod.Text)

                Call KillExecultavel(ArquivoNomeExe)

                NomeArquivo = NomeArquivo.Replace("\", "")

                Call ImportarExcel_csc(Pasta & "\Importar\IBGE\" & NomeArquivo & ".csv", "IBGE")
            Next

            PastaImportacao = Pasta & "\Importar\Sat"
            Files = Directory.GetFiles(PastaImportacao, "*.csv")
            For Each ArquivoCaminho As String In Files
                Dim NomeArquivo As String = ""

                Dim ArquivoNome As String = Replace(ArquivoCaminho, PastaImportacao, "")
                NomeArquivo = Replace(ArquivoNome, ".csv", "", Compare:=CompareMethod.Text)
                Dim ArquivoNomeExe = Replace(ArquivoCaminho, ".csv", "", Compare:=CompareMethod.Text)

                Call KillExecultavel(ArquivoNomeExe)

                NomeArquivo = NomeArquivo.Replace("\", "")

                Call ImportarExcel_csc(Pasta & "\Importar\Sat\" & NomeArquivo & ".csv", "Sat")
            Next
        Catch ex As Exception

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Ends the process matching each CSV file in the folder and returns the name, without
    ''' extension, of the last file listed. Returns "" when the folder is empty or missing.
    ''' </summary>
    Private Function BuscarArquivoPasta(pasta)
        Dim NomeArquivo As String = ""

        Try

            Dim Files As String()
            Files = Directory.GetFiles(pasta, "*.csv")

            For Each ArquivoCaminho As String In Files

                ' If pasta has no trailing backslash, the name keeps a leading one until the
                ' Replace below removes it.
                Dim ArquivoNome As String = Replace(ArquivoCaminho, "" & pasta & "", "")
                NomeArquivo = Replace(ArquivoNome, ".csv", "", Compare:=CompareMethod.Text)
                Dim ArquivoNomeExe = Replace(ArquivoCaminho, ".csv", "", Compare:=CompareMethod.Text)
                Call KillExecultavel(ArquivoNomeExe)
                NomeArquivo = NomeArquivo.Replace("\", "")
            Next

        Catch ex As Exception

        End Try
        Return NomeArquivo
    End Function

    ''' <summary>
    ''' Blocks the caller until taskkill exits. If taskkill cannot be started, Start throws out of
    ''' this method and the caller's Catch ends its loop.
    ''' </summary>
    Public Sub KillExecultavel(Execultavel)
        ' The image name is the file name alone, as taskkill matches it; the quotes keep a name
        ' with spaces as a single argument.
        Dim psi As ProcessStartInfo = New ProcessStartInfo("taskkill", "/F /IM """ & Path.GetFileName(Execultavel) & ".exe""")
        psi.WindowStyle = ProcessWindowStyle.Hidden
        Dim p As Process = New Process()
        p.StartInfo = psi
        p.Start()
        p.WaitForExit()
        p.Dispose()
    End Sub

    ''' <summary>
    ''' Arquivo selects the exporter, and only "CFOP", "IBGE" and "Sat" lead to one. A file is
    ''' loaded only when the text was read and the target table is empty. A table that already holds
    ''' rows keeps them, and its file is read but ignored.
    ''' </summary>
    Private Sub ImportarExcel_csc(PastaArquivo, Arquivo)
        Try

            ' Cleared first so that a failed CarregarCsv leaves it empty and the TextoCsv <> ""
            ' tests skip the export.
            TextoCsv = ""
            Dim matriz1(,) As String
            matriz1 = CarregarCsv(PastaArquivo)
            If Arquivo = "CFOP" Then
                If TextoCsv <> "" Then
                    If BuscarExixtenciaTabelas("CFOP") Then
                        Call Exportar_CFOP()
                    End If
                End If

            End If
            If Arquivo = "IBGE" Then
                If TextoCsv <> "" Then
                    If BuscarExixtenciaTabelas("IBGE") Then
                        Call Exportar_IBGE()
                    End If
                End If
            End If
            If Arquivo = "Sat" Then
                If TextoCsv <> "" Then
                    If BuscarExixtenciaTabelas("Sat") Then
                        Call Exportar_Sat()
                    End If
                End If
            End If
        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' The only channel between CarregarCsv and the exporters: it holds the normalised text of the
    ''' most recently loaded file.
    ''' </summary>
    Dim TextoCsv As String = ""
    ''' <summary>
    ''' Reads the whole file with Encoding.Default, the system's default code page, and splits it
    ''' into lines. It fills a comma-separated grid, then joins the accent-stripped lines into
    ''' TextoCsv. It returns the grid, or an empty grid if anything fails.
    ''' </summary>
    Private Function CarregarCsv(ByVal nomeArquivo As String) As String(,)
        ' A 0 by 0 array, returned on failure so that callers get an empty grid rather than
        ' Nothing.
        Dim result As String(,) = New String(-1, -1) {}


        Try

            Dim text As String = System.IO.File.ReadAllText(nomeArquivo, System.Text.Encoding.Default)

            ' Turning every LF into CR and then dropping empty entries handles CR LF, LF and CR
            ' endings alike and removes blank lines. For example, "a" CR LF "b" LF LF "c" becomes
            ' a, b, c.
            text = text.Replace(CChar(vbLf), CChar(vbCr))

            Dim arrLines As String() = text.Split(New Char() {CChar(vbCr)}, System.StringSplitOptions.RemoveEmptyEntries)
            Dim total_of_lines As Integer = arrLines.Length
            ' The grid width comes from the first line split on commas, while the exporters split
            ' on semicolons. Every line needs at least as many commas as the first; otherwise the
            ' index throws, TextoCsv stays as the caller left it, and nothing from this file is
            ' exported. An empty file throws the same way.
            Dim total_of_cols As Integer = arrLines(0).Split(New Char() {","c}).Length
            ' Rows are the non-blank lines, and columns are the first line's comma count plus one.
            ' A first line "x,y;z" gives 2 columns.
            Dim arrData(0 To total_of_lines - 1, 0 To total_of_cols - 1) As String
            Dim line_number As Integer
            Dim arr As String()
            For line_number = 0 To total_of_lines - 1
                arr = arrLines(line_number).Split(","c)
                Dim c As Integer
                For c = 0 To total_of_cols - 1
                    arrData(line_number, c) = arr(c)
                Next c
            Next line_number
            Dim Mensagens = ""

            Dim strLin As String
            For Each strLin In arrLines
                ' Accents are removed before the exporters see the text, and each exporter applies
                ' its own per-field conversion afterwards.
                strLin = Texto_Normal_NFe(strLin)

                ' Only lines after the first get a CR LF in front, so TextoCsv has no trailing
                ' line break.
                If Mensagens = "" Then
                    Mensagens = strLin
                Else
                    Mensagens += vbCrLf & strLin
                End If
            Next
            ' TextoCsv gets every line, header included, joined by CR LF; the exporters skip the
            ' first line as the header.
            TextoCsv = Mensagens
            result = arrData
        Catch ex As Exception

        End Try

        Return result
    End Function


    ''' <summary>
    ''' Skips the first line as a header and maps fields 0 to 8 by position to the tblIBGE columns.
    ''' Extra fields are ignored and missing ones stay "". Split always returns at least one element
    ''' and blank lines are already gone, so every data line leads to one insert.
    ''' </summary>
    Private Sub Exportar_IBGE()

        Try
            Dim text As String = TextoCsv
            Dim lineas As String() = text.Split(vbCrLf)
            Dim num As Integer = 0
            For Each Linha In lineas
                If num = 0 Then
                Else
                    Dim item As String = Linha
                    Dim ArrayItens As String()
                    ArrayItens = item.Split(";")

                    Dim contador = 0

                    Dim UF As String = ""
                    Dim Nome_UF As String = ""
                    Dim Geografica As String = ""
                    Dim Nome_Mesorregiao As String = ""
                    Dim Microrregiao_Geografica As String = ""
                    Dim Nome_Microrregiao As String = ""
                    Dim Municipio As String = ""
                    Dim Codigo_Municipio_Completo As String = ""
                    Dim Nome_Municipio As String = ""
                    Dim Mensagen As String = ""

                    For Each Ite In ArrayItens
                        ' Stripping CR and LF from each field removes any line-break character the
                        ' split leaves attached, such as an LF at the start of a line's first
                        ' field.
                        Ite = Ite.Replace(vbCr, "")
                        Ite = Ite.Replace(vbCrLf, "")
                        Ite = Ite.Replace(vbLf, "")
                        If Ite <> "" Then
                            ' Only non-empty fields are passed to the decode call.
                            Ite = Corrigir_Texto_Retorno_Sat.UTF8_Decode(Ite)
                        End If

                        If contador = 0 Then UF = Ite.Replace("'", "") '1 Cadastro
                        If contador = 1 Then Nome_UF = Ite.Replace("'", "") '2 Cadastro
                        If contador = 2 Then Geografica = Ite.Replace("'", "") '3 Cadastro
                        If contador = 3 Then Nome_Mesorregiao = Ite.Replace("'", "") '4 Cadastro
                        If contador = 4 Then Microrregiao_Geografica = Ite.Replace("'", "") '5 Cadastro
                        If contador = 5 Then Nome_Microrregiao = Ite.Replace("'", "") '6 Cadastro
                        If contador = 6 Then Municipio = Ite.Replace("'", "") '7 Cadastro
                        If contador = 7 Then Codigo_Municipio_Completo = Ite.Replace("'", "") '8 Cadastro
                        If contador = 8 Then Nome_Municipio = Ite.Replace("'", "") '9 Cadastro
                        contador += 1
                    Next
                    If contador > 0 Then
                        ' The result is ignored, so a failed insert drops that row and the loop
                        ' moves on to the next line.
                        Call Salvar_IBGE(UF, Nome_UF, Geografica, Nome_Mesorregiao, Microrregiao_Geografica, Nome_Microrregiao, Municipio, Codigo_Municipio_Completo, Nome_Municipio)
                    End If
                End If
                num = num + 1
            Next
        Catch ex As Exception

        Finally

        End Try

    End Sub
    ''' <summary>
    ''' Same line handling as Exportar_IBGE, with three positional fields: code, message and
    ''' description.
    ''' </summary>
    Private Sub Exportar_Sat()
        Try
            Dim text As String = TextoCsv
            Dim lineas As String() = text.Split(vbCrLf)
            Dim num As Integer = 0
            For Each Linha In lineas
                If num = 0 Then
                Else
                    Dim item As String = Linha
                    Dim ArrayItens As String()
                    ArrayItens = item.Split(";")

                    Dim contador = 0

                    Dim Codigo As String = ""
                    Dim Mensagem As String = ""
                    Dim Descricao As String = ""
                    For Each Ite In ArrayItens
                        Ite = Ite.Replace(vbCr, "")
                        Ite = Ite.Replace(vbCrLf, "")
                        Ite = Ite.Replace(vbLf, "")
                        If Ite <> "" Then
                            Ite = Corrigir_Texto_Retorno_Sat.UTF8_Decode(Ite)
                        End If

                        If contador = 0 Then Codigo = Ite.Replace("'", "") '1 Cadastro
                        If contador = 1 Then Mensagem = Ite.Replace("'", "") '2 Cadastro
                        If contador = 2 Then Descricao = Ite.Replace("'", "") '3 Cadastro
                        contador += 1
                    Next
                    If contador > 0 Then
                        Call Salvar_Sat(Codigo, Mensagem, Descricao)
                    End If
                End If
                num = num + 1
            Next
        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Runs a single batch that counts rows with this Codigo and updates them if any exist,
    ''' otherwise inserts. Loading the same file again therefore refreshes the rows instead of
    ''' duplicating them. Returns True on success and False when opening or executing fails.
    ''' </summary>
    Private Function Salvar_Sat(Codigo, Mensagem, Descricao)
        Try
            Dim cadastro = "server = " & My.Settings.Local_Servidor &
            ";database = " & My.Settings.Nome_Banco &
            ";uid = " & My.Settings.Usuario_Banco &
            "; pwd = " & My.Settings.Senha_Banco & ""

            Dim DataHoraAtualizacao As String = Now.ToString("yyyy-MM-dd HH:mm:ss")

            Dim SQL As String = "
declare @Contem as int;

set @Contem = (select count(*) from tblSatCodigoMansagem where Codigo = @Codigo)

if @Contem > 0 
update dbo.tblSatCodigoMansagem set 
Codigo = @Codigo, Mensagem = @Mensagem, Descricao = @Descricao
where Codigo = @Codigo

else

INSERT INTO dbo.tblSatCodigoMansagem
           (Codigo, Mensagem, Descricao)
values
(@Codigo, @Mensagem, @Descricao) "

            con = New SqlConnection(cadastro)
            Cmd = New SqlCommand(SQL, con)
            Cmd.Parameters.AddWithValue("@Codigo", Codigo)
            Cmd.Parameters.AddWithValue("@Mensagem", Mensagem)
            Cmd.Parameters.AddWithValue("@Descricao", Descricao)
            Try
                con.Open()
                ' ExecuteReader runs the whole batch on the server. No rows come back, and
                ' disposing the connection in Finally ends the open reader.
                dr = Cmd.ExecuteReader()
                Return True
            Catch ex As Exception
                con.Close()
                Return False
            End Try
        Catch ex As Exception
        Finally
            ' Finally runs after the Return statements above, so the connection and command are
            ' disposed on both success and failure.
            con.Dispose()
            Cmd.Dispose()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' A plain insert with no duplicate check: loading the same file twice would double the rows.
    ''' ImportarExcel_csc avoids that by loading only into an empty tblIBGE.
    ''' </summary>
    Private Function Salvar_IBGE(UF, Nome_UF, Geografica, Nome_Mesorregiao, Microrregiao_Geografica, Nome_Microrregiao, Municipio, Codigo_Municipio_Completo, Nome_Municipio)
        Try
            Dim cadastro = "server = " & My.Settings.Local_Servidor &
            ";database = " & My.Settings.Nome_Banco &
            ";uid = " & My.Settings.Usuario_Banco &
            "; pwd = " & My.Settings.Senha_Banco & ""

            ' Stored as text in a fixed year-month-day, 24-hour layout, e.g. two in the afternoon
            ' gives an hour of "14".
            Dim DataHoraAtualizacao As String = Now.ToString("yyyy-MM-dd HH:mm:ss")

            Dim SQL As String = "
INSERT INTO dbo.tblIBGE
           (UF,Nome_UF,Geografica,Nome_Mesorregiao,Microrregiao_Geografica
,Nome_Microrregiao,Municipio,Codigo_Municipio_Completo,Nome_Municipio
,NomePc,DataHoraAtualizacao)
     VALUES
           (@UF,@Nome_UF,@Geografica,@Nome_Mesorregiao,@Microrregiao_Geografica,
		   @Nome_Microrregiao,@Municipio,@Codigo_Municipio_Completo,@Nome_Municipio,
		   @NomePc,@DataHoraAtualizacao) "

            con = New SqlConnection(cadastro)
            Cmd = New SqlCommand(SQL, con)
            Cmd.Parameters.AddWithValue("@UF", UF)
            Cmd.Parameters.AddWithValue("@Nome_UF", Nome_UF)
            Cmd.Parameters.AddWithValue("@Geografica", Geografica)
            Cmd.Parameters.AddWithValue("@Nome_Mesorregiao", Nome_Mesorregiao)
            Cmd.Parameters.AddWithValue("@Microrregiao_Geografica", Microrregiao_Geografica)
            Cmd.Parameters.AddWithValue("@Nome_Microrregiao", Nome_Microrregiao)
            Cmd.Parameters.AddWithValue("@Municipio", Municipio)
            Cmd.Parameters.AddWithValue("@Codigo_Municipio_Completo", Codigo_Municipio_Completo)
            Cmd.Parameters.AddWithValue("@Nome_Municipio", Nome_Municipio)
            Cmd.Parameters.AddWithValue("@NomePc", nomePc)
            Cmd.Parameters.AddWithValue("@DataHoraAtualizacao", DataHoraAtualizacao)
            Try
                con.Open()
                dr = Cmd.ExecuteReader()
                Return True
            Catch ex As Exception
                con.Close()
                Return False
            End Try
        Catch ex As Exception
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Same line handling as the other exporters, with six positional fields. Each non-empty field
    ''' goes through Editar_Texto.Texto_Normal instead of the UTF8 decode.
    ''' </summary>
    Private Sub Exportar_CFOP()

        Try
            Dim text As String = TextoCsv
            Dim lineas As String() = text.Split(vbCrLf)
            Dim num As Integer = 0

            For Each Linha In lineas
                If num = 0 Then
                Else
                    Dim item As String = Linha
                    Dim ArrayItens As String()
                    ArrayItens = item.Split(";")

                    Dim contador = 0

                    Dim CODIGO As String = ""
                    Dim NUMSEQ As String = ""
                    Dim DESCRICAO As String = ""
                    Dim ENT_SAI As String = ""
                    Dim OPERACAO As String = ""
                    Dim DESCR_INT As String = ""

                    For Each Ite In ArrayItens
                        Ite = Ite.Replace(vbCr, "")
                        Ite = Ite.Replace(vbCrLf, "")
                        Ite = Ite.Replace(vbLf, "")
                        If Ite <> "" Then
                            Ite = Editar_Texto.Texto_Normal(Ite)
                        End If

                        If contador = 0 Then CODIGO = Ite.Replace("'", "") '1 Cadastro
                        If contador = 1 Then NUMSEQ = Ite.Replace("'", "") '2 Cadastro
                        If contador = 2 Then DESCRICAO = Ite.Replace("'", "") '3 Cadastro
                        If contador = 3 Then ENT_SAI = Ite.Replace("'", "") '4 Cadastro
                        If contador = 4 Then OPERACAO = Ite.Replace("'", "") '5 Cadastro
                        If contador = 5 Then DESCR_INT = Ite.Replace("'", "") '6 Cadastro
                        contador += 1
                    Next
                    If contador > 0 Then
                        Call Salvar_CFOP(CODIGO, NUMSEQ, DESCRICAO, ENT_SAI, OPERACAO, DESCR_INT)
                    End If
                End If
                num = num + 1
            Next
        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' A plain insert, so duplicates are prevented only by the empty-table check in
    ''' ImportarExcel_csc.
    ''' </summary>
    Private Function Salvar_CFOP(CODIGO, NUMSEQ, DESCRICAO, ENT_SAI, OPERACAO, DESCR_INT)
        Try
            Dim cadastro = "server = " & My.Settings.Local_Servidor &
            ";database = " & My.Settings.Nome_Banco &
            ";uid = " & My.Settings.Usuario_Banco &
            "; pwd = " & My.Settings.Senha_Banco & ""

            Dim DataHoraAtualizacao As String = Now.ToString("yyyy-MM-dd HH:mm:ss")

            Dim SQL As String = "
INSERT INTO dbo.tblCFOP
           (CODIGO,NUMSEQ,DESCRICAO,ENT_SAI,OPERACAO,DESCR_INT,NomePc,DataHoraAtualizacao)
     VALUES
           (@CODIGO,@NUMSEQ,@DESCRICAO,
@ENT_SAI,@OPERACAO,@DESCR_INT,
@NomePc,@DataHoraAtualizacao) "

            con = New SqlConnection(cadastro)
            Cmd = New SqlCommand(SQL, con)
            Cmd.Parameters.AddWithValue("@CODIGO", CODIGO)
            Cmd.Parameters.AddWithValue("@NUMSEQ", NUMSEQ)
            Cmd.Parameters.AddWithValue("@DESCRICAO", DESCRICAO)
            Cmd.Parameters.AddWithValue("@ENT_SAI", ENT_SAI)
            Cmd.Parameters.AddWithValue("@OPERACAO", OPERACAO)
            Cmd.Parameters.AddWithValue("@DESCR_INT", DESCR_INT)
            Cmd.Parameters.AddWithValue("@NomePc", nomePc)
            Cmd.Parameters.AddWithValue("@DataHoraAtualizacao", DataHoraAtualizacao)
            Try
                con.Open()
                dr = Cmd.ExecuteReader()
                Return True
            Catch ex As Exception
                con.Close()
                Return False
            End Try
        Catch ex As Exception
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Fields are taken by position, and the file order differs from the column order. Fields 4 to
    ''' 9 are the tax and validity values, 10 is chave, 11 versao and 12 fonte. Because contador is
    ''' incremented inside each field's Try, a field that throws is skipped without advancing. For
    ''' example, if field 3 fails, field 4's value lands in descricao and every later field shifts
    ''' one place.
    ''' </summary>
    Private Sub Exportar_IBPT(Estado)

        Try
            Dim text As String = TextoCsv
            Dim lineas As String() = text.Split(vbCrLf)
            Dim num As Integer = 0

            For Each Linha In lineas
                If num = 0 Then
                Else
                    Dim item As String = Linha
                    Dim ArrayItens As String()
                    ArrayItens = item.Split(";")

                    Dim contador = 0

                    Dim codigo As String = ""
                    ' A field named ex forces the exception variable below to be ex1, since the
                    ' same name cannot be reused in this scope.
                    Dim ex As String = ""
                    Dim tipo As String = ""
                    Dim descricao As String = ""
                    Dim chave As String = ""
                    Dim versao As String = ""
                    Dim fonte As String = ""
                    Dim nacionalfederal As String = ""
                    Dim importadosfederal As String = ""
                    Dim estadual As String = ""
                    Dim municipal As String = ""
                    Dim vigenciainicio As String = ""
                    Dim vigenciafim As String = ""

                    For Each Ite In ArrayItens
                        Try
                            Ite = Ite.Replace(vbCr, "")
                            Ite = Ite.Replace(vbCrLf, "")
                            Ite = Ite.Replace(vbLf, "")
                            Ite = Editar_Texto.Texto_Normal(Ite)
                            ' Guards against Texto_Normal returning Nothing, which would make the
                            ' Replace calls below throw.
                            If Ite Is Nothing Then
                                Ite = ""
                            End If
                            If contador = 0 Then codigo = Ite.Replace("'", "")
                            If contador = 1 Then ex = Ite.Replace("'", "")
                            If contador = 2 Then tipo = Ite.Replace("'", "")
                            If contador = 3 Then descricao = Ite.Replace("'", "")
                            If contador = 4 Then nacionalfederal = Ite.Replace("'", "")
                            If contador = 5 Then importadosfederal = Ite.Replace("'", "")
                            If contador = 6 Then estadual = Ite.Replace("'", "")
                            If contador = 7 Then municipal = Ite.Replace("'", "")
                            If contador = 8 Then vigenciainicio = Ite.Replace("'", "")
                            If contador = 9 Then vigenciafim = Ite.Replace("'", "")
                            If contador = 10 Then chave = Ite.Replace("'", "")
                            If contador = 11 Then versao = Ite.Replace("'", "")
                            If contador = 12 Then fonte = Ite.Replace("'", "")
                            contador += 1
                        Catch ex1 As Exception

                        End Try
                    Next
                    If contador > 0 Then
                        Call Salvar_IBPT(codigo, ex, tipo, descricao, chave,
versao, fonte, nacionalfederal, importadosfederal, estadual, municipal, vigenciainicio,
vigenciafim, Estado)
                    End If
                End If
                num = num + 1
            Next
        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the chosen table has zero rows. It returns False when the table holds
    ''' rows, when Tabela is none of the three known names and the blank query fails, or on any
    ''' error. Its connection string comes from Banco_Dados fields rather than My.Settings.
    ''' </summary>
    Private Function BuscarExixtenciaTabelas(Tabela)
        Try
            Dim SqlConsult = ""
            If Tabela = "Sat" Then
                SqlConsult = " select count(*) as Quantidade from tblSatCodigoMansagem "
            End If
            If Tabela = "IBGE" Then
                SqlConsult = " select count(*) as Quantidade from tblIBGE "
            End If
            If Tabela = "CFOP" Then
                SqlConsult = " select count(*) as Quantidade from tblCFOP "
            End If

            Dim ConexaoString = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
            con = New SqlConnection(ConexaoString)
            Cmd = New SqlCommand(SqlConsult, con)
            Try
                con.Open()
                dr = Cmd.ExecuteReader()
                If dr.Read() Then
                    ' The count passes through ToString into a Double, so the comparison with 0 is
                    ' numeric.
                    Dim quantidade As Double = dr.Item("Quantidade").ToString
                    If quantidade = 0 Then
                        Return True
                    End If
                End If
            Catch ex As Exception
            Finally
                con.Dispose()
                con.Dispose()
            End Try
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' For "IBPT", deletes rows whose state is null, differs from the company state, or whose
    ''' version differs from Versao. With EstEmpresa "SP" and version "24.1.A", only rows with
    ''' Estado 'SP' and Versao '24.1.A' remain. When EstEmpresa is empty, the state clause is left
    ''' out and rows of any state survive. "IBGE" and "CFOP" empty their whole table.
    ''' </summary>
    Private Function ExcluirConteudoTabela(Tabela, Versao)
        Try
            Dim cadastro = "server = " & My.Settings.Local_Servidor &
        ";database = " & My.Settings.Nome_Banco &
        ";uid = " & My.Settings.Usuario_Banco &
        "; pwd = " & My.Settings.Senha_Banco & ""

            Dim SQLc = " "
            Dim EstEmpresa = My.Settings.EstEmpresa
            Dim EstEmpresaSQL = ""
            If EstEmpresa <> "" Then
                EstEmpresaSQL = " or Estado <> @EstEmpresa "
            End If
            Dim VersaoSQL = ""
            If Tabela = "IBPT" Then
                ' Removes the extension in case a file name is passed. ListarArquivosIBPT already
                ' passes the bare version.
                VersaoSQL = Versao.replace(".csv", "")
                SQLc = "delete from tblIBPT 
where Estado is null " & EstEmpresaSQL & " or Versao <> @Versao "
            End If
            If Tabela = "IBGE" Then
                SQLc = "delete from tblIBGE"
            End If
            If Tabela = "CFOP" Then
                SQLc = "delete from tblcfop"
            End If
            If Tabela = "" Then
                Return False
            End If


            con = New SqlConnection(cadastro)
            Cmd = New SqlCommand(SQLc, con)
            ' Both parameters are always sent. SQL Server ignores a parameter the statement does
            ' not use, and If turns a Nothing setting into "".
            Cmd.Parameters.AddWithValue("@EstEmpresa", If(EstEmpresa, ""))
            Cmd.Parameters.AddWithValue("@Versao", If(VersaoSQL, ""))
            Try
                con.Open()
                dr = Cmd.ExecuteReader()
                Return True
            Catch ex As Exception
                con.Close()
                Return False
            End Try
        Catch ex As Exception
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Inserts one tblIBPT row, with the state taken from the file name. Duplicates are prevented
    ''' only by ConsultarTabelaIBPTExiste, per version and state. The parameter named ex is why the
    ''' exception variables are ex1 and ex2.
    ''' </summary>
    Private Function Salvar_IBPT(codigo, ex, tipo, descricao, chave, versao, fonte, nacionalfederal, importadosfederal, estadual, municipal, vigenciainicio, vigenciafim, Estado)
        Try
            Dim cadastro = "server = " & My.Settings.Local_Servidor &
            ";database = " & My.Settings.Nome_Banco &
            ";uid = " & My.Settings.Usuario_Banco &
            "; pwd = " & My.Settings.Senha_Banco & ""

            Dim DataHoraAtualizacao As String = Now.ToString("yyyy-MM-dd HH:mm:ss")

            Dim SQL As String = "
INSERT INTO dbo.tblIBPT
(codigo,ex,tipo,descricao,chave
,versao,fonte,nacionalfederal,importadosfederal,estadual,municipal
,vigenciainicio,vigenciafim,NomePc
,DataHoraAtualizacao, Estado)
     VALUES
(@codigo, @ex, @tipo, @descricao, @chave, 
@versao, @fonte, @nacionalfederal, @importadosfederal, @estadual, 
@municipal, @vigenciainicio, @vigenciafim,
@NomePc, @DataHoraAtualizacao, @Estado) "

            con = New SqlConnection(cadastro)
            Cmd = New SqlCommand(SQL, con)
            Cmd.Parameters.AddWithValue("@codigo", codigo)
            Cmd.Parameters.AddWithValue("@ex", ex)
            Cmd.Parameters.AddWithValue("@tipo", tipo)
            Cmd.Parameters.AddWithValue("@descricao", descricao)
            Cmd.Parameters.AddWithValue("@chave", chave)
            Cmd.Parameters.AddWithValue("@versao", versao)
            Cmd.Parameters.AddWithValue("@fonte", fonte)
            Cmd.Parameters.AddWithValue("@nacionalfederal", nacionalfederal)
            Cmd.Parameters.AddWithValue("@importadosfederal", importadosfederal)
            Cmd.Parameters.AddWithValue("@estadual", estadual)
            Cmd.Parameters.AddWithValue("@municipal", municipal)
            Cmd.Parameters.AddWithValue("@vigenciainicio", vigenciainicio)
            Cmd.Parameters.AddWithValue("@vigenciafim", vigenciafim)
            Cmd.Parameters.AddWithValue("@NomePc", nomePc)
            Cmd.Parameters.AddWithValue("@DataHoraAtualizacao", DataHoraAtualizacao)
            Cmd.Parameters.AddWithValue("@Estado", Estado)
            Try
                con.Open()
                dr = Cmd.ExecuteReader()
                Return True
            Catch ex1 As Exception
                Return False
            End Try
        Catch ex2 As Exception
        Finally
            con.Dispose()
            Cmd.Dispose()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Maps accented Latin letters to their plain form and the ordinal signs to "a." and "o.", so
    ''' "Ação nº 5" becomes "Acao no. 5". No replacement produces a character replaced later, so the
    ''' order of the calls does not matter. Characters not listed pass through unchanged.
    ''' </summary>
    Public Function Texto_Normal_NFe(Item As String) As String
        Item = Replace(Item, "ª", "a.")
        Item = Replace(Item, "º", "o.")
        Item = Replace(Item, "Á", "A")
        Item = Replace(Item, "á", "a")
        Item = Replace(Item, "À", "A")
        Item = Replace(Item, "à", "a")
        Item = Replace(Item, "Ã", "A")
        Item = Replace(Item, "ã", "a")
        Item = Replace(Item, "Â", "A")
        Item = Replace(Item, "â", "a")
        Item = Replace(Item, "Ä", "A")
        Item = Replace(Item, "ä", "a")
        Item = Replace(Item, "É", "E")
        Item = Replace(Item, "é", "e")
        Item = Replace(Item, "È", "E")
        Item = Replace(Item, "è", "e")
        Item = Replace(Item, "Ê", "E")
        Item = Replace(Item, "ê", "e")
        Item = Replace(Item, "Ë", "E")
        Item = Replace(Item, "ë", "e")
        Item = Replace(Item, "í", "i")
        Item = Replace(Item, "Í", "I")
        Item = Replace(Item, "ì", "i")
        Item = Replace(Item, "Ì", "I")
        Item = Replace(Item, "ï", "i")
        Item = Replace(Item, "Ï", "I")
        Item = Replace(Item, "î", "i")
        Item = Replace(Item, "Î", "I")
        Item = Replace(Item, "Ó", "O")
        Item = Replace(Item, "ó", "o")
        Item = Replace(Item, "Ò", "O")
        Item = Replace(Item, "ò", "o")
        Item = Replace(Item, "Õ", "O")
        Item = Replace(Item, "õ", "o")
        Item = Replace(Item, "Ô", "O")
        Item = Replace(Item, "ô", "o")
        Item = Replace(Item, "Ö", "O")
        Item = Replace(Item, "ö", "o")
        Item = Replace(Item, "Ú", "U")
        Item = Replace(Item, "ú", "u")
        Item = Replace(Item, "Ù", "U")
        Item = Replace(Item, "ù", "u")
        Item = Replace(Item, "Û", "U")
        Item = Replace(Item, "û", "u")
        Item = Replace(Item, "Ü", "U")
        Item = Replace(Item, "ü", "u")
        Item = Replace(Item, "Ç", "C")
        Item = Replace(Item, "ç", "c")
        Item = Replace(Item, "Ñ", "N")
        Item = Replace(Item, "ñ", "n")
        Return Item
    End Function

End Module
