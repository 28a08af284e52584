// Stand-in for Microsoft SQL Server: the T-SQL forms its callers use that SQLite lacks, rewritten for SQLite.
static class TSql
{
	static readonly string[] Ops = { "<>", "<=", ">=", "!=", "||", "!<", "!>" };
	static readonly HashSet<string> StrFuncs = new() { "rtrim", "ltrim", "trim", "upper", "lower", "substring", "substr", "replace", "char" };
	static readonly HashSet<string> ItemEnds = new() { "from", "into", "where", "union", "except", "intersect", "order", "group", "having", "limit" };
	static readonly HashSet<string> Starts = new() { "insert", "update", "delete", "create", "drop", "alter", "exec", "execute" };

	static char At(string s, int i) => i < s.Length ? s[i] : '\0';
	static bool W(char c) => char.IsLetterOrDigit(c) || c is '_' or '@' or '#' or '$';
	static bool Sig(string x) => x.Length > 0 && !char.IsWhiteSpace(x[0]) && !x.StartsWith("--") && !x.StartsWith("/*");
	static bool Ident(string x) => x.Length > 0 && (char.IsLetter(x[0]) || x[0] is '_' or '[' or '"' or '#' or '@');
	static string Lo(List<string> t, int i) => i >= 0 && i < t.Count ? t[i].ToLowerInvariant() : "";
	static int Next(List<string> t, int i) { for (i++; i < t.Count && !Sig(t[i]); i++) ; return i; }
	static int Prev(List<string> t, int i) { for (i--; i >= 0 && !Sig(t[i]); i--) ; return i; }

	static int Match(List<string> t, int i, int dir)
	{
		string open = dir > 0 ? "(" : ")", close = dir > 0 ? ")" : "(";
		for (int d = 0; i >= 0 && i < t.Count; i += dir)
			if (t[i] == open) d++;
			else if (t[i] == close && --d == 0) return i;
		return Math.Clamp(i, 0, t.Count - 1);
	}

	// Whitespace, comments, 'strings' (N'..' taken as '..'), [names], "names", words and numbers, operators.
	public static List<string> Tokens(string s)
	{
		var t = new List<string>();
		for (int i = 0, j; i < s.Length; i = j)
		{
			char c = s[i];
			j = i + 1;
			if (char.IsWhiteSpace(c)) while (j < s.Length && char.IsWhiteSpace(s[j])) j++;
			else if (c == '-' && At(s, j) == '-') { j = s.IndexOf('\n', i); if (j < 0) j = s.Length; }
			else if (c == '/' && At(s, j) == '*') { j = s.IndexOf("*/", j + 1); j = j < 0 ? s.Length : j + 2; }
			else if (c is 'N' or 'n' && At(s, j) == '\'') continue;
			else if (c is '\'' or '"' or '[')
			{
				char e = c == '[' ? ']' : c;
				for (; j < s.Length; j++)
					if (s[j] == e) { if (At(s, j + 1) != e) break; j++; }
				j = Math.Min(j + 1, s.Length);
			}
			else if (W(c)) while (j < s.Length && (W(s[j]) || s[j] == '.' && W(At(s, j + 1)))) j++;
			else if (Ops.Contains(s.Substring(i, Math.Min(2, s.Length - i)))) j++;
			t.Add(s[i..j]);
		}
		return t;
	}

	public static List<string> Translate(List<string> t)
	{
		// a+b joining strings (either side a 'literal' or a string function call, or chained to such a +) -> a||b
		var plus = Enumerable.Range(0, t.Count).Where(i => t[i] == "+").ToList();
		var conv = plus.Where(p => Str(t, Left(t, p)) || Str(t, Next(t, p))).ToHashSet();
		for (bool more = true; more;)
		{
			more = false;
			foreach (var p in plus)
				if (!conv.Contains(p) && (conv.Contains(Prev(t, Left(t, p))) || conv.Contains(Next(t, Right(t, p))))) more = conv.Add(p);
		}
		foreach (var p in conv) t[p] = "||";

		// select items name=expr -> expr AS name
		for (int i = 0; i < t.Count; i++)
		{
			if (Lo(t, i) != "select") continue;
			int j = Next(t, i);
			if (Lo(t, j) is "distinct" or "all") j = Next(t, j);
			while (j < t.Count)
			{
				int e = ItemEnd(t, j), k = Next(t, j);
				if (Ident(t[j]) && t[j][0] != '@' && k < e && t[k] == "=")
				{
					string name = t[j];
					t[j] = t[k] = "";
					t.InsertRange(Prev(t, e) + 1, new[] { " ", "AS", " ", name });
					e += 4;
				}
				if (e >= t.Count || t[e] != ",") break;
				j = Next(t, e);
			}
		}

		for (int i = 0; i < t.Count; i++)
		{
			string w = Lo(t, i);
			int n = Next(t, i);
			if (w.StartsWith('@') && !w.StartsWith("@@")) t[i] = w;
			else if (w == "len" && Lo(t, n) == "(") t[i] = "length";
			else if (w == "getdate" && Lo(t, n) == "(" && Lo(t, Next(t, n)) == ")") { t[Next(t, n)] = t[n] = ""; t[i] = "datetime('now','localtime')"; }
			else if (w == "delete" && n < t.Count && Ident(t[n]) && Lo(t, n) is not ("from" or "on") && Lo(t, Prev(t, i)) != "on") t.InsertRange(i + 1, new[] { " ", "from" });
			else if (w == "identity" && i > 0) Identity(t, i);
			else if (w == "output" && Lo(t, n).StartsWith("inserted."))
			{
				// update ... output inserted.c where ... -> update ... where ... returning c
				int e = t.IndexOf(";", n);
				t.InsertRange(e < 0 ? t.Count : e, new[] { " returning ", t[n][9..] });
				t[i] = t[n] = "";
			}
		}
		return t;
	}

