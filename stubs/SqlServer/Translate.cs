// Replaces Microsoft SQL Server's query processor front end: translates T-SQL queries, DML and CREATE TABLE
// (ScriptDom syntax trees) into PostgreSQL text, with SQL Server's functions, conversions and case-insensitive '='.
using System.Text;
using Microsoft.SqlServer.TransactSql.ScriptDom;
using Npgsql;

namespace SqlServerStandIn;

public sealed partial class Engine
{
    sealed class Src { public string Alias, Table; public Dictionary<string, Kind> Cols; }
    sealed record TableInfo(List<(string col, Kind kind, bool identity)> Cols);

    static readonly object schemaLock = new();
    static Dictionary<string, TableInfo> tables = new();
    static Dictionary<string, string> origNames = new();
    static Dictionary<string, List<string>> keys = new();
    readonly List<List<Src>> scopes = new();

    // ---------------- schema cache ----------------

    public static void Setup(NpgsqlConnection c)
    {
        // Apart from empty and time-only strings, tsql_dt hands the text to PostgreSQL's own
        // timestamp input, so accepted formats follow PostgreSQL's DateStyle rather than SQL
        // Server's language and DATEFORMAT settings.
        foreach (var sql in new[] {
            "CREATE OR REPLACE FUNCTION tsql_dt(t text) RETURNS timestamp LANGUAGE sql STABLE AS $$ SELECT CASE WHEN t IS NULL THEN NULL " +
            "WHEN btrim(t) = '' THEN timestamp '1900-01-01' WHEN btrim(t) ~ '^\\d{1,2}:\\d' THEN timestamp '1900-01-01' + btrim(t)::time ELSE btrim(t)::timestamp END $$",
            "CREATE OR REPLACE FUNCTION tsql_str(x numeric, len int DEFAULT 10, decs int DEFAULT 0) RETURNS varchar LANGUAGE sql IMMUTABLE AS $$ " +
            "SELECT CASE WHEN x IS NULL THEN NULL WHEN length(round(x, decs)::text) > len THEN repeat('*', len) ELSE lpad(round(x, decs)::text, len) END $$" })
            new NpgsqlCommand(sql, c).ExecuteNonQuery();
    }

    public static void LoadSchema(NpgsqlConnection c, bool force)
    {
        lock (schemaLock)
        {
            if (!force && tables.Count > 0) return;
            var t = new Dictionary<string, TableInfo>(); var o = new Dictionary<string, string>();
            using var cmd = new NpgsqlCommand("SELECT c.table_name, c.column_name, c.data_type, CASE WHEN c.is_identity = 'YES' OR c.column_default LIKE 'nextval(%' THEN 'YES' END, " +
                "col_description(format('%I', c.table_name)::regclass, c.ordinal_position::int) FROM information_schema.columns c " +
                "WHERE c.table_schema = 'public' ORDER BY c.table_name, c.ordinal_position", c);
            using var r = cmd.ExecuteReader();
            while (r.Read())
            {
                var tn = r.GetString(0);
                if (!t.TryGetValue(tn, out var ti)) t[tn] = ti = new TableInfo(new());
                ti.Cols.Add((r.GetString(1), SqlType.FromPg(r.GetString(2)), !r.IsDBNull(3)));
                if (!r.IsDBNull(4)) o[r.GetString(1)] = r.GetString(4);
            }
            r.Close();
            var k = new Dictionary<string, List<string>>();
            using var kc = new NpgsqlCommand("SELECT tc.table_name, u.column_name FROM information_schema.table_constraints tc JOIN information_schema.key_column_usage u " +
                "ON u.constraint_name = tc.constraint_name AND u.table_schema = tc.table_schema WHERE tc.constraint_type = 'PRIMARY KEY' AND tc.table_schema = 'public' " +
                "ORDER BY tc.table_name, u.ordinal_position", c);
            using (var kr = kc.ExecuteReader())
                while (kr.Read())
                {
                    if (!k.TryGetValue(kr.GetString(0), out var cols)) k[kr.GetString(0)] = cols = new();
                    cols.Add(kr.GetString(1));
                }
            tables = t; origNames = o; keys = k;
        }
    }

    /// <summary>
    /// A column without a stored comment is reported in upper case, not in the spelling it was
    /// declared with.
    /// </summary>
    static string OrigName(string pgName) => origNames.TryGetValue(pgName, out var o) ? o : pgName.ToUpperInvariant();
    static string Q(string id) => "\"" + id.ToLowerInvariant().Replace("\"", "\"\"") + "\"";
    static string TableName(SchemaObjectName n) => n.BaseIdentifier.Value.ToLowerInvariant();

    // ---------------- scopes ----------------

    void Push(FromClause from)
    {
        var list = new List<Src>(); scopes.Add(list);
        if (from != null) foreach (var t in from.TableReferences) Collect(t, list);
    }
    void Pop() => scopes.RemoveAt(scopes.Count - 1);

