''' <summary>
''' Builds one CREATE TABLE script for each user table of the configured SQL Server database and
''' saves each script as a text file. The table list is read first. Then, for each table, its
''' columns are read in column_id order and turned into definition lines. Each line gets its type
''' text from Criar_coluna and is then passed through ConverterTabelas before the script is closed
''' and handed to SalvarNovaTabelaPasta. Errors are shown in message boxes, and the loop goes on
''' with the next table.
''' </summary>
Module GerarScrpt_Tabelas

    ''' <summary>
    ''' Returns False only when the table list cannot be read or an exception escapes the loop. A
    ''' table or column that fails is reported or skipped, and the function still returns True.
    ''' </summary>
    Function Salvar_Script_Estruturas_Tabelas()
        Try

            Dim SqlCreateTabela As String = ""
            ' Both connections use the same settings. This one serves only the table list, and the
            ' second one is opened and closed around each table's column query.
            Dim ConnCriarTabela As New SqlClient.SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";
   uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")

            Dim ConnAtualizarBanco As New SqlClient.SqlConnection("server = " & My.Settings.Local_Servidor & ";database = " & My.Settings.Nome_Banco & ";
   uid = " & My.Settings.Usuario_Banco & "; pwd = " & My.Settings.Senha_Banco & "")

            ' XTYPE 'U' limits the list to user tables, and only their names are fetched.
            Dim ComandoSqlTemp As New SqlClient.SqlCommand("SELECT name FROM SYSOBJECTS WHERE XTYPE='U'")
            ComandoSqlTemp.Connection = ConnCriarTabela
            Dim dsSqlTemp As New DataSet
            Dim dataSqlTemp As New SqlClient.SqlDataAdapter
            Dim QuantidadeRowsTabela As Integer
            Dim QuantidadeAtual As Integer

            Try
                ConnCriarTabela.Open()
                dataSqlTemp.SelectCommand = ComandoSqlTemp
                dataSqlTemp.Fill(dsSqlTemp, "SYSOBJECTS")
                ConnCriarTabela.Close()

            Catch ex As Exception
                ' A failure here ends the run before any file is written.
                MsgBox("Erro 1: " & ex.ToString)
                Return False
            End Try

            QuantidadeRowsTabela = 0
            QuantidadeAtual = 0

            For i As Integer = 0 To dsSqlTemp.Tables("SYSOBJECTS").Rows.Count - 1
                Try

                    Dim NomeTabela As String = dsSqlTemp.Tables("SYSOBJECTS").Rows(i)("name") 'Nome da tabela'
                    QuantidadeRowsTabela = QuantidadeRowsTabela + 1
                    ' The header is rebuilt for each table. It always uses the dbo prefix,
                    ' whatever schema the table is in.
                    SqlCreateTabela = "CREATE TABLE dbo." & NomeTabela & "("

                    'Pegar todas as informações da tabela atual, quais as colunas e qual o tipo de dados desta coluna
                    Dim ComandoSql As New SqlClient.SqlCommand("SELECT  sys.columns.name AS COLUNA,
            sys.types.name AS TIPO,
            sys.columns.max_length AS TAMANHO,
            sys.columns.is_identity AS IDENTIDADE
            FROM    sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id
            WHERE   sys.tables.NAME = @NomeTabela 
            ORDER BY 
            sys.tables.name, sys.columns.column_id")
                    ComandoSql.Connection = ConnAtualizarBanco
                    ' The table name goes in as a parameter, not as text inside the query.
                    ComandoSql.Parameters.AddWithValue("@NomeTabela", NomeTabela)
                    Dim ds As New DataSet
                    Dim data As New SqlClient.SqlDataAdapter
                    Dim QuantidadeRows As Integer
                    Dim QuantidadeAtual2 As Integer
                    ' If this fill fails, the connection is closed for the next table and this
                    ' table is reported and skipped without a file.
                    Try
                        ConnAtualizarBanco.Open()
                        data.SelectCommand = ComandoSql
                        ' The second argument is only the name given to the DataTable, even though
                        ' it reads like SQL. The four lookups below must repeat it exactly,
                        ' including line breaks and indentation; otherwise Tables returns Nothing,
                        ' reading Rows throws, and the table-level handler reports the table.
                        data.Fill(ds, "sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id")
                        ConnAtualizarBanco.Close()

                    Catch ex As Exception
                        ConnAtualizarBanco.Close()
                        MsgBox("Erro ao buscar as colunas da tabela " & NomeTabela & ": " & ex.Message)
                        Continue For
                    End Try
                    QuantidadeRows = 0
                    QuantidadeAtual2 = 0
                    ' The rows arrive in column_id order, so the script lists the columns in the
                    ' same order as the source table.
                    For x As Integer = 0 To ds.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows.Count - 1
                        ' A column whose read or conversion throws is left out silently. Because
                        ' the header check below still matches, the next good column then becomes
                        ' the first one, without a comma.
                        Try
                            Dim COLUNA As String = ds.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(x)("COLUNA")

                            Dim TIPO As String = ds.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(x)("TIPO")

                            ' TAMANHO is max_length as text, in bytes, with "-1" for max types.
                            Dim TAMANHO As String = ds.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(x)("TAMANHO")

                            ' An identity column of the table gets IDENTITY(1,1) NOT NULL.
                            Dim IDENTIDADE As String = If(ds.Tables("sys.columns 
            INNER JOIN sys.tables ON sys.columns.object_id = sys.tables.object_id
            INNER JOIN sys.types ON sys.columns.user_type_id = sys.types.user_type_id").Rows(x)("IDENTIDADE"), " IDENTITY(1,1) NOT NULL", "")

                            QuantidadeRows = QuantidadeRows + 1
                            ' The header text must match the one built before the loop. Only the
                            ' first column in column_id order matches it, so only that column is
                            ' written without a comma before it.
                            If SqlCreateTabela = "CREATE TABLE dbo." & NomeTabela & "(" Then
                                ' For a table Cliente whose first column Id is an int identity,
                                ' the script becomes the header, a line break, then Id, a space,
                                ' the converted type text, and IDENTITY(1,1) NOT NULL.
                                SqlCreateTabela = SqlCreateTabela & vbCrLf & COLUNA & " " & ConverterTabelas(Criar_coluna(TIPO, TAMANHO)) & IDENTIDADE
                            Else
                                ' Only identity columns get a nullability clause; every other
                                ' column is written with its name and type alone.
                                SqlCreateTabela = SqlCreateTabela & "," & vbCrLf & COLUNA & " " & ConverterTabelas(Criar_coluna(TIPO, TAMANHO)) & IDENTIDADE
                            End If


                        Catch ex As Exception

                        End Try
                    Next

                    ' When a table yields no usable columns, the script is just the header
                    ' followed by a closing parenthesis.
                    SqlCreateTabela = SqlCreateTabela & ")"
                    'AQUI VOU SALVAR NA PASTA O SCRIPT DE CRIAÇÃO DA TABELA
                    SalvarNovaTabelaPasta(NomeTabela, SqlCreateTabela)

                    ds.Clear()

                Catch ex As Exception
                    MsgBox("Erro ao gerar o script de uma tabela: " & ex.Message)
                End Try
            Next


        Catch ex As Exception
            MsgBox("Erro: " & ex.ToString)
            Return False
        End Try


        Return True
    End Function
    Private Sub SalvarNovaTabelaPasta(NomeTabela, ScriptTabela)
        Try
            ' The file is named after the table and overwrites any earlier file with that name. If
            ' the folder is missing, or the file cannot be written, the user is told.
            Dim arquivoNovaTabela As String = "C:\Taltedex_\Atualizacao\Tabelas_a_Criar\" & NomeTabela & ".txt"
            Dim Escritor As System.IO.StreamWriter
            ' The StreamWriter(String) constructor creates the file or overwrites it, writing
            ' UTF-8 by default.
            Escritor = New System.IO.StreamWriter(arquivoNovaTabela)
            Escritor.WriteLine(ScriptTabela)
            Escritor.Close()
        Catch ex As Exception
            MsgBox("Não foi possível salvar o script da tabela " & NomeTabela & ": " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Builds type text from the type name and max_length. Types that are not handled below come
    ''' back as the bare type name.
    ''' </summary>
    Private Function Criar_coluna(tipo_dado, quantidade)

        Dim tamMax As String = ""
        Dim retorno As String = tipo_dado
        Try

            ' tamMax is worked out for every type, but only the nvarchar, varchar, char, nchar,
            ' binary and varbinary branches use it.
            If quantidade = "-1" Then
                tamMax = "(max)"
            Else
                ' max_length is in bytes: for nvarchar and nchar it is halved into a character
                ' count, for example 100 becomes "(50)"; for the one-byte types it is the count. A
                ' value of -1 stands for max.
                tamMax = "(" & If(tipo_dado = "nvarchar" Or tipo_dado = "nchar", quantidade / 2, quantidade) & ")"
            End If

            ' The branches for datetime2, datetime, int, bigint, image and date assign the value
            ' retorno already holds, so these types pass through bare, just like unlisted types
            ' such as bit.
            If tipo_dado = "datetime2" Then
                retorno = tipo_dado
            End If
            If tipo_dado = "datetime" Then
                retorno = tipo_dado
            End If

            If tipo_dado = "int" Then
                retorno = tipo_dado
            End If
            If tipo_dado = "bigint" Then
                retorno = tipo_dado
            End If

            'Para colunas que possuem imagens'
            If tipo_dado = "image" Then
                retorno = tipo_dado
            End If


            ' time always gets precision 7, whatever the source column uses.
            If tipo_dado = "time" Then
                retorno = tipo_dado & "(7)"
            End If
            If tipo_dado = "date" Then
                retorno = tipo_dado
            End If

            ' numeric and decimal always get (18,2), because only max_length is queried, not
            ' precision or scale. The leading space leaves a double space after the column name,
            ' which SQL accepts.
            If tipo_dado = "numeric" Then
                retorno = " " & tipo_dado & " (18,2)"
            End If
            If tipo_dado = "decimal" Then
                retorno = " " & tipo_dado & " (18,2)"
            End If

            ' A max_length of -1 gives " nvarchar (max)", and a value of 100 gives " nvarchar
            ' (50)".
            If tipo_dado = "nvarchar" Then
                retorno = " " & tipo_dado & " " & tamMax & ""

                If retorno = tipo_dado Then
                    retorno = retorno & "(20)"
                End If

            End If
            If tipo_dado = "varchar" Then
                retorno = " " & tipo_dado & " " & tamMax & ""

                If retorno = tipo_dado Then
                    retorno = retorno & "(20)"
                End If
            End If
            ' char with max_length 10 gives " char (10)", and nchar with 20 gives " nchar (10)"
            ' through the halving above.
            If tipo_dado = "char" Or tipo_dado = "nchar" Or tipo_dado = "binary" Or tipo_dado = "varbinary" Then
                retorno = " " & tipo_dado & " " & tamMax & ""
            End If

        Catch ex As Exception

        End Try
        ' If any step above throws, the value returned is whatever retorno held at that point,
        ' which is at least the bare type name.
        Return retorno

    End Function
    Private Function ConverterTabelas(recebe)
        'Corrigir caracteres especiais'
        Dim corrigir As String = Texto_Normal(recebe)
        Try
            Dim verifica As String = recebe
            ' Count here is the LINQ count of the string's characters. For non-empty text
            ' Texto_Normal runs a second time; if that call throws, the message is shown and the
            ' result of the first call is returned.
            If verifica.Count > 0 Then
                corrigir = Texto_Normal(recebe)
            End If

        Catch ex As Exception
            MsgBox("Falha converter coluna " & recebe & ": " & ex.ToString)
        End Try
        Return corrigir
    End Function
End Module
