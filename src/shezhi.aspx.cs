/*
 * Form for creating a row in the [user] table. Page_Load and Button1_Click each fill a DataSet
 * with every [user] row through a SqlDataAdapter. The click handler then checks Session["issa"].
 * Only when it reads "True" does it insert the sixteen form values with a parameterized command
 * and redirect to tgll.aspx; otherwise it shows a message in Label1.
 */
namespace WebApplication2
{
	using System;
	using System.Data;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Data.SqlClient;
	
	///<summary>
	///shezhi 的摘要说明。
	///</summary>
	public class shezhi : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.TextBox 用户名;
		protected System.Web.UI.WebControls.TextBox 姓名;
		protected System.Web.UI.WebControls.DropDownList 部门;
		protected System.Web.UI.WebControls.DropDownList 性别;
		protected System.Web.UI.WebControls.DropDownList 职务;
		protected System.Web.UI.WebControls.TextBox 密码;
		protected System.Web.UI.WebControls.TextBox 手机;
		protected System.Web.UI.WebControls.TextBox 传真;
		protected System.Web.UI.WebControls.DropDownList 管理员;
		protected System.Web.UI.WebControls.TextBox 邮编;
		protected System.Web.UI.WebControls.TextBox 住宅电话;
		protected System.Web.UI.WebControls.TextBox email;
		protected System.Web.UI.WebControls.TextBox 住址;
		protected System.Web.UI.WebControls.TextBox 年龄;
		protected System.Web.UI.WebControls.TextBox 备注;
		protected System.Web.UI.WebControls.Button Button1;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.TextBox 部门电话;
	
		private void Page_Load(object sender, System.EventArgs e)
		{
			SqlConnection myconnection =new SqlConnection(System.Configuration.ConfigurationSettings.AppSettings["jalbetro"]);
			SqlDataAdapter mydataadapter=new SqlDataAdapter("select * from [user]",myconnection);
			DataSet myset=new DataSet();
			// Fill opens the closed connection for the query and returns it to closed afterward,
			// so this method needs no Open or Close.
			mydataadapter.Fill(myset,"[user]");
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
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void Button1_Click(object sender, System.EventArgs e)
		{
			//如果为系统管理员即Session["issa"]为True则可以添加系统用户，否则不可添加
			SqlConnection myconnection =new SqlConnection(System.Configuration.ConfigurationSettings.AppSettings["jalbetro"]);
			SqlDataAdapter mydataadapter=new SqlDataAdapter("select * from [user]",myconnection);
			DataSet myset=new DataSet();
			mydataadapter.Fill(myset,"[user]");
			// Convert.ToString of a stored bool true gives "True"; the comparison is ordinal and
			// case-sensitive, so a stored string "true" fails the check and falls to the else
			// branch.
			if(Convert.ToString(Session["issa"])=="True")
			{
				// Open is needed because the earlier Fill left the connection closed.
				myconnection.Open();
				// Several target columns have Chinese names while the parameters use English ones;
				// SqlClient pairs values by parameter name, not by position.
				string sql="insert into [user] (username,name,dept,性别,zhiwu,password,手机,传真,issa,邮编,住宅电话,email,住址,年龄,备注,部门电话)" +
					"values (@username,@name,@dept,@sex,@zhiwu,@password,@mobile,@fax,@issa,@zip,@hometele,@email,@address,@age,@beizhu,@depttele)";
				SqlCommand mycomand=new SqlCommand(sql,myconnection);
				mycomand.Parameters.Add(new SqlParameter("@username",用户名.Text));
				mycomand.Parameters.Add(new SqlParameter("@name",姓名.Text));
				// Drop-down values use SelectedItem.Text, the displayed text rather than Value;
				// SelectedItem is null when a list has no selection, and .Text would then throw.
				mycomand.Parameters.Add(new SqlParameter("@dept",部门.SelectedItem.Text));
				mycomand.Parameters.Add(new SqlParameter("@sex",性别.SelectedItem.Text));
				mycomand.Parameters.Add(new SqlParameter("@zhiwu",职务.SelectedItem.Text));
				mycomand.Parameters.Add(new SqlParameter("@password",密码.Text));
				mycomand.Parameters.Add(new SqlParameter("@mobile",手机.Text));
				mycomand.Parameters.Add(new SqlParameter("@fax",传真.Text));
				mycomand.Parameters.Add(new SqlParameter("@issa",管理员.SelectedItem.Text));
				mycomand.Parameters.Add(new SqlParameter("@zip",邮编.Text));
				mycomand.Parameters.Add(new SqlParameter("@hometele",住宅电话.Text));
				mycomand.Parameters.Add(new SqlParameter("@email",email.Text));
				mycomand.Parameters.Add(new SqlParameter("@address",住址.Text));
				mycomand.Parameters.Add(new SqlParameter("@age",年龄.Text));
				mycomand.Parameters.Add(new SqlParameter("@beizhu",备注.Text));
				mycomand.Parameters.Add(new SqlParameter("@depttele",部门电话.Text));
				// finally closes the connection even when the insert throws; the exception then
				// propagates, so the redirect below runs only after a successful insert.
				try { mycomand.ExecuteNonQuery(); }
				finally { myconnection.Close(); }
				Response.Redirect("tgll.aspx");
			}
			else
			{
				// Without the right the form stays on screen with its entered values and the label
				// is made visible.
				Label1.Text="你没有该权限";
				Label1.Visible=true;
			}
		}
	}
}
