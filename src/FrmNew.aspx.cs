/*
 * Edits one Northwind customer. On the first request it adds a confirm button and a cancel button
 * to the toolbar, and if a customerid query string is given it fills the boxes from the stored
 * record. A toolbar click copies the boxes into a new Customers object and saves it. The save
 * inserts when customerid is missing or empty and updates otherwise. Loading and saving each open
 * their own data session.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using HFSoft.Web.Scripts;
using HFSoft.Data;
using Northwind.Entitys;


namespace WebApplication2
{
	public class FrmNew : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.TextBox CustomerID;
		protected System.Web.UI.WebControls.TextBox CompanyName;
		protected System.Web.UI.WebControls.TextBox ContactTitle;
		protected System.Web.UI.WebControls.TextBox ContactName;
		protected System.Web.UI.WebControls.TextBox Address;
		protected System.Web.UI.WebControls.TextBox City;
		protected System.Web.UI.WebControls.TextBox Region;
		protected System.Web.UI.WebControls.TextBox Country;
		protected System.Web.UI.WebControls.TextBox PostalCode;
		protected System.Web.UI.WebControls.TextBox Phone;
		protected System.Web.UI.WebControls.TextBox Fax;
		protected HFSoft.Web.ToolBar ToolBar1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// This runs only on the first request, so a postback does not reload the record over
			// the values the user typed.
			if(!IsPostBack)
			{
				AddButton();
				LoadData();
			}
		}

		#region Web Form Designer generated code
		/// <summary>
		/// Wires the toolbar click and Load handlers before the page reaches its Load stage.
		/// </summary>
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
			this.ToolBar1.ItemClick += new HFSoft.Web.EventToolBarItemClick(this.ToolBar1_ItemClick);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void Button1_Click(object sender, System.EventArgs e)
		{
		
		}

		private void LoadData()
		{
			// A missing or empty customerid means a new record, so the boxes stay blank.
			if(Request.QueryString["customerid"]!=null&&Request.QueryString["customerid"]!="")
			{
				using(IDataSession session = MappingContainer.ConfigContainer.OpenSession())
				{
					session.Open();
					Customers customers=(Customers)session.Load(typeof(Customers),Request.QueryString["customerid"]);
					// Any exception while copying fields is caught and ignored, so boxes filled
					// before it keep their values.
					try
					{
						CustomerID.Text=customers.CustomerID;
						CompanyName.Text=customers.CompanyName;
						ContactName.Text=customers.ContactName;
						ContactTitle.Text=customers.ContactTitle;
						Address.Text=customers.Address;
						City.Text=customers.City;
						Region.Text=customers.Region;
						Country.Text=customers.Country;
						PostalCode.Text=customers.PostalCode;
						Phone.Text=customers.Phone;
						Fax.Text=customers.Fax;
						// Save writes back using the ID box, so it is locked while editing an
						// existing customer.
						this.CustomerID.Enabled=false;
					}
					catch{}
				}
			}
		}
		private void AddButton()
		{
			HFSoft.Web.Button Button1 = new HFSoft.Web.Button("确定");

			// This button posts back after the client-side confirmation dialog.
			Button1.IsPostBack = true;
			Button1.ClientScript = new MessageBox("是否要保存数据？").Execute();
			Button1.Tag="save";
			ToolBar1.Buttons.Add(Button1);
			

			Button1 = new HFSoft.Web.Button("取消");

			// Cancel closes the window through client script.
			Button1.ClientScript = new CloseWindow().Execute();
			ToolBar1.Buttons.Add(Button1);
		}

		private void ToolBar1_ItemClick(object source, HFSoft.Web.ItemClickArgs e)
		{
			// The close script is registered only after Save returns, so a failed save leaves the
			// window open with the error message written out.
			try
			{
				Save();
				RegisterScript.RegiPageClient(this,"__close",new CloseWindow());
			}
			catch(Exception ee)
			{
				Response.Write(ee.Message);
			}
		}

		private void Save()
		{
			Customers customer = new Customers();
			customer.Address=Address.Text;
			customer.City=City.Text;
			customer.CompanyName=CompanyName.Text;
			customer.ContactName=ContactName.Text;
			customer.ContactTitle=ContactTitle.Text;
			customer.Country=Country.Text;
			customer.CustomerID=CustomerID.Text;
			customer.Fax=Fax.Text;
			customer.Phone=Phone.Text;
			customer.PostalCode=PostalCode.Text;
			customer.Region=Region.Text;
			using(IDataSession session = MappingContainer.ConfigContainer.OpenSession())
			{
				session.Open();
				// Insert or update is chosen by the query string, not by whether the ID already
				// exists.
				if(Request.QueryString["customerid"]==null || Request.QueryString["customerid"]=="")
					session.Save(customer);
				else
					session.Update(customer);
			}
		}
	}
}
