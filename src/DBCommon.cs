/*
 * One shared DBCommon is created when the class is first used and handed out by GetInstance. Each
 * query builds its own adapter and DataSet, so calls share no state.
 */
using System;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;

namespace PersistentMechanism.DatabaseManager
{
	/// <summary>
	/// 执行SQL语句，返回结果的DataView（连接取自 appSettings 的 connstr）
	/// </summary>
	public class DBCommon
	{
		private static readonly DBCommon instance=new DBCommon();

		public static DBCommon GetInstance()
		{
			return instance;
		}

		public DataView ExecSqlResultData(string strSql)
		{
			SqlDataAdapter myCommand=new SqlDataAdapter(strSql,ConfigurationSettings.AppSettings["connstr"]);
			DataSet myDataSet=new DataSet();
			myCommand.Fill(myDataSet,"table");
			return myDataSet.Tables[0].DefaultView;
		}
	}
}
