// Stand-in for the outside library ActiveDatabaseSoftware.ActiveQueryBuilder: the query that QueryBuilder holds.
// The SQL text is split into its main parts (SELECT head, select list, FROM, the rest); only the select list is
// taken apart into QueryColumnListItems (expression and alias), which is as far as the program reads it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;

namespace ActiveDatabaseSoftware.ActiveQueryBuilder
{
    public class MetadataField
    {
        public MetadataField(string name, bool primaryKey) { Name = name; PrimaryKey = primaryKey; }
        public string Name { get; }
        public bool PrimaryKey { get; }
        public override string ToString() => Name;
    }

    /// <summary>A table or view of the FROM clause, by the name written there.</summary>
    public class DataSource
    {
        internal DataSource(string name) { Name = name; }
        public string Name { get; }
        public override string ToString() => Name;
    }

    public class QueryColumnListItem
    {
        readonly SQLQuery owner;
        string expression, alias;

        internal QueryColumnListItem(SQLQuery owner, string expression, string alias, DataSource dataSource, MetadataField field)
        {
            this.owner = owner; this.expression = expression; this.alias = alias;
            DataSource = dataSource; ExpressionField = field;
        }

        public string ExpressionString { get => expression; set { expression = value ?? ""; owner.OnChanged(); } }
        public string AliasString { get => alias; set { alias = value ?? ""; owner.OnChanged(); } }
        public MetadataField ExpressionField { get; }
        public DataSource DataSource { get; }
    }

    public class QueryColumnList : IEnumerable<QueryColumnListItem>
    {
        internal readonly List<QueryColumnListItem> Items = new List<QueryColumnListItem>();
        public int Count => Items.Count;
        public QueryColumnListItem this[int index] => Items[index];

        /// <summary>The item that shows the field fieldName of dataSource, or null.</summary>
        public QueryColumnListItem FindField(DataSource dataSource, string fieldName) =>
            Items.FirstOrDefault(i => i.DataSource == dataSource && i.ExpressionField != null &&
                                      string.Equals(i.ExpressionField.Name, fieldName, StringComparison.OrdinalIgnoreCase));

        public IEnumerator<QueryColumnListItem> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => Items.GetEnumerator();
    }

    public class UnionSubQuery
    {
        public QueryColumnList QueryColumnList { get; } = new QueryColumnList();
    }

    /// <summary>QueryBuilder.Query.</summary>
    public class SQLQuery
    {
        static readonly string[] ListEnd = { "FROM", "INTO", "WHERE", "GROUP", "HAVING", "ORDER", "UNION", "EXCEPT", "INTERSECT", "OPTION", "FOR" };
        static readonly string[] TailStart = { "WHERE", "GROUP", "HAVING", "ORDER", "UNION", "EXCEPT", "INTERSECT", "OPTION", "FOR" };

        readonly UnionSubQuery first = new UnionSubQuery();
        internal readonly List<DataSource> DataSources = new List<DataSource>();
        internal event EventHandler Changed;
        string head = "", mid = "", from = "", tail = "";

        /// <summary>False for an empty text or one that is not a SELECT (kept as it is, with no column list).</summary>
        internal bool IsSelect { get; private set; }

        public UnionSubQuery FirstSelect() => first;

        internal void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);

