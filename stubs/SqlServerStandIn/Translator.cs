// Stand-in for SQL Server (a TDS server over SQLite for the library desk program).
// This file: turns one T-SQL statement, parsed by ScriptDom, into SQLite SQL. Names are resolved through the
// catalog width-, kana- and case-insensitively, every expression gets its SQL Server type, implicit conversions
// follow T-SQL precedence, and text compares, sorts and groups under the JCI (Japanese_CI_AS) collation.
using System.Text;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

// A column of a table, view or query result. Sql is its name inside SQLite.
sealed class Col(string name, string sql, SqlType type)
{
    public string Name = name, Sql = sql;
    public SqlType Type = type;
}

// A table or view of one database.
sealed class Rel(string name, bool isView, List<Col> cols)
{
    public string Name = name;
    public bool IsView = isView;
    public List<Col> Cols = cols;
}

sealed class Catalog
{
    readonly Dictionary<string, Rel> rels = new();
    public Rel Find(string name) => rels.GetValueOrDefault(Values.Fold(name));
    public void Add(Rel r) => rels[Values.Fold(r.Name)] = r;
}

// A bound parameter of an RPC call: its SQLite name (@p0…), T-SQL type and stored value.
sealed record Param(string Sql, SqlType Type, object Value);

enum PlanKind { Select, Dml, Set, Ddl }

sealed class Plan
{
    public string Sql;
    public PlanKind Kind;
    public List<Col> Cols;
    public byte CurCmd;
    public Rel NewRel;
    public string ViewText;
}

// A translated scalar expression; constants keep their value so conversions of literals happen right here.
sealed record Ex(string Sql, SqlType Type, bool IsConst = false, object Value = null);

sealed class Translator(Catalog cat, IReadOnlyDictionary<string, Param> prms)
{
    sealed class Source { public string Exposed, Alias; public List<Col> Cols; }
    sealed class Scope { public readonly List<Source> Sources = new(); public Scope Outer; public int LocalRefs; }

    int aliasNo;
    static readonly Ex NullEx = new("NULL", SqlType.Null, true);

    static string Q(string name) => "\"" + name.Replace("\"", "\"\"") + "\"";
    static string F(string name) => Values.Fold(name);
    static TSqlError Unsupported(TSqlFragment f) =>
        new(50000, 16, $"SQL Server stand-in: {f.GetType().Name} is not supported (line {f.StartLine}).");

    /// <summary>
    /// Only these statement kinds are translated, and every other kind raises error 50000. That
    /// includes DECLARE, MERGE, DROP, ALTER, SELECT INTO and CTEs, which SQL Server runs. SET
    /// statements yield a plan with no SQL that carries none of their options, whereas SQL Server
    /// applies those options to the session.
    /// </summary>
    public Plan Translate(TSqlStatement st, string text) => st switch
    {
        SelectStatement s when s.Into == null && s.WithCtesAndXmlNamespaces == null => Select(s),
        InsertStatement i => Insert(i.InsertSpecification),
        UpdateStatement u => Update(u.UpdateSpecification),
        DeleteStatement d => Delete(d.DeleteSpecification),
        SetCommandStatement or PredicateSetStatement => new Plan { Kind = PlanKind.Set },
        CreateTableStatement c => CreateTable(c),
        CreateViewStatement v => CreateView(v, text),
        _ => throw Unsupported(st)
    };

    Plan Select(SelectStatement s)
    {
        var (sql, cols) = Query(s.QueryExpression, null, null);
        return new Plan { Sql = sql, Kind = PlanKind.Select, Cols = cols, CurCmd = 0xC1 };
    }

