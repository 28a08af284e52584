// Stand-in for Microsoft SQL Server: TDS 7.4 on 127.0.0.1:1433 and [::1]:1433, one thread per connection.
using System.Net;
using System.Net.Sockets;
using System.Text;

static class Program
{
	static void Main(string[] args)
	{
		Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
		Engine.Init(args[0], args[1]);
		var ls = new[] { IPAddress.Loopback, IPAddress.IPv6Loopback }.Select(ip => new TcpListener(ip, 1433)).ToList();
		ls.ForEach(l => l.Start());
		Console.WriteLine("listening");
		foreach (var l in ls)
			new Thread(() => { while (true) { var c = l.AcceptTcpClient(); new Thread(() => new Session(c).Run()) { IsBackground = true }.Start(); } }).Start();
	}
}

// Token stream of one reply.
class W
{
	public static readonly byte[] Collation = { 0x04, 0x08, 0xD0, 0x00, 0x00 }; // LCID 0x0804 (code page 936), CI_AS
	readonly MemoryStream m = new();
	public void B(int b) => m.WriteByte((byte)b);
	public void Bytes(byte[] b) => m.Write(b);
	public void U16(int v) => Bytes(BitConverter.GetBytes((ushort)v));
	public void I32(int v) => Bytes(BitConverter.GetBytes(v));
	public void U64(ulong v) => Bytes(BitConverter.GetBytes(v));
	public void BStr(string s) { s = s.Length > 255 ? s[..255] : s; B(s.Length); Bytes(Encoding.Unicode.GetBytes(s)); }
	public int Begin(int token) { B(token); U16(0); return (int)m.Position; }
	public void End(int p) { var b = m.GetBuffer(); int n = (int)m.Position - p; b[p - 2] = (byte)n; b[p - 1] = (byte)(n >> 8); }
	public int Done(int status, int cmd, long rows) { B(0xFD); int p = (int)m.Position; U16(status); U16(cmd); U64((ulong)rows); return p; }
	public void More(int p) => m.GetBuffer()[p] |= 1;
	public void Plp(byte[] b) { U64((ulong)b.Length); if (b.Length > 0) { I32(b.Length); Bytes(b); } I32(0); }
	public void Error(string msg)
	{
		// Every error goes out as number 50000, state 1, class 16, unlike SQL Server, which sends
		// each error's own number and severity.
		int p = Begin(0xAA); I32(50000); B(1); B(16);
		U16(msg.Length); Bytes(Encoding.Unicode.GetBytes(msg)); BStr("SqlServer"); BStr(""); I32(1);
		End(p);
	}
	public void EnvChange(int type, string now, string old) { int p = Begin(0xE3); B(type); BStr(now); BStr(old); End(p); }
	public byte[] ToArray() => m.ToArray();
}

// Reader over one request message.
class R(byte[] b, int pos = 0)
{
	public int Pos = pos;
	public bool More => Pos < b.Length;
	public int Peek => b[Pos];
	public int B() => b[Pos++];
	public int U16() { Pos += 2; return BitConverter.ToUInt16(b, Pos - 2); }
	public uint U32() { Pos += 4; return BitConverter.ToUInt32(b, Pos - 4); }
	public byte[] Bytes(int n) { Pos += n; return b[(Pos - n)..Pos]; }
	public string Str(int chars) => Encoding.Unicode.GetString(Bytes(chars * 2));
	public byte[] Plp()
	{
		ulong len = BitConverter.ToUInt64(Bytes(8));
		if (len == ulong.MaxValue) return null;
		var m = new MemoryStream();
		for (uint n; (n = U32()) != 0;) m.Write(Bytes((int)n));
		return m.ToArray();
	}

	// One RPC parameter value (TYPE_INFO then data), as SQLite takes it.
	public object Value()
	{
		int t = B();
		switch (t)
		{
			case 0x26: case 0x68: case 0x6D: case 0x6F: case 0x6A: case 0x6C:
				B();
				int scale = 0;
				if (t is 0x6A or 0x6C) { B(); scale = B(); }
				int n = B();
				if (n == 0) return null;
				var d = Bytes(n);
				if (t == 0x26) return n switch { 1 => d[0], 2 => BitConverter.ToInt16(d), 4 => BitConverter.ToInt32(d), _ => BitConverter.ToInt64(d) };
				if (t == 0x68) return (long)d[0];
				if (t == 0x6D) return n == 4 ? BitConverter.ToSingle(d) : BitConverter.ToDouble(d);
				if (t == 0x6F)
				{
					var dt = n == 4 ? new DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(d)).AddMinutes(BitConverter.ToUInt16(d, 2))
						: new DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(d)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, 4) * 10 / 3.0));
					return dt.ToString(dt.Millisecond > 0 ? "yyyy-MM-dd HH:mm:ss.fff" : "yyyy-MM-dd HH:mm:ss");
				}
				var v = new System.Numerics.BigInteger(d[1..], true) * (d[0] == 1 ? 1 : -1);
				return scale == 0 ? (object)(long)v : (double)v / Math.Pow(10, scale);
			case 0xE7: case 0xEF: case 0xA7: case 0xAF: case 0xA5: case 0xAD:
			{
				int max = U16();
				if (t is not (0xA5 or 0xAD)) Bytes(5);
				byte[] b = max == 0xFFFF ? Plp() : (n = U16()) == 0xFFFF ? null : Bytes(n);
				return b == null ? null : t is 0xE7 or 0xEF ? Encoding.Unicode.GetString(b) : t is 0xA7 or 0xAF ? Encoding.GetEncoding(936).GetString(b) : b;
			}
			case 0x22: case 0x23: case 0x63:
			{
				U32();
				if (t != 0x22) Bytes(5);
				uint len = U32();
				if (len == uint.MaxValue) return null;
				var b = Bytes((int)len);
				return t == 0x22 ? b : t == 0x63 ? Encoding.Unicode.GetString(b) : Encoding.GetEncoding(936).GetString(b);
			}
		}
		throw new Exception($"Parameter type 0x{t:X2} is not supported.");
	}
}