        /// <summary>Takes the SQL text apart; throws FormatException on unbalanced brackets, quotes or comments.</summary>
        internal void Load(string sql)
        {
            var words = new List<(int pos, int len)>();
            var commas = new List<int>();
            Scan(sql, words, commas);
            first.QueryColumnList.Items.Clear();
            DataSources.Clear();
            head = mid = from = tail = "";
            IsSelect = words.Count > 0 && Word(sql, words[0]) == "SELECT";
            if (!IsSelect) return;

            int w = 1, listStart = words[0].pos + 6;
            if (w < words.Count && (Word(sql, words[w]) == "DISTINCT" || Word(sql, words[w]) == "ALL")) listStart = End(words[w++]);
            if (w < words.Count && Word(sql, words[w]) == "TOP")
            {
                listStart = End(words[w++]);
                int p = listStart;
                while (p < sql.Length && char.IsWhiteSpace(sql[p])) p++;
                if (p < sql.Length && sql[p] == '(') listStart = MatchingParen(sql, p) + 1;
                else if (w < words.Count) listStart = End(words[w++]);
                while (w < words.Count && words[w].pos >= listStart && new[] { "PERCENT", "WITH", "TIES" }.Contains(Word(sql, words[w])))
                    listStart = End(words[w++]);
                while (w < words.Count && words[w].pos < listStart) w++;
            }
            int listEnd = First(sql, words, w, listStart, ListEnd);
            int fromStart = First(sql, words, 0, listEnd, new[] { "FROM" });
            int tailStart = First(sql, words, 0, listEnd, TailStart);
            if (fromStart > tailStart) fromStart = tailStart;

            head = sql.Substring(0, listStart).Trim();
            mid = sql.Substring(listEnd, fromStart - listEnd).Trim();
            from = sql.Substring(fromStart, tailStart - fromStart).Trim();
            tail = sql.Substring(tailStart).Trim();

            int start = listStart;
            foreach (int c in commas.Where(c => c > listStart && c < listEnd).Concat(new[] { listEnd }))
            {
                string item = sql.Substring(start, c - start).Trim();
                if (item.Length > 0) AddParsedItem(item);
                start = c + 1;
            }
        }

        /// <summary>Starts an empty SELECT, to which fields are added.</summary>
        internal void StartSelect()
        {
            first.QueryColumnList.Items.Clear();
            DataSources.Clear();
            head = "Select"; mid = from = tail = "";
            IsSelect = true;
        }

        /// <summary>The data source of that name, added to the FROM clause if it is not named there yet.</summary>
        internal DataSource GetDataSource(string name, string shortName)
        {
            var ds = DataSources.FirstOrDefault(d => string.Equals(d.Name, name, StringComparison.OrdinalIgnoreCase));
            if (ds != null) return ds;
            ds = new DataSource(name);
            DataSources.Add(ds);
            bool named = from.IndexOf(name, StringComparison.OrdinalIgnoreCase) >= 0 ||
                         Regex.IsMatch(from, @"(^|[\s.,\]])\[?" + Regex.Escape(shortName) + @"\]?($|[\s,])", RegexOptions.IgnoreCase);
            if (!named) from = from.Length == 0 ? "FROM " + name : from + ", " + name;
            return ds;
        }

        internal QueryColumnListItem AddItem(string expression, DataSource ds, MetadataField field)
        {
            var item = new QueryColumnListItem(this, expression, "", ds, field);
            first.QueryColumnList.Items.Add(item);
            return item;
        }

        /// <summary>The SQL text from the parts on one line, in the form the program reads: "Select expression As alias, ... FROM ...".</summary>
        internal string Build()
        {
            var items = first.QueryColumnList.Items.Select(i =>
                i.AliasString.Length == 0 ? i.ExpressionString : i.ExpressionString + " As " + MSSQLSyntaxProvider.QuoteIfNeeded(i.AliasString));
            string list = string.Join(", ", items);
            string select = new Regex("SELECT", RegexOptions.IgnoreCase).Replace(head, "Select", 1);
            return string.Join(" ", new[] { select + " " + (list.Length == 0 ? "*" : list), mid, from, tail }.Where(p => p.Length > 0));
        }