    void Collect(TableReference t, List<Src> list)
    {
        switch (t)
        {
            case NamedTableReference n:
            {
                var name = TableName(n.SchemaObject);
                var cols = tables.TryGetValue(name, out var ti) ? ti.Cols.ToDictionary(c => c.col, c => c.kind) : new();
                list.Add(new Src { Alias = (n.Alias?.Value ?? name).ToLowerInvariant(), Table = name, Cols = cols });
                break;
            }
            case JoinTableReference j: Collect(j.FirstTableReference, list); Collect(j.SecondTableReference, list); break;
            case JoinParenthesisTableReference p: Collect(p.Join, list); break;
            case QueryDerivedTable d:
            {
                var cols = new Dictionary<string, Kind>();
                if (First(d.QueryExpression) is QuerySpecification qs)
                {
                    Push(qs.FromClause);
                    foreach (var e in qs.SelectElements.OfType<SelectScalarExpression>())
                    {
                        var nm = e.ColumnName?.Value ?? (e.Expression as ColumnReferenceExpression)?.MultiPartIdentifier.Identifiers[^1].Value;
                        if (nm != null) cols[nm.ToLowerInvariant()] = TypeOf(e.Expression);
                    }
                    Pop();
                }
                list.Add(new Src { Alias = d.Alias.Value.ToLowerInvariant(), Cols = cols });
                break;
            }
        }
    }
    static QueryExpression First(QueryExpression q) => q switch
    {
        BinaryQueryExpression b => First(b.FirstQueryExpression), QueryParenthesisExpression p => First(p.QueryExpression), _ => q,
    };

    Kind ColKind(ColumnReferenceExpression c)
    {
        var ids = c.MultiPartIdentifier?.Identifiers; if (ids == null || ids.Count == 0) return Kind.Unknown;
        var col = ids[^1].Value.ToLowerInvariant(); var q = ids.Count >= 2 ? ids[^2].Value.ToLowerInvariant() : null;
        for (int i = scopes.Count - 1; i >= 0; i--)
            foreach (var s in scopes[i])
                if ((q == null || s.Alias == q || s.Table == q) && s.Cols.TryGetValue(col, out var k)) return k;
        var all = tables.Values.SelectMany(t => t.Cols).Where(x => x.col == col).Select(x => x.kind).Distinct().ToList();
        return all.Count == 1 ? all[0] : Kind.Unknown;
    }

    // ---------------- types of expressions ----------------

    Kind TypeOf(ScalarExpression e)
    {
        switch (e)
        {
            case StringLiteral: return Kind.Text;
            case IntegerLiteral: return Kind.Int;
            case NumericLiteral or RealLiteral or MoneyLiteral: return Kind.Num;
            case BinaryLiteral: return Kind.Bin;
            case NullLiteral: return Kind.Unknown;
            case VariableReference v:
                if (vars.TryGetValue(v.Name, out var var)) return var.Type.Kind;
                return prms.TryGetValue(v.Name, out var p) ? SqlType.KindOfValue(p) : Kind.Unknown;
            case GlobalVariableExpression: return Kind.Int;
            case ColumnReferenceExpression c: return ColKind(c);
            case ParenthesisExpression pe: return TypeOf(pe.Expression);
            case UnaryExpression u: return TypeOf(u.Expression);
            case BinaryExpression b:
            {
                Kind a = TypeOf(b.FirstExpression), c = TypeOf(b.SecondExpression);
                if (b.BinaryExpressionType == BinaryExpressionType.Add && IsConcat(a, c)) return Kind.Text;
                if (a == Kind.Date || c == Kind.Date) return Kind.Date;
                return (a is Kind.Int or Kind.Unknown) && (c is Kind.Int or Kind.Unknown) ? Kind.Int : Kind.Num;
            }
            case CastCall cc: return SqlType.Of(cc.DataType, true).Kind;
            case ConvertCall cv: return SqlType.Of(cv.DataType, true).Kind;
            case SearchedCaseExpression sc: return CaseKind(sc.WhenClauses.Select(x => x.ThenExpression), sc.ElseExpression);
            case SimpleCaseExpression sc: return CaseKind(sc.WhenClauses.Select(x => x.ThenExpression), sc.ElseExpression);
            case ScalarSubquery sq:
                if (First(sq.QueryExpression) is QuerySpecification qs && qs.SelectElements.FirstOrDefault() is SelectScalarExpression se)
                { Push(qs.FromClause); try { return TypeOf(se.Expression); } finally { Pop(); } }
                return Kind.Unknown;
            case FunctionCall f:
            {
                var a = f.Parameters;
                switch (f.FunctionName.Value.ToUpperInvariant())
                {
                    case "RTRIM": case "LTRIM": case "UPPER": case "STR":
                        return Kind.Text;
                    case "GETDATE": return Kind.Date;
                    case "COUNT": case "ISNUMERIC":
                        return Kind.Int;
                    case "ISNULL": return a.Select(TypeOf).FirstOrDefault(k => k != Kind.Unknown);
                    default: return a.Count > 0 ? TypeOf(a[0]) : Kind.Unknown;
                }
            }
            default: return Kind.Unknown;
        }
    }
    Kind CaseKind(IEnumerable<ScalarExpression> results, ScalarExpression other)
        => results.Append(other).Where(x => x != null).Select(TypeOf).FirstOrDefault(k => k != Kind.Unknown);
    static bool IsConcat(Kind a, Kind b) => (a == Kind.Text && b is Kind.Text or Kind.Unknown) || (b == Kind.Text && a is Kind.Unknown);

    // ---------------- queries ----------------

    (string, List<string>) Translate(QueryExpression qe, SelectStatement sel)
    {
        var names = new List<string>();
        var sql = Query(qe, names);
        // SQL Server returns an unordered single-table read in clustered (primary) key order, and the
        // forms' first/last navigation relies on it; PostgreSQL returns rows in storage order.
        if (qe is QuerySpecification { OrderByClause: null, GroupByClause: null, UniqueRowFilter: not UniqueRowFilter.Distinct } qs
            && qs.FromClause?.TableReferences.Count == 1 && Leftmost(qs.FromClause.TableReferences[0]) is NamedTableReference n
            && keys.TryGetValue(TableName(n.SchemaObject), out var pk) && !HasAggregate(qs))
        {
            var order = " ORDER BY " + string.Join(", ", pk.Select(col => Q(n.Alias?.Value ?? TableName(n.SchemaObject)) + "." + Q(col)));
            var limit = sql.LastIndexOf(" LIMIT ", StringComparison.Ordinal);
            sql = qs.TopRowFilter != null && limit >= 0 ? sql.Insert(limit, order) : sql + order;
        }
        return (sql, names.Contains(null) ? null : names);
    }