    // ---- queries ----
    (string Sql, List<Col> Cols) Query(QueryExpression q, Scope outer, IList<SqlType> target)
    {
        if (q is QueryParenthesisExpression p) return Query(p.QueryExpression, outer, target);
        // TOP, OFFSET/FETCH, FOR XML or JSON, and UNION, EXCEPT or INTERSECT queries raise error
        // 50000 here, although SQL Server supports all of them.
        if (q is not QuerySpecification qs || qs.TopRowFilter != null || qs.OffsetClause != null || qs.ForClause != null)
            throw Unsupported(q);
        var sc = new Scope { Outer = outer };
        string from = qs.FromClause == null ? "" : " FROM " + string.Join(", ", qs.FromClause.TableReferences.Select(t => Table(t, sc)));
        var items = new List<(Ex E, string Name)>();
        foreach (var el in qs.SelectElements)
        {
            if (el is SelectStarExpression star)
                foreach (var src in StarSources(star, sc))
                    items.AddRange(src.Cols.Select(c => (new Ex($"{src.Alias}.{Q(c.Sql)}", c.Type), c.Name)));
            else if (el is SelectScalarExpression se)
                items.Add((Expr(se.Expression, sc), se.ColumnName?.Value
                    ?? (se.Expression is ColumnReferenceExpression cr ? cr.MultiPartIdentifier.Identifiers[^1].Value : "")));
            else throw Unsupported(el);
        }
        if (target != null)
        {
            if (items.Count != target.Count)
                throw new TSqlError(items.Count > target.Count ? 121 : 120, 15, $"The select list for the INSERT statement contains {(items.Count > target.Count ? "more" : "fewer")} items than the insert list. The number of SELECT values must match the number of INSERT columns.");
            items = items.Select((it, i) => (Convert(it.E, target[i]), it.Name)).ToList();
        }
        bool distinct = qs.UniqueRowFilter == UniqueRowFilter.Distinct;
        var sb = new StringBuilder("SELECT ").Append(distinct ? "DISTINCT " : "");
        sb.Append(string.Join(", ", items.Select((it, i) => $"{(distinct ? Collated(it.E) : it.E.Sql)} AS c{i}")));
        sb.Append(from);
        if (qs.WhereClause != null) sb.Append(" WHERE ").Append(Bool(qs.WhereClause.SearchCondition, sc));
        if (qs.GroupByClause != null)
        {
            var keys = new List<string>();
            foreach (var g in qs.GroupByClause.GroupingSpecifications)
            {
                if (g is not ExpressionGroupingSpecification eg) throw Unsupported(g);
                int before = sc.LocalRefs;
                var e = Expr(eg.Expression, sc);
                if (sc.LocalRefs == before)
                    throw new TSqlError(164, 15, "Each GROUP BY expression must contain at least one column that is not an outer reference.");
                keys.Add(Collated(e));
            }
            sb.Append(" GROUP BY ").Append(string.Join(", ", keys));
        }
        if (qs.HavingClause != null) sb.Append(" HAVING ").Append(Bool(qs.HavingClause.SearchCondition, sc));
        if (qs.OrderByClause != null)
            sb.Append(" ORDER BY ").Append(string.Join(", ", qs.OrderByClause.OrderByElements.Select(o => OrderItem(o, sc, items))));
        return (sb.ToString(), items.Select((it, i) => new Col(it.Name, "c" + i, it.E.Type)).ToList());
    }

    static string Collated(Ex e) => e.Type.IsText ? e.Sql + " COLLATE JCI" : e.Sql;

    // ORDER BY: a select-list alias or position first, else an expression over the FROM clause.
    string OrderItem(ExpressionWithSortOrder o, Scope sc, List<(Ex E, string Name)> items)
    {
        Ex e = null;
        if (o.Expression is ColumnReferenceExpression { ColumnType: ColumnType.Regular } cr && cr.MultiPartIdentifier.Count == 1)
        {
            int i = items.FindIndex(it => it.Name != "" && F(it.Name) == F(cr.MultiPartIdentifier.Identifiers[0].Value));
            if (i >= 0) e = new Ex("c" + i, items[i].E.Type);
        }
        else if (o.Expression is IntegerLiteral lit)
        {
            int i = int.Parse(lit.Value) - 1;
            if (i < 0 || i >= items.Count)
                throw new TSqlError(108, 15, $"The ORDER BY position number {lit.Value} is out of range of the number of items in the select list.");
            e = new Ex("c" + i, items[i].E.Type);
        }
        e ??= Expr(o.Expression, sc);
        return Collated(e) + (o.SortOrder == SortOrder.Descending ? " DESC" : "");
    }

    IEnumerable<Source> StarSources(SelectStarExpression star, Scope sc)
    {
        if (star.Qualifier == null)
            return sc.Sources.Count > 0 ? sc.Sources : throw new TSqlError(263, 16, "Must specify table to select from.");
        var q = star.Qualifier.Identifiers[^1].Value;
        var src = sc.Sources.FirstOrDefault(s => s.Exposed == F(q))
            ?? throw new TSqlError(107, 15, $"The column prefix '{q}' does not match with a table name or alias name used in the query.");
        return [src];
    }

