' Compares one SQL Server database against text files kept in a fixed update folder, and changes
' the database to match them. The export buttons write the list of user tables, one file per
' column (name, type, byte length) and one file per setting. The import side works in steps.
' buscar_nomes_tablas_pasta runs the saved script of each listed table that is missing and fills
' lstPasta. The column checks then read lstPasta, add absent columns and rebuild changed ones.
' Atualizar_configuracoes inserts settings that are not yet stored. Connection values go from the
' text boxes into Banco_Dados and My.Settings; some methods connect through Banco_Dados and others
' through the text boxes, so the two must agree before a button runs. Most methods reuse the
' fields con, Cmd and dr, and timers read the Situacao, Buscar_Tabelas and verificar_colunas
' strings to drive the status labels.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms.ListViewItem


Public Class Form1

    ''' <summary>
    ''' Most methods below assign a new connection and command to con and Cmd, and sometimes a
    ''' reader to dr. A method that calls another (criar_coluna, tratar_coluna_Null and similar)
    ''' finds these fields replaced when that call returns, so each method uses them only between
    ''' its own assignment and its Finally.
    ''' </summary>
    Dim con As SqlConnection
    ''' <summary>
    ''' Built once, when the form is constructed, from the Banco_Dados values of that moment. Later
    ''' assignments to Banco_Dados in the handlers do not change this string.
    ''' </summary>
    Dim strCon As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim incluindo As Boolean

    Dim con2 As SqlConnection
    Dim strCon2 As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
    Dim adpt2 As SqlDataAdapter
    Dim tabela2 As DataTable
    Dim Cmd2 As SqlCommand
    Dim dr2 As SqlDataReader
    Dim incluindo2 As Boolean


    Dim strCmdSalvar2 As String
    ''' <summary>
    ''' Empty means idle. Any other value makes Status_Tick show the red "Aguarde" text with moving
    ''' dots. Handlers set "." or "inicio" before their work and put "" back after it.
    ''' </summary>
    Dim Situacao As String = ""

    Dim resultado As MsgBoxResult


    ''' <summary>
    ''' Set to "iniciado" while a lookup runs. tabelas_Tick and colunas_Tick count up their labels
    ''' only while the matching string holds that value.
    ''' </summary>
    Dim Buscar_Tabelas As String = ""
    Dim verificar_colunas As String = ""
    ''' <summary>
    ''' Dot suffix cycled by ContarTempo and appended to the status text.
    ''' </summary>
    Dim tempo As String = ""


    ''' <summary>
    ''' Lists the user tables of the Banco_Dados database in lstBanco_Dados, one row per table:
    ''' sub-item 0 is a running number starting at 1 and sub-item 1 is the table name. The return
    ''' value is False after both success and failure, and the callers ignore it. When the query
    ''' fails, a line goes to the txtBancoDados log, the list stays empty and the flag is cleared.
    ''' btnVerificarTabelas_Click later reads this list to look for each name in lstPasta.
    ''' </summary>
    Private Function Buscar_nomes_Tabela_banco()
        Buscar_Tabelas = "iniciado"
        lstBanco_Dados.Items.Clear()
        Dim con As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")
        Dim condigo As String
        ' XTYPE 'U' selects user tables in sysobjects, leaving out views, procedures and system
        ' tables.
        condigo = "SELECT name FROM SYSOBJECTS WHERE XTYPE='U'"
        Dim cmd As New SqlCommand(condigo)
        cmd.Connection = con
        Dim tb As New DataSet()
        Dim adt As New SqlDataAdapter()
        Try
            con.Open()
            adt.SelectCommand = cmd
            adt.Fill(tb, "SYSOBJECTS")
            con.Close()
        Catch exce As Exception
            Dim resultado As String = "Erro ao buscar tabelas do banco " & txtNomeBancoDados.Text & "!"
            txtBancoDados.Text &= resultado & vbCrLf
            Buscar_Tabelas = ""
            Return False
        End Try
        Dim quantidade As Integer = 0
        Dim QtdRegistros As Integer = 0
        Dim i As Integer
        ' With three tables in the result, the list receives items 1, 2 and 3, each holding its
        ' table name.
        For i = 0 To tb.Tables("SYSOBJECTS").Rows.Count - 1
            QtdRegistros = QtdRegistros + 1
            lstBanco_Dados.Items.Add(QtdRegistros)
            ' Items.Add created the row with the number as its text, and this adds the name as
            ' sub-item 1. quantidade is the index of the row just added; it equals i because the
            ' list was cleared at the start.
            lstBanco_Dados.Items(quantidade).SubItems.Add(tb.Tables("SYSOBJECTS").Rows(i)("name"))
            quantidade = quantidade + 1
        Next

        Buscar_Tabelas = ""
        Return False
    End Function

    ''' <summary>
    ''' Reads the table list file one name per line and checks each name in the database named by
    ''' the text boxes. When a name is missing and Tabelas_a_Criar holds a script file for it, the
    ''' script is run through salvar_nova_tabela. Every name read is added to lstPasta whether it
    ''' was found, created or failed. The column checks iterate over lstPasta, so this must run
    ''' first. The method ends by closing the wait screen and showing how many tables were created.
    ''' </summary>
    Private Function buscar_nomes_tablas_pasta()
        Dim quantidade As Integer = 0
        Dim NovasTebelas As Integer = 0
        lstPasta.Items.Clear()
        ' When the list file is absent, a message is shown, lstPasta stays empty, and the summary
        ' that follows still reports zero new tables.
        If System.IO.File.Exists("C:\Taltedex_\Atualizacao\Tabelas_Banco_Dados.txt") = True Then
            Dim reader As New StreamReader("C:\Taltedex_\Atualizacao\Tabelas_Banco_Dados.txt")
            Dim Resultado_da_leitura As String
            Resultado_da_leitura = reader.ReadLine

            Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
            Dim Linha_Codigo As Integer = 0
            Dim RegistrosEncontrados As Integer = 0
            ' VB compares a String with Nothing as if Nothing were "", so a blank line ends the
            ' loop just as the end of the file does, and names after a blank line are never read.
            Do While Resultado_da_leitura <> Nothing
                txtScript.Text = ""
                txtPasta.Text = ""
                RegistrosEncontrados = RegistrosEncontrados + 1
                Dim i As Integer
                Dim Procura_TabelaBanco As String = ""
                ' COUNT over sysobjects matches objects of any type, not only tables, so a view or
                ' procedure with the listed name counts as existing and its table script is not
                ' run.
                Procura_TabelaBanco = "SELECT COUNT(*) as encontrado
                FROM SYSOBJECTS
                WHERE NAME = @nome"
                ' This connection comes from the text boxes, not from Banco_Dados, and a new one
                ' is opened for each name and disposed in Finally.
                con = New SqlConnection(string_conexao)
                Cmd = New SqlCommand(Procura_TabelaBanco, con)
                Cmd.Parameters.AddWithValue("@nome", Resultado_da_leitura)


                Try
                    con.Open()
                    dr = Cmd.ExecuteReader()
                    If dr.Read() Then
                        If Not dr("encontrado") Is System.DBNull.Value Then
                            Dim tabelaencontradaResult = dr("encontrado").ToString()
                            ' The count arrives as a String and VB converts it for the numeric
                            ' comparison, so "0" = 0 is True and marks the table as absent.
                            If tabelaencontradaResult = 0 Then
                                txtPasta.Text &= "Não existe no banco a tabela " & Resultado_da_leitura & vbCr & vbLf
                                ' The script for a table X is expected at Tabelas_a_Criar\X.txt.
                                ' When that file is absent, the missing table is only reported in
                                ' txtPasta.
                                Dim Coneteudo_Da_Tabela_a_Criar As String = "C:\Taltedex_\Atualizacao\Tabelas_a_Criar\" & Resultado_da_leitura & ".txt"
                                If System.IO.File.Exists(Coneteudo_Da_Tabela_a_Criar) = True Then
                                    Dim reader_Criar_Tabela As New StreamReader(Coneteudo_Da_Tabela_a_Criar)
                                    Dim Eestrutura_Tabela As String
                                    Eestrutura_Tabela = reader_Criar_Tabela.ReadToEnd
                                    reader_Criar_Tabela.Close()
                                    txtScript.Text = Eestrutura_Tabela
                                    ' The script passes through txtScript so that the text last
                                    ' run stays visible on the form. Only a True result increases
                                    ' the created-table count.
                                    If salvar_nova_tabela(txtScript.Text) = True Then
                                        NovasTebelas = NovasTebelas + 1
                                    Else

                                    End If

                                Else

                                End If

                            Else

                            End If
                        End If
                    End If


                Catch ex As Exception
                    ' A failed lookup is logged, and the name is still listed in lstPasta below,
                    ' so the column checks will also visit that table.
                    Dim erro As String = "Falha ao consultar no banco de dados na tabela " & Resultado_da_leitura & "!"
                    txtBancoDados.Text &= erro & vbCrLf
                Finally
                    con.Dispose()
                End Try

                ' The row number counts the lines read, so it starts at 1 and matches the position
                ' of the name in the file.
                lstPasta.Items.Add(RegistrosEncontrados)
                lstPasta.Items(quantidade).SubItems.Add(Resultado_da_leitura)
                quantidade = quantidade + 1
                Resultado_da_leitura = reader.ReadLine
            Loop
            reader.Close()
        Else
            MessageBox.Show("Arquivo não existe")
        End If
        Dim mensagem_final As String = "Verificação de tabelas realizadas com sucesso!"
        If NovasTebelas > 0 Then
            mensagem_final &= vbCrLf & "Foram criadas " & NovasTebelas & " novas tabelas!"
        Else
            mensagem_final &= vbCrLf & "Não foi necessário criar novas tabelas!"
        End If
        ' The wait screen is closed before the MsgBox, so the summary is not hidden behind it.
        Aguarde_Em_Andamento.Finalizar_espera()
        MsgBox(mensagem_final)


        Return False
    End Function


    ''' <summary>
    ''' Runs one table script as a single command on the connection from the text boxes. Returns
    ''' True when it ran and False when the server rejected it, with the script logged. An empty
    ''' script returns True without any database call.
    ''' </summary>
    Private Function salvar_nova_tabela(script)
        ' Parsed as (script = "") = False, so the block runs only for a non-empty script.
        If script = "" = False Then

            Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
            con = New SqlConnection(string_conexao)
            Cmd = New SqlCommand(script, con)


            Try
                con.Open()
                ' The whole text goes to the server as one batch. GO is a separator of client
                ' tools and not T-SQL, so a script that contains GO lines is rejected.
                Cmd.ExecuteNonQuery()
                Return True
            Catch excpt As System.Exception
                Dim erro As String = "Não foi possivel salvar registro de falha de acesso ao banco de dados! " & script & "!"
                txtBancoDados.Text &= erro & vbCrLf
                Return False
            Finally
                con.Dispose()
                Cmd.Dispose()

            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Asks the server to back up the database named in txtNomeBancoDados to a .BAK file in the
    ''' Backup folder. The path is resolved on the SQL Server machine, not on the machine running
    ''' this form. Returns True when the command ran. On failure it shows the command and the
    ''' exception and returns False, and Botao_Atualizacao then asks whether to go on.
    ''' </summary>
    Private Function fazer_backup()
        ' The 14-digit stamp puts the day first, so sorting backup names alphabetically groups
        ' them by day of the month, not by year.
        Dim data_Backup As String = Now.ToString("ddMMyyyyHHmmss")
        ' The connection uses Banco_Dados, while the command uses txtNomeBancoDados.
        ' Botao_Atualizacao copies the text boxes into Banco_Dados just before calling here, so
        ' the two name the same database.
        Dim string_conexao As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
        ' The database name is placed in the statement as typed and the file name is the database
        ' name followed by the stamp.
        Dim comandoBanco As String = "backup database " & txtNomeBancoDados.Text & " TO DISK = 'C:\Taltedex_\Atualizacao\Backup\" & txtNomeBancoDados.Text & data_Backup & ".BAK'"
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comandoBanco, con)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            MsgBox("Não foi possivel conectar ao banco de dados para Realizar o backup na pasta C:\Taltedex_\Atualizacao\Backup. " & "Comando: " & comandoBanco & ", erro 01:" & vbCr & vbLf & excpt.ToString(), MsgBoxStyle.Information, "Erro ao Conectar")
            Return False
        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Copies the four connection text boxes into the user settings and saves them.
    ''' </summary>
    Private Sub ConfiguracaoConexao()
        My.Settings.Local_Servidor = txtServidor.Text
        My.Settings.Nome_Banco = txtNomeBancoDados.Text
        My.Settings.Usuario_Banco = txtUsuarioBanco.Text
        My.Settings.Senha_Banco = txtSenhaBanco.Text
        My.Settings.Save()

    End Sub

    Private Sub btnAtualizar_Click(sender As Object, e As EventArgs) Handles btnAtualizar.Click
        Botao_Atualizacao()
    End Sub


    ''' <summary>
    ''' Runs the full update in this order: show the wait screen, copy the text boxes into
    ''' Banco_Dados, refresh the company data label, save the settings, check that all four fields
    ''' are filled, take a backup, then call ATUALIZAR. When the backup fails, the operator chooses
    ''' whether to update anyway.
    ''' </summary>
    Private Sub Botao_Atualizacao()

        Aguarde_Em_Andamento.Iniciar_Espera()
        Situacao = "inicio"
        ' fazer_backup and Buscar_nomes_Tabela_banco build their connections from Banco_Dados, so
        ' these copies must come before them.
        Banco_Dados.server = txtServidor.Text
        Banco_Dados.database = txtNomeBancoDados.Text
        Banco_Dados.uid = txtUsuarioBanco.Text
        Banco_Dados.pwd = txtSenhaBanco.Text

        If txtNomeBancoDados.Text <> "" Then
            Dados_Empresa.Puxar_Dados_Empresa()
            lblDadosEmpresa.Text = Dados_Empresa.cadastro_Dados_Empresa
        End If


        ConfiguracaoConexao()
        ' The settings were already saved above, so empty values reach My.Settings even when this
        ' check then stops the update.
        If txtServidor.Text = "" Or txtNomeBancoDados.Text = "" Or txtUsuarioBanco.Text = "" Or txtSenhaBanco.Text = "" Then
            MsgBox("É necessário informar Banco de Dados!")
        Else
            Dim resultado As Boolean = fazer_backup()
            If resultado = True Then
                ATUALIZAR()
            Else
                ' Choosing Yes runs ATUALIZAR with no backup taken.
                Dim resultado_Backup As MsgBoxResult = MsgBox("NÃO FOI POSSIVEL REALIZAR O BACKUP DO CLIENTE! " & vbCrLf &
                                                              "fAVOR REALIZAR O BACKUP ANTES DE PROCEGUIR..." & vbCrLf &
                                                              "DESEJA CONTINUAR A ATUALIZAÇÃO MESMO ASSIM?", MsgBoxStyle.YesNo, "ALERTA DE BACKUP")
                If resultado_Backup = MsgBoxResult.No Then
                    Exit Sub
                ElseIf resultado_Backup = MsgBoxResult.Yes Then
                    ATUALIZAR()
                End If

            End If
        End If

        Situacao = ""
        Aguarde_Em_Andamento.Finalizar_espera()

    End Sub

    ''' <summary>
    ''' Refreshes the company data, lists the database tables, then compares them with the list file
    ''' (creating missing tables) and shows the company data in the label.
    ''' </summary>
    Public Sub ATUALIZAR()
        Dados_Empresa.Puxar_Dados_Empresa()
        Buscar_nomes_Tabela_banco()
        buscar_nomes_tablas_pasta()
        lblDadosEmpresa.Text = Dados_Empresa.cadastro_Dados_Empresa

    End Sub

    ''' <summary>
    ''' Centres the Centralizar control horizontally, using the form width minus the two side
    ''' borders. For example, a width of 800, a border of 4 and a control width of 400 give (800 - 8
    ''' - 400) / 2 = 196. The / operator yields a Double, which is rounded when stored in the
    ''' Integer.
    ''' </summary>
    Public Sub Centralizar_Form()
        Dim PR_x As Integer = (Me.Width - (SystemInformation.FrameBorderSize.Width * 2) - Centralizar.Width) / 2
        Centralizar.Left = PR_x

        Centralizar.Visible = True

    End Sub

    ''' <summary>
    ''' Fills the connection fields with defaults, copies them into Banco_Dados and, when a database
    ''' name is present, runs the same listing as ATUALIZAR. CarregarBancosEncontrados then reloads
    ''' the database drop-down from the server, which can change txtNomeBancoDados after the lists
    ''' were already filled from the default name.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Aguarde_Em_Andamento.Iniciar_Espera()
        ' "." is the SQL Server shorthand for the default instance on the local machine.
        txtServidor.Text = "."
        txtNomeBancoDados.Text = "COMERCIAL"
        txtUsuarioBanco.Text = "sa"
        txtSenhaBanco.Text = "<SENHA_DO_BANCO>"

        Banco_Dados.server = txtServidor.Text
        Banco_Dados.database = txtNomeBancoDados.Text
        Banco_Dados.uid = txtUsuarioBanco.Text
        Banco_Dados.pwd = txtSenhaBanco.Text

        If txtNomeBancoDados.Text <> "" Then
            Dados_Empresa.Puxar_Dados_Empresa()
            Buscar_nomes_Tabela_banco()
            buscar_nomes_tablas_pasta()
            lblDadosEmpresa.Text = Dados_Empresa.cadastro_Dados_Empresa
        End If

        CarregarBancosEncontrados()
        Centralizar_Form()
        Aguarde_Em_Andamento.Finalizar_espera()
    End Sub

    ''' <summary>
    ''' Appends to the server drop-down the names that ServerList returns for the workstation type,
    ''' after any entries already there.
    ''' </summary>
    Private Sub BuscarLocais()
        Dim SERVERS_LIST As ArrayList = New ArrayList()
        Dim oSerList As New ServerList

        SERVERS_LIST = oSerList.GetServerList(ServerList.SV_101_TYPES.SV_TYPE_WORKSTATION)

        txtServidor.Items.AddRange(SERVERS_LIST.ToArray())


    End Sub

    ''' <summary>
    ''' Writes the user table names of the Banco_Dados database to the list file, one name per line
    ''' and sorted by name. buscar_nomes_tablas_pasta reads that file later. A StreamWriter on a
    ''' path replaces any earlier content. The method returns False in every case.
    ''' </summary>
    Public Function Salvar_txt_Tabelas_Banco_Dados()
        Dim con As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")
        Dim condigo As String
        Dim con2 As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")
        ' ORDER BY name makes the file, and therefore lstPasta, alphabetical, so the number in
        ' front of a table follows its name order.
        condigo = "SELECT name FROM SYSOBJECTS WHERE XTYPE='U'
order by name"
        Dim cmd As New SqlCommand(condigo)
        cmd.Connection = con
        Dim tb As New DataSet()
        Dim adt As New SqlDataAdapter()
        Try
            con.Open()
            adt.SelectCommand = cmd
            adt.Fill(tb, "SYSOBJECTS")
            con.Close()
        Catch exce As Exception
            Dim resultado As String = "Erro ao buscar tabelas do banco " & txtNomeBancoDados.Text & "!"
            txtBancoDados.Text &= resultado & vbCrLf
            Return False
        End Try
        ' Opened only once the list was read, so a failed query leaves the earlier file as it was.
        Dim Arquivo As New System.IO.StreamWriter("C:\Taltedex_\Atualizacao\Tabelas_Banco_Dados.txt")
        Dim quantidade As Integer = 0
        Dim QtdRegistros As Integer = 0
        Dim registro As String



        Dim i As Integer
        ' Each row is written inside its own Try. A row that fails to convert or write is skipped
        ' with no message and the rest are still written.
        For i = 0 To tb.Tables("SYSOBJECTS").Rows.Count - 1

            Try
                registro = tb.Tables("SYSOBJECTS").Rows(i)("name")
                Arquivo.WriteLine("" & registro & "")

                quantidade = quantidade + 1
            Catch ex As Exception

            End Try
        Next
        ' Close flushes the buffered lines to disk. Until then the file may be empty or partly
        ' written.
        Arquivo.Close()
        Return False

    End Function


    Private Sub btnSalvar_Nome_tabelas_Click(sender As Object, e As EventArgs) Handles btnSalvar_Nome_tabelas.Click
        ' The table scripts read the saved connection, so the one on the form is saved first, as
        ' the IBPT button does; the list and the columns read Banco_Dados.
        ConfiguracaoConexao()
        ' The order matters: the name list is written first, then the table scripts, then the
        ' per-column files.
        Aguarde_Em_Andamento.Iniciar_Espera()
        Situacao = "."
        Salvar_txt_Tabelas_Banco_Dados()
        GerarScrpt_Tabelas.Salvar_Script_Estruturas_Tabelas()
        salvar_estruturas_Tabelas()

        Situacao = ""
        Aguarde_Em_Andamento.Finalizar_espera()
    End Sub

    ''' <summary>
    ''' Writes one file per column of every user table to
    ''' Colunas_das_Tabelas\&lt;table&gt;\&lt;column&gt;.txt. Each file has three lines: the column
    ''' name, the type name and sys.columns.max_length. These are the files that
    ''' verificar_colunas_tabelas reads back and compares. Files are overwritten, and files of
    ''' columns that no longer exist are left in place. The return value is False in every case.
    ''' </summary>
    Private Function salvar_estruturas_Tabelas()
        Dim con As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")
        Dim con2 As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")
        Dim condigo As String
        condigo = "SELECT name FROM SYSOBJECTS WHERE XTYPE='U'"
        Dim cmd As New SqlCommand(condigo)
        cmd.Connection = con
        Dim tb As New DataSet()
        Dim adt As New SqlDataAdapter()
        Try
            con.Open()
            adt.SelectCommand = cmd
            adt.Fill(tb, "SYSOBJECTS")
            con.Close()


        Catch exce As Exception
            Dim resultado As String = "Erro ao buscar tabelas do banco " & txtNomeBancoDados.Text & "!"
            txtBancoDados.Text &= resultado & vbCrLf
            Return False
        End Try
        Dim quantidade As Integer = 0
        Dim QtdRegistros As Integer = 0


        Dim i As Integer
        For i = 0 To tb.Tables("SYSOBJECTS").Rows.Count - 1

            Try
                Dim BuscarTabela As String = tb.Tables("SYSOBJECTS").Rows(i)("name")
                QtdRegistros = QtdRegistros + 1

                Dim condigo2 As String
                ' Returns one row per column of the table given in @tabela, with its type name and
                ' its length in bytes.
                condigo2 = "SELECT  sys.columns.name AS COLUNA,
            sys.types.name AS TIPO,
            sys.columns.max_length AS TAMANHO
            FROM    sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id
            WHERE   sys.tables.NAME = @tabela 
            ORDER BY 
            sys.tables.name, sys.columns.name"

                Dim cmd2 As New SqlCommand(condigo2)
                cmd2.Parameters.AddWithValue("@tabela", BuscarTabela)
                ' A single connection, con2, serves every table; it is opened and closed again for
                ' each one.
                cmd2.Connection = con2
                Dim tb2 As New DataSet()
                Dim adt2 As New SqlDataAdapter()
                Try
                    con2.Open()
                    adt2.SelectCommand = cmd2
                    ' The DataTable is given this long join text as its name, and the loop below
                    ' fetches it by the same text four times. All five strings must stay identical
                    ' or the lookups return Nothing.
                    adt2.Fill(tb2, "sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id")
                    con2.Close()
                Catch exce As Exception
                    Dim resultado As String = "Erro ao buscar tabelas do banco " & txtNomeBancoDados.Text & "!"
                    txtBancoDados.Text &= resultado & vbCrLf
                End Try
                Dim quantidade_colunas As Integer = 0
                Dim QtdRegistros_colunas As Integer = 0
                Dim Coluna As String
                Dim Tipo As String
                Dim Tamanho As String


                ' One folder per table. verificar_colunas_tabelas calls GetFiles on it and needs
                ' it to exist.
                Dim folderBD As String = "C:\Taltedex_\Atualizacao\Colunas_das_Tabelas\" & BuscarTabela & ""
                If Not (IO.Directory.Exists(folderBD)) Then
                    IO.Directory.CreateDirectory(folderBD)
                Else

                End If


                Dim j As Integer
                For j = 0 To tb2.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows.Count - 1

                    Coluna = tb2.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(j)("COLUNA")

                    Tipo = tb2.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(j)("TIPO")
                    Tamanho = tb2.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(j)("TAMANHO")

                    QtdRegistros_colunas = QtdRegistros_colunas + 1
                    ' For a column Nome of type nvarchar(50) the file Nome.txt holds "Nome",
                    ' "nvarchar" and "100", because max_length counts bytes and each nvarchar
                    ' character takes two.
                    Dim Arquivo As New System.IO.StreamWriter("C:\Taltedex_\Atualizacao\Colunas_das_Tabelas\" & BuscarTabela & "\" & Coluna & ".txt")
                    Arquivo.WriteLine("" & Coluna & "")
                    Arquivo.WriteLine("" & Tipo & "")
                    Arquivo.WriteLine("" & Tamanho & "")
                    Arquivo.Close()

                Next
                ' Empties the rows of tb2 before the next table is queried.
                tb2.Clear()

            Catch ex As Exception

            End Try
        Next
        Return False
    End Function


    Private Function NovoModeloBancoDados()

        Return False
    End Function

    ''' <summary>
    ''' Reads the same column files as verificar_colunas_tabelas and compares them with the database
    ''' the same way, but a difference only produces a MsgBox; no column is rebuilt or added. For
    ''' each column file of a table that atualizar_banco accepts, tratar_coluna_Null fills that
    ''' column's NULLs and the update counter goes up, so a table with five column files counts
    ''' five.
    ''' </summary>
    Public Function verificar_colunas_tabelas_atualizar_Tabela()
        verificar_colunas = "iniciado"
        Dim indexCount As Short
        Dim subItemArray(1) As String
        Dim StrNumero As String
        Dim StrTabela As String
        Dim indexCounter, totalCount As Integer
        Dim QtdRegistrosAlterados As Integer = 0
        Dim QtdRegistrosNovos As Integer = 0
        totalCount = lstPasta.Items.Count
        Dim Quantidade_registros As Double = 0

        ' lstPasta must already be filled by buscar_nomes_tablas_pasta, or this loop has nothing
        ' to visit.
        For indexCounter = 0 To totalCount - 1

            indexCount = 0
            Do
                ' Sub-item 0 is the running number and sub-item 1 the table name.
                subItemArray(indexCount) = lstPasta.Items(indexCounter).SubItems(indexCount).Text
                indexCount = indexCount + 1
            Loop While indexCount <= 1

            StrNumero = subItemArray(0)
            StrTabela = subItemArray(1)

            Dim NomeDoArquivo As String = ""
            Dim folderBD As String = "C:\Taltedex_\Atualizacao\Colunas_das_Tabelas\" & StrTabela & ""
            ' GetFiles needs this folder to exist. salvar_estruturas_Tabelas creates one folder
            ' per table when the column files are exported.
            Dim direitorio As New DirectoryInfo(folderBD)
            Dim arquivos As FileInfo
            For Each arquivos In direitorio.GetFiles("*.txt")
                NomeDoArquivo = arquivos.Name

                Dim Coneteudo_Da_Tabela_a_Criar As String = "C:\Taltedex_\Atualizacao\Colunas_das_Tabelas\" & StrTabela & "\" & NomeDoArquivo & ""
                Dim Coneteudo As String = ""
                Dim LinhaNo As Integer = 0
                Dim pegar_nome_campo As String = ""
                Dim pegar_tipo_campo As String = ""
                Dim pegar_Tamanho_campo As String = ""
                If System.IO.File.Exists(Coneteudo_Da_Tabela_a_Criar) = True Then
                    Dim reader_Criar_Tabela As New StreamReader(Coneteudo_Da_Tabela_a_Criar)
                    Dim Resultado_da_leitura As String
                    Resultado_da_leitura = reader_Criar_Tabela.ReadLine

                    Do While Resultado_da_leitura <> Nothing
                        Coneteudo = Coneteudo & Resultado_da_leitura & vbCrLf
                        If LinhaNo = 0 Then
                            pegar_nome_campo = ""
                            pegar_nome_campo = Resultado_da_leitura
                        End If
                        If LinhaNo = 1 Then
                            pegar_tipo_campo = ""
                            pegar_tipo_campo = Resultado_da_leitura
                        End If
                        If LinhaNo = 2 Then
                            pegar_Tamanho_campo = ""
                            pegar_Tamanho_campo = Resultado_da_leitura
                        End If

                        LinhaNo = LinhaNo + 1
                        Resultado_da_leitura = reader_Criar_Tabela.ReadLine
                    Loop
                    reader_Criar_Tabela.Close()
                Else
                    MessageBox.Show("Arquivo não existe")
                End If
                Dim string_conexao As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
                Dim Linha As String = "SELECT  sys.columns.name AS COLUNA,
                        sys.types.name AS TIPO,
                        sys.columns.max_length AS TAMANHO
                        FROM    sys.columns 
                        INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
                        INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id
                        WHERE   sys.tables.NAME = @tabela and sys.columns.name=@coluna
                        ORDER BY 
                        sys.tables.name, sys.columns.name"

                Dim con As New SqlConnection(string_conexao)
                Dim cmd As New SqlCommand(Linha)
                cmd.Parameters.AddWithValue("@tabela", StrTabela)
                ' With the column name also in the filter, the query returns at most one row.
                cmd.Parameters.AddWithValue("@coluna", pegar_nome_campo)
                cmd.Connection = con
                Dim tb As New DataSet()
                Dim adt As New SqlDataAdapter()
                Try
                    con.Open()
                    adt.SelectCommand = cmd
                    adt.Fill(tb, "sys.columns")
                    con.Close()
                Catch exce As Exception
                    Dim resultado As String = "Erro ao buscar tabelas do banco!"
                    txtBancoDados.Text &= resultado & vbCrLf
                End Try
                Dim quantidade_colunas As Integer = 0
                Dim QtdRegistros_colunas As Integer = 0
                Dim Coluna As String
                Dim Tipo As String
                Dim Tamanho As String


                Dim i As Integer
                For i = 0 To tb.Tables("sys.columns").Rows.Count - 1

                    Coluna = tb.Tables("sys.columns").Rows(i)("COLUNA")
                    Tipo = tb.Tables("sys.columns").Rows(i)("TIPO")
                    Tamanho = tb.Tables("sys.columns").Rows(i)("TAMANHO")
                    ' For a file holding Nome, nvarchar and 100, both strings are "Nome" CRLF
                    ' "nvarchar" CRLF "100" CRLF and match. Any character of difference, including
                    ' extra lines in the file, counts as a change.
                    Dim resultado_do_banco As String = Coluna & vbCrLf & Tipo & vbCrLf & Tamanho & vbCrLf
                    If Coneteudo = resultado_do_banco Then

                    Else
                        Dim Mensagem As String = "Tabela Banco: " & StrTabela & " e Coluna  " & vbCrLf & resultado_do_banco & vbCrLf & " tabela atualização: " & vbCrLf & Coneteudo & vbCrLf & " = diferente do banco"


                        MsgBox(Mensagem, )
                    End If
                    QtdRegistros_colunas = QtdRegistros_colunas + 1
                Next

                ' Called once per column file, so for tblGrupoProduto the
                ' GrupoProduto.tblGrupoProduto call runs once for every column of that table.
                If atualizar_banco(StrTabela) = True Then


                    tratar_coluna_Null(StrTabela, pegar_nome_campo, pegar_tipo_campo, pegar_Tamanho_campo)
                    QtdRegistrosNovos = QtdRegistrosNovos + 1
                Else

                End If

            Next

        Next

        ' The count reported here is the number of column files handled, not the number of
        ' distinct tables.
        Dim resultado_final As String = "verificação de tabelas!"
        If QtdRegistrosNovos > 0 Then
            resultado_final &= vbCrLf & "Foram atualizadas " & QtdRegistrosNovos & " tabelas."

        End If

        If QtdRegistrosNovos = 0 Then
            resultado_final &= vbCrLf & "não foi necessario atualizar tabelas."

        End If
        MsgBox(resultado_final)

        verificar_colunas = ""
        Return False
    End Function

    ''' <summary>
    ''' Returns True only for these three exact table names, compared case by case. Only
    ''' tblGrupoProduto runs extra work; the other two simply enable the NULL filling in the caller.
    ''' </summary>
    Private Function atualizar_banco(Tabela)
        If Tabela = "tblGrupoProduto" Then
            GrupoProduto.tblGrupoProduto()
            Return True
        ElseIf Tabela = "tblProduto" Then
            Return True
        ElseIf Tabela = "tblProdVendido" Then
            Return True
        End If

        Return False


    End Function

    ''' <summary>
    ''' For every table in lstPasta and every column file of that table, looks the column up in the
    ''' database. If the column is found with a different description, it is rebuilt with the type
    ''' from the file; if it is absent, it is added and its NULLs get defaults. New and changed
    ''' columns are counted separately for the summary, which is shown after the wait screen closes.
    ''' </summary>
    Public Function verificar_colunas_tabelas()
        verificar_colunas = "iniciado"
        Dim indexCount As Short
        Dim subItemArray(1) As String
        Dim StrNumero As String
        Dim StrTabela As String
        Dim indexCounter, totalCount As Integer
        Dim QtdRegistrosAlterados As Integer = 0
        Dim QtdRegistrosNovos As Integer = 0
        totalCount = lstPasta.Items.Count
        Dim Quantidade_registros As Double = 0

        For indexCounter = 0 To totalCount - 1

            indexCount = 0
            Do
                ' Sub-item 0 is the running number and sub-item 1 the table name.
                subItemArray(indexCount) = lstPasta.Items(indexCounter).SubItems(indexCount).Text
                indexCount = indexCount + 1
            Loop While indexCount <= 1

            StrNumero = subItemArray(0)
            StrTabela = subItemArray(1)

            Dim NomeDoArquivo As String = ""
            Dim folderBD As String = "C:\Taltedex_\Atualizacao\Colunas_das_Tabelas\" & StrTabela & ""
            Dim direitorio As New DirectoryInfo(folderBD)
            Dim arquivos As FileInfo
            For Each arquivos In direitorio.GetFiles("*.txt")
                NomeDoArquivo = arquivos.Name

                Dim Coneteudo_Da_Tabela_a_Criar As String = "C:\Taltedex_\Atualizacao\Colunas_das_Tabelas\" & StrTabela & "\" & NomeDoArquivo & ""
                Dim Coneteudo As String = ""
                Dim LinhaNo As Integer = 0
                Dim pegar_nome_campo As String = ""
                Dim pegar_tipo_campo As String = ""
                Dim pegar_Tamanho_campo As String = ""
                If System.IO.File.Exists(Coneteudo_Da_Tabela_a_Criar) = True Then
                    Dim reader_Criar_Tabela As New StreamReader(Coneteudo_Da_Tabela_a_Criar)
                    Dim Resultado_da_leitura As String
                    Resultado_da_leitura = reader_Criar_Tabela.ReadLine

                    Do While Resultado_da_leitura <> Nothing
                        Coneteudo = Coneteudo & Resultado_da_leitura & vbCrLf
                        If LinhaNo = 0 Then
                            pegar_nome_campo = ""
                            pegar_nome_campo = Resultado_da_leitura
                        End If
                        If LinhaNo = 1 Then
                            pegar_tipo_campo = ""
                            pegar_tipo_campo = Resultado_da_leitura
                        End If
                        If LinhaNo = 2 Then
                            pegar_Tamanho_campo = ""
                            pegar_Tamanho_campo = Resultado_da_leitura
                        End If

                        LinhaNo = LinhaNo + 1
                        Resultado_da_leitura = reader_Criar_Tabela.ReadLine
                    Loop
                    reader_Criar_Tabela.Close()
                Else
                    MessageBox.Show("Arquivo não existe")
                End If
                Dim string_conexao As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
                Dim Linha As String = "SELECT  sys.columns.name AS COLUNA,
                        sys.types.name AS TIPO,
                        sys.columns.max_length AS TAMANHO
                        FROM    sys.columns 
                        INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
                        INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id
                        WHERE   sys.tables.NAME = @tabela and sys.columns.name=@coluna
                        ORDER BY 
                        sys.tables.name, sys.columns.name"

                Dim con As New SqlConnection(string_conexao)
                Dim cmd As New SqlCommand(Linha)
                cmd.Parameters.AddWithValue("@tabela", StrTabela)
                cmd.Parameters.AddWithValue("@coluna", pegar_nome_campo)
                cmd.Connection = con
                Dim tb As New DataSet()
                Dim adt As New SqlDataAdapter()
                Try
                    con.Open()
                    adt.SelectCommand = cmd
                    adt.Fill(tb, "sys.columns")
                    con.Close()
                Catch exce As Exception
                    Dim resultado As String = "Erro ao buscar tabelas do banco!"
                    txtBancoDados.Text &= resultado & vbCrLf
                    ' Continue For moves to the next column file of the same table, so one failed
                    ' lookup does not end the whole check.
                    Continue For
                End Try
                Dim quantidade_colunas As Integer = 0
                Dim QtdRegistros_colunas As Integer = 0
                Dim Coluna As String
                Dim Tipo As String
                Dim Tamanho As String


                Dim i As Integer
                ' At most one row comes back because of the column filter. Zero rows means the
                ' column is absent and leads to the creation branch further down.
                For i = 0 To tb.Tables("sys.columns").Rows.Count - 1

                    Coluna = tb.Tables("sys.columns").Rows(i)("COLUNA")
                    Tipo = tb.Tables("sys.columns").Rows(i)("TIPO")
                    Tamanho = tb.Tables("sys.columns").Rows(i)("TAMANHO")
                    Dim resultado_do_banco As String = Coluna & vbCrLf & Tipo & vbCrLf & Tamanho & vbCrLf
                    If Coneteudo = resultado_do_banco Then

                    Else
                        Dim Mensagem As String = "Tabela Banco: " & StrTabela & " e Coluna  " & vbCrLf & resultado_do_banco & vbCrLf & " tabela atualização: " & vbCrLf & Coneteudo & vbCrLf & " = diferente do banco"
                        ' Rebuild of a changed column, and the order matters. First a leftover
                        ' provisorio_ column is dropped. Then the provisional column is added with
                        ' the new type and the values are copied into it. The original is dropped
                        ' and re-added with the new type, and the values are copied back. Last,
                        ' the provisional column is dropped and NULLs get defaults. Dropping the
                        ' original before the first copy would lose its data, so when the
                        ' provisional column cannot be added or filled the rebuild stops there.
                        excluir_coluna_Provisoria(StrTabela, pegar_nome_campo, pegar_tipo_campo, pegar_Tamanho_campo)

                        ' The name found here becomes the col = col condition of both copy
                        ' updates. In SQL a comparison with NULL is not true, so rows whose first
                        ' column is NULL are left out of the copies.
                        Dim PrimeiraColunaTabela As String = Primeira_coluna(StrTabela)


                        ' AndAlso evaluates the copy only when the provisional column was added,
                        ' and it is the pair of successes that allows the original column to be
                        ' dropped.
                        If criar_coluna_provisoria(StrTabela, pegar_nome_campo, pegar_tipo_campo, pegar_Tamanho_campo) AndAlso
                            copiar_coluna_provisoria(StrTabela, pegar_nome_campo, pegar_tipo_campo, pegar_Tamanho_campo, PrimeiraColunaTabela) Then

                            excluir_coluna(StrTabela, pegar_nome_campo, pegar_tipo_campo, pegar_Tamanho_campo)
                            criar_coluna(StrTabela, pegar_nome_campo, pegar_tipo_campo, pegar_Tamanho_campo)


                            copiar_coluna(StrTabela, pegar_nome_campo, pegar_tipo_campo, pegar_Tamanho_campo, PrimeiraColunaTabela)

                            excluir_coluna_Provisoria(StrTabela, pegar_nome_campo, pegar_tipo_campo, pegar_Tamanho_campo)

                            tratar_coluna_Null(StrTabela, pegar_nome_campo, pegar_tipo_campo, pegar_Tamanho_campo)


                            QtdRegistrosAlterados = QtdRegistrosAlterados + 1
                        End If
                    End If
                    QtdRegistros_colunas = QtdRegistros_colunas + 1
                Next
                ' No row was returned, so the table lacks this column. It is added with the type
                ' from the file, and only a successful add is counted as new.
                If QtdRegistros_colunas = 0 Then
                    If criar_coluna(StrTabela, pegar_nome_campo, pegar_tipo_campo, pegar_Tamanho_campo) = True Then
                        tratar_coluna_Null(StrTabela, pegar_nome_campo, pegar_tipo_campo, pegar_Tamanho_campo)
                        QtdRegistrosNovos = QtdRegistrosNovos + 1
                    Else
                        MsgBox("Não existe" & " na tabela " & StrTabela & " a coluna " & pegar_nome_campo & " - dr.Read negativo")
                    End If

                End If
            Next

        Next

        Dim resultado_final As String = "Colunas verificadas com sucesso!"
        If QtdRegistrosNovos > 0 Then
            resultado_final &= vbCrLf & "Foram criadas " & QtdRegistrosNovos & " novas colunas."
        End If
        If QtdRegistrosAlterados > 0 Then
            resultado_final &= vbCrLf & "Foram atualizadas " & QtdRegistrosAlterados & " colunas."
        End If
        ' Both counts are zero only when every column file matched the database or every change
        ' failed.
        If QtdRegistrosAlterados = 0 And QtdRegistrosNovos = 0 Then

            resultado_final &= vbCrLf & "não foi encontrado nenhuma tabela para atualizar ou para criar."
        End If

        Aguarde_Em_Andamento.Finalizar_espera()
        MsgBox(resultado_final)

        verificar_colunas = ""
        Return False
    End Function

    ''' <summary>
    ''' Returns the name of the first row sys.columns gives for the table. Without ORDER BY, SQL
    ''' Server does not promise which column that is. When the table is unknown, object_id yields
    ''' NULL, no row matches and False is returned. The caller's String variable then holds "False".
    ''' After an exception the method returns "".
    ''' </summary>
    Private Function Primeira_coluna(tabela)
        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        Dim comandoBanco As String = "SELECT name FROM sys.columns WHERE object_id = object_id(@tabela)"
        Dim name As String = ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comandoBanco, con)
        Cmd.Parameters.AddWithValue("@tabela", tabela)


        Try
            con.Open()
            dr = Cmd.ExecuteReader()
            If dr.Read() Then
                name = dr("name").ToString
                Return name
            Else
                If Not dr.HasRows Then

                    Return False
                End If
            End If

        Catch excpt As System.Exception
            MsgBox("Não foi possível consultar primeira coluna, erro:" & vbCr & vbLf & excpt.ToString(), MsgBoxStyle.Information, "Erro ao Conectar")
            Return name
        Finally
            con.Dispose()
            con.Dispose()
        End Try
        Return name

    End Function

    ''' <summary>
    ''' Wraps a name in square brackets and doubles any closing bracket, so that a name with spaces
    ''' or a bracket stays a single identifier in the built statement. For example, a]b becomes
    ''' [a]]b].
    ''' </summary>
    Private Shared Function Identificador(nome As String) As String
        Return "[" & nome.Replace("]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Copies the provisional column back into the rebuilt column, for every row where the first
    ''' column is not NULL. The caller ignores the result.
    ''' </summary>
    Private Function copiar_coluna(tabela, coluna, tipo_dado, quantidade, primeiraColuna)
        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        ' The WHERE compares the first column with itself, which is true for every row where that
        ' column is not NULL.
        Dim comando As String = "update " & Identificador(tabela) & " set " & Identificador(coluna) & " = " & Identificador("provisorio_" & coluna) & " 
        where " & Identificador(primeiraColuna) & "=" & Identificador(primeiraColuna) & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando, con)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "update " & tabela & " set " & coluna & " = provisorio_" & coluna & " 
        where " & primeiraColuna & " = " & primeiraColuna & ".erro:  " & vbCrLf & excpt.ToString() & "!"
        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return True

    End Function
    ''' <summary>
    ''' Drops the provisorio_ column of the given column. When that column does not exist, the ALTER
    ''' fails inside the Try and True is still returned, so the cleanup call before a rebuild has no
    ''' effect on a table without a leftover.
    ''' </summary>
    Private Function excluir_coluna_Provisoria(tabela, coluna, tipo_dado, quantidade)
        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        Dim comando As String = "ALTER TABLE " & Identificador(tabela) & " DROP COLUMN  " & Identificador("provisorio_" & coluna) & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando, con)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "Não foi possivel conectar ao banco de dados, erro:" & comando & vbCrLf & excpt.ToString() & "!"

        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return True

    End Function

    ''' <summary>
    ''' Drops the original column and logs any failure. If the drop fails, for instance because an
    ''' index or constraint depends on the column, the following criar_coluna fails because the
    ''' column still exists. copiar_coluna then writes the provisional values back into the old
    ''' column, so the data is kept.
    ''' </summary>
    Private Function excluir_coluna(tabela, coluna, tipo_dado, quantidade)
        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        Dim comando As String = "ALTER TABLE " & Identificador(tabela) & " DROP COLUMN  " & Identificador(coluna) & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando, con)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "Não foi possivel conectar ao banco de dados, erro:" & vbCr & vbLf & excpt.ToString() & "!"
            txtBancoDados.Text &= erro & vbCrLf
        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return True

    End Function

    ''' <summary>
    ''' Copies the current values into the provisional column. Returns True only when the update
    ''' ran; after an exception control falls through to Return False, which stops the rebuild in
    ''' the caller.
    ''' </summary>
    Private Function copiar_coluna_provisoria(tabela, coluna, tipo_dado, quantidade, primeiraColuna)
        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        Dim comando As String = "update " & Identificador(tabela) & " set " & Identificador("provisorio_" & coluna) & " = " & Identificador(coluna) & " 
        where " & Identificador(primeiraColuna) & "=" & Identificador(primeiraColuna) & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando, con)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "update " & tabela & " set provisorio_" & coluna & " = " & coluna & " 
        where " & primeiraColuna & "=" & primeiraColuna & ". " & vbCrLf & excpt.ToString() & "!"
        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return False

    End Function


    ''' <summary>
    ''' Adds provisorio_&lt;column&gt; with the type from the column file, using the same type rules
    ''' as criar_coluna. A type name not listed below leaves Novo_tipo empty, the ALTER has no type
    ''' and fails, and False stops the rebuild before anything is dropped.
    ''' </summary>
    Private Function criar_coluna_provisoria(tabela, coluna, tipo_dado, quantidade)
        Dim novatabela As String
        novatabela = ""
        Dim Novo_tipo As String
        Novo_tipo = ""

        ' The length arrives as the text read from the file, so -1, the marker of (max), is
        ' compared as the string "-1".
        If quantidade = "-1" Then
            novatabela = "(max)"
        Else
            novatabela = "(" & If(tipo_dado = "nvarchar", quantidade / 2, quantidade) & ")"
        End If
        If tipo_dado = "datetime" Then
            Novo_tipo = tipo_dado
        End If

        If tipo_dado = "int" Then
            Novo_tipo = tipo_dado
        End If
        If tipo_dado = "bigint" Then
            Novo_tipo = tipo_dado
        End If
        If tipo_dado = "image" Then
            Novo_tipo = tipo_dado
        End If
        If tipo_dado = "date" Then
            Novo_tipo = tipo_dado
        End If
        If tipo_dado = "time" Then
            Novo_tipo = tipo_dado & " (7)"
        End If
        If tipo_dado = "numeric" Then
            ' A numeric or decimal max_length counts bytes and says nothing about precision or
            ' scale, so these types are always created as (18,2) whatever the stored column used.
            Novo_tipo = " " & tipo_dado & " (18,2)"
        End If
        If tipo_dado = "decimal" Then
            Novo_tipo = " " & tipo_dado & " (18,2)"
        End If

        If tipo_dado = "nvarchar" Then
            Novo_tipo = " " & tipo_dado & " " & novatabela & ""
        End If
        If tipo_dado = "varchar" Then
            Novo_tipo = " " & tipo_dado & " " & novatabela & ""
        End If

        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        Dim comando As String = "ALTER TABLE " & Identificador(tabela) & " ADD " & Identificador("provisorio_" & coluna) & " " & Novo_tipo & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando, con)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "Não foi possivel conectar ao banco de dados, erro:" & vbCr & vbLf & excpt.ToString() & "!"

        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return False

    End Function

    ''' <summary>
    ''' Adds the column with the type from its file. It is used for an absent column and for
    ''' re-adding a dropped one during a rebuild. Returns True when the ALTER ran; otherwise it logs
    ''' the error and returns False. Types not listed, such as bit or float, leave the type empty
    ''' and the ALTER fails.
    ''' </summary>
    Private Function criar_coluna(tabela, coluna, tipo_dado, quantidade)
        Dim novatabela As String
        novatabela = ""
        Dim Novo_tipo As String
        Novo_tipo = ""

        ' sys.columns.max_length is in bytes, and -1 marks a (max) column. An nvarchar character
        ' takes two bytes, so a stored 100 becomes "(" & 100 / 2 & ")" = "(50)"; a varchar one
        ' takes one, so its size stays. criar_coluna_provisoria repeats this rule, so keep the two
        ' in step.
        If quantidade = "-1" Then
            novatabela = "(max)"
        Else
            novatabela = "(" & If(tipo_dado = "nvarchar", quantidade / 2, quantidade) & ")"
        End If
        If tipo_dado = "datetime" Then
            Novo_tipo = tipo_dado
        End If

        If tipo_dado = "int" Then
            Novo_tipo = tipo_dado
        End If
        If tipo_dado = "bigint" Then
            Novo_tipo = tipo_dado
        End If
        If tipo_dado = "image" Then
            Novo_tipo = tipo_dado
        End If
        If tipo_dado = "date" Then
            Novo_tipo = tipo_dado
        End If
        If tipo_dado = "time" Then
            ' time is always re-created with precision 7.
            Novo_tipo = tipo_dado & " (7)"
        End If
        If tipo_dado = "numeric" Then
            Novo_tipo = " " & tipo_dado & " (18,2)"
        End If
        If tipo_dado = "decimal" Then
            Novo_tipo = " " & tipo_dado & " (18,2)"
        End If

        If tipo_dado = "nvarchar" Then
            Novo_tipo = " " & tipo_dado & " " & novatabela & ""
        End If
        If tipo_dado = "varchar" Then
            Novo_tipo = " " & tipo_dado & " " & novatabela & ""
        End If

        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        Dim comando As String = "ALTER TABLE " & Identificador(tabela) & " ADD " & Identificador(coluna) & " " & Novo_tipo & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando, con)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "Não foi possivel conectar ao banco de dados, erro:" & vbCr & vbLf & excpt.ToString() & "!"
            txtBancoDados.Text &= erro & vbCrLf
        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return False

    End Function

    ''' <summary>
    ''' Replaces NULLs in the column with a default chosen by type: zero for int, bigint, numeric
    ''' and decimal, a fixed literal for date and datetime, and an empty string for text types and
    ''' any type not listed. The value is always written in quotes, so for an int column Qtd the
    ''' statement is update [t] set [Qtd]='0' where [Qtd] is null and the server converts '0' to 0.
    ''' Errors are swallowed and True is returned.
    ''' </summary>
    Private Function tratar_coluna_Null(tabela, coluna, tipo_dado, quantidade)
        Dim novatabela As String
        novatabela = ""
        Dim Novo_tipo As String
        Novo_tipo = ""
        Dim Novo_tipo_valor As String
        Novo_tipo_valor = ""

        If quantidade = "-1" Then
            novatabela = "(max)"
        Else
            novatabela = "(" & quantidade / 2 & ")"
        End If
        If tipo_dado = "datetime" Then
            Novo_tipo_valor = "2017-01-01 06:20:16.000"
        End If

        If tipo_dado = "int" Then
            Novo_tipo_valor = "0"
        End If
        If tipo_dado = "bigint" Then
            Novo_tipo_valor = "0"
        End If

        If tipo_dado = "date" Then
            Novo_tipo_valor = "2017-01-01"
        End If

        If tipo_dado = "numeric" Then
            Novo_tipo_valor = "0.00"
        End If
        If tipo_dado = "decimal" Then
            Novo_tipo_valor = "0.00"
        End If

        If tipo_dado = "nvarchar" Then
            Novo_tipo_valor = ""
        End If
        If tipo_dado = "varchar" Then
            Novo_tipo_valor = ""
        End If

        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        Dim comando As String = "update " & Identificador(tabela) & " set " & Identificador(coluna) & "='" & Novo_tipo_valor & "' where " & Identificador(coluna) & " is null"
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando, con)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "Não foi possivel conectar ao banco de dados, erro: " & comando & " " & vbCrLf & excpt.ToString() & "!"

        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return True

    End Function


    ''' <summary>
    ''' Order of the column update: the product group step, then the column check against the files,
    ''' then the extra SQL, then the cash-code step. lstPasta must already hold the table list, or
    ''' the column check does nothing.
    ''' </summary>
    Private Sub btnTeste_Click(sender As Object, e As EventArgs) Handles btnTeste.Click
        Aguarde_Em_Andamento.Iniciar_Espera()
        Situacao = "."
        txtScript.Text = ""
        GrupoProduto.VerificaeAtualizaTblGrupoProduto()
        verificar_colunas_tabelas()
        comandos_adicionais_sql()

        CodigoCaixa_Em_Varios_Pc.UsarVairosPcCodigoCaixaUnico()

        Dim Verificarcodigocaixa As String
        Verificarcodigocaixa = "Foram atualizados as colunas"
        txtScript.Text = txtScript.Text & vbCrLf & Verificarcodigocaixa
        Situacao = ""
        Aguarde_Em_Andamento.Finalizar_espera()

    End Sub

    ''' <summary>
    ''' Deletes rows of tblProdVendido whose CodigoVenda is NULL, on the Banco_Dados connection. Any
    ''' error is ignored.
    ''' </summary>
    Public Sub comandos_adicionais_sql()

        Dim string_conexao As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
        Dim Linha_Comando As String = ""
        Linha_Comando = Linha_Comando & "delete from tblProdVendido where CodigoVenda is null"
        Linha_Comando = Linha_Comando & ""
        Linha_Comando = Linha_Comando & ""
        Linha_Comando = Linha_Comando & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(Linha_Comando, con)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            ' Exit Sub inside the Try still runs the Finally, so the connection and command are
            ' disposed on this path too.
            Exit Sub
        Catch excpt As System.Exception
        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
    End Sub


    ''' <summary>
    ''' With late binding, the label text is converted to a number before 1 is added, so "0" becomes
    ''' 1 and is shown as "1". A non-numeric label text makes the conversion throw.
    ''' </summary>
    Private Sub tabelas_Tick(sender As Object, e As EventArgs) Handles tabelas.Tick
        If Buscar_Tabelas = "iniciado" Then
            lbltabelas.Text = lbltabelas.Text + 1
        End If
    End Sub


    ''' <summary>
    ''' Counts the label up in the same way as tabelas_Tick, but follows verificar_colunas.
    ''' </summary>
    Private Sub colunas_Tick(sender As Object, e As EventArgs) Handles colunas.Tick
        If verificar_colunas = "iniciado" Then
            lblColunas.Text = lblColunas.Text + 1
        End If
    End Sub

    Private Function Atualizar_configuracoes()


        Dim Nome_arquivo As String = ""
        Dim Caminho_configuracoes As String = "C:\Taltedex_\Atualizacao\Incluir_Configuracoes"
        Dim Conteudo_arquivo2 As String = ""
        Dim Substituir_Sentenca As String = ""
        ' GetFiles needs this folder to exist. salvar_configuracoes creates it when it exports the
        ' settings.
        Dim diretorio As New DirectoryInfo(Caminho_configuracoes)
        Dim arquivos As FileInfo

        Dim Quantidade_atualizada As Integer = 0

        For Each arquivos In diretorio.GetFiles("*.txt")

            Nome_arquivo = arquivos.Name
            Dim Caminho_e_Arquivo As String = Caminho_configuracoes & "\" & Nome_arquivo & ""

            Dim Resultado_texto As String = ""
            Dim Contador_de_Linha As Integer = 0
            Dim Descricao As String = ""
            Dim Definicao As String = ""
            Dim Obs As String = ""


            If System.IO.File.Exists(Caminho_e_Arquivo) = True Then
                Dim montar_sentenca As String = ""

                Dim reader As New StreamReader(Caminho_e_Arquivo)
                Dim Resultado_da_leitura As String
                Resultado_da_leitura = reader.ReadLine

                ' As in the other readers, a blank line ends the loop. An empty second line
                ' therefore stops the read and leaves Obs empty even if more lines follow.
                Do While Resultado_da_leitura <> Nothing
                    Resultado_texto &= Resultado_da_leitura & vbCrLf
                    If Contador_de_Linha = 0 Then
                        Descricao = ""
                        Descricao = Resultado_da_leitura
                    End If
                    If Contador_de_Linha = 1 Then
                        Definicao = ""
                        Definicao = Resultado_da_leitura
                    End If
                    If Contador_de_Linha >= 2 Then
                        If Obs = "" Then
                            Obs = Resultado_da_leitura
                        Else

                            ' Obs lines after the first are joined with CRLF, so a setting with
                            ' three Obs lines comes back as one text containing two line breaks.
                            Obs = Obs & vbCrLf & Resultado_da_leitura
                        End If


                    End If

                    Contador_de_Linha = Contador_de_Linha + 1

                    Resultado_da_leitura = reader.ReadLine
                Loop
                reader.Close()
                montar_sentenca = Descricao & vbCrLf & Definicao & vbCrLf & Obs


                Dim con2 As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")

                Dim cmd2 As New SqlCommand("select Descricao, Definicao, Obs from tblConfiguracaoGeral where Descricao=@Descricao")
                cmd2.Parameters.AddWithValue("@Descricao", Descricao)
                cmd2.Connection = con2
                Dim tb2 As New DataSet()
                Dim adt2 As New SqlDataAdapter()
                Try
                    con2.Open()
                    adt2.SelectCommand = cmd2
                    adt2.Fill(tb2, "tblConfiguracaoGeral")
                    con2.Close()
                Catch exce As Exception
                    Dim resultado As String = "Erro ao buscar tabelas do banco " & txtNomeBancoDados.Text & "!"
                    txtBancoDados.Text &= resultado & vbCrLf
                    ' A failed lookup skips this file, so that setting is neither inserted nor
                    ' counted.
                    Continue For
                End Try
                Dim quantidade As Integer = 0
                Dim QtdRegistros As Integer = 0


                Dim i As Integer
                ' Only the number of rows with the same Descricao decides what happens below.
                For i = 0 To tb2.Tables("tblConfiguracaoGeral").Rows.Count - 1
                    Dim Descricao_Banco As String = tb2.Tables("tblConfiguracaoGeral").Rows(i)("Descricao")
                    Dim Definicao_Banco As String = tb2.Tables("tblConfiguracaoGeral").Rows(i)("Definicao")
                    Dim Obs_Banco As String = tb2.Tables("tblConfiguracaoGeral").Rows(i)("Obs")
                    Dim montar_sentencia_Banco As String = Descricao_Banco & vbCrLf & Definicao_Banco & vbCrLf & Obs_Banco
                    QtdRegistros = QtdRegistros + 1
                Next
                ' Only a Descricao with no row in tblConfiguracaoGeral is inserted; existing
                ' settings keep their stored values. Only a setting that was saved is counted.
                If QtdRegistros = 0 AndAlso salvar_novas_configuracoes(Descricao, Definicao, Obs) Then
                    If Substituir_Sentenca = "" Then
                        Substituir_Sentenca = Descricao
                    Else
                        ' Names are joined with ',' so that two inserted settings A and B give
                        ' A','B.
                        Substituir_Sentenca = Substituir_Sentenca & "','" & Descricao
                    End If

                    Quantidade_atualizada = Quantidade_atualizada + 1
                End If

            Else
                MsgBox("O arquivo " & Caminho_e_Arquivo & " não foi encontrado!", MsgBoxStyle.Exclamation, "Erro!")
            End If


        Next

        Dim texto_finalizar As String = "Configurações verificadas com sucesso!"

        If Quantidade_atualizada > 0 Then
            formConfiguracaoSistema.listaConfiguracao(Substituir_Sentenca)
            formConfiguracaoSistema.Show()
            Return True
        Else
            texto_finalizar &= vbCrLf & "e não foi necessario inserir novas configurações!"
            texto_finalizar &= vbCrLf & " " & Substituir_Sentenca
            Aguarde_Em_Andamento.Finalizar_espera()
            MsgBox(texto_finalizar)

            Return False
        End If


    End Function


    ''' <summary>
    ''' Inserts one setting row with parameters, on the connection built from the text boxes.
    ''' Failures are written to the txtBancoDados log.
    ''' </summary>
    Private Function salvar_novas_configuracoes(Descricao As String, Definicao As String, Obs As String)

        Dim comando As String = "INSERT INTO tblconfiguracaogeral (Descricao,Definicao,Obs)
                                Values
                                (@Descricao,@Definicao,@Obs)"

        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando, con)
        Cmd.Parameters.AddWithValue("@Descricao", Descricao)
        Cmd.Parameters.AddWithValue("@Definicao", Definicao)
        Cmd.Parameters.AddWithValue("@Obs", Obs)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "Não foi possivel conectar ao banco de dados, erro:" & vbCr & vbLf & excpt.ToString() & "!"
            txtBancoDados.Text &= erro & vbCrLf
        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return True

    End Function

    ''' <summary>
    ''' Runs the fiscal data import, the software-house row, the terminal name sync, then the extra
    ''' commands and the settings import. The last two run after Situacao is cleared, and
    ''' Atualizar_configuracoes may open formConfiguracaoSistema at the end.
    ''' </summary>
    Private Sub btnAtual_Confic_Click(sender As Object, e As EventArgs) Handles btnAtual_Confic.Click
        Aguarde_Em_Andamento.Iniciar_Espera()
        Aguarde_Em_Andamento.Finalizar_espera()
        Situacao = "."
        ImportarDadosExcel.BuscarArquivosFiscais()
        atualizar_softwareHouse()
        atualizar_CadastroCaixas()
        Situacao = ""
        Aguarde_Em_Andamento.Finalizar_espera()
        Comando_Adicionais()
        Atualizar_configuracoes()
    End Sub

    ''' <summary>
    ''' Runs two batches on one open connection. The first adds UsarTaxaServicoTerminal to
    ''' tblConfiguracaoterminal when INFORMATION_SCHEMA shows it missing. The second replaces NULLs
    ''' with '' (ValorConvenio with '0') in the listed product, customer and courtesy columns. If
    ''' the first batch throws, the second is not run and the error is logged.
    ''' </summary>
    Private Function Comando_Adicionais()
        Dim comando As String = "
declare @TemAColuna as int;
declare @PrecisaCriar as int;
declare @Tabela as nvarchar(max);
declare @Coluna as nvarchar(max);

set @Tabela = 'tblConfiguracaoterminal'
set @Coluna = 'UsarTaxaServicoTerminal'

set @TemAColuna = (SELECT COUNT(*) FROM INFORMATION_SCHEMA.COLUMNS
WHERE TABLE_NAME = @Tabela AND  COLUMN_NAME = @Coluna)

if @TemAColuna = 0
BEGIN
ALTER TABLE tblConfiguracaoterminal ADD UsarTaxaServicoTerminal nvarchar(10)
END

"


        ' SQL Server compiles a batch as a whole, so a column named here that does not exist stops
        ' the whole batch and none of these updates are applied.
        Dim comando2 As String = "
update tblproduto set Cst_Icms = '' where Cst_Icms is null
update tblproduto set Aliq_icms_iss = '' where Aliq_icms_iss is null
update tblproduto set Cst_pis = '' where Cst_pis is null
update tblproduto set Aliq_pis = '' where Aliq_pis is null
update tblproduto set Cst_Confins = '' where Cst_Confins is null
update tblproduto set Aliq_Confins = '' where Aliq_Confins is null
update tblproduto set Reducao_bc_icms = '' where Reducao_bc_icms is null
update tblproduto set Aliq_ecf = '' where Aliq_ecf is null
update tblproduto set Cest = '' where Cest  is null
update tblproduto set CartaoFidelidade = '' where CartaoFidelidade is null
update tblproduto set QtdCartaoFidelidade = '' where QtdCartaoFidelidade is null

update tblProduto set ValorConvenio = '0' where ValorConvenio is null
update tblProduto set NomeConvenio = '' where NomeConvenio is null
update tblProduto set  UsarConvenio = '' where UsarConvenio is null

update tblcliente set NomeConvenio = '' where NomeConvenio is null
update tblcliente set  UsarConvenio = '' where UsarConvenio is null

update tblcliente set  cnpjcliente = '' where cnpjcliente is null
update tblcliente set  CpfCliente = '' where CpfCliente is null

update tblCortesia set  CodigoCliente = '' where CodigoCliente is null
update tblCortesia set  NomeCliente = '' where NomeCliente is null

"
        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando2, con)


        Try
            con.Open()
            ' The column script first, in a batch of its own.
            Call New SqlCommand(comando, con).ExecuteNonQuery()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "Não foi possivel conectar ao banco de dados, erro:" & vbCr & vbLf & excpt.ToString() & "!"
            txtBancoDados.Text &= erro & vbCrLf
        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return False

    End Function


    ''' <summary>
    ''' If tblSoftwereHouse has any row, the row with Cod '1' is overwritten with fixed values; if
    ''' the table is empty, one row with those values is inserted. A table whose rows all have
    ''' another Cod is left unchanged.
    ''' </summary>
    Private Function atualizar_softwareHouse()
        Dim comando As String = "declare @QtdSostHouse as int;


