/*
 * Looks up the yh rows whose 用户ID equals the userid query-string value in the Jet database db3.mdb
 * beside the page, and shows them in DataGrid1 on every request, postbacks included.
 */
namespace WebApplication2
{
	using System;
	using System.Data;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	/// <summary>
	///		WebForm12 的摘要说明。
	/// </summary>
	public class WebForm12 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.DataGrid DataGrid1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// 在此处放置用户代码以初始化页面
			string id=Request.QueryString["userid"];
			string strProvider =
				"Prov"
				+"ideR=Microsoft.Jet.OleDb.4.0;data source="
				+Server.MapPath("db3.mdb");
			System.Data.OleDb.OleDbConnection myConnection =
				new System.Data.OleDb.OleDbConnection(strProvider);
			myConnection.Open();
			System.Data.OleDb.OleDbDataAdapter myCommand =
				new System.Data.OleDb.OleDbDataAdapter();
			string s="select "
				+"用户ID,用户名,密码"
				+" from yh "
				+"where 用户ID=?";
			System.Data.OleDb.OleDbCommand  select=
				new System.Data.OleDb.OleDbCommand(s,myConnection);
			select.CommandType=CommandType.Text;
			// OleDb text commands bind parameters by position to each ? placeholder, so the name
			// @id is never matched; a missing userid becomes an empty string, which selects only
			// rows whose 用户ID is empty.
			select.Parameters.Add(new System.Data.OleDb.OleDbParameter("@id",id==null?"":id));
			System.Data.DataSet myDataSet =
				new System.Data.DataSet();
			myCommand.SelectCommand = select;
			System.Data.DataTable tb=new DataTable( "yh");
			DataTableCollection ss=myDataSet.Tables;
			ss.Add(tb);
			// Fill loads the rows into the table named yh that was added above, rather than
			// creating a new one.
			myCommand.Fill(myDataSet, "yh");
			myConnection.Close();
			DataGrid1.DataSource=myDataSet.Tables["yh"];
			DataGrid1.DataBind();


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
		///		设计器支持所需的方法 - 不要使用代码编辑器
		///		修改此方法的内容。
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
