Imports System.Threading
Module Aguarde_Em_Andamento
    Dim Sair_Tela As Thread
    Public Fechar_Form_Aguarde As String
    Public Sub Iniciar_Espera()
        ' Only one wait form at a time; if one is already open, nothing happens.
        If Application.OpenForms().OfType(Of FormAguarde).Count > 0 Then
        Else
            ' Reset here, before the form opens, so a Finalizar_espera that comes first is kept.
            Fechar_Form_Aguarde = ""
            Abrir_Tela_Espera()
        End If
    End Sub
    Public Sub Abrir_Tela_Espera()
        ' Shown without a modal loop on the caller's own thread: it disables no other window, is
        ' painted here before the caller's work, and its timer closes it once the caller's thread
        ' handles messages again.
        FormAguarde.Show()
        Application.DoEvents()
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
