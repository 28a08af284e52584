/*
 * Adds one row to yh in db3.mdb from the three text boxes, then sends the browser back to
 * datagrid1.aspx, which reads the table again.
 */
namespace WebApplication2
{
	using System;
	using System.Data;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	/// <summary>
	///		WebForm11 的摘要说明。
	/// </summary>
	public class WebForm11 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.TextBox TextBox1;
		protected System.Web.UI.WebControls.TextBox TextBox2;
		protected System.Web.UI.WebControls.TextBox TextBox3;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.Button Button1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// 在此处放置用户代码以初始化页面
		}

		#region Web 窗体设计器生成的代码
		/// <summary>
		/// InitializeComponent hooks up Button1_Click and Page_Load on every request before
		/// base.OnInit runs.
		/// </summary>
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
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void Button1_Click(object sender, System.EventArgs e)
		{
			string strProvider =
				"Prov"
				+"ideR=Microsoft.Jet.OleDb.4.0;data source="
				+Server.MapPath("db3.mdb");
			System.Data.OleDb.OleDbConnection myConnection =
				new System.Data.OleDb.OleDbConnection(strProvider);
			myConnection.Open();
			string s="insert into yh"
				+"(用户ID,用户名,密码)"
				+" values(?,?,?)";
			System.Data.OleDb.OleDbCommand insert=
				new System.Data.OleDb.OleDbCommand(s,myConnection);
			insert.CommandType=CommandType.Text;
			// The ? markers bind by position, so TextBox1, TextBox2 and TextBox3 fill 用户ID, 用户名
			// and 密码 in that order; the texts go in untrimmed and unchecked.
			insert.Parameters.Add(new System.Data.OleDb.OleDbParameter("@id",TextBox1.Text));
			insert.Parameters.Add(new System.Data.OleDb.OleDbParameter("@name",TextBox2.Text));
			insert.Parameters.Add(new System.Data.OleDb.OleDbParameter("@password",TextBox3.Text));
			// The finally block closes the connection even when the insert throws, and that
			// exception then skips the redirect, so the user stays on this page.
			try { insert.ExecuteNonQuery(); }
			finally { myConnection.Close(); }
			Response.Redirect("datagrid1.aspx");
		}
	}
}
