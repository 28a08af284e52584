/*
 * Shows one row of the yggz table, selected by the id query-string value, in twenty-one disabled
 * text boxes, with a link button that redirects to gzll.aspx. Page_Load runs a parameterized
 * select and, when no row exists, closes the connection and returns early. Otherwise it copies
 * each column with ToString, binds and disables its box, and closes the connection. No arithmetic
 * is done here; every amount shown comes straight from its stored column.
 */
namespace WebApplication2
{
	using System;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Data.SqlClient;
	
	///<summary>
	///WebForm8 的摘要说明。
	///</summary>
	public class WebForm8 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.TextBox 姓名;
		protected System.Web.UI.WebControls.TextBox 级别;
		protected System.Web.UI.WebControls.TextBox 职务;
		protected System.Web.UI.WebControls.TextBox 基本工资;
		protected System.Web.UI.WebControls.TextBox 职务工资;
		protected System.Web.UI.WebControls.TextBox 工龄;
		protected System.Web.UI.WebControls.TextBox 奖金金额;
		protected System.Web.UI.WebControls.TextBox 房屋补贴;
		protected System.Web.UI.WebControls.TextBox 车旅补贴;
		protected System.Web.UI.WebControls.TextBox 事假天数;
		protected System.Web.UI.WebControls.TextBox 扣事假款;
		protected System.Web.UI.WebControls.TextBox 病假天数;
		protected System.Web.UI.WebControls.TextBox 扣病假款;
		protected System.Web.UI.WebControls.TextBox 交个人税;
		protected System.Web.UI.WebControls.TextBox 交保险费;
		protected System.Web.UI.WebControls.TextBox 应发金额;
		protected System.Web.UI.WebControls.TextBox 实发金额;
		protected System.Web.UI.WebControls.TextBox 执行时间;
		protected System.Web.UI.WebControls.TextBox 发放工资者;
		protected System.Web.UI.WebControls.TextBox 领取人;
		protected System.Web.UI.WebControls.LinkButton 返回;
		protected System.Web.UI.WebControls.TextBox 备注说明;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// 在此处放置用户代码以初始化页面
			string id=Request.QueryString["id"];
			SqlConnection myconnection=new SqlConnection(System.Configuration.ConfigurationSettings.AppSettings["jalbetro"]);
			myconnection.Open();
			SqlCommand mycomand=new SqlCommand("select * FROM yggz where id=@id",myconnection);
			// A null id becomes string.Empty so the SqlParameter always has a non-null value.
			mycomand.Parameters.Add(new SqlParameter("@id",id==null ? string.Empty : id));
			SqlDataReader mydataread=mycomand.ExecuteReader();
			// Only the first row is read; because the query is select *, a renamed or dropped
			// column makes the named reader indexers below throw IndexOutOfRangeException.
			if(!mydataread.Read())
			{
				myconnection.Close();
				return;
			}
			// Every box follows the same three steps: set Text from the column, call DataBind,
			// then disable it so the record is view-only.
			姓名.Text=mydataread["name"].ToString();
			姓名.DataBind();
			姓名.Enabled=false;
			级别.Text=mydataread["gzjb"].ToString();
			级别.DataBind();
			级别.Enabled=false;
			职务.Text=mydataread["zhiwu"].ToString();
			职务.DataBind();
			职务.Enabled=false;
			基本工资.Text=mydataread["jbgz"].ToString();
			基本工资.DataBind();
			基本工资.Enabled=false;
			职务工资.Text=mydataread["zwgz"].ToString();
			职务工资.DataBind();
			职务工资.Enabled=false;
			工龄.Text=mydataread["ygyear"].ToString();
			工龄.DataBind();
			工龄.Enabled=false;
			奖金金额.Text=mydataread["jj"].ToString();
			奖金金额.DataBind();
			奖金金额.Enabled=false;
			房屋补贴.Text=mydataread["fwbt"].ToString();
			房屋补贴.DataBind();
			房屋补贴.Enabled=false;
			车旅补贴.Text=mydataread["chlbt"].ToString();
			车旅补贴.DataBind();
			车旅补贴.Enabled=false;
			事假天数.Text=mydataread["shijia"].ToString();
			事假天数.DataBind();
			事假天数.Enabled=false;
			扣事假款.Text=mydataread["kshijia"].ToString();
			扣事假款.DataBind();
			扣事假款.Enabled=false;
			病假天数.Text=mydataread["bj"].ToString();
			病假天数.DataBind();
			病假天数.Enabled=false;
			扣病假款.Text=mydataread["kbj"].ToString();
			扣病假款.DataBind();
			扣病假款.Enabled=false;
			交个人税.Text=mydataread["jgr"].ToString();
			交个人税.DataBind();
			交个人税.Enabled=false;
			交保险费.Text=mydataread["jbx"].ToString();
			交保险费.DataBind();
			交保险费.Enabled=false;
			// yfgz and shfgz are shown as stored; the page does not recompute them from the
			// allowance and deduction boxes above.
			应发金额.Text=mydataread["yfgz"].ToString();
			应发金额.DataBind();
			应发金额.Enabled=false;
			实发金额.Text=mydataread["shfgz"].ToString();
			实发金额.DataBind();
			实发金额.Enabled=false;
			执行时间.Text=mydataread["ftime"].ToString();
			执行时间.DataBind();
			执行时间.Enabled=false;
			发放工资者.Text=mydataread["fgzren"].ToString();
			发放工资者.DataBind();
			发放工资者.Enabled=false;
			领取人.Text=mydataread["lqren"].ToString();
			领取人.DataBind();
			领取人.Enabled=false;
			备注说明.Text=mydataread["beizhu"].ToString();
			备注说明.DataBind();
			备注说明.Enabled=false;
			// Reached only when a row was read; the early-return branch closes the connection
			// separately.
			myconnection.Close();
		}



		#region Web 窗体设计器生成的代码
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: 该调用是 ASP.NET Web 窗体设计器所必需的。
			//
			InitializeComponent();
			// InitializeComponent must come first so Page_Load and the 返回 click handler are
			// attached before the base class raises events.
			base.OnInit(e);
		}
		
		/// <summary>
		/// 设计器支持所需的方法 - 不要使用代码编辑器修改
		/// 此方法的内容。
		/// </summary>
		private void InitializeComponent()
		{    
			this.返回.Click += new System.EventHandler(this.返回_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void 返回_Click(object sender, System.EventArgs e)
		{
			// The click runs after Page_Load has queried the record again for this postback;
			// Redirect then sends the browser to gzll.aspx.
			Response.Redirect("gzll.aspx");
		}


	}
}
