/*
 * Test page. On first load only, it queries UD_FGDJ_YJDZZMX over the connstr connection, fills the
 * YJDZZMXB.xls template through ExcelImportExport.ExcleExport and writes the returned string into
 * the page. Postbacks do nothing.
 */
using System;
using System.Data;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
using PersistentMechanism;

namespace WebApplication2
{
	/// <summary>
	/// WebForm1 的摘要说明。
	/// </summary>
	public class WebForm1 : System.Web.UI.Page
	{
		private void Page_Load(object sender, System.EventArgs e)
		{
			// 在此处放置用户代码以初始化页面
			if (!IsPostBack)
			{
				testExcel();
			}
		}

		#region Web 窗体设计器生成的代码
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: 该调用是 ASP.NET Web 窗体设计器所必需的。
			//
			InitializeComponent();
			base.OnInit(e);			
		}
		
		/// <summary>
		/// 设计器支持所需的方法 - 不要使用代码编辑器修改
		/// 此方法的内容。
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		public void testExcel()
		{
			SqlConnection cn = new SqlConnection(System.Configuration.ConfigurationSettings.AppSettings["connstr"].ToString());
			#region 执行数据库查询，赋给DataTable
			DataTable dt = new Function().GetDataTableBySql("select xh,dzzmc,qymc,ztlx,sffrdw,sfdw,sfdzz,sfdzb,sfddzj,sflhzj,zjsj,dzzsjxm,bz from UD_FGDJ_YJDZZMX where 1=1 ", cn);
			int count=dt.Rows.Count;
			#endregion
			string strzzjgPath = "D:\\ReportTemplate\\";
			string strSaveFolder = "D:\\Report\\";
			string strReportFileName="已建党组织明细表.xls";
			string strTemplatePath="YJDZZMXB.xls";
			// The full template path becomes D:\ReportTemplate\YJDZZMXB.xls. The save folder and
			// report file name go to ExcleExport as separate arguments.
			strzzjgPath+=strTemplatePath;

			string ss = new ExcelImportExport().ExcleExport(strzzjgPath, strSaveFolder,strReportFileName,dt);
			// The report page below treats this same return value as the saved file's path. Here
			// it is written out as plain text.
			Response.Write(ss);
		}



	}

}