    static TableReference Leftmost(TableReference t) => t is QualifiedJoin j ? Leftmost(j.FirstTableReference) : t;

    static bool HasAggregate(QuerySpecification qs)
    {
        var v = new AggregateFinder();
        foreach (var e in qs.SelectElements) e.Accept(v);
        return v.Found;
    }

    sealed class AggregateFinder : TSqlFragmentVisitor
    {
        public bool Found;
        public override void Visit(FunctionCall f) =>
            Found |= f.FunctionName.Value.ToUpperInvariant() is "MAX" or "MIN" or "SUM" or "COUNT";
        public override void ExplicitVisit(ScalarSubquery s) { }
    }

    string Query(QueryExpression qe, List<string> names = null)
    {
        switch (qe)
        {
            case QueryParenthesisExpression p: return "(" + Query(p.QueryExpression, names) + ")" + OrderLimit(qe, null);
            case BinaryQueryExpression b:
            {
                var op = b.BinaryQueryExpressionType switch { BinaryQueryExpressionType.Union => "UNION", BinaryQueryExpressionType.Except => "EXCEPT", _ => "INTERSECT" };
                return Query(b.FirstQueryExpression, names) + " " + op + (b.All ? " ALL " : " ") + Query(b.SecondQueryExpression) + OrderLimit(qe, null);
            }
        }
        var qs = (QuerySpecification)qe;
        Push(qs.FromClause);
        try
        {
            var sb = new StringBuilder("SELECT ");
            if (qs.UniqueRowFilter == UniqueRowFilter.Distinct) sb.Append("DISTINCT ");
            var els = new List<string>();
            foreach (var e in qs.SelectElements)
            {
                switch (e)
                {
                    case SelectScalarExpression s:
                        els.Add(Expr(s.Expression, Kind.Unknown) + (s.ColumnName != null ? " AS " + Q(s.ColumnName.Value) : ""));
                        names?.Add(s.ColumnName?.Value ?? (s.Expression as ColumnReferenceExpression)?.MultiPartIdentifier?.Identifiers[^1].Value ?? "");
                        break;
                    case SelectStarExpression st:
                        els.Add(st.Qualifier == null ? "*" : string.Join(".", st.Qualifier.Identifiers.Select(i => Q(i.Value))) + ".*");
                        names?.Add(null);
                        break;
                    case SelectSetVariable sv: els.Add(Expr(sv.Expression, Kind.Unknown)); names?.Add(""); break;
                }
            }
            sb.Append(string.Join(", ", els));
            if (qs.FromClause != null) sb.Append(" FROM ").Append(string.Join(", ", qs.FromClause.TableReferences.Select(Table)));
            if (qs.WhereClause != null) sb.Append(" WHERE ").Append(Bool(qs.WhereClause.SearchCondition));
            if (qs.GroupByClause != null)
                sb.Append(" GROUP BY ").Append(string.Join(", ", qs.GroupByClause.GroupingSpecifications.OfType<ExpressionGroupingSpecification>().Select(g => Expr(g.Expression, Kind.Unknown))));
            if (qs.HavingClause != null) sb.Append(" HAVING ").Append(Bool(qs.HavingClause.SearchCondition));
            sb.Append(OrderLimit(qs, qs.TopRowFilter));
            return sb.ToString();
        }
        finally { Pop(); }
    }

    string OrderLimit(QueryExpression qe, TopRowFilter top)
    {
        var s = "";
        if (qe.OrderByClause != null)
            s += " ORDER BY " + string.Join(", ", qe.OrderByClause.OrderByElements.Select(o => Expr(o.Expression, Kind.Unknown) + (o.SortOrder == SortOrder.Descending ? " DESC" : "")));
        if (top != null) s += " LIMIT " + Expr(top.Expression, Kind.Int);
        return s;
    }

    string Table(TableReference t)
    {
        switch (t)
        {
            case NamedTableReference n: return Q(TableName(n.SchemaObject)) + (n.Alias != null ? " " + Q(n.Alias.Value) : "");
            case QualifiedJoin j:
            {
                var kind = j.QualifiedJoinType switch { QualifiedJoinType.LeftOuter => "LEFT JOIN", QualifiedJoinType.RightOuter => "RIGHT JOIN", QualifiedJoinType.FullOuter => "FULL JOIN", _ => "JOIN" };
                return Table(j.FirstTableReference) + " " + kind + " " + Table(j.SecondTableReference) + " ON " + Bool(j.SearchCondition);
            }
            case UnqualifiedJoin u:
                return u.UnqualifiedJoinType switch
                {
                    UnqualifiedJoinType.CrossApply => Table(u.FirstTableReference) + " CROSS JOIN LATERAL " + Table(u.SecondTableReference),
                    UnqualifiedJoinType.OuterApply => Table(u.FirstTableReference) + " LEFT JOIN LATERAL " + Table(u.SecondTableReference) + " ON true",
                    _ => Table(u.FirstTableReference) + " CROSS JOIN " + Table(u.SecondTableReference),
                };
            case JoinParenthesisTableReference p: return "(" + Table(p.Join) + ")";
            case QueryDerivedTable d: return "(" + Query(d.QueryExpression) + ") " + Q(d.Alias.Value);
            default: throw new SqlError(50000, 16, $"The stand-in does not support {t.GetType().Name}.");
        }
    }

