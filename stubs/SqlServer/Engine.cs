// Replaces Microsoft SQL Server's batch execution: runs each T-SQL batch (parsed with ScriptDom) the way SQL Server
// would: variables, IF/WHILE, cursors, @@ values and transaction nesting here; each query or DML statement on PostgreSQL.
using System.Globalization;
using Microsoft.SqlServer.TransactSql.ScriptDom;
using Npgsql;

namespace SqlServerStandIn;

/// <summary>An error to send to the client as a SQL Server error.</summary>
public sealed class SqlError : Exception
{
    public int Number, Class; public bool AbortBatch;
    public SqlError(int number, int cls, string msg, bool abort = true) : base(msg) { Number = number; Class = cls; AbortBatch = abort; }
}

public sealed class Var { public SqlType Type; public object Value; }

public sealed partial class Engine : IDisposable
{
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
    readonly NpgsqlConnection pg;
    public bool Log = true;
    string batchText;
    int tranCount, lastError, fetchStatus = -1; ulong descriptor; static long nextDescriptor;
    bool noCount, inRpc, anyError;
    Dictionary<string, Var> vars = new(StringComparer.OrdinalIgnoreCase);
    Dictionary<string, object> prms = new(StringComparer.OrdinalIgnoreCase);
    readonly Dictionary<string, (SelectStatement sel, List<object[]> rows, int pos)> cursors = new(StringComparer.OrdinalIgnoreCase);
    TokenWriter w;
    (int status, int cmd, long count)? pendingDone;

    public Engine(string pgConn)
    {
        pg = new NpgsqlConnection(pgConn); pg.Open();
        Pg("SET datestyle = 'ISO, DMY'");
    }

    public void Dispose()
    {
        try { if (tranCount > 0) Pg("ROLLBACK"); } catch { }
        pg.Dispose();
    }

    /// <summary>Session reset asked by a pooled client connection.</summary>
    public void Reset()
    {
        if (tranCount > 0) { try { Pg("ROLLBACK"); } catch { } tranCount = 0; }
        vars.Clear(); cursors.Clear(); noCount = false;
    }

    // ---------------- batches ----------------

    /// <summary>Runs a request (batch text, or sp_executesql statement with parameters). Returns true if an error was sent.</summary>
    public bool Execute(string sql, Dictionary<string, object> ps, TokenWriter writer, bool rpc)
    {
        w = writer; inRpc = rpc; anyError = false; pendingDone = null; batchText = sql;
        prms = ps ?? new(StringComparer.OrdinalIgnoreCase);
        var script = new TSql160Parser(true).Parse(new StringReader(sql), out var errs) as TSqlScript;
        if (errs.Count > 0)
        {
            var e = errs[0];
            Error(new SqlError(102, 15, e.Message.StartsWith("Incorrect") ? e.Message : $"Incorrect syntax near line {e.Line}: {e.Message}"), e.Line);
        }
        else
            foreach (var batch in script.Batches)
            {
                vars = new(StringComparer.OrdinalIgnoreCase);
                try { foreach (var st in batch.Statements) Run(st); }
                catch (SqlError e) { Error(e, 0); }
                catch (ReturnSignal) { }
            }
        if (pendingDone is { } d) { pendingDone = null; w.Done(rpc ? 0xFF : 0xFD, d.status | (rpc ? 1 : 0), d.cmd, d.count); }
        else if (!rpc) w.Done(0xFD, anyError ? 2 : 0, 0, 0);
        return anyError;
    }

    void FlushDone() { if (pendingDone is { } d) { pendingDone = null; w.Done(inRpc ? 0xFF : 0xFD, d.status | 1, d.cmd, d.count); } }
    void Done(int cmd, long count, bool error = false)
    {
        FlushDone();
        pendingDone = ((error ? 2 : 0) | (noCount || error ? 0 : 0x10), cmd, count);
    }

    void Error(SqlError e, int line)
    {
        FlushDone(); anyError = true; lastError = e.Number;
        w.Message(true, e.Number, 1, e.Class, e.Message, line <= 0 ? 1 : line);
        if (Log) Console.WriteLine($"error {e.Number}: {e.Message}\n  in: {(batchText.Length > 400 ? batchText[..400] + "..." : batchText).ReplaceLineEndings(" ")}");
        Done(0, 0, true);
    }

