/*
 * Shows the yh table of the Access file db3.mdb in two grids. DataGrid1 lists every row, and
 * DataGrid2, filled by the search button, lists only rows whose 用户名 contains TextBox1's text. Each
 * handler first sets grid state such as page, edit row or sort, then rebinds by reading the table
 * again: BindGrid for DataGrid1 and BindGrid1 for DataGrid2. Sort column and direction live in
 * ViewState, are shared by both grids, and are set on the first request. Deletes and updates find
 * their row by matching 用户名 to the text of the row's second cell.
 */
namespace WebApplication2
{
	using System;
	using System.Data;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	/// <summary>
	///		WebForm10 的摘要说明。
	/// </summary>
	public class WebForm10 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.LinkButton LinkButton3;
		protected System.Web.UI.WebControls.TextBox TextBox1;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.Button Button1;
		protected System.Web.UI.WebControls.DataGrid DataGrid2;
		protected System.Web.UI.WebControls.CheckBox CheckBox2;
		protected System.Web.UI.WebControls.Button Button2;
		protected System.Web.UI.WebControls.DataGrid DataGrid1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// 在此处放置用户代码以初始化页面
			if(!IsPostBack)
			{
				// Both binds and both sort handlers read these keys, and the sort handlers call
				// ToString on them, so they must exist before the first bind; the first list is
				// ordered 用户ID Desc.
				ViewState ["SortOrder"]="用户ID";
				ViewState ["OrderDirect"]="Desc";
				BindGrid();
			}
		}
		private void BindGrid()
		{
			// A Jet OLE DB connection to db3.mdb, which Server.MapPath resolves against this
			// page's folder; each database method here builds the same string.
			string strProvider =
				"Prov"
				+"ideR=Microsoft.Jet.OleDb.4.0;data source="
				+Server.MapPath("db3.mdb");
			System.Data.OleDb.OleDbConnection myConnection =
				new System.Data.OleDb.OleDbConnection(strProvider);
			myConnection.Open();
			System.Data.OleDb.OleDbDataAdapter myCommand =
				new System.Data.OleDb.OleDbDataAdapter();
			string s="select "
				+"用户ID,用户名,密码"
				+" from yh";
			System.Data.OleDb.OleDbCommand  select=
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
			DataView myDataView=
				myDataSet.Tables["yh"].DefaultView;
			// The DataView sort comes from ViewState, for example 用户ID Desc, or 用户名 Asc after two
			// clicks on that header.
			string str=ViewState["SortOrder"]+" "+ViewState["OrderDirect"];
			myDataView.Sort=str;
			// The handlers set CurrentPageIndex and EditItemIndex before calling this, so the new
			// values take effect on this bind.
			DataGrid1.DataSource=myDataView;
			DataGrid1.DataBind();



		}
		private void BindGrid1()
		{
			// The search text is trimmed, so " ab " gives the pattern %ab%, and an empty box gives
			// %%, which matches every non-null 用户名.
			string key=TextBox1.Text.Trim();
			string strProvider =
				"Prov"
				+"ideR=Microsoft.Jet.OleDb.4.0;data source="
				+Server.MapPath("db3.mdb");
			System.Data.OleDb.OleDbConnection myConnection =
				new System.Data.OleDb.OleDbConnection(strProvider);
			myConnection.Open();
			System.Data.OleDb.OleDbDataAdapter myCommand =
				new System.Data.OleDb.OleDbDataAdapter();
			string s="select "
				+"用户ID,用户名,密码"
				+" from yh "
				+"where 用户名 like ?";
			System.Data.OleDb.OleDbCommand  select=
				new System.Data.OleDb.OleDbCommand(s,myConnection);
			select.CommandType=CommandType.Text;
			// OLE DB binds ? markers by position, not by the @key name; because the wildcards wrap
			// the value, a % or _ typed by the user also acts as a wildcard.
			select.Parameters.Add(new System.Data.OleDb.OleDbParameter("@key","%"+key+"%"));
			System.Data.DataSet myDataSet =
				new System.Data.DataSet();
			myCommand.SelectCommand = select;
			System.Data.DataTable tb=new DataTable( "yh");
			DataTableCollection ss=myDataSet.Tables;
			ss.Add(tb);
			myCommand.Fill(myDataSet, "yh");
			myConnection.Close();
			DataView myDataView=
				myDataSet.Tables["yh"].DefaultView;
			string str=ViewState["SortOrder"]+" "+ViewState["OrderDirect"];
			myDataView.Sort=str;
			DataGrid2.DataSource=myDataView;
			DataGrid2.DataBind();
		}
		public void DataGrid1_PageIndexChanged(object sender,
			DataGridPageChangedEventArgs e)
		{
			// The select-all box is cleared because it applies only to the rows of the page that
			// was shown.
			DataGrid1.CurrentPageIndex=e.NewPageIndex;
			CheckBox2.Checked=false;
			BindGrid();
		}
		public void DataGrid2_PageIndexChanged(object sender,
			DataGridPageChangedEventArgs e)
		{
			DataGrid2.CurrentPageIndex=e.NewPageIndex;
			BindGrid1();
		}
		public void DataGrid1_EditCommand(object sender,
			DataGridCommandEventArgs e)
		{
			// ItemIndex is the row's position on the current page, which is what EditItemIndex
			// expects; -1 in the cancel handlers means no row is in edit mode.
			DataGrid1.EditItemIndex=e.Item.ItemIndex;
			BindGrid();
		}
		public void DataGrid2_EditCommand(object sender,
			DataGridCommandEventArgs e)
		{
			DataGrid2.EditItemIndex=e.Item.ItemIndex;
			BindGrid1();
		}
		public void DataGrid1_CancelCommand(object sender,
			DataGridCommandEventArgs e)
		{
			DataGrid1.EditItemIndex=-1;
			BindGrid();
		}
		public void DataGrid2_CancelCommand(object sender,
			DataGridCommandEventArgs e)
		{
			DataGrid2.EditItemIndex=-1;
			BindGrid1();
		}
		public void DataGrid1_DeleteCommand(object sender,
			DataGridCommandEventArgs e)
		{
			string id=e.Item.Cells[1].Text;
			int curPageIndex=DataGrid1.CurrentPageIndex;
			string strProvider =
				"Prov"
				+"ideR=Microsoft.Jet.OleDb.4.0;data source="
				+Server.MapPath("db3.mdb");
			System.Data.OleDb.OleDbConnection myConnection =
				new System.Data.OleDb.OleDbConnection(strProvider);
			myConnection.Open();
			string s="delete from yh"
				+" where 用户名=?";
			System.Data.OleDb.OleDbCommand  delete=
				new System.Data.OleDb.OleDbCommand(s,myConnection);
			delete.CommandType=CommandType.Text;
			delete.Parameters.Add(new System.Data.OleDb.OleDbParameter("@name",id));
			delete.ExecuteNonQuery();
			// PageCount and Items come from the bind before this delete. If the grid is on its
			// last page and that page showed only the deleted row, the page would be empty, so the
			// index moves back one. Example: 3 pages, index 2, one item, so the index becomes 1;
			// with a single page it stays 0.
			if(DataGrid1.PageCount-DataGrid1.CurrentPageIndex==1
				&& DataGrid1.Items .Count==1)
			{
				if(DataGrid1.PageCount>1)
					curPageIndex--;
				else
					curPageIndex=0;
				DataGrid1.CurrentPageIndex=curPageIndex;
			}
			myConnection.Close();
			BindGrid();
		}
		public void DataGrid2_DeleteCommand(object sender,
			DataGridCommandEventArgs e)
		{
			string id=e.Item.Cells[1].Text;
			int curPageIndex=DataGrid2.CurrentPageIndex;
			string strProvider =
				"Prov"
				+"ideR=Microsoft.Jet.OleDb.4.0;data source="
				+Server.MapPath("db3.mdb");
			System.Data.OleDb.OleDbConnection myConnection =
				new System.Data.OleDb.OleDbConnection(strProvider);
			myConnection.Open();
			string s="delete from yh"
				+" where 用户名=?";
			System.Data.OleDb.OleDbCommand  delete=
				new System.Data.OleDb.OleDbCommand(s,myConnection);
			delete.CommandType=CommandType.Text;
			delete.Parameters.Add(new System.Data.OleDb.OleDbParameter("@name",id));
			delete.ExecuteNonQuery();
			if(DataGrid2.PageCount-DataGrid2.CurrentPageIndex==1
				&& DataGrid2.Items .Count==1)
			{
				if(DataGrid2.PageCount>1)
					curPageIndex--;
				else
					curPageIndex=0;
				DataGrid2.CurrentPageIndex=curPageIndex;
			}
			myConnection.Close();
			BindGrid1();
		}
		public void DataGrid1_UpdateCommand(object sender,
			DataGridCommandEventArgs e)
		{
			string id=e.Item.Cells[1].Text;
			// This works only while the row is in edit mode, when the third cell holds a TextBox
			// as its first control; otherwise the cast or the index fails.
			string password=((TextBox)e.Item.Cells[2].Controls[0]).Text;
			string strProvider =
				"Prov"
				+"ideR=Microsoft.Jet.OleDb.4.0;data source="
				+Server.MapPath("db3.mdb");
			System.Data.OleDb.OleDbConnection myConnection =
				new System.Data.OleDb.OleDbConnection(strProvider);
			myConnection.Open();
			string s="update yh set 密码=?"
				+" where 用户名=?";
			System.Data.OleDb.OleDbCommand  update=
				new System.Data.OleDb.OleDbCommand(s,myConnection);
			update.CommandType=CommandType.Text;
			// Parameters go in the order of the ? markers: the password for 密码 first, then the
			// name for 用户名.
			update.Parameters.Add(new System.Data.OleDb.OleDbParameter("@password",password));
			update.Parameters.Add(new System.Data.OleDb.OleDbParameter("@name",id));
			update.ExecuteNonQuery();
			myConnection.Close();
			// Edit mode is left before rebinding so that the row shows its new value read-only.
			DataGrid1.EditItemIndex=-1;
			BindGrid();
		}
		public void DataGrid2_UpdateCommand(object sender,
			DataGridCommandEventArgs e)
		{
			string id=e.Item.Cells[1].Text;
			string password=((TextBox)e.Item.Cells[2].Controls[0]).Text;
			string strProvider =
				"Prov"
				+"ideR=Microsoft.Jet.OleDb.4.0;data source="
				+Server.MapPath("db3.mdb");
			System.Data.OleDb.OleDbConnection myConnection =
				new System.Data.OleDb.OleDbConnection(strProvider);
			myConnection.Open();
			string s="update yh set 密码=?"
				+" where 用户名=?";
			System.Data.OleDb.OleDbCommand  update=
				new System.Data.OleDb.OleDbCommand(s,myConnection);
			update.CommandType=CommandType.Text;
			update.Parameters.Add(new System.Data.OleDb.OleDbParameter("@password",password));
			update.Parameters.Add(new System.Data.OleDb.OleDbParameter("@name",id));
			update.ExecuteNonQuery();
			myConnection.Close();
			DataGrid2.EditItemIndex=-1;
			BindGrid1();
		}
		#region Web 窗体设计器生成的代码
		/// <summary>
		/// InitializeComponent attaches every handler before base.OnInit, so they are in place on
		/// each request before Load and the postback events run.
		/// </summary>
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
			this.DataGrid1.PageIndexChanged+=
				new DataGridPageChangedEventHandler(this.DataGrid1_PageIndexChanged);  
			this.DataGrid1.CancelCommand+=
				new DataGridCommandEventHandler(this.DataGrid1_CancelCommand);  
			this.DataGrid1.EditCommand+=
				new DataGridCommandEventHandler(this.DataGrid1_EditCommand);  
			this.DataGrid1.SortCommand+=
				new DataGridSortCommandEventHandler(this.DataGrid1_SortCommand);  
			this.DataGrid1.UpdateCommand+=
				new DataGridCommandEventHandler(this.DataGrid1_UpdateCommand);  
			this.DataGrid1.DeleteCommand+=
				new DataGridCommandEventHandler(this.DataGrid1_DeleteCommand);
			this.DataGrid1.SelectedIndexChanged
				+=new System.EventHandler(this.DataGrid1_SelectedIndexChanged);
			this.LinkButton3.Click+=
				new System.EventHandler(this.LinkButton3_Click);
			this.Button1.Click+=
				new System.EventHandler(this.Button1_Click);

			this.DataGrid2.PageIndexChanged+=
				new DataGridPageChangedEventHandler(this.DataGrid2_PageIndexChanged);  
			this.DataGrid2.CancelCommand+=
				new DataGridCommandEventHandler(this.DataGrid2_CancelCommand);  
			this.DataGrid2.EditCommand+=
				new DataGridCommandEventHandler(this.DataGrid2_EditCommand);  
			this.DataGrid2.SortCommand+=
				new DataGridSortCommandEventHandler(this.DataGrid2_SortCommand);  
			this.DataGrid2.UpdateCommand+=
				new DataGridCommandEventHandler(this.DataGrid2_UpdateCommand);  
			this.DataGrid2.DeleteCommand+=
				new DataGridCommandEventHandler(this.DataGrid2_DeleteCommand);
			this.DataGrid2.SelectedIndexChanged
				+=new System.EventHandler(this.DataGrid2_SelectedIndexChanged);
			this.CheckBox2.CheckedChanged+=
				new System.EventHandler(this.CheckBox2_CheckedChanged);
			this.Button2.Click+=
				new System.EventHandler(this.Button2_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion
		private void DataGrid1_SelectedIndexChanged(object sender, EventArgs e)
		{

		}
		#region 分页时按某一列排序
		/// <summary>
		/// Clicking the column that is already sorted flips between Desc and Asc, and a different
		/// column starts at Desc. Example: from 用户ID Desc, a click on 用户ID gives 用户ID Asc, then a
		/// click on 用户名 gives 用户名 Desc.
		/// </summary>
		private void DataGrid1_SortCommand(object source, 
			DataGridSortCommandEventArgs e) 
		{
			string SortField=e.SortExpression;
			if(ViewState["SortOrder"].ToString()==SortField)
				ViewState["OrderDirect"]=ViewState["OrderDirect"].ToString()=="Desc"?"Asc":"Desc";
			else
			{
				ViewState["SortOrder"]=e.SortExpression;
				ViewState["OrderDirect"]="Desc";
			}
			BindGrid();
		}
		/// <summary>
		/// This follows the same rule over the same ViewState keys as DataGrid1_SortCommand, so a
		/// header click in either grid reorders both.
		/// </summary>
		private void DataGrid2_SortCommand(object source, 
			DataGridSortCommandEventArgs e) 
		{
			string SortField=e.SortExpression;
			if(ViewState["SortOrder"].ToString()==SortField)
				ViewState["OrderDirect"]=ViewState["OrderDirect"].ToString()=="Desc"?"Asc":"Desc";
			else
			{
				ViewState["SortOrder"]=e.SortExpression;
				ViewState["OrderDirect"]="Desc";
			}
			BindGrid1();
		}
		#endregion

		private void LinkButton3_Click(object sender, EventArgs e)
		{
			Response.Redirect("添加.aspx");
		}

		/// <summary>
		/// Binds DataGrid2 with the current search text, then shows it in place of DataGrid1; both
		/// Visible values persist in view state across postbacks.
		/// </summary>
		private void Button1_Click(object sender, EventArgs e)
		{
			BindGrid1();
			DataGrid2.Visible=true;
			DataGrid1.Visible=false;
		}

		private void DataGrid2_SelectedIndexChanged(object sender, EventArgs e)
		{

		}
		#region 
		/// <summary>
		/// Copies the select-all state to the Checkbox1 control of each row on DataGrid1's current
		/// page; every row must hold that control, or FindControl gives null and the assignment
		/// throws.
		/// </summary>
		private void CheckBox2_CheckedChanged(object sender, EventArgs e)
		{
			if(CheckBox2.Checked )
			{
				foreach(DataGridItem dr in DataGrid1.Items)
				{
					CheckBox cb=(CheckBox)dr.FindControl("Checkbox1");
					cb.Checked=true;
				}
			}
			else
			{
				foreach(DataGridItem dr in DataGrid1.Items)
				{
					CheckBox cb=(CheckBox)dr.FindControl("Checkbox1");
					cb.Checked=false;
				}
			}
		}
		private void Button2_Click(object sender, EventArgs e)
		{
			int deleted=0;

			foreach(DataGridItem dr in DataGrid1.Items)
			{
				CheckBox cb=(CheckBox)dr.FindControl("Checkbox1");
				if(cb.Checked)
				{
					string id=dr.Cells[1].Text;
					int curPageIndex=DataGrid1.CurrentPageIndex ;
					string strProvider =
						"Prov"
						+"ideR=Microsoft.Jet.OleDb.4.0;data source="
						+Server.MapPath("db3.mdb");
					System.Data.OleDb.OleDbConnection myConnection =
						new System.Data.OleDb.OleDbConnection(strProvider);
					myConnection.Open();
					string s="delete from yh"
						+" where 用户名=?";
					System.Data.OleDb.OleDbCommand  delete=
						new System.Data.OleDb.OleDbCommand(s,myConnection);
					delete.CommandType=CommandType.Text;
					delete.Parameters.Add(new System.Data.OleDb.OleDbParameter("@name",id));
					delete.ExecuteNonQuery();
					deleted++;
					// Moves back a page only once every row shown on the last page is deleted.
					// Example: index 2 of 3 pages with 2 rows, both checked. After the second
					// delete, deleted is 2, which equals Items.Count, so the index becomes 1.
					if(DataGrid1.PageCount-DataGrid1.CurrentPageIndex==1
						&& DataGrid1.Items .Count==deleted)
					{
						if(DataGrid1.PageCount>1)
							curPageIndex--;
						else
							curPageIndex=0;
						DataGrid1.CurrentPageIndex=curPageIndex;
					}
					myConnection.Close();
				}
			}
			// There is one rebind after the loop, because Items must stay as bound while the loop
			// walks and counts them.
			BindGrid();
		}
		#endregion
	}
}