class Session(TcpClient client)
{
	readonly NetworkStream s = client.GetStream();
	int packetSize = 4096;
	Db db;

	public void Run()
	{
		using (client)
			try
			{
				while (Read(out int type) is { } msg)
				{
					var w = new W();
					if (type == 0x12) PreLogin(w);
					else if (type == 0x10) Login(msg, w);
					else if (type == 0x06) w.Done(0x20, 0, 0);
					else if (db == null) { w.Error("Not logged in."); w.Done(2, 0, 0); }
					else if (type == 0x01) { var r = new R(msg, BitConverter.ToInt32(msg)); Engine.Run(db, r.Str((msg.Length - r.Pos) / 2), new(), w); }
					else if (type == 0x03) Rpc(new R(msg, BitConverter.ToInt32(msg)), w);
					else { w.Error($"Request type 0x{type:X2} is not supported."); w.Done(2, 0, 0); }
					Send(w.ToArray());
				}
			}
			catch (IOException) { }
			catch (Exception e) { Console.Error.WriteLine(e); }
	}

	byte[] Read(out int type)
	{
		var m = new MemoryStream(); type = 0;
		var h = new byte[8];
		do
		{
			if (!Fill(h)) return null;
			type = h[0];
			var p = new byte[(h[2] << 8 | h[3]) - 8];
			if (!Fill(p)) return null;
			m.Write(p);
		} while ((h[1] & 1) == 0);
		return m.ToArray();
	}

	bool Fill(byte[] b)
	{
		for (int n = 0, k; n < b.Length; n += k)
			if ((k = s.Read(b, n, b.Length - n)) == 0) return false;
		return true;
	}

	void Send(byte[] data)
	{
		int max = packetSize - 8, off = 0, id = 1;
		do
		{
			int n = Math.Min(max, data.Length - off);
			var p = new byte[n + 8];
			p[0] = 4; p[1] = (byte)(off + n == data.Length ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8); p[5] = 0x34; p[6] = (byte)id++;
			Array.Copy(data, off, p, 8, n);
			s.Write(p);
			off += n;
		} while (off < data.Length);
	}

	static void PreLogin(W w)
	{
		// VERSION, ENCRYPTION (2 = not supported), INSTOPT, THREADID, MARS, terminator; data after the 26-byte table.
		int[][] opts = { new[] { 0, 26, 6 }, new[] { 1, 32, 1 }, new[] { 2, 33, 1 }, new[] { 3, 34, 4 }, new[] { 4, 38, 1 } };
		foreach (var o in opts) { w.B(o[0]); w.B(0); w.B(o[1]); w.B(0); w.B(o[2]); }
		w.B(0xFF);
		w.Bytes(new byte[] { 11, 0, 0x0B, 0xB8, 0, 0, 2, 0, 0, 0, 0, 0, 0 });
	}

	void Login(byte[] msg, W w)
	{
		int size = BitConverter.ToInt32(msg, 8);
		// Only the database name is read from LOGIN7; the user name and password are never
		// checked, unlike SQL Server, which rejects a login with bad credentials.
		string name = Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, 68), BitConverter.ToUInt16(msg, 70) * 2);
		try { db = Engine.Open(name); }
		catch (Exception e) { w.Error(e.Message); w.Done(2, 0, 0); return; }
		w.EnvChange(1, db.Name, "master");
		int p = w.Begin(0xE3); w.B(7); w.B(5); w.Bytes(W.Collation); w.B(0); w.End(p);
		w.EnvChange(4, size.ToString(), packetSize.ToString());
		if (size >= 512 && size <= 32767) packetSize = size;
		p = w.Begin(0xAD); w.B(1); w.Bytes(new byte[] { 0x74, 0, 0, 4 }); w.BStr("Microsoft SQL Server"); w.Bytes(new byte[] { 11, 0, 0x0B, 0xB8 }); w.End(p);
		w.Done(0, 0, 0);
	}

	void Rpc(R r, W w)
	{
		int n = r.U16();
		string proc = n == 0xFFFF ? (r.U16() == 10 ? "sp_executesql" : "") : r.Str(n);
		r.U16();
		var ps = new List<(string, object)>();
		try
		{
			while (r.More && r.Peek is not (0x80 or 0xFF))
			{
				string name = r.Str(r.B()); r.B();
				ps.Add((name.ToLowerInvariant(), r.Value()));
			}
			// sp_executesql is the only RPC procedure served; SQL Server would run any existing
			// procedure called by name.
			if (!proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) || ps.Count == 0)
				throw new Exception($"Procedure '{proc}' is not supported.");
		}
		catch (Exception e) { w.Error(e.Message); w.Done(2, 0, 0); return; }
		// The second parameter, the declaration list, is skipped, so parameter types come only
		// from the values sent, whereas SQL Server uses the declarations in that list.
		Engine.Run(db, (string)ps[0].Item2, ps.Skip(2).ToDictionary(p => p.Item1, p => p.Item2), w);
	}
}