    string Table(TableReference t, Scope sc)
    {
        switch (t)
        {
            case NamedTableReference n:
                // Only the last part of the name is used, so schema and database prefixes are
                // dropped. SQL Server instead resolves dbo.X and other.X as different objects.
                var name = n.SchemaObject.BaseIdentifier.Value;
                var rel = cat.Find(name) ?? throw new TSqlError(208, 16, $"Invalid object name '{name}'.");
                var alias = "t" + ++aliasNo;
                sc.Sources.Add(new Source { Exposed = F(n.Alias?.Value ?? name), Alias = alias, Cols = rel.Cols });
                return $"{Q(rel.Name)} AS {alias}";
            case QualifiedJoin j:
                var left = Table(j.FirstTableReference, sc);
                var right = Table(j.SecondTableReference, sc);
                var kind = j.QualifiedJoinType switch
                {
                    QualifiedJoinType.Inner => "INNER JOIN",
                    QualifiedJoinType.LeftOuter => "LEFT OUTER JOIN",
                    QualifiedJoinType.RightOuter => "RIGHT OUTER JOIN",
                    _ => "FULL OUTER JOIN"
                };
                return $"{left} {kind} {right} ON {Bool(j.SearchCondition, sc)}";
            // CROSS APPLY and OUTER APPLY, which SQL Server supports, fall through to error 50000
            // here.
            case UnqualifiedJoin { UnqualifiedJoinType: UnqualifiedJoinType.CrossJoin } u:
                return $"{Table(u.FirstTableReference, sc)} CROSS JOIN {Table(u.SecondTableReference, sc)}";
            case JoinParenthesisTableReference p:
                return "(" + Table(p.Join, sc) + ")";
            case QueryDerivedTable d:
                var (sql, cols) = Query(d.QueryExpression, sc.Outer, null);
                for (int i = 0; i < d.Columns.Count && i < cols.Count; i++) cols[i].Name = d.Columns[i].Value;
                var a = "t" + ++aliasNo;
                sc.Sources.Add(new Source { Exposed = F(d.Alias.Value), Alias = a, Cols = cols });
                return $"({sql}) AS {a}";
            default:
                throw Unsupported(t);
        }
    }

    // ---- names ----
    Ex Column(ColumnReferenceExpression c, Scope sc)
    {
        if (c.ColumnType != ColumnType.Regular || c.MultiPartIdentifier == null) throw Unsupported(c);
        var ids = c.MultiPartIdentifier.Identifiers;
        string col = ids[^1].Value, qual = ids.Count > 1 ? ids[^2].Value : null;
        for (var s = sc; s != null; s = s.Outer)
        {
            var hits = new List<(Source Src, Col Col)>();
            foreach (var src in s.Sources.Where(x => qual == null || x.Exposed == F(qual)))
            {
                hits.AddRange(src.Cols.Where(x => F(x.Name) == F(col)).Select(x => (src, x)));
                if (qual != null && hits.Count == 0) throw new TSqlError(207, 16, $"Invalid column name '{col}'.");
                if (qual != null) break;
            }
            if (hits.Count > 1) throw new TSqlError(209, 16, $"Ambiguous column name '{col}'.");
            if (hits.Count == 1)
            {
                if (s == sc) sc.LocalRefs++;
                return new Ex($"{hits[0].Src.Alias}.{Q(hits[0].Col.Sql)}", hits[0].Col.Type);
            }
        }
        throw qual != null
            ? new TSqlError(4104, 16, $"The multi-part identifier \"{qual}.{col}\" could not be bound.")
            : new TSqlError(207, 16, $"Invalid column name '{col}'.");
    }

    // ---- conversions ----
    static bool Trivial(SqlType a, SqlType b) =>
        a.Kind == b.Kind || (a.IsText && b.IsText) || (a.IsNumeric && b.Kind is K.Float or K.Decimal)
        || (a.IsIntegral && b.IsIntegral && b.Kind > a.Kind);

    // Converts e to t: literals right away, everything else by tconv() when the row is evaluated.
    static Ex Convert(Ex e, SqlType t, int style = 0, bool cast = false)
    {
        if (e.Type.Kind == K.Null) return new Ex("NULL", t, true);
        if (Trivial(e.Type, t) && !(cast && t.IsText)) return e with { Type = t };
        if (e.IsConst)
        {
            try
            {
                var v = Values.Convert(e.Value, e.Type, t, style);
                return new Ex(Values.Literal(v), t, true, v);
            }
            catch (TSqlError) { } // raised only if the row needs it, as SQL Server does
        }
        return new Ex($"tconv({e.Sql}, {(int)e.Type.Kind}, {(int)t.Kind}, {t.Len}, {style}, {e.Type.Scale})", t);
    }

    static SqlType TypeOf(DataTypeReference dt, int defaultLen)
    {
        if (dt is not SqlDataTypeReference s) throw Unsupported(dt);
        var args = s.Parameters.Select(p => p is MaxLiteral ? "MAX" : p.Value).ToList();
        var name = s.SqlDataTypeOption.ToString();
        if (args.Count == 0 && name.EndsWith("Char", StringComparison.OrdinalIgnoreCase)) args.Add(defaultLen.ToString());
        return SqlType.FromName(name, args);
    }

