' Stand-in for SQL Server: the check SQL Server makes when it compiles a whole batch, before it
' runs any of it. A statement on tables that all exist has its column names bound then; a column
' that such a table lacks is error 207 and nothing of the batch runs. A statement naming a table
' that does not exist yet is compiled only when it runs (deferred name resolution), so it is not
' checked here; neither is one on the catalog views.
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Public Class Compilacao
    Inherits TSqlFragmentVisitor

    ''' <summary>The columns of a user table that exists, or Nothing.</summary>
    Private ReadOnly colunasDe As Func(Of String, List(Of String))
    ''' <summary>The tables (by alias and by name) and the select aliases of each query in reach.</summary>
    Private ReadOnly escopos As New List(Of (Tabelas As Dictionary(Of String, List(Of String)), Apelidos As HashSet(Of String)))
    Private invalida As ColumnReferenceExpression

    Private Sub New(colunasDe As Func(Of String, List(Of String)))
        Me.colunasDe = colunasDe
    End Sub

    ''' <summary>The first column reference of the statement that no table in reach holds, or Nothing.</summary>
    Public Shared Function ColunaInvalida(comando As TSqlStatement, colunasDe As Func(Of String, List(Of String))) As ColumnReferenceExpression
        Select Case True
            Case TypeOf comando Is IfStatement
                Dim s = DirectCast(comando, IfStatement)
                Return If(Verificar(s.Predicate, colunasDe), If(ColunaInvalida(s.ThenStatement, colunasDe),
                          If(s.ElseStatement Is Nothing, Nothing, ColunaInvalida(s.ElseStatement, colunasDe))))
            Case TypeOf comando Is BeginEndBlockStatement
                Return DirectCast(comando, BeginEndBlockStatement).StatementList.Statements.
                    Select(Function(c) ColunaInvalida(c, colunasDe)).FirstOrDefault(Function(c) c IsNot Nothing)
            Case TypeOf comando Is SelectStatement, TypeOf comando Is InsertStatement, TypeOf comando Is UpdateStatement,
                 TypeOf comando Is DeleteStatement, TypeOf comando Is SetVariableStatement, TypeOf comando Is DeclareVariableStatement
                Return Verificar(comando, colunasDe)
            Case Else
                Return Nothing
        End Select
    End Function

    Private Shared Function Verificar(unidade As TSqlFragment, colunasDe As Func(Of String, List(Of String))) As ColumnReferenceExpression
        Dim tabelas As New Referencias()
        unidade.Accept(tabelas)
        If tabelas.Outras Then Return Nothing
        Dim apelidos = tabelas.Nomeadas.Where(Function(n) n.Alias IsNot Nothing).Select(Function(n) n.Alias.Value).ToHashSet(StringComparer.OrdinalIgnoreCase)
        For Each n In tabelas.Nomeadas
            Dim o = n.SchemaObject
            If n.Alias Is Nothing AndAlso o.SchemaIdentifier Is Nothing AndAlso apelidos.Contains(o.BaseIdentifier.Value) Then Continue For
            If o.DatabaseIdentifier IsNot Nothing OrElse
               (o.SchemaIdentifier IsNot Nothing AndAlso Not o.SchemaIdentifier.Value.Equals("dbo", StringComparison.OrdinalIgnoreCase)) OrElse
               colunasDe(o.BaseIdentifier.Value) Is Nothing Then Return Nothing
        Next
        Dim c As New Compilacao(colunasDe)
        unidade.Accept(c)
        Return c.invalida
    End Function

    ''' <summary>Every table a statement names, and whether it reads from anything else.</summary>
    Private Class Referencias
        Inherits TSqlFragmentVisitor
        Public ReadOnly Nomeadas As New List(Of NamedTableReference)
        Public Outras As Boolean
        Public Overrides Sub Visit(node As NamedTableReference)
            Nomeadas.Add(node)
        End Sub
        Public Overrides Sub Visit(node As TableReferenceWithAlias)
            If Not TypeOf node Is NamedTableReference Then Outras = True
        End Sub
        Public Overrides Sub Visit(node As WithCtesAndXmlNamespaces)
            Outras = True
        End Sub
    End Class

    Private Sub Abrir(referencias As IEnumerable(Of TableReference), apelidos As IEnumerable(Of String))
        Dim tabelas As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
        For Each r In referencias
            Juntar(r, tabelas)
        Next
        escopos.Add((tabelas, apelidos.ToHashSet(StringComparer.OrdinalIgnoreCase)))
    End Sub

    Private Sub Juntar(r As TableReference, tabelas As Dictionary(Of String, List(Of String)))
        Select Case True
            Case TypeOf r Is NamedTableReference
                Dim n = DirectCast(r, NamedTableReference)
                Dim colunas = colunasDe(n.SchemaObject.BaseIdentifier.Value)
                If colunas Is Nothing Then Return
                tabelas(n.SchemaObject.BaseIdentifier.Value) = colunas
                If n.Alias IsNot Nothing Then tabelas(n.Alias.Value) = colunas
            Case TypeOf r Is JoinTableReference
                Juntar(DirectCast(r, JoinTableReference).FirstTableReference, tabelas)
                Juntar(DirectCast(r, JoinTableReference).SecondTableReference, tabelas)
            Case TypeOf r Is JoinParenthesisTableReference
                Juntar(DirectCast(r, JoinParenthesisTableReference).Join, tabelas)
        End Select
    End Sub

    Private Shared Function Tabelas(de As FromClause) As IEnumerable(Of TableReference)
        Return If(de Is Nothing, Enumerable.Empty(Of TableReference)(), de.TableReferences)
    End Function

    Public Overrides Sub ExplicitVisit(node As QuerySpecification)
        Abrir(Tabelas(node.FromClause), node.SelectElements.OfType(Of SelectScalarExpression)().
              Where(Function(e) e.ColumnName IsNot Nothing).Select(Function(e) e.ColumnName.Value))
        MyBase.ExplicitVisit(node)
        escopos.RemoveAt(escopos.Count - 1)
    End Sub

    Public Overrides Sub ExplicitVisit(node As UpdateSpecification)
        Abrir(Tabelas(node.FromClause).Prepend(node.Target), Array.Empty(Of String)())
        MyBase.ExplicitVisit(node)
        escopos.RemoveAt(escopos.Count - 1)
    End Sub

    Public Overrides Sub ExplicitVisit(node As DeleteSpecification)
        Abrir(Tabelas(node.FromClause).Prepend(node.Target), Array.Empty(Of String)())
        MyBase.ExplicitVisit(node)
        escopos.RemoveAt(escopos.Count - 1)
    End Sub

    ''' <summary>The column list binds to the target alone; the source is a query of its own.</summary>
    Public Overrides Sub ExplicitVisit(node As InsertSpecification)
        Abrir({node.Target}, Array.Empty(Of String)())
        For Each c In node.Columns
            c.Accept(Me)
        Next
        escopos.RemoveAt(escopos.Count - 1)
        node.InsertSource.Accept(Me)
    End Sub

    Public Overrides Sub Visit(node As ColumnReferenceExpression)
        If invalida IsNot Nothing OrElse node.ColumnType <> ColumnType.Regular OrElse escopos.Count = 0 Then Return
        Dim partes = node.MultiPartIdentifier.Identifiers
        Dim coluna = partes.Last().Value
        For i = escopos.Count - 1 To 0 Step -1
            Dim e = escopos(i)
            If partes.Count > 1 Then
                Dim colunas As List(Of String) = Nothing
                If Not e.Tabelas.TryGetValue(partes(partes.Count - 2).Value, colunas) Then Continue For
                If Not colunas.Contains(coluna, StringComparer.OrdinalIgnoreCase) Then invalida = node
                Return
            End If
            If e.Apelidos.Contains(coluna) OrElse e.Tabelas.Values.Any(Function(c) c.Contains(coluna, StringComparer.OrdinalIgnoreCase)) Then Return
        Next
        If partes.Count = 1 Then invalida = node
    End Sub
End Class
