// Stand-in for System.Data.OleDb (Mono's is not implemented): a Jet (.mdb) file is a SQLite database
// opened with Mono.Data.Sqlite; an Excel workbook (Extended Properties 'Excel ...') is read and
// written with NPOI. Markers (? or @name) bind by position, as in OLE DB.
using System.Collections.Generic;
using System.Data.Common;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;
using NPOI.SS.UserModel;

namespace System.Data.OleDb
{
	public enum OleDbType { VarChar = 200 }

	public class OleDbParameter
	{
		public OleDbParameter(string name, object value) { ParameterName = name; Value = value; }
		/// <summary>
		/// The type argument is ignored in this stub, unlike System.Data.OleDb, which sets
		/// OleDbType from it; Value stays null.
		/// </summary>
		public OleDbParameter(string name, OleDbType type) { ParameterName = name; }
		public string ParameterName { get; set; }
		public object Value { get; set; }
	}

	public class OleDbParameterCollection : List<OleDbParameter>
	{
		public OleDbParameter this[string name]
		{
			// A name that is not in the list gives null in this stub, unlike System.Data.OleDb,
			// which throws IndexOutOfRangeException.
			get { return Find(p => string.Equals(p.ParameterName, name, StringComparison.OrdinalIgnoreCase)); }
		}
	}

	public class OleDbConnection
	{
		internal SqliteConnection Db;
		internal IWorkbook Book;
		string file;

		public OleDbConnection(string connectionString)
		{
			DbConnectionStringBuilder b = new DbConnectionStringBuilder();
			b.ConnectionString = connectionString;
			file = b["data source"].ToString();
			object ext;
			if (!b.TryGetValue("extended properties", out ext) || !ext.ToString().StartsWith("Excel", StringComparison.OrdinalIgnoreCase))
				Db = new SqliteConnection("Data Source=" + file + ";FailIfMissing=True");
		}

		public ConnectionState State
		{
			get { return Db != null ? Db.State : Book != null ? ConnectionState.Open : ConnectionState.Closed; }
		}

		public void Open()
		{
			if (Db != null) Db.Open();
			else using (FileStream s = File.OpenRead(file)) Book = WorkbookFactory.Create(s);
		}

		public void Close()
		{
			if (Db != null) Db.Close();
			else if (Book != null)
			{
				using (FileStream s = File.Create(file)) Book.Write(s);
				Book = null;
			}
		}
	}

	public class OleDbCommand
	{
		public OleDbCommand() { }
		public OleDbCommand(string text, OleDbConnection connection) { CommandText = text; Connection = connection; }
		public string CommandText { get; set; }
		public CommandType CommandType { get; set; }
		public OleDbConnection Connection { get; set; }
		public OleDbParameterCollection Parameters { get; } = new OleDbParameterCollection();

		internal SqliteCommand Sqlite()
		{
			SqliteCommand c = new SqliteCommand(Regex.Replace(CommandText, @"'[^']*'|\?|@\w+",
				m => m.Value[0] == '\'' ? m.Value : "?"), Connection.Db);
			foreach (OleDbParameter p in Parameters)
				c.Parameters.Add(new SqliteParameter { Value = p.Value ?? DBNull.Value });
			return c;
		}

		public int ExecuteNonQuery()
		{
			if (Connection.Db != null)
				using (SqliteCommand c = Sqlite()) return c.ExecuteNonQuery();
			// insert into [Sheet$] (a,b) values (...): a row under the last one, columns found by header name
			Match m = Regex.Match(CommandText, @"^\s*insert\s+into\s+\[(.+)\$\]\s*\((.*?)\)\s*values", RegexOptions.IgnoreCase);
			// On a workbook this stub runs only inserts and throws for anything else, unlike the
			// Jet Excel driver, which also runs update statements against a sheet.
			if (!m.Success) throw new NotSupportedException(CommandText);
			ISheet sheet = Connection.Book.GetSheet(m.Groups[1].Value);
			IRow head = sheet.GetRow(sheet.FirstRowNum), row = sheet.CreateRow(sheet.LastRowNum + 1);
			string[] cols = m.Groups[2].Value.Split(',');
			for (int i = 0; i < cols.Length; i++)
				row.CreateCell(head.Cells.First(h => string.Equals(h.ToString().Trim(), cols[i].Trim(),
					StringComparison.OrdinalIgnoreCase)).ColumnIndex).SetCellValue(Convert.ToString(Parameters[i].Value));
			return 1;
		}
	}

	public class OleDbDataAdapter
	{
		internal bool Builder;
		public OleDbCommand SelectCommand { get; set; }

		SqliteDataAdapter Adapter()
		{
			SqliteDataAdapter a = new SqliteDataAdapter(SelectCommand.Sqlite());
			if (Builder) new SqliteCommandBuilder(a);
			return a;
		}

		public int Fill(DataSet dataSet, string srcTable) { return Adapter().Fill(dataSet, srcTable); }
		public int Fill(DataTable dataTable) { return Adapter().Fill(dataTable); }
		public DataTable[] FillSchema(DataSet dataSet, SchemaType schemaType, string srcTable) { return Adapter().FillSchema(dataSet, schemaType, srcTable); }
		public int Update(DataSet dataSet, string srcTable) { return Adapter().Update(dataSet, srcTable); }
	}

	public class OleDbCommandBuilder
	{
		public OleDbCommandBuilder(OleDbDataAdapter adapter) { adapter.Builder = true; }
	}
}