    sealed class BreakSignal : Exception { }
    sealed class ContinueSignal : Exception { }
    sealed class ReturnSignal : Exception { }

    void Run(TSqlStatement st)
    {
        try { RunOne(st); }
        catch (SqlError e) when (!e.AbortBatch) { Error(e, st.StartLine); }
        catch (PostgresException e)
        {
            var se = Map(e);
            if (se.AbortBatch) throw se;
            Error(se, st.StartLine);
        }
        catch (NpgsqlException e) { throw new SqlError(50000, 16, e.Message); }
    }

    void RunOne(TSqlStatement st)
    {
        switch (st)
        {
            case DeclareVariableStatement d:
                // A name declared again in the same batch simply replaces the earlier variable
                // here; SQL Server stops with error 134 instead.
                foreach (var e in d.Declarations)
                    vars[e.VariableName.Value] = new Var { Type = SqlType.Of(e.DataType, false), Value = e.Value == null ? null : SqlType.Of(e.DataType, false).Coerce(Eval(e.Value)) };
                break;
            case SetVariableStatement s:
            {
                var v = GetVar(s.Variable.Name);
                object val = Eval(s.Expression);
                if (s.AssignmentKind != AssignmentKind.Equals) val = Eval(new BinaryExpression { FirstExpression = s.Variable, SecondExpression = s.Expression, BinaryExpressionType = s.AssignmentKind == AssignmentKind.AddEquals ? BinaryExpressionType.Add : BinaryExpressionType.Subtract });
                // Only SET, SELECT and DML set lastError to 0 here, while SQL Server clears
                // @@ERROR after every statement that succeeds, IF and PRINT included.
                v.Value = v.Type.Coerce(val); lastError = 0;
                break;
            }
            case SelectStatement sel: Select(sel); break;
            case InsertStatement or UpdateStatement or DeleteStatement:
            {
                var sql = Dml((DataModificationStatement)st);
                long n = Pg(sql);
                lastError = 0;
                Done(st is InsertStatement ? 0xC3 : st is DeleteStatement ? 0xC4 : 0xC5, n);
                break;
            }
            case IfStatement i:
                if (Cond(i.Predicate)) Run(i.ThenStatement); else if (i.ElseStatement != null) Run(i.ElseStatement);
                break;
            case WhileStatement wh:
                for (int guard = 0; Cond(wh.Predicate); guard++)
                {
                    // SQL Server sets no such limit; here a loop past 1,000,000 turns ends with
                    // error 50000.
                    if (guard > 1_000_000) throw new SqlError(50000, 16, "WHILE loop ran too long");
                    try { Run(wh.Statement); } catch (BreakSignal) { break; } catch (ContinueSignal) { }
                }
                break;
            case BeginEndBlockStatement b: foreach (var s in b.StatementList.Statements) Run(s); break;
            case BreakStatement: throw new BreakSignal();
            case ContinueStatement: throw new ContinueSignal();
            case ReturnStatement: throw new ReturnSignal();
            case DeclareCursorStatement dc: cursors[dc.Name.Value] = (dc.CursorDefinition.Select, null, 0); break;
            case OpenCursorStatement oc:
            {
                var c = Cursor(oc.Cursor);
                var (_, rows) = Query(Translate(c.sel.QueryExpression, c.sel));
                cursors[oc.Cursor.Name.Value] = (c.sel, rows, 0);
                break;
            }
            case FetchCursorStatement fc:
            {
                // Every FETCH moves forward one row over the rows read at OPEN, whatever direction
                // or position the statement names; SQL Server honors FIRST, PRIOR, ABSOLUTE and
                // the rest on scrollable cursors.
                var c = Cursor(fc.Cursor);
                if (c.rows == null) throw new SqlError(16917, 16, $"Cursor is not open.");
                if (c.pos < c.rows.Count)
                {
                    var row = c.rows[c.pos];
                    for (int k = 0; k < fc.IntoVariables.Count && k < row.Length; k++) { var v = GetVar(fc.IntoVariables[k].Name); v.Value = v.Type.Coerce(row[k]); }
                    fetchStatus = 0;
                }
                else fetchStatus = -1;
                cursors[fc.Cursor.Name.Value] = (c.sel, c.rows, c.pos + 1);
                break;
            }
            case CloseCursorStatement cc: { var c = Cursor(cc.Cursor); cursors[cc.Cursor.Name.Value] = (c.sel, null, 0); break; }
            case DeallocateCursorStatement dc: Cursor(dc.Cursor); cursors.Remove(dc.Cursor.Name.Value); break;
            case BeginTransactionStatement: BeginTran(); break;
            case CommitTransactionStatement: CommitTran(); break;
            // A savepoint name given to ROLLBACK is ignored, so the whole transaction is undone,
            // and SAVE TRANSACTION does nothing; in SQL Server a named rollback returns only to
            // that savepoint and keeps the transaction open.
            case RollbackTransactionStatement: RollbackTran(); break;
            case SaveTransactionStatement: break;
            case PredicateSetStatement ps when (ps.Options & SetOptions.NoCount) != 0: noCount = ps.IsOn; break;
            // Other SET options and USE are accepted and change nothing here, unlike SQL Server.
            case SetOnOffStatement or UseStatement or SetCommandStatement: break;
            case PrintStatement p: FlushDone(); w.Message(false, 0, 1, 0, Convert.ToString(Eval(p.Expression), Inv) ?? "", p.StartLine); break;
            case CreateTableStatement or AlterTableAddTableElementStatement or CreateIndexStatement or DropTableStatement:
                foreach (var s in Ddl(st)) Pg(s);
                LoadSchema(pg, true);
                break;
            case ExecuteStatement ex:
                // Every EXEC fails with error 2812 here, even for a procedure SQL Server would
                // run.
                throw new SqlError(2812, 16, $"Could not find stored procedure '{(ex.ExecuteSpecification.ExecutableEntity as ExecutableProcedureReference)?.ProcedureReference?.ProcedureReference?.Name?.BaseIdentifier.Value}'.");
            default: throw new SqlError(50000, 16, $"The SQL Server stand-in does not run {st.GetType().Name}.");
        }
    }

