/*
 * Signs in as the seeded users admin, qxuser and staff, then checks what each can do: the report
 * page's cascading district, office and area lists and its download, locked lists for a district
 * user, and admin-only deletes and user creation. Each Site keeps its own cookie, so two users in
 * one test use two Site objects.
 */
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using NPOI.SS.UserModel;
using Xunit;

public class SignInTests
{
	static Site SignedIn(string user, string password)
	{
		Site site = new Site();
		// A post without a prior GET sends no hidden fields, since Form reads "" when Html is
		// null.
		Assert.Contains("已登录：" + user, site.Post("Login.aspx", "username", user, "password", password));
		return site;
	}

	static string Selected(string html, string list)
	{
		// Finds the selected option of the named select, or "" when none is selected.
		return Regex.Match(html, "name=\"" + list + "\"[^>]*>.*?<option selected=\"selected\" value=\"([^\"]*)\"", RegexOptions.Singleline).Groups[1].Value;
	}

	[Fact]
	public void LoginRefusesAWrongPairAndGoesBackToTheReturnUrl()
	{
		Site site = new Site();
		Assert.Contains("name=\"password\"", site.Get("Login.aspx"));
		Assert.Contains("用户名或密码错误", site.Post("Login.aspx", "username", "admin", "password", "1234"));
		// The right pair with a ReturnUrl redirects to it, and the leading slash is trimmed before
		// comparing.
		site.Post("Login.aspx?ReturnUrl=WebForm14.aspx", "username", "staff", "password", "123");
		Assert.Equal("WebForm14.aspx", site.Location.TrimStart('/'));
	}

	[Fact]
	public void CityUserPicksDistrictOfficeAndAreaThenDownloadsTheMatchingRows()
	{
		Site site = SignedIn("admin", "123");
		string html = site.Get("Web_FGDJ_REPORT_CX_New.aspx");
		Assert.Contains("<option value=\"500102\">涪陵区</option>", html);
		Assert.DoesNotContain("disabled", html);
		// The district list posts back and fills the office list for 500101.
		html = site.PostBack("Web_FGDJ_REPORT_CX_New.aspx", "ddl_ssqx", "", "ddl_ssqx", "500101", "ddl_bblx", "BB1");
		Assert.Contains("<option value=\"50010101\">万州区第一工商所</option>", html);
		html = site.PostBack("Web_FGDJ_REPORT_CX_New.aspx", "ddl_ssgss", "", "ddl_ssqx", "500101", "ddl_ssgss", "50010101", "ddl_bblx", "BB1");
		Assert.Contains("<option value=\"5001010101\">万州一所一片区</option>", html);
		html = site.Post("Web_FGDJ_REPORT_CX_New.aspx", "ddl_ssqx", "500101", "ddl_ssgss", "50010101", "ddl_sspq", "", "ddl_bblx", "BB2", "btn_Search", "查询");
		// The BB2 report with no area shows a frame for REPORT12 carrying the district code and
		// name.
		Assert.Contains("src=\"WEB_FGDJ_REPORT12.aspx?chrssqx=500101&amp;chrqxmc=万州区\"", html);
		// YJDZZMXB with an area returns an xls attachment named for the area code, holding one
		// detail row.
		site.Post("Web_FGDJ_REPORT_CX_New.aspx", "ddl_ssqx", "500101", "ddl_ssgss", "50010101", "ddl_sspq", "5001010101", "ddl_bblx", "YJDZZMXB", "btn_Search", "查询");
		Assert.Equal("5001010101.xls", site.Response.Content.Headers.ContentDisposition.FileName);
		ISheet sheet = WorkbookFactory.Create(new MemoryStream(site.Body)).GetSheet("Sheet1");
		Assert.Equal(1, sheet.LastRowNum);
		Assert.Equal("天宇商贸党支部", sheet.GetRow(1).GetCell(1).ToString());
		// A district code posted as the office gives no attachment.
		site.Post("Web_FGDJ_REPORT_CX_New.aspx", "ddl_ssqx", "500101", "ddl_ssgss", "500101", "ddl_sspq", "", "ddl_bblx", "YJDZZMXB", "btn_Search", "查询");
		Assert.Null(site.Response.Content.Headers.ContentDisposition);
		site.PostBack("Web_FGDJ_REPORT_CX_New.aspx", "ddl_ssqx", "", "ddl_ssqx", "500101", "ddl_bblx", "BB1");
		site.PostBack("Web_FGDJ_REPORT_CX_New.aspx", "ddl_ssgss", "", "ddl_ssqx", "500101", "ddl_ssgss", "50010101", "ddl_bblx", "BB1");
		// Changing the district resets the lower lists, so the posted Wanzhou area is dropped.
		html = site.PostBack("Web_FGDJ_REPORT_CX_New.aspx", "ddl_ssqx", "", "ddl_ssqx", "500102", "ddl_ssgss", "50010101", "ddl_sspq", "5001010101", "ddl_bblx", "BB1");
		Assert.Contains("<option selected=\"selected\" value=\"500102\">", html);
		Assert.DoesNotContain("万州一所一片区", html);
	}

