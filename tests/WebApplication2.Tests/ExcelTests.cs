/*
 * Tests ExcelImportExport.ExcleExport and AdoFactory.GetExcleConnection against real workbooks
 * built with NPOI in a per-test temporary folder, which Dispose deletes. Template writes a Sheet1
 * whose header row lists the columns in a different order from the DataTable's, so the theory
 * shows that values are placed by header name in both .xls and .xlsx. Another test runs every
 * report template under src/ReportTemplate: one row goes into a copy for each data row, and the
 * template itself keeps only its header. A missing template or a column with no header must give
 * an empty string.
 */
using System;
using System.Data;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;
using WebApplication2;
using Xunit;

public class ExcelTests : IDisposable
{
	/// <summary>
	/// xUnit makes a new instance for each test, so each test gets its own folder.
	/// </summary>
	string dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "xl" + Guid.NewGuid().ToString("N"))).FullName;

	public void Dispose() { Directory.Delete(dir, true); }

	static ISheet Sheet1(string path)
	{
		using (FileStream s = File.OpenRead(path)) return WorkbookFactory.Create(s).GetSheet("Sheet1");
	}

	void Template(IWorkbook book, string name)
	{
		IRow head = book.CreateSheet("Sheet1").CreateRow(0);
		head.CreateCell(0).SetCellValue("B");
		head.CreateCell(1).SetCellValue("a");
		using (FileStream s = File.Create(Path.Combine(dir, name))) book.Write(s);
	}

	static DataTable Data(params string[] columns)
	{
		DataTable dt = new DataTable();
		foreach (string c in columns) dt.Columns.Add(c);
		return dt;
	}

	[Theory]
	[InlineData(".xls")]
	[InlineData(".xlsx")]
	public void ExcelCommandWritesUnderTheHeaderByColumnName(string ext)
	{
		Template(ext == ".xls" ? (IWorkbook)new HSSFWorkbook() : new XSSFWorkbook(), "t" + ext);
		// Column b holds 甲 and column a holds 乙. Cell 0, under header B, must get 甲, so header
		// names are matched to columns ignoring case.
		DataTable dt = Data("a", "b");
		dt.Rows.Add("乙", "甲");
		string result = new ExcelImportExport().ExcleExport(Path.Combine(dir, "t" + ext), dir, "r" + ext, dt);
		IRow row = Sheet1(result).GetRow(1);
		Assert.Equal("甲", row.GetCell(0).StringCellValue);
		Assert.Equal("乙", row.GetCell(1).StringCellValue);
	}

	[Fact]
	public void ExcelConnectionRejectsOtherEndings()
	{
		foreach (string name in new[] { "a.XLS", "a.csv" })
			Assert.Equal("未指定Excel类型", Assert.Throws<Exception>(() => AdoFactory.GetExcleConnection(dir, name)).Message);
	}

	[Fact]
	public void ExportWritesOneRowPerDataRowIntoACopyOfEachReportTemplate()
	{
		DirectoryInfo root = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
		while (!Directory.Exists(Path.Combine(root.FullName, "src", "ReportTemplate"))) root = root.Parent;
		string[][] reports = {
			new[] { "YJDZZMXB", "xh,dzzmc,qymc,ztlx,sffrdw,sfdw,sfdzz,sfdzb,sfddzj,sflhzj,zjsj,dzzsjxm,bz" },
			new[] { "YJSWJLDZZ", "xh,qymc,ztlx,zch,clrq,zsdyrs,bz" },
			new[] { "GMYSFGYZQY", "jjztmc,jjztlx,zch,clrq,sfzjdzz,zsdyrs,bz" },
			new[] { "GMYXFGYZQY", "xh,jjztmc,jjztlx,zch,clrq,sfzjdzz,zsdyrs,bz" },
			new[] { "YDYFGYZJJZZ", "xh,qymc,ztlx,zch,clrq,sfyjldzz,zsdyrs,bz" },
			new[] { "YJDZZFGYZJJZZ", "qymc,dzzmc,ztlx,sfdw,sfdzz,sfdzb,sfddzj,sflhzj,sfqtzj,zjsj,dzzsjxm,bz" },
			new[] { "QTFGYZJJDZZ", "dzzmc,dw,dzz,dzb,ddzj,lhzj,zjsj,dzzsjxm,jrzw,bz" } };
		foreach (string[] report in reports)
		{
			string path = Path.Combine(root.FullName, "src", "ReportTemplate", report[0] + ".xls");
			DataTable dt = Data(report[1].Split(','));
			for (int i = 1; i <= 3; i++)
				dt.Rows.Add()[0] = "r" + i;
			string result = new ExcelImportExport().ExcleExport(path, dir, "报表.xls", dt);
			Assert.Equal(Path.Combine(dir, "报表.xls"), result);
			ISheet sheet = Sheet1(result);
			// LastRowNum is zero-based: header row 0 plus three data rows gives 3.
			Assert.Equal(3, sheet.LastRowNum);
			Assert.Equal("r3", sheet.GetRow(3).GetCell(0).StringCellValue);
			Assert.Equal(" ", sheet.GetRow(3).GetCell(1).StringCellValue);
			Assert.Equal(0, Sheet1(path).LastRowNum);
		}
	}

	[Fact]
	public void FailingExportReturnsEmpty()
	{
		DataTable dt = Data("a");
		dt.Rows.Add("1");
		Assert.Equal("", new ExcelImportExport().ExcleExport(Path.Combine(dir, "none.xls"), dir, "r.xls", dt));
		Template(new HSSFWorkbook(), "t.xls");
		// A DataTable column that has no matching header makes the export fail, which must show as
		// an empty string.
		dt.Columns.Add("nosuchcolumn");
		Assert.Equal("", new ExcelImportExport().ExcleExport(Path.Combine(dir, "t.xls"), dir, "r.xls", dt));
	}
}
