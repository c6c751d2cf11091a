Imports System.Reflection
Imports System.Threading

''' <summary>
''' Watches the program's open forms while a test drives it, so that no modal window hangs a run:
''' each message box is read, kept in Mensagens and answered (Respostas, else OK); a dialog of a
''' type given to Ao is handed to that action on its own thread.
''' </summary>
Friend NotInheritable Class Tela
    Implements IDisposable

    Public ReadOnly Mensagens As New List(Of String)
    Public ReadOnly Respostas As New Queue(Of DialogResult)
    Private ReadOnly acoes As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly vistos As New HashSet(Of Form)
    Private ReadOnly vigia As Thread
    Private parar As Boolean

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
        Dim caixa = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic)
        Dim campoTexto = caixa.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Do Until parar
            For Each f In Abertas()
                If Not f.IsHandleCreated OrElse Not f.Visible Then Continue For
                SyncLock vistos
                    If Not vistos.Add(f) Then Continue For
                End SyncLock
                Dim acao As Action(Of Form) = Nothing
                If f.GetType() Is caixa Then
                    SyncLock Mensagens
                        Mensagens.Add(CStr(campoTexto.GetValue(f)))
                    End SyncLock
                    Dim resposta = If(Respostas.Count > 0, Respostas.Dequeue(), DialogResult.OK)
                    f.BeginInvoke(Sub() f.DialogResult = resposta)
                Else
                    SyncLock acoes
                        acoes.TryGetValue(f.GetType(), acao)
                    End SyncLock
                    If acao IsNot Nothing Then
                        ' A form still loading may be showing a message box; it is handed on
                        ' only once that box is answered.
                        f.BeginInvoke(Sub()
                                          If Abertas().Any(Function(x) x.GetType() Is caixa) Then
                                              SyncLock vistos
                                                  vistos.Remove(f)
                                              End SyncLock
                                          Else
                                              acao(f)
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

    ''' <summary>Clicks a button as the user does, whether or not the window is on top.</summary>
    Public Shared Sub Clicar(tela As Control, nome As String)
        Chamar(Controle(Of Control)(tela, nome), "OnClick", EventArgs.Empty)
    End Sub

    Public Shared Function Chamar(alvo As Object, metodo As String, ParamArray argumentos As Object()) As Object
        Return alvo.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(alvo, argumentos)
    End Function

    ''' <summary>Stops watching and closes every form still open, so the next test starts anew.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        parar = True
        vigia.Join()
        For Each f In Abertas()
            ' A form of another thread is handed to that thread without waiting, since the thread
            ' may have stopped handling messages.
            If f.InvokeRequired AndAlso f.IsHandleCreated Then f.BeginInvoke(Sub() f.Dispose()) Else f.Dispose()
        Next
        EsperarAguarde(2)
        ' A wait screen still listed belongs to a thread that ended on an error (Mono's X11 driver
        ' can race between that thread and the form's); it is taken off the list of open forms,
        ' or the program would never open another one.
        Dim lista = DirectCast(GetType(ReadOnlyCollectionBase).GetField("_list", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Application.OpenForms), ArrayList)
        For Each f In Abertas().OfType(Of FormAguarde)()
            lista.Remove(f)
        Next
    End Sub
End Class
