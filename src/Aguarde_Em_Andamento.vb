Imports System.Threading
Module Aguarde_Em_Andamento
    Dim Esperar As Thread
    Dim Sair_Tela As Thread
    Public Fechar_Form_Aguarde As String
    Public Sub Iniciar_Espera()
        ' Only one wait form at a time; if one is already open, nothing happens.
        If Application.OpenForms().OfType(Of FormAguarde).Count > 0 Then
        Else
            ' Reset here, before the thread starts, so a Finalizar_espera that comes first is kept.
            Fechar_Form_Aguarde = ""
            Esperar = New Thread(AddressOf Abrir_Tela_Espera)
            ' As a background thread it does not keep the process alive on exit.
            Esperar.IsBackground = True
            Esperar.Start()
        End If
    End Sub
    Public Sub Abrir_Tela_Espera()
        ' ShowDialog on this separate thread gives the wait form its own message loop while the
        ' caller keeps working.
        FormAguarde.ShowDialog()
    End Sub
    Public Sub sair_Tela_Aguardando()
        ' Only sets the flag; nothing here closes the form directly.
        Fechar_Form_Aguarde = "Fechar"
    End Sub
    Public Sub Finalizar_espera()
        Sair_Tela = New Thread(AddressOf sair_Tela_Aguardando)
        Sair_Tela.IsBackground = True
        Sair_Tela.Start()
    End Sub
End Module