    static SqlType TextType(IEnumerable<SqlType> ts, int len) =>
        new(ts.Any(t => t.Kind == K.NVarChar) ? K.NVarChar : K.VarChar, len);

    // The common type of CASE/COALESCE results: highest precedence, text as long as the longest.
    static SqlType Common(List<Ex> es)
    {
        var t = es.Aggregate(SqlType.Null, (acc, e) => SqlType.Higher(acc, e.Type));
        if (t.Kind == K.Null) return SqlType.Int;
        return t.IsText ? TextType(es.Select(e => e.Type), es.Any(e => e.Type.Len < 0) ? -1 : es.Max(e => e.Type.Len)) : t;
    }

    // ---- predicates ----
    string Bool(BooleanExpression b, Scope sc) => b switch
    {
        BooleanComparisonExpression c => "(" + Compare(Expr(c.FirstExpression, sc), Expr(c.SecondExpression, sc), c.ComparisonType) + ")",
        BooleanBinaryExpression bb =>
            $"({Bool(bb.FirstExpression, sc)} {(bb.BinaryExpressionType == BooleanBinaryExpressionType.And ? "AND" : "OR")} {Bool(bb.SecondExpression, sc)})",
        BooleanNotExpression n => $"(NOT {Bool(n.Expression, sc)})",
        BooleanParenthesisExpression p => Bool(p.Expression, sc),
        BooleanIsNullExpression n => $"({Expr(n.Expression, sc).Sql} IS {(n.IsNot ? "NOT " : "")}NULL)",
        LikePredicate l => Like(l, sc),
        InPredicate i => In(i, sc),
        ExistsPredicate e => $"(EXISTS ({Query(e.Subquery.QueryExpression, sc, null).Sql}))",
        BooleanTernaryExpression t => Between(t, sc),
        _ => throw Unsupported(b)
    };

    static string Compare(Ex a, Ex b, BooleanComparisonType type)
    {
        string op = type switch
        {
            BooleanComparisonType.Equals => "=",
            BooleanComparisonType.NotEqualToBrackets or BooleanComparisonType.NotEqualToExclamation => "<>",
            BooleanComparisonType.GreaterThan => ">",
            BooleanComparisonType.LessThan => "<",
            BooleanComparisonType.GreaterThanOrEqualTo or BooleanComparisonType.NotLessThan => ">=",
            BooleanComparisonType.LessThanOrEqualTo or BooleanComparisonType.NotGreaterThan => "<=",
            _ => throw new TSqlError(50000, 16, $"SQL Server stand-in: comparison {type} is not supported.")
        };
        if (a.Type.IsText && b.Type.IsText) return $"{a.Sql} {op} {b.Sql} COLLATE JCI";
        var t = SqlType.Higher(a.Type, b.Type);
        return $"{Convert(a, t).Sql} {op} {Convert(b, t).Sql}";
    }

    string Like(LikePredicate l, Scope sc)
    {
        var v = Expr(l.FirstExpression, sc);
        var p = Expr(l.SecondExpression, sc);
        var esc = l.EscapeExpression == null ? NullEx : Expr(l.EscapeExpression, sc);
        bool unicode = v.Type.Kind == K.NVarChar || p.Type.Kind == K.NVarChar;
        var text = new SqlType(K.VarChar);
        string call = $"t_like({Convert(v, text).Sql}, {Convert(p, text).Sql}, {Convert(esc, text).Sql}, {(unicode ? 1 : 0)})";
        return l.NotDefined ? $"(NOT {call})" : call;
    }

    string In(InPredicate i, Scope sc)
    {
        var x = Expr(i.Expression, sc);
        string not = i.NotDefined ? "NOT " : "";
        if (i.Subquery != null)
        {
            var (sql, cols) = Query(i.Subquery.QueryExpression, sc, null);
            var t = SqlType.Higher(x.Type, cols[0].Type);
            return $"({(x.Type.IsText && t.IsText ? Collated(x) : Convert(x, t).Sql)} {not}IN ({sql}))";
        }
        var vals = i.Values.Select(v => Expr(v, sc)).ToList();
        if (x.Type.IsText && vals.All(v => v.Type.IsText || v.Type.Kind == K.Null))
            return $"({Collated(x)} {not}IN ({string.Join(", ", vals.Select(v => v.Sql))}))";
        var all = vals.Aggregate(x.Type, (acc, v) => SqlType.Higher(acc, v.Type));
        return $"({Convert(x, all).Sql} {not}IN ({string.Join(", ", vals.Select(v => Convert(v, all).Sql))}))";
    }