    // ---------------- conditions ----------------

    string Bool(BooleanExpression b)
    {
        switch (b)
        {
            case BooleanBinaryExpression bb: return "(" + Bool(bb.FirstExpression) + (bb.BinaryExpressionType == BooleanBinaryExpressionType.And ? " AND " : " OR ") + Bool(bb.SecondExpression) + ")";
            case BooleanNotExpression n: return "NOT (" + Bool(n.Expression) + ")";
            case BooleanParenthesisExpression p: return "(" + Bool(p.Expression) + ")";
            case BooleanIsNullExpression i: return "(" + Expr(i.Expression, Kind.Unknown) + (i.IsNot ? ") IS NOT NULL" : ") IS NULL");
            case ExistsPredicate e: return "EXISTS (" + Query(e.Subquery.QueryExpression) + ")";
            case BooleanComparisonExpression c:
            {
                var op = c.ComparisonType switch
                {
                    BooleanComparisonType.Equals => "=", BooleanComparisonType.GreaterThan => ">", BooleanComparisonType.LessThan => "<",
                    BooleanComparisonType.GreaterThanOrEqualTo or BooleanComparisonType.NotLessThan => ">=",
                    BooleanComparisonType.LessThanOrEqualTo or BooleanComparisonType.NotGreaterThan => "<=", _ => "<>",
                };
                return Compare(c.FirstExpression, c.SecondExpression, op);
            }
            case BooleanTernaryExpression t:
            {
                var k = new[] { t.FirstExpression, t.SecondExpression, t.ThirdExpression }.Select(TypeOf).MaxBy(Prec);
                return "(" + Expr(t.FirstExpression, k) + (t.TernaryExpressionType == BooleanTernaryExpressionType.NotBetween ? " NOT" : "") + " BETWEEN " +
                       Expr(t.SecondExpression, k) + " AND " + Expr(t.ThirdExpression, k) + ")";
            }
            case LikePredicate l:
                // ILIKE gives case-insensitive matching, but its patterns know only % and _; SQL
                // Server's [abc] and [^abc] sets are matched here as literal characters.
                return "((" + Expr(l.FirstExpression, Kind.Unknown) + ")::text" + (l.NotDefined ? " NOT" : "") + " ILIKE " + Expr(l.SecondExpression, Kind.Text) + ")";
            case InPredicate i:
            {
                var k = i.Subquery != null ? TypeOf(i.Expression) : i.Values.Append(i.Expression).Select(TypeOf).MaxBy(Prec);
                var list = i.Subquery != null ? Query(i.Subquery.QueryExpression) : string.Join(", ", i.Values.Select(v => Expr(v, k)));
                return "(" + Expr(i.Expression, i.Subquery != null ? Kind.Unknown : k) + (i.NotDefined ? " NOT IN (" : " IN (") + list + "))";
            }
            default: throw new SqlError(50000, 16, $"The stand-in does not support {b.GetType().Name}.");
        }
    }

    /// <summary>A comparison with SQL Server's implicit conversions; text compares ignoring case and trailing spaces.</summary>
    string Compare(ScalarExpression a, ScalarExpression b, string op)
    {
        Kind ka = TypeOf(a), kb = TypeOf(b);
        bool ta = ka is Kind.Text or Kind.Unknown, tb = kb is Kind.Text or Kind.Unknown;
        if (ta && tb && (ka == Kind.Text || kb == Kind.Text))
        {
            string ea = Expr(a, Kind.Text), eb = Expr(b, Kind.Text);
            // Only = and <> drop trailing spaces; <, > and the other operators compare the raw
            // text, while SQL Server pads both sides for every comparison. Ordering follows
            // PostgreSQL's collation of the upper-cased text, not a SQL Server collation.
            return op is "=" or "<>" ? $"(upper(rtrim({ea})) {op} upper(rtrim({eb})))" : $"(upper({ea}) {op} upper({eb}))";
        }
        var k = Prec(ka) >= Prec(kb) ? ka : kb;
        return "(" + Expr(a, k) + " " + op + " " + Expr(b, k) + ")";
    }

    /// <summary>SQL Server's data type precedence: the lower kind is converted to the higher one.</summary>
    static int Prec(Kind k) => k switch { Kind.Date => 6, Kind.Time => 5, Kind.Num => 4, Kind.Int => 3, Kind.Bool => 2, Kind.Unknown => 0, _ => 1 };

    // ---------------- expressions ----------------

    static bool IsAtom(ScalarExpression e) => e is Literal || e is VariableReference || e is GlobalVariableExpression ||
        (e is UnaryExpression u && u.UnaryExpressionType == UnaryExpressionType.Positive && IsAtom(u.Expression));

    /// <summary>PostgreSQL text of an expression; want is the kind the context needs (SQL Server converts to it).</summary>
    string Expr(ScalarExpression e, Kind want)
    {
        if (IsAtom(e)) return Atom(e, want);
        var k = TypeOf(e); var s = Raw(e, want);
        if (want == Kind.Unknown || want == k || k == Kind.Unknown) return s;
        // Dates converted to text use to_char with DD and HH12, which pad with a zero, so a
        // one-digit day or hour shows as 05 where SQL Server's default style puts a space before
        // the 5.
        return (want, k) switch
        {
            (Kind.Date, Kind.Text) => $"tsql_dt({s})",
            (Kind.Num or Kind.Int, Kind.Text) => $"({s})::numeric",
            (Kind.Num or Kind.Int, Kind.Bool) => $"({s})::int",
            (Kind.Text, Kind.Num or Kind.Int or Kind.Bool) => $"({s})::text",
            (Kind.Text, Kind.Date) => $"to_char({s}, 'Mon DD YYYY HH12:MIAM')",
            (Kind.Bool, Kind.Num or Kind.Int) => $"(({s}) <> 0)",
            (Kind.Time, Kind.Text) => $"(tsql_dt({s}))::time",
            _ => s,
        };
    }

