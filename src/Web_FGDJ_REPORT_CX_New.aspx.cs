/*
 * Report query page built on cascading drop-downs: ddl_ssqx (district), ddl_ssgss and ddl_sspq
 * (area), plus ddl_bblx for the report type. On first load, SetZZJGControls binds and locks these
 * lists from the session's district and user, and selection changes rebind the lists that depend
 * on them. The search button either points the ifr_View frame at one of two report pages or builds
 * an Excel file. For the Excel path, CreateReport picks a query and template by report type,
 * appends getWhere filters, exports the rows and keeps the file path in ViewState for Download.
 */
using System;
using System.Data;
using System.Data.OracleClient;
using System.Data.SqlClient;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.IO;
using System.IO.Compression;
using PersistentMechanism;

namespace WebApplication2
{
	/// <summary>
	/// Web_FGDJ_REPORT_CX_New 的摘要说明。
	/// </summary>
	public class Web_FGDJ_REPORT_CX_New : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.DropDownList ddl_ssqx;
		protected System.Web.UI.WebControls.DropDownList ddl_bblx;
		protected System.Web.UI.HtmlControls.HtmlGenericControl ifr_View;
		protected System.Web.UI.WebControls.DropDownList ddl_ssgss;
		protected System.Web.UI.WebControls.DropDownList ddl_sspq;
		protected System.Web.UI.WebControls.Button btn_Search;
		
		/// <summary>
		/// Reads the user from session. When the value is missing or blank, it registers a script
		/// that sends the top window to the login page and returns empty, so callers carry on with
		/// an empty value.
		/// </summary>
		private string CHRYHM
		{
			get
			{
				if (Session["CHRYHM"] != null)
				{
					if (Session["CHRYHM"].ToString().Trim() != "")
						return Session["CHRYHM"].ToString();
					else
					{
						this.Page.RegisterStartupScript("return", "<script language='javascript'>window.parent.parent.location.href='../../Login.aspx';</script>");
						return string.Empty;
					}
				}
				else
				{
					this.Page.RegisterStartupScript("return", "<script language='javascript'>window.parent.parent.location.href='../../Login.aspx';</script>");
					return string.Empty;
				}
			}
		}

		/// <summary>
		/// Kept in ViewState so it survives postbacks. A missing entry casts to null and is
		/// returned as null, not as an empty string.
		/// </summary>
		private string _ExcelPath
		{
			get 
			{
				if (((string)this.ViewState["_ExcelPath"]) == "")
					return string.Empty;
				else
					return ((string)this.ViewState["_ExcelPath"]);
			}
			set { this.ViewState["_ExcelPath"] = value; }
		}


		/// <summary>
		/// Same session check and login redirect as CHRYHM, applied to the user's district code.
		/// </summary>
		private string CHRSSQX
		{
			get
			{
				if (Session["CHRSSQX"] != null)
				{
					if (Session["CHRSSQX"].ToString().Trim() != "")
						return Session["CHRSSQX"].ToString();
					else
					{
						this.Page.RegisterStartupScript("return", "<script language='javascript'>window.parent.parent.location.href='../../Login.aspx';</script>");
						return string.Empty;
					}
				}
				else
				{
					this.Page.RegisterStartupScript("return", "<script language='javascript'>window.parent.parent.location.href='../../Login.aspx';</script>");
					return string.Empty;
				}
			}
		}


		/// <summary>
		/// 绑定区县
		/// </summary>
		private void BindSSQX(string SSQX)
		{
			// Lists every SYS_XZQ row except the six excluded xzqmc codes, ordered by xzqmc. SSQX
			// is passed through as BindDropDownList's last argument.
			string strSsql = "select sValue=rtrim(xzqmc),sText=rtrim(xzqjc) from SYS_XZQ where xzqmc not in ('500908','500907','500905','500906','11111','999999') order by xzqmc";
			Function oFuc = new Function();
			oFuc.BindDropDownList(ref this.ddl_ssqx, strSsql, "sValue", "sText", SSQX);
		}

		private void BindGss(string SSQX)
		{
			// An empty district clears ddl_ssgss instead of querying.
			if (SSQX != "")
			{
				string strSsql = "select sText=rtrim(chrqc),sValue=rtrim(chrgsjgbm) from zzjg where chrdwcs='3'";
								
				Function oFuc = new Function();
				// Rows come from the district's own database, and GetQXHMDataBaseConn resolves
				// that connection from the district code.
				oFuc.BindDropDownList(ref this.ddl_ssgss, strSsql, "sValue", "sText", new cDatabaseConn().GetQXHMDataBaseConn(SSQX));
				// Adds the selected district itself at index 1. Insert at index 1 needs the bound
				// list to already hold at least one item.
				this.ddl_ssgss.Items.Insert(1, new ListItem(this.ddl_ssqx.SelectedItem.Text.Trim(), this.ddl_ssqx.SelectedValue.Trim()));
			}
			else
				this.ddl_ssgss.Items.Clear();
			
		}

