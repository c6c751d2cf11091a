''' <summary>
''' Exposes a shared public string and a function that always returns True.
''' </summary>
Module FalhasRegistros
    Public Acessar_Configuracao As String
    Function RegistrosdeFalhas(ByVal Falha As Object) As Object

        Dim DataLog As String = Now.ToString("dd/MM/yyyy HH:mm:ss")

        Return True

    End Function

End Module
