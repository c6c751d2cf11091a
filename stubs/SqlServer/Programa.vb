' Stand-in for SQL Server: listens for TDS clients on 127.0.0.1 and keeps every database as one
' SQLite file in the data folder. Options: --porta (1433), --dados (folder), --login (sa),
' --senha (the password the program's start form fills in).
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Programa

    Public Porta As Integer = 1433
    Public PastaDados As String = "dados"
    Public Login As String = "sa"
    Public Senha As String = "<SENHA_DO_BANCO>"

    Sub Main(args As String())
        For i = 0 To args.Length - 2 Step 2
            Select Case args(i)
                Case "--porta" : Porta = Integer.Parse(args(i + 1))
                Case "--dados" : PastaDados = args(i + 1)
                Case "--login" : Login = args(i + 1)
                Case "--senha" : Senha = args(i + 1)
            End Select
        Next
        PastaDados = Path.GetFullPath(PastaDados)
        Directory.CreateDirectory(PastaDados)
        Dim ouvinte As New TcpListener(IPAddress.Loopback, Porta)
        ouvinte.Start()
        Console.WriteLine($"SQL Server stand-in on 127.0.0.1:{Porta}, data in {PastaDados}")
        Do
            Dim cliente = ouvinte.AcceptTcpClient()
            Dim sessao As New Sessao(cliente)
            Dim t As New Thread(AddressOf sessao.Atender) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub
End Module
