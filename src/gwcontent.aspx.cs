/*
 * Displays one row of the gw table, picked by the id query-string value, in disabled text boxes,
 * with a link back to gwgl.aspx. Page_Load first puts today's date in the date box. It then runs a
 * parameterized query and, when a row exists, overwrites every box, the date included, with stored
 * values.
 */
namespace WebApplication2
{
	using System;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Data.SqlClient;
	
	/// <summary>
	///gwcotent 的摘要说明。
	/// </summary>
	public class gwcotent : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.TextBox 接受人;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.TextBox 接收者所在部门;
		protected System.Web.UI.WebControls.TextBox 发送日期;
		protected System.Web.UI.WebControls.Label label1;
		protected System.Web.UI.WebControls.Label Label4;
		protected System.Web.UI.WebControls.TextBox 公文标题;
		protected System.Web.UI.WebControls.LinkButton 返回;
		protected System.Web.UI.WebControls.Label 发送者;
		protected System.Web.UI.WebControls.TextBox fasongzhe;
		protected System.Web.UI.WebControls.TextBox 公文内容;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// ToLongDateString formats with the server's current culture; this text stays visible
			// only when no row is found, since a match replaces it with fbtime.
			string date=DateTime.Now.ToLongDateString();

			发送日期.Text=date;
			string gw=Request.QueryString["id"];
			SqlConnection myconnection=new SqlConnection(System.Configuration.ConfigurationSettings.AppSettings["jalbetro"]);
			myconnection.Open();
			SqlCommand mycomand=new SqlCommand("select * FROM gw where id=@id",myconnection);
			// A missing id is sent as string.Empty so the parameter never carries null.
			mycomand.Parameters.Add(new SqlParameter("@id",gw==null ? string.Empty : gw));
			SqlDataReader mydataread=mycomand.ExecuteReader();
			// With no matching row the connection is closed and every other box keeps its markup
			// content.
			if(!mydataread.Read())
			{
				myconnection.Close();
				return;
			}
			公文标题.Text=mydataread["title"].ToString();
			公文标题.DataBind();
			公文标题.Enabled=false;
			接收者所在部门.Text=mydataread["reciverdept"].ToString();
			接收者所在部门.DataBind();
			接收者所在部门.Enabled=false;
			接受人.Text=mydataread["reciver"].ToString();
			接受人.DataBind();
			接受人.Enabled=false;
			// The sender column goes to the fasongzhe text box, not to the 发送者 label.
			fasongzhe.Text=mydataread["sender"].ToString();
			fasongzhe.DataBind();
			fasongzhe.Enabled=false;
			发送日期.Text=mydataread["fbtime"].ToString();
			发送日期.DataBind();
			发送日期.Enabled=false;
			公文内容.Text=mydataread["content"].ToString();
			公文内容.DataBind();
			公文内容.Enabled=false;
			myconnection.Close();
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
		///		设计器支持所需的方法 - 不要使用代码编辑器修改
		///		此方法的内容。
		/// </summary>
		private void InitializeComponent()
		{    
			this.返回.Click += new System.EventHandler(this.返回_Click);
			this.接受人.TextChanged += new System.EventHandler(this.接受人_TextChanged);
			this.发送日期.TextChanged += new System.EventHandler(this.发送日期_TextChanged);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void 返回_Click(object sender, System.EventArgs e)
		{
			// Runs after Page_Load has already re-read the record for this postback.
			Response.Redirect("gwgl.aspx");
		}

		private void 接受人_TextChanged(object sender, System.EventArgs e)
		{
		
		}

		private void 发送日期_TextChanged(object sender, System.EventArgs e)
		{
		
		}
	}
}
