/*
 * Drives the FrmNew customer form through the Site host. Confirm collects every enabled text box
 * from the last page with its current value, appends the given name and value overrides, and posts
 * the toolbar's first button. A successful save is recognised by the window.close script in the
 * reply.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Text.RegularExpressions;
using Xunit;

public class FrmNewTests
{
	const string Close = "<![CDATA[\nwindow.close();";

	/// <summary>The toolbar's 确定 postback with the page's enabled text boxes, as a browser posts them.</summary>
	static string Confirm(Site site, string path, params string[] changes)
	{
		List<string> fields = new List<string>();
		foreach (Match m in Regex.Matches(site.Html, "<input type=\"text\" name=\"(\\w+)\"[^>]*>"))
			if (!m.Value.Contains("disabled"))
				fields.AddRange(new[] { m.Groups[1].Value, WebUtility.HtmlDecode(Regex.Match(m.Value, "value=\"([^\"]*)\"").Groups[1].Value) });
		fields.AddRange(changes);
		return site.PostBack(path, "ToolBar1", "0", fields.ToArray());
	}

	[Fact]
	public void EditingACustomerUpdatesItAndClosesTheWindow()
	{
		Site site = new Site();
		string html = site.Get("FrmNew.aspx?customerid=ANATR");
		Assert.Matches("<input [^>]*value=\"ANATR\"[^>]*disabled", html);
		Assert.Contains("value=\"Ana Trujillo\"", html);
		Assert.Contains("value=\"确定\" onclick=\"if((function(){return confirm(", html);
		// Deriving the phone number from the clock gives each run a fresh value, so finding it on
		// the reread proves that the update was written.
		string phone = "(5) " + DateTime.Now.Ticks % 10000000;
		Assert.Contains(Close, Confirm(site, "FrmNew.aspx?customerid=ANATR", "Phone", phone));
		html = new Site().Get("FrmNew.aspx?customerid=ANATR");
		Assert.Contains("value=\"" + phone + "\"", html);
		Assert.Contains("value=\"Ana Trujillo\"", html);
	}

	[Fact]
	public void ANewCustomerIsSavedAndAFailedSaveShowsTheError()
	{
		Site site = new Site();
		site.Get("FrmNew.aspx");
		string id = "N" + DateTime.Now.Ticks % 10000;
		Assert.Contains(Close, Confirm(site, "FrmNew.aspx", "CustomerID", id, "CompanyName", "新公司"));
		Assert.Contains("value=\"新公司\"", new Site().Get("FrmNew.aspx?customerid=" + id));
		site.Get("FrmNew.aspx");
		// ALFKI already exists, so this insert fails; the reply must lack the close script and
		// must carry some output ahead of its <html> tag.
		string html = Confirm(site, "FrmNew.aspx", "CustomerID", "ALFKI", "CompanyName", "重复");
		Assert.DoesNotContain(Close, html);
		Assert.True(html.IndexOf("<html>") > 0, html);
	}
}
