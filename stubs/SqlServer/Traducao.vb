' Stand-in for SQL Server: turns the T-SQL of one statement into SQLite's dialect, token by
' token ([names], dbo. and database prefixes, catalog names, isnull, TOP, (NOLOCK), N'', object_id),
' and writes the definitions (CREATE TABLE, ALTER TABLE) with SQL Server's types kept as declared.
Imports Microsoft.SqlServer.TransactSql.ScriptDom

''' <summary>
''' Rewrites one T-SQL statement into SQLite text by walking its token stream, and builds table
''' definitions, doing less than SQL Server. Database and dbo prefixes are dropped. object_id gives
''' a table's rowid in sqlite_master and finds only tables. Text columns compare without case
''' through COLLATE NOCASE. IDENTITY is kept by triggers and a __identidade table that refuse any
''' explicit value, as if IDENTITY_INSERT were always OFF. A SQLite error with no mapping becomes
''' error 50000, carrying SQLite's own message.
''' </summary>
Public Module Traducao

    Private ReadOnly TiposTexto As String() = {"char", "varchar", "nchar", "nvarchar", "text", "ntext"}
    Private ReadOnly TiposIdentidade As String() = {"int", "bigint", "smallint", "tinyint", "decimal", "numeric"}

    Public Function Nome(n As String) As String
        Return """" & n.Replace("""", """""") & """"
    End Function

    Public Function Literal(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    Public Function ValorSqlite(v As Object) As Object
        Select Case True
            Case v Is Nothing : Return DBNull.Value
            Case TypeOf v Is Decimal : Return CDbl(v)
            Case TypeOf v Is Boolean : Return If(CBool(v), 1L, 0L)
            Case TypeOf v Is Integer : Return CLng(v)
            Case Else : Return v
        End Select
    End Function

    ''' <summary>The SQL Server error for a SQLite error message.</summary>
    Public Function ErroDoSqlite(mensagem As String) As ErroSql
        Dim m = Text.RegularExpressions.Regex.Match(mensagem, "'(.*)'\.?$", Text.RegularExpressions.RegexOptions.Singleline)
        Dim texto = If(m.Success, m.Groups(1).Value, mensagem)
        Dim sobra = Function(prefixo As String) texto.Substring(prefixo.Length).Trim()
        Select Case True
            Case texto.StartsWith("no such table:")
                Return New ErroSql(208, $"Invalid object name '{sobra("no such table:")}'.")
            Case texto.StartsWith("no such column:")
                Return New ErroSql(207, $"Invalid column name '{sobra("no such column:").Split("."c).Last()}'.")
            Case texto.StartsWith("duplicate column name:")
                Return New ErroSql(2705, $"Column names in each table must be unique. Column name '{sobra("duplicate column name:")}' is specified more than once.")
            Case texto.StartsWith("NOT NULL constraint failed:")
                Dim partes = sobra("NOT NULL constraint failed:").Split("."c)
                Return New ErroSql(515, $"Cannot insert the value NULL into column '{partes.Last()}', table '{partes.First()}'; column does not allow nulls.")
            Case texto.StartsWith("IDENTITY_INSERT ")
                Return New ErroSql(544, $"Cannot insert explicit value for identity column in table '{sobra("IDENTITY_INSERT ")}' when IDENTITY_INSERT is set to OFF.")
            Case texto.StartsWith("Cannot add a NOT NULL column")
                Return New ErroSql(4901, "ALTER TABLE only allows columns to be added that can contain nulls, or have a DEFAULT definition specified.")
            Case Else
                Return New ErroSql(50000, texto)
        End Select
    End Function

    Private Function Valor(t As TSqlParserToken) As String
        If t.TokenType = TSqlTokenType.QuotedIdentifier Then
            Dim texto = t.Text
            If texto.StartsWith("[") Then Return texto.Substring(1, texto.Length - 2).Replace("]]", "]")
            Return texto.Substring(1, texto.Length - 2).Replace("""""", """")
        End If
        Return t.Text
    End Function

    Private Function EhNome(t As TSqlParserToken) As Boolean
        Return t.TokenType = TSqlTokenType.Identifier OrElse t.TokenType = TSqlTokenType.QuotedIdentifier
    End Function

    ''' <summary>Finds the pieces of a fragment that are rewritten whole.</summary>
    Private Class Coletor
        Inherits TSqlFragmentVisitor
        Public ReadOnly Consultas As New List(Of QuerySpecification)
        Public ReadOnly Funcoes As New List(Of FunctionCall)
        Public Overrides Sub Visit(node As QuerySpecification)
            Consultas.Add(node)
        End Sub
        Public Overrides Sub Visit(node As FunctionCall)
            If String.Equals(node.FunctionName.Value, "object_id", StringComparison.OrdinalIgnoreCase) Then Funcoes.Add(node)
        End Sub
    End Class

    ''' <summary>The SQLite text of a statement, expression or predicate.</summary>
    Public Function Traduzir(fragmento As TSqlFragment) As String
        Dim t = fragmento.ScriptTokenStream
        Dim trocas As New Dictionary(Of Integer, (Fim As Integer, Texto As String))
        Dim depois As New Dictionary(Of Integer, String)
        Dim coletor As New Coletor()
        fragmento.Accept(coletor)
        For Each q In coletor.Consultas.Where(Function(c) c.TopRowFilter IsNot Nothing)
            Dim inicio = q.TopRowFilter.FirstTokenIndex
            Do While t(inicio).TokenType <> TSqlTokenType.Top
                inicio -= 1
            Loop
            trocas(inicio) = (q.TopRowFilter.LastTokenIndex, " ")
            depois(q.LastTokenIndex) = If(depois.ContainsKey(q.LastTokenIndex), depois(q.LastTokenIndex), "") & " LIMIT " & Traduzir(q.TopRowFilter.Expression)
        Next
        For Each f In coletor.Funcoes
            trocas(f.FirstTokenIndex) = (f.LastTokenIndex, "(SELECT m.rowid FROM main.sqlite_master m WHERE m.type = 'table' AND m.name = (" &
                                         Traduzir(f.Parameters(0)) & ") COLLATE NOCASE)")
        Next
        Dim s As New StringBuilder()
        Dim i = fragmento.FirstTokenIndex
        If TypeOf fragmento Is ExistsPredicate Then
            Do While t(i).TokenType <> TSqlTokenType.Exists
                i -= 1
            Loop
        End If
        Do While i <= fragmento.LastTokenIndex
            Dim tk = t(i)
            Dim proximo = i + 1
            If trocas.ContainsKey(i) Then
                s.Append(trocas(i).Texto)
                proximo = trocas(i).Fim + 1
                i = trocas(i).Fim
            ElseIf tk.TokenType = TSqlTokenType.LeftParenthesis AndAlso Seguinte(t, i, fragmento.LastTokenIndex).Item1 = "NOLOCK" Then
                proximo = Seguinte(t, Seguinte(t, i, fragmento.LastTokenIndex).Item2, fragmento.LastTokenIndex).Item2 + 1
                i = proximo - 1
            ElseIf EhNome(tk) Then
                proximo = NomeComposto(t, i, fragmento.LastTokenIndex, s)
                i = proximo - 1
            Else
                Select Case tk.TokenType
                    Case TSqlTokenType.Variable : s.Append(tk.Text.ToLowerInvariant())
                    Case TSqlTokenType.UnicodeStringLiteral : s.Append(tk.Text.Substring(1))
                    Case TSqlTokenType.SingleLineComment, TSqlTokenType.MultilineComment : s.Append(" "c)
                    Case Else : s.Append(tk.Text)
                End Select
            End If
            If depois.ContainsKey(i) Then s.Append(depois(i))
            i = proximo
        Loop
        Return s.ToString()
    End Function

    ''' <summary>The text (upper case) and index of the next token that is not white space.</summary>
    Private Function Seguinte(t As IList(Of TSqlParserToken), i As Integer, fim As Integer) As (String, Integer)
        Dim j = i + 1
        Do While j <= fim AndAlso t(j).TokenType = TSqlTokenType.WhiteSpace
            j += 1
        Loop
        Return If(j > fim, ("", fim), (t(j).Text.ToUpperInvariant(), j))
    End Function

    ''' <summary>
    ''' Writes a name of one or more parts (a.b.c, db..x) the way the SQLite side knows it and
    ''' returns the index after it: sys.x and INFORMATION_SCHEMA.x become the catalog views
    ''' sys_x and information_schema_x, master..sysdatabases becomes sys_databases, database and
    ''' dbo prefixes go, isnull becomes ifnull.
    ''' </summary>
    Private Function NomeComposto(t As IList(Of TSqlParserToken), i As Integer, fim As Integer, s As StringBuilder) As Integer
        Dim partes As New List(Of (Texto As String, Citado As Boolean)) From {(Valor(t(i)), t(i).TokenType = TSqlTokenType.QuotedIdentifier)}
        Dim j = i + 1
        Do While j + 1 <= fim AndAlso t(j).TokenType = TSqlTokenType.Dot
            If t(j + 1).TokenType = TSqlTokenType.Dot Then
                partes.Add(("", False))
                j += 1
            ElseIf EhNome(t(j + 1)) Then
                partes.Add((Valor(t(j + 1)), t(j + 1).TokenType = TSqlTokenType.QuotedIdentifier))
                j += 2
            Else
                Exit Do
            End If
        Loop
        Dim baixo = partes.Select(Function(p) p.Texto.ToLowerInvariant()).ToList()
        Dim k = Math.Max(baixo.IndexOf("sys"), baixo.IndexOf("information_schema"))
        If k >= 0 AndAlso k < partes.Count - 1 Then
            partes = {(baixo(k) & "_" & baixo(k + 1), False)}.Concat(partes.Skip(k + 2)).ToList()
        ElseIf baixo.Contains("sysdatabases") Then
            partes = {("sys_databases", False)}.Concat(partes.Skip(baixo.IndexOf("sysdatabases") + 1)).ToList()
        Else
            Dim corte = Math.Max(baixo.LastIndexOf("dbo"), baixo.LastIndexOf(""))
            If corte >= 0 AndAlso corte < partes.Count - 1 Then partes = partes.Skip(corte + 1).ToList()
        End If
        If partes.Count = 1 AndAlso partes(0).Texto.Equals("isnull", StringComparison.OrdinalIgnoreCase) Then partes(0) = ("ifnull", False)
        s.Append(String.Join(".", partes.Select(Function(p) If(p.Citado, Nome(p.Texto), p.Texto))))
        Return j
    End Function

    ''' <summary>
    ''' Column names as SQL Server gives them: the alias, else the column's name, else none for
    ''' an expression.
    ''' </summary>
    Public Sub NomearColunas(s As SelectStatement, r As Resultado)
        Dim q = TryCast(s.QueryExpression, QuerySpecification)
        If q Is Nothing OrElse q.SelectElements.Count <> r.Colunas.Count Then Return
        For c = 0 To q.SelectElements.Count - 1
            Dim e = TryCast(q.SelectElements(c), SelectScalarExpression)
            If e Is Nothing Then Return
            If e.ColumnName IsNot Nothing Then
                r.Colunas(c) = e.ColumnName.Value
            ElseIf TypeOf e.Expression Is ColumnReferenceExpression Then
                r.Colunas(c) = DirectCast(e.Expression, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value
            Else
                r.Colunas(c) = ""
            End If
        Next
    End Sub

    ''' <summary>
    ''' UPDATE alias SET alias.c = ... FROM t AS alias JOIN u ON ... becomes SQLite's
    ''' UPDATE t AS alias SET c = ... FROM u WHERE (on) AND (where).
    ''' </summary>
    Public Function UpdateComFrom(u As UpdateSpecification) As String
        Dim alvo = DirectCast(u.Target, NamedTableReference).SchemaObject.BaseIdentifier.Value
        Dim tabelas As New List(Of NamedTableReference)
        Dim condicoes As New List(Of BooleanExpression)
        Dim juntar As Action(Of TableReference) = Sub(r)
                                                       If TypeOf r Is QualifiedJoin Then
                                                           Dim q = DirectCast(r, QualifiedJoin)
                                                           juntar(q.FirstTableReference)
                                                           juntar(q.SecondTableReference)
                                                           condicoes.Add(q.SearchCondition)
                                                       Else
                                                           tabelas.Add(DirectCast(r, NamedTableReference))
                                                       End If
                                                   End Sub
        For Each r In u.FromClause.TableReferences
            juntar(r)
        Next
        Dim principal = tabelas.First(Function(n) String.Equals(If(n.Alias?.Value, n.SchemaObject.BaseIdentifier.Value), alvo, StringComparison.OrdinalIgnoreCase))
        tabelas.Remove(principal)
        If u.WhereClause IsNot Nothing Then condicoes.Add(u.WhereClause.SearchCondition)
        Dim s As New StringBuilder("UPDATE " & Nome(principal.SchemaObject.BaseIdentifier.Value))
        If principal.Alias IsNot Nothing Then s.Append(" AS " & Nome(principal.Alias.Value))
        s.Append(" SET " & String.Join(", ", u.SetClauses.Cast(Of AssignmentSetClause).Select(
            Function(a) Nome(a.Column.MultiPartIdentifier.Identifiers.Last().Value) & " = " & Traduzir(a.NewValue))))
        If tabelas.Count > 0 Then s.Append(" FROM " & String.Join(", ", tabelas.Select(Function(n) Traduzir(n))))
        If condicoes.Count > 0 Then s.Append(" WHERE " & String.Join(" AND ", condicoes.Select(Function(c) "(" & Traduzir(c) & ")")))
        Return s.ToString()
    End Function

    ''' <summary>A column as SQLite keeps it: SQL Server's type as declared, text without case.</summary>
    Private Function Coluna(c As ColumnDefinition) As String
        Dim tipo = c.DataType.Name.BaseIdentifier.Value.ToLowerInvariant()
        Dim parametros = If(TryCast(c.DataType, ParameterizedDataTypeReference)?.Parameters, New List(Of Literal)())
        Dim declarado = tipo
        If parametros.Count > 0 Then declarado &= "(" & String.Join(", ", parametros.Select(Function(p) If(TypeOf p Is MaxLiteral, "-1", p.Value))) & ")"
        Dim s = Nome(c.ColumnIdentifier.Value) & " " & declarado
        ' An IDENTITY column is filled by a trigger after the row is in, so it stays nullable here.
        If c.IdentityOptions Is Nothing AndAlso c.Constraints.OfType(Of NullableConstraintDefinition).Any(Function(n) Not n.Nullable) Then s &= " NOT NULL"
        If c.DefaultConstraint IsNot Nothing Then s &= " DEFAULT (" & Traduzir(c.DefaultConstraint.Expression) & ")"
        If TiposTexto.Contains(tipo) Then s &= " COLLATE NOCASE"
        Return s
    End Function

    ''' <summary>
    ''' IDENTITY(seed, step): the numbers live in __identidade, and a trigger gives each new row
    ''' the next one; a value given for that column is refused, as with IDENTITY_INSERT off.
    ''' </summary>
    Private Function Identidade(tabela As String, c As ColumnDefinition) As IEnumerable(Of String)
        If c.IdentityOptions Is Nothing Then Return {}
        Dim tipo = c.DataType.Name.BaseIdentifier.Value.ToLowerInvariant()
        If Not TiposIdentidade.Contains(tipo) Then
            Throw New ErroSql(2749, $"Identity column '{c.ColumnIdentifier.Value}' must be of data type int, bigint, smallint, tinyint, or decimal or numeric with a scale of 0, and constrained to be nonnullable.")
        End If
        Dim semente = If(c.IdentityOptions.IdentitySeed Is Nothing, "1", Traduzir(c.IdentityOptions.IdentitySeed))
        Dim passo = If(c.IdentityOptions.IdentityIncrement Is Nothing, "1", Traduzir(c.IdentityOptions.IdentityIncrement))
        Dim col = Nome(c.ColumnIdentifier.Value)
        Dim onde = "tabela = " & Literal(tabela)
        Return {$"INSERT INTO __identidade VALUES ({Literal(tabela)}, {Literal(c.ColumnIdentifier.Value)}, {semente}, {passo}, NULL)",
                $"CREATE TRIGGER {Nome("__identidade_explicita_" & tabela)} BEFORE INSERT ON {Nome(tabela)} WHEN NEW.{col} IS NOT NULL BEGIN " &
                $"SELECT RAISE(ABORT, {Literal("IDENTITY_INSERT " & tabela)}); END",
                $"CREATE TRIGGER {Nome("__identidade_" & tabela)} AFTER INSERT ON {Nome(tabela)} BEGIN " &
                $"UPDATE __identidade SET atual = CASE WHEN atual IS NULL THEN semente ELSE atual + passo END WHERE {onde}; " &
                $"UPDATE {Nome(tabela)} SET {col} = (SELECT atual FROM __identidade WHERE {onde}) WHERE rowid = NEW.rowid; END"}
    End Function

    Public Function CriarTabela(s As CreateTableStatement, existe As Func(Of String, Boolean)) As IEnumerable(Of String)
        Dim tabela = s.SchemaObjectName.BaseIdentifier.Value
        If existe(tabela) Then Throw New ErroSql(2714, $"There is already an object named '{tabela}' in the database.")
        Dim colunas = s.Definition.ColumnDefinitions
        Dim comandos As New List(Of String) From {$"CREATE TABLE {Nome(tabela)} ({String.Join(", ", colunas.Select(AddressOf Coluna))})"}
        For Each c In colunas
            comandos.AddRange(Identidade(tabela, c))
        Next
        Return comandos
    End Function

    Public Function AdicionarColunas(s As AlterTableAddTableElementStatement, existe As Func(Of String, Boolean)) As IEnumerable(Of String)
        Dim tabela = s.SchemaObjectName.BaseIdentifier.Value
        If Not existe(tabela) Then Throw New ErroSql(4902, $"Cannot find the object ""{tabela}"" because it does not exist or you do not have permissions.")
        Dim comandos As New List(Of String)
        For Each c In s.Definition.ColumnDefinitions
            If c.DataType Is Nothing Then Throw New ErroSql(173, $"The definition for column '{c.ColumnIdentifier.Value}' must include a data type.", 15)
            comandos.Add($"ALTER TABLE {Nome(tabela)} ADD COLUMN {Coluna(c)}")
        Next
        Return comandos
    End Function

    Public Function ExcluirColunas(s As AlterTableDropTableElementStatement, existe As Func(Of String, Boolean), existeColuna As Func(Of String, String, Boolean)) As IEnumerable(Of String)
        Dim tabela = s.SchemaObjectName.BaseIdentifier.Value
        If Not existe(tabela) Then Throw New ErroSql(4902, $"Cannot find the object ""{tabela}"" because it does not exist or you do not have permissions.")
        Dim comandos As New List(Of String)
        For Each e In s.AlterTableDropTableElements.Where(Function(x) x.TableElementType = TableElementType.Column)
            If Not existeColuna(tabela, e.Name.Value) Then
                Throw New ErroSql(4924, $"ALTER TABLE DROP COLUMN failed because column '{e.Name.Value}' does not exist in table '{tabela}'.")
            End If
            comandos.Add($"ALTER TABLE {Nome(tabela)} DROP COLUMN {Nome(e.Name.Value)}")
        Next
        Return comandos
    End Function
End Module
