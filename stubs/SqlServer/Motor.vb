' Stand-in for SQL Server: runs the T-SQL batches of one connection. ScriptDom parses a batch;
' DECLARE, SET, IF, BEGIN...END and EXEC ('...') run here, and each other statement is handed on
' to SQLite in its dialect (Traducao), on one SQLite file per database.
Imports Microsoft.Data.Sqlite
Imports Microsoft.SqlServer.TransactSql.ScriptDom

''' <summary>What one statement gave back: a result set, a row count or an error.</summary>
Public Class Resultado
    Public Colunas As List(Of String)
    Public Tipos As List(Of String)
    Public Linhas As New List(Of Object())
    Public Afetadas As Long = -1
    Public ErroNumero As Integer
    Public ErroClasse As Byte = 16
    Public ErroMensagem As String
    Public Linha As Integer = 1
End Class

''' <summary>A SQL Server error, with its number and message.</summary>
Public Class ErroSql
    Inherits Exception
    Public ReadOnly Numero As Integer
    Public ReadOnly Classe As Byte
    Public Sub New(numero As Integer, mensagem As String, Optional classe As Byte = 16)
        MyBase.New(mensagem)
        Me.Numero = numero
        Me.Classe = classe
    End Sub
End Class

Public Class Motor
    Implements IDisposable

    Public Const EXTENSAO As String = ".db"
    Private Shared ReadOnly BancosSistema As String() = {"master", "tempdb", "model", "msdb"}
    Private con As SqliteConnection
    Private banco As String
    Private variaveis As Dictionary(Of String, Object)
    Private resultados As List(Of Resultado)

    Public Sub New(nomeBanco As String)
        Usar(nomeBanco)
    End Sub

    ''' <summary>The name of an existing database as it is stored, whatever the case; Nothing when none.</summary>
    Public Shared Function AcharBanco(nome As String) As String
        For Each b In BancosSistema
            If String.Equals(b, nome, StringComparison.OrdinalIgnoreCase) Then Return b
        Next
        Return Bancos().FirstOrDefault(Function(b) String.Equals(b, nome, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Shared Function Bancos() As List(Of String)
        Return Directory.GetFiles(Programa.PastaDados, "*" & EXTENSAO).Select(Function(f) Path.GetFileNameWithoutExtension(f)).OrderBy(Function(n) n).ToList()
    End Function

    Private Shared Function Arquivo(nome As String) As String
        Return Path.Combine(Programa.PastaDados, nome & EXTENSAO)
    End Function

    ''' <summary>
    ''' Opens a database as the current one (master and the other system ones are empty); a reset
    ''' from the client's pool opens it again, so a database made again is seen anew.
    ''' </summary>
    Public Sub Usar(nomeBanco As String, Optional reabrir As Boolean = False)
        If con IsNot Nothing AndAlso banco = nomeBanco AndAlso Not reabrir Then Return
        con?.Dispose()
        banco = nomeBanco
        ' master, tempdb, model and msdb open as empty in-memory SQLite databases, so anything
        ' created in them is lost when the connection changes database, unlike SQL Server, which
        ' keeps it.
        Dim fonte = If(BancosSistema.Contains(nomeBanco), ":memory:", Arquivo(nomeBanco))
        con = New SqliteConnection($"Data Source={fonte};Pooling=False;Default Timeout=30")
        con.Open()
        Catalogo.Preparar(con, nomeBanco)
    End Sub

    Public Function ExecutarLote(sql As String, parametros As Dictionary(Of String, Object)) As List(Of Resultado)
        resultados = New List(Of Resultado)
        variaveis = New Dictionary(Of String, Object)(parametros)
        RodarLote(sql)
        Return resultados
    End Function

    ''' <summary>
    ''' Runs the text of a batch (of several, split by GO). Each is compiled whole before any of it
    ''' runs: a column that an existing table lacks stops it with error 207 (Compilacao).
    ''' </summary>
    Private Sub RodarLote(sql As String)
        Dim erros As IList(Of ParseError) = Nothing
        Dim script = New TSql160Parser(False).Parse(New StringReader(sql), erros)
        If erros.Count > 0 Then
            ' GO is taken as a batch separator here, while SQL Server itself rejects GO and only
            ' client tools split on it. A parse error in any batch stops all of them with error
            ' 102.
            resultados.Add(New Resultado With {.ErroNumero = 102, .ErroClasse = 15, .ErroMensagem = erros(0).Message, .Linha = erros(0).Line})
            Return
        End If
        For Each loteScript In DirectCast(script, TSqlScript).Batches
            Dim invalida = loteScript.Statements.Select(Function(c) Compilacao.ColunaInvalida(c, AddressOf ColunasDe)).FirstOrDefault(Function(c) c IsNot Nothing)
            If invalida IsNot Nothing Then
                resultados.Add(New Resultado With {.ErroNumero = 207, .Linha = invalida.StartLine,
                               .ErroMensagem = $"Invalid column name '{invalida.MultiPartIdentifier.Identifiers.Last().Value}'."})
                Continue For
            End If
            For Each comando In loteScript.Statements
                Executar(comando)
            Next
        Next
    End Sub

    Private Sub Executar(comando As TSqlStatement)
        Try
            ExecutarComando(comando)
        Catch ex As ErroSql
            resultados.Add(New Resultado With {.ErroNumero = ex.Numero, .ErroClasse = ex.Classe, .ErroMensagem = ex.Message, .Linha = comando.StartLine})
        Catch ex As SqliteException
            Dim erro = Traducao.ErroDoSqlite(ex.Message)
            resultados.Add(New Resultado With {.ErroNumero = erro.Numero, .ErroMensagem = erro.Message, .Linha = comando.StartLine})
        End Try
    End Sub

    Private Sub ExecutarComando(comando As TSqlStatement)
        Select Case True
            Case TypeOf comando Is DeclareVariableStatement
                For Each d In DirectCast(comando, DeclareVariableStatement).Declarations
                    variaveis(d.VariableName.Value.ToLowerInvariant()) = If(d.Value Is Nothing, DBNull.Value, Avaliar(d.Value))
                Next
            Case TypeOf comando Is SetVariableStatement
                Dim s = DirectCast(comando, SetVariableStatement)
                variaveis(s.Variable.Name.ToLowerInvariant()) = Avaliar(s.Expression)
            Case TypeOf comando Is IfStatement
                Dim s = DirectCast(comando, IfStatement)
                Dim verdade = Consultar("SELECT CASE WHEN " & Traducao.Traduzir(s.Predicate) & " THEN 1 ELSE 0 END").Linhas(0)(0)
                If CLng(verdade) = 1 Then
                    Executar(s.ThenStatement)
                ElseIf s.ElseStatement IsNot Nothing Then
                    Executar(s.ElseStatement)
                End If
            Case TypeOf comando Is BeginEndBlockStatement
                For Each c In DirectCast(comando, BeginEndBlockStatement).StatementList.Statements
                    Executar(c)
                Next
            Case TypeOf comando Is SelectStatement
                Dim r = Consultar(Traducao.Traduzir(comando))
                Traducao.NomearColunas(DirectCast(comando, SelectStatement), r)
                resultados.Add(r)
            Case TypeOf comando Is UpdateStatement AndAlso DirectCast(comando, UpdateStatement).UpdateSpecification.FromClause IsNot Nothing
                Alterar(Traducao.UpdateComFrom(DirectCast(comando, UpdateStatement).UpdateSpecification))
            Case TypeOf comando Is InsertStatement, TypeOf comando Is UpdateStatement, TypeOf comando Is DeleteStatement
                Alterar(Traducao.Traduzir(comando))
            Case TypeOf comando Is CreateTableStatement
                Definir(Traducao.CriarTabela(DirectCast(comando, CreateTableStatement), AddressOf ExisteTabela))
            Case TypeOf comando Is AlterTableAddTableElementStatement
                Definir(Traducao.AdicionarColunas(DirectCast(comando, AlterTableAddTableElementStatement), AddressOf ExisteTabela))
            Case TypeOf comando Is AlterTableDropTableElementStatement
                Definir(Traducao.ExcluirColunas(DirectCast(comando, AlterTableDropTableElementStatement), AddressOf ExisteTabela, AddressOf ExisteColuna))
            Case TypeOf comando Is DropTableStatement
                For Each objeto In DirectCast(comando, DropTableStatement).Objects
                    Dim nome = objeto.BaseIdentifier.Value
                    If Not ExisteTabela(nome) Then Throw New ErroSql(3701, $"Cannot drop the table '{nome}', because it does not exist or you do not have permission.", 11)
                    Definir({$"DROP TABLE {Traducao.Nome(nome)}", $"DELETE FROM __identidade WHERE tabela = {Traducao.Literal(nome)}"})
                Next
            Case TypeOf comando Is CreateDatabaseStatement
                Dim nome = DirectCast(comando, CreateDatabaseStatement).DatabaseName.Value
                If AcharBanco(nome) IsNot Nothing Then Throw New ErroSql(1801, $"Database '{nome}' already exists. Choose a different database name.")
                Using novo As New SqliteConnection($"Data Source={Arquivo(nome)};Pooling=False")
                    novo.Open()
                    Catalogo.CriarMetadados(novo)
                End Using
                resultados.Add(New Resultado())
            Case TypeOf comando Is DropDatabaseStatement
                For Each b In DirectCast(comando, DropDatabaseStatement).Databases
                    Dim nome = AcharBanco(b.Value)
                    ' A system database also gets 3701 here, where SQL Server answers with error
                    ' 3708, saying it is a system database.
                    If nome Is Nothing OrElse BancosSistema.Contains(nome) Then Throw New ErroSql(3701, $"Cannot drop the database '{b.Value}', because it does not exist or you do not have permission.", 11)
                    File.Delete(Arquivo(nome))
                Next
                resultados.Add(New Resultado())
            Case TypeOf comando Is BackupDatabaseStatement
                FazerBackup(DirectCast(comando, BackupDatabaseStatement))
            Case TypeOf comando Is UseStatement
                Dim nome = DirectCast(comando, UseStatement).DatabaseName.Value
                Dim real = AcharBanco(nome)
                If real Is Nothing Then Throw New ErroSql(911, $"Database '{nome}' does not exist. Make sure that the name is entered correctly.")
                Usar(real)
            Case TypeOf comando Is ExecuteStatement AndAlso TypeOf DirectCast(comando, ExecuteStatement).ExecuteSpecification.ExecutableEntity Is ExecutableStringList
                ' EXEC ('...'): the text is a batch of its own, compiled when it runs, without the
                ' caller's variables.
                Dim textos = DirectCast(DirectCast(comando, ExecuteStatement).ExecuteSpecification.ExecutableEntity, ExecutableStringList).Strings
                Dim doChamador = variaveis
                variaveis = New Dictionary(Of String, Object)
                ' A USE inside the string changes the current database for the rest of the
                ' caller's batch here, whereas SQL Server restores the caller's database when EXEC
                ' returns.
                RodarLote(String.Concat(textos.Select(Function(v) Convert.ToString(Avaliar(v)))))
                variaveis = doChamador
            ' SET options such as NOCOUNT are ignored here, so row counts are still reported after
            ' SET NOCOUNT ON, unlike SQL Server.
            Case TypeOf comando Is PredicateSetStatement
            Case Else
                Throw New ErroSql(40000, $"The SQL Server stand-in does not run {comando.GetType().Name}.")
        End Select
    End Sub

    Private Function Avaliar(expressao As ScalarExpression) As Object
        Dim r = Consultar("SELECT " & Traducao.Traduzir(expressao))
        Return If(r.Linhas.Count = 0, DBNull.Value, r.Linhas(0)(0))
    End Function

    Private Function NovoComando(sql As String) As SqliteCommand
        Dim cmd = con.CreateCommand()
        cmd.CommandText = sql
        Dim semTextos = Text.RegularExpressions.Regex.Replace(sql, "'([^']|'')*'", "''")
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(semTextos, "@[\w@#$]+")
            Dim nome = m.Value.ToLowerInvariant()
            If cmd.Parameters.Contains(nome) Then Continue For
            ' An undeclared variable fails here only when its statement runs, after earlier
            ' statements of the batch have run. SQL Server reports error 137 while compiling the
            ' batch, before any of it runs.
            If Not variaveis.ContainsKey(nome) Then Throw New ErroSql(137, $"Must declare the scalar variable ""{m.Value}"".", 15)
            cmd.Parameters.AddWithValue(nome, Traducao.ValorSqlite(variaveis(nome)))
        Next
        Return cmd
    End Function

    Private Function Consultar(sql As String) As Resultado
        If sql.Contains("sys_databases") Then Catalogo.ListarBancos(con, Bancos())
        Dim r As New Resultado With {.Colunas = New List(Of String), .Tipos = New List(Of String)}
        Using cmd = NovoComando(sql), leitor = cmd.ExecuteReader()
            For c = 0 To leitor.FieldCount - 1
                r.Colunas.Add(leitor.GetName(c))
                r.Tipos.Add(leitor.GetDataTypeName(c))
            Next
            Do While leitor.Read()
                Dim linha(leitor.FieldCount - 1) As Object
                leitor.GetValues(linha)
                r.Linhas.Add(linha)
            Loop
        End Using
        Return r
    End Function

    Private Sub Alterar(sql As String)
        Using cmd = NovoComando(sql)
            resultados.Add(New Resultado With {.Afetadas = cmd.ExecuteNonQuery()})
        End Using
    End Sub

    Private Sub Definir(comandos As IEnumerable(Of String))
        Using transacao = con.BeginTransaction()
            For Each sql In comandos
                Using cmd = NovoComando(sql)
                    cmd.Transaction = transacao
                    cmd.ExecuteNonQuery()
                End Using
            Next
            transacao.Commit()
        End Using
        resultados.Add(New Resultado())
    End Sub

    Private Function ExisteTabela(nome As String) As Boolean
        Using cmd = con.CreateCommand()
            cmd.CommandText = "SELECT COUNT(*) FROM main.sqlite_master WHERE type = 'table' AND name = @n COLLATE NOCASE"
            cmd.Parameters.AddWithValue("@n", nome)
            Return CLng(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ''' <summary>The columns of a user table, or Nothing when there is no such table.</summary>
    Private Function ColunasDe(tabela As String) As List(Of String)
        If Not ExisteTabela(tabela) Then Return Nothing
        Dim colunas As New List(Of String)
        Using cmd = con.CreateCommand()
            cmd.CommandText = "SELECT name FROM pragma_table_info(@t)"
            cmd.Parameters.AddWithValue("@t", tabela)
            Using leitor = cmd.ExecuteReader()
                Do While leitor.Read()
                    colunas.Add(leitor.GetString(0))
                Loop
            End Using
        End Using
        Return colunas
    End Function

    Private Function ExisteColuna(tabela As String, coluna As String) As Boolean
        Using cmd = con.CreateCommand()
            cmd.CommandText = "SELECT COUNT(*) FROM pragma_table_info(@t) WHERE name = @c COLLATE NOCASE"
            cmd.Parameters.AddWithValue("@t", tabela)
            cmd.Parameters.AddWithValue("@c", coluna)
            Return CLng(cmd.ExecuteScalar()) > 0
        End Using
    End Function

    ' BACKUP DATABASE name TO DISK = path: a copy of the database's file, written at the path as
    ' this machine reads it (the path stand-in maps "C:\..."); the folder must exist.
    Private Sub FazerBackup(s As BackupDatabaseStatement)
        Dim valor = Function(v As IdentifierOrValueExpression) As String
                        If v.ValueExpression Is Nothing Then Return v.Value
                        Return Convert.ToString(Avaliar(v.ValueExpression))
                    End Function
        Dim nome = valor(s.DatabaseName)
        ' Only the first device is written, while SQL Server stripes the backup across every
        ' device listed.
        Dim destino = Convert.ToString(Avaliar(s.Devices(0).PhysicalDevice))
        Dim real = AcharBanco(nome)
        ' Backing up master or another system database fails here with 911, though SQL Server can
        ' back them up.
        If real Is Nothing OrElse BancosSistema.Contains(real) Then
            Throw New ErroSql(911, $"Database '{nome}' does not exist. Make sure that the name is entered correctly.")
        End If
        Try
            Using origem As New SqliteConnection($"Data Source={Arquivo(real)};Pooling=False"), cmd = origem.CreateCommand()
                origem.Open()
                cmd.CommandText = "VACUUM INTO @destino"
                cmd.Parameters.AddWithValue("@destino", destino)
                ' VACUUM INTO fails when the target file already exists, and that surfaces as
                ' 3201. SQL Server by default appends a new backup set to an existing file.
                cmd.ExecuteNonQuery()
            End Using
        Catch ex As SqliteException
            Throw New ErroSql(3201, $"Cannot open backup device '{destino}'. Operating system error 3(The system cannot find the path specified.).")
        End Try
        resultados.Add(New Resultado())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        con?.Dispose()
    End Sub
End Class