    string Between(BooleanTernaryExpression b, Scope sc)
    {
        var (x, lo, hi) = (Expr(b.FirstExpression, sc), Expr(b.SecondExpression, sc), Expr(b.ThirdExpression, sc));
        string not = b.TernaryExpressionType == BooleanTernaryExpressionType.NotBetween ? "NOT " : "";
        if (x.Type.IsText && lo.Type.IsText && hi.Type.IsText) return $"({Collated(x)} {not}BETWEEN {lo.Sql} AND {hi.Sql})";
        var t = SqlType.Higher(x.Type, SqlType.Higher(lo.Type, hi.Type));
        return $"({Convert(x, t).Sql} {not}BETWEEN {Convert(lo, t).Sql} AND {Convert(hi, t).Sql})";
    }

    // ---- scalar expressions ----
    Ex Expr(ScalarExpression e, Scope sc)
    {
        switch (e)
        {
            case ColumnReferenceExpression c:
                return Column(c, sc);
            case IntegerLiteral i:
                // A literal outside the int range is typed decimal with precision equal to its
                // digit count, as in SQL Server. Its value, however, is held as a double rather
                // than an exact decimal, so 9007199254740993 is kept as 9007199254740992.
                long n = long.Parse(i.Value);
                return n is >= int.MinValue and <= int.MaxValue
                    ? new Ex(i.Value, SqlType.Int, true, n)
                    : new Ex(Values.Literal((double)n), new SqlType(K.Decimal, 0, i.Value.Length, 0), true, (double)n);
            case NumericLiteral nl:
                // SQL Server types a literal such as 1.50 as decimal(3,2), taking precision from
                // its digits. Here precision is always 38, only the scale (2) follows the digits,
                // and the value is held as a double.
                double d = double.Parse(nl.Value, System.Globalization.CultureInfo.InvariantCulture);
                int scale = nl.Value.Contains('.') ? nl.Value.Length - nl.Value.IndexOf('.') - 1 : 0;
                return new Ex(Values.Literal(d), new SqlType(K.Decimal, 0, 38, scale), true, d);
            case RealLiteral r:
                double f = double.Parse(r.Value, System.Globalization.CultureInfo.InvariantCulture);
                return new Ex(Values.Literal(f), SqlType.Float, true, f);
            case StringLiteral s:
                return new Ex(Values.Literal(s.Value), new SqlType(s.IsNational ? K.NVarChar : K.VarChar, Math.Max(1, s.Value.Length)), true, s.Value);
            case NullLiteral:
                return NullEx;
            case VariableReference v:
                if (!prms.TryGetValue(F(v.Name), out var p))
                    throw new TSqlError(137, 15, $"Must declare the scalar variable \"{v.Name}\".", 2);
                return new Ex(p.Sql, p.Type);
            case ParenthesisExpression pe:
                return Expr(pe.Expression, sc);
            case UnaryExpression { UnaryExpressionType: UnaryExpressionType.Positive } u:
                return Expr(u.Expression, sc);
            case UnaryExpression { UnaryExpressionType: UnaryExpressionType.Negative } u:
                var x = Expr(u.Expression, sc);
                if (x.Value is long lv) return new Ex((-lv).ToString(), x.Type, true, -lv);
                if (x.Value is double dv) return new Ex(Values.Literal(-dv), x.Type, true, -dv);
                return new Ex($"(-{x.Sql})", x.Type);
            case BinaryExpression b:
                return Binary(b, sc);
            case FunctionCall fc:
                return Function(fc, sc);
            case CastCall c:
                return Convert(Expr(c.Parameter, sc), TypeOf(c.DataType, 30), 0, true);
            case ConvertCall c:
                int style = c.Style == null ? 0 : Expr(c.Style, sc).Value is long st ? (int)st : throw Unsupported(c.Style);
                return Convert(Expr(c.Parameter, sc), TypeOf(c.DataType, 30), style, true);
            case SearchedCaseExpression s:
                return Case(s.WhenClauses.Select(w => (Bool(w.WhenExpression, sc), Expr(w.ThenExpression, sc))).ToList(), s.ElseExpression, sc);
            case SimpleCaseExpression s:
                var input = Expr(s.InputExpression, sc);
                return Case(s.WhenClauses.Select(w => ("(" + Compare(input, Expr(w.WhenExpression, sc), BooleanComparisonType.Equals) + ")",
                    Expr(w.ThenExpression, sc))).ToList(), s.ElseExpression, sc);
            case IIfCall ii:
                return Case([(Bool(ii.Predicate, sc), Expr(ii.ThenExpression, sc))], ii.ElseExpression, sc);
            case CoalesceExpression co:
                var es = co.Expressions.Select(a => Expr(a, sc)).ToList();
                var ct = Common(es);
                return new Ex($"COALESCE({string.Join(", ", es.Select(a => Convert(a, ct).Sql))})", ct);
            case ScalarSubquery q:
                var (sql, cols) = Query(q.QueryExpression, sc, null);
                // When a scalar subquery returns several rows, SQLite takes the first one, whereas
                // SQL Server raises error 512 at run time.
                if (cols.Count != 1)
                    throw new TSqlError(116, 16, "Only one expression can be specified in the select list when the subquery is not introduced with EXISTS.");
                return new Ex($"({sql})", cols[0].Type);
            default:
                throw Unsupported(e);
        }
    }

