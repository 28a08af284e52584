/*
 * Shows rows of the ygbd table in DataGrid1 and lets users search, page, delete a row, or go add a
 * change. The grid is filled from the whole table on the first request and again after each page
 * change or delete. The name and department buttons bind filtered results and reset the grid to
 * its first page. Deletion runs only when Session["issa"] converts to the string "True"; otherwise
 * the user is sent to mql.aspx.
 */
namespace WebApplication2
{
	using System;
	using System.Data;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	public class WebForm5 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Button 增加变动;
		protected System.Web.UI.HtmlControls.HtmlForm ygbd;
		protected System.Web.UI.WebControls.DataGrid mygrid;
		protected System.Data.SqlClient.SqlDataAdapter sqlDataAdapter1;
		protected System.Data.SqlClient.SqlCommand sqlSelectCommand1;
		protected System.Data.SqlClient.SqlCommand sqlInsertCommand1;
		protected System.Data.SqlClient.SqlCommand sqlUpdateCommand1;
		protected System.Data.SqlClient.SqlCommand sqlDeleteCommand1;
		protected System.Data.SqlClient.SqlConnection sqlConnection1;
		protected System.Web.UI.WebControls.TextBox 姓名;
		protected System.Web.UI.WebControls.Button 按姓名;
		protected System.Web.UI.WebControls.TextBox 部门;
		protected System.Web.UI.WebControls.Button 按部门;
		protected System.Web.UI.WebControls.DataGrid DataGrid1;
		protected System.Data.DataSet dataSet1;

	
		//连接绑定数据库以及显示控制的绑定数据库部分
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Only the first request loads data here; on postbacks the grid keeps its rows through
			// view state until a handler rebinds it.
			if(!this.Page.IsPostBack)
				this.grid();
		} 

		/// <summary>
		/// Reads the whole table with no filter, so calling it after a search replaces the search
		/// result with all rows.
		/// </summary>
		private void grid() 
		{
			//定义连接数据库
			System.Data.SqlClient.SqlConnection myconnection=new System.Data.SqlClient.SqlConnection(System.Configuration.ConfigurationSettings.AppSettings["wzf"]);
			//定义sql 数据适配器
			System.Data.SqlClient.SqlDataAdapter ygbd=new System.Data.SqlClient.SqlDataAdapter("select * from ygbd" ,myconnection);
			//定义数据集
			DataSet mygrid=new DataSet();
			//执行适配器
			ygbd.Fill(mygrid,"ygbd");
			//定义数据集与数据列的连接
			DataGrid1.DataSource=mygrid.Tables["ygbd"];
			//绑定数据
			DataGrid1.DataBind();
		}	


		public void Command (object source,DataGridCommandEventArgs e)
		{
			
			// A missing session value converts to an empty string, which fails this check and
			// leads to the redirect.
			if (Convert.ToString(Session["issa"])=="True")
			{
				//实现删除过程
				//定义连接数据库
				System.Data.SqlClient.SqlConnection myconnection=new System.Data.SqlClient.SqlConnection(System.Configuration.ConfigurationSettings.AppSettings["wzf"]);
				//链接数据库对象
				myconnection.Open();
				//删除sql 语句
				string sqlincert="delete ygbd where id=@id";
				//定义命令对象
				System.Data.SqlClient.SqlCommand mycommand=new System.Data.SqlClient.SqlCommand(
					sqlincert,myconnection);
				// The id is read as text from the first cell of the clicked row, so that column
				// must hold the id.
				mycommand.Parameters.Add("@id", e.Item.Cells[0].Text);
				//执行命令
				mycommand.ExecuteNonQuery();
				//关闭数据库链接
				myconnection.Close();
				// Rebinds so the deleted row no longer appears in the grid.
				grid();
			}
			else
				Response.Redirect("mql.aspx");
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
			this.按姓名.Click += new System.EventHandler(this.按姓名_Click);
			this.按部门.Click += new System.EventHandler(this.按部门_Click);
			this.DataGrid1.SelectedIndexChanged += new System.EventHandler(this.DataGrid1_SelectedIndexChanged);
			this.DataGrid1.PageIndexChanged += new System.Web.UI.WebControls.DataGridPageChangedEventHandler(this.DataGrid1_PageIndexChanged);
			this.增加变动.Click += new System.EventHandler(this.增加变动_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void 增加变动_Click(object sender, System.EventArgs e)
		{
			Response.Redirect("bdtj.aspx");
		}

		private void DataGrid1_SelectedIndexChanged(object sender, System.EventArgs e)
		{
		
		}
		private void DataGrid1_PageIndexChanged(object source, System.Web.UI.WebControls.DataGridPageChangedEventArgs e)
		{
			// The new index must be set before grid() rebinds, since DataBind picks the shown page
			// from CurrentPageIndex.
			DataGrid1.CurrentPageIndex=e.NewPageIndex;
			grid();
		}
	
		/// <summary>
		/// Shared by both search handlers; Fill opens and closes it itself when it starts closed.
		/// </summary>
		private System.Data.SqlClient.SqlConnection cn=new System.Data.SqlClient.SqlConnection(System.Configuration.ConfigurationSettings.AppSettings["wzf"]);
		private void 按姓名_Click(object sender, System.EventArgs e)
		{
			//定义sql 数据适配器
			System.Data.SqlClient.SqlDataAdapter cn1=new System.Data.SqlClient.SqlDataAdapter("select * from ygbd where name  = @name" ,cn);
			cn1.SelectCommand.Parameters.Add("@name", 姓名.Text);
			//定义数据集
			DataSet yg=new DataSet();
			//执行适配器
			cn1.Fill(yg,"ygbd");
			// Resets paging so a smaller result is shown from its first page instead of the page
			// left from earlier browsing.
			DataGrid1.CurrentPageIndex=0;
			//定义数据集与数据列的连接
			DataGrid1.DataSource=yg.Tables["ygbd"];
			//绑定数据
			DataGrid1.DataBind();
		}

		private void 按部门_Click(object sender, System.EventArgs e)
		{
			//定义sql 数据适配器
			System.Data.SqlClient.SqlDataAdapter cn2=new System.Data.SqlClient.SqlDataAdapter("select * from ygbd where dept  = @dept" ,cn);
			cn2.SelectCommand.Parameters.Add("@dept", 部门.Text);
			//定义数据集
			DataSet yg=new DataSet();
			//执行适配器
			cn2.Fill(yg,"ygbd");
			// Same page reset as the name search.
			DataGrid1.CurrentPageIndex=0;
			//定义数据集与数据列的连接
			DataGrid1.DataSource=yg.Tables["ygbd"];
			//绑定数据
			DataGrid1.DataBind();
		}

	}
}
