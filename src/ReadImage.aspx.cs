using System;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.UI.WebControls;
using System.Web.UI;
using System.Data.SqlClient;

using System.Web.UI.HtmlControls;


namespace WebApplication2
{
	public class ReadImage : System.Web.UI.Page
	{
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Put user code to initialize the page here
			int UserID=Convert.ToInt32(Request["UserID"]);
			// UserID has already been converted to an int, so only a number is appended to the
			// query; a missing value converts to 0.
			string sql="select * from testimage where UserID=" + UserID;

			DataSet ds=GetDataSet(sql);
			if(ds != null && ds.Tables[0].Rows.Count > 0)
			{
				Response.Clear();
				string contentType=ds.Tables[0].Rows[0]["Type"].ToString();
				// Only image types from the stored row are sent for display; anything else is
				// forced to download.
				if(IsImageType(contentType))
				{
					Response.ContentType=contentType;
				}
				else
				{
					Response.ContentType="application/octet-stream";
					Response.AppendHeader("Content-Disposition","attachment");
				}
				// Keeps the browser from guessing a different type than the one declared.
				Response.AppendHeader("X-Content-Type-Options","nosniff");
				Response.BinaryWrite((byte[]) ds.Tables[0].Rows[0]["Image"]);
				// Ends the response so no page markup follows the bytes.
				Response.End();
			}
		}

		private static bool IsImageType(string type)
		{
			string t=type.Trim().ToLower(System.Globalization.CultureInfo.InvariantCulture);
			// Example: " IMAGE/PNG " becomes "image/png" and passes; "image/svg+xml" or a value
			// with a line break fails.
			return t.StartsWith("image/") && t.IndexOf("svg") < 0 && t.IndexOf('\r') < 0 && t.IndexOf('\n') < 0;
		}

		private DataSet GetDataSet(string sql)
		{
			string conStr=System.Configuration.ConfigurationSettings.AppSettings["ConnectionString"];
			SqlDataAdapter ad=new SqlDataAdapter(sql,conStr);
			DataSet ds=new DataSet();
			ad.Fill(ds);
			return ds;
		}

		
		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
