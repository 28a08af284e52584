/*
 * Gives ASP.NET Web Forms pages database lookups, list-control binding, permission checks, pinyin
 * expansion and generated licence numbers, all from one instance class with no fields, so calls
 * share no state. Most methods build a SqlDataAdapter over a new SqlConnection, taken from the
 * "connstr" app setting or from cDatabaseConn, and let Fill open and close it; a few use a
 * connection the caller passes in. Lookups mostly read the first row of the first table and fall
 * back to an empty string when nothing matches. A licence number is built by getXKZBH, which draws
 * a sequence through GetXKZXXM, UpdateXXM and numberCode and appends a digit from getCheckCode.
 * Pinyin strings come from GetZHPYorZHMB, which feeds the per-character lists from Fhz_pinyin into
 * the recursive GetBH.
 */
using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.Security;
using System.Xml;
using PersistentMechanism;
using PersistentMechanism.DatabaseManager;

namespace WebApplication2
{
	/// <summary>
	/// Function 的摘要说明。
	/// </summary>
	public class Function
	{
		public Function()
		{
		}

		/// <summary>
		/// 转义SQL字符串常量中的单引号
		/// </summary>
		private static string SqlLiteral(string value)
		{
			// Doubling each single quote keeps a value inside a '...' literal from ending it
			// early, so O'Neil becomes O''Neil; null gives an empty literal. The methods that
			// build SQL text by concatenation, such as CheckUserGrant, GetMz and
			// GetNotInsertByType, pass their values through here.
			return value==null ? "" : value.Replace("'","''");
		}

		/// <summary>
		/// 读取XML数据，禁止DTD处理
		/// </summary>
		private static void ReadXmlSafe(DataSet myDataSet, string strUrl)
		{
			// Prohibiting DTDs makes a document that declares one fail with an XmlException
			// instead of being processed. The using block disposes the reader once ReadXml has
			// loaded the tables. Callers then read Tables[0], the first table ReadXml builds from
			// the document.
			XmlReaderSettings settings=new XmlReaderSettings();
			settings.DtdProcessing=DtdProcessing.Prohibit;
			using (XmlReader reader=XmlReader.Create(strUrl, settings))
			{
				myDataSet.ReadXml(reader);
			}
		}

