' Windows Forms screen for listing and editing the general system settings held in
' tblConfiguracaoGeral. listaConfiguracao fills lstConfiguracao with the id and description of
' rows whose description matches the given names. Pressing Enter or double-clicking a row calls
' preecherCampoEditar, which reloads that row by id into the edit boxes. btnGravar then writes the
' definition back by description and clears the boxes. The sequence button walks every listed row
' and shows each one in FormDefinicao modally, and all of these steps reuse the form-level con,
' Cmd and dr fields, each assigning a fresh connection first.
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Deployment
Public Class formConfiguracaoSistema
    Private horadispertar As String
    Private mesdispertar As String
    Private HoraAtual As String
    Dim trd As System.Threading.Thread
    Dim trd2 As System.Threading.Thread
    Dim trd3 As System.Threading.Thread
    Dim trd4 As System.Threading.Thread

    Dim logado As Boolean
    ''' <summary>
    ''' Built once when the form instance is created, so later changes to the Banco_Dados values are
    ''' not picked up by this string.
    ''' </summary>
    Dim strCon As String = "server = " & Banco_Dados.server & ";" & _
        "database = " & Banco_Dados.database & "; " & _
        "uid = " & Banco_Dados.uid & "; " & _
        "pwd = " & Banco_Dados.pwd & ""
    Dim con As New SqlConnection(strCon)
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim resultado As MsgBoxResult
    Dim lvwwCheia As Integer
    Dim strCmdSalvar As String
    Dim strCmdAlterar As String
    Dim nomePc As String = System.Environment.MachineName

    Private Sub formConfiguracaoSistema_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Centralizar_Form()
    End Sub
    Sub Centralizar_Form()
        ' Centers Centralizar inside the client width, e.g. Width 800, border width 4 and
        ' Centralizar.Width 400 give (800 - 8 - 400) / 2 = 196.
        Centralizar.Left = (Me.Width - SystemInformation.FrameBorderSize.Width * 2 - Centralizar.Width) / 2

        Centralizar.Visible = True
    End Sub

    ''' <summary>
    ''' Returns False only when the query throws; blank or whitespace-only input just focuses the
    ''' search box and returns True, leaving the list cleared.
    ''' </summary>
    Function listaConfiguracao(Pesquisar)
        lstConfiguracao.Items.Clear()
        If Pesquisar.Trim.Length > 0 Then
            'busca no banco de dados
            Dim con As New SqlConnection("server = " & Banco_Dados.server & ";" & _
                                         "database = " & Banco_Dados.database & "; " & _
                                         "uid = " & Banco_Dados.uid & "; " & _
                                         "pwd = " & Banco_Dados.pwd & "")
            ' Atualizar_configuracoes joins several names as A','B; each name is its own parameter
            ' of the IN list (an exact match), and a single name stays @Pesquisar.
            Dim nomes() As String = Split(Pesquisar, "','")
            ' For "Geral','Email" nomes is {"Geral", "Email"} and this loop makes "@Pesquisar,
            ' @Pesquisar1"; a single name adds nothing.
            Dim parametros As String = "@Pesquisar"
            For n = 1 To nomes.Length - 1
                parametros &= ", @Pesquisar" & n
            Next
            Dim cmd As New SqlCommand("SELECT id, Descricao FROM tblConfiguracaoGeral (NOLOCK) 
            WHERE  Descricao In (" & parametros & ")
            order by id asc")
            ' Parameter names must match the placeholders built above: index 0 binds @Pesquisar
            ' and index n binds @Pesquisar followed by n.
            For n = 0 To nomes.Length - 1
                cmd.Parameters.AddWithValue(If(n = 0, "@Pesquisar", "@Pesquisar" & n), nomes(n))
            Next
            cmd.Connection = con
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Try
                con.Open()
                da.SelectCommand = cmd
                da.Fill(ds, "tblConfiguracaoGeral")
                con.Close()

            Catch ex As Exception
                con.Close()
                MessageBox.Show("Erro", "", MessageBoxButtons.OK)
                ' The list was already cleared at the top, so on failure it stays empty.
                Return False
            End Try
            'processar informaçoes no listview
            Dim x As Integer = 0
            Dim it As New ListViewItem
            ' x tracks the item just added; because the list was cleared first it always equals i.
            ' Column 0 holds id and subitem 1 holds Descricao, the layout that preecherCampoEditar
            ' and btnSeguenciaAutomatica_Click read back.
            For i = 0 To ds.Tables("tblConfiguracaoGeral").Rows.Count - 1
                lstConfiguracao.Items.Add(
                    ds.Tables("tblConfiguracaoGeral").Rows(i).Item("id"))
                lstConfiguracao.Items(x).SubItems.Add(
                ds.Tables("tblConfiguracaoGeral").Rows(i).Item("Descricao"))

                x = x + 1
            Next
            lstConfiguracao.View = View.Details
            lstConfiguracao.Focus()
            ' The search box is cleared only after a successful load.
            txbPesquisar.Clear()
            Return True
        Else
            txbPesquisar.Focus()
            Return True
        End If
    End Function

    Private Sub btnGravar_Click(sender As Object, e As EventArgs) Handles btnGravar.Click

        ' The message and field reset happen only when the update ran without an exception.
        If AlterarConfiguracao() Then
            MsgBox("Configuração alterada com sucesso!")

            reiniciarCampos()
        End If

    End Sub
    Private Function AlterarConfiguracao() As Boolean
        ' With no entry loaded nothing is written, so there is no success to show.
        If txtDescricao.Text = "" Then
            Return False
        Else

            ' The row is matched by description, not id, so every row with that Descricao gets the
            ' new Definicao. The affected-row count is not checked, so zero matches still returns
            ' True.
            strCmdAlterar = "UPDATE tblConfiguracaoGeral  SET Definicao = @Definicao WHERE descricao = @Descricao"
            con = New SqlConnection(strCon)
            Cmd = New SqlCommand(strCmdAlterar, con)
            Cmd.Parameters.AddWithValue("@Definicao", txtDefinicao.Text)
            Cmd.Parameters.AddWithValue("@Descricao", txtDescricao.Text)
            Try
                con.Open()
                Cmd.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("Não foi possivel conectar ao banco de dados para salvar alteração, erro 01:" & vbNewLine & "" & ex.ToString, vbInformation, "Erro ao Conectar")
                Return False
            Finally
                ' Runs on both paths, including after the Return False in the Catch.
                con.Dispose()
                con.Dispose()

            End Try
            Return True
        End If

    End Function
    Function reiniciarCampos()
        txtDefinicao.Text = ""
        txtDescricao.Text = ""
        txtObs.Text = ""
        Return True
    End Function

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        ' Disposing closes the form and releases it rather than hiding it.
        Me.Dispose()
    End Sub
    Private Sub lstConfiguracao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstConfiguracao.SelectedIndexChanged

    End Sub
    Private Sub lstConfiguracao_KeyDown(sender As Object, e As KeyEventArgs) Handles lstConfiguracao.KeyDown
        If e.KeyCode = Keys.Enter Then
            preecherCampoEditar()
        End If
    End Sub
    Private Function preecherCampoEditar() As Boolean
        If lstConfiguracao.SelectedItems.Count > 0 Then
            ' SubItems(0) is the id column filled by listaConfiguracao.
            Dim id As String = lstConfiguracao.SelectedItems.Item(0).SubItems(0).Text
            Dim PesquisarConfiguracao As String = "SELECT * FROM tblConfiguracaoGeral  (NOLOCK) WHERE  id = @id"
            Dim minhacoleção As New AutoCompleteStringCollection
            Dim fullname As String
            'Chama a string de conexão strCon e passa parametros
            'para o banco de dados
            con = New SqlConnection(strCon)
            Cmd = New SqlCommand(PesquisarConfiguracao, con)
            Cmd.Parameters.AddWithValue("@id", id)
            Try
                con.Open()
                dr = Cmd.ExecuteReader
                ' Only the first returned row is read into the edit boxes.
                If dr.Read() Then
                    txtDescricao.Text = dr("Descricao").ToString
                    txtDefinicao.Text = dr("definicao").ToString
                    txtObs.Text = dr("Obs").ToString
                    Return True
                ElseIf Not dr.HasRows Then
                    Dim resposta = MsgBox("Falha ao carregar Configurações Gerais do Sistema... erro 01", vbInformation, "Usuário Não Encontrado")
                    Return False
                End If
            Catch ex As Exception
                MsgBox("Falha ao carregar Configurações Gerais do Sistema... erro 02:" & vbNewLine & ex.ToString, vbInformation, "Erro ao Conectar")
                Return False
            Finally
                con.Dispose()
                con.Dispose()
            End Try

        End If
        ' Also reached when nothing is selected, so True does not mean the fields were filled.
        Return True
    End Function
    Private Sub lstConfiguracao_DoubleClick(sender As Object, e As EventArgs) Handles lstConfiguracao.DoubleClick
        preecherCampoEditar()
    End Sub

    Private Sub txtDescricao_TextChanged(sender As Object, e As EventArgs) Handles txtDescricao.TextChanged

    End Sub
    Private Sub txtDescricao_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtDescricao.KeyPress
        Dim str As String = ""
        If str.IndexOf(e.KeyChar) = -1 Then

            e.Handled = True
        End If
    End Sub

    Private Sub txtObs_TextChanged(sender As Object, e As EventArgs) Handles txtObs.TextChanged

    End Sub

    Private Sub txtObs_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtObs.KeyPress
        Dim str As String = ""
        If str.IndexOf(e.KeyChar) = -1 Then

            e.Handled = True
        End If
    End Sub

    Private Sub btnSeguenciaAutomatica_Click(sender As Object, e As EventArgs) Handles btnSeguenciaAutomatica.Click

        ' With an empty list the button does nothing.
        If lstConfiguracao.Items.Count > 0 Then
            Dim i As Integer, x As Short
            Dim datahj As Date = Today
            Dim horaAgora As Date = TimeString()
            Dim lstView1(1) As String
            Dim id As String, descricao As String
            For i = 0 To lstConfiguracao.Items.Count - 1
                ' Copies column 0 (id) and column 1 (description) of the current row.
                For x = 0 To 1
                    lstView1(x) = lstConfiguracao.Items(i).SubItems(x).Text
                Next

                id = lstView1(0)
                descricao = lstView1(1)

                ' Each row is fetched again by id, so the dialog shows the current database values
                ' rather than only what the list displays.
                Dim PesquisarConfiguracao As String = "SELECT * FROM tblConfiguracaoGeral  (NOLOCK) WHERE  id = @id"
                Dim minhacoleção As New AutoCompleteStringCollection
                Dim fullname As String
                'Chama a string de conexão strCon e passa parametros
                'para o banco de dados
                con = New SqlConnection(strCon)
                Cmd = New SqlCommand(PesquisarConfiguracao, con)
                Cmd.Parameters.AddWithValue("@id", id)
                Try
                    con.Open()

                    dr = Cmd.ExecuteReader
                    If dr.Read() Then
                        ' The same FormDefinicao object is refilled for every row before being
                        ' shown.
                        FormDefinicao.lblConfiguracao.Text = dr("Descricao").ToString
                        FormDefinicao.txtConfiguracao.Text = dr("definicao").ToString
                        FormDefinicao.txtObservacao.Text = dr("Obs").ToString

                        ' ShowDialog blocks until the user closes it, so rows are presented one at
                        ' a time. This row's connection stays open until the dialog closes and
                        ' Finally runs.
                        FormDefinicao.ShowDialog()
                    End If
                Catch ex As Exception
                    ' A failure on one row only shows this message; the loop continues with the
                    ' next row.
                    MsgBox("Falha ao carregar Configurações Gerais do Sistema... erro 02:" & vbNewLine & ex.ToString, vbInformation, "Erro ao Conectar")
                Finally
                    con.Dispose()
                    con.Dispose()
                End Try
            Next

        End If

    End Sub

    Private Sub txbPesquisar_TextChanged(sender As Object, e As EventArgs) Handles txbPesquisar.TextChanged

    End Sub

    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click

    End Sub
End Class
