/*
 * Shows the page named by the pageurl query string inside the open element by setting its src, but
 * only when IsFrameUrl accepts the address.
 */
using System;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace WebApplication2
{
	public class FrmPagePanel : System.Web.UI.Page
	{
		protected System.Web.UI.HtmlControls.HtmlGenericControl open;

		private void Page_Load(object sender, System.EventArgs e)
		{
			string pageUrl = Request.QueryString["pageurl"];
			if(IsFrameUrl(pageUrl))
				open.Attributes.Add("src",pageUrl);
		}

		private static bool IsFrameUrl(string url)
		{
			if(url==null)
				return true;
			string value = url.Trim();
			int colon = value.IndexOf(':');
			if(colon<0)
				return true;
			int separator = value.IndexOfAny(new char[]{'/','?','#'});
			if(separator>=0 && separator<colon)
				return true;
			string scheme = value.Substring(0,colon).ToLower();
			return scheme=="http" || scheme=="https";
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
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
