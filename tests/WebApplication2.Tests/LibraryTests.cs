/*
 * Exercises the Function helper and cDatabaseConn against seeded databases, covering code-to-name
 * lookups, binding of web list controls, number and counter generation, grants, pinyin, dates,
 * enterprise records and connection targets. Every test shares the field f, and the helpers Conn,
 * Col and Opens build a connection, flatten a column into a sorted string, and check where a
 * connection points. Expected values come from the seed rows. The L3 test advances stored
 * counters, so it compares consecutive results rather than fixed numbers.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using WebApplication2;
using Xunit;

public class LibraryTests
{
	/// <summary>
	/// xUnit creates a new class instance for each test method, so each test gets its own Function.
	/// </summary>
	Function f = new Function();

	/// <summary>
	/// Each call builds a new connection, so a test that passes Conn() to several methods gives
	/// each one a separate connection.
	/// </summary>
	static SqlConnection Conn()
	{
		return new cDatabaseConn().GetConn();
	}

	/// <summary>
	/// Sorting ordinally makes the result independent of row order. For example, rows 500102 and
	/// 500101 give "500101,500102", and an empty table gives "".
	/// </summary>
	static string Col(DataTable t, string column)
	{
		List<string> v = new List<string>();
		foreach (DataRow r in t.Rows) v.Add(r[column].ToString());
		v.Sort(StringComparer.Ordinal);
		return string.Join(",", v);
	}

	/// <summary>
	/// The server and database are read from the connection string before opening. The finally
	/// block closes the connection even when the count assertion fails. The table name is
	/// concatenated into the SQL, so it must be a bare name.
	/// </summary>
	static void Opens(SqlConnection c, string db, string table, int rows)
	{
		Assert.Equal("127.0.0.1", c.DataSource);
		Assert.Equal(db, c.Database);
		c.Open();
		try { Assert.Equal(rows, Convert.ToInt32(new SqlCommand("select count(*) from " + table, c).ExecuteScalar())); }
		finally { c.Close(); }
	}

	[Fact]
	public void L1_CodesGiveTheirNames()
	{
		// Unknown codes give "" rather than null or an exception, as the lines with "9" and "Z99"
		// check.
		Assert.Equal("身份证", f.GetZJLX_CH("1"));
		Assert.Equal("", f.GetZJLX_CH("9"));
		Assert.Equal("蒙古族", f.get_mz_ch("02"));
		Assert.Equal("有限责任公司(国有独资)", f.GetQYLX_CH("1110"));
		Assert.Equal("汉族", f.GetMz("01"));
		Assert.Equal("", f.GetMz("9"));
		Assert.Equal("护照", f.GetZjlx("2"));
		Assert.Equal("经理", f.GetZw("02"));
		// Reads the first value of the first row that getHymc returns for the code.
		Assert.Equal("农业", f.getHymc("A01")[0][0].ToString());
		Assert.Equal("零售业", f.GetCharByHydm("F52"));
		Assert.Equal("", f.GetCharByHydm("Z99"));
		Assert.Equal("涪陵区工商分局", f.GetSsqxCharBySsqx("500102"));
		Assert.Equal("万州区第二工商所", f.GetXKZDJJGByZjjg("500101", "50010102"));
		// An eight-digit office code resolves to a name, while the six-digit district code on the
		// next line gives "".
		Assert.Equal("万州区第一工商所", f.getGssMc("50010101", Conn()));
		Assert.Equal("", f.getGssMc("500101", Conn()));
	}

	[Fact]
	public void L2_ListsAreBoundAndSelected()
	{
		// sys_zjlx is seeded with exactly two rows, codes 1 and 2, which every count below depends
		// on.
		const string sql = "select zjbm,zjmc from sys_zjlx order by zjbm";
		RadioButtonList rb = new RadioButtonList();
		f.BindRadioButtonList(ref rb, sql, "zjbm", "zjmc");
		Assert.Equal(2, rb.Items.Count);
		Assert.Equal("身份证|1", rb.Items[0].Text + "|" + rb.Items[0].Value);
		// The padded "2 " still selects the item whose value is "2".
		f.SelectRadioButtonList(ref rb, "2 ");
		Assert.Equal("2", rb.SelectedValue);
		RadioButtonList rq = new RadioButtonList();
		f.BindRadioButtonList(ref rq, "select zch,qymc from all_view order by zch", "zch", "qymc", "500101");
		Assert.Equal("重庆星光贸易有限公司|500101000000002", rq.Items[1].Text + "|" + rq.Items[1].Value);
		RadioButtonList r2 = new RadioButtonList();
		f.RadioButtonList(ref r2, sql, "zjbm", "zjmc");
		Assert.Equal("护照", r2.Items[1].Text);
		CheckBoxList cb = new CheckBoxList();
		f.BindCheckBoxList(ref cb, sql, "zjbm", "zjmc");
		f.SelectCheckBoxList(ref cb, "1");
		Assert.True(cb.Items[0].Selected);
		Assert.False(cb.Items[1].Selected);
		// The array overload adds to the earlier selection: item 0 stays selected, "2" is
		// selected, and "9" matches nothing.
		f.SelectCheckBoxList(ref cb, new string[] { "2", "9" });
		Assert.True(cb.Items[0].Selected && cb.Items[1].Selected);
		HtmlSelect hs = new HtmlSelect();
		// HtmlSelect gets a blank leading item with value "00", and DropDownList gets one with
		// value "", so two rows give three items.
		f.BindHtmlSelect(ref hs, sql, "zjbm", "zjmc");
		Assert.Equal(3, hs.Items.Count);
		Assert.Equal("|00", hs.Items[0].Text + "|" + hs.Items[0].Value);
		Assert.Equal("身份证", hs.Items[1].Text);
		DropDownList d1 = new DropDownList();
		f.BindDropDownList(ref d1, sql, "zjbm", "zjmc");
		Assert.Equal(3, d1.Items.Count);
		Assert.Equal("", d1.Items[0].Value);
		f.SelectDropDownList(ref d1, "2");
		Assert.Equal("护照", d1.SelectedItem.Text);
		DropDownList d2 = new DropDownList();
		// The list is read through the district database connection passed as the last argument,
		// so index 2 is the second row after the blank item.
		f.BindDropDownList(ref d2, "select pqbm,pqmc from sys_sspq where gss='50010101' order by pqbm", "pqbm", "pqmc", new cDatabaseConn().GetQXDataBaseConn("500101"));
		Assert.Equal("万州一所二片区|5001010102", d2.Items[2].Text + "|" + d2.Items[2].Value);
		DropDownList d3 = new DropDownList();
		f.BindDropDownList(ref d3, sql, "zjbm", "zjmc", "2");
		Assert.Equal("2", d3.SelectedValue);
		DropDownList d4 = new DropDownList();
		// A default that matches no item leaves the blank leading item selected.
		f.BindDropDownList(ref d4, sql, "zjbm", "zjmc", "9");
		Assert.Equal(0, d4.SelectedIndex);
	}

	[Fact]
	public void L3_NumbersAreMadeAndCountersAdvance()
	{
		// The check code needs exactly 15 characters; the 14-character input gives "".
		Assert.Equal("8", f.getCheckCode("500101000000001"));
		Assert.Equal("", f.getCheckCode("50010100000001"));
		string yy = (DateTime.Now.Year % 100).ToString("00");
		// The type is matched without regard to case, so "qy" and "QY" share one counter and b is
		// one higher.
		string a = f.getXKZBH("qy", "500101"), b = f.getXKZBH("QY", "500101");
		// Layout: "SP", six-digit district, two-digit year, one type digit, a six-digit sequence
		// at positions 11 to 16, and a check code at 17 computed from the 15 characters after
		// "SP".
		Assert.StartsWith("SP500101" + yy + "1", a);
		Assert.Equal(18, a.Length);
		Assert.Equal(f.getCheckCode(a.Substring(2, 15)), a.Substring(17));
		Assert.Equal(int.Parse(a.Substring(11, 6)) + 1, int.Parse(b.Substring(11, 6)));
		// For district 500199 the expected value stops after the type digit 5, with no sequence or
		// check code.
		Assert.Equal("SP500199" + yy + "5", f.getXKZBH("GT", "500199"));
		string n = f.get_lsh("QY");
		Assert.Equal(long.Parse(n) + 1, long.Parse(f.get_lsh("QY")));
		// An unknown counter type gives "" rather than a number.
		Assert.Equal("", f.get_lsh("ZZ"));
		Assert.Equal("名称预先核准通知书", f.ReturnMcbh("2"));
		Assert.Matches("^500102[0-9]+$", f.ReturnARodNumber("500102"));
		// Twenty quick calls must all return different values.
		Assert.Equal(20, Enumerable.Range(0, 20).Select(i => f.ReturnARodNumber("500102")).Distinct().Count());
		string[] made = new string[16];
		// Sixteen parallel callers, each with its own Function, must still get distinct numbers,
		// so the counter increment has to hold across instances and threads.
		System.Threading.Tasks.Parallel.For(0, made.Length, i => made[i] = new Function().getXKZBH("QY", "500102"));
		Assert.Equal(made.Length, made.Distinct().Count());
	}

	[Fact]
	public void L5_UsersGrantsAndAgencies()
	{
		// The argument order differs: CheckUserGrant takes user then grant, while CheckGrant takes
		// grant then user.
		Assert.True(f.CheckUserGrant("admin", "0101"));
		Assert.False(f.CheckUserGrant("qxuser", "0101"));
		Assert.False(f.CheckGrant("0101", "admin"));
		Assert.True(f.CheckGrant("0101", "qxuser", Conn()));
		Assert.Equal("万州一所", f.Fget_BMJC("qxuser", Conn()));
		Assert.Equal("市局", f.Fget_BMJC("admin", Conn()));
		// With a connection, three codes come back; without one, two. An unknown user gives "-1"
		// in every slot.
		Assert.Equal(new[] { "50010101", "50010101", "3" }, f.Fget_zzjgbm("qxuser", Conn()));
		Assert.Equal(new[] { "-1", "-1", "-1" }, f.Fget_zzjgbm("nobody", Conn()));
		Assert.Equal(new[] { "50010201", "50010201" }, f.Fget_zzjgbm("staff"));
		Assert.Equal(new[] { "-1", "-1" }, f.Fget_zzjgbm("nobody"));
		Assert.Equal("500101", f.GetSsqxByUsername("qxuser"));
		Assert.Equal("3", f.Fget_dwbm("50010201"));
		Assert.Equal("涪陵所职员", f.GetgzryName("staff", "500102"));
		Assert.Equal("SQR001", f.getSQRID("SH001"));
		// GetGssSql and GetGssSqlInculudSj return SQL text that is then run. The second adds the
		// city-level 500000 row.
		Assert.Equal("500101,500102", Col(f.GetDataTableBySql(f.GetGssSql(), Conn()), "bmid"));
		Assert.Equal("500000,500101,500102", Col(f.GetDataTableBySql(f.GetGssSqlInculudSj(), Conn()), "bmid"));
		Assert.Equal("重庆市工商局", Col(f.GetDataTableBySql(f.GetGssSqlInculudSj("YCHM"), Conn()), "BMMC"));
		// Given "HM", this overload returns "" instead of SQL.
		Assert.Equal("", f.GetGssSqlInculudSj("HM"));
	}

	[Fact]
	public void L6_NamesAndPinyin()
	{
		// The surrounding spaces are trimmed before the lookup.
		Assert.True(f.CheckQymcRepeat(" 重庆天宇商贸有限公司 "));
		Assert.False(f.CheckQymcRepeat("重庆星光贸易有限公司"));
		// For two characters the list holds four entries. Entry 0 holds both readings of the first
		// character, and entry 3 holds the capital initial of the second.
		ArrayList py = f.Fhz_pinyin("重庆");
		Assert.Equal(4, py.Count);
		Assert.Equal(new ArrayList { "zhong", "chong" }, (ArrayList)py[0]);
		Assert.Equal(new ArrayList { "Q" }, (ArrayList)py[3]);
		// Every combination of readings is joined with "/", full pinyin first and initials second.
		// A non-Chinese character makes both parts "".
		Assert.Equal(new[] { "tianzhongqing/tianchongqing", "TZQ/TCQ" }, f.GetZHPYorZHMB("天重庆"));
		Assert.Equal(new[] { "", "" }, f.GetZHPYorZHMB("重X"));
		// Without a leading place name the result is "". Otherwise the city, district or county
		// prefix and the trailing trade and company form are stripped.
		Assert.Equal("", f.Fget_mczh("天宇商贸"));
		Assert.Equal("天宇", f.Fget_mczh("重庆天宇商贸有限公司"));
		Assert.Equal("长江", f.Fget_mczh("重庆市万州区长江商贸有限公司"));
		Assert.Equal("金山", f.Fget_mczh("重庆市石柱县金山商贸"));
		// Unknown codes are skipped, the padded "02 " still matches, and names are joined with a
		// full-width comma.
		Assert.Equal("食品流通，餐饮服务", f.ReturnJyzlHz(new string[] { "01", "99", "02 " }));
		Assert.Equal("", f.ReturnJyzlHz(new string[] { "99" }));
		Assert.Equal("0101", f.IsinProcess("HM001"));
		// A record with nothing in progress gives "0000".
		Assert.Equal("0000", f.IsinProcess("HM999"));
	}

	[Fact]
	public void L7_Dates()
	{
		Assert.Equal("", f.ChangeDataToShort(""));
		// The expected value uses the current culture's short date format, not a fixed pattern.
		Assert.Equal(new DateTime(2020, 5, 1).ToShortDateString(), f.ChangeDataToShort("2020-05-01 08:30"));
		// GetDateTime reformats to yyyy-MM-dd, and unparseable input gives "".
		Assert.Equal("2020-05-01", f.GetDateTime("2020-5-1 13:20:00"));
		Assert.Equal("", f.GetDateTime("garbage"));
	}

	[Fact]
	public void L8_EnterpriseData()
	{
		Assert.Equal("重庆天宇商贸有限公司", f.getDataTable("500101000000001").Rows[0]["qymc"].ToString());
		// A missing registration number gives null rather than an empty table.
		Assert.Null(f.getDataTable("500101000000009"));
		Assert.Equal("涪陵老王面馆", f.GetGtBaseInfo("NB003").Tables[0].Rows[0]["zh"].ToString());
		Assert.Equal("香港", f.GetQYBaseInfo("NB002", "外资").Tables[0].Rows[0]["tzfgb"].ToString());
		Assert.Equal("100", f.GetQYBaseInfo("NB001", "内资").Tables[0].Rows[0]["zczb"].ToString());
		// GetQYBaseInfo returns an empty table when the number exists under the other capital
		// type.
		Assert.Empty(f.GetQYBaseInfo("NB002", "内资").Tables[0].Rows);
		Assert.True(f.SFDJ("NB001", "内资"));
		Assert.False(f.SFDJ("NB001", "外资"));
		Assert.True(f.SFJLDZZ("FG001"));
		Assert.False(f.SFJLDZZ("FG002"));
		Assert.True(f.SFDZZSJ("FG002"));
		Assert.False(f.SFDZZSJ("FG001"));
		// GetDataTableBySql gives null when the query finds no rows.
		Assert.Null(f.GetDataTableBySql("select * from zzjg where chrdwcs='9'", Conn()));
		Assert.Equal(1, f.GetNotInsertByType("500101", "nz"));
		Assert.Equal(1, f.GetNotInsertByType("500102", "GT"));
		Assert.Equal(0, f.GetNotInsertByType("500102", "WZ"));
		Assert.Equal(1, f.GetInsertByType("500101", "外资"));
		Assert.Equal(0, f.GetInsertByType("500102", "内资"));
	}

	[Fact]
	public void L9_ConnectionsReachTheirDatabases()
	{
		cDatabaseConn c = new cDatabaseConn();
		SqlConnection own = c.GetConn();
		Assert.Equal(ConnectionState.Closed, own.State);
		// GetConn returns an unopened connection built from the connstr app setting.
		Assert.Equal(ConfigurationManager.AppSettings["connstr"], own.ConnectionString);
		Opens(c.GetSJDataBaseConn(), "ztgsgl", "all_view", 2);
		Opens(c.GetQXDataBaseConn("500101"), "ztgsgl", "all_view", 2);
		Opens(c.GetQXHMDataBaseConn("500102"), "ztgsgl", "all_view", 2);
		Opens(c.GetDataCenterConn(), "ztgsgl", "all_view", 2);
		Opens(c.GetDataCenterConnGT(), "GTGSGL", "sh_gtbase_dj", 1);
		// A district code with no database gives null for both district getters.
		Assert.Null(c.GetQXDataBaseConn("599999"));
		Assert.Null(c.GetQXHMDataBaseConn("599999"));
		SqlConnection report = c.GetConnForReport();
		Assert.Equal(ConnectionState.Closed, report.State);
		Assert.Equal("ztgsgl", report.Database);
	}
}