        void AddParsedItem(string item)
        {
            string expr = item, alias = "";
            var m = Regex.Match(item, @"^(?<e>.*\S)\s+AS\s+(?<a>\[[^\]]+\]|""[^""]+""|'[^']+'|[\w@#$]+)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (!m.Success) m = Regex.Match(item, @"^(?<a>\[[^\]]+\]|[A-Za-z_][\w]*)\s*=(?!=)\s*(?<e>.+)$", RegexOptions.Singleline);
            if (!m.Success)
            {
                m = Regex.Match(item, @"^(?<e>.*[^\s.+\-*/%=<>,(])\s+(?<a>\[[^\]]+\]|""[^""]+""|'[^']+'|[A-Za-z_][\w]*)$", RegexOptions.Singleline);
                if (m.Success && new[] { "END", "NULL", "DESC", "ASC" }.Contains(m.Groups["a"].Value.ToUpperInvariant())) m = Match.Empty;
            }
            if (m.Success)
            {
                expr = m.Groups["e"].Value.Trim();
                alias = m.Groups["a"].Value.Trim();
                if (alias.Length > 1 && "[\"'".IndexOf(alias[0]) >= 0) alias = alias.Substring(1, alias.Length - 2);
            }
            MetadataField field = null;
            var parts = Regex.Match(expr, @"^(?:(\[[^\]]+\]|[A-Za-z_][\w@#$]*)\.)*(\[[^\]]+\]|[A-Za-z_][\w@#$]*)$");
            if (parts.Success) field = new MetadataField(parts.Groups[2].Value.Trim('[', ']'), false);
            first.QueryColumnList.Items.Add(new QueryColumnListItem(this, expr, alias, null, field));
        }

        static string Word(string s, (int pos, int len) w) => s.Substring(w.pos, w.len).ToUpperInvariant();
        static int End((int pos, int len) w) => w.pos + w.len;

        static int First(string s, List<(int pos, int len)> words, int from, int minPos, string[] set)
        {
            for (int i = from; i < words.Count; i++)
                if (words[i].pos >= minPos && set.Contains(Word(s, words[i]))) return words[i].pos;
            return s.Length;
        }

        static int MatchingParen(string s, int open)
        {
            int depth = 0;
            for (int i = open; i < s.Length; i++)
            {
                if (s[i] == '(') depth++;
                else if (s[i] == ')' && --depth == 0) return i;
            }
            throw new FormatException("Missing ')' after TOP.");
        }

        static bool IsWordChar(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '@' || c == '#' || c == '$';

        /// <summary>Words and commas outside brackets, strings, comments and parentheses.</summary>
        static void Scan(string s, List<(int pos, int len)> words, List<int> commas)
        {
            int depth = 0, i = 0;
            while (i < s.Length)
            {
                char c = s[i], next = i + 1 < s.Length ? s[i + 1] : '\0';
                if (c == '\'' || c == '"' || c == '[')
                {
                    char close = c == '[' ? ']' : c;
                    int j = i + 1;
                    while (true)
                    {
                        if (j >= s.Length) throw new FormatException("Unterminated " + c + " at position " + i + ".");
                        if (s[j] == close) { if (j + 1 < s.Length && s[j + 1] == close) { j += 2; continue; } break; }
                        j++;
                    }
                    i = j + 1;
                }
                else if (c == '-' && next == '-') { int j = s.IndexOf('\n', i); i = j < 0 ? s.Length : j + 1; }
                else if (c == '/' && next == '*')
                {
                    int j = s.IndexOf("*/", i + 2, StringComparison.Ordinal);
                    if (j < 0) throw new FormatException("Unterminated comment at position " + i + ".");
                    i = j + 2;
                }
                else if (c == '(') { depth++; i++; }
                else if (c == ')') { if (--depth < 0) throw new FormatException("Unexpected ')' at position " + i + "."); i++; }
                else if (IsWordChar(c))
                {
                    int j = i;
                    while (j < s.Length && IsWordChar(s[j])) j++;
                    if (depth == 0) words.Add((i, j - i));
                    i = j;
                }
                else { if (c == ',' && depth == 0) commas.Add(i); i++; }
            }
            if (depth != 0) throw new FormatException("Missing ')'.");
        }
    }
}