    string Atom(ScalarExpression e, Kind want)
    {
        switch (e)
        {
            case UnaryExpression u: return Atom(u.Expression, want);
            case NullLiteral: return "NULL";
            case StringLiteral s: return SqlType.Literal(s.Value, want);
            case IntegerLiteral i: return want is Kind.Unknown or Kind.Int or Kind.Num ? i.Value : SqlType.Literal(SqlType.ToNumber(i.Value), want);
            case NumericLiteral n: return want is Kind.Unknown or Kind.Num or Kind.Int ? n.Value : SqlType.Literal(SqlType.ToNumber(n.Value), want);
            case RealLiteral r: return $"({r.Value}::float8)";
            case MoneyLiteral m: return m.Value.TrimStart('$');
            case BinaryLiteral bl: return $"'\\x{bl.Value[2..]}'::bytea";
            case DefaultLiteral: return "DEFAULT";
            case GlobalVariableExpression g: return SqlType.Literal(Global(g.Name), want);
            case VariableReference v:
                if (vars.TryGetValue(v.Name, out var var))
                {
                    if (var.Value == null) return "NULL::" + var.Type.Pg;
                    var lit = SqlType.Literal(var.Value, want);
                    return (want == Kind.Unknown || want == var.Type.Kind) && var.Type.Kind is Kind.Num or Kind.Int ? $"({lit}::{var.Type.Pg})" : lit;
                }
                return SqlType.Literal(VarValue(v.Name), want);
            case Literal l: return SqlType.Literal(l.Value, want);
        }
        throw new InvalidOperationException();
    }

    string Raw(ScalarExpression e, Kind want)
    {
        switch (e)
        {
            case ColumnReferenceExpression c:
            {
                if (c.ColumnType == ColumnType.Wildcard) return "*";
                return string.Join(".", c.MultiPartIdentifier.Identifiers.Skip(Math.Max(0, c.MultiPartIdentifier.Identifiers.Count - 2)).Select(i => Q(i.Value)));
            }
            case ParenthesisExpression p: return "(" + Expr(p.Expression, want) + ")";
            case UnaryExpression u:
                return u.UnaryExpressionType switch
                {
                    UnaryExpressionType.Negative => "(-" + Expr(u.Expression, Kind.Num) + ")",
                    UnaryExpressionType.BitwiseNot => "(~" + Expr(u.Expression, Kind.Int) + ")",
                    _ => Expr(u.Expression, want),
                };
            case BinaryExpression b:
            {
                Kind ka = TypeOf(b.FirstExpression), kb = TypeOf(b.SecondExpression);
                if (b.BinaryExpressionType == BinaryExpressionType.Add && IsConcat(ka, kb))
                    return "(" + Expr(b.FirstExpression, Kind.Text) + "::text || " + Expr(b.SecondExpression, Kind.Text) + "::text)";
                if (ka == Kind.Date && b.BinaryExpressionType is BinaryExpressionType.Add or BinaryExpressionType.Subtract && kb != Kind.Date)
                    return "(" + Expr(b.FirstExpression, Kind.Date) + (b.BinaryExpressionType == BinaryExpressionType.Add ? " + " : " - ") + "(" + Expr(b.SecondExpression, Kind.Num) + ") * interval '1 day')";
                var kn = (ka is Kind.Int or Kind.Unknown) && (kb is Kind.Int or Kind.Unknown) ? Kind.Int : Kind.Num;
                var op = b.BinaryExpressionType switch
                {
                    BinaryExpressionType.Add => "+", BinaryExpressionType.Subtract => "-", BinaryExpressionType.Multiply => "*", BinaryExpressionType.Divide => "/",
                    BinaryExpressionType.Modulo => "%", BinaryExpressionType.BitwiseAnd => "&", BinaryExpressionType.BitwiseOr => "|", _ => "#",
                };
                return "(" + Expr(b.FirstExpression, kn) + " " + op + " " + Expr(b.SecondExpression, kn) + ")";
            }
            case ScalarSubquery sq: return "(" + Query(sq.QueryExpression) + ")";
            case CastCall cc: return Cast(cc.Parameter, SqlType.Of(cc.DataType, true), null);
            case ConvertCall cv: return Cast(cv.Parameter, SqlType.Of(cv.DataType, true), cv.Style);
            case SearchedCaseExpression sc:
            {
                var k = TypeOf(sc);
                return "(CASE" + string.Concat(sc.WhenClauses.Select(w => " WHEN " + Bool(w.WhenExpression) + " THEN " + Expr(w.ThenExpression, k))) +
                       (sc.ElseExpression != null ? " ELSE " + Expr(sc.ElseExpression, k) : "") + " END)";
            }
            case SimpleCaseExpression sc:
            {
                var k = TypeOf(sc);
                return "(CASE" + string.Concat(sc.WhenClauses.Select(w => " WHEN " + Compare(sc.InputExpression, w.WhenExpression, "=") + " THEN " + Expr(w.ThenExpression, k))) +
                       (sc.ElseExpression != null ? " ELSE " + Expr(sc.ElseExpression, k) : "") + " END)";
            }
            case FunctionCall f: return Function(f);
            default: throw new SqlError(50000, 16, $"The stand-in does not support {e.GetType().Name}.");
        }
    }

