' A dialog that writes one setting value to tblConfiguracaoGeral, in the row whose descricao
' matches the label's text. Yes and No place "Sim" or "Nao" in the text box and then save it. OK
' saves whatever the box holds. Each save path closes the form only when AlterarConfiguracao
' returns True, while Exit closes it without saving.
Imports System
Imports System.Data.SqlClient
Imports System.Security

Public Class FormDefinicao

    Dim logado As Boolean
    ''' <summary>
    ''' Built once when the form is created; each save opens a fresh connection from it.
    ''' </summary>
    Dim strCon As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd
    Dim con As New SqlConnection(strCon)
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim resultado As MsgBoxResult
    Dim lvwwCheia As Integer
    Dim strCmdSalvar As String
    Dim strCmdAlterar As String
    Dim nomePc As String = Environment.MachineName
    Dim Contador As Integer = 0

    Private Sub FormDefinicao_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        btnOK.Focus()

    End Sub

    Private Sub btnSim_Click(sender As Object, e As EventArgs) Handles btnSim.Click
        ' The value goes into the text box before the save, so a failed save leaves "Sim" shown.
        txtConfiguracao.Text = "Sim"
        If AlterarConfiguracao() Then Sair()
    End Sub

    Private Sub btnNao_Click(sender As Object, e As EventArgs) Handles btnNao.Click
        txtConfiguracao.Text = "Nao"
        If AlterarConfiguracao() Then Sair()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If AlterarConfiguracao() Then Sair()
    End Sub

    Private Function AlterarConfiguracao() As Boolean

        ' An empty value skips the save and reports success, and the callers close the dialog; a
        ' failed save keeps it open with the user's value.
        If txtConfiguracao.Text <> "" Then

            ' The number of affected rows is not checked, so a descricao that matches no row still
            ' returns True and closes the dialog.
            strCmdAlterar = "UPDATE tblConfiguracaoGeral  SET Definicao = @Definicao WHERE descricao = @Descricao"

            con = New SqlConnection(strCon)
            Cmd = New SqlCommand(strCmdAlterar, con)
            Cmd.Parameters.AddWithValue("@Definicao", txtConfiguracao.Text)
            Cmd.Parameters.AddWithValue("@Descricao", lblConfiguracao.Text)

            Try
                con.Open()
                Cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Não foi possivel conectar ao banco de dados para salvar alteração, erro 01:" & vbCrLf & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")
                ' Returning False stops the caller's Sair call, so the dialog stays open for
                ' another try.
                Return False
            Finally
                con.Dispose()
                con.Dispose()
            End Try

        End If

        Return True

    End Function

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Sair()
    End Sub

    ''' <summary>
    ''' Called after every successful save and by the Exit button.
    ''' </summary>
    Sub Sair()
        Me.Close()
        Me.Dispose()
    End Sub

End Class