	static int Left(List<string> t, int p)
	{
		int i = Prev(t, p);
		if (i >= 0 && t[i] == ")") { i = Match(t, i, -1); int f = Prev(t, i); if (f >= 0 && Ident(t[f])) i = f; }
		return i;
	}

	static int Right(List<string> t, int p)
	{
		int i = Next(t, p);
		if (i < t.Count && Ident(t[i]) && Lo(t, Next(t, i)) == "(") i = Next(t, i);
		return i < t.Count && t[i] == "(" ? Match(t, i, 1) : i;
	}

	static bool Str(List<string> t, int i) => i >= 0 && i < t.Count && (t[i][0] == '\'' || StrFuncs.Contains(Lo(t, i)) && Lo(t, Next(t, i)) == "(");

	static int ItemEnd(List<string> t, int j)
	{
		for (int d = 0; j < t.Count; j++)
			if (t[j] == "(") d++;
			else if (t[j] == ")" && d-- == 0) return j;
			else if (d == 0 && (t[j] is "," or ";" || ItemEnds.Contains(Lo(t, j)))) return j;
		return j;
	}

	// <type> [not null] identity[(s,i)] [primary key] -> integer [not null] primary key autoincrement
	static void Identity(List<string> t, int i)
	{
		int a = Prev(t, i);
		if (Lo(t, a) == "null" && Lo(t, Prev(t, a)) == "not") a = Prev(t, Prev(t, a));
		int b = a;
		if (t[a] == ")") a = Prev(t, Match(t, a, -1));
		for (int k = a + 1; k <= b; k++) t[k] = "";
		t[a] = "integer";
		int n = Next(t, i);
		// The seed and increment in identity(s,i) are dropped, so numbering follows SQLite
		// autoincrement, unlike SQL Server, which honours them.
		if (Lo(t, n) == "(") for (int m = Match(t, n, 1); n <= m; n++) t[n] = "";
		t[i] = "primary key autoincrement";
		for (int k = Next(t, i), d = 0; k < t.Count; k = Next(t, k))
			if (t[k] == "(") d++;
			else if (t[k] == ")" && d-- == 0 || d == 0 && t[k] == ",") break;
			else if (d == 0 && Lo(t, k) == "primary" && Lo(t, Next(t, k)) == "key")
			{
				t[Next(t, k)] = t[k] = "";
				if (Lo(t, Next(t, k)) is "clustered" or "nonclustered") t[Next(t, k)] = "";
			}
	}

	// Statements, each starting at its first word: split at ';' and where a new statement plainly begins.
	public static List<List<string>> Split(List<string> t)
	{
		var r = new List<List<string>>();
		List<string> cur = null;
		string first = null, prev = null;
		int d = 0;
		foreach (var x in t)
		{
			if (!Sig(x)) { cur?.Add(x); continue; }
			string w = x.ToLowerInvariant();
			if (d == 0 && first != null && (x == ";"
				|| Starts.Contains(w) && first != "alter" && prev is not ("on" or "after" or "before" or "of" or "or" or "instead" or "for")
				|| w == "set" && first != "update" && prev is not ("delete" or "update")
				|| w == "select" && (first == "select" ? prev is not ("union" or "all" or "except" or "intersect") : first is not ("insert" or "create" or "with"))))
			{
				r.Add(cur);
				first = null;
			}
			if (x == "(") d++;
			else if (x == ")") d--;
			if (x == ";") continue;
			if (first == null) { cur = new(); first = w; }
			cur.Add(x);
			prev = w;
		}
		if (first != null) r.Add(cur);
		return r;
	}

	// create proc[edure] name @p type, ... as body -> [name, "@p,...", body]
	public static string[] Procedure(List<string> t)
	{
		int i = Next(t, -1);
		if (Lo(t, i) != "create" || Lo(t, Next(t, i)) is not ("proc" or "procedure")) return null;
		i = Next(t, Next(t, i));
		string name = t[i][(t[i].LastIndexOf('.') + 1)..].Trim('[', ']');
		var ps = new List<string>();
		for (i = Next(t, i); i < t.Count && Lo(t, i) != "as"; i = Next(t, i))
			if (t[i][0] == '@') ps.Add(t[i].ToLowerInvariant());
		int b = Next(t, i), e = t.Count;
		if (Lo(t, b) == "begin" && Lo(t, Prev(t, e)) == "end") { b = Next(t, b); e = Prev(t, e); }
		return new[] { name, string.Join(",", ps), string.Concat(t.Skip(b).Take(e - b)) };
	}

	// exec name a, b, ... -> [name, "a", "b", ...]
	public static List<string> Args(List<string> st)
	{
		var sig = st.Where(Sig).ToList();
		var r = new List<string> { sig[1] };
		if (sig.Count > 2) r.Add("");
		int d = 0;
		foreach (var x in sig.Skip(2))
		{
			if (x == "(") d++;
			else if (x == ")") d--;
			if (x == "," && d == 0) r.Add("");
			else r[^1] += x;
		}
		return r;
	}
}
