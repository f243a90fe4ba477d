// Stand-in for the GAE2 ERP database (SQL Server): the tables and the small SQL evaluator.
// It reads exactly the statement shapes the main program sends through SqlManagerGAE2:
// SELECT (columns, expressions, functions, derived tables, INNER/LEFT JOIN ... ON, WHERE with
// AND/OR/=, GROUP BY with MAX, UNION, ORDER BY), INSERT INTO t (cols) VALUES (...), and
// EXEC[UTE] proc @p = '...', ... (procedures in Procedures.cs). Names are case-insensitive and
// may be written [GAE2].[dbo].[Table]; string comparisons ignore case and trailing blanks.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace GAE2
{
    /// <summary>An error the way SQL Server reports it (number and message).</summary>
    internal class SqlError : Exception
    {
        public readonly int Number;
        public SqlError(int number, string message) : base(message) { Number = number; }
    }

    internal class Table
    {
        public string Name;
        public List<string> Columns = new List<string>();
        public List<string> Types = new List<string>();   // nvarchar, int, dec, date
        public List<object[]> Rows = new List<object[]>();

        public int Col(string name)
        {
            return Columns.FindIndex(c => string.Equals(c, name, StringComparison.OrdinalIgnoreCase));
        }

        public object Convert(int col, object v)
        {
            if (v == null) return null;
            string s = v as string;
            if (s == null) return v;
            try
            {
                switch (Types[col])
                {
                    // Only a FormatException becomes an SQL error here; a number too large for int
                    // or decimal escapes as the .NET OverflowException, where SQL Server reports
                    // an arithmetic overflow error.
                    case "int": return int.Parse(s.Trim(), CultureInfo.InvariantCulture);
                    case "dec": return decimal.Parse(s.Trim(), NumberStyles.Number, CultureInfo.InvariantCulture);
                    // Only the five layouts listed in ParseDate are read, and slashed dates are
                    // always day first; SQL Server accepts many more string forms and reads
                    // slashed dates by its DATEFORMAT setting.
                    case "date": return Sql.ParseDate(s);
                    default: return s;
                }
            }
            catch (FormatException)
            {
                throw new SqlError(8114, "Error converting data type nvarchar to " + (Types[col] == "dec" ? "numeric" : Types[col]) + ".");
            }
        }
    }

    /// <summary>The database: tables read from the data file.</summary>
    internal class Db
    {
        public Dictionary<string, Table> Tables = new Dictionary<string, Table>(StringComparer.OrdinalIgnoreCase);

        public Table Get(string name)
        {
            if (!Tables.TryGetValue(name, out Table t)) throw new SqlError(208, "Invalid object name '" + name + "'.");
            return t;
        }

        /// <summary>
        /// Data file: "table Name", then a header line "Col | Col:int | Col:dec | Col:date", then
        /// one row per line with cells separated by '|'; NULL is a null cell; '#' starts a comment.
        /// </summary>
        public static Db Load(string path)
        {
            var db = new Db();
            Table current = null;
            foreach (string raw in File.ReadAllLines(path, Encoding.UTF8))
            {
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith("#")) continue;
                if (line.StartsWith("table ", StringComparison.OrdinalIgnoreCase))
                {
                    current = new Table { Name = line.Substring(6).Trim() };
                    db.Tables[current.Name] = current;
                    continue;
                }
                string[] cells = line.Split('|').Select(c => c.Trim()).ToArray();
                if (current.Columns.Count == 0)
                {
                    foreach (string c in cells)
                    {
                        string[] p = c.Split(':');
                        current.Columns.Add(p[0]);
                        current.Types.Add(p.Length > 1 ? p[1] : "nvarchar");
                    }
                    continue;
                }
                var row = new object[current.Columns.Count];
                for (int i = 0; i < row.Length; i++)
                    row[i] = i < cells.Length && cells[i] != "NULL" ? current.Convert(i, cells[i]) : null;
                current.Rows.Add(row);
            }
            return db;
        }
    }

    /// <summary>A result set: column names and rows.</summary>
    internal class Result
    {
        public List<string> Columns = new List<string>();
        public List<object[]> Rows = new List<object[]>();
    }

    /// <summary>What a statement gave: a result set, or a count of rows written.</summary>
    internal class Outcome
    {
        public Result Result;
        public int RowsAffected = -1;
    }

    internal class Token
    {
        public char Kind;      // i = identifier, b = [bracketed] identifier, s = string, n = number, p = @param, o = operator
        public string Text;
        public bool Is(string kw) { return Kind == 'i' && string.Equals(Text, kw, StringComparison.OrdinalIgnoreCase); }
        public bool Op(string op) { return Kind == 'o' && Text == op; }
        public override string ToString() { return Text; }
    }

    // ---- expressions ----
    internal abstract class Expr { }
    internal class Lit : Expr { public object Value; }
    internal class Param : Expr { public string Name; }
    internal class ColRef : Expr { public List<string> Parts; }
    internal class Star : Expr { }
    internal class Call : Expr { public string Name; public List<Expr> Args = new List<Expr>(); }
    internal class Bin : Expr { public string Op; public Expr L, R; }
    internal class Not : Expr { public Expr E; }
    internal class IsNull : Expr { public Expr E; public bool Negate; }

    // ---- statements ----
    internal class SelectItem { public Expr E; public string Alias; }
    internal class Source { public string Table; public SelectStmt Sub; public string Alias; }
    internal class Join { public bool Left; public Source Src; public Expr On; }
    internal class SelectCore
    {
        public List<SelectItem> Items = new List<SelectItem>();
        public Source From;
        public List<Join> Joins = new List<Join>();
        public Expr Where;
        public List<Expr> GroupBy = new List<Expr>();
    }
    internal class SelectStmt
    {
        public List<SelectCore> Cores = new List<SelectCore>();
        public List<bool> UnionAll = new List<bool>();
        public List<Expr> OrderBy = new List<Expr>();
        public List<bool> Desc = new List<bool>();
    }
    internal class InsertStmt { public string Table; public List<string> Columns = new List<string>(); public List<Expr> Values = new List<Expr>(); }
    internal class ExecStmt { public string Proc; public List<KeyValuePair<string, Expr>> Args = new List<KeyValuePair<string, Expr>>(); }

    internal static class Sql
    {
        private static readonly HashSet<string> Keywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "select", "from", "where", "inner", "left", "outer", "join", "on", "and", "or", "not", "as", "group", "by",
            "order", "union", "all", "insert", "into", "values", "exec", "execute", "is", "null", "asc", "desc", "distinct"
        };

        public static DateTime ParseDate(string s)
        {
            string[] formats = { "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "dd/MM/yyyy", "dd/MM/yyyy HH:mm:ss", "yyyyMMdd" };
            return DateTime.ParseExact(s.Trim(), formats, CultureInfo.InvariantCulture, DateTimeStyles.None);
        }

        public static List<Token> Tokenize(string sql)
        {
            var list = new List<Token>();
            int i = 0;
            while (i < sql.Length)
            {
                char c = sql[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < sql.Length && sql[i + 1] == '-') { while (i < sql.Length && sql[i] != '\n') i++; continue; }
                if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < sql.Length && sql[i + 1] == '\''))
                {
                    if (c != '\'') i++;
                    var sb = new StringBuilder();
                    i++;
                    while (true)
                    {
                        if (i >= sql.Length) throw new SqlError(105, "Unclosed quotation mark after the character string '" + sb + "'.");
                        if (sql[i] == '\'')
                        {
                            if (i + 1 < sql.Length && sql[i + 1] == '\'') { sb.Append('\''); i += 2; continue; }
                            i++;
                            break;
                        }
                        sb.Append(sql[i++]);
                    }
                    list.Add(new Token { Kind = 's', Text = sb.ToString() });
                    continue;
                }
                if (c == '[')
                {
                    int end = sql.IndexOf(']', i);
                    list.Add(new Token { Kind = 'b', Text = sql.Substring(i + 1, end - i - 1) });
                    i = end + 1;
                    continue;
                }
                if (char.IsLetter(c) || c == '_' || c == '@' || c == '#')
                {
                    int start = i;
                    i++;
                    while (i < sql.Length && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '@' || sql[i] == '#' || sql[i] == '$')) i++;
                    string w = sql.Substring(start, i - start);
                    list.Add(new Token { Kind = c == '@' ? 'p' : 'i', Text = w });
                    continue;
                }
                if (char.IsDigit(c))
                {
                    int start = i;
                    while (i < sql.Length && (char.IsDigit(sql[i]) || sql[i] == '.')) i++;
                    list.Add(new Token { Kind = 'n', Text = sql.Substring(start, i - start) });
                    continue;
                }
                string two = i + 1 < sql.Length ? sql.Substring(i, 2) : "";
                if (two == "<>" || two == "!=" || two == "<=" || two == ">=") { list.Add(new Token { Kind = 'o', Text = two == "!=" ? "<>" : two }); i += 2; continue; }
                if ("(),.=<>*;+-".IndexOf(c) >= 0) { list.Add(new Token { Kind = 'o', Text = c.ToString() }); i++; continue; }
                throw new SqlError(102, "Incorrect syntax near '" + c + "'.");
            }
            return list;
        }

        // ---------------- parser ----------------
        private class Parser
        {
            private readonly List<Token> t;
            private int p;
            public Parser(List<Token> tokens) { t = tokens; }

            private Token Peek(int k = 0) { return p + k < t.Count ? t[p + k] : null; }
            private bool AtKw(string kw) { return Peek() != null && Peek().Is(kw); }
            private bool AtOp(string op) { return Peek() != null && Peek().Op(op); }
            public bool AtEnd { get { return p >= t.Count; } }
            private Token Next()
            {
                if (p >= t.Count) throw new SqlError(102, "Incorrect syntax near the end of the statement.");
                return t[p++];
            }
            private void Kw(string kw) { if (!AtKw(kw)) throw Syntax(); p++; }
            private void Op(string op) { if (!AtOp(op)) throw Syntax(); p++; }
            private SqlError Syntax() { return new SqlError(102, "Incorrect syntax near '" + (Peek() == null ? "end" : Peek().Text) + "'."); }

            private bool IsName(Token k) { return k != null && (k.Kind == 'b' || (k.Kind == 'i' && !Keywords.Contains(k.Text))); }

            private List<string> Name()
            {
                var parts = new List<string>();
                if (!IsName(Peek())) throw Syntax();
                parts.Add(Next().Text);
                while (AtOp(".") && IsName(Peek(1))) { p++; parts.Add(Next().Text); }
                return parts;
            }

            public object Statement()
            {
                object s;
                if (AtKw("select")) s = Select();
                else if (AtKw("insert")) s = Insert();
                else if (AtKw("exec") || AtKw("execute")) s = Exec();
                else throw Syntax();
                while (AtOp(";")) p++;
                return s;
            }

            public SelectStmt Select()
            {
                var s = new SelectStmt();
                s.Cores.Add(Core());
                while (AtKw("union"))
                {
                    p++;
                    bool all = AtKw("all");
                    if (all) p++;
                    s.UnionAll.Add(all);
                    s.Cores.Add(Core());
                }
                if (AtKw("order"))
                {
                    p++; Kw("by");
                    do
                    {
                        s.OrderBy.Add(Expr());
                        bool desc = false;
                        if (AtKw("asc")) p++;
                        else if (AtKw("desc")) { p++; desc = true; }
                        s.Desc.Add(desc);
                    } while (AtOp(",") && ++p > 0);
                }
                return s;
            }

            private SelectCore Core()
            {
                Kw("select");
                var c = new SelectCore();
                do
                {
                    var item = new SelectItem();
                    if (AtOp("*")) { p++; item.E = new Star(); }
                    else
                    {
                        // DISTINCT is only listed as a keyword, so SELECT DISTINCT fails here with
                        // error 102, where SQL Server removes duplicate rows.
                        item.E = Expr();
                        if (AtKw("as")) { p++; item.Alias = Next().Text; }
                        else if (IsName(Peek())) item.Alias = Next().Text;
                    }
                    c.Items.Add(item);
                } while (AtOp(",") && ++p > 0);
                // Every SELECT here needs a FROM clause, so a bare SELECT @x fails with a syntax
                // error; SQL Server accepts a SELECT without FROM.
                Kw("from");
                c.From = Src();
                while (AtKw("inner") || AtKw("left") || AtKw("join"))
                {
                    var j = new Join();
                    if (AtKw("left")) { j.Left = true; p++; if (AtKw("outer")) p++; }
                    else if (AtKw("inner")) p++;
                    Kw("join");
                    j.Src = Src();
                    Kw("on");
                    j.On = Expr();
                    c.Joins.Add(j);
                }
                if (AtKw("where")) { p++; c.Where = Expr(); }
                if (AtKw("group"))
                {
                    p++; Kw("by");
                    do c.GroupBy.Add(Expr()); while (AtOp(",") && ++p > 0);
                }
                return c;
            }

            private Source Src()
            {
                var s = new Source();
                if (AtOp("("))
                {
                    p++;
                    s.Sub = Select();
                    Op(")");
                }
                else
                {
                    var n = Name();
                    s.Table = n[n.Count - 1];
                    s.Alias = s.Table;
                }
                if (AtKw("as")) { p++; s.Alias = Next().Text; }
                else if (IsName(Peek())) s.Alias = Next().Text;
                if (s.Sub != null && s.Alias == null) throw Syntax();
                return s;
            }

            private InsertStmt Insert()
            {
                Kw("insert");
                if (AtKw("into")) p++;
                var s = new InsertStmt();
                var n = Name();
                s.Table = n[n.Count - 1];
                Op("(");
                do s.Columns.Add(Name().Last()); while (AtOp(",") && ++p > 0);
                Op(")");
                Kw("values");
                Op("(");
                do s.Values.Add(Expr()); while (AtOp(",") && ++p > 0);
                Op(")");
                if (s.Columns.Count != s.Values.Count)
                    throw new SqlError(109, "There are more columns in the INSERT statement than values specified in the VALUES clause.");
                return s;
            }

            private ExecStmt Exec()
            {
                p++;
                var s = new ExecStmt();
                var n = Name();
                s.Proc = n[n.Count - 1];
                while (Peek() != null && Peek().Kind == 'p')
                {
                    string name = Next().Text;
                    Op("=");
                    s.Args.Add(new KeyValuePair<string, Expr>(name, Expr()));
                    if (AtOp(",")) p++; else break;
                }
                return s;
            }

            public Expr Expr() { return Or(); }
            private Expr Or()
            {
                var l = And();
                while (AtKw("or")) { p++; l = new Bin { Op = "or", L = l, R = And() }; }
                return l;
            }
            private Expr And()
            {
                var l = NotE();
                while (AtKw("and")) { p++; l = new Bin { Op = "and", L = l, R = NotE() }; }
                return l;
            }
            private Expr NotE()
            {
                if (AtKw("not")) { p++; return new Not { E = NotE() }; }
                return Cmp();
            }
            private Expr Cmp()
            {
                var l = Add();
                if (AtKw("is"))
                {
                    p++;
                    bool neg = AtKw("not");
                    if (neg) p++;
                    Kw("null");
                    return new IsNull { E = l, Negate = neg };
                }
                foreach (string op in new[] { "=", "<>", "<=", ">=", "<", ">" })
                    if (AtOp(op)) { p++; return new Bin { Op = op, L = l, R = Add() }; }
                return l;
            }
            private Expr Add()
            {
                var l = Primary();
                while (AtOp("+") || AtOp("-")) { string op = Next().Text; l = new Bin { Op = op, L = l, R = Primary() }; }
                return l;
            }
            private Expr Primary()
            {
                var k = Peek();
                if (k == null) throw Syntax();
                if (k.Kind == 's') { p++; return new Lit { Value = k.Text }; }
                if (k.Kind == 'n') { p++; return new Lit { Value = decimal.Parse(k.Text, CultureInfo.InvariantCulture) }; }
                if (k.Kind == 'p') { p++; return new Param { Name = k.Text }; }
                if (k.Is("null")) { p++; return new Lit { Value = null }; }
                if (k.Op("-")) { p++; return new Bin { Op = "-", L = new Lit { Value = 0m }, R = Primary() }; }
                if (k.Op("(")) { p++; var e = Expr(); Op(")"); return e; }
                var n = Name();
                if (AtOp("("))
                {
                    p++;
                    var call = new Call { Name = n[n.Count - 1] };
                    if (!AtOp(")")) do call.Args.Add(Expr()); while (AtOp(",") && ++p > 0);
                    Op(")");
                    return call;
                }
                return new ColRef { Parts = n };
            }
        }

        /// <summary>Parses a batch into its statements.</summary>
        public static List<object> ParseBatch(string sql)
        {
            var parser = new Parser(Tokenize(sql));
            var list = new List<object>();
            while (!parser.AtEnd) list.Add(parser.Statement());
            return list;
        }

        // ---------------- evaluator ----------------

        /// <summary>One source row of a FROM clause: its alias, table and values (null when a LEFT JOIN found nothing).</summary>
        private class Frame { public string Alias; public Table T; public object[] Row; }

        private class Ctx
        {
            public Frame[] Frames;
            public List<Frame[]> Group;       // rows of the group, for aggregates
            public Dictionary<string, object> Params;
            public Executor X;
        }

        internal class Executor
        {
            public Db Db;
            public Procedures Procs;
            /// <summary>Rows inserted by the open transaction, removed again on rollback.</summary>
            public List<KeyValuePair<Table, object[]>> Undo;

            public Outcome Run(object stmt, Dictionary<string, object> pars)
            {
                if (stmt is SelectStmt s) return new Outcome { Result = Select(s, pars) };
                if (stmt is InsertStmt ins) return new Outcome { RowsAffected = Insert(ins, pars) };
                var ex = (ExecStmt)stmt;
                var args = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                foreach (var a in ex.Args)
                {
                    object v = Eval(a.Value, new Ctx { Params = pars, X = this });
                    args[a.Key] = v == null ? null : ToText(v);
                }
                return new Outcome { Result = Procs.Call(ex.Proc, args) };
            }

            private int Insert(InsertStmt s, Dictionary<string, object> pars)
            {
                Table t = Db.Get(s.Table);
                var row = new object[t.Columns.Count];
                var ctx = new Ctx { Params = pars, X = this };
                for (int i = 0; i < s.Columns.Count; i++)
                {
                    int c = t.Col(s.Columns[i]);
                    if (c < 0) throw new SqlError(207, "Invalid column name '" + s.Columns[i] + "'.");
                    // No constraint is checked on insert: columns left out of the list become null
                    // and a repeated key is stored as a new row, where SQL Server would apply the
                    // table's declared defaults and constraints.
                    row[c] = t.Convert(c, Eval(s.Values[i], ctx));
                }
                t.Rows.Add(row);
                if (Undo != null) Undo.Add(new KeyValuePair<Table, object[]>(t, row));
                return 1;
            }

            public Result Select(SelectStmt s, Dictionary<string, object> pars)
            {
                var res = new Result();
                var keyed = new List<KeyValuePair<object[], Frame[]>>();
                for (int i = 0; i < s.Cores.Count; i++)
                {
                    var part = Core(s.Cores[i], pars, out List<string> names);
                    if (i == 0) res.Columns = names;
                    else if (names.Count != res.Columns.Count)
                        throw new SqlError(205, "All queries combined using a UNION operator must have an equal number of expressions in their target lists.");
                    keyed.AddRange(part);
                    if (i > 0 && !s.UnionAll[i - 1])
                    {
                        // UNION removes duplicate rows
                        var seen = new List<object[]>();
                        keyed = keyed.Where(r =>
                        {
                            if (seen.Any(x => RowEquals(x, r.Key))) return false;
                            seen.Add(r.Key);
                            return true;
                        }).ToList();
                    }
                }
                if (s.OrderBy.Count > 0)
                {
                    var sorted = keyed.ToList();
                    sorted.Sort((a, b) =>
                    {
                        for (int k = 0; k < s.OrderBy.Count; k++)
                        {
                            object va = OrderValue(s, k, a, res.Columns, pars), vb = OrderValue(s, k, b, res.Columns, pars);
                            int c = Compare(va, vb);
                            if (c != 0) return s.Desc[k] ? -c : c;
                        }
                        return 0;
                    });
                    keyed = sorted;
                }
                res.Rows = keyed.Select(k => k.Key).ToList();
                return res;
            }

            private object OrderValue(SelectStmt s, int k, KeyValuePair<object[], Frame[]> row, List<string> names, Dictionary<string, object> pars)
            {
                // An output column name wins; otherwise the expression is read on the source row.
                if (s.OrderBy[k] is ColRef cr && cr.Parts.Count == 1)
                {
                    int idx = names.FindIndex(n => string.Equals(n, cr.Parts[0], StringComparison.OrdinalIgnoreCase));
                    if (idx >= 0) return row.Key[idx];
                }
                if (s.Cores.Count > 1) throw new SqlError(104, "ORDER BY items must appear in the select list if the statement contains a UNION operator.");
                return Eval(s.OrderBy[k], new Ctx { Frames = row.Value, Params = pars, X = this });
            }

            private static bool RowEquals(object[] a, object[] b)
            {
                for (int i = 0; i < a.Length; i++)
                {
                    if (a[i] == null && b[i] == null) continue;
                    if (a[i] == null || b[i] == null || Compare(a[i], b[i]) != 0) return false;
                }
                return true;
            }

            private List<KeyValuePair<object[], Frame[]>> Core(SelectCore c, Dictionary<string, object> pars, out List<string> names)
            {
                // FROM and JOINs
                var rows = new List<Frame[]>();
                foreach (var f in SourceFrames(c.From, pars)) rows.Add(new[] { f });
                foreach (var j in c.Joins)
                {
                    var right = SourceFrames(j.Src, pars);
                    var next = new List<Frame[]>();
                    foreach (var l in rows)
                    {
                        bool found = false;
                        foreach (var r in right)
                        {
                            var combined = l.Concat(new[] { r }).ToArray();
                            if (Truth(Eval(j.On, new Ctx { Frames = combined, Params = pars, X = this })))
                            {
                                next.Add(combined);
                                found = true;
                            }
                        }
                        if (!found && j.Left)
                            next.Add(l.Concat(new[] { new Frame { Alias = j.Src.Alias, T = right.Count > 0 ? right[0].T : TableOf(j.Src, pars), Row = null } }).ToArray());
                    }
                    rows = next;
                }
                if (c.Where != null)
                    rows = rows.Where(r => Truth(Eval(c.Where, new Ctx { Frames = r, Params = pars, X = this }))).ToList();

                // select list
                var items = new List<SelectItem>();
                foreach (var it in c.Items)
                {
                    if (it.E is Star)
                    {
                        Frame[] shape = rows.Count > 0 ? rows[0] : null;
                        var tables = shape != null ? shape.Select(f => f.T).ToList() : new List<Table> { TableOf(c.From, pars) };
                        var aliases = shape != null ? shape.Select(f => f.Alias).ToList() : new List<string> { c.From.Alias };
                        for (int k = 0; k < tables.Count; k++)
                            foreach (string col in tables[k].Columns)
                                items.Add(new SelectItem { E = new ColRef { Parts = new List<string> { aliases[k], col } }, Alias = col });
                    }
                    else items.Add(it);
                }
                names = items.Select(it => it.Alias ?? (it.E is ColRef cr ? cr.Parts.Last() : "")).ToList();

                var outRows = new List<KeyValuePair<object[], Frame[]>>();
                bool aggregate = c.GroupBy.Count > 0 || items.Any(it => HasAggregate(it.E));
                if (!aggregate)
                {
                    foreach (var r in rows)
                    {
                        var ctx = new Ctx { Frames = r, Params = pars, X = this };
                        outRows.Add(new KeyValuePair<object[], Frame[]>(items.Select(it => Eval(it.E, ctx)).ToArray(), r));
                    }
                    return outRows;
                }
                var groups = new List<KeyValuePair<object[], List<Frame[]>>>();
                foreach (var r in rows)
                {
                    var ctx = new Ctx { Frames = r, Params = pars, X = this };
                    object[] key = c.GroupBy.Select(g => Eval(g, ctx)).ToArray();
                    var grp = groups.FirstOrDefault(g => RowEquals(g.Key, key));
                    if (grp.Value == null) { grp = new KeyValuePair<object[], List<Frame[]>>(key, new List<Frame[]>()); groups.Add(grp); }
                    grp.Value.Add(r);
                }
                if (groups.Count == 0 && c.GroupBy.Count == 0) groups.Add(new KeyValuePair<object[], List<Frame[]>>(new object[0], new List<Frame[]>()));
                foreach (var g in groups)
                {
                    // Columns outside the aggregates are read from the group's first row, so a
                    // column missing from GROUP BY still gives a value here, where SQL Server
                    // rejects the query with error 8120.
                    var ctx = new Ctx { Frames = g.Value.FirstOrDefault(), Group = g.Value, Params = pars, X = this };
                    outRows.Add(new KeyValuePair<object[], Frame[]>(items.Select(it => Eval(it.E, ctx)).ToArray(), ctx.Frames));
                }
                return outRows;
            }

            private Table TableOf(Source s, Dictionary<string, object> pars)
            {
                if (s.Table != null) return Db.Get(s.Table);
                var r = Select(s.Sub, pars);
                return new Table { Name = s.Alias, Columns = r.Columns, Types = r.Columns.Select(x => "nvarchar").ToList() };
            }

            private List<Frame> SourceFrames(Source s, Dictionary<string, object> pars)
            {
                if (s.Table != null)
                {
                    Table t = Db.Get(s.Table);
                    return t.Rows.Select(r => new Frame { Alias = s.Alias, T = t, Row = r }).ToList();
                }
                var res = Select(s.Sub, pars);
                var dt = new Table { Name = s.Alias, Columns = res.Columns, Types = res.Columns.Select(x => "nvarchar").ToList(), Rows = res.Rows };
                return dt.Rows.Select(r => new Frame { Alias = s.Alias, T = dt, Row = r }).ToList();
            }

            private static bool HasAggregate(Expr e)
            {
                if (e is Call c) return IsAggregate(c.Name) || c.Args.Any(HasAggregate);
                if (e is Bin b) return HasAggregate(b.L) || HasAggregate(b.R);
                return false;
            }

            private static bool IsAggregate(string name)
            {
                string n = name.ToLowerInvariant();
                return n == "max" || n == "min" || n == "count" || n == "sum";
            }

            private object Eval(Expr e, Ctx ctx)
            {
                switch (e)
                {
                    case Lit lit: return lit.Value;
                    case Param p:
                        if (ctx.Params == null || !ctx.Params.TryGetValue(p.Name, out object pv))
                            throw new SqlError(137, "Must declare the scalar variable \"" + p.Name + "\".");
                        return pv;
                    case ColRef c: return Column(c, ctx);
                    case Not n: return !Truth(Eval(n.E, ctx));
                    case IsNull i: return (Eval(i.E, ctx) == null) != i.Negate;
                    case Bin b:
                        if (b.Op == "and") return Truth(Eval(b.L, ctx)) && Truth(Eval(b.R, ctx));
                        if (b.Op == "or") return Truth(Eval(b.L, ctx)) || Truth(Eval(b.R, ctx));
                        object l = Eval(b.L, ctx), r = Eval(b.R, ctx);
                        if (b.Op == "+" || b.Op == "-")
                        {
                            if (l == null || r == null) return null;
                            // A string on either side of + always concatenates: 1 + '2' gives '12'
                            // here, where SQL Server converts the text to the number's type and
                            // gives 3.
                            if (b.Op == "+" && (l is string || r is string)) return ToText(l) + ToText(r);
                            return b.Op == "+" ? Num(l) + Num(r) : Num(l) - Num(r);
                        }
                        // This gives false rather than unknown, so NOT (x = 1) with x null is true
                        // here; SQL Server's three-valued logic keeps it unknown, and WHERE drops
                        // the row.
                        if (l == null || r == null) return false;   // comparison with NULL is never true
                        int cmp = Compare(l, r);
                        switch (b.Op)
                        {
                            case "=": return cmp == 0;
                            case "<>": return cmp != 0;
                            case "<": return cmp < 0;
                            case ">": return cmp > 0;
                            case "<=": return cmp <= 0;
                            default: return cmp >= 0;
                        }
                    case Call f: return CallFunc(f, ctx);
                }
                throw new SqlError(102, "Incorrect syntax.");
            }

            private object CallFunc(Call f, Ctx ctx)
            {
                string n = f.Name.ToLowerInvariant();
                if (IsAggregate(n))
                {
                    var rows = ctx.Group ?? new List<Frame[]>();
                    if (n == "count") return rows.Count(r => f.Args.Count == 0 || f.Args[0] is Star || Eval(f.Args[0], new Ctx { Frames = r, Params = ctx.Params, X = this }) != null);
                    var vals = rows.Select(r => Eval(f.Args[0], new Ctx { Frames = r, Params = ctx.Params, X = this })).Where(v => v != null).ToList();
                    if (vals.Count == 0) return null;
                    if (n == "sum") return vals.Sum(v => Num(v));
                    var best = vals[0];
                    foreach (var v in vals) if ((n == "max" && Compare(v, best) > 0) || (n == "min" && Compare(v, best) < 0)) best = v;
                    return best;
                }
                var args = f.Args.Select(a => Eval(a, ctx)).ToList();
                if (n == "concat") return string.Concat(args.Select(a => a == null ? "" : ToText(a)));
                return Procs.Function(f.Name, args);
            }

            private object Column(ColRef c, Ctx ctx)
            {
                string col = c.Parts[c.Parts.Count - 1];
                string alias = c.Parts.Count > 1 ? c.Parts[c.Parts.Count - 2] : null;
                if (ctx.Frames != null)
                {
                    // An unqualified column is taken from the first source that has it; SQL Server
                    // raises error 209 when two joined sources share that column name.
                    foreach (var f in ctx.Frames)
                    {
                        if (alias != null && !string.Equals(f.Alias, alias, StringComparison.OrdinalIgnoreCase)) continue;
                        int i = f.T.Col(col);
                        if (i >= 0) return f.Row == null ? null : f.Row[i];
                    }
                }
                else if (ctx.Group != null) return null;   // empty aggregate group
                throw new SqlError(207, "Invalid column name '" + col + "'.");
            }
        }

        public static bool Truth(object v) { return v is bool b && b; }

        public static decimal Num(object v)
        {
            switch (v)
            {
                case int i: return i;
                case decimal d: return d;
                case double x: return (decimal)x;
                case string s: return decimal.Parse(s.Trim(), NumberStyles.Number, CultureInfo.InvariantCulture);
            }
            throw new SqlError(245, "Conversion failed when converting the value to a number.");
        }

        public static string ToText(object v)
        {
            switch (v)
            {
                case null: return "";
                case decimal d: return d.ToString(CultureInfo.InvariantCulture);
                case DateTime t: return t.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
                default: return System.Convert.ToString(v, CultureInfo.InvariantCulture);
            }
        }

        /// <summary>SQL Server-like ordering: numbers as numbers, dates as dates, text without case or trailing blanks.</summary>
        public static int Compare(object a, object b)
        {
            if (a == null || b == null) return a == null ? (b == null ? 0 : -1) : 1;
            if (a is DateTime || b is DateTime)
            {
                DateTime da = a is DateTime x ? x : ParseDate(ToText(a));
                DateTime dbt = b is DateTime y ? y : ParseDate(ToText(b));
                return da.CompareTo(dbt);
            }
            if (!(a is string) || !(b is string))
            {
                try { return Num(a).CompareTo(Num(b)); }
                catch (FormatException) { throw new SqlError(245, "Conversion failed when converting the nvarchar value '" + ToText(a is string ? a : b) + "' to data type int."); }
            }
            return string.Compare(((string)a).TrimEnd(), ((string)b).TrimEnd(), StringComparison.OrdinalIgnoreCase);
        }
    }
}