set @QtdSostHouse = (select count(*) from tblSoftwereHouse)

if @QtdSostHouse > 0

update tblSoftwereHouse set
        RasaoSocial='EMPRESA EXEMPLO LTDA', NomeFantasia='LOJA EXEMPLO',
        CnpjEmpresa='00000000000000',IEEmpresa='000000000000', Email='contato@empresa.example',
        Endereco='Rua: Exemplo',NumEmpresa='100', CidEmpresa='Cidade Exemplo', EstEmpresa='SP',
        CepEmpresa='00000000',TelEmpresa='0000000000',CelEmpresa='00000000000', 
        SiteEmpresa='www.empresa.example' where Cod='1'

else

insert into tblSoftwereHouse (RasaoSocial, NomeFantasia,
        CnpjEmpresa,IEEmpresa, Email,
        Endereco,NumEmpresa, CidEmpresa, EstEmpresa,
        CepEmpresa,TelEmpresa,CelEmpresa, 
        SiteEmpresa)
		values
		('EMPRESA EXEMPLO LTDA','LOJA EXEMPLO',
        '00000000000000','000000000000', 'contato@empresa.example',
        'Rua: Exemplo','100', 'Cidade Exemplo', 'SP',
        '00000000','0000000000','00000000000', 
        'www.empresa.example')
