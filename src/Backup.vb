' Counts how many of tblGrupoProduto's Impressora and ModeloImpressora columns already exist as
' nvarchar(max), and returns True when fewer than two do. Connection and command are opened and
' disposed within the one call.
Imports System.Data.Sql
Imports System.Data.SqlClient
Module Backup
    Private strCon As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
    Private con As SqlConnection
    Private adpt As SqlDataAdapter
    Private tabela As DataTable
    Private Cmd As SqlCommand = Nothing
    Private dr As SqlDataReader
    '############# Backups #################################################################

    Private Function RestaurarBackup()
        ' AND binds tighter than OR, so the WHERE clause is two separate groups, one per column;
        ' CHARACTER_MAXIMUM_LENGTH is -1 for nvarchar(max).
        Dim strCmdBackup As String = "declare @quantidade as int;
declare @Retorno as nvarchar(max);

set @quantidade = (SELECT count(*) FROM INFORMATION_SCHEMA.COLUMNS 
            WHERE UPPER(TABLE_NAME) = UPPER('tblGrupoProduto') 
            AND  UPPER(COLUMN_NAME) = UPPER('Impressora')
			AND  UPPER(DATA_TYPE) = UPPER('nvarchar')
			AND  UPPER(CHARACTER_MAXIMUM_LENGTH) = UPPER('-1') or
			UPPER(TABLE_NAME) = UPPER('tblGrupoProduto') 
            AND  UPPER(COLUMN_NAME) = UPPER('ModeloImpressora')
			AND  UPPER(DATA_TYPE) = UPPER('nvarchar')
			AND  UPPER(CHARACTER_MAXIMUM_LENGTH) = UPPER('-1'))

set @Retorno = ''

select @quantidade as quantidade, @Retorno as Retorno"
        ' This local copy hides the module-level strCon, but both are built from the same
        ' Banco_Dados values.
        Dim strCon As String = "server = " & Banco_Dados.server & ";database = " & Banco_Dados.database & "; uid = " & Banco_Dados.uid & "; pwd = " & Banco_Dados.pwd & ""
        con = New SqlConnection(strCon)
        Cmd = New SqlCommand(strCmdBackup, con)
        Try
            con.Open()
            dr = Cmd.ExecuteReader()
            If dr.Read Then
                Dim QuantidadeDeCampoMode As Integer = CInt(dr("quantidade").ToString())
                ' Example: only Impressora is nvarchar(max), so the count is 1 and the result is
                ' True; with both columns the count is 2 and the result is False.
                If QuantidadeDeCampoMode < 2 Then
                    Return True 'Se retornar mais de dois então já existem os campos da modificação, do contrário o sistema pede atualização
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            MsgBox("Não foi possível conectar ao banco de dados, erro teste:" & vbNewLine & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")
            Return False
        Finally
            ' Runs after the Return as well, so each exit disposes the connection and the command.
            con.Dispose()
            Cmd.Dispose()
        End Try
        Return False
    End Function
End Module
