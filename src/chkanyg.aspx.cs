/*
 * Shows one record from the ygdang table in disabled text boxes, chosen by a partial match on the
 * name query-string value. Page_Load opens a connection and runs a parameterized LIKE query. It
 * copies the first returned row's 21 columns into the boxes one by one, binding and disabling
 * each, then closes the connection. A link button redirects to yggl.aspx, and OnInit wires all
 * handlers before the Load event fires.
 */
namespace WebApplication2
{
	using System;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Data.SqlClient;
	
	///<summary>
	///chkanyg 的摘要说明。
	///</summary>
	public class chkanyg : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.TextBox 姓名;
		protected System.Web.UI.WebControls.TextBox 性别;
		protected System.Web.UI.WebControls.TextBox 学历;
		protected System.Web.UI.WebControls.TextBox 民族;
		protected System.Web.UI.WebControls.TextBox 所在部门;
		protected System.Web.UI.WebControls.TextBox 职务;
		protected System.Web.UI.WebControls.TextBox 职称;
		protected System.Web.UI.WebControls.TextBox 出生年月;
		protected System.Web.UI.WebControls.TextBox 政治面貌;
		protected System.Web.UI.WebControls.TextBox 健康状况;
		protected System.Web.UI.WebControls.TextBox 外语水平;
		protected System.Web.UI.WebControls.TextBox 计算机能力;
		protected System.Web.UI.WebControls.TextBox 婚姻状况;
		protected System.Web.UI.WebControls.TextBox 毕业学校;
		protected System.Web.UI.WebControls.TextBox 籍贯;
		protected System.Web.UI.WebControls.TextBox 户口所在地;
		protected System.Web.UI.WebControls.TextBox 个人爱好及特长;
		protected System.Web.UI.WebControls.TextBox 手机;
		protected System.Web.UI.WebControls.TextBox 家庭电话;
		protected System.Web.UI.WebControls.TextBox 现住址;
		protected System.Web.UI.WebControls.Button Button1;
		protected System.Web.UI.WebControls.LinkButton LinkButton1;
		protected System.Web.UI.WebControls.TextBox 备注;
	
		/// <summary>
		/// Runs on every request, postbacks included, so the query repeats before any click handler
		/// such as LinkButton1_Click gets its turn.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			string yuangname=Request.QueryString["name"];
			SqlConnection myconnection=new SqlConnection(System.Configuration.ConfigurationSettings.AppSettings["jalbetro"]);
			myconnection.Open();
			SqlCommand mycomand =new SqlCommand("select name,sex,xueli,dept,nation,zhiwu,zhicheng,borntime,health,computer,marry,graduate,face,waiyu,hometown,hukou,lover,tele,hometele,address,beizhu FROM ygdang where name like @name",myconnection);
			// The value is wrapped in % wildcards, so name=张 becomes "%张%" and matches any name
			// containing 张; if name is absent, C# concatenation treats the null as nothing and the
			// pattern is just the two wildcards.
			mycomand.Parameters.Add(new SqlParameter("@name","%"+yuangname+"%"));
			SqlDataReader mydataread=mycomand.ExecuteReader();
			// Only one Read is made, so with several matching names only the first row the
			// database returns is shown, and with no ORDER BY that order is not fixed; no match
			// closes the connection and leaves the boxes as the markup defines them.
			if(!mydataread.Read())
			{
				myconnection.Close();
				return;
			}
			// Each column goes through ToString, which turns a database NULL into empty text; the
			// same set, bind and disable steps repeat for every field so the record is displayed
			// but cannot be edited.
			姓名.Text=mydataread["name"].ToString();
			姓名.DataBind();
			姓名.Enabled=false;
			性别.Text=mydataread["sex"].ToString();
			性别.DataBind();
			性别.Enabled=false;
			学历.Text=mydataread["xueli"].ToString();
			学历.DataBind();
			学历.Enabled=false;
			所在部门.Text=mydataread["dept"].ToString();
			所在部门.DataBind();
			所在部门.Enabled=false;
			民族.Text=mydataread["nation"].ToString();
			民族.DataBind();
			民族.Enabled=false;
			职务.Text=mydataread["zhiwu"].ToString();
			职务.DataBind();
			职务.Enabled=false;
			职称.Text=mydataread["zhicheng"].ToString();
			职称.DataBind();
			职称.Enabled=false;
			出生年月.Text=mydataread["borntime"].ToString();
			出生年月.DataBind();
			出生年月.Enabled=false;
			健康状况.Text=mydataread["health"].ToString();
			健康状况.DataBind();
			健康状况.Enabled=false;
			计算机能力.Text=mydataread["computer"].ToString();
			计算机能力.DataBind();
			计算机能力.Enabled=false;
			婚姻状况.Text=mydataread["marry"].ToString();
			婚姻状况.DataBind();
			婚姻状况.Enabled=false;
			毕业学校.Text=mydataread["graduate"].ToString();
			毕业学校.DataBind();
			毕业学校.Enabled=false;
			政治面貌.Text=mydataread["face"].ToString();
			政治面貌.DataBind();
			政治面貌.Enabled=false;
			外语水平.Text=mydataread["waiyu"].ToString();
			外语水平.DataBind();
			外语水平.Enabled=false;
			籍贯.Text=mydataread["hometown"].ToString();
			籍贯.DataBind();
			籍贯.Enabled=false;
			户口所在地.Text=mydataread["hukou"].ToString();
			户口所在地.DataBind();
			户口所在地.Enabled=false;
			个人爱好及特长.Text=mydataread["lover"].ToString();
			个人爱好及特长.DataBind();
			个人爱好及特长.Enabled=false;
			手机.Text=mydataread["tele"].ToString();
			手机.DataBind();
			手机.Enabled=false;
			家庭电话.Text=mydataread["hometele"].ToString();
			家庭电话.DataBind();
			家庭电话.Enabled=false;
			现住址.Text=mydataread["address"].ToString();
			现住址.DataBind();
			现住址.Enabled=false;
			备注.Text=mydataread["beizhu"].ToString();
			备注.DataBind();
			备注.Enabled=false;
			// Reached only after all 21 boxes are filled; the no-row branch above does its own
			// Close.
			myconnection.Close();
		}
	
		#region Web 窗体设计器生成的代码
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: 该调用是 ASP.NET Web 窗体设计器所必需的。
			//
			InitializeComponent();
			// InitializeComponent runs before base.OnInit so the Load handler is attached before
			// the page raises Load.
			base.OnInit(e);
		}
		
		/// <summary>
		///		设计器支持所需的方法 - 不要使用代码编辑器修改
		///		此方法的内容。
		/// </summary>
		private void InitializeComponent()
		{    
			this.姓名.TextChanged += new System.EventHandler(this.姓名_TextChanged);
			this.毕业学校.TextChanged += new System.EventHandler(this.毕业学校_TextChanged);
			this.LinkButton1.Click += new System.EventHandler(this.LinkButton1_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		/// <summary>
		/// Wired to TextChanged but has no body, so a change to this box triggers no server-side
		/// work.
		/// </summary>
		private void 姓名_TextChanged(object sender, System.EventArgs e)
		{
		
		}

		private void 毕业学校_TextChanged(object sender, System.EventArgs e)
		{
		
		}

		private void LinkButton1_Click(object sender, System.EventArgs e)
		{
			// Response.Redirect ends the current response and sends the browser to yggl.aspx.
			Response.Redirect("yggl.aspx");
		}
	}
}
