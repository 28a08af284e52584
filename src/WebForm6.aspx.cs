namespace WebApplication2
{
	using System;
	using System.Data;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	/// <summary>
	///		WebForm6 的摘要说明。
	/// </summary>
	public class WebForm6 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.DataGrid DataGrid2;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.DataGrid DataGrid1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// 在此处放置用户代码以初始化页面
			string strProvider =
				"Prov"
				+"ideR=Microsoft.Jet.OleDb.4.0;data source="
				+Server.MapPath("db3.mdb");
			System.Data.OleDb.OleDbConnection myConnection =
				new System.Data.OleDb.OleDbConnection(strProvider);
			myConnection.Open();
			string s="select "
				+"用户ID,用户名,密码"
				+" from yh";
			System.Data.OleDb.OleDbCommand select=
				new System.Data.OleDb.OleDbCommand(s,myConnection);
			select.CommandType=CommandType.Text;
			System.Data.OleDb.OleDbDataAdapter myCommand
				=new System.Data.OleDb.OleDbDataAdapter();
			System.Data.DataSet myDataSet =new System.Data.DataSet();
			myCommand.SelectCommand=select;
			DataTable aDataTable=new DataTable("y");
			DataTableCollection ss=myDataSet.Tables;
			ss.Add(aDataTable);
			myCommand.Fill(aDataTable);
			// FillSchema copies the source primary key onto table y; Rows.Find below and the
			// builder's update and delete commands depend on that key.
			myCommand.FillSchema(myDataSet,SchemaType.Source,"y");
			DataGrid2.DataSource=myDataSet.Tables["y"];
			// Binding happens now, so DataGrid2 shows the rows before the edits below.
			DataGrid2.DataBind();

			// The builder derives insert, update and delete commands from the adapter's select
			// command for each Update call to use.
			System.Data.OleDb.OleDbCommandBuilder myCommandBuilder
				=new  System.Data.OleDb.OleDbCommandBuilder(myCommand);
			DataRow dr0=aDataTable.NewRow();
			dr0["密码"]="new1";
			dr0["用户名"]="new1";
			dr0["用户ID"]="new1";
			if(aDataTable.Rows.Find("new1")==null)
				aDataTable.Rows.Add(dr0);
			// Each Update sends only rows changed since the last call and marks them unchanged, so
			// the add, edit and delete go out in three separate round trips.
			myCommand.Update(myDataSet,"y");
			dr0=aDataTable.Rows.Find("111");
			if(dr0!=null)
			{
				dr0["密码"]="1111";
				dr0["用户名"]="1111";
				dr0["用户ID"]="1111";
			}
			myCommand.Update(myDataSet,"y");
			dr0=aDataTable.Rows.Find("222");
			if(dr0!=null)
				dr0.Delete();
			myCommand.Update(myDataSet,"y");
			myConnection.Close();
			DataGrid1.DataSource=myDataSet.Tables["y"];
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