    (SelectStatement sel, List<object[]> rows, int pos) Cursor(CursorId id)
        => cursors.TryGetValue(id.Name.Value, out var c) ? c : throw new SqlError(16916, 16, $"A cursor with the name '{id.Name.Value}' does not exist.");

    Var GetVar(string name) => vars.TryGetValue(name, out var v) ? v : throw new SqlError(137, 15, $"Must declare the scalar variable \"{name}\".");

    void Select(SelectStatement sel)
    {
        var qs = sel.QueryExpression as QuerySpecification;
        if (qs != null && qs.SelectElements.Count > 0 && qs.SelectElements.All(e => e is SelectSetVariable))
        {
            // SELECT @v = expr, ... [FROM ...]: the variables take the values of the last row
            var (_, rows) = Query(Translate(qs, sel));
            if (rows.Count > 0)
            {
                var last = rows[^1];
                for (int k = 0; k < qs.SelectElements.Count; k++) { var v = GetVar(((SelectSetVariable)qs.SelectElements[k]).Variable.Name); v.Value = v.Type.Coerce(last[k]); }
            }
            lastError = 0;
            return;
        }
        var (cols, data) = Query(Translate(sel.QueryExpression, sel));
        FlushDone();
        w.ColMetadata(cols);
        foreach (var r in data) w.Row(cols, r);
        lastError = 0;
        Done(0xC1, data.Count);
    }

    bool Cond(BooleanExpression b) => Convert.ToInt32(Scalar("SELECT CASE WHEN " + Bool(b) + " THEN 1 ELSE 0 END")) == 1;

    object Eval(ScalarExpression e)
    {
        switch (e)
        {
            case VariableReference v: return VarValue(v.Name);
            case IntegerLiteral i: return long.TryParse(i.Value, out var l) ? (l is >= int.MinValue and <= int.MaxValue ? (int)l : l) : decimal.Parse(i.Value, Inv);
            case StringLiteral s: return s.Value;
            case NullLiteral: return null;
            case GlobalVariableExpression g: return Global(g.Name);
        }
        var r = Scalar("SELECT " + Expr(e, Kind.Unknown));
        return r is DBNull ? null : r;
    }

