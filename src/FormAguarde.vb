''' <summary>
''' A waiting form that, on each tick of the Controle timer, checks the shared flag
''' Aguarde_Em_Andamento.Fechar_Form_Aguarde and closes itself once that flag equals "Fechar". On
''' every tick it also steps lblPontinhos through a dot animation, so other code dismisses the form
''' only by setting that flag.
''' </summary>
Public Class FormAguarde


    Private Sub Controle_Tick(sender As Object, e As EventArgs) Handles Controle.Tick
        contadoroperacao()
    End Sub

    Public Sub sair()
        Close()
        Dispose()
    End Sub



    Public Sub contadoroperacao()


        If Aguarde_Em_Andamento.Fechar_Form_Aguarde = "Fechar" Then

            Me.sair()

        End If


        ' Each tick advances the label one step: "" becomes ".", then "..", then "...", then back
        ' to "". Any other text matches no branch, so the label keeps it and the animation stops.
        If lblPontinhos.Text = "." Then

            lblPontinhos.Text = ".."


        Else

            If lblPontinhos.Text = ".." Then

                lblPontinhos.Text = "..."

            Else

                If lblPontinhos.Text = "..." Then

                    lblPontinhos.Text = ""


                Else

                    If lblPontinhos.Text = "" Then

                        lblPontinhos.Text = "."

                    Else



                    End If

                End If

            End If

        End If


    End Sub

    Private Sub FormAguarde_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub lblAguarde_Click(sender As Object, e As EventArgs) Handles lblAguarde.Click

    End Sub

    Private Sub lblPontinhos_Click(sender As Object, e As EventArgs) Handles lblPontinhos.Click

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub
End Class
