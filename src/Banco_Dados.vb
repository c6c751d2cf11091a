''' <summary>
''' Shared server, database, user and password strings read by other modules' connection strings.
''' </summary>
Module Banco_Dados

    Public server As String = ""
    Public database As String = ""
    Public uid As String = ""
    Public pwd As String = ""

End Module
