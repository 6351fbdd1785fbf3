// Stand-in for Microsoft SQL Server's T-SQL parser: a light rewrite of the T-SQL that the program
// sends into PostgreSQL SQL. Each SQL Server database is one PostgreSQL schema (lower case), so
// `[srv].[db].dbo.t` and `[db].dbo.t` become `db.t` and `dbo.t` becomes `t`. Bracketed names become
// quoted lower-case names, N'..' becomes '..', LIKE becomes ILIKE (SQL Server compares without case),
// ISNULL becomes coalesce, nvarchar(max)/ntext become text, CAST(.. AS BIT) becomes boolean and
// COLLATE clauses are dropped, INFORMATION_SCHEMA's views list the current database's objects (dbo).
// String +, boolean = integer, YEAR() etc. are PostgreSQL objects made
// by setup.sql. Every name the statement spells is remembered so that result columns get back the
// statement's spelling (PostgreSQL folds unquoted names to lower case).
using System.Text;

namespace SqlServerStandIn;

static class Translator
{
    enum K { Ws, Comment, Str, Ident, QIdent, Num, Param, Punct }

    record Tok(K Kind, string Text, string Name = null);

    static List<Tok> Tokenize(string s)
    {
        var list = new List<Tok>();
        int i = 0, n = s.Length;
        while (i < n)
        {
            char c = s[i];
            int start = i;
            if (char.IsWhiteSpace(c))
            {
                while (i < n && char.IsWhiteSpace(s[i])) i++;
                list.Add(new Tok(K.Ws, s[start..i]));
            }
            else if (c == '-' && i + 1 < n && s[i + 1] == '-')
            {
                while (i < n && s[i] != '\n') i++;
                list.Add(new Tok(K.Comment, s[start..i]));
            }
            else if (c == '/' && i + 1 < n && s[i + 1] == '*')
            {
                int e = s.IndexOf("*/", i + 2, StringComparison.Ordinal);
                i = e < 0 ? n : e + 2;
                list.Add(new Tok(K.Comment, s[start..i]));
            }
            else if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
            {
                if (c != '\'') i++;
                var sb = new StringBuilder();
                i++;
                while (i < n)
                {
                    if (s[i] == '\'')
                    {
                        if (i + 1 < n && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; }
                        i++;
                        break;
                    }
                    sb.Append(s[i++]);
                }
                list.Add(new Tok(K.Str, s[start..i], sb.ToString()));
            }
            else if (c == '[' || c == '"')
            {
                char close = c == '[' ? ']' : '"';
                var sb = new StringBuilder();
                i++;
                while (i < n)
                {
                    if (s[i] == close)
                    {
                        if (i + 1 < n && s[i + 1] == close) { sb.Append(close); i += 2; continue; }
                        i++;
                        break;
                    }
                    sb.Append(s[i++]);
                }
                list.Add(new Tok(K.QIdent, s[start..i], sb.ToString()));
            }
            else if (c == '@')
            {
                i++;
                while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '@')) i++;
                list.Add(new Tok(K.Param, s[start..i]));
            }
            else if (char.IsLetter(c) || c == '_' || c == '#')
            {
                while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '#' || s[i] == '$')) i++;
                list.Add(new Tok(K.Ident, s[start..i], s[start..i]));
            }
            else if (char.IsDigit(c))
            {
                while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                list.Add(new Tok(K.Num, s[start..i]));
            }
            else
            {
                i++;
                list.Add(new Tok(K.Punct, s[start..i]));
            }
        }
        return list;
    }

    static bool Is(Tok t, string word) =>
        t != null && (t.Kind == K.Ident || t.Kind == K.QIdent) && string.Equals(t.Name, word, StringComparison.OrdinalIgnoreCase);

    static bool IsName(Tok t) => t != null && (t.Kind == K.Ident || t.Kind == K.QIdent);

    /// <summary>Index of the next token that is not white space or a comment, or -1.</summary>
    static int Next(List<Tok> t, int i)
    {
        for (i++; i < t.Count; i++)
            if (t[i].Kind != K.Ws && t[i].Kind != K.Comment) return i;
        return -1;
    }

    static string Quote(string name) => "\"" + name.ToLowerInvariant().Replace("\"", "\"\"") + "\"";

    /// <summary>Rewrites one T-SQL text; names receives every name it spells (lower case → spelling).</summary>
    public static string Translate(string sql, Dictionary<string, string> names)
    {
        var t = Tokenize(sql);
        var outp = new List<Tok>();
        Tok lastSig = null;
        for (int i = 0; i < t.Count; i++)
        {
            var tok = t[i];
            int nx = Next(t, i);
            Tok next = nx >= 0 ? t[nx] : null;
            if (IsName(tok)) names.TryAdd(tok.Name.ToLowerInvariant(), tok.Name);
            switch (tok.Kind)
            {
                case K.Str:
                    outp.Add(new Tok(K.Str, "'" + tok.Name.Replace("'", "''") + "'"));
                    break;
                case K.QIdent:
                case K.Ident:
                    if (Is(tok, "dbo") && next != null && next.Text == ".")
                    {
                        // [srv].[db].dbo.t → db.t: drop the server part when two names stand before.
                        var sig = Enumerable.Range(0, outp.Count).Where(k => outp[k].Kind != K.Ws).ToList();
                        if (sig.Count >= 4 && outp[sig[^1]].Text == "." && IsName(outp[sig[^2]]) && outp[sig[^3]].Text == "." && IsName(outp[sig[^4]]))
                            outp.RemoveRange(sig[^4], sig[^2] - sig[^4]);
                        i = nx;
                        continue;
                    }
                    if (Is(tok, "INFORMATION_SCHEMA") && next?.Text == "." && Next(t, nx) is int tb && tb >= 0 && InfoView(t[tb].Name) is string view)
                    {
                        // Named after the view unless the statement names it (`... KEY_COLUMN_USAGE k`).
                        int al = Next(t, tb);
                        bool named = al >= 0 && IsName(t[al]) && !new[] { "WHERE", "JOIN", "INNER", "LEFT", "RIGHT", "FULL", "CROSS", "ON",
                            "ORDER", "GROUP", "HAVING", "UNION" }.Any(k => Is(t[al], k));
                        outp.Add(new Tok(K.Ident, view + (named ? "" : " AS " + t[tb].Name.ToLowerInvariant())));
                        i = tb;
                        break;
                    }
                    if (tok.Kind == K.QIdent) { outp.Add(new Tok(K.QIdent, Quote(tok.Name), tok.Name)); break; }
                    string w = tok.Name.ToUpperInvariant();
                    if (w == "LIKE") { outp.Add(new Tok(K.Ident, "ILIKE")); break; }
                    if (w == "ISNULL" && next != null && next.Text == "(") { outp.Add(new Tok(K.Ident, "coalesce")); break; }
                    if (w == "COLLATE" && nx >= 0) { i = nx; break; }
                    if (w == "NTEXT") { outp.Add(new Tok(K.Ident, "text")); break; }
                    if (w == "BIT" && Is(lastSig, "AS")) { outp.Add(new Tok(K.Ident, "boolean")); break; }
                    if (w == "NVARCHAR" || w == "VARCHAR" || w == "NCHAR" || w == "VARBINARY")
                    {
                        int a = nx, b = a >= 0 ? Next(t, a) : -1, c = b >= 0 ? Next(t, b) : -1;
                        bool max = a >= 0 && t[a].Text == "(" && b >= 0 && Is(t[b], "max") && c >= 0 && t[c].Text == ")";
                        if (max) { outp.Add(new Tok(K.Ident, w == "VARBINARY" ? "bytea" : "text")); i = c; break; }
                        outp.Add(new Tok(K.Ident, w == "VARBINARY" ? "bytea" : w == "NCHAR" ? "char" : "varchar"));
                        break;
                    }
                    outp.Add(tok);
                    break;
                default:
                    outp.Add(tok);
                    break;
            }
            if (tok.Kind != K.Ws && tok.Kind != K.Comment) lastSig = tok;
        }
        var sb = new StringBuilder();
        foreach (var o in outp) sb.Append(o.Text);
        return sb.ToString();
    }

    /// <summary>Names (lower case → spelling) of every name in a schema script.</summary>
    // SQL Server's INFORMATION_SCHEMA views list the current database's objects, in schema dbo,
    // with names spelled as created.
    static string InfoView(string name)
    {
        var spelled = string.Join(", ", Program.SchemaNames.Select(kv => "('" + kv.Key.Replace("'", "''") + "', '" + kv.Value.Replace("'", "''") + "')"));
        string Spell(string col) => spelled == "" ? col + "::text"
            : "coalesce((SELECT n.s FROM (VALUES " + spelled + ") AS n(l, s) WHERE n.l = " + col + "::text), " + col + "::text)";
        string from(string view, string a, string cols) =>
            "(SELECT " + cols + " FROM information_schema." + view + " " + a + " WHERE " + a + ".table_schema = current_schema())";
        return name.ToUpperInvariant() switch
        {
            "TABLES" => from("tables", "t", "t.table_catalog, 'dbo' AS table_schema, " + Spell("t.table_name") + " AS table_name, t.table_type"),
            "COLUMNS" => from("columns", "c", "'dbo' AS table_schema, " + Spell("c.table_name") + " AS table_name, " + Spell("c.column_name") +
                " AS column_name, c.ordinal_position, c.data_type"),
            "TABLE_CONSTRAINTS" => from("table_constraints", "c", "c.constraint_name, 'dbo' AS table_schema, " + Spell("c.table_name") +
                " AS table_name, c.constraint_type"),
            "KEY_COLUMN_USAGE" => from("key_column_usage", "k", "k.constraint_name, 'dbo' AS table_schema, " + Spell("k.table_name") +
                " AS table_name, " + Spell("k.column_name") + " AS column_name, k.ordinal_position"),
            _ => null
        };
    }

    public static void CollectNames(string text, Dictionary<string, string> names)
    {
        foreach (var tok in Tokenize(text))
            if (IsName(tok)) names.TryAdd(tok.Name.ToLowerInvariant(), tok.Name);
    }
}
