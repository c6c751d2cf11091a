' Reads every user table of the SQL Server database named in My.Settings, fetches each table's
' columns with type and byte length, and builds one ALTER TABLE ... ADD statement per non-ID
' column, mapping the type first through Criar_coluna and then through ConverterTabelas. Each
' table's statements go to AdicionarNovasColunasbancoOnline, which runs them one at a time against
' the MySQL database from the online settings. The table list is read once on one connection, and
' the column queries reuse a second connection that is opened and closed per table. Errors are
' appended to FormBancoOnline.txtErro, so that form must be reachable throughout.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Module AtualizarEstruturabancodadosOnline
    Public Function Adicionar_Estruturas_Tabelas()
        Try
            Dim Script As String = ""

            Dim conexao As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";
   uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")

            Dim Conn_Acesso As New SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";
   uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")

            ' XTYPE 'U' limits sysobjects to user tables, and ordering by name makes tables go to
            ' MySQL in alphabetical order.
            Dim cmd As SqlCommand = New SqlCommand("SELECT name FROM SYSOBJECTS WHERE XTYPE='U' 
order by name")
            cmd.Connection = conexao
            Dim ds As New DataSet
            Dim dat As New SqlDataAdapter
            Try
                conexao.Open()
                dat.SelectCommand = cmd
                dat.Fill(ds, "SYSOBJECTS")
                conexao.Close()
            Catch ex As Exception
                conexao.Close()
                ' A failed table list ends the run before any statement is sent to MySQL.
                MsgBox("Erro 1: " & ex.ToString)
                FormBancoOnline.txtErro.Text += vbNewLine & vbNewLine & ex.ToString
                Return False
            End Try

            Dim contador_tabela = 0
            Dim contador_ambiente = 0

            For intC_Tab = 0 To ds.Tables("SYSOBJECTS").Rows.Count - 1 'laço que ira passar por todas as tabelas do ambiente
                Dim NomeDaTabela As String = ds.Tables("SYSOBJECTS").Rows(intC_Tab)("name")
                contador_tabela += 1
                Script = ""
                ' Ordering by column_id keeps the ALTER statements in the table's column order;
                ' max_length is in bytes and is -1 for max types.
                Dim cmd_tabela As SqlCommand = New SqlCommand("SELECT  sys.columns.name AS COLUNA,
            sys.types.name AS TIPO,
            sys.columns.max_length AS TAMANHO
            FROM    sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id
            WHERE   sys.tables.NAME = @NomeTabela 
            ORDER BY 
            sys.tables.name, sys.columns.column_id")
                cmd_tabela.Parameters.AddWithValue("@NomeTabela", NomeDaTabela)

                cmd_tabela.Connection = Conn_Acesso
                Dim Dados_Tabela As New DataSet
                Dim dat_Tabela As New SqlDataAdapter
                Try
                    Conn_Acesso.Open()
                    dat_Tabela.SelectCommand = cmd_tabela
                    ' The long join text is only the DataTable's name, and the reads below must
                    ' use the same text as the key.
                    dat_Tabela.Fill(Dados_Tabela, "sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id")

                    Conn_Acesso.Close()
                Catch ex As Exception
                    ' A failure here leaves the named table absent, so the Rows access below
                    ' throws and the outer Catch ends the whole run, with the connection closed.
                    Conn_Acesso.Close()
                    FormBancoOnline.txtErro.Text += vbNewLine & vbNewLine & ex.ToString
                End Try

                Dim Coluna_lacoTabela = 0
                Dim Coluna_laco_Ambiente = 0

                For c_Tab = 0 To Dados_Tabela.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows.Count - 1
                    Dim Column_name As String = Dados_Tabela.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(c_Tab)("COLUNA")

                    Dim Column_type As String = Dados_Tabela.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(c_Tab)("TIPO")

                    Dim Column_lenght As String = Dados_Tabela.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(c_Tab)("TAMANHO")


                    Coluna_lacoTabela += 1
                    ' ID is skipped in any letter case, so "Id" and "id" are never re-added; every
                    ' other column gets NOT NULL appended.
                    If Column_name.ToUpper <> "ID" Then
                        If Script = "" Then
                            ' Example: column Nome nvarchar with max_length 100 in tblX gives
                            ' "ALTER TABLE tblX ADD Nome " plus ConverterTabelas of " nvarchar
                            ' (50)" plus " NOT NULL".
                            Script = "ALTER TABLE " & NomeDaTabela & " ADD " & Column_name & " " &
                                ConverterTabelas(Criar_coluna(Column_type, Column_lenght)) & " NOT NULL"
                        Else
                            Script = Script & vbNewLine & "ALTER TABLE " & NomeDaTabela & " ADD " & Column_name & " " &
                               ConverterTabelas(Criar_coluna(Column_type, Column_lenght)) & " NOT NULL"
                        End If
                    End If
                Next
                ' Called for every table, including one whose only column is ID, where Script is
                ' still "".
                AdicionarNovasColunasbancoOnline(NomeDaTabela, Script)
                Dados_Tabela.Clear()
            Next
        Catch ex As Exception
            MsgBox("Erro: " & ex.ToString)
            FormBancoOnline.txtErro.Text += vbNewLine & vbNewLine & ex.ToString
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Maps a SQL Server type name and byte length to type text; any name not tested below comes
    ''' back unchanged, e.g. "bit" stays "bit", and on an error the text built so far is returned.
    ''' </summary>
    Private Function Criar_coluna(tipo_dado, quantidade)
        Dim tamanho_coluna As String = ""
        Dim tipo_campo As String = tipo_dado
        Try
            ' quantidade is max_length as text, and "-1" is what sys.columns reports for max
            ' types.
            If quantidade = "-1" Then
                tamanho_coluna = "(max)"
            Else
                ' nvarchar uses 2 bytes per character, so bytes are halved, e.g. 100 becomes
                ' "(50)"; varchar uses one. The length is only used for these two.
                tamanho_coluna = "(" & If(tipo_dado = "nvarchar", quantidade / 2, quantidade) & ")"
            End If

            If tipo_dado = "datetime2" Then tipo_campo = tipo_dado
            If tipo_dado = "datetime" Then tipo_campo = tipo_dado
            If tipo_dado = "int" Then tipo_campo = tipo_dado & "(11)"
            If tipo_dado = "bigint" Then tipo_campo = tipo_dado & "(20)"
            If tipo_dado = "image" Then tipo_campo = tipo_dado
            If tipo_dado = "time" Then tipo_campo = tipo_dado & "(7)"
            If tipo_dado = "date" Then tipo_campo = tipo_dado
            If tipo_dado = "numeric" Then tipo_campo = " " & tipo_dado & " (18,2)"
            If tipo_dado = "decimal" Then tipo_campo = " " & tipo_dado & " (18,2)"
            If tipo_dado = "nvarchar" Then
                tipo_campo = " " & tipo_dado & " " & tamanho_coluna & ""
                If tipo_campo = tipo_dado Then
                    tipo_campo = tipo_campo & "(20)"
                End If
            End If
            If tipo_dado = "varchar" Then tipo_campo = " " & tipo_dado & " " & tamanho_coluna & ""

        Catch ex As Exception
            FormBancoOnline.txtErro.Text += vbNewLine & vbNewLine & ex.ToString
        End Try
        Return tipo_campo
    End Function
    ''' <summary>
    ''' Rewrites the type text into MySQL terms through a fixed chain of Replace calls; each call
    ''' works on the previous one's output, so the order decides the result.
    ''' </summary>
    Private Function ConverterTabelas(recebe) As Object
        Dim retorno As String = Texto_Normal(recebe)
        Try
            Dim lista_retorno As String = recebe
            If lista_retorno.Count > 0 Then
                retorno = Texto_Normal(recebe)


                ' A bare "varchar" gets a default length of 20.
                If retorno = "varchar" Then retorno = "varchar(20)"

                ' Replacing nvarchar before the varchar rules lets both types share them: "
                ' nvarchar (50)" becomes " varchar (50)" and then " varchar(50)".
                retorno = retorno.Replace("nvarchar", "varchar")
                retorno = retorno.Replace("varchar (", "varchar(")
                ' This only matches after the two lines above have set the text to "varchar(max)",
                ' so an nvarchar max column ends as text.
                retorno = retorno.Replace("varchar(max)", "text")
                retorno = retorno.Replace("varchar (max)", "text")
                ' MySQL allows at most 6 fractional-second digits, so time(7) from Criar_coluna is
                ' lowered to time(6).
                retorno = retorno.Replace("time(7)", "time(6)")
                retorno = retorno.Replace("time (7)", "time(6)")
                retorno = retorno.Replace("not", "")
                retorno = retorno.Replace("null", "NOT NULL")
                retorno = retorno.Replace("image", "LONGBLOB")
                retorno = retorno.Replace("xml", " text")
                retorno = retorno.Replace("datetime2", "datetime")
                retorno = retorno.Replace("datetime", "datetime")
                retorno = retorno.Replace("datetime(7)", "datetime(6)")
                ' Example: nvarchar with max_length 1000 gives " nvarchar (500)" in Criar_coluna,
                ' and the chain turns it into " text".
                retorno = retorno.Replace("varchar(500)", "text")
                retorno = retorno.Replace("varchar (500)", "text")
            End If
        Catch ex As Exception
            MsgBox("Falha converter coluna " & recebe & ": " & ex.ToString)
            FormBancoOnline.txtErro.Text += vbNewLine & vbNewLine & ex.ToString
        End Try
        Return retorno
    End Function
    ''' <summary>
    ''' Runs each statement of the script on its own new MySQL connection; a failing statement is
    ''' logged and the loop goes on, so later columns are still tried. It returns False on every
    ''' path.
    ''' </summary>
    Private Function AdicionarNovasColunasbancoOnline(ByVal NomeTabela, ByVal ScriptTabela) 'Roda script que adiciona o campo e já altera os valores do padrão da tabela
        Try
            Dim Scripts_Tabela As String = ScriptTabela

            ' Statements were joined with vbNewLine (CR LF), so every line but the last keeps a
            ' trailing CR, which MySQL reads as whitespace.
            Dim cadalinha() As String = Scripts_Tabela.Split(vbLf)
            Dim contagem As Integer = 0
            For Each linha In cadalinha
                Dim conexao As MySqlConnection
                Dim cmd As MySqlCommand
                Dim dr As MySqlDataReader
                Dim NomeComputador As String
                ' The connection string is rebuilt from the online settings for each statement.
                Dim StrCon As String = "Server= " & My.Settings.Endereco_Servidor_Online & "; User= " & My.Settings.Usuario_Banco_Online & ";
    Password=" & My.Settings.Senha_Banco_Online & "; database=" & My.Settings.Banco_Dados_Online & ""
                NomeComputador = Environment.MachineName
                conexao = New MySqlConnection(StrCon)
                cmd = New MySqlCommand(linha, conexao)
                Try
                    If conexao.State = ConnectionState.Open Then conexao.Dispose()
                    conexao.Open()
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    FormBancoOnline.txtErro.Text += vbNewLine & vbNewLine & ex.ToString
                Finally
                    ' Runs whether execution failed or not, so no connection stays open between
                    ' statements.
                    conexao.Dispose()
                    cmd.Dispose()
                End Try
                ' An empty loop of 300000 iterations runs between statements and does nothing
                ' else.
                Dim Tempo As Integer = 300000
                For i = 1 To Tempo
                Next
                contagem += 1
            Next
        Catch ex As Exception
            FormBancoOnline.txtErro.Text += vbNewLine & vbNewLine & ex.ToString
        End Try
        Return False
    End Function

End Module
