' Stand-in for SQL Server: one client connection, spoken in TDS 7.4 (MS-TDS): PRELOGIN without
' encryption, LOGIN7, SQL batches, RPC calls of sp_executesql and attention.
Imports System.Net.Sockets

''' <summary>
''' Serves one TDS client on its own thread until the socket closes or a login fails, answering as
''' SQL Server would but with less. PRELOGIN always reports encryption as not supported, where SQL
''' Server can offer TLS. Login is checked only against the single name and password held in
''' Programa. Every RPC is run as sp_executesql: the procedure name is skipped, the first parameter
''' is the statement, the second is ignored and the return status is always 0. Only a few parameter
''' types are read. Result columns are typed from their values (int, bigint, float, nvarchar(max),
''' varbinary(max)), not from the declared column types.
''' </summary>
Public Class Sessao

    Friend Const COLACAO As String = "0904D00034" ' SQL_Latin1_General_CP1_CI_AS
    Private ReadOnly cliente As TcpClient
    Private ReadOnly fluxo As NetworkStream
    Private tamanhoPacote As Integer = 4096
    Private motor As Motor
    Private bancoLogin As String = "master"

    Public Sub New(cliente As TcpClient)
        Me.cliente = cliente
        fluxo = cliente.GetStream()
    End Sub

    Public Sub Atender()
        Try
            Do
                Dim tipo, estado As Byte
                Dim dados = LerMensagem(tipo, estado)
                If dados Is Nothing Then Exit Do
                If (estado And &H8) <> 0 AndAlso motor IsNot Nothing Then motor.Usar(bancoLogin, True)
                Select Case tipo
                    Case &H12 : ResponderPrelogin()
                    Case &H10 : If Not ResponderLogin(dados) Then Exit Do
                    Case &H1 : Executar(LerTextoLote(dados), New Dictionary(Of String, Object), False)
                    Case &H3 : ExecutarRpc(dados)
                    Case &H6
                        Dim s As New Escritor()
                        s.Done(&HFD, &H20, 0, 0)
                        Enviar(s)
                    Case Else
                        Dim s As New Escritor()
                        s.Done(&HFD, 0, 0, 0)
                        Enviar(s)
                End Select
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Finally
            motor?.Dispose()
            cliente.Close()
        End Try
    End Sub

    ' A message is one or more packets; the last one carries status bit 0x01 (EOM).
    Private Function LerMensagem(ByRef tipo As Byte, ByRef estado As Byte) As Byte()
        Dim corpo As New MemoryStream()
        Dim primeiro = True
        Do
            Dim cabecalho(7) As Byte
            If Not LerTudo(cabecalho) Then Return Nothing
            If primeiro Then tipo = cabecalho(0) : estado = cabecalho(1) : primeiro = False
            Dim tamanho = (CInt(cabecalho(2)) << 8) Or cabecalho(3)
            Dim parte(tamanho - 9) As Byte
            If Not LerTudo(parte) Then Return Nothing
            corpo.Write(parte, 0, parte.Length)
            If (cabecalho(1) And 1) <> 0 Then Return corpo.ToArray()
        Loop
    End Function

    Private Function LerTudo(buffer As Byte()) As Boolean
        Dim lidos = 0
        Do While lidos < buffer.Length
            Dim n = fluxo.Read(buffer, lidos, buffer.Length - lidos)
            If n = 0 Then Return False
            lidos += n
        Loop
        Return True
    End Function

    Private Sub Enviar(s As Escritor, Optional tipo As Byte = &H4)
        Dim dados = s.ToArray()
        Dim maximo = tamanhoPacote - 8
        Dim pos = 0
        Dim numero As Byte = 1
        Do
            Dim n = Math.Min(maximo, dados.Length - pos)
            Dim ultimo = pos + n >= dados.Length
            Dim pacote(n + 7) As Byte
            pacote(0) = tipo
            pacote(1) = If(ultimo, CByte(1), CByte(0))
            pacote(2) = CByte((n + 8) >> 8)
            pacote(3) = CByte((n + 8) And &HFF)
            pacote(6) = numero
            Array.Copy(dados, pos, pacote, 8, n)
            fluxo.Write(pacote, 0, pacote.Length)
            pos += n
            numero = CByte((numero + 1) And &HFF)
            If ultimo Then Exit Do
        Loop
    End Sub

    Private Sub ResponderPrelogin()
        ' VERSION, ENCRYPTION (2 = not supported), INSTOPT, THREADID, MARS, terminator.
        Dim opcoes = {(&H0, New Byte() {15, 0, 7, &HD0, 0, 0}), (&H1, New Byte() {2}), (&H2, New Byte() {0}),
                      (&H3, New Byte() {}), (&H4, New Byte() {0})}
        Dim s As New Escritor()
        Dim deslocamento = opcoes.Length * 5 + 1
        For Each o In opcoes
            s.Byte1(CByte(o.Item1))
            s.UInt16BE(deslocamento)
            s.UInt16BE(o.Item2.Length)
            deslocamento += o.Item2.Length
        Next
        s.Byte1(&HFF)
        For Each o In opcoes
            s.Bytes(o.Item2)
        Next
        Enviar(s)
    End Sub

    Private Function ResponderLogin(d As Byte()) As Boolean
        Dim texto = Function(pos As Integer) Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, pos), BitConverter.ToUInt16(d, pos + 2) * 2)
        Dim usuario = texto(40)
        Dim senhaBytes = d.Skip(BitConverter.ToUInt16(d, 44)).Take(BitConverter.ToUInt16(d, 46) * 2).
            Select(Function(b) CByte((((b Xor &HA5) << 4) And &HF0) Or (((b Xor &HA5) >> 4) And &HF))).ToArray()
        Dim senha = Encoding.Unicode.GetString(senhaBytes)
        Dim banco = texto(68)
        If banco = "" Then banco = "master"
        Dim pedido = CInt(BitConverter.ToUInt32(d, 8))
        If pedido >= 512 AndAlso pedido <= 32767 Then tamanhoPacote = pedido
        Dim s As New Escritor()
        If usuario <> Programa.Login OrElse senha <> Programa.Senha Then
            s.Erro(18456, 1, 14, $"Login failed for user '{usuario}'.", 1)
            s.Done(&HFD, 2, 0, 0)
            Enviar(s)
            Return False
        End If
        Dim nomeReal = Motor.AcharBanco(banco)
        If nomeReal Is Nothing Then
            s.Erro(4060, 1, 11, $"Cannot open database ""{banco}"" requested by the login. The login failed.", 1)
            s.Done(&HFD, 2, 0, 0)
            Enviar(s)
            Return False
        End If
        bancoLogin = nomeReal
        motor = New Motor(nomeReal)
        s.EnvChange(1, nomeReal, "master")
        s.Byte1(&HE3)
        s.UInt16(8)
        s.Byte1(7)
        s.Byte1(5)
        s.Bytes(Convert.FromHexString(COLACAO))
        s.Byte1(0)
        s.EnvChange(4, tamanhoPacote.ToString(), "4096")
        Dim nome = Encoding.Unicode.GetBytes("Microsoft SQL Server")
        s.Byte1(&HAD)
        s.UInt16(1 + 4 + 1 + nome.Length + 4)
        s.Byte1(1)
        s.Bytes({&H74, 0, 0, 4})
        s.Byte1(CByte(nome.Length \ 2))
        s.Bytes(nome)
        s.Bytes({15, 0, 7, &HD0})
        s.Done(&HFD, 0, 0, 0)
        Enviar(s)
        Return True
    End Function

    Private Shared Function LerTextoLote(d As Byte()) As String
        Dim cabecalhos = CInt(BitConverter.ToUInt32(d, 0))
        Return Encoding.Unicode.GetString(d, cabecalhos, d.Length - cabecalhos)
    End Function

    Private Sub ExecutarRpc(d As Byte())
        Dim pos = CInt(BitConverter.ToUInt32(d, 0))
        Dim nomeTamanho = BitConverter.ToUInt16(d, pos)
        pos += 2
        If nomeTamanho = &HFFFF Then pos += 2 Else pos += nomeTamanho * 2
        pos += 2
        Dim valores As New List(Of (String, Object))
        Do While pos < d.Length
            Dim nome = Encoding.Unicode.GetString(d, pos + 1, d(pos) * 2)
            pos += 1 + d(pos) * 2 + 1
            valores.Add((nome.ToLowerInvariant(), LerValor(d, pos)))
        Loop
        Dim parametros As New Dictionary(Of String, Object)
        For i = 2 To valores.Count - 1
            parametros(valores(i).Item1) = valores(i).Item2
        Next
        Executar(If(TryCast(valores(0).Item2, String), ""), parametros, True)
    End Sub

    ' Reads TYPE_INFO then the value of one RPC parameter (the types SqlClient sends for
    ' strings, numbers, dates, bytes and NULL).
    Private Shared Function LerValor(d As Byte(), ByRef pos As Integer) As Object
        Dim tipo = d(pos)
        pos += 1
        Select Case tipo
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD
                Dim maximo = BitConverter.ToUInt16(d, pos)
                pos += 2
                If tipo <> &HA5 AndAlso tipo <> &HAD Then pos += 5
                Dim bytes As Byte()
                If maximo = &HFFFF Then
                    bytes = LerPlp(d, pos)
                Else
                    Dim n = BitConverter.ToUInt16(d, pos)
                    pos += 2
                    If n = &HFFFF Then bytes = Nothing Else bytes = d.Skip(pos).Take(n).ToArray() : pos += n
                End If
                If bytes Is Nothing Then Return DBNull.Value
                Select Case tipo
                    Case &HE7, &HEF : Return Encoding.Unicode.GetString(bytes)
                    Case &HA7, &HAF : Return Encoding.Latin1.GetString(bytes)
                    Case Else : Return bytes
                End Select
            Case &H26, &H68, &H6D, &H6F
                pos += 1
                Dim n = d(pos)
                pos += 1
                Dim inicio = pos
                pos += n
                If n = 0 Then Return DBNull.Value
                Select Case tipo
                    Case &H26
                        Select Case n
                            Case 1 : Return CLng(d(inicio))
                            Case 2 : Return CLng(BitConverter.ToInt16(d, inicio))
                            Case 4 : Return CLng(BitConverter.ToInt32(d, inicio))
                            Case Else : Return BitConverter.ToInt64(d, inicio)
                        End Select
                    Case &H68 : Return CLng(d(inicio))
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(d, inicio)), BitConverter.ToDouble(d, inicio))
                    Case Else
                        Dim data = New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d, inicio)).
                            AddMilliseconds(BitConverter.ToUInt32(d, inicio + 4) * 10.0 / 3)
                        Return data.ToString("yyyy-MM-dd HH:mm:ss.fff")
                End Select
            Case &H6A, &H6C
                pos += 2
                Dim escala = d(pos)
                pos += 1
                Dim n = d(pos)
                pos += 1
                Dim inicio = pos
                pos += n
                If n = 0 Then Return DBNull.Value
                Dim valor = New Numerics.BigInteger(d.Skip(inicio + 1).Take(n - 1).Concat({CByte(0)}).ToArray())
                Dim numero = CDbl(valor) / Math.Pow(10, escala)
                Return If(d(inicio) = 1, numero, -numero)
            Case Else
                Throw New NotSupportedException($"parameter type 0x{tipo:X2}")
        End Select
    End Function

    Private Shared Function LerPlp(d As Byte(), ByRef pos As Integer) As Byte()
        Dim total = BitConverter.ToUInt64(d, pos)
        pos += 8
        If total = UInt64.MaxValue Then Return Nothing
        Dim saida As New MemoryStream()
        Do
            Dim n = CInt(BitConverter.ToUInt32(d, pos))
            pos += 4
            If n = 0 Then Exit Do
            saida.Write(d, pos, n)
            pos += n
        Loop
        Return saida.ToArray()
    End Function

    Private Sub Executar(sql As String, parametros As Dictionary(Of String, Object), rpc As Boolean)
        Dim s As New Escritor()
        Dim resultados = motor.ExecutarLote(sql, parametros)
        Dim tokenDone As Byte = If(rpc, CByte(&HFF), CByte(&HFD))
        For i = 0 To resultados.Count - 1
            Dim r = resultados(i)
            Dim mais = If(rpc OrElse i < resultados.Count - 1, &H1, 0)
            If r.ErroNumero <> 0 Then
                s.Erro(r.ErroNumero, 1, r.ErroClasse, r.ErroMensagem, r.Linha)
                s.Done(tokenDone, &H2 Or mais, 0, 0)
            ElseIf r.Colunas IsNot Nothing Then
                s.ResultSet(r)
                s.Done(tokenDone, &H10 Or mais, &HC1, r.Linhas.Count)
            Else
                s.Done(tokenDone, If(r.Afetadas >= 0, &H10, 0) Or mais, 0, Math.Max(r.Afetadas, 0))
            End If
        Next
        If rpc Then
            s.Byte1(&H79)
            s.Bytes(BitConverter.GetBytes(0))
            s.Done(&HFE, 0, 0, 0)
        ElseIf resultados.Count = 0 Then
            s.Done(&HFD, 0, 0, 0)
        End If
        Enviar(s)
    End Sub
End Class

''' <summary>Builds the tokens of a TDS response.</summary>
Public Class Escritor
    Private ReadOnly m As New MemoryStream()

    Public Function ToArray() As Byte()
        Return m.ToArray()
    End Function
    Public Sub Byte1(b As Byte)
        m.WriteByte(b)
    End Sub
    Public Sub Bytes(b As Byte())
        m.Write(b, 0, b.Length)
    End Sub
    Public Sub UInt16(v As Integer)
        Bytes(BitConverter.GetBytes(CUShort(v)))
    End Sub
    Public Sub UInt16BE(v As Integer)
        Byte1(CByte(v >> 8)) : Byte1(CByte(v And &HFF))
    End Sub
    Public Sub BVarchar(t As String)
        Byte1(CByte(t.Length)) : Bytes(Encoding.Unicode.GetBytes(t))
    End Sub

    Public Sub Done(token As Byte, estado As Integer, comando As Integer, linhas As Long)
        Byte1(token) : UInt16(estado) : UInt16(comando) : Bytes(BitConverter.GetBytes(linhas))
    End Sub

    Public Sub EnvChange(tipo As Byte, novo As String, antigo As String)
        Byte1(&HE3)
        UInt16(3 + 2 * (novo.Length + antigo.Length))
        Byte1(tipo) : BVarchar(novo) : BVarchar(antigo)
    End Sub

    Public Sub Erro(numero As Integer, estado As Byte, classe As Byte, mensagem As String, linha As Integer)
        Dim servidor = "localhost"
        Byte1(&HAA)
        UInt16(4 + 1 + 1 + 2 + mensagem.Length * 2 + 1 + servidor.Length * 2 + 1 + 4)
        Bytes(BitConverter.GetBytes(numero))
        Byte1(estado) : Byte1(classe)
        UInt16(mensagem.Length) : Bytes(Encoding.Unicode.GetBytes(mensagem))
        BVarchar(servidor) : BVarchar("")
        Bytes(BitConverter.GetBytes(linha))
    End Sub

    ' COLMETADATA then one ROW token a row. Each column gets the type its values need: int or
    ' bigint for whole numbers, float for other numbers, nvarchar for text (and for mixed
    ' values), varbinary(max) for bytes.
    Public Sub ResultSet(r As Resultado)
        Dim tipos(r.Colunas.Count - 1) As Char
        For c = 0 To r.Colunas.Count - 1
            Dim t = If(r.Tipos(c).Contains("int", StringComparison.OrdinalIgnoreCase), "i"c, "s"c)
            Dim vistos = r.Linhas.Select(Function(l) l(c)).Where(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull).ToList()
            If vistos.Count > 0 Then
                If vistos.Any(Function(v) TypeOf v Is Byte()) Then
                    t = "b"c
                ElseIf vistos.Any(Function(v) TypeOf v Is String) Then
                    t = "s"c
                ElseIf vistos.Any(Function(v) TypeOf v Is Double) Then
                    t = "f"c
                Else
                    t = If(vistos.All(Function(v) CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue), "i"c, "l"c)
                End If
            End If
            tipos(c) = t
        Next
        Byte1(&H81) : UInt16(r.Colunas.Count)
        For c = 0 To r.Colunas.Count - 1
            Bytes(BitConverter.GetBytes(0)) : UInt16(1)
            Select Case tipos(c)
                Case "i"c : Byte1(&H26) : Byte1(4)
                Case "l"c : Byte1(&H26) : Byte1(8)
                Case "f"c : Byte1(&H6D) : Byte1(8)
                Case "b"c : Byte1(&HA5) : UInt16(&HFFFF)
                Case Else : Byte1(&HE7) : UInt16(&HFFFF) : Bytes(Convert.FromHexString(Sessao.COLACAO))
            End Select
            BVarchar(r.Colunas(c))
        Next
        For Each linha In r.Linhas
            Byte1(&HD1)
            For c = 0 To r.Colunas.Count - 1
                Dim v = linha(c)
                Dim nulo = v Is Nothing OrElse TypeOf v Is DBNull
                Select Case tipos(c)
                    Case "i"c : If nulo Then Byte1(0) Else Byte1(4) : Bytes(BitConverter.GetBytes(CInt(v)))
                    Case "l"c : If nulo Then Byte1(0) Else Byte1(8) : Bytes(BitConverter.GetBytes(CLng(v)))
                    Case "f"c : If nulo Then Byte1(0) Else Byte1(8) : Bytes(BitConverter.GetBytes(Convert.ToDouble(v)))
                    Case "b"c : Plp(If(nulo, Nothing, DirectCast(v, Byte())))
                    Case Else : Plp(If(nulo, Nothing, Encoding.Unicode.GetBytes(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture))))
                End Select
            Next
        Next
    End Sub

    Private Sub Plp(b As Byte())
        If b Is Nothing Then Bytes(BitConverter.GetBytes(UInt64.MaxValue)) : Return
        Bytes(BitConverter.GetBytes(CULng(b.Length)))
        If b.Length > 0 Then Bytes(BitConverter.GetBytes(b.Length)) : Bytes(b)
        Bytes(BitConverter.GetBytes(0))
    End Sub
End Class