    string Function(FunctionCall f)
    {
        var a = f.Parameters; var name = f.FunctionName.Value.ToUpperInvariant();
        string A(int i, Kind k = Kind.Unknown) => Expr(a[i], k);
        string T(int i) => TypeOf(a[i]) switch { Kind.Bool => $"({A(i)})::int::text", Kind.Date => $"to_char({A(i)}, 'Mon DD YYYY HH12:MIAM')", _ => $"({A(i)})::text" };
        switch (name)
        {
            case "ISNULL":
            {
                var k = TypeOf(f);
                return $"coalesce({A(0, k)}, {A(1, k)})";
            }
            // The result is rounded to whole milliseconds, while SQL Server's datetime holds steps
            // of 1/300 second.
            case "GETDATE": return "clock_timestamp()::timestamp(3)";
            case "RTRIM": case "LTRIM": case "UPPER": return $"{name.ToLowerInvariant()}({T(0)})";
            case "STR": return $"tsql_str(({A(0, Kind.Num)})::numeric" + (a.Count > 1 ? ", " + A(1, Kind.Int) : "") + (a.Count > 2 ? ", " + A(2, Kind.Int) : "") + ")";
            case "ROUND": return $"round(({A(0, Kind.Num)})::numeric, {A(1, Kind.Int)})";
            case "COUNT":
                return "count(" + (f.UniqueRowFilter == UniqueRowFilter.Distinct ? "DISTINCT " : "") + string.Join(", ", a.Select(x => Expr(x, Kind.Unknown))) + ")::int";
            case "SUM": case "MAX": case "MIN":
                return name.ToLowerInvariant() + "(" + (f.UniqueRowFilter == UniqueRowFilter.Distinct ? "DISTINCT " : "") + A(0) + ")";
            // Only plain decimal numbers match this pattern; SQL Server's ISNUMERIC also returns 1
            // for strings such as '$' or '1e5'.
            case "ISNUMERIC": return $"(CASE WHEN {T(0)} ~ '^\\s*[-+]?([0-9]+\\.?[0-9]*|\\.[0-9]+)\\s*$' THEN 1 ELSE 0 END)";
            // Any other function goes to PostgreSQL under its lower-cased name with its arguments
            // unconverted, so it works only where PostgreSQL has a function of that name with the
            // same meaning; a function SQL Server knows but PostgreSQL lacks fails there.
            default: return name.ToLowerInvariant() + "(" + string.Join(", ", a.Select(x => Expr(x, Kind.Unknown))) + ")";
        }
    }

    /// <summary>
    /// Only styles 103, 112 and 120 are known; any other CONVERT style, such as 101 (mm/dd/yyyy),
    /// falls back to the default text format instead of giving SQL Server's layout.
    /// </summary>
    static readonly Dictionary<int, string> DateStyles = new()
    {
        [103] = "DD/MM/YYYY", [112] = "YYYYMMDD", [120] = "YYYY-MM-DD HH24:MI:SS",
    };

    /// <summary>CAST / CONVERT with SQL Server's results (style 103 = dd/mm/yyyy, VARCHAR without length = 30).</summary>
    string Cast(ScalarExpression x, SqlType t, ScalarExpression style)
    {
        var k = TypeOf(x);
        if (IsAtom(x) && !(style != null && k == Kind.Date))
        {
            var v = x is VariableReference vr ? VarValue(vr.Name) : x is GlobalVariableExpression g ? Global(g.Name) : x is Literal l && l is not NullLiteral ? (object)l.Value : null;
            if (x is IntegerLiteral or NumericLiteral) v = SqlType.ToNumber(v);
            return v == null ? "NULL::" + t.Pg : "(" + SqlType.Literal(t.Coerce(v), Kind.Unknown) + "::" + t.Pg + ")";
        }
        var e = Expr(x, Kind.Unknown);
        switch (t.Kind)
        {
            case Kind.Text:
            {
                int st = style is IntegerLiteral il ? int.Parse(il.Value) : 0;
                string s = k switch
                {
                    Kind.Date => $"to_char({e}, '{(DateStyles.TryGetValue(st, out var f) ? f : "Mon DD YYYY HH12:MIAM")}')",
                    Kind.Bool => $"({e})::int::text",
                    _ => $"({e})::text",
                };
                if (t.Fixed) return $"({s})::char({t.Len})";
                return t.Len > 0 ? $"left({s}, {t.Len})" : s;
            }
            case Kind.Date:
                return k switch
                {
                    Kind.Text or Kind.Unknown => $"tsql_dt(({e})::text)",
                    Kind.Int or Kind.Num => $"(timestamp '1900-01-01' + ({e}) * interval '1 day')",
                    _ => $"({e})::{t.Pg}",
                };
            case Kind.Time: return k is Kind.Text or Kind.Unknown ? $"(tsql_dt(({e})::text))::time" : $"({e})::time";
            case Kind.Int: return k switch { Kind.Bool => $"({e})::int", Kind.Int => $"({e})::{t.Pg}", _ => $"trunc(({e})::numeric)::{t.Pg}" };
            case Kind.Num: return k == Kind.Bool ? $"({e})::int::{t.Pg}" : $"({e})::{t.Pg}";
            // From text, only '1', 'true' and 'TRUE' give true and every other string gives false,
            // where SQL Server accepts true and false in any case, turns non-zero numeric strings
            // into 1 and fails on other text.
            case Kind.Bool: return k is Kind.Int or Kind.Num ? $"(({e}) <> 0)" : k == Kind.Text ? $"(btrim({e}) IN ('1', 'true', 'TRUE'))" : $"({e})::boolean";
            default: return k == Kind.Text ? $"convert_to({e}, 'LATIN1')" : $"({e})::bytea";
        }
    }

