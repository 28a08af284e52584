/*
 * Checks three parts of the web application. The typed DataSet1 users table must find a row by id,
 * copy only its schema on Clone and survive an XML round trip with schema. Function must read a
 * menu XML file of PriType codes. The Site test host must serve WebForm14 as UTF-8 HTML and refuse
 * a direct request for Global.asax.
 */
using System.Data;
using System.IO;
using System.Linq;
using System.Web.UI.WebControls;
using WebApplication2;
using Xunit;

public class BuildTests
{
	[Fact]
	public void DataSet1UsersRowsAreFoundByIdAndSurviveSerialization()
	{
		DataSet1 ds = new DataSet1();
		DataSet1.usersRow row = ds.users.NewusersRow();
		row.id = 7;
		row.name = "张三";
		ds.users.AddusersRow(row);
		Assert.Equal("张三", ds.users.FindByid(7).name);
		DataSet1 copy = (DataSet1)ds.Clone();
		// Clone copies the table structure only, so the copy has no rows even though the source
		// holds one.
		Assert.Empty(copy.users.Rows);
		StringWriter xml = new StringWriter();
		ds.WriteXml(xml, XmlWriteMode.WriteSchema);
		DataSet1 back = new DataSet1();
		back.ReadXml(new StringReader(xml.ToString()));
		Assert.Equal("张三", back.users.FindByid(7).name);
	}

	[Fact]
	public void XmlTypeMenusNameParentAndChildAndListSecondLevelEntries()
	{
		string xml = Path.GetTempFileName();
		File.WriteAllText(xml, "<menu><item><ID>1</ID><PriType>11</PriType><text>内资</text><MKID>M1</MKID></item>"
			+ "<item><ID>11</ID><PriType>1101</PriType><text>有限公司</text><MKID>M11</MKID></item>"
			+ "<item><ID>12</ID><PriType>1102</PriType><text>股份公司</text><MKID>M12</MKID></item>"
			+ "<item><ID>2</ID><PriType>21</PriType><text>外资</text><MKID>M2</MKID></item>"
			+ "<item><ID>21</ID><PriType>2101</PriType><text>独资</text><MKID>M21</MKID></item></menu>");
		Function f = new Function();
		// A known code gives the top-level text followed by the item's own text in brackets; a
		// code absent from the file gives an empty string.
		Assert.Equal("内资[股份公司]", f.GetQYLX_CH(xml, "1102"));
		Assert.Equal("", f.GetQYLX_CH(xml, "1199"));
		DropDownList ddl = new DropDownList();
		// With "1", only the second-level entries under the first top-level item follow the
		// leading empty item; without that argument, every second-level code is listed.
		f.GetQYLXDDL(ref ddl, xml, "1");
		Assert.Equal(new[] { "", "1101", "1102" }, ddl.Items.Cast<ListItem>().Select(i => i.Value));
		f.GetQYLXDDL(ref ddl, xml);
		Assert.Equal(new[] { "", "1101", "1102", "2101" }, ddl.Items.Cast<ListItem>().Select(i => i.Value));
		Assert.Equal(new[] { "外资>>独资", "M21" }, f.getMKName("21", xml));
		// A document that declares a DTD entity must be rejected with an XmlException rather than
		// expanded.
		File.WriteAllText(xml, "<!DOCTYPE menu [<!ENTITY x \"y\">]><menu><item><ID>1</ID><PriType>11</PriType><text>&x;</text></item></menu>");
		Assert.Throws<System.Xml.XmlException>(() => f.GetQYLX_CH(xml, "11"));
		File.Delete(xml);
	}

	[Fact]
	public void WebForm14ShowsLabel1UnderTheGlobalApplication()
	{
		Site site = new Site();
		Assert.Contains("<span id=\"Label1\">Label</span>", site.Get("WebForm14.aspx"));
		Assert.Equal("utf-8", site.Response.Content.Headers.ContentType.CharSet);
		site.Get("Global.asax");
		// A direct request for Global.asax must be answered with 403.
		Assert.Equal(System.Net.HttpStatusCode.Forbidden, site.Response.StatusCode);
	}
}