    Ex Case(List<(string Cond, Ex Result)> whens, ScalarExpression elseExpr, Scope sc)
    {
        var els = elseExpr == null ? NullEx : Expr(elseExpr, sc);
        var t = Common(whens.Select(w => w.Result).Append(els).ToList());
        var sb = new StringBuilder("(CASE");
        foreach (var (cond, res) in whens) sb.Append($" WHEN {cond} THEN {Convert(res, t).Sql}");
        return new Ex(sb.Append($" ELSE {Convert(els, t).Sql} END)").ToString(), t);
    }

    Ex Binary(BinaryExpression b, Scope sc)
    {
        var x = Expr(b.FirstExpression, sc);
        var y = Expr(b.SecondExpression, sc);
        var kind = b.BinaryExpressionType;
        if (x.Type.Kind == K.Null || y.Type.Kind == K.Null) return NullEx with { Type = x.Type.Kind == K.Null ? y.Type : x.Type };
        if (kind == BinaryExpressionType.Add && x.Type.IsText && y.Type.IsText)
            return new Ex($"({x.Sql} || {y.Sql})",
                TextType([x.Type, y.Type], x.Type.Len < 0 || y.Type.Len < 0 ? -1 : Math.Min(x.Type.Len + y.Type.Len, 4000)));
        var t = SqlType.Higher(x.Type, y.Type);
        if (t.IsText || t.Kind == K.DateTime)
            throw new TSqlError(8117, 16, $"Operand data type {t.Name} is invalid for {kind.ToString().ToLowerInvariant()} operator.");
        if (t.Kind == K.Bit) t = SqlType.Int;
        string op = kind switch
        {
            BinaryExpressionType.Add => "+", BinaryExpressionType.Subtract => "-", BinaryExpressionType.Multiply => "*",
            BinaryExpressionType.Divide => "/", BinaryExpressionType.Modulo => "%",
            _ => throw Unsupported(b)
        };
        string xs = Convert(x, t).Sql, ys = Convert(y, t).Sql;
        // Float and decimal division run in SQLite REAL, so a decimal quotient is a floating value
        // typed as the higher operand. SQL Server instead gives an exact decimal with derived
        // precision and scale.
        if (op == "/" && t.Kind is K.Float or K.Decimal) (xs, ys) = ($"CAST({xs} AS REAL)", $"CAST({ys} AS REAL)");
        // SQLite yields NULL for a zero divisor in / and %, where SQL Server raises error 8134.
        return new Ex($"({xs} {op} {ys})", t);
    }

    Ex Function(FunctionCall f, Scope sc)
    {
        // Windowed calls (OVER) and method-style calls raise error 50000 here, although SQL Server
        // supports them.
        if (f.CallTarget != null || f.OverClause != null) throw Unsupported(f);
        string name = f.FunctionName.Value.ToUpperInvariant();
        var ps = f.Parameters;
        // Only these six built-ins are known. Any other, such as AVG, LEN or GETDATE, gives error
        // 195 here, although SQL Server provides them.
        int want = name switch { "COUNT" or "SUM" or "MAX" or "MIN" => 1, "ISNULL" => 2, "REPLACE" => 3, _ => -1 };
        if (want < 0) throw new TSqlError(195, 15, $"'{f.FunctionName.Value}' is not a recognized built-in function name.");
        if (ps.Count != want) throw new TSqlError(174, 15, $"The {name.ToLowerInvariant()} function requires {want} argument(s).");
        string distinct = f.UniqueRowFilter == UniqueRowFilter.Distinct ? "DISTINCT " : "";
        if (name == "COUNT" && ps[0] is ColumnReferenceExpression { ColumnType: ColumnType.Wildcard })
            return new Ex("COUNT(*)", SqlType.Int);
        var a = ps.Select(p => Expr(p, sc)).ToList();
        switch (name)
        {
            case "COUNT":
                return new Ex($"COUNT({distinct}{Collated(a[0])})", SqlType.Int);
            case "SUM":
                if (!a[0].Type.IsNumeric || a[0].Type.Kind == K.Bit)
                    throw new TSqlError(8117, 16, $"Operand data type {a[0].Type.Name} is invalid for sum operator.");
                // For SUM over decimal(p, s), SQL Server returns decimal(38, s), while here the
                // argument's own type is kept.
                return new Ex($"SUM({distinct}{a[0].Sql})", a[0].Type.Kind < K.Int ? SqlType.Int : a[0].Type);
            case "MAX":
            case "MIN":
                return new Ex($"{name}({Collated(a[0])})", a[0].Type);
            case "ISNULL":
                var t = a[0].Type.Kind == K.Null ? a[1].Type : a[0].Type;
                return new Ex($"COALESCE({Convert(a[0], t).Sql}, {Convert(a[1], t).Sql})", t);
            default: // REPLACE
                var text = new SqlType(K.VarChar);
                return new Ex($"t_replace({string.Join(", ", a.Select(x => Convert(x, text).Sql))})",
                    TextType(a.Select(x => x.Type), a[0].Type.Len < 0 ? -1 : 4000));
        }
    }