    // ---------------- INSERT / UPDATE / DELETE ----------------

    Kind KindOfColumn(string table, string col) =>
        tables.TryGetValue(table, out var ti) ? ti.Cols.FirstOrDefault(c => c.col == col.ToLowerInvariant()).kind : Kind.Unknown;

    string Dml(DataModificationStatement st)
    {
        switch (st)
        {
            case InsertStatement ins:
            {
                var spec = ins.InsertSpecification;
                var table = TableName(((NamedTableReference)spec.Target).SchemaObject);
                var cols = spec.Columns.Count > 0 ? spec.Columns.Select(c => c.MultiPartIdentifier.Identifiers[^1].Value.ToLowerInvariant()).ToList()
                    : tables.TryGetValue(table, out var ti) ? ti.Cols.Where(c => !c.identity).Select(c => c.col).ToList() : new List<string>();
                var sb = new StringBuilder("INSERT INTO " + Q(table));
                if (cols.Count > 0) sb.Append(" (" + string.Join(", ", cols.Select(Q)) + ")");
                Push(null);
                try
                {
                    switch (spec.InsertSource)
                    {
                        case ValuesInsertSource v when v.IsDefaultValues: sb.Append(" DEFAULT VALUES"); break;
                        case ValuesInsertSource v:
                            sb.Append(" VALUES ").Append(string.Join(", ", v.RowValues.Select(r =>
                                "(" + string.Join(", ", r.ColumnValues.Select((x, i) => Expr(x, i < cols.Count ? KindOfColumn(table, cols[i]) : Kind.Unknown))) + ")")));
                            break;
                        case SelectInsertSource s: sb.Append(' ').Append(Query(s.Select)); break;
                        default: throw new SqlError(50000, 16, "The stand-in does not support this INSERT source.");
                    }
                }
                finally { Pop(); }
                return sb.ToString();
            }
            case UpdateStatement up:
            {
                var spec = up.UpdateSpecification;
                var table = TableName(((NamedTableReference)spec.Target).SchemaObject);
                if (spec.FromClause != null) throw new SqlError(50000, 16, "The stand-in does not support UPDATE ... FROM.");
                scopes.Add(new List<Src> { new() { Alias = table, Table = table, Cols = tables.TryGetValue(table, out var ti) ? ti.Cols.ToDictionary(c => c.col, c => c.kind) : new() } });
                try
                {
                    var sets = spec.SetClauses.OfType<AssignmentSetClause>().Select(s =>
                    {
                        var col = s.Column.MultiPartIdentifier.Identifiers[^1].Value;
                        var k = KindOfColumn(table, col);
                        var val = s.AssignmentKind == AssignmentKind.Equals ? Expr(s.NewValue, k)
                            : "(" + Q(col) + (s.AssignmentKind == AssignmentKind.AddEquals ? " + " : " - ") + Expr(s.NewValue, k) + ")";
                        return Q(col) + " = " + val;
                    });
                    return "UPDATE " + Q(table) + " SET " + string.Join(", ", sets) + (spec.WhereClause != null ? " WHERE " + Bool(spec.WhereClause.SearchCondition) : "");
                }
                finally { Pop(); }
            }
            case DeleteStatement del:
            {
                var spec = del.DeleteSpecification;
                var table = TableName(((NamedTableReference)spec.Target).SchemaObject);
                if (spec.FromClause != null) throw new SqlError(50000, 16, "The stand-in does not support DELETE ... FROM.");
                scopes.Add(new List<Src> { new() { Alias = table, Table = table, Cols = tables.TryGetValue(table, out var ti) ? ti.Cols.ToDictionary(c => c.col, c => c.kind) : new() } });
                try { return "DELETE FROM " + Q(table) + (spec.WhereClause != null ? " WHERE " + Bool(spec.WhereClause.SearchCondition) : ""); }
                finally { Pop(); }
            }
        }
        throw new InvalidOperationException();
    }

    // ---------------- CREATE TABLE and friends ----------------

