/*
 * Checks AdoFactory's GetDataTable overloads against sys_zjlx: plain SQL, an OracleCommand, and a
 * paged query by table, filter, sort column, direction, page and size that also returns the total
 * through ref.
 */
using System.Data;
using System.Data.OracleClient;
using WebApplication2;
using Xunit;

public class OracleTests
{
	[Fact]
	public void GetDataTableRunsSqlCommandsAndPagesWithTheTotal()
	{
		AdoFactory ado = new AdoFactory();
		DataTable all = ado.GetDataTable("select zjbm, zjmc from sys_zjlx order by zjbm");
		Assert.Equal(2, all.Rows.Count);
		Assert.Equal("身份证", all.Rows[0]["zjmc"]);
		OracleCommand command = new OracleCommand();
		command.CommandText = "select zjmc from sys_zjlx where zjbm='2'";
		Assert.Equal("护照", ado.GetDataTable(command).Rows[0]["zjmc"]);
		int total = 0;
		DataTable page = ado.GetDataTable("sys_zjlx", "zjmc<>''", "zjbm", "desc", 2, 1, ref total);
		// Arguments are page index 2 and page size 1, so descending order yields the second code's
		// row. The total is the full match count, 2.
		Assert.Equal(2, total);
		Assert.Equal(1, page.Rows.Count);
		Assert.Equal("身份证", page.Rows[0]["zjmc"]);
		Assert.Empty(ado.GetDataTable("sys_zjlx", "zjbm='3'", "zjbm", "asc", 1, 10, ref total).Rows);
		Assert.Equal(0, total);
	}
}
