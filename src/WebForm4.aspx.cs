namespace WebApplication2
{
	using System;
	using System.Data;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	/// <summary>
	///		WebForm4 的摘要说明。
	/// </summary>
	public class WebForm4 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.DataGrid DataGrid1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			string strProvider =
				"Prov"
				+"ideR=Microsoft.Jet.OleDb.4.0;data source="
				+Server.MapPath("db3.mdb");
			System.Data.OleDb.OleDbConnection myConnection =
				new System.Data.OleDb.OleDbConnection(strProvider);
			myConnection.Open();
			string s1="select "
				+"用户名,密码"
				+" from yh";
			System.Data.OleDb.OleDbCommand select=
				new System.Data.OleDb.OleDbCommand(s1,myConnection);
			select.CommandType=CommandType.Text;
			System.Data.OleDb.OleDbDataAdapter myCommand
				=new System.Data.OleDb.OleDbDataAdapter();
			//用于存储查询的数据
			System.Data.DataTable tb=new DataTable("yh");
			System.Data.DataSet myDataSet =new System.Data.DataSet();
			System.Data.DataTableCollection ss=myDataSet.Tables;
			ss.Add(tb);//在数据集中添加表格，该表格的名字为"yh"
			myCommand.SelectCommand=select;//设置查询命令
			//填充数据集，该数据集中的"yh"表格和数据库中的yh表格的内容完全一样，只不过一个在内存中，一个在硬盘中
			myCommand.Fill(tb);//把数据表yh中的全部数据提取到tb的替身DataTable中
			// Closing before binding is fine because binding reads tb, not the database.
			myConnection.Close();
			//把数据源DataSet绑定到控件中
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