    List<string> Ddl(TSqlStatement st)
    {
        var outp = new List<string>();
        switch (st)
        {
            case CreateTableStatement ct:
            {
                var table = TableName(ct.SchemaObjectName); var def = ct.Definition;
                var src = new Src { Alias = table, Table = table, Cols = def.ColumnDefinitions.ToDictionary(c => c.ColumnIdentifier.Value.ToLowerInvariant(), c => SqlType.Of(c.DataType, false).Kind) };
                scopes.Add(new List<Src> { src });
                try
                {
                    var parts = def.ColumnDefinitions.Select(c => ColumnDef(c, table, outp)).Concat(def.TableConstraints.Select(TableConstraint)).ToList();
                    outp.Add($"CREATE TABLE {Q(table)} ({string.Join(", ", parts)})");
                }
                finally { Pop(); }
                // SQL Server keeps the declared spelling of names; here tables and columns are
                // created lower-cased, and the spelling survives only in these comments.
                // LoadSchema reads the column comments back into origNames, keyed by column name
                // alone.
                outp.Add($"COMMENT ON TABLE {Q(table)} IS {SqlType.Literal(ct.SchemaObjectName.BaseIdentifier.Value, Kind.Text)}");
                foreach (var c in def.ColumnDefinitions)
                    outp.Add($"COMMENT ON COLUMN {Q(table)}.{Q(c.ColumnIdentifier.Value)} IS {SqlType.Literal(c.ColumnIdentifier.Value, Kind.Text)}");
                break;
            }
            case AlterTableAddTableElementStatement at:
            {
                var table = TableName(at.SchemaObjectName);
                scopes.Add(new List<Src> { new() { Alias = table, Table = table, Cols = tables.TryGetValue(table, out var ti) ? ti.Cols.ToDictionary(c => c.col, c => c.kind) : new() } });
                try
                {
                    foreach (var c in at.Definition.ColumnDefinitions)
                    {
                        outp.Add($"ALTER TABLE {Q(table)} ADD COLUMN {ColumnDef(c, table, outp)}");
                        outp.Add($"COMMENT ON COLUMN {Q(table)}.{Q(c.ColumnIdentifier.Value)} IS {SqlType.Literal(c.ColumnIdentifier.Value, Kind.Text)}");
                    }
                    foreach (var c in at.Definition.TableConstraints)
                        outp.Add(c is DefaultConstraintDefinition d ? $"ALTER TABLE {Q(table)} ALTER COLUMN {Q(d.Column.Value)} SET DEFAULT {Expr(d.Expression, KindOfColumn(table, d.Column.Value))}"
                            : $"ALTER TABLE {Q(table)} ADD {TableConstraint(c)}");
                }
                finally { Pop(); }
                break;
            }
            case CreateIndexStatement ci:
                // Only the column names are kept: CLUSTERED, ASC/DESC, INCLUDE and other index
                // options are dropped, so PostgreSQL builds an ordinary ascending B-tree index.
                outp.Add($"CREATE {(ci.Unique ? "UNIQUE " : "")}INDEX {Q(ci.Name.Value)} ON {Q(TableName(ci.OnName))} ({string.Join(", ", ci.Columns.Select(c => Q(c.Column.MultiPartIdentifier.Identifiers[^1].Value)))})");
                break;
            case DropTableStatement dt:
                foreach (var o in dt.Objects) outp.Add($"DROP TABLE {(dt.IsIfExists ? "IF EXISTS " : "")}{Q(TableName(o))}");
                break;
        }
        return outp;
    }

    /// <summary>A column; an IDENTITY that is not an integer type (NUMERIC(18,0)) takes its values from a sequence.</summary>
    string ColumnDef(ColumnDefinition c, string table, List<string> before)
    {
        var t = SqlType.Of(c.DataType, false);
        var s = Q(c.ColumnIdentifier.Value) + " " + t.Pg;
        // The seed and increment written in IDENTITY(seed, increment) are never read, so every
        // identity column and sequence here starts at 1 and steps by 1, whatever the declaration
        // says.
        if (c.IdentityOptions != null && t.Kind == Kind.Int) s += " GENERATED BY DEFAULT AS IDENTITY";
        else if (c.IdentityOptions != null)
        {
            var seq = Q(table + "_" + c.ColumnIdentifier.Value + "_seq");
            before.Add($"CREATE SEQUENCE IF NOT EXISTS {seq}");
            s += $" DEFAULT nextval('{seq.Replace("'", "''")}')";
        }
        if (c.DefaultConstraint != null) s += " DEFAULT " + Expr(c.DefaultConstraint.Expression, t.Kind);
        foreach (var k in c.Constraints)
            s += k switch
            {
                NullableConstraintDefinition n => n.Nullable ? " NULL" : " NOT NULL",
                UniqueConstraintDefinition u => Named(u) + (u.IsPrimaryKey ? " PRIMARY KEY" : " UNIQUE"),
                ForeignKeyConstraintDefinition f => Named(f) + $" REFERENCES {Q(TableName(f.ReferenceTableName))}" +
                    (f.ReferencedTableColumns.Count > 0 ? " (" + string.Join(", ", f.ReferencedTableColumns.Select(x => Q(x.Value))) + ")" : "") + Actions(f),
                CheckConstraintDefinition ch => Named(ch) + " CHECK (" + Bool(ch.CheckCondition) + ")",
                DefaultConstraintDefinition d => " DEFAULT " + Expr(d.Expression, t.Kind),
                _ => "",
            };
        return s;
    }

    static string Named(ConstraintDefinition c) => c.ConstraintIdentifier != null ? " CONSTRAINT " + Q(c.ConstraintIdentifier.Value) : "";
    static string Actions(ForeignKeyConstraintDefinition f)
    {
        static string A(DeleteUpdateAction a) => a switch { DeleteUpdateAction.Cascade => "CASCADE", DeleteUpdateAction.SetNull => "SET NULL", DeleteUpdateAction.SetDefault => "SET DEFAULT", _ => "NO ACTION" };
        return $" ON DELETE {A(f.DeleteAction)} ON UPDATE {A(f.UpdateAction)}";
    }

    string TableConstraint(ConstraintDefinition c) => (Named(c).TrimStart() + " " + c switch
    {
        UniqueConstraintDefinition u => (u.IsPrimaryKey ? "PRIMARY KEY (" : "UNIQUE (") + string.Join(", ", u.Columns.Select(x => Q(x.Column.MultiPartIdentifier.Identifiers[^1].Value))) + ")",
        ForeignKeyConstraintDefinition f => "FOREIGN KEY (" + string.Join(", ", f.Columns.Select(x => Q(x.Value))) + $") REFERENCES {Q(TableName(f.ReferenceTableName))}" +
            (f.ReferencedTableColumns.Count > 0 ? " (" + string.Join(", ", f.ReferencedTableColumns.Select(x => Q(x.Value))) + ")" : "") + Actions(f),
        CheckConstraintDefinition ch => "CHECK (" + Bool(ch.CheckCondition) + ")",
        _ => throw new SqlError(50000, 16, $"The stand-in does not support {c.GetType().Name} here."),
    }).Trim();
}