	[Fact]
	public void DistrictUserOfAnOfficeHasDistrictAndOfficeLocked()
	{
		string html = SignedIn("qxuser", "123").Get("Web_FGDJ_REPORT_CX_New.aspx");
		// For a district office user, the district and office lists render disabled and
		// preselected, while the area list stays open.
		Assert.Contains("disabled=\"disabled\"", Regex.Match(html, "<select name=\"ddl_ssqx\"[^>]*>").Value);
		Assert.Contains("disabled=\"disabled\"", Regex.Match(html, "<select name=\"ddl_ssgss\"[^>]*>").Value);
		Assert.Equal("500101", Selected(html, "ddl_ssqx"));
		Assert.Equal("50010101", Selected(html, "ddl_ssgss"));
		Assert.Contains("<option value=\"5001010102\">万州一所二片区</option>", html);
	}

	[Fact]
	public void OnlyAnAdminDeletesStaffChanges()
	{
		Site staff = SignedIn("staff", "123");
		string html = staff.Get("WebForm5.aspx");
		// Takes the target of the first postback link after 陈二's cell, which is the row's delete
		// link.
		string delete = Regex.Match(html, "陈二</td>.*?__doPostBack\\(&#39;([^&]+)&#39;", RegexOptions.Singleline).Groups[1].Value;
		staff.PostBack("WebForm5.aspx", delete, "");
		// For staff the delete redirects to mql.aspx and the row stays, as the admin's next read
		// shows.
		Assert.Equal("mql.aspx", staff.Location.TrimStart('/'));
		Site admin = SignedIn("admin", "123");
		Assert.Contains("陈二", admin.Get("WebForm5.aspx"));
		Assert.DoesNotContain("陈二", admin.PostBack("WebForm5.aspx", delete, ""));
		Assert.DoesNotContain("陈二", admin.Get("WebForm5.aspx"));
	}

	[Fact]
	public void OnlyAnAdminAddsASystemUserWhoCanThenSignIn()
	{
		// Name and value pairs for the form; 管理员 False creates a non-admin user.
		string[] form = { "用户名", "newuser", "姓名", "新用户", "部门", "财务部", "性别", "女", "职务", "会计", "密码", "456", "管理员", "False", "Button1", "添加" };
		Site staff = SignedIn("staff", "123");
		staff.Get("shezhi.aspx");
		Assert.Contains("你没有该权限", staff.Post("shezhi.aspx", form));
		Site admin = SignedIn("admin", "123");
		admin.Get("shezhi.aspx");
		admin.Post("shezhi.aspx", form);
		Assert.Equal("tgll.aspx", admin.Location.TrimStart('/'));
		// SignedIn asserts the welcome text, so this proves the new user can sign in.
		SignedIn("newuser", "456");
	}
}
