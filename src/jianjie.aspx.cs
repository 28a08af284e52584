/*
 * Page with twelve link buttons and no server-side logic: Page_Load is empty, and only 主要业务 has a
 * Click handler attached, whose body is empty.
 */
namespace WebApplication2
{
	using System;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using System.Data.SqlClient;
	
	///<summary>
	///jianjie 的摘要说明。
	///</summary>
	public class jianjie : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.LinkButton 公司简介;
		protected System.Web.UI.WebControls.LinkButton 主要部门;
		protected System.Web.UI.WebControls.LinkButton 主要业务;
		protected System.Web.UI.WebControls.LinkButton 应用开发;
		protected System.Web.UI.WebControls.LinkButton 技术应用;
		protected System.Web.UI.WebControls.LinkButton 专业培训;
		protected System.Web.UI.WebControls.LinkButton 培训专栏;
		protected System.Web.UI.WebControls.LinkButton 成功案例;
		protected System.Web.UI.WebControls.LinkButton 产品服务;
		protected System.Web.UI.WebControls.LinkButton 服务承诺;
		protected System.Web.UI.WebControls.LinkButton 典型客户;
		protected System.Web.UI.WebControls.LinkButton 合作伙伴;
	
		private void Page_Load(object sender, System.EventArgs e)
		{}

		#region Web 窗体设计器生成的代码
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: 该调用是 ASP.NET Web 窗体设计器所必需的。
			//
			InitializeComponent();
			// base.OnInit runs after InitializeComponent so the Load and 主要业务 handlers are already
			// attached.
			base.OnInit(e);
		}
		
		/// <summary>
		///		设计器支持所需的方法 - 不要使用代码编辑器修改
		///		此方法的内容。
		/// </summary>
		private void InitializeComponent()
		{    
			this.主要业务.Click += new System.EventHandler(this.主要业务_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		/// <summary>
		/// A click on 主要业务 posts the page back and runs this empty handler; the other eleven
		/// buttons have no handler attached in this class.
		/// </summary>
		private void 主要业务_Click(object sender, System.EventArgs e)
		{
		}
	}
}
