/*
 * Help menu page whose eight link buttons each post back and are redirected to their own help
 * page. Page_Load does nothing, and OnInit's call to InitializeComponent attaches the eight Click
 * handlers plus Load.
 */
using System;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
namespace WebApplication2
{
	/// <summary>
	///help 的摘要说明。
	/// </summary>
	public class help1 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.LinkButton 工作计划帮助;
		protected System.Web.UI.WebControls.LinkButton 通告信息帮助;
		protected System.Web.UI.WebControls.LinkButton 公文信息帮助;
		protected System.Web.UI.WebControls.LinkButton 人力资源帮助;
		protected System.Web.UI.WebControls.LinkButton 客户资料帮助;
		protected System.Web.UI.WebControls.LinkButton 资源预约帮助;
		protected System.Web.UI.WebControls.LinkButton 账号设置帮助;
		protected System.Web.UI.WebControls.LinkButton 用户权限设置;
	
		/// <summary>
		/// Empty, so the page has no per-request setup before a click handler runs.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{}

		#region Web 窗体设计器生成的代码
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: 该调用是 ASP.NET Web 窗体设计器所必需的。
			//
			InitializeComponent();
			// base.OnInit follows InitializeComponent so every Click handler and Load are attached
			// before events are raised.
			base.OnInit(e);
		}
		
		/// <summary>
		///		设计器支持所需的方法 - 不要使用代码编辑器修改
		///		此方法的内容。
		/// </summary>
		private void InitializeComponent()
		{    
			this.工作计划帮助.Click += new System.EventHandler(this.工作计划帮助_Click);
			this.通告信息帮助.Click += new System.EventHandler(this.通告信息帮助_Click);
			this.公文信息帮助.Click += new System.EventHandler(this.公文信息帮助_Click);
			this.人力资源帮助.Click += new System.EventHandler(this.人力资源帮助_Click);
			this.客户资料帮助.Click += new System.EventHandler(this.客户资料帮助_Click);
			this.资源预约帮助.Click += new System.EventHandler(this.资源预约帮助_Click);
			this.账号设置帮助.Click += new System.EventHandler(this.账号设置帮助_Click);
			this.用户权限设置.Click += new System.EventHandler(this.用户权限设置_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void 工作计划帮助_Click(object sender, System.EventArgs e)
		{
			// Response.Redirect ends this response; each of the eight handlers differs only in its
			// target page.
			Response.Redirect("helpgzjh.aspx");
		}

		private void 通告信息帮助_Click(object sender, System.EventArgs e)
		{
			Response.Redirect("helptg.aspx");
		}

		private void 公文信息帮助_Click(object sender, System.EventArgs e)
		{
			Response.Redirect("helpgw.aspx");
		}

		private void 人力资源帮助_Click(object sender, System.EventArgs e)
		{
			Response.Redirect("helprl.aspx");
		}

		private void 客户资料帮助_Click(object sender, System.EventArgs e)
		{
			Response.Redirect("helpkh.aspx");
		}

		private void 资源预约帮助_Click(object sender, System.EventArgs e)
		{
			Response.Redirect("helpzy.aspx");
		}

		private void 账号设置帮助_Click(object sender, System.EventArgs e)
		{
			Response.Redirect("helpzh.aspx");
		}

		private void 用户权限设置_Click(object sender, System.EventArgs e)
		{
			// The permission-setting link follows the same pattern, pointing at helpqx.aspx.
			Response.Redirect("helpqx.aspx");
		}
	}
}
