Imports System.Data.SqlClient

Module CodigoCaixa_Em_Varios_Pc

    Dim conII As SqlConnection
    Dim adptII As SqlDataAdapter
    Dim tabelaII As DataTable
    Dim CmdII As SqlCommand
    Dim drII As SqlDataReader
    Dim incluindoII As Boolean
    Dim strCmdSalvarII, verificaoSenhaII As String
    Dim strConII As String = "server = " & My.Settings.Local_Servidor & ";database = " &
    My.Settings.Nome_Banco & "; 
    uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & ""

    Function UsarVairosPcCodigoCaixaUnico()

        Dim Resultado As String = ""

        ' Rerunning adds no second column, because it is added only when missing. It is added in a
        ' batch of its own: SQL Server compiles a whole batch before running it, so one that also
        ' reads CodigoCaixa fails while the column is missing.
        Dim CmdColuna As String = "
declare @QtdColuna as int;

set @QtdColuna = (SELECT COUNT(COLUMN_NAME) AS resultado FROM INFORMATION_SCHEMA.COLUMNS
                   WHERE TABLE_NAME = 'tblAberturaCaixa' AND  COLUMN_NAME = 'CodigoCaixa')

if @QtdColuna = 0
ALTER TABLE tblAberturaCaixa ADD CodigoCaixa nvarchar(max)"

        ' The update sets CodigoCaixa to the first NumCadCaixa of the same NumeroPcTerminal on
        ' every joined row, not only null ones; openings with no registered terminal stay null.
        Dim CmdString As String = "
declare @Resultado as nvarchar(max);

declare @QtdNull as int;
set @QtdNull = (select COUNT(*) from tblAberturaCaixa where CodigoCaixa is null)

if @QtdNull > 0

UPDATE
    Table_A
SET
    Table_A.CodigoCaixa = (select top 1 NumCadCaixa from tblCadastroCaixa where NumeroPcTerminal = Table_A.NumeroPcTerminal)
FROM
    tblAberturaCaixa AS Table_A
    INNER JOIN tblCadastroCaixa AS Table_B
        ON Table_A.NumeroPcTerminal = Table_B.NumeroPcTerminal
        

set @QtdNull = (select COUNT(*) from tblAberturaCaixa where CodigoCaixa is null)
                   
if @QtdNull  = 0
set @Resultado = 'Habilitado Mesmo Codigo para varios pc'
else
set @Resultado = 'Possui Abertura caixa Null'

select @Resultado as 'Resultado'"

        conII = New SqlConnection(strConII)
        CmdII = New SqlCommand(CmdString, conII)

        Try
            conII.Open()
            Call New SqlCommand(CmdColuna, conII).ExecuteNonQuery()
            drII = CmdII.ExecuteReader
            ' The batch returns one row, from its final select.
            If drII.Read Then
                Resultado = drII.Item("Resultado").ToString()
            End If
        Catch ex As Exception
            ' Any connection or SQL error becomes this fixed message, so the log always gets a
            ' line.
            Resultado = "Falha ao Habilitar Codigo PDV para varios caixas!"
        Finally
            conII.Dispose()
        End Try


        Dim txt As String = "Resultado codigo pdv: " & Resultado & ""
        Form1.txtScript.Text = Form1.txtScript.Text & vbNewLine & txt

        ' Always False; the outcome shows only in the log text.
        Return False
    End Function


    Function GerarNumeroPDVParaCaixaAberto()

        Dim Resultado As String = ""

        Dim CmdString As String = "
UPDATE
    Table_A
SET
    Table_A.CodigoCaixa = (select top 1 NumCadCaixa from tblCadastroCaixa where NumeroPcTerminal = Table_A.NumeroPcTerminal)
FROM
    tblAberturaCaixa AS Table_A
    INNER JOIN tblCadastroCaixa AS Table_B
        ON Table_A.NumeroPcTerminal = Table_B.NumeroPcTerminal"

        conII = New SqlConnection(strConII)
        CmdII = New SqlCommand(CmdString, conII)

        Try
            conII.Open()
            drII = CmdII.ExecuteReader

        Catch ex As Exception
            Return False
        Finally
            conII.Dispose()
        End Try


        ' Appended only when the update ran.
        Dim txt As String = "Gerado CodigoCaixa para Caixa ja abertos."
        Form1.txtScript.Text = Form1.txtScript.Text & vbNewLine & txt

        Return False

    End Function

End Module