		private void SetZZJGControls()
		{
			// District 500000 gets both lists enabled and an unfiltered district list, with
			// ddl_ssgss and ddl_sspq left unbound. Any other district has ddl_ssqx locked.
			if (CHRSSQX == "500000")
			{				
				this.ddl_ssqx.Enabled = true;
				this.ddl_ssgss.Enabled = true;
				this.BindSSQX("");
			}
			else
			{				
				this.ddl_ssqx.Enabled = false;

				this.BindSSQX(CHRSSQX);
				
				this.BindGss(CHRSSQX);

				// When index 2 of the returned array is "3", ddl_ssgss is set to the entry
				// matching index 1 and locked.
				string[] strChrzzjg = new Function().Fget_zzjgbm(CHRYHM, new cDatabaseConn().GetQXHMDataBaseConn(CHRSSQX));
				
				if (strChrzzjg[2] == "3")
				{
					new Function().SelectDropDownList(ref this.ddl_ssgss,strChrzzjg[1].Trim());
					this.ddl_ssgss.Enabled = false;
				}
				else
					this.ddl_ssgss.Enabled = true;

				// Runs only after both lists are bound and selected, because the area query reads
				// their current values.
				this.BindSSPQ(this.ddl_ssqx.SelectedItem.Value.Trim(), this.ddl_ssgss.SelectedItem.Value.Trim());
			}
		}

		/// <summary>
		/// 绑定所属片区
		/// </summary>
		private void BindSSPQ(string SSQX, string GSS)
		{
			// The area list needs both a district and a ddl_ssgss value, otherwise it is emptied.
			// Quotes are doubled before formatting, so O'X becomes O''X.
			if (SSQX != "" && GSS != "")
			{
				string strSsql = "select sText=rtrim(pqmc),sValue=rtrim(pqbm) from sys_sspq where gss='{0}' order by pqbm";
				strSsql = string.Format(strSsql,GSS.Replace("'", "''"));
				Function oFuc = new Function();
				oFuc.BindDropDownList(ref this.ddl_sspq, strSsql,"sValue", "sText",new cDatabaseConn().GetQXHMDataBaseConn(SSQX));
			}				
			else
				this.ddl_sspq.Items.Clear();
		}

		/// <summary>
		/// ddl_ssgss is rebound first so that the area list is built from its new selection.
		/// </summary>
		private void ddl_ssqx_SelectedIndexChanged(object sender, System.EventArgs e)
		{	
			this.BindGss(this.ddl_ssqx.SelectedItem.Value.Trim());
			this.BindSSPQ(this.ddl_ssqx.SelectedValue.Trim(), this.ddl_ssgss.SelectedValue.Trim());
		}