		/// <summary>
		/// Returns the zjmc of the first sys_zjlx row whose zjbm matches, or "" when there is none;
		/// a null code is sent as "". GetZjlx reads the same table but gives "" unless exactly one
		/// row matches.
		/// </summary>
		public string GetZJLX_CH(string ZJLX)
		{
			string sql="select * from sys_zjlx where zjbm=@zjbm";
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);
			// The connection is handed to the adapter closed, so Fill opens it for the query and
			// closes it again afterwards.
			DataSet ds=new DataSet(); SqlDataAdapter myCommand = new SqlDataAdapter(sql, myConnection); myCommand.SelectCommand.Parameters.AddWithValue("@zjbm", ZJLX ?? ""); myCommand.Fill(ds, "table");
			if (ds.Tables[0].Rows.Count>0)
				return ds.Tables[0].Rows[0]["zjmc"].ToString();
			else
				return "";
		}
		/// <summary>
		/// Returns the MZMC of the first sys_gb_mz row for the code, or "" when no row matches.
		/// </summary>
		public string get_mz_ch(string SZDM)
		{
			string sql="select SZDM,MZMC from sys_gb_mz where SZDM =@SZDM";
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);
			DataSet ds=new DataSet(); SqlDataAdapter myCommand = new SqlDataAdapter(sql, myConnection); myCommand.SelectCommand.Parameters.AddWithValue("@SZDM", SZDM ?? ""); myCommand.Fill(ds, "table");
			if (ds.Tables[0].Rows.Count>0)
				return ds.Tables[0].Rows[0]["MZMC"].ToString();
			else
				return "";
		}
		public string GetQYLX_CH(string QYLX)
		{
			// The query joins the trimmed qylxmc with bz into one column, also named qylxmc. With
			// SQL Server's default null handling, a NULL bz makes the joined value NULL, and
			// ToString on DBNull turns that into "".
			string sql="select qylxmc=rtrim(qylxmc)+bz from sys_qylx_dj where qylxbm =@qylxbm";
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);
			DataSet ds=new DataSet(); SqlDataAdapter myCommand = new SqlDataAdapter(sql, myConnection); myCommand.SelectCommand.Parameters.AddWithValue("@qylxbm", QYLX ?? ""); myCommand.Fill(ds, "table");
			if (ds.Tables[0].Rows.Count>0)
				return ds.Tables[0].Rows[0]["qylxmc"].ToString();
			else
				return "";
		}
		#region Radiobutton绑定数据
		/// <summary>
		/// 绑定RadioButtonList数据操作，有问题时抛出异常
		/// </summary>
		/// <param name="objRB">要绑定数据的RadioButtonList对象</param>
		/// <param name="strSQL">要执行的sql字符串</param>
		/// <param name="strValue">RadioButtonList的值的字段名</param>
		/// <param name="strText">RadioButtonList的显示名称的字段名</param>
		public void BindRadioButtonList(ref RadioButtonList objRB, string strSQL, string strValue, string strText)
		{

			// Runs the caller's SQL text exactly as given and binds the rows, with no blank first
			// item. strText and strValue must name columns of the result: Columns[name] gives null
			// for an unknown name, and ToString on null throws. Reading the name back from the
			// column returns the column's own spelling, trimmed. The control passed by ref is
			// bound in place and never reassigned.
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSQL, myConnection);//创建查询对象
			myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
			objRB.DataSource=myDataSet.Tables[0].DefaultView;//将数据集绑定到RadioButtonList
			objRB.DataTextField=myDataSet.Tables[0].Columns[strText].ToString().Trim();//设置RadioButtonList的显示名称的字段名
			objRB.DataValueField=myDataSet.Tables[0].Columns[strValue].ToString().Trim();//设置RadioButtonList的值的字段名
			objRB.DataBind();//绑定RadioButtonList数据
			
		}

		public void BindRadioButtonList(ref RadioButtonList objRB, string strSQL, string strValue, string strText,string strssqx)
		{
			
			// Same binding as the overload above, but the connection comes from
			// cDatabaseConn().GetQXHMDataBaseConn for the district code strssqx, so the query runs
			// on whatever connection that call returns.
			SqlConnection myConnection=new cDatabaseConn().GetQXHMDataBaseConn(strssqx);  //创建连接对象
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSQL, myConnection);//创建查询对象
			myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
			objRB.DataSource=myDataSet.Tables[0].DefaultView;//将数据集绑定到RadioButtonList
			objRB.DataTextField=myDataSet.Tables[0].Columns[strText].ToString().Trim();//设置RadioButtonList的显示名称的字段名
			objRB.DataValueField=myDataSet.Tables[0].Columns[strValue].ToString().Trim();//设置RadioButtonList的值的字段名
			objRB.DataBind();//绑定RadioButtonList数据
		}

		#endregion
		
		
		/// <summary>
		/// 获得注册码，参数 注册号
		/// </summary>
		/// <param name="strNum"></param>
		/// <returns>注册码</returns>
		public string getCheckCode(string strNum) 
		{

			// Computes one check digit for a 15-character number with a chained modulus. A running
			// value starts at 10. For each digit from left to right, the value is reduced mod 11
			// and the digit is added. That sum is reduced mod 10, with 0 counted as 10, and then
			// doubled. Each pass reads only Pi[a] and the Ai[b] it has just written, so the
			// reversed index b and the arrays only hold working values.
			string chrMa="";
			// Any length other than 15 after trimming returns "" with no computation. Each
			// character that is read must be a digit, because long.Parse throws FormatException
			// otherwise.
			if (strNum.Trim().Length!=15) return "";
 
			long[] Ai =new long[17];
			long[] Pi =new long[17];
			long[] Qi =new long[17];
			long intResult=0;
			int a=0,b=0;

			// Worked step: with a first digit of 3, Pi[1]=10 gives Qi[1]=10%11+3=13, 13%10=3, so
			// Pi[2]=6. The zero case: with Pi[a]=10 and a digit of 0, the sum 10 reduces to 0, is
			// counted as 10, and Pi[a+1] becomes 20.
			for(a = 1;a <= 15 ;a++)
			{
				b = 16 - a + 1 ;
				// Pi[1] is set again on every pass, but only the first pass reads it.
				Pi[1] = 10;
				Ai[b]=long.Parse(strNum.Substring(a-1,1)); 
				Qi[a] = Pi[a]%11 + Ai[b]  ;  
				intResult=Qi[a]%10;
				if (intResult==0) intResult=10 ;
				Pi[a+1]=intResult* 2;
			}
			int c =0 ;
			// The check digit is the c for which (Pi[16] mod 11 + c) mod 10 equals 1. For example,
			// Pi[16]=14 gives 3, and c=8 makes 11, which mod 10 is 1. Values of c from 0 to 9 hit
			// every residue mod 10, so a match is always found before c reaches 10, and a valid
			// 15-digit input always gets one character.
			for (c= 0 ;c<=10 ;c++ )
			{
				if ((Pi[16]%11 + c) % 10 == 1)
				{
					chrMa=c.ToString() ;
					break ;
				}
			}
			return chrMa;
		}
		
		//获得许可证编号，前两位行政区划，个人存活标志“8”，后7位为顺序简称“1234567”，第1位校验码
		//企业    SP+区县代码+年份后2位+1   最后两位以100000,100001,...
        public string getXKZBH(string qylx, string strSSQX)
        {
            // Maps the subject type, ignoring case, to one digit: QY becomes 1, GT becomes 5 and
            // NM becomes 8. Any other type leaves the digit out, and the number is one character
            // shorter. qylx must not be null, because ToUpper is called on it.
            string sslx = "";
            switch (qylx.ToUpper())
            {
                case "QY": sslx = "1"; break;
                case "GT": sslx = "5"; break;
                case "NM": sslx = "8"; break;
            }
            string year = System.DateTime.Now.Year.ToString();
            // The four-digit year keeps only its last two characters.
            year = year.Substring(2, 2);
            string strChrMa = GetXKZXXM(strSSQX);
            // A six-character district code, two year digits, one type digit and the six-digit
            // sequence give exactly the 15 characters that getCheckCode needs. Any other length,
            // for example when GetXKZXXM returns "" because the district has no counter row, makes
            // the check digit "".
            string strCount = strSSQX + year + sslx + strChrMa;
            string strChrMa1 = getCheckCode(strCount);
            // The result is "SP" followed by the 15-character body and the check digit, 18
            // characters when every part has its expected length.
            string strChrMa2 = "SP" + strCount + strChrMa1;
            return strChrMa2;
        }

        /// <summary>
        /// Checks through DBCommon that the district has a sys_spjg_sxh counter row, and only then
        /// draws and pads a number with UpdateXXM and numberCode. With no row it returns "" and the
        /// counter is left untouched.
        /// </summary>
        private string GetXKZXXM(string strSSQX)
        {
            string knxh = "";
            // The number returned is the counter's value before the increment; UpdateXXM advances
            // and reads it in one statement, so two requests never get the same number.
            string strSql = "select lsh from sys_spjg_sxh where chrssqx='" + SqlLiteral(strSSQX) + "'";
            DataView myDataView = new PersistentMechanism.DatabaseManager.DBCommon().ExecSqlResultData(strSql);
            if (myDataView.Table.Rows.Count > 0)
            {
                knxh = numberCode(UpdateXXM(strSSQX));
            }
            return knxh;
        }
        private string UpdateXXM(string strSSQX)
        {
            // OUTPUT inserted.lsh returns the value after the increment as the scalar, and the
            // minus one restores the earlier value: a counter at 41 becomes 42, and "41" is
            // returned.
            string updatean = "update sys_spjg_sxh set lsh=lsh+1 output inserted.lsh where chrssqx=@chrssqx";
            SqlConnection sqlcon = new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);
            SqlDataAdapter myadap = new SqlDataAdapter(updatean, sqlcon);
            myadap.SelectCommand.Parameters.AddWithValue("@chrssqx", strSSQX ?? "");
            // ExecuteScalar needs an open connection, unlike Fill, so the connection is opened
            // here. The finally block closes it even when the command throws.
            myadap.SelectCommand.Connection.Open();
            // If no row matched, ExecuteScalar would give null, and Convert.ToInt32(null) is 0,
            // which would yield "-1"; GetXKZXXM calls this only after it has seen a counter row.
            try { return (Convert.ToInt32(myadap.SelectCommand.ExecuteScalar()) - 1).ToString(); }
            finally { myadap.SelectCommand.Connection.Close(); }
        }
        /// <summary>
        /// Left-pads with zeros to six characters, so "41" becomes "000041". A value of six or more
        /// characters comes back unchanged. "" stays "", so a missing counter never turns into
        /// "000000".
        /// </summary>
        private string numberCode(string strXXM)
        {
            string XXMCODE = strXXM;
            if (strXXM != "")
            {
                int len = strXXM.Length;
                for (int i = 1; i <= 6 - len; i++)
                {
                    XXMCODE = "0" + XXMCODE;
                }
            }
            return XXMCODE;
        }
		//获得企业类型 根据XML内户名称
		public string GetQYLX_CH(string strUrl,string ZTLX)
		{
			// Looks the type up twice in the first XML table, once by the full PriType and once by
			// its first two characters, and returns "parent[child]". For ZTLX "1100", the rows for
			// "11" and "1100" give "text11[text1100]". ZTLX must have at least two characters for
			// the Substring call. When no row matches the full code, the result is "".
			string strRetrunStr="";
			System.Data.DataSet myDataSet=new DataSet();
			ReadXmlSafe(myDataSet, strUrl);//绑定数据
			DataRow[] myDataRow=myDataSet.Tables[0].Select("PriType = '"+ZTLX +"'");
			DataRow[] myDataRow1=myDataSet.Tables[0].Select("PriType = '"+ZTLX.Substring(0,2) +"'");
			if (myDataRow.Length >0) strRetrunStr=myDataRow1[0]["text"].ToString()+"["+myDataRow[0]["text"].ToString()+"]";
			return strRetrunStr;
		}

		/// <summary>
		/// 分类管理的情况下获得二级分类菜单
		/// </summary>
		/// <param name="objDDL"></param>
		/// <param name="strUrl"></param>
		/// <param name="ZTLX"></param>
		public void GetQYLXDDL(ref  DropDownList objDDL, string strUrl,string ZTLX)
		{
			// Fills the list from rows whose ID starts with ZTLX and is longer than one character.
			// ZTLX "1" picks "11" and "12" but not "1" itself. Text comes from "text" and the
			// value from "PriType".
			System.Data.DataSet myDataSet=new DataSet();
			ReadXmlSafe(myDataSet, strUrl);//绑定数据
			// The items are cleared first, so calling this again for another prefix replaces the
			// list instead of adding to it.
			objDDL.Items.Clear();
			DataRow[] myDataRow=myDataSet.Tables[0].Select("ID like '"+ZTLX +"%' and len(ID)>1");
			for (int i=0;i<myDataRow.Length ;i++)
			{
				objDDL.Items.Add(new ListItem(myDataRow[i]["text"].ToString(),myDataRow[i]["PriType"].ToString()));
			}
			// The blank item is inserted after the list is filled, so it always sits at index 0
			// and is shown first.
			objDDL.Items.Insert(0,new ListItem("",""));
		}

		/// <summary>
		/// 不分类的情况下获得全部的二级分类菜单
		/// </summary>
		/// <param name="objDDL"></param>
		/// <param name="strUrl"></param>
		public void GetQYLXDDL(ref  DropDownList objDDL, string strUrl)
		{
			// Same as the overload above without a prefix: every entry whose ID is longer than one
			// character goes into the list.
			System.Data.DataSet myDataSet=new DataSet();
			ReadXmlSafe(myDataSet, strUrl);
			objDDL.Items.Clear();
			DataRow[] myDataRow=myDataSet.Tables[0].Select("len(ID)>1");
			for (int i=0;i<myDataRow.Length ;i++)
			{
				objDDL.Items.Add(new ListItem(myDataRow[i]["text"].ToString(),myDataRow[i]["PriType"].ToString()));
			}
			objDDL.Items.Insert(0,new ListItem("",""));
		}
		/// <summary>
		/// 检查用户是否有某菜单的管理权限
		/// </summary>
		/// <param name="strUserName"></param>
		/// <param name="MKID"></param>
		public bool CheckUserGrant(string strUserName, string MKID)
		{
			// Returns true when at least one UD_Grant_DETAIL row pairs the menu code MKID with the
			// user. Both values are quote-escaped into the text run by DBCommon. CheckGrant
			// answers the opposite question, returning true when no row exists.
			string strSql="SELECT * FROM UD_Grant_DETAIL where U_HLBH='"
				+ SqlLiteral(MKID) +"'and U_UserID='"
				+ SqlLiteral(strUserName) + "'";
			DataView myDataView=new PersistentMechanism.DatabaseManager.DBCommon().ExecSqlResultData(strSql);
			if (myDataView.Table.Rows.Count >0) 
				return true;
			else
				return false;
		}




		/// <summary>
		/// 返回公司企业管理局的SQL语句
		/// </summary>
		/// <returns></returns>
		 public string  GetGssSql() 
		{
			// Returns SQL text only, meant for the bind helpers with "bmid" as the value column
			// and "bmmc" as the text column. It selects level-1 units with six-character codes and
			// leaves out code 500000, which GetGssSqlInculudSj includes.
			string strSql="select bmmc=rtrim(chrqc),bmid=rtrim(chrgsjgbm) from zzjg where chrdwcs='1' and chrgsjgbm<>'500000' and len(chrgsjgbm)=6";
			return strSql;
		}
		#region 读取凭证名称
		/// <summary>
		/// 获得凭证名称
		/// </summary>
		/// <param name="nType"></param>
		/// <returns></returns>
		public string ReturnMcbh(string nType)
		{
			string nReturn="";
			DataSet myDataSet=new DataSet();
			SqlConnection myConnection=new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);
			// Runs the stored procedure prcGetPzqh with nType as a parameter.
			SqlDataAdapter Da=new  SqlDataAdapter("execute prcGetPzqh @nType",myConnection);
			Da.SelectCommand.Parameters.AddWithValue("@nType", nType ?? "");
			Da.Fill(myDataSet, "temp");
			// There is no row-count check here, so a result with no rows makes Rows[0] throw.
			// get_lsh does check and returns "".
			nReturn=myDataSet.Tables[0].Rows[0][0].ToString().Trim();
			return nReturn;
		}
		#endregion
		#region 用户名称绑定
		public string GetgzryName(string username,string chrssqx)
		{
			// Looks the user up on the district connection from cDatabaseConn and returns the
			// trimmed chrname, or "" when the user is not found.
			SqlConnection myConnection=new cDatabaseConn().GetQXHMDataBaseConn(chrssqx);  
			string strSql="select * from gzry where chryhm=@chryhm";
			SqlDataAdapter Da=new  SqlDataAdapter(strSql,myConnection);
			Da.SelectCommand.Parameters.AddWithValue("@chryhm", username ?? "");
			DataSet myDataSet=new DataSet();
			Da.Fill(myDataSet, "temp");
			string strName="";
			if (myDataSet.Tables[0].Rows.Count>0) strName=myDataSet.Tables[0].Rows[0]["chrname"].ToString().Trim();
			return strName;
		}
		#endregion


		
		/// <summary>
		/// 返回公司企业管理局的SQL语句
		/// </summary>
		/// <returns></returns>
		 public string  GetGssSqlInculudSj() 
		{
			// Same columns as GetGssSql, but code 500000 is included.
			string strSql="select bmmc=rtrim(chrqc),bmid=rtrim(chrgsjgbm) from zzjg where chrdwcs='1' and len(chrgsjgbm)=6";
			return strSql;
		}
		 public string  GetGssSqlInculudSj(string HMZL) 
		{
			string strSql="";
			// Only the exact, case-sensitive value "YCHM" produces a query; any other HMZL returns
			// "". This query names its columns BMID and BMMC.
			if (HMZL=="YCHM")
				strSql="select BMID,BMMC from sys_bm where BMID='500000'";
			
			return strSql;
		}






		/// <summary>
		/// 检查用户是否尚无某菜单的权限，无记录时返回true
		/// </summary>
		/// <param name="U_HLBH">菜单编号</param>
		/// <param name="Txt_Usersname">用户名</param>
		/// <param name="myConnection"> 数据连接对象</param>
		public bool CheckGrant(string U_HLBH,string Txt_Usersname,System.Data.SqlClient.SqlConnection myConnection)
		{
			// The result is inverted: true means no grant row exists for the pair. The caller's
			// connection is used; Fill leaves it open if it was already open and closes it only if
			// Fill opened it.
			string strSql="SELECT * FROM UD_Grant_DETAIL where U_HLBH=@U_HLBH and U_UserID=@U_UserID";
			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myConnection);//创建查询对象
			myCommand.SelectCommand.Parameters.AddWithValue("@U_HLBH", U_HLBH ?? "");
			myCommand.SelectCommand.Parameters.AddWithValue("@U_UserID", Txt_Usersname ?? "");
			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet, "DXAL");//执行数据查询，并填充数据集对象
			if (myDataSet.Tables[0].Rows.Count==0) return true;
			else
				return false;
		}
		public bool CheckGrant(string U_HLBH,string Txt_Usersname)
		{
			string strSql="SELECT * FROM UD_Grant_DETAIL where U_HLBH=@U_HLBH and U_UserID=@U_UserID";
			// Same check as the overload above, on a new connection from the "connstr" setting.
			System.Data.SqlClient.SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myConnection);//创建查询对象
			myCommand.SelectCommand.Parameters.AddWithValue("@U_HLBH", U_HLBH ?? "");
			myCommand.SelectCommand.Parameters.AddWithValue("@U_UserID", Txt_Usersname ?? "");

			
			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet, "DXAL");//执行数据查询，并填充数据集对象
			if (myDataSet.Tables[0].Rows.Count==0) return true;
			else
				return false;
		}


		/// <summary>
		/// 检查企业名称是否已有人预先核准，默认库为当前区县的数据库
		/// </summary>
		/// <param name="strQYMC"> 名称</param>
		/// <returns>ture</returns>
		public bool CheckQymcRepeat(string strQYMC)
		{
			// Returns true when the trimmed name appears in a row where hztzs is NULL and u_ztbm
			// is 09, 10 or 11, or where hztzs is '00' and u_ztbm is 10. strQYMC must not be null,
			// because Trim is called before the parameter is added.
			string strSql="SELECT qymc FROM SH_QYBASE_MCQQB WHERE (((hztzs IS NULL) "
				+ "AND (u_ztbm = '09' or u_ztbm = '10')) "
				+ "or ((hztzs IS NULL) "
				+ "AND (u_ztbm = '11')) "
				+ "or ((hztzs = '00') "
				+ "AND (u_ztbm = '10'))) "
				+ "AND qymc=@qymc";
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myConnection);//创建查询对象
			myCommand.SelectCommand.Parameters.AddWithValue("@qymc", strQYMC.Trim());

			
			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet, "DXAL");//执行数据查询，并填充数据集对象
			if (myDataSet.Tables[0].Rows.Count==0) return false;
			else
				return true;
		}


		/// <summary>
		/// 获得名称名用
		/// </summary>
		/// <param name="strID"></param>
		/// <param name="strXMLUrl"></param>
		/// <returns></returns>
		public string[] getMKName(string strID,string strXMLUrl)
		{
			// Returns a two-element array: "parent>>child" and the child row's MKID. The parent is
			// the row whose ID is the first character of strID, so for "23" the rows "2" and "23"
			// give "text2>>text23". Both rows must exist, because element [0] of each selection is
			// read without a check.
			string[] returnMCArray=new string[2];
			DataSet myDataSet=new DataSet();
			ReadXmlSafe(myDataSet, strXMLUrl);//绑定数据
			DataRow[] myDataRow=myDataSet.Tables[0].Select("ID = '"+strID.Trim() +"'");
			DataRow[] myDataRow1=myDataSet.Tables[0].Select("ID = '"+strID.Trim().Substring(0,1) +"'");
			returnMCArray[0]=myDataRow1[0]["text"].ToString()+">>"+myDataRow[0]["text"].ToString();
			returnMCArray[1] =myDataRow[0]["MKID"].ToString();
			return returnMCArray;
		}


		/// <summary>
		/// 获得核准职能人员ID
		/// </summary>
		/// <param name="strSHID"></param>
		public string getSQRID(string strSHID)
		{
			// Returns the sqrid of the first row for the given shid, or "" when there is none.
			string returnStr="";
			string strSql="select sqrid from ud_qybase_ybhshsqr where shid=@shid";
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myConnection);//创建查询对象
			myCommand.SelectCommand.Parameters.AddWithValue("@shid", strSHID ?? "");


			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet, "DXAL");//执行数据查询，并填充数据集对象
			if (myDataSet.Tables[0].Rows.Count!=0) returnStr=myDataSet.Tables[0].Rows[0]["sqrid"].ToString();
			return returnStr;
		}


		/// <summary>
		/// 获得流水号
		/// </summary>
		/// <param name="lshLX"></param>
		/// <returns></returns>
		public string get_lsh(string lshLX)
		{
			// Runs prcGetAllLsh for the sequence type and returns the trimmed first column of its
			// first row, or "" when it returns no rows.
			string returnStr="";
			string strSql="execute  prcGetAllLsh @lshLX";
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myConnection);//创建查询对象
			myCommand.SelectCommand.Parameters.AddWithValue("@lshLX", lshLX ?? "");
			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet, "DXAL");//执行数据查询，并填充数据集对象
			if (myDataSet.Tables[0].Rows.Count>0) 
				returnStr=myDataSet.Tables[0].Rows[0][0].ToString().Trim();
			else
				returnStr="";
			return returnStr;

		}


		#region 2005-01-16  请勿修改

		/// <summary>
		/// 获得用户所属部门的简称
		/// </summary>
		/// <param name="myConnection">连接数据库</param>
		/// <returns>部门简称</returns>
		public string Fget_BMJC(string str_UserName,System.Data.SqlClient.SqlConnection myConnection)
		{
			// Uses the unit level from Fget_zzjgbm (element 2) to pick a query. Level "3" reads
			// the bmjc of the user's own unit. Any other level, including "-1" for an unknown
			// user, reads the first level-1 unit with a six-character code, which does not depend
			// on the user. Both queries run on the caller's connection.
			string strTempEntrust="";
			string[] zzjgbm=Fget_zzjgbm(str_UserName,myConnection);
			string strSql="";
			if (zzjgbm[2]!="3")
				strSql="select bmjc from zzjg where chrdwcs='1' and len(chrgsjgbm)=6";
			else
				strSql="select bmjc from zzjg where chrdwcs='3' and chrzzjgbm in (select chrzzjgbm from gzry where chryhm=@chryhm)";

			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myConnection);//创建查询对象
			// The parameter is added in both cases, although only the level-3 query text refers to
			// @chryhm.
			myCommand.SelectCommand.Parameters.AddWithValue("@chryhm", str_UserName ?? "");
			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet, "DXAL");//执行数据查询，并填充数据集对象
			if (myDataSet.Tables[0].Rows.Count!=0)
				strTempEntrust=myDataSet.Tables[0].Rows[0][0].ToString().Trim();

			return strTempEntrust;
		}

		/// <summary>
		/// 获得用户所属组织机构编码、工商机构编码与单位层次
		/// </summary>
		/// <param name="myConnection">连接数据库</param>
		/// <returns>未找到时各项为"-1"</returns>
		public string[] Fget_zzjgbm(string str_UserName,System.Data.SqlClient.SqlConnection myConnection)
		{
			// Returns unit code, bureau code and level, trimmed and taken from the first row
			// found. When the user has no unit, all three are "-1", so checking any one element
			// shows whether the user was found.
			string[] zzjgxx={"","",""};
			string strSql="select chrzzjgbm,chrgsjgbm,chrdwcs from zzjg where chrzzjgbm in(select chrzzjgbm from gzry where chryhm=@chryhm)";
			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myConnection);//创建查询对象
			myCommand.SelectCommand.Parameters.AddWithValue("@chryhm", str_UserName ?? "");
			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet, "DXAL");//执行数据查询，并填充数据集对象
			if (myDataSet.Tables[0].Rows.Count!=0)
			{
				zzjgxx[0]=myDataSet.Tables[0].Rows[0]["chrzzjgbm"].ToString().Trim();
				zzjgxx[1]=myDataSet.Tables[0].Rows[0]["chrgsjgbm"].ToString().Trim();
				zzjgxx[2]=myDataSet.Tables[0].Rows[0]["chrdwcs"].ToString().Trim();
			}
			else
			{
				zzjgxx[0]="-1";
				zzjgxx[1]="-1";
				zzjgxx[2]="-1";
			}

			return zzjgxx;
		}

		/// <summary>
		/// 获得用户所属组织机构编码与工商机构编码
		/// </summary>
		/// <returns>未找到时各项为"-1"</returns>
		public string[] Fget_zzjgbm(string str_UserName)
		{
			// Two-element form of the method above, on its own "connstr" connection, without the
			// level.
			string[] zzjgxx={"",""};
			string strSql="select chrzzjgbm,chrgsjgbm from zzjg where chrzzjgbm in(select chrzzjgbm from gzry where chryhm=@chryhm)";
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myConnection);//创建查询对象
			myCommand.SelectCommand.Parameters.AddWithValue("@chryhm", str_UserName ?? "");
			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet, "DXAL");//执行数据查询，并填充数据集对象
			if (myDataSet.Tables[0].Rows.Count!=0)
			{
				zzjgxx[0]=myDataSet.Tables[0].Rows[0]["chrzzjgbm"].ToString().Trim();
				zzjgxx[1]=myDataSet.Tables[0].Rows[0]["chrgsjgbm"].ToString().Trim();
			}
			else
			{
				zzjgxx[0]="-1";
				zzjgxx[1]="-1";
			}

			return zzjgxx;
		}

 

		/// <summary>
		/// 根据用户名获得所属区县
		/// </summary>
		/// <param name="yhm">用户名</param>
		/// <returns>所属区县</returns>
		public string GetSsqxByUsername(string yhm)
		{

			// Returns the user's unit district code untrimmed, unlike the other lookups here, or
			// "" when the user has no unit.
			string sSsqx="";
			string strSql="select chrssqx from zzjg where chrzzjgbm in(select chrzzjgbm from gzry where chryhm=@chryhm)";
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myConnection);//创建查询对象
			myCommand.SelectCommand.Parameters.AddWithValue("@chryhm", yhm ?? "");
			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet, "DXAL");//执行数据查询，并填充数据集对象
			if (myDataSet.Tables[0].Rows.Count!=0)
				sSsqx=myDataSet.Tables[0].Rows[0]["chrssqx"].ToString();
			return sSsqx;
		}

		/// <summary>
		/// 获得当前市场管理单位编码对应的机构性质
		/// </summary>
		/// <param name="str_Jgbm"></param>
		/// <returns></returns>
		public string Fget_dwbm(string str_Jgbm)
		{
			// Returns the level (chrdwcs) of the unit with the given code, or "" when there is
			// none. The chrzzjgbm column is selected but not read.
			string jgbm="";
			string strSql="select chrzzjgbm,chrdwcs from zzjg where chrzzjgbm=@chrzzjgbm";
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myConnection);//创建查询对象
			myCommand.SelectCommand.Parameters.AddWithValue("@chrzzjgbm", str_Jgbm ?? "");
			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet, "DXAL");//执行数据查询，并填充数据集对象
			if (myDataSet.Tables[0].Rows.Count!=0)
				jgbm=myDataSet.Tables[0].Rows[0]["chrdwcs"].ToString();
			return jgbm;
		}
		#endregion


		/// <summary>
		/// 汉子转换拼音
		/// </summary>
		/// <param name="strZH">汉子</param>
		/// <returns>返回拼音的ArrayList</returns>
		public ArrayList Fhz_pinyin(string strZH)
		{
			// Returns two lists for each character, in order: at index 2i the PY readings and at
			// 2i+1 the PYH codes of character i, one element per sys_pymb row. A character with
			// several readings therefore has several entries, and an unknown one has empty lists,
			// so "AB" gives four lists. Empty input gives a single pair each holding "", so
			// callers can still read [0] and [1].
			ArrayList objOut=new ArrayList();
			string strSql="";
			if (strZH!="")
			{
				// One connection object serves every character; each Fill opens and closes it
				// around its own query.
				SqlConnection con=new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);
				char[] charTemp=strZH.ToCharArray();
				for (int i = 0; i <charTemp.Length;i++)
				{
					strSql="select PY,PYH from sys_pymb where HZ=@HZ";
					SqlDataAdapter myCommand = new SqlDataAdapter(strSql, con);//创建查询对象
					myCommand.SelectCommand.Parameters.AddWithValue("@HZ", charTemp[i].ToString().Trim());
					DataSet myDataSet=new DataSet();
					myCommand.Fill(myDataSet, "DXAL");//执行数据查询，并填充数据集对象
					ArrayList tmpPY=new ArrayList();
					ArrayList tmpPYH=new ArrayList();
					for (int j = 0;j < myDataSet.Tables[0].Rows.Count;j++)
					{
						tmpPY.Add(myDataSet.Tables[0].Rows[j]["PY"].ToString().Trim());
						tmpPYH.Add(myDataSet.Tables[0].Rows[j]["PYH"].ToString().Trim());
					}
					objOut.Add(tmpPY);
					objOut.Add(tmpPYH);
				}
			}
			else
			{
				ArrayList tmpPY=new ArrayList();
				ArrayList tmpPYH=new ArrayList();
				tmpPY.Add("");
				tmpPYH.Add("");
				objOut.Add(tmpPY);
				objOut.Add(tmpPYH);
			}
			return objOut;
		}

		/// <summary>
		/// 拼音连接
		/// </summary>
		/// <param name="objArr">拼音数组</param>
		/// <param name="objStrPy">拼音的String</param>
		/// <param name="objStrPyMb">拼音码的String</param>
		/// <param name="intCur"></param>
		/// <param name="intColNum"></param>
		/// <param name="intCount"></param>
		private void GetBH(ArrayList objArr,ref ArrayList objStrPy,ref ArrayList objStrPyMb,int intCur,int intColNum,int intCount)
		{
			// Builds every reading combination recursively. objStrPy and objStrPyMb hold the
			// combinations for the first intCount characters. Each call appends every reading of
			// the next character, taken from the lists at intCur and intCur+1, to each of them.
			// intColNum is the character count, and the recursion stops once intCount reaches it.
			// Example: readings ["a","b"] then ["c"] start as [a,b]; the call with intCur 2 and
			// intCount 1 gives [ac,bc], and the next call sees 2<3 and returns.
			if (intColNum<(intCount+1))
				return;
			ArrayList tmpPY=new ArrayList();
			ArrayList tmpPYH=new ArrayList();
			tmpPY=(ArrayList)objArr[intCur];
			tmpPYH=(ArrayList)objArr[intCur+1];
			ArrayList tmpPyReturn=new ArrayList();
			ArrayList tmpPyMBReturn=new ArrayList();
			// The outer loop runs over the earlier combinations and the inner loop over the
			// current readings, so results stay grouped by prefix. The PY and PYH lists grow in
			// step and keep matching indexes. A character with no readings empties both lists, and
			// with them every later combination.
			for (int i=0;i<objStrPy.Count;i++) //前面的
			{
				for (int j=0;j<tmpPY.Count;j++) //当前的
				{
					tmpPyReturn.Add(objStrPy[i].ToString()+tmpPY[j].ToString());
					tmpPyMBReturn.Add(objStrPyMb[i].ToString()+tmpPYH[j].ToString());
				}
			}
			// New lists are assigned through the ref parameters, so the caller sees the extended
			// combinations and its original lists are left unchanged.
			objStrPy=tmpPyReturn;
			objStrPyMb=tmpPyMBReturn;
			GetBH(objArr,ref objStrPy,ref objStrPyMb,intCur+2,intColNum,intCount+1);
		}



		/// <summary>
		/// 获得字号的拼音与字号码
		/// </summary>
		/// <param name="strZH"></param>
		/// <returns></returns>
		public string[] GetZHPYorZHMB(string strZH)
		{
			string[] returnStr={"",""};
			string  strPy="";
			string strMB="";
			System.Collections.ArrayList tmpAList=new ArrayList();
			// Seeds the combinations with the first character's readings, then calls GetBH from
			// list index 2 with one character already done and tmpAList.Count/2 characters in all.
			// For empty input, Fhz_pinyin's single "" pair makes both results "".
			tmpAList=Fhz_pinyin(strZH);
			ArrayList strPyArr=new ArrayList();
			ArrayList strMBArr=new ArrayList();
			ArrayList ObjStrPy=new ArrayList();
			ArrayList ObjStrPyMb=new ArrayList();
			strPyArr=(ArrayList)tmpAList[0];
			strMBArr=(ArrayList)tmpAList[1];
			for (int i=0;i<strPyArr.Count;i++)
			{
				ObjStrPy.Add(strPyArr[i].ToString());
				ObjStrPyMb.Add(strMBArr[i].ToString());
			}
			//如果字号汉字为多个 则通过这个函数 为所以字号汉字做串接
			GetBH(tmpAList,ref ObjStrPy,ref ObjStrPyMb,2,(tmpAList.Count/2),1);
			// Joins the combinations with "/". If the first character reads "a" or "b" and the
			// second reads "c", the pinyin is "ac/bc", and the codes are joined in the same order.
			for (int i=0; i<ObjStrPy.Count ;i++)
			{

				if (strPy=="")
				{
					strPy=ObjStrPy[i].ToString();
					strMB=ObjStrPyMb[i].ToString();
				}
				else
				{
					strPy=strPy+"/"+ObjStrPy[i].ToString();
					strMB=strMB+"/"+ObjStrPyMb[i].ToString();
				}
			}
			returnStr[0]=strPy;
			returnStr[1]=strMB;
			return returnStr;
		}


		/// <summary>
		/// 获得名称中的字号
		/// </summary>
		/// <param name="CompanyName"></param>
		/// <returns></returns>
		public string Fget_mczh(string CompanyName)
		{
			// Looks for the markers "重庆", "市", "区" and "县" in that order. For each one found, it
			// keeps the two characters after the marker's first occurrence, so a later marker
			// overrides an earlier one. Trace for "重庆市AB区CD公司": "重庆" at 0 gives "市A", "市" at 2
			// gives "AB", "区" at 5 gives "CD", and there is no "县", so the result is "CD". A
			// marker fewer than two characters from the end makes Substring throw. A name with no
			// marker gives "".
			int i=0;
			string strZH="";
			if (CompanyName.Length>0)
			{
				i=CompanyName.IndexOf("重庆");
				if (i>=0) strZH =CompanyName.Substring(i+2,2);
				i=CompanyName.IndexOf("市");
				if (i>=0) strZH =CompanyName.Substring(i+1,2);
				i=CompanyName.IndexOf("区");
				if (i>=0) strZH =CompanyName.Substring(i+1,2);
				i=CompanyName.IndexOf("县");
				if (i>=0) strZH =CompanyName.Substring(i+1,2);
				if (strZH.Length>2) strZH=strZH.Substring(1,2);
			}
			return strZH;
		}


		/// <summary>
		/// 获得凭证编号
		/// </summary>
		/// <returns></returns>
		public string  Fget_pzqh()
		{
			return "";
		}

		/// <summary>
		/// 验证名称
		/// </summary>
		/// <param name="strQYMC">企业名称</param>
		/// <param name="strZH">字号</param>
		/// <param name="strHYDM">行业代码</param>
		/// <returns></returns>
		public string FCom_checkname(string strQYMC, string strZH, string strHYDM)
		{
			string  strSql="execute prcQyhmCheck_NameZhPy '"+strQYMC+"','"+strZH+"','"+strHYDM+"'";
			return "";
		}

		public string FCom_checkreg()
		{
			return "";
		}
		public string FCom_qxoperation()
		{
			
			return "";
		}

		public string FCom_qx()
		{
			
			return "";
		}
		#region //红色通道

		/// <summary>
		/// 绑定HtmlSelect数据操作，有问题时抛出异常
		/// </summary>
		/// <param name="objDDL">要绑定数据的HtmlSelect对象</param>
		/// <param name="strSQL">要执行的sql字符串</param>
		/// <param name="strValue">HtmlSelect的值的字段名</param>
		/// <param name="strText">HtmlSelect的显示名称的字段名</param>
		public void BindHtmlSelect(ref HtmlSelect objDDL, string strSQL, string strValue, string strText)
		{

			// Binds the rows like BindDropDownList, but the blank first item carries the value
			// "00" instead of "".
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSQL, myConnection);//创建查询对象
			myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
			objDDL.DataSource=myDataSet.Tables[0].DefaultView;//将数据集绑定到HtmlSelect
			objDDL.DataTextField=myDataSet.Tables[0].Columns[strText].ToString().Trim();//设置HtmlSelect的显示名称的字段名
			objDDL.DataValueField=myDataSet.Tables[0].Columns[strValue].ToString().Trim();//设置HtmlSelect的值的字段名
			objDDL.DataBind();//绑定HtmlSelect数据

			
			// The default item is inserted after DataBind, because DataBind replaces the existing
			// items with the bound rows.
			objDDL.Items.Insert(0,new ListItem("","00"));//增加默认值

		}
		#endregion
		#region 绑定DropDownList数据

		/// <summary>
		/// 绑定RadioButtonList
		/// </summary>
		/// <param name="objRBTList">RadioButtonList对象</param>
		/// <param name="strSQL"></param>
		/// <param name="strValue">选中项的字段名</param>
		/// <param name="strText">选中项显示的字段名</param>
		public void RadioButtonList(ref RadioButtonList objRBTList,string strSQL,string strValue, string strText)
		{
			// Same binding as the first BindRadioButtonList overload, with no blank item.
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSQL, myConnection);//创建查询对象
			myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
			objRBTList.DataSource=myDataSet.Tables[0].DefaultView;//将数据集绑定到RadioButtonList
			objRBTList.DataTextField=myDataSet.Tables[0].Columns[strText].ToString().Trim();//设置RadioButtonList的显示名称的字段名
			objRBTList.DataValueField=myDataSet.Tables[0].Columns[strValue].ToString().Trim();//设置RadioButtonList的值的字段名
			objRBTList.DataBind();//绑定RadioButtonList数据
		}
 
		/// <summary>
		/// 绑定DropDownList数据操作，有问题时抛出异常
		/// </summary>
		/// <param name="objDDL">要绑定数据的DropDownList对象</param>
		/// <param name="strSQL">要执行的sql字符串</param>
		/// <param name="strValue">DropDownList的值的字段名</param>
		/// <param name="strText">DropDownList的显示名称的字段名</param>
		public void BindDropDownList(ref DropDownList objDDL, string strSQL, string strValue, string strText)
		{

			// DataBind replaces the items with the query rows, so the blank item is added
			// afterwards and ends up first.
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSQL, myConnection);//创建查询对象
			myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
			objDDL.DataSource=myDataSet.Tables[0].DefaultView;//将数据集绑定到DropDownList
			objDDL.DataTextField=myDataSet.Tables[0].Columns[strText].ToString().Trim();//设置DropDownList的显示名称的字段名
			objDDL.DataValueField=myDataSet.Tables[0].Columns[strValue].ToString().Trim();//设置DropDownList的值的字段名
			objDDL.DataBind();//绑定DropDownList数据
			objDDL.Items.Insert(0,new ListItem("",""));//增加默认值
			
		}
		/// <summary>
		/// 绑定DropDownList数据操作，有问题时抛出异常
		/// </summary>
		/// <param name="objDDL">要绑定数据的DropDownList对象</param>
		/// <param name="strSQL">要执行的sql字符串</param>
		/// <param name="strValue">DropDownList的值的字段名</param>
		/// <param name="strText">DropDownList的显示名称的字段名</param>
		public void BindDropDownList(ref DropDownList objDDL, string strSQL, string strValue, string strText,SqlConnection myConn)
		{

			
			// Uses the caller's connection as given; Fill opens it if it is closed and closes it
			// again afterwards.
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSQL, myConn);//创建查询对象
			myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
			objDDL.DataSource=myDataSet.Tables[0].DefaultView;//将数据集绑定到DropDownList
			objDDL.DataTextField=myDataSet.Tables[0].Columns[strText].ToString().Trim();//设置DropDownList的显示名称的字段名
			objDDL.DataValueField=myDataSet.Tables[0].Columns[strValue].ToString().Trim();//设置DropDownList的值的字段名
			objDDL.DataBind();//绑定DropDownList数据
			objDDL.Items.Insert(0,new ListItem("",""));//增加默认值
			
		}

		/// <summary>
		/// 绑定DropDownList数据操作，有问题时抛出异常 并选中指定值
		/// </summary>
		/// <param name="objDDL">要绑定数据的DropDownList对象</param>
		/// <param name="strSQL">要执行的sql字符串</param>
		/// <param name="strValue">DropDownList的值的字段名</param>
		/// <param name="strText">DropDownList的显示名称的字段名</param>
		/// <param name="strBindValue">要选中的值</param>
		public void BindDropDownList(ref DropDownList objDDL, string strSQL, string strValue, string strText,string strBindValue)
		{

			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSQL, myConnection);//创建查询对象
			myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
			objDDL.DataSource=myDataSet.Tables[0].DefaultView;//将数据集绑定到DropDownList
			objDDL.DataTextField=myDataSet.Tables[0].Columns[strText].ToString().Trim();//设置DropDownList的显示名称的字段名
			objDDL.DataValueField=myDataSet.Tables[0].Columns[strValue].ToString().Trim();//设置DropDownList的值的字段名
			objDDL.DataBind();//绑定DropDownList数据
			objDDL.Items.Insert(0,new ListItem("",""));//增加默认值
			// After binding, selects strBindValue. When no item matches, nothing is selected
			// explicitly and the blank first item is shown.
			SelectDropDownList(ref objDDL,strBindValue);
			
		}

		#endregion

		#region 下拉框选定项
		/// <summary>
		/// 选定选DropDownList中的某一项
		/// </summary>
		/// <param name="objDDL"></param>
		public void SelectDropDownList(ref DropDownList objDDL, string strValue)
		{
			// Compares trimmed values and selects only the first match. The current selection is
			// cleared first, because a DropDownList throws when rendered with more than one item
			// selected. When nothing matches, the selection is unchanged. strValue must not be
			// null.
			for (int i=0;i<objDDL.Items.Count;i++)
			{
				if (objDDL.Items[i].Value.Trim()==strValue.Trim())
				{
					objDDL.SelectedItem.Selected=false;//取消当前选择
					objDDL.Items[i].Selected=true;
					break;
				}
			}
		}

		/// <summary>
		/// 选择RadioButtonList中指定项
		/// </summary>
		/// <param name="objRbl"></param>
		/// <param name="strValue"></param>
		public void SelectRadioButtonList(ref RadioButtonList objRbl,string strValue)
		{
			// Sets Selected on every item whose trimmed value matches, and leaves any item that
			// was already selected as it is.
			for (int i=0;i<objRbl.Items.Count;i++)
			{
				if (objRbl.Items[i].Value.Trim()==strValue.Trim())
				{
					objRbl.Items[i].Selected=true;
				}
			}
		}

		/// <summary>
		/// 获得行业名称
		/// </summary>
		/// <param name="hydm"></param>
		/// <returns></returns>
		public DataView getHymc(string hydm)
		{
			// Returns the DataView from the DBCommon singleton with the u_hymc column for the
			// quote-escaped code; GetCharByHydm returns the same name as a string.
			string strSQL="select u_hymc from ud_hydm where u_hydm='"+SqlLiteral(hydm)+"'";
			return DBCommon.GetInstance().ExecSqlResultData(strSQL);
		}
       
		#endregion
		/// <summary>
		/// 根据所属区县编号获得区县中文名称
		/// </summary>
		/// <param name="SSQX">区县编号</param>
		/// <returns>区县中文名称</returns>
		public string GetSsqxCharBySsqx(string SSQX) {
			// SSQX both chooses the district connection and serves as bmid. Rows[0] is read
			// without a count check, so an unknown code throws instead of returning "".
			string SqlStr="select bmmc from sys_bm where bmid=@bmid";
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlConnection myconn=new cDatabaseConn().GetQXHMDataBaseConn(SSQX);
			SqlDataAdapter myCommand = new SqlDataAdapter(SqlStr, myconn);
			myCommand.SelectCommand.Parameters.AddWithValue("@bmid", SSQX ?? "");
			myCommand.Fill(myDataSet, "temp");
			string myssqxcha=myDataSet.Tables["temp"].Rows[0]["bmmc"].ToString().Trim();
			return myssqxcha;
		}
		/// <summary>
		/// 根据工商机构编码获得机构全称
		/// </summary>
		/// <param name="SSQX">区县编号</param>
		/// <param name="ZZJG">工商机构编码</param>
		/// <returns>机构全称</returns>
		public string GetXKZDJJGByZjjg(string SSQX,string ZZJG) {
			// Same pattern as GetSsqxCharBySsqx: the full name of the bureau code on the district
			// connection, with no count check before Rows[0].
			string SqlStr="select chrqc from zzjg where chrgsjgbm=@chrgsjgbm";
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlConnection myconn=new cDatabaseConn().GetQXHMDataBaseConn(SSQX);
			SqlDataAdapter myCommand = new SqlDataAdapter(SqlStr, myconn);
			myCommand.SelectCommand.Parameters.AddWithValue("@chrgsjgbm", ZZJG ?? "");
			myCommand.Fill(myDataSet, "temp");
			string myssqxcha=myDataSet.Tables["temp"].Rows[0]["chrqc"].ToString().Trim();
			return myssqxcha;
		}
        
        /// <summary>
		/// 根据行业代码获得行业中文
		/// </summary>
		/// <param name="Hydmvalue">行业代码</param>
		/// <returns>行业中文名称</returns>
		public string GetCharByHydm(string Hydmvalue) {
			// Returns the trimmed u_hymc for the code, or "" when there is no row.
			string SqlStr="select * from ud_hydm  where u_hydm=@u_hydm";
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlConnection myconn=new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);
			SqlDataAdapter myCommand = new SqlDataAdapter(SqlStr, myconn);
			myCommand.SelectCommand.Parameters.AddWithValue("@u_hydm", Hydmvalue ?? "");
			myCommand.Fill(myDataSet, "temp");
			string myssqxcha="";
			if (myDataSet.Tables["temp"].Rows.Count>0)
			   myssqxcha=myDataSet.Tables["temp"].Rows[0]["u_hymc"].ToString().Trim();
			return myssqxcha;
		}
		/// <summary>
		/// 判断某户号是否已经存储正在办理中
		/// </summary>
		/// <param name="hmqqlsh">户名请求流水号</param>
		/// <returns></returns>
		public string  IsinProcess(string hmqqlsh) {
			// Returns the trimmed hmbz of the first ud_hmrz row for the request number, or "0000"
			// when there is no record.
			string SqlStr="select * from ud_hmrz where hmqqlsh=@hmqqlsh";
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlConnection myconn=new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);
			SqlDataAdapter myCommand = new SqlDataAdapter(SqlStr, myconn);
			myCommand.SelectCommand.Parameters.AddWithValue("@hmqqlsh", hmqqlsh ?? "");
			myCommand.Fill(myDataSet, "temp");
			if (myDataSet.Tables["temp"].Rows.Count>0)
			{
				string hmbz=myDataSet.Tables["temp"].Rows[0]["hmbz"].ToString().Trim();
				return hmbz;
			}
			else
				return "0000";
		}
		#region 返回档案号
		/// <summary>
		/// 根据区县编码得到档案号,格式为区县编码+随机数
		/// </summary>
		/// <param name="nSsqx">区县编码</param>
		/// <returns></returns>
		public string ReturnARodNumber(string nSsqx)
		{
			string nReceivedNumber=string.Empty;
			// Each generator gets its own random seed. The result is the district code, then a
			// non-negative int, then a number below 1000000, so its length varies.
			System.Random nRand=new System.Random(System.Guid.NewGuid().GetHashCode());
			System.Random nRand1=new System.Random(System.Guid.NewGuid().GetHashCode());
			// Joins the parts with no separator or padding; district "X" with draws 12345 and 678
			// yields "X12345678". nSsqx must not be null, because Trim is called on it.
			nReceivedNumber=nSsqx.Trim()+nRand.Next() +nRand1.Next(1000000); 
			return nReceivedNumber;
		}
        #endregion

        #region 将时间转化为短时间格式
		/// <summary>
		/// "" in gives "" out. Any other text is parsed and formatted with the current culture's
		/// short date pattern, and text that cannot be parsed throws FormatException, whereas
		/// GetDateTime returns "" in that case.
		/// </summary>
		public string ChangeDataToShort(string nChar)
		{
			if (nChar!="")
			{
				string nCharShort=System.Convert.ToDateTime(nChar).ToShortDateString();
				return nCharShort;
			}
			return "";
		}
		#endregion
		#region 根据注册号得到主体信息(DataTable)
		/// <summary>
		/// Returns the table from getQyDataTable unchanged, which is null unless exactly one
		/// data-center row matched.
		/// </summary>
		public DataTable getDataTable(string zch)
		{
			DataTable dt=new DataTable();
			dt=getQyDataTable(zch);

			if(dt!=null) return dt;
			else return dt;
		}
		/// <summary>
		/// 从数据中心获得企业数据
		/// </summary>
		/// <param name="zch">注册号或统一代码</param>
		/// <returns>DataTable</returns>
		private DataTable getQyDataTable(string zch)
		{
			// Queries all_view through the data-center connection. Zero rows or more than one both
			// give null, so a caller gets a table only when the match is unique.
			cDatabaseConn myconn=new cDatabaseConn();
			string sql="select * from all_view where zch=@zch";
			SqlDataAdapter da = new SqlDataAdapter(sql, myconn.GetDataCenterConn());
			da.SelectCommand.Parameters.AddWithValue("@zch", zch ?? "");
			DataSet ds=new DataSet();
			da.Fill(ds,"Data");
			if(ds.Tables[0].Rows.Count==1)
			{
				return ds.Tables[0];
			}
			else
			return null;
		}
		#endregion
		#region 得到民族
		public string GetMz(string mz)
		{
			// Requires exactly one row, so a missing code or duplicate rows both give "". This
			// reads sys_mc, a different table from the one get_mz_ch uses.
			string str="select mzmc from sys_mc where mzid='"+SqlLiteral(mz)+"'";
			DataView myDataView=PersistentMechanism.DatabaseManager.DBCommon.GetInstance().ExecSqlResultData(str);
			if (myDataView.Table.Rows.Count==1)
				return myDataView.Table.Rows[0][0].ToString().Trim();
			else
				return "";
		}
		#endregion
		#region 得到证件类型
		public string GetZjlx(string zjlx)
		{
			// Same lookup as GetZJLX_CH, but through DBCommon and only when exactly one row
			// matches.
			string str=" select zjmc from sys_zjlx where zjbm='"+SqlLiteral(zjlx)+"'";
			DataView myDataView=PersistentMechanism.DatabaseManager.DBCommon.GetInstance().ExecSqlResultData(str);
			if (myDataView.Table.Rows.Count==1)
				return myDataView.Table.Rows[0][0].ToString().Trim();
			else
				return "";
		}
		#endregion

		#region 得到职位
		public string GetZw(string zw)
		{
			// Returns the trimmed zwmc when exactly one sys_djgl_zw row has the code; otherwise
			// "".
			string str="select zwmc from sys_djgl_zw where spzwbm='"+SqlLiteral(zw)+"'";
			DataView myDataView=PersistentMechanism.DatabaseManager.DBCommon.GetInstance().ExecSqlResultData(str);
			if (myDataView.Table.Rows.Count==1)
				return myDataView.Table.Rows[0][0].ToString().Trim();
			else
				return "";
		}
		#endregion

		#region 绑定数据
		/// <summary>
		/// 绑定CheckBoxList数据操作，有问题时抛出异常
		/// </summary>
		/// <param name="objCB">要绑定数据的CheckBoxList对象</param>
		/// <param name="strSQL">要执行的sql字符串</param>
		/// <param name="strValue">CheckBoxList的值的字段名</param>
		/// <param name="strText">CheckBoxList的显示名称的字段名</param>
		public void BindCheckBoxList(ref CheckBoxList  objCB, string strSQL, string strValue, string strText)
		{

			// Binds the query rows to the CheckBoxList with no blank item added.
			SqlConnection myConnection =new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//创建连接对象
			DataSet myDataSet=new DataSet();//创建存储查询记录的对象
			SqlDataAdapter myCommand = new SqlDataAdapter(strSQL, myConnection);//创建查询对象
			myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
			objCB.DataSource=myDataSet.Tables[0].DefaultView;//将数据集绑定到CheckBoxList
			objCB.DataTextField=myDataSet.Tables[0].Columns[strText].ToString().Trim();//设置CheckBoxList的显示名称的字段名
			objCB.DataValueField=myDataSet.Tables[0].Columns[strValue].ToString().Trim();//设置CheckBoxList的值的字段名
			objCB.DataBind();//绑定CheckBoxList数据

		}
		#endregion

		#region 下拉框选定项
		/// <summary>
		/// 选定CheckBoxList中的某一项
		/// </summary>
		/// <param name="objCB"></param>
		public void SelectCheckBoxList(ref CheckBoxList  objCB, string strValue)
		{
			// Checks every item whose trimmed value matches. Checks already set are kept, so
			// repeated calls add to the selection.
			for (int i=0;i<objCB.Items.Count;i++)
			{
				if (objCB.Items[i].Value.Trim()==strValue.Trim())
				{
					objCB.Items[i].Selected=true;
				}
			}
		}

		/// <summary>
		/// 选定CheckBoxList中的多项
		/// </summary>
		/// <param name="objCB"></param>
		public void SelectCheckBoxList(ref CheckBoxList  objCB, string[] strValue)
		{
			// Scans all items for each value, so the cost is values times items. A null element
			// throws at Trim.
			for (int j=0;j<strValue.Length;j++)
			{
			for (int i=0;i<objCB.Items.Count;i++)
			{
				if (objCB.Items[i].Value.Trim()==strValue[j].Trim())
				{
					objCB.Items[i].Selected=true;
				}
			}
			}
		}
		#endregion

		#region 审批职权名称集合
		public string ReturnJyzlHz(string [] str_jyzl)
		{
			// Looks up each code's SPZL by trimmed SPBM, one DBCommon query per code, and joins
			// the names with the full-width comma "，". ["01","02"] with names A and B gives "A，B".
			// Unknown codes are skipped. A null or empty array gives "".
			string strReturn="";
			if (str_jyzl!=null)
			{
				if (str_jyzl.Length>0)
				{
					for (int i=0;i<str_jyzl.Length;i++)
					{
						string strsql="select SPZL from sys_spjg_spfl where rtrim(SPBM)='"+SqlLiteral(str_jyzl[i].Trim())+"'";
						DataView myDataView=PersistentMechanism.DatabaseManager.DBCommon.GetInstance().ExecSqlResultData(strsql);
						if (myDataView.Table.Rows.Count>0)
							strReturn=strReturn+myDataView.Table.Rows[0][0].ToString().Trim()+"，";
					}
				}
				// Removes the one trailing separator left by the loop, and only when something was
				// collected.
				if (strReturn!="") if (strReturn.Substring(strReturn.Length-1,1)=="，") strReturn=strReturn.Substring(0,strReturn.Length-1);
			}
			return strReturn;
		}
		#endregion
		#region 获得公司局名称

		public string getGssMc(string gssbm,System.Data.SqlClient.SqlConnection myConn)
		{
			// An empty code returns "" without a query. A null code passes this test and is sent
			// as "". Only level-3 units (chrdwcs '3') are searched.
			if (gssbm!="")
			{
				DataSet myDataSet=new DataSet();//创建存储查询记录的对象
				string  sql = "select chrqc from zzjg where chrdwcs='3' and chrgsjgbm=@chrgsjgbm";
				SqlDataAdapter myCommand = new SqlDataAdapter(sql, myConn);//创建查询对象
				myCommand.SelectCommand.Parameters.AddWithValue("@chrgsjgbm", gssbm ?? "");
				myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
				if (myDataSet.Tables[0].Rows.Count>0)
					return myDataSet.Tables[0].Rows[0]["chrqc"].ToString().Trim();
				else
					return "";
			}
			else
				return "";
		}
		#endregion


		#region 是否当前库
		/// <summary>
		/// 是否当前库
		/// </summary>
		/// <param name="viNBXH">内部序号</param>
		/// <param name="viZTLX">主体类型</param>
		/// <returns></returns>
		public bool SFDJ(string viNBXH,string viZTLX)
		{
			// Either value empty returns false without a query. Otherwise the result is true when
			// at least one UD_FGDJ_JBXX row has both the NBXH and the ZTLX.
			if(viNBXH != "" && viZTLX != "")
			{
				DataSet myDataSet=new DataSet();//创建存储查询记录的对象
				string strConn = ConfigurationSettings.AppSettings["connstr"];
				SqlConnection myconn = new SqlConnection(strConn);			
				string strSql = "SELECT FGDJID,NBXH FROM UD_FGDJ_JBXX WHERE NBXH=@NBXH AND ZTLX=@ZTLX";
				SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myconn);//创建查询对象
				myCommand.SelectCommand.Parameters.AddWithValue("@NBXH", viNBXH ?? "");
				myCommand.SelectCommand.Parameters.AddWithValue("@ZTLX", viZTLX ?? "");
				myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
				
				if(myDataSet.Tables[0].Rows.Count >= 1) return true;
				else return false;
			}
			else return false;
		}
		#endregion

		#region 是否设置为联络站
		/// <summary>
		/// 是否设置为联络站
		/// </summary>
		/// <param name="viFGDJID">登记ID</param>
		/// <returns></returns>
		public bool SFJLDZZ(string viFGDJID)
		{
			// Returns true only when exactly one row has the ID and its SFJLDZZ equals "Y",
			// ignoring case. Duplicate rows or any other flag give false.
			if(viFGDJID != "")
			{
				DataSet myDataSet=new DataSet();//创建存储查询记录的对象
				string strConn = ConfigurationSettings.AppSettings["connstr"];
				SqlConnection myconn = new SqlConnection(strConn);			
				string strSql = "SELECT SFJLDZZ FROM UD_FGDJ_JBXX WHERE FGDJID=@FGDJID";
				SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myconn);//创建查询对象
				myCommand.SelectCommand.Parameters.AddWithValue("@FGDJID", viFGDJID ?? "");
				myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
				
				if(myDataSet.Tables[0].Rows.Count == 1)
					if(myDataSet.Tables[0].Rows[0]["SFJLDZZ"].ToString().ToUpper() == "Y") return true;
					else return false;
				else return false;
			}
			else return false;
		}
		#endregion

		#region 是否设置为大中专生集
		/// <summary>
		/// 是否设置为大中专生集
		/// </summary>
		/// <param name="viFGDJID">登记ID</param>
		/// <returns></returns>
		public bool SFDZZSJ(string viFGDJID)
		{
			// Same rule as SFJLDZZ, applied to the DZZSJBZ column.
			if(viFGDJID != "")
			{
				DataSet myDataSet=new DataSet();//创建存储查询记录的对象
				string strConn = ConfigurationSettings.AppSettings["connstr"];
				SqlConnection myconn = new SqlConnection(strConn);			
				string strSql = "SELECT DZZSJBZ FROM UD_FGDJ_JBXX WHERE FGDJID=@FGDJID";
				SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myconn);//创建查询对象
				myCommand.SelectCommand.Parameters.AddWithValue("@FGDJID", viFGDJID ?? "");
				myCommand.Fill(myDataSet, "table");//执行数据查询，并填充数据集对象
				
				if(myDataSet.Tables[0].Rows.Count == 1)
					if(myDataSet.Tables[0].Rows[0]["DZZSJBZ"].ToString().ToUpper() == "Y") return true;
					else return false;
				else return false;
			}
			else return false;
		}
		#endregion

		#region 获取时间(短时间)
		/// <summary>
		/// 获取时间(短时间)
		/// </summary>
		/// <param name="strDate"></param>
		/// <returns></returns>
		public string GetDateTime(string strDate)
		{
			try
			{
				// The fixed "yyyy-MM-dd" pattern fixes the output layout, whatever the input
				// format. Any conversion failure is caught and returns "".
				return Convert.ToDateTime(strDate).ToString("yyyy-MM-dd");
			}
			catch
			{
				return "";
			}
		}
		#endregion

		#region 以内部序号取个体户主体信息
		/// <summary>
		/// 以内部序号取个体户主体信息
		/// </summary>
		/// <param name="strNBXH"></param>
		/// <returns></returns>
		public DataSet GetGtBaseInfo(string strNBXH)
		{
			// Returns the whole DataSet from the connection given by
			// cDatabaseConn().GetDataCenterConnGT(). When nothing matches, its "table" simply has
			// no rows.
			SqlConnection myconn = new cDatabaseConn().GetDataCenterConnGT();
			DataSet myDataSet=new DataSet();
			string strSql = "SELECT * FROM sh_gtbase_dj WHERE NBXH=@NBXH";
			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myconn);//创建查询对象
			myCommand.SelectCommand.Parameters.AddWithValue("@NBXH", strNBXH ?? "");
			myCommand.Fill(myDataSet, "table");
			return myDataSet;
		}
		#endregion

		#region 以内部序号取主体信息
		/// <summary>
		/// 以内部序号取主体信息
		/// </summary>
		/// <param name="strNBXH"></param>
		/// <param name="ZTLX">主体类型</param>
		/// <returns></returns>
		public DataSet GetQYBaseInfo(string strNBXH,string ZTLX)
		{
			SqlConnection myconn = new cDatabaseConn().GetDataCenterConn();
			DataSet myDataSet=new DataSet();
			string strSql = "";

			// Only the exact text "外资" selects ud_wz_qybase_zt; any other ZTLX, including "",
			// reads sh_qybase_zt.
			if(ZTLX == "外资")
				strSql = "SELECT * FROM ud_wz_qybase_zt WHERE NBXH=@NBXH";
			else
				strSql = "SELECT * FROM sh_qybase_zt WHERE NBXH=@NBXH";

			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myconn);//创建查询对象
			myCommand.SelectCommand.Parameters.AddWithValue("@NBXH", strNBXH ?? "");
			myCommand.Fill(myDataSet, "table");
			return myDataSet;
		}
		#endregion

		#region 以SQL语句返回DataTable
		/// <summary>
		/// 以SQL语句返回DataTable
		/// </summary>
		/// <param name="strSql">SQL语句</param>
		/// <param name="viConn">连接</param>
		/// <returns></returns>
		public DataTable GetDataTableBySql(string strSql,SqlConnection viConn)
		{
			// Runs the SQL text on the given connection and returns null for an empty result, so
			// callers check for null before reading rows.
			SqlConnection myconn = viConn;
			SqlDataAdapter myCommand = new SqlDataAdapter(strSql, myconn);
			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet, "Data");
			if(myDataSet.Tables[0].Rows.Count > 0) return myDataSet.Tables[0];
			else return null;
		}
		#endregion

		#region 查询记录数
		/// <summary>
		/// 查询记录数
		/// </summary>
		/// <param name="viChrssqx">所属区县</param>
		/// <param name="viType">类别</param>
		/// <returns></returns>
		public int GetNotInsertByType(string viChrssqx,string viType)
		{
			// Counts UD_ZTINFO subjects of the district and type whose NBXH has no UD_FGDJ_JBXX
			// row with the same district and type. The codes NZ, WZ and GT, in any case, map to
			// the stored types 内资, 外资 and 个体. An empty viType returns 0.
			if (viType != "")
			{
				string strTableName = "";
				string strSubql = "";
				string strSql = "SELECT UD_FGDJ_JBXX.NBXH FROM UD_FGDJ_JBXX WHERE {0} ";
				string strWhere = "";
				SqlConnection myconn = null;

				switch(viType.ToUpper())
				{
					case "NZ":
					   strTableName = "UD_ZTINFO";
						strWhere = "UD_FGDJ_JBXX.chrssqx='" + SqlLiteral(viChrssqx) + "' and UD_FGDJ_JBXX.ztlx='内资'";
						strSubql = "UD_ZTINFO.chrssqx='" + SqlLiteral(viChrssqx) + "' and UD_ZTINFO.ztlx='内资'";
                        myconn = new cDatabaseConn().GetConn();
						break;

					case "WZ":
						strTableName = "UD_ZTINFO";
						strWhere = "UD_FGDJ_JBXX.chrssqx='" + SqlLiteral(viChrssqx) + "' and UD_FGDJ_JBXX.ztlx='外资'";
						strSubql = "UD_ZTINFO.chrssqx='" + SqlLiteral(viChrssqx) + "' and UD_ZTINFO.ztlx='外资'"; 
						myconn = new cDatabaseConn().GetConn();
						break;

					case "GT":
						strTableName = "UD_ZTINFO";
						strWhere = "UD_FGDJ_JBXX.chrssqx='" + SqlLiteral(viChrssqx) + "' and UD_FGDJ_JBXX.ztlx='个体'";
						strSubql = "UD_ZTINFO.chrssqx='" + SqlLiteral(viChrssqx) + "' and UD_ZTINFO.ztlx='个体'";
						myconn = new cDatabaseConn().GetConn();
						break;
				}
				// The first format fills the WHERE clause of the NBXH subquery. The second embeds
				// that subquery in NOT IN(...) of the count over UD_ZTINFO.
				strSql = String.Format(strSql,strWhere);

				string strSQL = "SELECT COUNT(*) LENGTH FROM {0} WHERE {1} AND NBXH NOT IN({2}) ";

				strSQL = string.Format(strSQL,strTableName,strSubql,strSql);
				DataTable myDataTable = GetDataTableBySql(strSQL,myconn);

				// COUNT(*) returns one row even when the count is zero, so the table is not null
				// and the count is read from the LENGTH alias.
				if(myDataTable != null) return Convert.ToInt32(myDataTable.Rows[0]["LENGTH"].ToString());
				else return 0;
			}
			else return 0;	
		}
		#endregion

		#region 查询记录数
		/// <summary>
		/// 查询记录数
		/// </summary>
		/// <param name="viChrssqx">所属区县</param>
		/// <param name="viType">类别</param>
		/// <returns></returns>
		public int GetInsertByType(string viChrssqx,string viType)
		{
			if (viType != "")
			{
				string strSql = "SELECT COUNT(*) LENGTH FROM UD_FGDJ_JBXX WHERE CHRSSQX='{0}' AND ZTLX='{1}' ";

				// Here viType is compared directly with ZTLX, so callers pass the stored type text
				// such as "内资", not the NZ, WZ or GT codes of GetNotInsertByType. Both values are
				// quote-escaped into the text.
				strSql = String.Format(strSql,SqlLiteral(viChrssqx),SqlLiteral(viType));
				DataTable myDataTable = GetDataTableBySql(strSql,new SqlConnection(ConfigurationSettings.AppSettings["connstr"]));

				if(myDataTable != null) return Convert.ToInt32(myDataTable.Rows[0]["LENGTH"].ToString());
				else return 0;
			}
			else return 0;
		}
		#endregion
	 }
}
