' Sums each employee's voucher values from tblvalefuncionario joined to tblfuncionario on the
' module's shared connection, grouped by employee name, then adds the per-employee totals into a
' local total. It returns False on every path; a failed query shows a message box first.
Imports System.Data.SqlClient
Module Atualizar_recebimentos
    Private con As SqlConnection
    Private adpt As SqlDataAdapter
    Private tabela As DataTable
    Private Cmd As SqlCommand
    Private dr As SqlDataReader
    Private incluindo As Boolean
    Private strCmdSalvar As String
    ''' <summary>
    ''' Module fields are built when the module is first used, so they take the Banco_Dados values
    ''' set by then; later changes to those values are not picked up.
    ''' </summary>
    Private strCon As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
    Private conn_Fechamento_caixa As New SqlConnection("server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & "")

    Public Function corrigir_recebimentos()
        Dim cmd_Vale As SqlCommand = New SqlCommand(" select b.NomeFuncionario, sum(a.valor) as TotalVale 
            from tblvalefuncionario a, tblfuncionario b 
            where a.CodigoCaixa in ('') 
            and a.CodigoFuncionario=b.Cod
            group by b.NomeFuncionario")
        cmd_Vale.Connection = conn_Fechamento_caixa
        Dim ds As New DataSet
        Dim dat As New SqlDataAdapter
        Try
            conn_Fechamento_caixa.Open()
            dat.SelectCommand = cmd_Vale
            dat.Fill(ds, "tblvalefuncionario")
        Catch ex As Exception
            MessageBox.Show("Erro. Em buscar vale de funcionario.", "", MessageBoxButtons.OK)
            Return False
        Finally
            ' Closes the connection on the failure path too, after the Return False.
            conn_Fechamento_caixa.Close()
        End Try

        ' With no matching rows the loop is skipped and the total stays 0.
        If ds.Tables("tblvalefuncionario").Rows.Count > 0 Then
            Dim TotalVales As Double = 0
            For i = 0 To ds.Tables("tblvalefuncionario").Rows.Count - 1
                Dim NomeFuncionario As String = ds.Tables("tblvalefuncionario").Rows(i)("NomeFuncionario")
                Dim TotalVale As Double = ds.Tables("tblvalefuncionario").Rows(i)("TotalVale")
                TotalVales = TotalVales + TotalVale
            Next
        End If
        Return False
    End Function
End Module
