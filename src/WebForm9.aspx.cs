namespace WebApplication2
{
	using System;
	using System.Data;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	/// <summary>
	///		WebForm9 的摘要说明。
	/// </summary>
	public class WebForm9 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblCurrentPage;
		protected System.Web.UI.WebControls.HyperLink lnkPrev;
		protected System.Web.UI.WebControls.HyperLink lnkNext;
		protected System.Web.UI.WebControls.DataList DataList1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// 在此处放置用户代码以初始化页面
			if(!IsPostBack)
				MyData();
		}
		private void MyData()
		{
			string strProvider =
				"Prov"
				+"ideR=Microsoft.Jet.OleDb.4.0;data source="
				+Server.MapPath("db3.mdb");
			System.Data.OleDb.OleDbConnection  myConnection =
				new System.Data.OleDb.OleDbConnection(strProvider);
			myConnection.Open();
			System.Data.OleDb.OleDbDataAdapter myCommand =
				new System.Data.OleDb.OleDbDataAdapter();
			string s="select "
				+"用户名,密码"
				+" from yh";
			System.Data.OleDb.OleDbCommand select=
				new System.Data.OleDb.OleDbCommand(s,myConnection);
			select.CommandType=CommandType.Text;
			System.Data.DataSet myDataSet =
				new System.Data.DataSet();
			myCommand.SelectCommand = select;
			System.Data.DataTable tb=new DataTable( "yh");
			DataTableCollection ss=myDataSet.Tables;
			ss.Add(tb);
			myCommand.Fill(myDataSet, "yh");
			myConnection.Close();

			DataList1.DataSource=myDataSet.Tables["yh"];
			DataList1.DataBind();

			// The PagedDataSource over the table's default view exposes only the current page's
			// rows; binding it below replaces the binding made just above.
			System.Web.UI.WebControls.PagedDataSource objPDS=new System.Web.UI.WebControls.PagedDataSource();
			objPDS.DataSource=myDataSet.Tables["yh"].DefaultView;
			objPDS.AllowPaging=true;
			objPDS.PageSize=2;

			int CurPage;

			if(Request.QueryString["Page"]!=null)//如果页码参数不为空
			{
				// Convert.ToInt32 throws on a non-numeric Page value.
				CurPage=Convert.ToInt32(Request.QueryString["Page"]);//获取页码
			}
			else
			{
				CurPage=1;
			}
			//将当前页码保存到obj.CurrentPageIndex属性中
			objPDS.CurrentPageIndex=CurPage-1;
			//显示当前页码
			lblCurrentPage.Text= "Page: " + CurPage.ToString();
			//如果不是第一页，则使lnkPrev的链接属性生效
			if(!objPDS.IsFirstPage)
				//指明当前请求文件的虚拟路径为"?Page="(CurPage-1)
				lnkPrev.NavigateUrl= Request.CurrentExecutionFilePath + "?Page=" + Convert.ToString(CurPage-1);
			//如果不是最后一页，则使lnkNext的链接属性生效
			if(!objPDS.IsLastPage)
				//指明当前请求文件的虚拟路径为"?Page="(CurPage+1)
				lnkNext.NavigateUrl = Request.CurrentExecutionFilePath + "?Page=" + Convert.ToString(CurPage+1);
			// With five rows and Page=2, CurrentPageIndex is 1, the list shows rows three and
			// four, and both links are set, to ?Page=1 and ?Page=3; on page 1, lnkPrev gets no
			// URL.
			DataList1.DataSource=objPDS;
			DataList1.DataBind();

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
		///		设计器支持所需的方法 - 不要使用代码编辑器
		///		修改此方法的内容。
		/// </summary>
		private void InitializeComponent()
		{    
			this.DataList1.CancelCommand+=
				new DataListCommandEventHandler(this.DataList1_CancelCommand);  
			this.DataList1.EditCommand+=
				new DataListCommandEventHandler(this.DataList1_EditCommand);  
			this.DataList1.UpdateCommand+=
				new DataListCommandEventHandler(this.DataList1_UpdateCommand);
			this.DataList1.SelectedIndexChanged
				+=new System.EventHandler(this.DataList1_SelectedIndexChanged);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void DataList1_SelectedIndexChanged(object sender, EventArgs e)
		{

		}

		private void DataList1_EditCommand(object source,
			DataListCommandEventArgs e)
		{
			// The edit index persists in view state across postbacks; MyData rebinds so the
			// clicked item renders in edit form.
			DataList1.EditItemIndex=e.Item.ItemIndex;
			MyData();
		}
		private void DataList1_UpdateCommand(object source,
			System.Web.UI.WebControls.DataListCommandEventArgs e)
		{
			DataList1.SelectedIndex=e.Item.ItemIndex;
			MyData();
		}
		private void DataList1_CancelCommand(object source,
			System.Web.UI.WebControls.DataListCommandEventArgs e)
		{
			// Setting -1 clears both edit and selection before rebinding.
			DataList1.EditItemIndex=-1;
			DataList1.SelectedIndex=-1;
			MyData();
		}
	}
}