    // ---- data changes ----
    Rel Target(TableReference t)
    {
        if (t is not NamedTableReference n) throw Unsupported(t);
        var name = n.SchemaObject.BaseIdentifier.Value;
        return cat.Find(name) ?? throw new TSqlError(208, 16, $"Invalid object name '{name}'.");
    }

    Col TargetColumn(Rel rel, ColumnReferenceExpression c)
    {
        var name = c.MultiPartIdentifier.Identifiers[^1].Value;
        return rel.Cols.FirstOrDefault(x => F(x.Name) == F(name)) ?? throw new TSqlError(207, 16, $"Invalid column name '{name}'.");
    }

    Scope TargetScope(Rel rel, TableReference t) => new()
    {
        Sources = { new Source { Exposed = F((t as NamedTableReference)?.Alias?.Value ?? rel.Name), Alias = Q(rel.Name), Cols = rel.Cols } }
    };

    Plan Insert(InsertSpecification s)
    {
        var rel = Target(s.Target);
        var cols = s.Columns.Count == 0 ? rel.Cols : s.Columns.Select(c => TargetColumn(rel, c)).ToList();
        var types = cols.Select(c => c.Type).ToList();
        string body;
        if (s.InsertSource is ValuesInsertSource v)
            body = "VALUES " + string.Join(", ", v.RowValues.Select(row =>
            {
                if (row.ColumnValues.Count != cols.Count)
                    throw row.ColumnValues.Count > cols.Count
                        ? new TSqlError(110, 15, "There are fewer columns in the INSERT statement than values specified in the VALUES clause. The number of values in the VALUES clause must match the number of columns specified in the INSERT statement.")
                        : new TSqlError(109, 15, "There are more columns in the INSERT statement than values specified in the VALUES clause. The number of values in the VALUES clause must match the number of columns specified in the INSERT statement.");
                return "(" + string.Join(", ", row.ColumnValues.Select((x, i) => Convert(Expr(x, new Scope()), types[i]).Sql)) + ")";
            }));
        else if (s.InsertSource is SelectInsertSource sel)
            body = Query(sel.Select, null, types).Sql;
        else throw Unsupported(s.InsertSource);
        return new Plan
        {
            Kind = PlanKind.Dml, CurCmd = 0xC3,
            Sql = $"INSERT INTO {Q(rel.Name)} ({string.Join(", ", cols.Select(c => Q(c.Sql)))}) {body}"
        };
    }

    Plan Update(UpdateSpecification u)
    {
        // UPDATE with FROM, TOP or OUTPUT raises error 50000 here, though SQL Server supports all
        // three.
        if (u.FromClause != null || u.TopRowFilter != null || u.OutputClause != null) throw Unsupported(u);
        var rel = Target(u.Target);
        var sc = TargetScope(rel, u.Target);
        var sets = u.SetClauses.Select(s =>
        {
            if (s is not AssignmentSetClause { Column: not null, AssignmentKind: AssignmentKind.Equals } a) throw Unsupported(s);
            var ids = a.Column.MultiPartIdentifier.Identifiers;
            if (ids.Count > 1 && F(ids[^2].Value) != sc.Sources[0].Exposed)
                throw new TSqlError(4104, 16, $"The multi-part identifier \"{ids[^2].Value}.{ids[^1].Value}\" could not be bound.");
            var col = TargetColumn(rel, a.Column);
            return $"{Q(col.Sql)} = {Convert(Expr(a.NewValue, sc), col.Type).Sql}";
        }).ToList();
        var where = u.WhereClause == null ? "" : " WHERE " + Bool(u.WhereClause.SearchCondition, sc);
        return new Plan { Kind = PlanKind.Dml, CurCmd = 0xC5, Sql = $"UPDATE {Q(rel.Name)} SET {string.Join(", ", sets)}{where}" };
    }

