// Stand-in for Microsoft SQL Server: databases kept as SQLite files; statements run and their results written as TDS tokens.
using System.Globalization;
using System.Text;
using Microsoft.Data.Sqlite;

class Db
{
	public string Name;
	public SqliteConnection Con;
}

static class Engine
{
	static string sqlDir, dataDir;
	static readonly Dictionary<string, Db> dbs = new();

	public static void Init(string sql, string data) { sqlDir = sql; dataDir = data; Directory.CreateDirectory(data); }

	// <data>/<name>.db, made on first use from <sql>/<name>.sql (exact name first, then ignoring case).
	public static Db Open(string name)
	{
		var names = Directory.GetFiles(sqlDir, "*.sql").Select(Path.GetFileNameWithoutExtension).ToList();
		var file = names.FirstOrDefault(n => n == name) ?? names.FirstOrDefault(n => n.Equals(name, StringComparison.OrdinalIgnoreCase))
			?? throw new Exception($"Cannot open database \"{name}\" requested by the login. The login failed.");
		lock (dbs)
		{
			if (dbs.TryGetValue(file, out var db)) return db;
			var path = Path.Combine(dataDir, file + ".db");
			if (!File.Exists(path))
			{
				var tmp = path + ".tmp";
				File.Delete(tmp);
				using (var c = Connect(tmp))
				{
					var d = new Db { Name = file, Con = c };
					Cmd(c, "begin").ExecuteNonQuery();
					var batch = new StringBuilder();
					foreach (var line in File.ReadLines(Path.Combine(sqlDir, file + ".sql")).Append("GO"))
						if (!line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase)) batch.AppendLine(line);
						else
						{
							try { Exec(d, batch.ToString(), new(), new W(), new()); }
							catch (Exception e) { Console.Error.WriteLine($"{file}.sql: {e.Message}\n{batch}"); }
							batch.Clear();
						}
					Cmd(c, "commit").ExecuteNonQuery();
				}
				File.Move(tmp, path);
			}
			return dbs[file] = new Db { Name = file, Con = Connect(path) };
		}
	}

	static SqliteConnection Connect(string path)
	{
		var c = new SqliteConnection($"Data Source={path};Pooling=False");
		c.Open();
		Cmd(c, "pragma synchronous=off; create table if not exists __proc (name text primary key collate nocase, params text, body text)").ExecuteNonQuery();
		return c;
	}

	static SqliteCommand Cmd(SqliteConnection c, string text, params (string, object)[] ps)
	{
		var cmd = c.CreateCommand();
		cmd.CommandText = text;
		foreach (var (k, v) in ps) cmd.Parameters.AddWithValue(k, v ?? DBNull.Value);
		return cmd;
	}

	// One batch: each statement's result or count, DONE_MORE on all DONEs but the last; an error ends the batch.
	public static void Run(Db db, string sql, Dictionary<string, object> ps, W w)
	{
		var dones = new List<int>();
		lock (db)
			try { Exec(db, sql, ps, w, dones); }
			catch (Exception e) { w.Error(e.Message); dones.Add(w.Done(2, 0, 0)); }
		if (dones.Count == 0) dones.Add(w.Done(0, 0, 0));
		foreach (var p in dones.SkipLast(1)) w.More(p);
	}

	static void Exec(Db db, string sql, Dictionary<string, object> ps, W w, List<int> dones)
	{
		var t = TSql.Tokens(sql);
		if (TSql.Procedure(t) is [var name, var pars, var body])
		{
			// The body is stored as text and only parsed when it is run by EXEC, so errors in it
			// show then, whereas SQL Server reports syntax errors when the procedure is created.
			Cmd(db.Con, "insert or replace into __proc values (@n, @p, @b)", ("@n", name), ("@p", pars), ("@b", body)).ExecuteNonQuery();
			dones.Add(w.Done(0, 0, 0));
			return;
		}
		foreach (var st in TSql.Split(TSql.Translate(t)))
		{
			string verb = st[0].ToLowerInvariant();
			// SET statements are skipped without effect, so options such as NOCOUNT never change
			// the replies, unlike SQL Server, which applies them.
			if (verb == "set") continue;
			if (verb is "exec" or "execute")
			{
				var args = TSql.Args(st);
				string proc = args[0][(args[0].LastIndexOf('.') + 1)..].Trim('[', ']'), names, text;
				using (var r = Cmd(db.Con, "select params, body from __proc where name=@n", ("@n", proc)).ExecuteReader())
				{
					if (!r.Read()) throw new Exception($"Could not find stored procedure '{proc}'.");
					(names, text) = (r.GetString(0), r.GetString(1));
				}
				var vals = new Dictionary<string, object>();
				foreach (var (p, i) in names.Split(',', StringSplitOptions.RemoveEmptyEntries).Select((p, i) => (p, i + 1)))
					vals[p] = i < args.Count ? Arg(args[i], ps) : null;
				Exec(db, text, vals, w, dones);
				continue;
			}
			using var cmd = Cmd(db.Con, string.Concat(st), ps.Select(p => (p.Key, p.Value)).ToArray());
			using var rd = cmd.ExecuteReader();
			if (rd.FieldCount > 0) Result(rd, w, dones);
			else
			{
				bool dml = verb is "insert" or "update" or "delete" or "replace";
				dones.Add(w.Done(dml ? 0x10 : 0, dml ? 0xC3 : 0, dml ? rd.RecordsAffected : 0));
			}
		}
	}

	static object Arg(string a, Dictionary<string, object> ps) =>
		a.StartsWith('\'') ? a[1..^1].Replace("''", "'")
		: a.StartsWith('@') ? ps.GetValueOrDefault(a.ToLowerInvariant())
		: a.Equals("null", StringComparison.OrdinalIgnoreCase) ? null
		: long.TryParse(a, out var l) ? l
		: double.TryParse(a, NumberStyles.Float, CultureInfo.InvariantCulture, out var d) ? d : a;

	// COLMETADATA, ROWs, DONE. Column type from the values (else the declared type): INTN 8, FLTN 8, NVARCHAR(max), VARBINARY(max).
	static void Result(SqliteDataReader rd, W w, List<int> dones)
	{
		int n = rd.FieldCount;
		var names = Enumerable.Range(0, n).Select(rd.GetName).ToArray();
		var decl = new string[n];
		for (int i = 0; i < n; i++)
			try { decl[i] = rd.GetDataTypeName(i).ToUpperInvariant(); } catch { decl[i] = ""; }
		var rows = new List<object[]>();
		while (rd.Read()) { var v = new object[n]; rd.GetValues(v); rows.Add(v); }
		var kinds = new char[n];
		w.B(0x81); w.U16(n);
		for (int i = 0; i < n; i++)
		{
			var seen = rows.Select(r => r[i]).Where(v => v is not DBNull).Select(v => v.GetType()).Distinct().ToList();
			kinds[i] = seen.Contains(typeof(byte[])) ? 'b' : seen.Contains(typeof(string)) ? 's' : seen.Contains(typeof(double)) ? 'f' : seen.Count > 0 ? 'i'
				: decl[i].Contains("INT") ? 'i' : new[] { "REAL", "FLOA", "DOUB", "DEC", "NUM", "MONEY" }.Any(decl[i].Contains) ? 'f'
				: decl[i].Contains("BINARY") || decl[i].Contains("IMAGE") ? 'b' : 's';
			w.I32(0); w.U16(1);
			if (kinds[i] == 'i') { w.B(0x26); w.B(8); }
			else if (kinds[i] == 'f') { w.B(0x6D); w.B(8); }
			else if (kinds[i] == 's') { w.B(0xE7); w.U16(0xFFFF); w.Bytes(W.Collation); }
			else { w.B(0xA5); w.U16(0xFFFF); }
			w.BStr(names[i]);
		}
		foreach (var r in rows)
		{
			w.B(0xD1);
			for (int i = 0; i < n; i++)
			{
				var v = r[i];
				if (v is DBNull) { if (kinds[i] is 'i' or 'f') w.B(0); else w.U64(ulong.MaxValue); }
				else if (kinds[i] == 'i') { w.B(8); w.U64((ulong)Convert.ToInt64(v)); }
				else if (kinds[i] == 'f') { w.B(8); w.Bytes(BitConverter.GetBytes(Convert.ToDouble(v))); }
				else if (kinds[i] == 's') w.Plp(Encoding.Unicode.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture)));
				else w.Plp(v as byte[] ?? Encoding.UTF8.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture)));
			}
		}
		dones.Add(w.Done(0x10, 0xC1, rows.Count));
	}
}