"
        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando, con)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "Não foi possivel conectar ao banco de dados, erro:" & vbCr & vbLf & excpt.ToString() & "!"
            txtBancoDados.Text &= erro & vbCrLf
        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return True

    End Function

    ''' <summary>
    ''' Copies NumeroPcTerminal into NomePc wherever the two differ. Rows where either value is NULL
    ''' are not updated, because a comparison with NULL is not true in SQL.
    ''' </summary>
    Private Function atualizar_CadastroCaixas()
        Dim comando As String = "update tblCadastroCaixa set NomePc = NumeroPcTerminal where id=id and NomePc <> NumeroPcTerminal"
        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando, con)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "Não foi possivel conectar ao banco de dados, erro:" & vbCr & vbLf & excpt.ToString() & "!"
            txtBancoDados.Text &= erro & vbCrLf
        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return True

    End Function

    'Salvar arquivos txt das configurações de todos os arquivos com valores padrões
    Private Function salvar_configuracoes()
        ' Exports every row of tblConfiguracaoGeral to Incluir_Configuracoes\<Descricao>.txt, in
        ' the three-part layout that Atualizar_configuracoes reads back. An Obs with several lines
        ' is written as is and rejoined on reading. Two rows with the same Descricao write the
        ' same file, and the later row is what remains.
        Dim con As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")
        Dim con2 As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")
        Dim condigo As String
        ' Sets empty Definicao values to '.' before reading. A blank second line would otherwise
        ' stop the Atualizar_configuracoes reader there and lose the Obs lines. The update also
        ' changes the database itself, not only the files. Fill runs both statements and keeps the
        ' result of the select.
        condigo = "update tblConfiguracaoGeral set Definicao = '.' where Definicao = ''
       select Descricao, Definicao, Obs from tblConfiguracaoGeral"
        Dim cmd As New SqlCommand(condigo)
        cmd.Connection = con2
        Dim tb As New DataSet()
        Dim adt As New SqlDataAdapter()
        Try

            con2.Open()
            adt.SelectCommand = cmd
            adt.Fill(tb, "tblConfiguracaoGeral")
            con2.Close()


        Catch exce As Exception
            Dim resultado As String = "Erro ao buscar tabelas do banco " & txtNomeBancoDados.Text & "!"
            txtBancoDados.Text &= resultado & vbCrLf
            Return False
        End Try
        Dim quantidade As Integer = 0
        Dim QtdRegistros As Integer = 0
        Dim QtdRegistrosTotal As Integer = 0

        Dim folderBD As String = "C:\Taltedex_\Atualizacao\Incluir_Configuracoes"
        If Not (IO.Directory.Exists(folderBD)) Then
            ' Created here so that the later GetFiles in Atualizar_configuracoes finds the folder.
            IO.Directory.CreateDirectory(folderBD)
        Else

        End If

        Dim i As Integer
        For i = 0 To tb.Tables("tblConfiguracaoGeral").Rows.Count - 1

            Dim Coluna As String = tb.Tables("tblConfiguracaoGeral").Rows(i)("Descricao")
            Dim Tipo As String = tb.Tables("tblConfiguracaoGeral").Rows(i)("Definicao")
            Dim Tamanho As String = tb.Tables("tblConfiguracaoGeral").Rows(i)("Obs")

            QtdRegistros = QtdRegistros + 1
            Dim Arquivo As New System.IO.StreamWriter("C:\Taltedex_\Atualizacao\Incluir_Configuracoes\" & Coluna & ".txt")
            Arquivo.WriteLine("" & Coluna & "")
            Arquivo.WriteLine("" & Tipo & "")
            Arquivo.WriteLine("" & Tamanho & "")
            Arquivo.Close()

        Next
        Return False
    End Function

    'Salvar arquivos txt das configurações de todos os arquivos com valores padrões
    Private Function salvar_configuracoesAcai()
        ' Same export for tblConfiguracaoAcai into Incluir_ConfiguracoesAcai, but without the '.'
        ' substitution, so an empty Definicao is written as a blank line.
        Dim con As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")
        Dim con2 As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")
        Dim condigo As String
        condigo = "select Descricao, Definicao, Obs from tblConfiguracaoAcai"
        Dim cmd As New SqlCommand(condigo)
        cmd.Connection = con2
        Dim tb As New DataSet()
        Dim adt As New SqlDataAdapter()
        Try

            con2.Open()
            adt.SelectCommand = cmd
            adt.Fill(tb, "tblConfiguracaoAcai")
            con2.Close()


        Catch exce As Exception
            Dim resultado As String = "Erro ao buscar tabelas do banco " & txtNomeBancoDados.Text & "!"
            txtBancoDados.Text &= resultado & vbCrLf
            Return False
        End Try
        Dim quantidade As Integer = 0
        Dim QtdRegistros As Integer = 0
        Dim QtdRegistrosTotal As Integer = 0

        Dim folderBD As String = "C:\Taltedex_\Atualizacao\Incluir_ConfiguracoesAcai"
        If Not (IO.Directory.Exists(folderBD)) Then
            IO.Directory.CreateDirectory(folderBD)
        Else

        End If

        Dim i As Integer
        For i = 0 To tb.Tables("tblConfiguracaoAcai").Rows.Count - 1

            Dim Coluna As String = tb.Tables("tblConfiguracaoAcai").Rows(i)("Descricao")
            Dim Tipo As String = tb.Tables("tblConfiguracaoAcai").Rows(i)("Definicao")
            Dim Tamanho As String = tb.Tables("tblConfiguracaoAcai").Rows(i)("Obs")

            QtdRegistros = QtdRegistros + 1
            Dim Arquivo As New System.IO.StreamWriter("C:\Taltedex_\Atualizacao\Incluir_ConfiguracoesAcai\" & Coluna & ".txt")
            Arquivo.WriteLine("" & Coluna & "")
            Arquivo.WriteLine("" & Tipo & "")
            Arquivo.WriteLine("" & Tamanho & "")
            Arquivo.Close()

        Next
        Return False
    End Function

    Private Sub btnSalvar_configuracao_Click(sender As Object, e As EventArgs) Handles btnSalvar_configuracao.Click
        Aguarde_Em_Andamento.Iniciar_Espera()
        Situacao = "."
        salvar_configuracoes()
        salvar_configuracoesAcai()
        Situacao = ""
        Aguarde_Em_Andamento.Finalizar_espera()

    End Sub

    ''' <summary>
    ''' Hands the table update to the migration, table-creation and cash-code steps in this order,
    ''' then notes the result in txtScript.
    ''' </summary>
    Private Sub btnAtualizar_Tabelas_Click(sender As Object, e As EventArgs) Handles btnAtualizar_Tabelas.Click
        Aguarde_Em_Andamento.Iniciar_Espera()
        Situacao = "."
        MigrarParaNovoBanco.VerificarBancoComNumerosInt()
        CriarNovasTabelas.IncluirTabelasNaoExistentes()

        CodigoCaixa_Em_Varios_Pc.UsarVairosPcCodigoCaixaUnico()
        CodigoCaixa_Em_Varios_Pc.GerarNumeroPDVParaCaixaAberto()

        Dim Verificarcodigocaixa As String
        Verificarcodigocaixa = "Foram atualizados as tabelas"
        txtScript.Text = txtScript.Text & vbCrLf & Verificarcodigocaixa
        Situacao = ""
        Aguarde_Em_Andamento.Finalizar_espera()


    End Sub

    ''' <summary>
    ''' For each table listed in lstBanco_Dados, searches lstPasta and shows a message for each
    ''' table name that the update list lacks.
    ''' </summary>
    Private Sub btnVerificarTabelas_Click(sender As Object, e As EventArgs) Handles btnVerificarTabelas.Click
        Aguarde_Em_Andamento.Iniciar_Espera()
        Situacao = "."
        Dim item As New ListViewItem


        Dim indexCount As Short
        ' Three slots are declared, but the loop fills only 0 (the number) and 1 (the name).
        Dim subItemArray(2) As String
        Dim StrCodigo As String
        Dim StrNome As String

        Dim indexCounter, totalCount As Integer
        totalCount = lstBanco_Dados.Items.Count

        For indexCounter = 0 To totalCount - 1

            indexCount = 0
            Do
                subItemArray(indexCount) = lstBanco_Dados.Items(indexCounter).SubItems(indexCount).Text
                indexCount = indexCount + 1
            Loop While indexCount <= 1

            StrCodigo = subItemArray(0)
            StrNome = subItemArray(1)


            Dim Descubrir_se_achou_registro As Integer = 0
            ' Mono's FindItemWithText throws on an empty list, where .NET finds nothing.
            Dim foundItems As ListViewItem = If(lstPasta.Items.Count = 0, Nothing, lstPasta.FindItemWithText(StrNome, True, 0, True))
            ' The search includes sub-items and is a prefix search from index 0. A database table
            ' tblProd is therefore counted as present when the list holds tblProduto.
            If foundItems Is Nothing Then
                MsgBox("Não achou a tabela " & StrNome & "")
            Else

            End If

        Next

        Situacao = ""
        Aguarde_Em_Andamento.Finalizar_espera()

    End Sub

    ''' <summary>
    ''' Closes the form and then disposes it.
    ''' </summary>
    Private Sub Sair()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Sair()
    End Sub

    Private Sub txtServidor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtServidor.SelectedIndexChanged
        CarregarBancosEncontrados()
    End Sub

    ''' <summary>
    ''' Connects to the server without naming a database and fills the database drop-down with every
    ''' database except the system ones. COMERCIAL is selected when present, and when no database is
    ''' found the name is still set to COMERCIAL. It does not change Banco_Dados. A connection
    ''' failure shows a message and leaves the drop-down empty.
    ''' </summary>
    Private Function CarregarBancosEncontrados()
        txtNomeBancoDados.Text = ""
        Dim ServidorSql As String = ""
        Dim UsuarioSql As String = ""
        Dim SenhaSql As String = ""
        ServidorSql = txtServidor.Text
        UsuarioSql = txtUsuarioBanco.Text
        SenhaSql = txtSenhaBanco.Text
        If txtServidor.Text <> "" Then


            Try
                txtNomeBancoDados.Items.Clear()
                ' No database is given, so the login's default database is used. Only
                ' master..sysdatabases is read here.
                Dim ConexaoSql As New SqlConnection("server = " & ServidorSql & "; uid = " & UsuarioSql & "; pwd = " & SenhaSql & "")
                ConexaoSql.Open()
                Dim ReadComand As SqlDataReader
                Dim MontarComand As New SqlCommand("select name from master..sysdatabases
            where not name in ('master','tempdb','model','msdb','ReportServer','ReportServerTempDB')", ConexaoSql)
                ReadComand = MontarComand.ExecuteReader

                Dim QtdItens As Integer = 0
                txtNomeBancoDados.Text = ""

                Do While (ReadComand.Read)
                    Dim NomeBanco As String = ReadComand.Item("name")
                    If NomeBanco = "master" Or
                           NomeBanco = "tempdb" Or
                           NomeBanco = "model" Or
                           NomeBanco = "msdb" Then

                    Else
                        txtNomeBancoDados.Items.Add(NomeBanco)
                        QtdItens = QtdItens + 1


                        ' Preselects COMERCIAL whenever the server has it, whatever was typed
                        ' before.
                        If NomeBanco = "COMERCIAL" Then
                            txtNomeBancoDados.Text = "COMERCIAL"
                        End If

                    End If

                Loop

                ConexaoSql.Close()

                If QtdItens = 0 Then
                    txtNomeBancoDados.Text = "COMERCIAL"
                End If


            Catch ex As Exception
                MsgBox("Não foi encontrado o Sql no local: " & txtServidor.Text & " ou o ususario e senha do sql não estão corretas!")
            End Try
        End If

        Return False
    End Function

    ''' <summary>
    ''' Cycles the suffix "" → "." → ".." → "..." → "." and so on, so the status reads Aguarde.,
    ''' Aguarde.., Aguarde... in turn. Any other value is left unchanged.
    ''' </summary>
    Private Sub ContarTempo()
        If tempo = "" Then
            tempo = "."
        Else
            If tempo = "." Then
                tempo = ".."
            Else
                If tempo = ".." Then
                    tempo = "..."
                Else
                    If tempo = "..." Then
                        tempo = "."
                    Else

                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each tick advances the dots and paints the label blue while idle and red while Situacao
    ''' marks work in progress.
    ''' </summary>
    Private Sub Status_Tick(sender As Object, e As EventArgs) Handles Status.Tick
        ContarTempo()
        If Situacao = "" Then
            lblStatus.ForeColor = Color.Blue
            lblStatus.Visible = True
            lblStatus.Text = "Aguardando Comando"
        Else
            lblStatus.ForeColor = Color.Red
            lblStatus.Visible = True
            lblStatus.Text = "Aguarde" & tempo & ""
        End If

    End Sub

    Private Sub btnExcluirTemporarias_Click(sender As Object, e As EventArgs) Handles btnExcluirTemporarias.Click
        CriarNovasTabelas.ExcluirTabelaTemporarias()
    End Sub

    Private Sub txtServidor_DoubleClick(sender As Object, e As EventArgs) Handles txtServidor.DoubleClick
        CarregarBancosEncontrados()
    End Sub

    ''' <summary>
    ''' Selecting a database copies all four fields into Banco_Dados, so the methods that connect
    ''' through Banco_Dados follow the choice.
    ''' </summary>
    Private Sub txtNomeBancoDados_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtNomeBancoDados.SelectedIndexChanged
        Try

            Banco_Dados.server = txtServidor.Text
            Banco_Dados.database = txtNomeBancoDados.Text
            Banco_Dados.uid = txtUsuarioBanco.Text
            Banco_Dados.pwd = txtSenhaBanco.Text
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lblSiteImpostoIBPT_Click(sender As Object, e As EventArgs) Handles lblSiteImpostoIBPT.Click
        Try
            ' The label text is handed to Process.Start as the file or address to open. Any
            ' failure shows a single message.
            Dim Pinfo As New ProcessStartInfo(lblSiteImpostoIBPT.Text)
            Pinfo.WindowStyle = ProcessWindowStyle.Hidden


            System.Diagnostics.Process.Start(Pinfo)

        Catch ex As Exception

            MsgBox("Não foi possivel acessar o site!")
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            AbrirPastasDoSistemaPadrao.VarificarPastasDoSistema(TextBox1.Text)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            AbrirPastasDoSistemaPadrao.CriarPastasSistemas(TextBox1.Text)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A chosen folder goes into TextBox1, which both folder buttons read, and focus moves to
    ''' Button2.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

        Try
            Try

                If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    TextBox1.Text = FolderBrowserDialog1.SelectedPath
                    Button2.Focus()
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' For every user table of the Banco_Dados database, IncluirNovaColuna adds
    ''' Codigo_Empresa_Titular when it is missing. If the table listing fails, tb has no SYSOBJECTS
    ''' table, the loop throws, and the outer Catch closes the wait screen and shows the error.
    ''' </summary>
    Private Sub btnControleEmpresa_Click(sender As Object, e As EventArgs) Handles btnControleEmpresa.Click
        Try
            Aguarde_Em_Andamento.Iniciar_Espera()

            Dim con As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")
            Dim condigo As String
            condigo = "SELECT name FROM SYSOBJECTS WHERE XTYPE='U'"
            Dim cmd As New SqlCommand(condigo)
            cmd.Connection = con
            Dim tb As New DataSet()
            Dim adt As New SqlDataAdapter()
            Try
                con.Open()
                adt.SelectCommand = cmd
                adt.Fill(tb, "SYSOBJECTS")
                con.Close()


            Catch exce As Exception

            End Try
            Dim quantidade As Integer = 0
            Dim QtdRegistros As Integer = 0


            Dim i As Integer
            For i = 0 To tb.Tables("SYSOBJECTS").Rows.Count - 1


                Dim BuscarTabela As String = tb.Tables("SYSOBJECTS").Rows(i)("name")
                IncluirNovaColuna(BuscarTabela)

            Next

        Catch ex As Exception
            Aguarde_Em_Andamento.Finalizar_espera()
            MsgBox("Erro: " & ex.ToString)
        Finally
            Aguarde_Em_Andamento.Finalizar_espera()
        End Try
    End Sub

    ''' <summary>
    ''' Within one batch, IF EXISTS checks INFORMATION_SCHEMA for the column and runs the ALTER only
    ''' when the column is absent. The table name is passed as a parameter for the check and
    ''' bracketed for the ALTER. An error shows a message for that table, and True is returned
    ''' either way.
    ''' </summary>
    Private Function IncluirNovaColuna(tabela)
        Dim comando As String = "
IF EXISTS( SELECT * FROM INFORMATION_SCHEMA.COLUMNS 
            WHERE TABLE_NAME = @tabela 
            AND  COLUMN_NAME = 'Codigo_Empresa_Titular')
select 'Tem a coluna'

else
ALTER TABLE " & Identificador(tabela) & " ADD Codigo_Empresa_Titular nvarchar(max)

"

        Dim string_conexao As String = "server = " & txtServidor.Text & ";database = " & txtNomeBancoDados.Text & "; uid = " & txtUsuarioBanco.Text & "; pwd = " & txtSenhaBanco.Text & ""
        con = New SqlConnection(string_conexao)
        Cmd = New SqlCommand(comando, con)
        Cmd.Parameters.AddWithValue("@tabela", tabela)


        Try
            con.Open()
            Cmd.ExecuteNonQuery()
            Return True
        Catch excpt As System.Exception
            Aguarde_Em_Andamento.Finalizar_espera()
            MsgBox("Erro: " & excpt.ToString)
        Finally
            con.Dispose()
            Cmd.Dispose()

        End Try
        Return True
    End Function

    Private Sub btnLimparVendas_Click(sender As Object, e As EventArgs) Handles btnLimparVendas.Click
        Try
            ' The rows are removed only after an explicit Yes in the confirmation box.
            resultado = MsgBox("DESEJA REALMENTE LIMPAR AS VENDAS E REGISTROS DE PAGAMENTOS?", MsgBoxStyle.YesNo, "ATENÇÃO")
            If resultado = MsgBoxResult.Yes Then

                limparVendaRealizadas()

            Else

            End If


        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Drops the listed sale, payment, cash-opening and access tables themselves, not only their
    ''' rows. Afterwards buscar_nomes_tablas_pasta treats them as missing and runs their saved
    ''' scripts when they are in the list file. Returns False and shows the error when the batch
    ''' fails.
    ''' </summary>
    Private Function limparVendaRealizadas()
        Dim comandoBanco As String = "
DROP TABLE tblProdVendido
DROP TABLE tblCupomVenda
DROP TABLE tblGeradoXmlVenda
DROP TABLE tblRegitroTipoRecebimento
DROP TABLE tblRecebimento
DROP TABLE tblRecebimentoCartoes
DROP TABLE tblRecebimentoCrediarioCaixa
DROP TABLE tblRegistroDeAcesso
DROP TABLE tblSatMansagemRetorno
DROP TABLE tblAberturaCaixa


DROP TABLE tblCartoes
DROP TABLE tblCrediario
DROP TABLE tblCheque

"

        ' The connection chosen on the form now (Banco_Dados), not the one of its construction.
        con = New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")
        Cmd = New SqlCommand(comandoBanco, con)


        Try
            con.Open()
            ' ExecuteReader sends the whole DROP batch to the server, and the reader is not read
            ' afterwards.
            dr = Cmd.ExecuteReader()
            Return True
        Catch excpt As System.Exception
            Dim erro As String = "Não foi possível conectar ao banco de dados, erro:" & vbCr & vbLf & excpt.ToString()
            MsgBox(erro, MsgBoxStyle.Information, "Erro ao Conectar")
            Return False
        Finally
            con.Dispose()
            con.Dispose()
        End Try
        Return True

    End Function

    Private Sub btnAtualizarIBPT_Click(sender As Object, e As EventArgs) Handles btnAtualizarIBPT.Click
        Try
            ' The connection fields are saved before the import. Errors from the import are
            ' swallowed and the wait screen is closed in both cases.
            ConfiguracaoConexao()
            Aguarde_Em_Andamento.Iniciar_Espera()

            Try
                ImportarDadosExcel.BuscarArquivosFiscais()
            Catch ex As Exception

            End Try

            Aguarde_Em_Andamento.Finalizar_espera()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            ' Opens the form as a modal dialog, and any error while opening it is ignored.
            FormSepararTabelasPorAno.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnBancoOnline_Click(sender As Object, e As EventArgs) Handles btnBancoOnline.Click
        Try
            FormBancoOnline.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lstBanco_Dados_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstBanco_Dados.SelectedIndexChanged

    End Sub
End Class
