Imports System.Net
Imports MySql.Data.MySqlClient

''' <summary>
''' Drives FormBancoOnline, which is opened from Form1's btnBancoOnline button. It works against two
''' databases: a SQL Server COMERCIAL database that Banco rebuilds, and a local MySQL-client
''' database named online. NaTelaOnline runs a test action on the screen, presses Button3 even when
''' that action fails, and then rethrows the failure. GravarConfiguracao fills the connection boxes
''' and presses btnGravar. Online reads the online database back, so the assertions check what was
''' written there. The tests cover three things: settings reappear on a new opening, btnTestar
''' answers per address and per WebClient choice, and Button1 and btnAtualizarEstrutura build the
''' online tables from COMERCIAL's columns.
''' </summary>
Public Class BancoOnlineTests

    ''' <summary>The online settings as the screen's "Gravar" saves them: MariaDB on this machine.</summary>
    Private Shared Sub GravarConfiguracao(form As FormBancoOnline, Optional pastaLink As String = "")
        Tela.Controle(Of TextBox)(form, "txtServidorBancoDadosOnline").Text = "127.0.0.1"
        Tela.Controle(Of TextBox)(form, "txtBancoDadosOnline").Text = "online"
        Tela.Controle(Of TextBox)(form, "txtUsuarioBancoOnline").Text = "online"
        Tela.Controle(Of TextBox)(form, "txtSenhaBancoOnline").Text = "online"
        Tela.Controle(Of TextBox)(form, "txtPastaPrincipalLink").Text = pastaLink
        ' btnGravar is pressed only after every box holds its value, so the whole set is saved
        ' together. pastaLink defaults to empty, so callers that don't test the link field save a
        ' blank one.
        Tela.Clicar(form, "btnGravar")
    End Sub

    Private Shared Function Online(sql As String) As DataTable
        Dim tabela As New DataTable()
        ' Uses the same fixed credentials that GravarConfiguracao types into the screen, so the
        ' assertions see what the screen actually wrote to the server.
        Using con As New MySqlConnection("Server=127.0.0.1; User=online; Password=online; database=online"), da As New MySqlDataAdapter(sql, con)
            da.Fill(tabela)
        End Using
        Return tabela
    End Function

    ''' <summary>Opens the online database screen from the maintenance form and hands it to the action.</summary>
    Private Shared Sub NaTelaOnline(acao As Action(Of FormBancoOnline))
        Using janelas As New Tela()
            Dim erro As Exception = Nothing
            janelas.Ao(Of FormBancoOnline)(Sub(f)
                                                ' A failure inside the action is held instead of
                                                ' thrown, so the Finally still presses Button3 on
                                                ' the form.
                                                Try
                                                    acao(f)
                                                Catch ex As Exception
                                                    erro = ex
                                                Finally
                                                    Tela.Clicar(f, "Button3")
                                                End Try
                                            End Sub)
            Dim form = Programa.Forms.Form1
            form.Show()
            Tela.Clicar(form, "btnBancoOnline")
            ' The held failure is raised only once the btnBancoOnline click has returned, wrapped
            ' with a message that says the screen is where it happened.
            If erro IsNot Nothing Then Throw New Exception("na tela online", erro)
        End Using
    End Sub

    <Fact>
    Public Sub Abre_da_manutencao_e_Gravar_guarda_a_configuracao_online()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Conectar("COMERCIAL")
        ' The first opening saves the settings. The second is a separate opening that only reads
        ' the boxes, so the assertion checks what the screen loads back rather than what was
        ' typed.
        NaTelaOnline(Sub(f) GravarConfiguracao(f, "http://127.0.0.1/arquivo.txt"))
        Dim mostrado As String = Nothing
        NaTelaOnline(Sub(f) mostrado = Tela.Controle(Of TextBox)(f, "txtServidorBancoDadosOnline").Text & "|" & Tela.Controle(Of TextBox)(f, "txtPastaPrincipalLink").Text)
        Assert.Equal("127.0.0.1|http://127.0.0.1/arquivo.txt", mostrado)
        ' Besides showing again on the screen, the database name must have reached the program's
        ' Banco_Dados_Online setting.
        Assert.Equal("online", Atualizador_BD_SQL_Server.My.MySettings.Default.Banco_Dados_Online)
    End Sub

    <Fact>
    Public Sub Testar_diz_se_o_endereco_existe_por_HEAD_e_por_WebClient()
        Banco.Recriar("COMERCIAL", "referencia.sql")
        Banco.Conectar("COMERCIAL")
        ' Port 0 lets the system pick a free port. The listener is stopped at once so HttpListener
        ' can take that same port for its prefix.
        Dim porta = New Sockets.TcpListener(IPAddress.Loopback, 0)
        porta.Start()
        Dim endereco = "http://127.0.0.1:" & CType(porta.LocalEndpoint, IPEndPoint).Port & "/"
        porta.Stop()
        Dim servidor As New HttpListener()
        servidor.Prefixes.Add(endereco)
        servidor.Start()
        ' This background thread answers 200 only for /arquivo.txt and 404 for any other path. It
        ' loops until servidor.Stop makes GetContext throw, and the empty Catch ends the thread
        ' quietly.
        Dim atendente As New Threading.Thread(Sub()
                                                   Try
                                                       Do
                                                           Dim c = servidor.GetContext()
                                                           c.Response.StatusCode = If(c.Request.Url.AbsolutePath = "/arquivo.txt", 200, 404)
                                                           c.Response.Close()
                                                       Loop
                                                   Catch ex As Exception
                                                   End Try
                                               End Sub) With {.IsBackground = True}
        atendente.Start()
        Dim respostas As New List(Of String)
        Try
            ' There are four cases: a present file and a missing one, each first without and then
            ' with chkWebClient. Each case runs in its own Tela, so its messages never mix with
            ' another case's.
            For Each caso In {(endereco & "arquivo.txt", False), (endereco & "falta.txt", False), (endereco & "arquivo.txt", True), (endereco & "falta.txt", True)}
                Using janelas As New Tela()
                    janelas.Ao(Of FormBancoOnline)(Sub(f)
                                                        Tela.Controle(Of TextBox)(f, "txtPastaPrincipalLink").Text = caso.Item1
                                                        Tela.Controle(Of CheckBox)(f, "chkWebClient").Checked = caso.Item2
                                                        ' Pressed again and again, each test still gets its answer.
                                                        For vez = 1 To 3
                                                            Tela.Clicar(f, "btnTestar")
                                                        Next
                                                        Tela.Clicar(f, "Button3")
                                                    End Sub)
                    Dim form = Programa.Forms.Form1
                    form.Show()
                    Tela.Clicar(form, "btnBancoOnline")
                    ' The last three messages are the answers to the three presses. Distinct folds
                    ' them into one when all three match; an answer that changed between presses
                    ' would show as two texts joined by '|' and fail the assertion.
                    respostas.Add(String.Join("|", janelas.Mensagens.Skip(janelas.Mensagens.Count - 3).Select(Function(m) m.Trim()).Distinct()))
                End Using
            Next
        Finally
            ' Stopped in Finally, so the listener and its thread end even when a case throws.
            servidor.Stop()
        End Try
        Assert.Equal({"O arquivo indicado na URL Existe...", "Não Existe o arquivo indicado na URL...",
                      "O arquivo indicado na URL Existe... (via WebClient)", "Não Existe o arquivo indicado na URL... (via WebClient)"}, respostas)
    End Sub

    <Fact>
    Public Sub Cria_a_estrutura_online_e_depois_acrescenta_as_colunas_novas()
        ' No folder list, or opening the maintenance form would add its tables to COMERCIAL.
        Pastas.Limpar()
        ' COMERCIAL holds only these two tables, so their columns alone decide what the online
        ' tables must become.
        Banco.Recriar("COMERCIAL", "CREATE TABLE tblCadastroCaixa(id int IDENTITY(1,1) NOT NULL, NumCadCaixa nvarchar(50), Valor decimal(18, 2), Obs nvarchar(max), Serie varchar(30))
CREATE TABLE tblCortesia(id int IDENTITY(1,1) NOT NULL, NomeCliente nvarchar(100), Data datetime)")
        Banco.Conectar("COMERCIAL")
        For Each t In {"tblCadastroCaixa", "tblCortesia"}
            ' The online tables are dropped first so that Button1 has to create them rather than
            ' find them already there.
            Using con As New MySqlConnection("Server=127.0.0.1; User=online; Password=online; database=online"), cmd As New MySqlCommand("DROP TABLE IF EXISTS " & t, con)
                con.Open()
                cmd.ExecuteNonQuery()
            End Using
        Next
        Dim erros As String = Nothing
        NaTelaOnline(Sub(f)
                         GravarConfiguracao(f)
                         ' Button1 builds the online structure. An empty txtErro afterwards means
                         ' no statement reported an error.
                         Tela.Clicar(f, "Button1")
                         erros = Tela.Controle(Of TextBox)(f, "txtErro").Text
                     End Sub)
        Assert.Equal("", erros.Trim())
        Dim colunas = Function(t As String) Online("SELECT COLUMN_NAME, COLUMN_TYPE, EXTRA FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = 'online' AND TABLE_NAME = '" & t & "' ORDER BY ORDINAL_POSITION").
            Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r.ItemArray).Trim())
        ' Shows the type mapping: nvarchar(50) becomes varchar(50), nvarchar(max) becomes text,
        ' and the IDENTITY id becomes an auto_increment int.
        Assert.Equal({"id int(11) auto_increment", "NumCadCaixa varchar(50)", "Valor decimal(18,2)", "Obs text", "Serie varchar(30)"}, colunas("tblCadastroCaixa"))
        Assert.Equal({"id int(11) auto_increment", "NomeCliente varchar(100)", "Data datetime"}, colunas("tblCortesia"))

        ' These two columns, added in COMERCIAL after the first build, are what
        ' btnAtualizarEstrutura must carry over.
        Banco.Executar("COMERCIAL", "ALTER TABLE tblCortesia ADD Telefone nvarchar(20)
ALTER TABLE tblCortesia ADD Email varchar(60)")
        NaTelaOnline(Sub(f)
                         Tela.Clicar(f, "btnAtualizarEstrutura")
                         erros = Tela.Controle(Of TextBox)(f, "txtErro").Text
                     End Sub)
        ' The new columns follow the original three, in the order they were added, with
        ' nvarchar(20) mapped to varchar(20).
        Assert.Equal({"Telefone varchar(20)", "Email varchar(60)"}, colunas("tblCortesia").Skip(3))
        ' The update still meets the columns that exist already. The server's duplicate-column
        ' error ends up in txtErro, yet the two new columns are added.
        Assert.Contains("Duplicate column name 'NomeCliente'", erros)
    End Sub
End Class