    object VarValue(string name)
    {
        if (vars.TryGetValue(name, out var v)) return v.Value;
        if (prms.TryGetValue(name, out var p)) return p;
        throw new SqlError(137, 15, $"Must declare the scalar variable \"{name}\".");
    }

    object Global(string name) => name.ToUpperInvariant() switch
    {
        "@@ERROR" => lastError, "@@FETCH_STATUS" => fetchStatus,
        _ => throw new SqlError(50000, 16, $"{name} is not supported by the stand-in."),
    };

    // ---------------- transactions ----------------

    public void TmBegin(TokenWriter tw) { w = tw; pendingDone = null; try { BeginTran(); } catch (SqlError e) { Error(e, 1); } FlushDone(); }
    public void TmCommit(TokenWriter tw) { w = tw; pendingDone = null; try { CommitTran(); } catch (SqlError e) { Error(e, 1); } catch (PostgresException e) { Error(Map(e), 1); } FlushDone(); }
    public void TmRollback(TokenWriter tw) { w = tw; pendingDone = null; try { RollbackTran(); } catch (SqlError e) { Error(e, 1); } FlushDone(); }

    void BeginTran()
    {
        if (tranCount == 0)
        {
            PgRaw("BEGIN"); descriptor = (ulong)Interlocked.Increment(ref nextDescriptor);
            FlushDone(); w.TranChange(8, descriptor);
        }
        tranCount++;
    }
    void CommitTran()
    {
        if (tranCount == 0) throw new SqlError(3902, 16, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.", false);
        if (--tranCount == 0)
        {
            FlushDone();
            try { PgRaw("COMMIT"); } finally { w.TranChange(9, descriptor); }
        }
    }
    void RollbackTran()
    {
        if (tranCount == 0) throw new SqlError(3903, 16, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.", false);
        PgRaw("ROLLBACK"); tranCount = 0;
        FlushDone(); w.TranChange(10, descriptor);
    }

    // ---------------- PostgreSQL ----------------

    void PgRaw(string sql) { using var c = new NpgsqlCommand(sql, pg); c.ExecuteNonQuery(); }

    /// <summary>Runs one command; inside a transaction a failure undoes only that statement, as in SQL Server.</summary>
    T Guarded<T>(string sql, Func<NpgsqlCommand, T> f)
    {
        if (Environment.GetEnvironmentVariable("STANDIN_TRACE") == "1") Console.WriteLine("pg: " + sql);
        using var c = new NpgsqlCommand(sql, pg);
        if (tranCount == 0) return f(c);
        PgRaw("SAVEPOINT stmt");
        try { var r = f(c); PgRaw("RELEASE SAVEPOINT stmt"); return r; }
        catch (PostgresException) { PgRaw("ROLLBACK TO SAVEPOINT stmt"); PgRaw("RELEASE SAVEPOINT stmt"); throw; }
    }
    long Pg(string sql) => Guarded(sql, c => (long)c.ExecuteNonQuery());
    object Scalar(string sql) => Guarded(sql, c => Norm(c.ExecuteScalar()));
    static object Norm(object v) => v switch
    {
        TimeSpan ts => ts.ToString(@"hh\:mm\:ss"), TimeOnly to => to.ToString("HH:mm:ss"), DateOnly d => d.ToDateTime(default), float f => (double)f, _ => v,
    };

    (List<Col>, List<object[]>) Query((string sql, List<string> names) q) => Guarded(q.sql, c =>
    {
        using var r = c.ExecuteReader();
        var cols = new List<Col>(); var rows = new List<object[]>();
        for (int i = 0; i < r.FieldCount; i++)
        {
            var t = r.GetFieldType(i);
            if (t == typeof(float)) t = typeof(double);
            else if (t == typeof(Guid) || t == typeof(char) || t == typeof(TimeSpan) || t == typeof(TimeOnly)) t = typeof(string);
            else if (t == typeof(DateOnly)) t = typeof(DateTime);
            string name = q.names != null && q.names.Count == r.FieldCount && q.names[i] != null ? q.names[i] : OrigName(r.GetName(i));
            cols.Add(new Col { Name = name, Type = t });
        }
        while (r.Read())
        {
            var v = new object[r.FieldCount]; r.GetValues(v); rows.Add(v);
            for (int i = 0; i < v.Length; i++)
                v[i] = Norm(v[i]);
        }
        foreach (var (col, i) in cols.Select((c, i) => (c, i)))
        {
            if (col.Type == typeof(decimal)) col.Scale = rows.Select(x => x[i] is decimal d ? d.Scale : 0).DefaultIfEmpty(0).Max();
            if (col.Type == typeof(string)) col.Max = rows.Any(x => x[i] is string s && s.Length > 4000);
        }
        return (cols, rows);
    });

    static string Quoted(string m) { int a = m.IndexOf('"'), b = m.IndexOf('"', a + 1); return a >= 0 && b > a ? OrigName(m[(a + 1)..b].Split('.')[^1]) : m; }

    static SqlError ForeignKey(string detail, string cons, string table)
    {
        var m = System.Text.RegularExpressions.Regex.Match(detail, "Key \\((.+?)\\)=.* is (still referenced from|not present in) table \"(.+?)\"");
        bool del = m.Groups[2].Value.StartsWith("still");
        string col = m.Success ? m.Groups[1].Value.ToUpperInvariant() : "", other = m.Success ? m.Groups[3].Value.ToUpperInvariant() : table;
        // A violation raised by an UPDATE gets the INSERT wording here, while SQL Server names the
        // UPDATE statement; the database named in the message is always Servicios.
        return new SqlError(547, 16, (del ? $"The DELETE statement conflicted with the REFERENCE constraint \"{cons}\"." : $"The INSERT statement conflicted with the FOREIGN KEY constraint \"{cons}\".") +
            $" The conflict occurred in database \"Servicios\", table \"dbo.{other}\", column '{col}'.", false);
    }

    static SqlError Map(PostgresException e)
    {
        string table = (e.TableName ?? "").ToUpperInvariant(), cons = (e.ConstraintName ?? "").ToUpperInvariant();
        var key = e.Detail != null && e.Detail.IndexOf("=(") is int i and >= 0 ? e.Detail[(i + 1)..e.Detail.IndexOf(')', i + 2)] + ")" : "";
        // A duplicate on a unique constraint or index that is not the primary key still gets the
        // PRIMARY KEY wording here; SQL Server says UNIQUE KEY, or gives error 2601 for a unique
        // index.
        return e.SqlState switch
        {
            "23505" => new SqlError(2627, 14, $"Violation of PRIMARY KEY constraint '{cons}'. Cannot insert duplicate key in object 'dbo.{table}'. The duplicate key value is {key}.", false),
            "23503" => ForeignKey(e.Detail ?? "", cons, table),
            "23502" => new SqlError(515, 16, $"Cannot insert the value NULL into column '{e.ColumnName?.ToUpperInvariant()}', table 'Servicios.dbo.{table}'; column does not allow nulls. INSERT fails.", false),
            "23514" => new SqlError(547, 16, $"The statement conflicted with the CHECK constraint \"{cons}\".", false),
            "22001" => new SqlError(8152, 16, "String or binary data would be truncated.", false),
            "22003" => new SqlError(8115, 16, "Arithmetic overflow error converting expression to data type numeric.", false),
            "22012" => new SqlError(8134, 16, "Divide by zero error encountered.", false),
            "21000" => new SqlError(512, 16, "Subquery returned more than 1 value. This is not permitted when the subquery follows =, !=, <, <= , >, >= or when the subquery is used as an expression.", false),
            "22007" or "22008" => new SqlError(241, 16, "Conversion failed when converting date and/or time from character string. " + e.MessageText),
            "22P02" => new SqlError(8114, 16, "Error converting data type varchar to numeric. " + e.MessageText),
            "42P01" => new SqlError(208, 16, $"Invalid object name '{Quoted(e.MessageText)}'."),
            "42703" => new SqlError(207, 16, $"Invalid column name '{Quoted(e.MessageText)}'."),
            "42702" => new SqlError(209, 16, "Ambiguous column name. " + e.MessageText),
            "42P07" => new SqlError(2714, 16, "There is already an object with that name in the database. " + e.MessageText),
            "40P01" => new SqlError(1205, 13, "Transaction was deadlocked. " + e.MessageText),
            _ => new SqlError(50000, 16, $"{e.MessageText} ({e.SqlState})"),
        };
    }
}
