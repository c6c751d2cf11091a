' Edits and tests the connection settings for an online database, the main site and an FTP server,
' and runs the creation and update of the online database structure. On Load, each text box is
' filled from its matching My.Settings value, and saving writes the boxes back and persists them
' with My.Settings.Save. Every long action brackets its work with
' Aguarde_Em_Andamento.Iniciar_Espera and Finalizar_espera, so the two calls must stay paired on
' every path, including failures. Structure errors are appended as full exception text to txtErro
' instead of being raised.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Net

Public Class FormBancoOnline

    ''' <summary>
    ''' If any setting read throws, filling stops there and the error is swallowed, so the remaining
    ''' boxes keep their designer values.
    ''' </summary>
    Private Sub FormBancoOnline_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Try
                txtServidorBancoDadosOnline.Text = My.Settings.Endereco_Servidor_Online
                txtBancoDadosOnline.Text = My.Settings.Banco_Dados_Online
                txtUsuarioBancoOnline.Text = My.Settings.Usuario_Banco_Online
                txtSenhaBancoOnline.Text = My.Settings.Senha_Banco_Online
                txtLinkSitePrincipal.Text = My.Settings.LinkSitePrincipal
                txtPastaPrincipalLink.Text = My.Settings.PastaSitePrincipal
                txtServidorFtp.Text = My.Settings.ServidorFtp
                txtPastaServidorFtp.Text = My.Settings.PastaServidorFtp
                txtUsuarioServidorFtp.Text = My.Settings.UsuarioServidorFtp
                txtSenhaServidorFtp.Text = My.Settings.SenhaServidorFtp
            Catch ex As Exception

            End Try

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Button3 only closes the dialog, through Sair.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Sair()
    End Sub

    ''' <summary>
    ''' Closes, so the form that opened this dialog is enabled again, then disposes the form.
    ''' </summary>
    Public Sub Sair()
        MyBase.Close()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' The Finally block ends the wait indicator even if saving fails; a save error is shown.
    ''' </summary>
    Private Sub btnGravar_Click(sender As Object, e As EventArgs) Handles btnGravar.Click
        Try
            Try
                Aguarde_Em_Andamento.Iniciar_Espera()
                ' These assignments change the settings in memory only; the Save call below
                ' persists them, so an exception before it leaves the stored settings unchanged.
                My.Settings.Endereco_Servidor_Online = Me.txtServidorBancoDadosOnline.Text
                My.Settings.Banco_Dados_Online = Me.txtBancoDadosOnline.Text
                My.Settings.Usuario_Banco_Online = Me.txtUsuarioBancoOnline.Text
                My.Settings.Senha_Banco_Online = Me.txtSenhaBancoOnline.Text
                My.Settings.LinkSitePrincipal = Me.txtLinkSitePrincipal.Text
                My.Settings.PastaSitePrincipal = Me.txtPastaPrincipalLink.Text
                My.Settings.ServidorFtp = Me.txtServidorFtp.Text
                My.Settings.PastaServidorFtp = Me.txtPastaServidorFtp.Text
                My.Settings.UsuarioServidorFtp = Me.txtUsuarioServidorFtp.Text
                My.Settings.SenhaServidorFtp = Me.txtSenhaServidorFtp.Text
                My.Settings.Save()
            Catch ex As Exception
                MsgBox("Não foi possível gravar as configurações: " & ex.Message)
            End Try
        Finally
            Aguarde_Em_Andamento.Finalizar_espera()
        End Try

    End Sub


    ''' <summary>
    ''' Checks the URL typed in txtPastaPrincipalLink, with chkWebClient choosing the method. The
    ''' wait indicator is ended before each MessageBox, so it does not stay active while the modal
    ''' box waits for the user. The Catch also ends it when a check throws.
    ''' </summary>
    Private Sub btnTestar_Click(sender As Object, e As EventArgs) Handles btnTestar.Click
        Try
            Aguarde_Em_Andamento.Iniciar_Espera()
            If Me.chkWebClient.Checked = True Then
                If ExisteArquivoRemotoWebCLient(Me.txtPastaPrincipalLink.Text) = True Then
                    Aguarde_Em_Andamento.Finalizar_espera()
                    MessageBox.Show(" O arquivo indicado na URL Existe... (via WebClient) ")
                Else
                    Aguarde_Em_Andamento.Finalizar_espera()
                    MessageBox.Show(" Não Existe o arquivo indicado na URL... (via WebClient) ")
                End If
            Else
                If ExisteArquivoRemotoHttpWebRequest(Me.txtPastaPrincipalLink.Text) = True Then
                    Aguarde_Em_Andamento.Finalizar_espera()
                    MessageBox.Show(" O arquivo indicado na URL Existe... ")
                Else
                    Aguarde_Em_Andamento.Finalizar_espera()
                    MessageBox.Show(" Não Existe o arquivo indicado na URL...")
                End If
            End If
        Catch ex As Exception
            Aguarde_Em_Andamento.Finalizar_espera()

        End Try
    End Sub


    ''' <summary>
    ''' Sends a HEAD request, so only headers are fetched, and returns True only for status 200 OK.
    ''' GetResponse raises a WebException for error statuses such as 404, and this, like an invalid
    ''' URL or a timeout, lands in the Catch and gives False.
    ''' </summary>
    Private Function ExisteArquivoRemotoHttpWebRequest(ByVal url As String) As Boolean
        Dim response As HttpWebResponse = Nothing
        Dim status As Boolean
        Try
            Dim request As HttpWebRequest = TryCast(WebRequest.Create(url), HttpWebRequest)
            request.Method = "HEAD"
            response = TryCast(request.GetResponse(), HttpWebResponse)
            status = (response.StatusCode = HttpStatusCode.OK)
            ' Closed, so its connection goes back for the next test.
            response.Close()
        Catch
            status = False
        End Try
        Return status
    End Function

    ''' <summary>
    ''' Treats the URL as existing as soon as OpenRead returns a stream, which is closed without
    ''' reading the body. Any exception, such as an HTTP error status or an unreachable host, yields
    ''' False. The Using block disposes the WebClient on both paths.
    ''' </summary>
    Private Function ExisteArquivoRemotoWebCLient(ByVal url As String) As Boolean
        Dim existe As Boolean = False
        Using wc As New WebClient()
            Try
                Dim stream = wc.OpenRead(url)
                If stream IsNot Nothing Then
                    existe = True
                    stream.Close()
                Else
                    existe = False
                End If
            Catch
                existe = False
            End Try
        End Using
        Return existe
    End Function


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Try
                ' Cleared first, so txtErro shows only errors from this run.
                txtErro.Text = ""
                Aguarde_Em_Andamento.Iniciar_Espera()
                CriarbancodadosOnline.Salvar_Estruturas_Tabelas()
            Catch ex As Exception
                txtErro.Text = txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
            End Try
        Finally
            Aguarde_Em_Andamento.Finalizar_espera()
        End Try
    End Sub

    Private Sub btnAtualizarEstrutura_Click(sender As Object, e As EventArgs) Handles btnAtualizarEstrutura.Click
        AtualizarEstruturabancoOnline()
    End Sub

    ''' <summary>
    ''' Always returns False, boxed as Object, whatever the outcome, and the button handler ignores
    ''' it. Failures surface only as text appended to txtErro.
    ''' </summary>
    Private Function AtualizarEstruturabancoOnline() As Object
        Try
            Try
                txtErro.Text = ""
                Aguarde_Em_Andamento.Iniciar_Espera()
                AtualizarEstruturabancodadosOnline.Adicionar_Estruturas_Tabelas()
            Catch ex As Exception
                txtErro.Text = txtErro.Text & vbNewLine & vbNewLine & ex.ToString()
            End Try
        Finally
            Aguarde_Em_Andamento.Finalizar_espera()
        End Try
        Return False
    End Function

End Class
