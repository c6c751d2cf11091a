' Stand-in for SQL Server: the catalog views the program reads (SYSOBJECTS, sys.tables,
' sys.columns, sys.types, sys.databases / master..sysdatabases, INFORMATION_SCHEMA.TABLES and
' COLUMNS), made as SQLite views over sqlite_master, with SQL Server's types and sizes worked out
' from each column's declared type.
Imports Microsoft.Data.Sqlite

Public Module Catalogo

    Private ReadOnly TiposId As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase) From {
        {"image", 34}, {"text", 35}, {"uniqueidentifier", 36}, {"date", 40}, {"time", 41}, {"datetime2", 42},
        {"tinyint", 48}, {"smallint", 52}, {"int", 56}, {"smalldatetime", 58}, {"real", 59}, {"money", 60},
        {"datetime", 61}, {"float", 62}, {"ntext", 99}, {"bit", 104}, {"decimal", 106}, {"numeric", 108},
        {"bigint", 127}, {"varbinary", 165}, {"varchar", 167}, {"binary", 173}, {"char", 175},
        {"nvarchar", 231}, {"nchar", 239}}

    ''' <summary>
    ''' datetime2 always counts 8 bytes here, while SQL Server's max_length for datetime2 is 6, 7 or
    ''' 8 by its scale (datetime2(0) gives 6).
    ''' </summary>
    Private ReadOnly TamanhosFixos As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase) From {
        {"image", 16}, {"text", 16}, {"ntext", 16}, {"uniqueidentifier", 16}, {"date", 3}, {"datetime2", 8},
        {"tinyint", 1}, {"smallint", 2}, {"int", 4}, {"smalldatetime", 4}, {"real", 4}, {"money", 8},
        {"datetime", 8}, {"float", 8}, {"bit", 1}, {"bigint", 8}}

    Private Const FILTRO As String = " WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite!_%' ESCAPE '!' AND m.name NOT LIKE '!_!_%' ESCAPE '!'"
    Private Const TABELAS As String = "main.sqlite_master m" & FILTRO
    Private Const COLUNAS As String = "main.sqlite_master m, pragma_table_info(m.name) p" & FILTRO

    ''' <summary>Base name and arguments of a declared type such as "nvarchar(-1)" or "decimal(18, 2)".</summary>
    Private Function Partes(declarado As String) As (Nome As String, Args As Integer())
        Dim d = If(declarado, "").Trim()
        Dim p = d.IndexOf("("c)
        If p < 0 Then Return (d.ToLowerInvariant(), Array.Empty(Of Integer)())
        Dim args = d.Substring(p + 1).TrimEnd(")"c).Split(","c).Select(Function(a) Integer.Parse(a.Trim())).ToArray()
        Return (d.Substring(0, p).Trim().ToLowerInvariant(), args)
    End Function

    ''' <summary>max_length in bytes, as sys.columns gives it; -1 for (max).</summary>
    Public Function TamanhoBytes(declarado As String) As Integer
        Dim t = Partes(declarado)
        If TamanhosFixos.ContainsKey(t.Nome) Then Return TamanhosFixos(t.Nome)
        Select Case t.Nome
            Case "nvarchar", "nchar" : Return If(t.Args.Length = 0, 2, If(t.Args(0) = -1, -1, t.Args(0) * 2))
            Case "varchar", "char", "varbinary", "binary" : Return If(t.Args.Length = 0, 1, t.Args(0))
            Case "time" : Dim e = If(t.Args.Length = 0, 7, t.Args(0)) : Return If(e <= 2, 3, If(e <= 4, 4, 5))
            Case "decimal", "numeric"
                Dim precisao = If(t.Args.Length = 0, 18, t.Args(0))
                Return If(precisao <= 9, 5, If(precisao <= 19, 9, If(precisao <= 28, 13, 17)))
            ' Any other base name gets 8 here. So xml, which SQL Server reports with max_length
            ' -1, shows 8 in this stub.
            Case Else : Return 8
        End Select
    End Function

    Private Function Caracteres(declarado As String) As Object
        Dim t = Partes(declarado)
        Select Case t.Nome
            Case "nvarchar", "nchar", "varchar", "char", "varbinary", "binary" : Return If(t.Args.Length = 0, 1, t.Args(0))
            Case "text", "image" : Return Integer.MaxValue
            Case "ntext" : Return Integer.MaxValue \ 2
            Case Else : Return DBNull.Value
        End Select
    End Function

    Public Sub CriarMetadados(con As SqliteConnection)
        Executar(con, "CREATE TABLE IF NOT EXISTS __identidade(tabela TEXT COLLATE NOCASE, coluna TEXT, semente NUMERIC, passo NUMERIC, atual NUMERIC)")
    End Sub

    Public Sub Preparar(con As SqliteConnection, banco As String)
        con.CreateFunction("tipo_nome", Function(d As String) Partes(d).Nome)
        con.CreateFunction("tipo_id", Function(d As String) If(TiposId.ContainsKey(Partes(d).Nome), TiposId(Partes(d).Nome), 0))
        con.CreateFunction("tamanho", Function(d As String) TamanhoBytes(d))
        con.CreateFunction("caracteres", Function(d As String) Caracteres(d))
        CriarMetadados(con)
        Dim catalogo = Traducao.Literal(banco)
        Executar(con, "CREATE TEMP TABLE sys_types(user_type_id INTEGER, system_type_id INTEGER, name TEXT COLLATE NOCASE)")
        For Each t In TiposId
            Executar(con, $"INSERT INTO sys_types VALUES ({t.Value}, {t.Value}, '{t.Key}')")
        Next
        Executar(con, "CREATE TEMP TABLE sys_databases(name TEXT COLLATE NOCASE, database_id INTEGER, dbid INTEGER)")
        Executar(con, $"CREATE TEMP VIEW sys_tables AS SELECT m.rowid AS object_id, m.name COLLATE NOCASE AS name, 'U' AS type FROM {TABELAS}")
        ' Only user tables appear, all with xtype 'U', unlike SQL Server's sysobjects, which also
        ' lists views, procedures, constraints and system objects.
        Executar(con, $"CREATE TEMP VIEW sysobjects AS SELECT m.rowid AS id, m.name COLLATE NOCASE AS name, 'U' AS xtype, 'U' AS type FROM {TABELAS}")
        Executar(con, "CREATE TEMP VIEW sys_columns AS SELECT m.rowid AS object_id, p.name COLLATE NOCASE AS name, p.cid + 1 AS column_id, " &
                 "tipo_id(p.type) AS user_type_id, tipo_id(p.type) AS system_type_id, tamanho(p.type) AS max_length, 1 - p.""notnull"" AS is_nullable, " &
                 "EXISTS (SELECT 1 FROM __identidade i WHERE i.tabela = m.name AND i.coluna = p.name COLLATE NOCASE) AS is_identity " &
                 $"FROM {COLUNAS}")
        ' TABLE_SCHEMA is always 'dbo' here and views are never listed, unlike SQL Server, which
        ' gives each table's own schema and lists views with TABLE_TYPE 'VIEW'.
        Executar(con, $"CREATE TEMP VIEW information_schema_tables AS SELECT {catalogo} AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, " &
                 $"m.name COLLATE NOCASE AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM {TABELAS}")
        Executar(con, $"CREATE TEMP VIEW information_schema_columns AS SELECT {catalogo} AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, " &
                 "m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, " &
                 "CASE p.""notnull"" WHEN 1 THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, tipo_nome(p.type) COLLATE NOCASE AS DATA_TYPE, " &
                 $"caracteres(p.type) AS CHARACTER_MAXIMUM_LENGTH FROM {COLUNAS}")
    End Sub

    ''' <summary>Fills sys_databases with the system databases and those of the data folder.</summary>
    Public Sub ListarBancos(con As SqliteConnection, bancos As List(Of String))
        Executar(con, "DELETE FROM sys_databases")
        Dim todos = {"master", "tempdb", "model", "msdb"}.Concat(bancos).ToList()
        For i = 0 To todos.Count - 1
            Executar(con, $"INSERT INTO sys_databases VALUES ({Traducao.Literal(todos(i))}, {i + 1}, {i + 1})")
        Next
    End Sub

    Private Sub Executar(con As SqliteConnection, sql As String)
        Using cmd = con.CreateCommand()
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub
End Module
