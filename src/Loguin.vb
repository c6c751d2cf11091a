''' <summary>
''' A login form that checks the typed name and password against a fixed list and, on a match, sets
''' FalhasRegistros.Acessar_Configuracao to "ok" and closes itself. The Entrar button and Enter in
''' the password box both go through ValidarUsuario, which asks Logar for the result. A failed check
''' shows a message and clears both boxes. Cancel and Escape close the form, and Enter in the name
''' box moves focus to the password box.
''' </summary>
Public Class Loguin
    Private Sub Loguin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click

        limpar()
        sair()

    End Sub

    ''' <summary>
    ''' The form is closed first and then disposed. Cancel, Escape and a successful login all close
    ''' the form through this method.
    ''' </summary>
    Sub sair()
        MyBase.Close()
        MyBase.Dispose()

    End Sub

    Sub limpar()
        txtNome.Text = ""
        txtSenha.Text = ""
        ' Focus goes back to the name box so the user can retype after a failed attempt or a
        ' cancel.
        txtNome.Focus()
    End Sub

    Private Sub btnEntrar_Click(sender As Object, e As EventArgs) Handles btnEntrar.Click

        ValidarUsuario()
    End Sub
    Private Function ValidarUsuario()

        If Logar() Then

            ' The flag is set before the form closes, so anything that reads it afterwards sees
            ' "ok".
            FalhasRegistros.Acessar_Configuracao = "ok"
            sair()
            Return True
        Else
            MsgBox("Usuario ou Senha esta errado!")
            limpar()
            Return False
        End If

    End Function
    ''' <summary>
    ''' Returns True only when the name is one of six spellings and the password equals Senha.
    ''' </summary>
    Private Function Logar()
        Dim Instante_Atual As Date = Now
        Dim Senha As String = "<SENHA_DE_ACESSO>"

        ' User names match only in these exact casings, so "Belsaria" or "suPorte" is refused. The
        ' password must match exactly.
        If txtNome.Text = "belsaria" And txtSenha.Text = Senha Then
            Return True
        ElseIf txtNome.Text = "BELSARIA" And txtSenha.Text = Senha Then
            Return True
        ElseIf txtNome.Text = "BelsaRia" And txtSenha.Text = Senha Then
            Return True
        ElseIf txtNome.Text = "suporte" And txtSenha.Text = Senha Then
            Return True
        ElseIf txtNome.Text = "Suporte" And txtSenha.Text = Senha Then
            Return True
        ElseIf txtNome.Text = "SUPORTE" And txtSenha.Text = Senha Then
            Return True
        Else
            Return False
        End If


    End Function

    Private Sub Loguin_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then sair()

        If e.KeyCode = Keys.Return Then
            ' Enter is turned into a Tab keystroke, which moves focus to the next control.
            SendKeys.Send("{Tab}")
        End If

    End Sub

    Private Sub Cntralizar_Enter(sender As Object, e As EventArgs) Handles Cntralizar.Enter

    End Sub

    Private Sub txtSenha_TextChanged(sender As Object, e As EventArgs) Handles txtSenha.TextChanged

    End Sub

    Private Sub txtSenha_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSenha.KeyDown

        Try
            If e.KeyCode = Keys.Return Then
                ' A blank password is ignored, so pressing Enter in an empty box does not count as
                ' a failed login.
                If txtSenha.Text <> "" Then ValidarUsuario()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtNome_TextChanged(sender As Object, e As EventArgs) Handles txtNome.TextChanged
    End Sub

    Private Sub txtNome_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNome.KeyDown


        Try
            If e.KeyCode = Keys.Return Then
                ' An empty name keeps focus where it is.
                If txtNome.Text <> "" Then txtSenha.Focus()
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
