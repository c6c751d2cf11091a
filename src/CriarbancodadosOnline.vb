' Copies the table structure of a local SQL Server database to an online MySQL database.
' Salvar_Estruturas_Tabelas lists the user tables and reads each table's columns from the sys
' catalog views. It turns each SQL Server type into MySQL text through Criar_coluna and then
' ConverterTabelas, and hands the finished CREATE TABLE script to BuscandoTabelaPasta, which runs
' it through ConsultarTabela. Connection values come from My.Settings, and every failure is
' appended to the txtErro box on FormBancoOnline, so that box serves as the shared error log. A
' script that cannot be run online is saved as a text file named after its table in a fixed
' folder.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Http
Imports MySql.Data.MySqlClient
Module CriarbancodadosOnline
    Dim Tabelas_faltando As String = ""
    ''' <summary>
    ''' Reads the names of all user tables (XTYPE 'U') from the local database and counts them. The
    ''' count is not returned, and every path ends in False, including the early exit when the query
    ''' fails.
    ''' </summary>
    Public Function CriarTabelaExportacao()

        Try
            Dim Qtabela As String = ""
            Dim Qcoluna As String = ""
            Dim Qtipo As String = ""
            Dim Qtamanho As String = ""
            Dim Qcolumt As String = ""
            Dim connTabelas As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";
   uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
            Dim conn1 As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";
   uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
            Dim cmd1 As New SqlCommand("SELECT name FROM SYSOBJECTS WHERE XTYPE='U'")
            cmd1.Connection = connTabelas
            Dim ds1 As DataSet = New DataSet
            Dim da1 As New SqlDataAdapter

            Try
                connTabelas.Open()
                da1.SelectCommand = cmd1
                da1.Fill(ds1, "SYSOBJECTS")
                connTabelas.Close()
            Catch ex As Exception
                MsgBox("erro 1: " & ex.ToString)
                FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
                Return False
            End Try

            Dim contar_global_SYSOBJECTS As Integer = 0
            Dim contarglobal2 As Integer = 0
            For m As Integer = 0 To ds1.Tables("SYSOBJECTS").Rows.Count - 1
                Dim recebe As String = ds1.Tables("SYSOBJECTS").Rows(m)("name")
                contar_global_SYSOBJECTS = contar_global_SYSOBJECTS + 1

            Next
        Catch ex As Exception
            MsgBox("Erro 2: " & ex.ToString)
            FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
        End Try

        Return False
    End Function
    ''' <summary>
    ''' Builds column type text from a catalog type name and its max_length. For example, int gives
    ''' 'int(11)', bigint gives 'bigint(20)' and time gives 'time(7)'. Numeric and decimal get a
    ''' fixed '(18,2)' whatever the source precision, and varchar with length 30 gives ' varchar
    ''' (30)'. The date types, image and any type not listed come back as the bare name. On an
    ''' exception the error is logged and the text as set so far is returned.
    ''' </summary>
    Private Function Criar_coluna(tipo_dado, quantidade)
        Dim novaquantidade As String = ""
        Dim nomecolunaCerta As String = CStr(tipo_dado)
        Try
            ' sys.columns.max_length is -1 for max types; otherwise it counts bytes. nvarchar
            ' stores two bytes per character, so 100 bytes becomes "(50)"; varchar one.
            If quantidade = "-1" Then
                novaquantidade = "(max)"
            Else
                novaquantidade = "(" & If(tipo_dado = "nvarchar", quantidade / 2, quantidade) & ")"
            End If

            If tipo_dado = "datetime2" Then nomecolunaCerta = tipo_dado
            If tipo_dado = "datetime" Then nomecolunaCerta = tipo_dado

            If tipo_dado = "int" Then nomecolunaCerta = tipo_dado & "(11)"
            If tipo_dado = "bigint" Then nomecolunaCerta = tipo_dado & "(20)"
            If tipo_dado = "image" Then nomecolunaCerta = tipo_dado

            If tipo_dado = "time" Then nomecolunaCerta = tipo_dado & "(7)"
            If tipo_dado = "date" Then nomecolunaCerta = tipo_dado

            ' These cases get a leading space and a space before the parenthesis. ConverterTabelas
            ' later closes the 'varchar (' gap but leaves the other spacing as it is.
            If tipo_dado = "numeric" Then nomecolunaCerta = " " & tipo_dado & " (18,2)"
            If tipo_dado = "decimal" Then nomecolunaCerta = " " & tipo_dado & " (18,2)"
            If tipo_dado = "nvarchar" Then
                nomecolunaCerta = " " & tipo_dado & " " & novaquantidade & ""

                If nomecolunaCerta = tipo_dado Then
                    nomecolunaCerta = nomecolunaCerta + "(20)"
                End If
            End If
            If tipo_dado = "varchar" Then nomecolunaCerta = " " & tipo_dado & " " & novaquantidade & ""

        Catch ex As Exception
            FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
        End Try
        Return nomecolunaCerta
    End Function
    ''' <summary>
    ''' Rewrites a type text into MySQL form through a fixed chain of case-sensitive String.Replace
    ''' calls on the result of Texto_Normal. If that result is ' nvarchar (50)', the steps give '
    ''' varchar (50)' and then ' varchar(50)'. ' nvarchar (max)' ends as ' text', 'time(7)' becomes
    ''' 'time(6)' and 'image' becomes 'LONGBLOB'.
    ''' </summary>
    Private Function ConverterTabelas(recebe)
        Dim columa_transformada_ativacao As String = Texto_Normal(recebe)
        Try
            Dim str As String = recebe
            ' Empty input skips the chain, so the result of Texto_Normal is returned unchanged.
            If str.Count > 0 Then
                columa_transformada_ativacao = Texto_Normal(recebe)
                ' Only an exact bare 'varchar' gets the default length of 20. Text with a length
                ' already attached passes through this step.
                If columa_transformada_ativacao = "varchar" Then columa_transformada_ativacao = "varchar(20)"
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("nvarchar", "varchar")
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("varchar (", "varchar(")
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("varchar(max)", "text") 'verificado
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("varchar (max)", "text")
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("time(7)", "time(6)")
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("time (7)", "time(6)")

                ' 'not' is stripped before 'null' is replaced, so 'not null' ends as ' NOT NULL'
                ' rather than 'not NOT NULL'. A lone 'null' also becomes NOT NULL.
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("not", "")
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("null", "NOT NULL")
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("image", "LONGBLOB")
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("xml", " text")
                ' datetime2 is collapsed to datetime before the datetime(7) step, so both
                ' spellings reach that step in the same form.
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("datetime2", "datetime")
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("datetime", "datetime")
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("datetime(7)", "datetime(6)")
                ' Only a length of exactly 500 maps to text. For example, an nvarchar with
                ' max_length 1000 becomes '(500)' in Criar_coluna and then 'text' here.
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("varchar(500)", "text")
                columa_transformada_ativacao = columa_transformada_ativacao.Replace("varchar (500)", "text")
            End If
        Catch ex As Exception
            MsgBox("Falha converter coluna " & recebe & ": " & ex.ToString)
            FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
        End Try
        Return columa_transformada_ativacao
    End Function
    ''' <summary>
    ''' Runs one CREATE TABLE script against the online MySQL database named in My.Settings. If
    ''' opening or executing fails, the error is logged. When the folder helper returns True, the
    ''' script is also written to a text file named after the table, replacing any earlier file for
    ''' it. The result is False on every path, so callers cannot tell success from failure by it.
    ''' </summary>
    Private Function ConsultarTabela(NomeTabela, ScriptTabela)

        Try
            Dim ConnectionString As String = "Server= " & My.Settings.Endereco_Servidor_Online & "; User= " & My.Settings.Usuario_Banco_Online & "; Password=" & My.Settings.Senha_Banco_Online & "; database=" & My.Settings.Banco_Dados_Online & ""
            Dim UsuarioMaquina As String = Environment.MachineName

            Dim Script_Selecionar As String = ScriptTabela
            Using conexao_online As New MySqlConnection(ConnectionString)
                Using cmd_online As New MySqlCommand(Script_Selecionar, conexao_online)
                    Dim dr_online As MySqlDataReader
                    Try
                        If conexao_online.State = ConnectionState.Open Then conexao_online.Dispose()
                        conexao_online.Open()
                        ' ExecuteReader runs the DDL, and no rows are read. Leaving the two Using
                        ' blocks disposes the command and the connection.
                        dr_online = cmd_online.ExecuteReader
                    Catch ex As Exception
                        FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & ex.ToString()

                        Dim enderecoarquivobanco As String = "C:\Taltedex_\Atualizacao\BancoOnline"
                        If AbrirPastasDoSistemaPadrao.ConferirMultiplasPastas_Criar_OU_Abrir_Pasta(enderecoarquivobanco) Then
                            Dim AqruivoTxt As String = enderecoarquivobanco & "\" & NomeTabela & ".txt"
                            Dim arquivo_de_texto As New System.IO.StreamWriter(AqruivoTxt)
                            arquivo_de_texto.WriteLine(ScriptTabela)
                            arquivo_de_texto.Close()
                        End If
                        Return False
                    End Try
                End Using
            End Using
        Catch ex As Exception
            FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Walks every user table in name order and builds one MySQL script per table. Each send is
    ''' awaited before the next table starts, so tables go one at a time. Each script begins with
    ''' its own auto_increment id primary key, so a source column named ID in any letter case is
    ''' left out. Every path ends with 0, because the early Return False also converts to 0.
    ''' </summary>
    Public Async Function Salvar_Estruturas_Tabelas() As Task(Of Integer)
        Try
            Dim ScriptTabela_saida As String = ""
            Dim connTabelas As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";
   uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")
            Dim conn1 As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";
   uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")

            Dim cmd1 As New SqlCommand("SELECT name FROM SYSOBJECTS WHERE XTYPE='U' 
order by name ")
            cmd1.Connection = connTabelas
            Dim ds1 As DataSet = New DataSet
            Dim da1 As New SqlDataAdapter

            Try
                connTabelas.Open()
                da1.SelectCommand = cmd1
                da1.Fill(ds1, "SYSOBJECTS")
                connTabelas.Close()
            Catch ex As Exception
                MsgBox("Erro 1: " & ex.ToString)
                FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
                Return False
            End Try

            Dim contar_global_SYSOBJECTS As Integer = 0
            Dim contarglobal2 As Integer = 0
            For m As Integer = 0 To ds1.Tables("SYSOBJECTS").Rows.Count - 1
                Dim recebe As String = ds1.Tables("SYSOBJECTS").Rows(m)("name")
                contar_global_SYSOBJECTS = contar_global_SYSOBJECTS + 1

                ' Backticks are doubled so that a table name containing one stays a single quoted
                ' MySQL identifier. 'if not exists' makes a rerun skip tables already present
                ' online without altering them.
                ScriptTabela_saida = "create table if not exists `" & recebe.Replace("`", "``") & "` (
id int NOT NULL auto_increment,"
                Dim cmd2 As New SqlCommand("SELECT  sys.columns.name AS COLUNA,
            sys.types.name AS TIPO,
            sys.columns.max_length AS TAMANHO
            FROM    sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id
            WHERE   sys.tables.NAME = @nome_tabela 
            ORDER BY 
            sys.tables.name, sys.columns.column_id")
                ' The table name is passed as a parameter and bound to the query, rather than
                ' joined into the SQL text.
                cmd2.Parameters.AddWithValue("@nome_tabela", recebe)
                cmd2.Connection = conn1
                Dim ds2 As DataSet = New DataSet
                Dim da2 As New SqlDataAdapter

                Try
                    conn1.Open()
                    da2.SelectCommand = cmd2
                    ' The DataTable inside ds2 is keyed by this long string. The lookups in the
                    ' loop below must use identical text, including line breaks and indentation,
                    ' or Tables returns Nothing.
                    da2.Fill(ds2, "sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id")
                    conn1.Close()
                Catch ex As Exception
                    ' If the column query fails, the error is logged and the script is still built
                    ' and sent with only the id column; the connection is closed for the next table.
                    conn1.Close()
                    FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
                End Try

                Dim contar_global2 As Integer = 0
                Dim contar_global2_TOTAL As Integer = 0

                For y As Integer = 0 To ds2.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows.Count - 1
                    Dim coluna As String = ds2.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(y)("COLUNA")
                    Dim tipo As String = ds2.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(y)("TIPO")
                    Dim tamanho As String = ds2.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(y)("TAMANHO")
                    contar_global2 = contar_global2 + 1
                    ' Every copied column is forced to NOT NULL. The trailing comma on each line
                    ' lets the primary key clause follow directly. For a column Nome of type
                    ' varchar with max_length 30, the line becomes '`Nome` ' plus the converted '
                    ' varchar(30)' plus ' NOT NULL,'.
                    If coluna.ToUpper <> "ID" Then ScriptTabela_saida = ScriptTabela_saida & vbNewLine & "`" & coluna.Replace("`", "``") & "` " & ConverterTabelas(Criar_coluna(tipo, tamanho)) & " NOT NULL,"
                Next

                ' With no columns, the script holds only the id definition and the primary key and
                ' stays valid.
                ScriptTabela_saida = ScriptTabela_saida & "primary key (id)
) default charset = utf8;"

                Dim ConsultarTabela_NaPasta As Integer = Await BuscandoTabelaPasta(recebe, ScriptTabela_saida)
                ds2.Clear()
            Next
        Catch ex As Exception
            MsgBox("Erro: " & ex.ToString)
            FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
        End Try

        Return 0
    End Function
    ''' <summary>
    ''' Counts an integer from 1 past 200,000,000 as a delay, then calls ConsultarTabela. Nothing is
    ''' awaited before that call, so the count and the MySQL work both run on the caller's thread
    ''' before the returned task completes. Task.FromResult only wraps a value that has already been
    ''' computed. Returns 1 whatever ConsultarTabela reports.
    ''' </summary>
    Public Async Function BuscandoTabelaPasta(nometablela, EstruturaTabela) As Task(Of Integer)
        Dim i As Integer = 1
        Do
            i = i + 1
        Loop While i <= 200000000
        Await Task.FromResult(ConsultarTabela(nometablela, EstruturaTabela))


        Return 1
    End Function
    ''' <summary>
    ''' Saves a script to the table's text file in the same folder ConsultarTabela uses. It then
    ''' sends the script to the site's central/criarnovatabela.php page as the script query value of
    ''' a GET request. On success the response text is read; a non-success status is logged with its
    ''' code. Returns -1 on every path.
    ''' </summary>
    Private Async Function salvar_nova_tabela(ByVal script, ByVal tabela) As Task(Of Integer)
        Try
            Dim enderecoarquivobanco As String = "C:\Taltedex_\Atualizacao\BancoOnline"
            ' The file is written only when the folder helper returns True, and StreamWriter
            ' replaces any earlier file for the same table. The web request is sent either way.
            If AbrirPastasDoSistemaPadrao.ConferirMultiplasPastas_Criar_OU_Abrir_Pasta(enderecoarquivobanco) Then
                Dim enderecoarquivoTXT As String = enderecoarquivobanco & "\" & tabela & ".txt"
                Dim arquivo_de_texto As New System.IO.StreamWriter(enderecoarquivoTXT)
                arquivo_de_texto.WriteLine(script)
                arquivo_de_texto.Close()
            End If
            Dim scriptSalvar As String = script.replace(" ", "%20")
            Dim url_buscar_criar As String = My.Settings.LinkSitePrincipal & "central/criarnovatabela.php?script=" & script & ""
            Dim MetodoVerificar As String = ""
            Dim MetodoVerificar_Retorno As String = ""

            Try
                Using client As New HttpClient()
                    Using response As HttpResponseMessage = Await client.GetAsync(url_buscar_criar)
                        If response.IsSuccessStatusCode = True Then
                            MetodoVerificar = Await response.Content.ReadAsStringAsync

                            Select Case MetodoVerificar
                                Case "Criado com sucesso!"
                            End Select
                        Else
                            FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & "Não foi possível Conectar : " & response.StatusCode
                        End If
                    End Using
                End Using
            Catch ex As Exception
                FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
            End Try
        Catch ex As Exception
            FormBancoOnline.txtErro.Text = FormBancoOnline.txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
        End Try

        Return -1
    End Function

End Module