		private void ddl_ssgss_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			this.BindSSPQ(this.ddl_ssqx.SelectedItem.Value.Trim(), this.ddl_ssgss.SelectedItem.Value.Trim());			
		}

		private void Page_Load(object sender, System.EventArgs e)
		{
            // If any of the four session keys is missing, the response is cleared, a redirect
            // script is written and Response.End stops the request, so nothing below runs.
            if (Session["CHRSSQX"] == null || Session["CHRZZJGBM"] == null || Session["CHRYHM"] == null || Session["CHRNAME"] == null)
            {
                Response.Clear();
                Response.Write("<script language='javascript'>window.parent.parent.location.href='../../Login.aspx';</script>");
                Response.End();
            }

			// Lists are bound only on the first request. On postbacks the drop-downs keep their
			// items and selection through ViewState.
			if (!IsPostBack)
			{
				this.SetZZJGControls();
			}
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
			this.btn_Search.Click += new System.EventHandler(this.btn_Search_Click);
			this.ddl_ssqx.SelectedIndexChanged += new System.EventHandler(this.ddl_ssqx_SelectedIndexChanged);
			this.ddl_ssgss.SelectedIndexChanged += new System.EventHandler(this.ddl_ssgss_SelectedIndexChanged);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		/// <summary>
		/// Adds one " and ..." clause per non-empty list. Every base query ends in "where 1=1 ", so
		/// clauses append directly. Example: district "A", no office, area "B" gives " and
		/// chrssqx='A'  and chrsspq='B' ". An empty list adds no clause.
		/// </summary>
		public string getWhere()
		{
			string sql = "";
			if(this.ddl_ssqx.SelectedItem.Value != "")
				sql = sql + " and chrssqx='"+this.ddl_ssqx.SelectedItem.Value.Replace("'", "''")+"' ";

			if(this.ddl_ssgss.SelectedValue != "")
				sql = sql + " and chrzzjg='"+this.ddl_ssgss.SelectedItem.Value.Replace("'", "''")+"' ";

			if(this.ddl_sspq.SelectedValue != "")
				sql = sql + " and chrsspq='"+this.ddl_sspq.SelectedItem.Value.Replace("'", "''")+"' ";						

			return sql;
		}

		/// <summary>
		/// Returns the last non-empty selection checked: area over ddl_ssgss, ddl_ssgss over
		/// district. For example, district A, ddl_ssgss B and no area gives "B". With nothing
		/// selected it gives "", which names the YJDZZMXB report just ".xls".
		/// </summary>
		public string getNameAfter()
		{
			string sql = "";
			if(this.ddl_ssqx.SelectedItem.Value != "")
				sql = this.ddl_ssqx.SelectedItem.Value;
			
			if(this.ddl_ssgss.SelectedValue != "")
				sql = this.ddl_ssgss.SelectedItem.Value;

			if(this.ddl_sspq.SelectedValue != "")
				sql = this.ddl_sspq.SelectedItem.Value;						

			return sql;
		}

		/// <summary>
		/// Returns true only when a known report type, a district past the first entry and at least
		/// one result row all hold, and only then is _ExcelPath set. Any exception gives false.
		/// </summary>
		private bool CreateReport()
		{
			try
			{
				#region 变量
                string strSsql = "";
                string strzzjgPath = "";
				string strTemplatePath = "";
				string strFileName = "";
				string strSaveFolder = "";
				string strReportFileName = "";

				string strQxbm = this.ddl_ssqx.SelectedValue;
				strzzjgPath = "D:/ReportTemplate/";
				strSaveFolder = "D:/Report/";
				#endregion

				#region 配置信息

				// Each known type sets the query, template and file name. An unknown type leaves
				// the file name empty, which the check below turns into false.
				switch(this.ddl_bblx.SelectedValue)
				{
				
					case "YJDZZMXB":	
						strSsql = "select xh,dzzmc,qymc,ztlx,sffrdw,sfdw,sfdzz,sfdzb,sfddzj,sflhzj,zjsj,dzzsjxm,bz from UD_FGDJ_YJDZZMX where 1=1 ";
						strTemplatePath = "YJDZZMXB.xls";
						strReportFileName = this.getNameAfter() + ".xls";
  						break;


					case "YJSWJLDZZ":	
						strSsql = "select xh,qymc,ztlx,zch,clrq,zsdyrs,bz from ud_fgdj_yjswj where 1=1 ";
						strTemplatePath = "YJSWJLDZZ.xls";
						strReportFileName = "附5应建未建统计明细表" + this.getNameAfter() + ".xls";
						break;

					case "GMYSFGYZQY":	
						strSsql = "select jjztmc,jjztlx,zch,clrq,sfzjdzz,zsdyrs,bz from UD_FGDJ_GMYSFGYZQYMX where 1=1 ";
						strTemplatePath = "GMYSFGYZQY.xls";
						strReportFileName = "附6规模以上统计明细表" + this.getNameAfter() + ".xls";
						break;
					case "GMYXFGYZQY":	
						strSsql = "select xh,jjztmc,jjztlx,zch,clrq,sfzjdzz,zsdyrs,bz from UD_FGDJ_GMYXFGYZQYMX where 1=1 ";
						strTemplatePath = "GMYXFGYZQY.xls";
						strReportFileName = "附7规模以下统计明细表" + this.getNameAfter() + ".xls";
						break;
					case "YDYFGYZJJZZ":
						strSsql = "select xh,qymc,ztlx,zch,clrq,sfyjldzz,zsdyrs,bz from ud_fgdj_ydyjjzztjmx where 1=1 ";
						strTemplatePath = "YDYFGYZJJZZ.xls";
						strReportFileName = "附8有党员统计明细表" + this.getNameAfter() + ".xls";
						break;
					case "YJDZZFGYZJJZZ":
						strSsql = "select qymc,dzzmc,ztlx,sfdw,sfdzz,sfdzb,sfddzj,sflhzj,sfqtzj,zjsj,dzzsjxm,bz from UD_FGDJ_YJDZZJJZZMX where 1=1 ";
						strTemplatePath = "YJDZZFGYZJJZZ.xls";
						strReportFileName = "附9已建党组织的经济组织明细表" + this.getNameAfter() + ".xls";
						break;
					case "QTFGYZJJDZZ":	
						// Maps dzzjz and DZZZJLX codes to one 'Y'-or-null column each, and
						// supplies an empty bz column.
						strSsql = "select dzzmc,case when dzzjz='DW' then 'Y' end dw,case when dzzjz='DZZ' then 'Y' end dzz,case when dzzjz='DZB' then 'Y' end dzb,case when DZZZJLX='DDZJ' then 'Y' end ddzj,case when DZZZJLX='LHZJ' then 'Y' end lhzj, zjsj,dzzsjxm,jrzw,'' bz from UD_FGDJ_FGJJDZZ dzz where 1=1 ";
						strTemplatePath = "QTFGYZJJDZZ.xls";
						strReportFileName = "附10其他党组织统计明细表" + this.getNameAfter() + ".xls";
						break;
					default:				
						break;
				}
				#endregion

				// Index 0 is the list's first entry, so a report needs a later district.
				if (this.ddl_ssqx.SelectedIndex > 0 && strReportFileName != "")  //生成某个区报表
				{
					#region 查询数据
					// getWhere clauses append directly after the base query's "where 1=1 ".
					strSsql = strSsql + this.getWhere();
					strFileName = strzzjgPath + strTemplatePath;

					SqlConnection cn = new SqlConnection(System.Configuration.ConfigurationSettings.AppSettings["connstr"].ToString());
					if(cn != null && strSsql != "")
					{
						#region 执行数据库查询，赋给DataTable
						DataTable dt = new Function().GetDataTableBySql(strSsql, cn);
						// A null table counts as zero rows, so the method returns false.
						int count=dt==null?0:dt.Rows.Count;
						#endregion
						if (count > 0)
						{
							#region 生成Excel
							// Download later opens this stored result as a file path.
							this._ExcelPath = new ExcelImportExport().ExcleExport(strFileName, strSaveFolder,strReportFileName,dt);
							return true;
							#endregion
						}
						else
						{
							return false;
						}
					}
					else
					{
						return false;
					}
					#endregion 
				}
				else
					return false;
			}
			catch(Exception se)
			{
				// The exception message is shown in a browser alert on the next render.
				Page.RegisterStartupScript("xx", "<script language='javascript'>alert('" + se.Message  + "！');</script>");
				return false;
			}
		}


		/// <summary>
		/// Types BB1 and BB2, compared in upper case, load a report page into the frame with the
		/// district code and name in the query string. Any other type builds and downloads an Excel
		/// file, and nothing visible happens when CreateReport returns false.
		/// </summary>
		private void btn_Search_Click(object sender, System.EventArgs e)
		{
			string path="";
			if(this.ddl_bblx.SelectedValue.ToUpper() == "BB1")
			{
				path = "WEB_FGDJ_REPORT1.aspx?chrssqx="+this.ddl_ssqx.SelectedValue+"&chrqxmc="+this.ddl_ssqx.SelectedItem.Text.Trim();
				ifr_View.Attributes["src"] = path;
			}
			else if (this.ddl_bblx.SelectedValue.ToUpper() == "BB2")
			{
				path = "WEB_FGDJ_REPORT12.aspx?chrssqx="+this.ddl_ssqx.SelectedValue+"&chrqxmc="+this.ddl_ssqx.SelectedItem.Text.Trim();
				ifr_View.Attributes["src"] = path;
			}
			else
			{
				if(CreateReport())
				{
					path = _ExcelPath;
					Download(path);
				}
			}
		}

		/// <summary>
		/// Sends the file as an attachment. The name is URL-encoded so non-ASCII names survive the
		/// header. content-length is read from the file on disk, and the response ends with the file.
		/// </summary>
		public void Download(string viFileURL)
		{
			// If the file does not exist, reading fi.Length throws FileNotFoundException.
			FileInfo fi = new FileInfo(viFileURL); 	
			Response.Clear();
			Response.AddHeader("content-disposition","attachment;filename="+Server.UrlEncode(fi.Name));
			Response.AddHeader("content-length",fi.Length.ToString());
			Response.ContentType = "application/octet-stream";
			Response.ContentEncoding=System.Text.Encoding.Default;      
			Response.WriteFile(viFileURL);	
			// Ends the request here, so no page markup follows the file bytes.
			Response.End();
		}
	}
}
