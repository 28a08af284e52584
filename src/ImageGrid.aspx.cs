using System;
using System.Data;
using System.Data.SqlClient;

using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace WebApplication2
{
	/// <summary>
	/// Upload page: stores the posted file with a name in testimage, then rebinds the grid so the
	/// new row shows.
	/// </summary>
	public  class ImageGrid : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Button btnsave;
		protected System.Web.UI.HtmlControls.HtmlInputFile File1;
		protected System.Web.UI.WebControls.TextBox txtUserName;
		protected System.Web.UI.WebControls.DataGrid DataGrid1;
		protected System.Web.UI.WebControls.Button btnsearch;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.Label Label3;

		/// <summary>
		/// DataBind runs on every request, including postbacks, so the grid is refilled from the
		/// table each time.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Put user code to initialize the page here
			DataBind();
		}

		/// <summary>
		/// The adapter opens and closes the connection itself during Fill.
		/// </summary>
		private DataSet GetDataSet(string sql)
		{
			string conStr=System.Configuration.ConfigurationSettings.AppSettings["ConnectionString"];
			SqlDataAdapter ad=new SqlDataAdapter(sql,conStr);
			DataSet ds=new DataSet();
			ad.Fill(ds);
			return ds;
		}

		private void DataBind()
		{
			string sql="select * from testimage";
			DataSet ds=GetDataSet(sql);
			DataGrid1.DataSource=ds;
			DataGrid1.DataBind();
		}

		/// <summary>
		/// Called from the grid markup with a row's key; builds the link that ReadImage uses to
		/// stream that picture.
		/// </summary>
		protected string FormatImage(Object obj)
		{
			return "ReadImage.aspx?UserID=" + obj.ToString();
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
			this.btnsave.Click += new System.EventHandler(this.btnsave_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void btnsave_Click(object sender, System.EventArgs e)
		{
			//Capture File And Properties
			string MyImagePath=File1.PostedFile.FileName;
			// ContentLength is the full upload size, and the buffer is sized to it, so an empty
			// upload stores a zero-length array.
			int MyFileLength=File1.PostedFile.ContentLength;
			string MyContentType=File1.PostedFile.ContentType;
			// A single Read call may return fewer bytes than requested; the count it returns is
			// kept in bytesread.
			System.IO.Stream stream=File1.PostedFile.InputStream;
			Byte[] MyImage=new  Byte[MyFileLength];

			//Read Bytes From File
			int bytesread=stream.Read(MyImage,0,MyFileLength);

			//Save On Database
			string conStr=System.Configuration.ConfigurationSettings.AppSettings["ConnectionString"];
			SqlConnection conn=new SqlConnection(conStr);
			SqlCommand cmd;

			//Build Insert Command
			cmd=new SqlCommand( "insert into testimage (UserName,Image,Path,Type) values(@UserName,@Image,@Path,@Type)",conn);
			cmd.CommandType=CommandType.Text;
			//Add Parameters From User Textbox and Local Variables
			cmd.Parameters.Add("@UserName",SqlDbType.VarChar,255).Value=txtUserName.Text;
			// Holds the raw bytes; the content type goes in Type so ReadImage can decide how to
			// serve them.
			cmd.Parameters.Add("@Image",SqlDbType.Image).Value=MyImage;
			cmd.Parameters.Add("@Path",SqlDbType.VarChar,255).Value=MyImagePath;
			cmd.Parameters.Add("@Type",SqlDbType.VarChar,255).Value=MyContentType;

			// The connection is opened only for the insert and closed right after it.
			conn.Open();
			try { cmd.ExecuteNonQuery(); }
			finally { conn.Close(); }
			// Rebinds after the insert, because Page_Load already bound the grid before the click
			// handler ran.
			DataBind();
		}


	}
}