    Plan Delete(DeleteSpecification d)
    {
        // DELETE with FROM, TOP or OUTPUT raises error 50000 here, though SQL Server supports all
        // three.
        if (d.FromClause != null || d.TopRowFilter != null || d.OutputClause != null) throw Unsupported(d);
        var rel = Target(d.Target);
        var where = d.WhereClause == null ? "" : " WHERE " + Bool(d.WhereClause.SearchCondition, TargetScope(rel, d.Target));
        return new Plan { Kind = PlanKind.Dml, CurCmd = 0xC4, Sql = $"DELETE FROM {Q(rel.Name)}{where}" };
    }

    // ---- schema ----
    Plan CreateTable(CreateTableStatement c)
    {
        var name = c.SchemaObjectName.BaseIdentifier.Value;
        if (cat.Find(name) != null) throw new TSqlError(2714, 16, $"There is already an object named '{name}' in the database.");
        var cols = new List<Col>();
        var defs = new List<string>();
        foreach (var cd in c.Definition.ColumnDefinitions)
        {
            // IDENTITY and computed columns raise error 50000 here, whereas SQL Server supports
            // both.
            if (cd.ComputedColumnExpression != null || cd.IdentityOptions != null) throw Unsupported(cd);
            var t = TypeOf(cd.DataType, 1);
            var sb = new StringBuilder($"{Q(cd.ColumnIdentifier.Value)} {t.Decl}{(t.IsText ? " COLLATE JCI" : "")}");
            // Column-level CHECK and FOREIGN KEY constraints raise error 50000 here, unlike SQL
            // Server.
            foreach (var k in cd.Constraints)
                sb.Append(k switch
                {
                    NullableConstraintDefinition n => n.Nullable ? "" : " NOT NULL",
                    UniqueConstraintDefinition u => u.IsPrimaryKey ? " PRIMARY KEY" : " UNIQUE",
                    _ => throw Unsupported(k)
                });
            if (cd.DefaultConstraint != null)
            {
                var dv = Convert(Expr(cd.DefaultConstraint.Expression, new Scope()), t);
                // A default must fold to a constant, so a non-constant default that SQL Server
                // would accept is refused with error 50000.
                if (!dv.IsConst) throw Unsupported(cd.DefaultConstraint);
                sb.Append(" DEFAULT ").Append(dv.Sql);
            }
            cols.Add(new Col(cd.ColumnIdentifier.Value, cd.ColumnIdentifier.Value, t));
            defs.Add(sb.ToString());
        }
        foreach (var k in c.Definition.TableConstraints)
        {
            // FOREIGN KEY and CHECK table constraints raise error 50000 here, unlike SQL Server,
            // which accepts them.
            if (k is not UniqueConstraintDefinition u) throw Unsupported(k);
            defs.Add($"{(u.IsPrimaryKey ? "PRIMARY KEY" : "UNIQUE")} ({string.Join(", ", u.Columns.Select(x => Q(x.Column.MultiPartIdentifier.Identifiers[^1].Value)))})");
        }
        return new Plan { Kind = PlanKind.Ddl, Sql = $"CREATE TABLE {Q(name)} ({string.Join(", ", defs)})", NewRel = new Rel(name, false, cols) };
    }

    Plan CreateView(CreateViewStatement v, string text)
    {
        var name = v.SchemaObjectName.BaseIdentifier.Value;
        if (cat.Find(name) != null) throw new TSqlError(2714, 16, $"There is already an object named '{name}' in the database.");
        var (sql, cols) = Query(v.SelectStatement.QueryExpression, null, null);
        for (int i = 0; i < v.Columns.Count && i < cols.Count; i++) cols[i].Name = v.Columns[i].Value;
        for (int i = 0; i < cols.Count; i++)
        {
            if (cols[i].Name == "")
                throw new TSqlError(4511, 16, $"Create View or Function failed because no column name was specified for column {i + 1}.");
            if (cols.Take(i).Any(x => F(x.Name) == F(cols[i].Name)))
                throw new TSqlError(4506, 16, $"Column names in each view or function must be unique. Column name '{cols[i].Name}' in view or function '{name}' is specified more than once.");
        }
        return new Plan { Kind = PlanKind.Ddl, Sql = $"CREATE VIEW {Q(name)} AS {sql}", NewRel = new Rel(name, true, cols), ViewText = text };
    }
}
