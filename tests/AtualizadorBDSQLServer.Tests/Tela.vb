Imports System.Reflection
Imports System.Threading

''' <summary>
''' Uses the program's open forms as a user does while a test drives it, so that no modal window
''' hangs a run: each message box is read, kept in Mensagens and answered (Respostas, else OK) once
''' it can be answered; a dialog of a type given to Ao is handed to that action on its own thread.
''' A click goes only to what a user could click; anything else fails the test.
''' </summary>
Friend NotInheritable Class Tela
    Implements IDisposable

    Public ReadOnly Mensagens As New List(Of String)
    Public ReadOnly Respostas As New Queue(Of DialogResult)
    Private ReadOnly acoes As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly vistos As New HashSet(Of Form)
    Private ReadOnly falhas As New List(Of String)
    Private ReadOnly vigia As Thread
    Private parar As Boolean
    Private Shared ReadOnly caixa As Type = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic)

    Public Sub New(ParamArray respostas As DialogResult())
        For Each r In respostas
            Me.Respostas.Enqueue(r)
        Next
        vigia = New Thread(AddressOf Vigiar) With {.IsBackground = True}
        vigia.Start()
    End Sub

    Public Sub Ao(Of T As Form)(acao As Action(Of T))
        Ao(GetType(T), Sub(f) acao(DirectCast(f, T)))
    End Sub

    ''' <summary>For a window whose class the program cannot name, such as a common dialog's.</summary>
    Public Sub Ao(tipo As Type, acao As Action(Of Form))
        SyncLock acoes
            acoes(tipo) = acao
        End SyncLock
    End Sub

    Public ReadOnly Property Texto As String
        Get
            SyncLock Mensagens
                Return String.Join(vbLf, Mensagens)
            End SyncLock
        End Get
    End Property

    Private Sub Vigiar()
        Dim campoTexto = caixa.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim desabilitadas As New Dictionary(Of Form, Date)
        Do Until parar
            For Each f In Abertas()
                If Not f.IsHandleCreated OrElse Not f.Visible Then Continue For
                SyncLock vistos
                    If vistos.Contains(f) Then Continue For
                End SyncLock
                Dim acao As Action(Of Form) = Nothing
                If f.GetType() Is caixa Then
                    Dim texto = CStr(campoTexto.GetValue(f))
                    If Not f.Enabled Then
                        ' A box that a user cannot answer fails the test; after a while it is
                        ' answered all the same, so that the run goes on.
                        If Not desabilitadas.ContainsKey(f) Then desabilitadas(f) = Now
                        If Now < desabilitadas(f).AddSeconds(5) Then Continue For
                        SyncLock falhas
                            falhas.Add("A caixa """ & texto & """ está desabilitada: não pode ser respondida.")
                        End SyncLock
                    End If
                    SyncLock vistos
                        vistos.Add(f)
                    End SyncLock
                    SyncLock Mensagens
                        Mensagens.Add(texto)
                    End SyncLock
                    Dim resposta = If(Respostas.Count > 0, Respostas.Dequeue(), DialogResult.OK)
                    f.BeginInvoke(Sub() f.DialogResult = resposta)
                Else
                    SyncLock acoes
                        acoes.TryGetValue(f.GetType(), acao)
                    End SyncLock
                    If acao IsNot Nothing Then
                        SyncLock vistos
                            vistos.Add(f)
                        End SyncLock
                        ' A form still loading may be showing a message box; it is handed on
                        ' only once that box is answered.
                        f.BeginInvoke(Sub()
                                          If Abertas().Any(Function(x) x.GetType() Is caixa) Then
                                              SyncLock vistos
                                                  vistos.Remove(f)
                                              End SyncLock
                                          Else
                                              ' A failing action closes its dialog, so that the
                                              ' test goes on to fail at Dispose.
                                              Try
                                                  acao(f)
                                              Catch ex As Exception
                                                  SyncLock falhas
                                                      falhas.Add(ex.ToString())
                                                  End SyncLock
                                                  f.Close()
                                              End Try
                                          End If
                                      End Sub)
                    End If
                End If
            Next
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>The open forms; the list may change under another thread while it is read.</summary>
    Private Shared Function Abertas() As Form()
        Do
            Try
                Return Application.OpenForms.Cast(Of Form).ToArray()
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Function

    ''' <summary>Lets the calling thread's forms handle their messages for a while.</summary>
    Public Shared Sub Esperar(milissegundos As Integer)
        Dim fim = Now.AddMilliseconds(milissegundos)
        Do While Now < fim
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Waits, at most the given seconds, until no wait screen is open.</summary>
    Public Shared Sub EsperarAguarde(Optional segundos As Integer = 10)
        Dim fim = Now.AddSeconds(segundos)
        Do While Now < fim AndAlso Abertas().OfType(Of FormAguarde).Any()
            Esperar(200)
        Loop
    End Sub

    Public Shared Function Controle(Of T As Control)(tela As Control, nome As String) As T
        Return DirectCast(tela.Controls.Find(nome, True).Single(), T)
    End Function

    ''' <summary>Clicks a control as a user does.</summary>
    Public Shared Sub Clicar(tela As Control, nome As String)
        Usar(Controle(Of Control)(tela, nome), "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Raises a control's event through its On... method, as the user's mouse or keyboard does;
    ''' fails the test when a user could not reach that control now.
    ''' </summary>
    Public Shared Sub Usar(alvo As Control, metodo As String, ParamArray argumentos As Object())
        Dim motivo = Bloqueio(alvo)
        If motivo IsNot Nothing Then Throw New Xunit.Sdk.XunitException(alvo.Name & " não pode ser usado: " & motivo)
        Chamar(alvo, metodo, argumentos)
    End Sub

    ''' <summary>Why a user could not click the control now, or Nothing when one could.</summary>
    Public Shared Function Bloqueio(alvo As Control) As String
        Dim janela = If(TypeOf alvo Is Form, DirectCast(alvo, Form), alvo.FindForm())
        If Not alvo.Visible Then Return "não está visível"
        If Not janela.Enabled Then Return "a janela """ & janela.Text & """ está desabilitada"
        If Not alvo.Enabled Then Return "está desabilitado"
        If janela.GetType() IsNot caixa AndAlso Abertas().Any(Function(f) f.GetType() Is caixa AndAlso f.Visible) Then Return "uma caixa de mensagem está aberta"
        Return Nothing
    End Function

    Public Shared Function Chamar(alvo As Object, metodo As String, ParamArray argumentos As Object()) As Object
        Return alvo.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(alvo, argumentos)
    End Function

    ''' <summary>
    ''' Stops watching and closes every form still open, so the next test starts anew; a message
    ''' box that could not be answered, or an action that failed, fails the test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        parar = True
        vigia.Join()
        For Each f In Abertas()
            f.Dispose()
        Next
        If falhas.Count > 0 Then Throw New Xunit.Sdk.XunitException(String.Join(vbLf, falhas))
    End Sub
End Class
