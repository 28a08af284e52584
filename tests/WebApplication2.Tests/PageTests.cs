/*
 * Drives the running web application over HTTP through Site and checks rendered HTML, redirects,
 * downloads and the database effects each page leaves behind. The helpers pick rows and postback
 * targets out of the markup with regexes, so they depend on plain <tr>/<td> tags and on the &#39;
 * quotes WebForms puts in __doPostBack links. Tests that add users use random suffixes from N so
 * reruns add fresh rows. Many tests reread users through fresh Site objects to confirm a change
 * was stored and unrelated rows survived.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using NPOI.SS.UserModel;
using Xunit;

public class PageTests
{
	/// <summary>
	/// Random is not thread-safe, but the assembly attribute in Site disables parallel test runs,
	/// so calls never overlap.
	/// </summary>
	static readonly Random random = new Random();

	/// <summary>
	/// Gives six digits from 100000 to 999998, since the upper bound is exclusive.
	/// </summary>
	static string N() { return random.Next(100000, 999999).ToString(); }

	/// <summary>The table row holding a cell with exactly this text.</summary>
	static string Row(string html, string cell)
	{
		// The tempered part stops the match from crossing a </tr> before the cell, so only the
		// containing row comes back. A missing cell gives "", and Target then fails its assertion.
		return Regex.Match(html, "<tr>(?:(?!</tr>).)*?<td>" + Regex.Escape(cell) + "</td>.*?</tr>", RegexOptions.Singleline).Value;
	}

	/// <summary>The postback target of the link with this text.</summary>
	static string Target(string html, string text)
	{
		// The target may not contain '&', since the encoded quotes end it. The failure message
		// includes the HTML searched.
		Match m = Regex.Match(html, "__doPostBack\\(&#39;([^&]+)&#39;,&#39;&#39;\\)\"[^>]*>" + Regex.Escape(text) + "</a>");
		Assert.True(m.Success, text + " in " + html);
		return m.Groups[1].Value;
	}

	static void AddUser(string id, string name, string password)
	{
		Site site = new Site();
		// The GET loads the form's hidden fields, which Post sends back. Success is a redirect to
		// the grid.
		site.Get("添加.aspx");
		site.Post("添加.aspx", "TextBox1", id, "TextBox2", name, "TextBox3", password, "Button1", "添加");
		Assert.EndsWith("datagrid1.aspx", site.Location);
	}

	static string User(string id)
	{
		// A fresh session reads the stored rows for one user id, independent of any grid state.
		return new Site().Get("WebForm12.aspx?userid=" + id);
	}

	[Fact]
	public void WebForm1ExportsAllDetailRowsAndWritesThePath()
	{
		string html = new Site().Get("WebForm1.aspx");
		// WebForm1 writes the export path before any markup, so the text up to the first '<' is
		// the path.
		string path = html.Substring(0, html.IndexOf('<'));
		Assert.EndsWith("已建党组织明细表.xls", path);
		string run = Environment.GetEnvironmentVariable("RUN");
		// Without RUN the file cannot be located, so only its name is checked.
		if (run == null)
			return;
		using (FileStream s = File.OpenRead(Path.Combine(run, path)))
		{
			ISheet sheet = WorkbookFactory.Create(s).GetSheet("Sheet1");
			// LastRowNum is zero-based, so 4 means rows 0 through 4 exist.
			Assert.Equal(4, sheet.LastRowNum);
			Assert.Equal("天宇商贸党支部", sheet.GetRow(1).GetCell(1).StringCellValue);
		}
	}

	[Fact]
	public void ReportPageWithoutSessionSendsTheTopWindowToLogin()
	{
		string html = new Site().Get("Web_FGDJ_REPORT_CX_New.aspx");
		Assert.Contains("window.parent.parent.location.href='../../Login.aspx'", html);
		// Without a session the page emits only the top-frame redirect script and none of its
		// lists.
		Assert.DoesNotContain("ddl_ssqx", html);
	}

	[Fact]
	public void UserListsOfDb3ShowNamesAndPasswords()
	{
		Assert.Matches("<td>王五</td><td>333</td>", new Site().Get("WebForm4.aspx"));
		Assert.Contains("王五 333<br>", new Site().Get("WebForm7.aspx"));
		Assert.Matches("<td>333</td><td>王五</td><td>333</td>", User("333"));
		Assert.DoesNotContain("赵六", User("333"));
		string db1 = new Site().Get("WebForm13.aspx");
		Assert.Contains("<td>admin</td><td>admin</td>", db1);
		Assert.Contains("<td>guest</td><td>guest</td>", db1);
	}

	[Fact]
	public void WebForm6AddsChangesAndDeletesAndTheNextRequestSeesIt()
	{
		string html = new Site().Get("WebForm6.aspx");
		// The page prints the before and after lists split at "修改后". If that text were absent,
		// IndexOf would return -1 and Substring would throw.
		string after = html.Substring(html.IndexOf("修改后"));
		Assert.Contains("<td>222</td><td>李四</td>", html.Substring(0, html.IndexOf("修改后")));
		Assert.Contains("<td>new1</td><td>new1</td><td>new1</td>", after);
		Assert.Contains("<td>1111</td><td>1111</td><td>1111</td>", after);
		Assert.DoesNotContain("李四", after);
		html = new Site().Get("WebForm4.aspx");
		Assert.Contains("<td>new1</td><td>new1</td>", html);
		Assert.Contains("<td>1111</td><td>1111</td>", html);
		Assert.DoesNotContain("李四", html);
		Site again = new Site();
		html = again.Get("WebForm6.aspx");
		Assert.Equal(System.Net.HttpStatusCode.OK, again.Response.StatusCode);
		// A second load runs the page's changes again, and the after list must still hold exactly
		// one new1 row.
		Assert.Equal(1, Regex.Matches(html.Substring(html.IndexOf("修改后")), "<td>new1</td><td>new1</td><td>new1</td>").Count);
	}

	[Fact]
	public void DataListPagesTwoAtATimeAndEditsAnItem()
	{
		Site site = new Site();
		string html = site.Get("WebForm9.aspx");
		Assert.Contains("Page: 1", html);
		Assert.Contains("href=\"/WebForm9.aspx?Page=2\">Next", html);
		// Page 1 shows a Next link but no link back to a page 0.
		Assert.DoesNotContain("?Page=0", html);
		Assert.Equal(2, Regex.Matches(html, ">编辑</a>").Count);
		html = site.Get("WebForm9.aspx?Page=2");
		Assert.Contains("Page: 2", html);
		Assert.Contains("href=\"/WebForm9.aspx?Page=1\">Prev", html);
		// The postback goes to the same ?Page=2 address so the list stays on that page. The edit
		// box belongs to the first item, ctl00.
		html = site.PostBack("WebForm9.aspx?Page=2", Target(html, "编辑"), "");
		Assert.Matches("<input type=\"text\" value=\"[^\"]*\" name=\"DataList1\\$ctl00\\$", html);
		Assert.Contains(">更新</a>", html);
		html = site.PostBack("WebForm9.aspx?Page=2", Target(html, "取消"), "");
		Assert.DoesNotContain("type=\"text\"", html);
		Assert.Equal(2, Regex.Matches(html, ">编辑</a>").Count);
	}

	[Fact]
	public void UserGridIsSortedPagedAndLinksToTheAddForm()
	{
		Site site = new Site();
		string html = site.Get("datagrid1.aspx");
		// The user id is the first cell of each data row; the grid shows three rows per page in
		// descending ordinal order.
		string[] ids = Regex.Matches(html, "<tr>\\s*<td>([^<]*)</td>").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
		Assert.Equal(3, ids.Length);
		Assert.Equal(ids.OrderByDescending(i => i, StringComparer.Ordinal), ids);
		// The pager link "2" opens the second page, which must not repeat the first page's top id.
		string page2 = site.PostBack("datagrid1.aspx", Target(html, "2"), "");
		Assert.Equal(3, Regex.Matches(page2, ">编辑</a>").Count);
		Assert.DoesNotContain("<td>" + ids[0] + "</td>", page2);
		// The first click on the name header sorts descending, and the second click switches to
		// ascending.
		html = site.PostBack("datagrid1.aspx", Target(page2, "用户名"), "");
		string[] names = Regex.Matches(html, "<tr>\\s*<td>[^<]*</td><td>([^<]*)</td>").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
		Assert.Equal(names.OrderByDescending(i => i), names);
		html = site.PostBack("datagrid1.aspx", Target(html, "用户名"), "");
		names = Regex.Matches(html, "<tr>\\s*<td>[^<]*</td><td>([^<]*)</td>").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
		Assert.Equal(names.OrderBy(i => i), names);
		site.PostBack("datagrid1.aspx", "LinkButton3", "");
		// The header value is re-encoded through code page 28591 and decoded as UTF-8 so the
		// Chinese page name compares correctly.
		Assert.EndsWith("添加.aspx", Encoding.UTF8.GetString(Encoding.GetEncoding(28591).GetBytes(site.Location)));
	}

	[Fact]
	public void GridEditsAndDeletesTheRowsUser()
	{
		string n = N(), id = "zu" + n, name = "用户" + n;
		AddUser(id, name, "old");
		Site site = new Site();
		string html = site.Get("datagrid1.aspx");
		// Scoping to the row makes the edit hit this user rather than the first row on the page.
		html = site.PostBack("datagrid1.aspx", Target(Row(html, id), "编辑"), "");
		Match box = Regex.Match(Row(html, id), "<input type=\"text\" value=\"old\" name=\"([^\"]+)\"");
		Assert.True(box.Success, html);
		// The new password is posted under the text box's generated name.
		html = site.PostBack("datagrid1.aspx", Target(Row(html, id), "更新"), "", box.Groups[1].Value, "new");
		Assert.Contains("<td>" + name + "</td><td>new</td>", html);
		Assert.Contains("<td>" + name + "</td><td>new</td>", User(id));
		site.PostBack("datagrid1.aspx", Target(Row(html, id), "删除"), "");
		// Site.Html holds the response only when the status is 200, so this checks the page
		// returned by the delete.
		Assert.DoesNotContain(name, site.Html);
		Assert.DoesNotContain(name, User(id));
		Assert.Contains("王五", User("333"));
	}

	[Fact]
	public void SelectAllThenDeleteRemovesTheCheckedRowsOnly()
	{
		// The lowest ids end the grid (sorted descending): A, B and C fill its last page once the rows before them do.
		string n = N();
		// Each user adds one <tr> to WebForm4, plus one for the header. For example, 8 rows (7
		// users) gives 2, and two pad users bring it to 10 rows, which gives 1, so the users fill
		// whole pages.
		while (Regex.Matches(new Site().Get("WebForm4.aspx"), "<tr>").Count % 3 != 1)
			AddUser("pad" + N(), "垫" + N(), "x");
		foreach (string c in new[] { "A", "B", "C" })
			AddUser("000" + n + c, "全" + c + n, "x");
		// Continuing the example, 9 users plus A, B and C make 13 rows, and (13 - 1) / 3 gives 4
		// pages.
		int pages = (Regex.Matches(new Site().Get("WebForm4.aspx"), "<tr>").Count - 1) / 3;
		Site site = new Site();
		string html = site.Get("datagrid1.aspx");
		site.PostBack("datagrid1.aspx", Target(html, pages.ToString()), "");
		// The header box CheckBox2 posts back and renders every row box on the page checked.
		html = site.PostBack("datagrid1.aspx", "CheckBox2", "", "CheckBox2", "on");
		string[] boxes = Regex.Matches(html, "type=\"checkbox\" name=\"(DataGrid1[^\"]+)\" checked=\"checked\"").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();
		Assert.Equal(3, boxes.Length);
		// A plain post without __EVENTTARGET sends the checked boxes and fires Button2.
		site.Post("datagrid1.aspx", boxes.SelectMany(b => new[] { b, "on" }).Concat(new[] { "CheckBox2", "on", "Button2", "删除所选" }).ToArray());
		// After the delete the grid still shows a full page of three rows.
		Assert.Equal(3, Regex.Matches(site.Html, ">编辑</a>").Count);
		foreach (string c in new[] { "A", "B", "C" })
			Assert.DoesNotContain("全" + c + n, User("000" + n + c));
		Assert.Contains("王五", User("333"));
	}

	[Fact]
	public void SearchGridFindsByNameAndEditsAndDeletes()
	{
		string n = N(), id = "zs" + n, name = "查" + n;
		AddUser(id, name, "p1");
		Site site = new Site();
		site.Get("datagrid1.aspx");
		// Searching by the random suffix matches only this user, and the results replace DataGrid1
		// with DataGrid2.
		string html = site.Post("datagrid1.aspx", "TextBox1", n, "Button1", "查询");
		Assert.Contains("id=\"DataGrid2\"", html);
		Assert.DoesNotContain("id=\"DataGrid1\"", html);
		Assert.Equal(1, Regex.Matches(html, ">编辑</a>").Count);
		// Each postback resends TextBox1 so the search grid keeps its filter.
		html = site.PostBack("datagrid1.aspx", Target(Row(html, id), "编辑"), "", "TextBox1", n);
		string box = Regex.Match(Row(html, id), "<input type=\"text\" value=\"p1\" name=\"([^\"]+)\"").Groups[1].Value;
		html = site.PostBack("datagrid1.aspx", Target(Row(html, id), "更新"), "", "TextBox1", n, box, "p2");
		Assert.Contains("<td>" + name + "</td><td>p2</td>", html);
		Assert.Contains("<td>p2</td>", User(id));
		html = site.PostBack("datagrid1.aspx", Target(Row(html, id), "删除"), "", "TextBox1", n);
		Assert.DoesNotContain(name, html);
		Assert.DoesNotContain(name, User(id));
	}

	[Fact]
	public void ChangeListFiltersAndPages()
	{
		Site site = new Site();
		string html = site.Get("WebForm5.aspx");
		Assert.Contains("<td>3</td><td>王五</td><td>销售部</td>", html);
		Assert.DoesNotContain("杨四", html);
		html = site.PostBack("WebForm5.aspx", Target(html, "2"), "");
		Assert.Contains("<td>杨四</td>", html);
		Assert.DoesNotContain("王五", html);
		// The form field names are the page's Chinese control ids, each paired with its button.
		html = site.Post("WebForm5.aspx", "姓名", "王五", "按姓名", "按姓名");
		Assert.Contains("<td>3</td><td>王五</td>", html);
		Assert.Equal(1, Regex.Matches(html, ">删除</a>").Count);
		html = site.Post("WebForm5.aspx", "部门", "技术部", "按部门", "按部门");
		Assert.Contains("<td>赵六</td>", html);
		Assert.DoesNotContain("销售部", html);
		site.Post("WebForm5.aspx", "增加变动", "增加变动");
		Assert.EndsWith("bdtj.aspx", site.Location);
	}

	[Fact]
	public void ReadOnlyProfilesShowTheRowAndGoBack()
	{
		// Each entry holds the page address, a value shown in a disabled box, text on the page,
		// the back control id and the page it redirects to.
		string[][] pages = {
			new[] { "chkanyg.aspx?name=张", "张三", "重庆大学", "LinkButton1", "yggl.aspx" },
			new[] { "gwcontent.aspx?id=1", "关于年度考核的通知", "请各部门于月底前完成年度考核。", "返回", "gwgl.aspx" },
			new[] { "gzcontent.aspx?id=2", "李四", "3810", "返回", "gzll.aspx" } };
		foreach (string[] p in pages)
		{
			Site site = new Site();
			string html = site.Get(p[0]);
			Assert.Matches("value=\"" + p[1] + "\"[^>]*disabled", html);
			Assert.Contains(p[2], html);
			foreach (Match m in Regex.Matches(html, "<input[^>]*type=\"text\"[^>]*>|<textarea[^>]*>"))
				Assert.Contains("disabled", m.Value);
			site.PostBack(p[0], p[3], "");
			Assert.EndsWith(p[4], site.Location);
			// Replacing the id with 999, which has no record, must still return a 200 page.
			site.Get(p[0].Split('=')[0] + "=999");
			Assert.Equal(System.Net.HttpStatusCode.OK, site.Response.StatusCode);
		}
	}

	[Fact]
	public void HelpAndIntroLinks()
	{
		Site site = new Site();
		string html = site.Get("help.aspx");
		// Pairs of link text and the page each link redirects to.
		string[] links = { "工作计划帮助", "helpgzjh", "通告信息帮助", "helptg", "公文信息帮助", "helpgw", "人力资源帮助", "helprl",
			"客户资料帮助", "helpkh", "资源预约帮助", "helpzy", "账号设置帮助", "helpzh", "用户权限设置", "helpqx" };
		for (int i = 0; i < links.Length; i += 2)
		{
			site.PostBack("help.aspx", Target(html, links[i]), "");
			Assert.EndsWith(links[i + 1] + ".aspx", site.Location);
		}
		html = site.Get("jianjie.aspx");
		Assert.Equal(12, Regex.Matches(html, "</a>").Count);
		Assert.Contains(">合作伙伴</a>", site.PostBack("jianjie.aspx", Target(html, "主要业务"), ""));
		// The postback on 主要业务 updates the page in place, with no redirect.
		Assert.Null(site.Location);
	}

	[Fact]
	public void FramePanelSetsOnlyRelativeAndWebAddresses()
	{
		// Relative and http or https addresses, in any case, are put in the frame's src.
		foreach (string url in new[] { "a.aspx?t=1:2", "http://127.0.0.1/x", "HTTPS://127.0.0.1/x" })
			Assert.Contains("src=\"" + url + "\"", new Site().Get("FrmPagePanel.aspx?pageurl=" + Uri.EscapeDataString(url)));
		// javascript: addresses, in any case and with leading spaces, produce no src at all.
		foreach (string url in new[] { "javascript:alert(1)", " JavaScript:alert(1)" })
			Assert.DoesNotContain("src=", new Site().Get("FrmPagePanel.aspx?pageurl=" + Uri.EscapeDataString(url)));
	}

	[Fact]
	public void UploadedPicturesAreListedAndServedSafely()
	{
		// Each entry holds the file name, the sent content type, the expected disposition (null
		// means none) and the served media type. Both bodies are SVG text.
		string[][] files = { new[] { "a.png", "image/png", null, "image/png" }, new[] { "b.svg", "image/svg+xml", "attachment", "application/octet-stream" } };
		foreach (string[] f in files)
		{
			string name = "图" + N();
			byte[] bytes = Encoding.UTF8.GetBytes("<svg>" + name + "</svg>");
			Site site = new Site();
			site.Get("ImageGrid.aspx");
			string html = site.Upload("ImageGrid.aspx", "File1", f[0], f[1], bytes, "txtUserName", name, "btnsave", "上传");
			Match link = Regex.Match(Row(html, name), "href='(ReadImage\\.aspx\\?UserID=\\d+)'");
			Assert.True(link.Success, html);
			site.Get(link.Groups[1].Value);
			Assert.Equal(bytes, site.Body);
			Assert.Equal(f[3], site.Response.Content.Headers.ContentType.MediaType);
			// Both files must be served with nosniff, and the same bytes must come back.
			Assert.Equal("nosniff", site.Response.Headers.GetValues("X-Content-Type-Options").Single());
			Assert.Equal(f[2], site.Response.Content.Headers.ContentDisposition == null ? null : site.Response.Content.Headers.ContentDisposition.DispositionType);
		}
	}
}
