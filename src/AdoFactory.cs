/*
 * Builds ADO.NET connections and commands for an Oracle database, whose connection string comes
 * from the connstr app setting, and for Excel workbooks reached through OLE DB, then runs Oracle
 * queries into DataTables. The static factories hand out new, unopened connections. The instance
 * GetDataTable overloads take a command wired to one of those connections, open it, fill a DataSet
 * and close the connection in a finally block. The third overload drives a paging stored procedure
 * and passes the total row count back through a ref parameter.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Data.OracleClient;
using System.Data.OleDb;

namespace WebApplication2
{
    /// <summary>
    /// Summary description for AdoFactory
    /// </summary>
    public class AdoFactory
    {
        /// <summary>
        /// Read once when the class is first used; if the connstr key is missing, ToString on null
        /// throws, and that surfaces as a TypeInitializationException on the first call to any
        /// member.
        /// </summary>
        private static string _OracleConnString = System.Configuration.ConfigurationSettings.AppSettings["connstr"].ToString();//oracle数据库连接字符串
        /// <summary>
        /// Each call returns a new, closed connection; the caller must open it and close it.
        /// </summary>
        public static OracleConnection GetConnection()
        {
            //数据库连接    
            return new OracleConnection(_OracleConnString);//Oracle数据库
        }

        /// <summary>
        /// Pairs a fresh command with its own new connection, so whoever uses the command owns that
        /// connection, as GetDataTable(string) shows by closing Comm.Connection itself.
        /// </summary>
        public static OracleCommand GetCommand()//创建oracle命令
        {
            OracleCommand Comm = new OracleCommand();
            Comm.Connection = GetConnection(); //创建数据库连接
            return Comm;
        }

        /// <summary>
        /// Excel联接字符串
        /// </summary>
        /// <param name="viFilePath">文件路径</param>
        /// <param name="viExcelFileName">文件名</param>
        public static OleDbConnection GetExcleConnection(string viFilePath, string viExcelFileName)
        {
            string vSZHZ = System.IO.Path.GetExtension(viExcelFileName);
            // The comparison is case-sensitive, so a name such as Book.XLS, or one with no
            // extension, fails the check and throws.
            if (vSZHZ != ".xls" && vSZHZ != ".xlsx")
                throw new Exception("未指定Excel类型");
            string vSZLJZFC = "";
            // .xls goes to the Jet 4.0 provider as Excel 8.0, .xlsx to the ACE 12.0 provider as
            // Excel 12.0 Xml; HDR=YES makes the first sheet row supply column names, which the
            // export's INSERT relies on.
            if (vSZHZ == ".xls")
                vSZLJZFC = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + System.IO.Path.Combine(viFilePath, viExcelFileName) + ";Extended Properties='Excel 8.0;HDR=YES;'";
            else
                vSZLJZFC = @"Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + System.IO.Path.Combine(viFilePath, viExcelFileName) + ";Extended Properties='Excel 12.0 Xml;HDR=YES;'";

            return new OleDbConnection(vSZLJZFC);
        }

        /// <summary>
        /// 创建Excel命令
        /// </summary>
        public static OleDbCommand GetExcelCommand(string viFilePath, string viExcelFileName)
        {
            OleDbCommand Comm = new OleDbCommand();
            // The connection is created closed; callers open it before executing.
            Comm.Connection = GetExcleConnection(viFilePath, viExcelFileName);
            return Comm;
        }
        /// <summary>
        /// 数据表
        /// </summary>
        /// <param name="viSql">SQL语句</param>
        public DataTable GetDataTable(string viSql)
        {
            OracleCommand Comm = AdoFactory.GetCommand();//创建oracle命令
            // The SQL text runs exactly as given, with no parameters.
            Comm.CommandText = viSql;//设置SQL
            // The connection is opened before Fill, so Fill leaves it open; the finally block
            // closes it, whether Fill returns or throws.
            Comm.Connection.Open();//打开数据库连接
            try
            {
                OracleDataAdapter oda = new OracleDataAdapter(Comm);//连接适配器对象
                DataSet ds = new DataSet();//数据集
                oda.Fill(ds, "Data");//填充数据集
                // Fill with the name Data puts the result into a table of that name; the returned
                // DataTable still belongs to the local DataSet.
                if (ds.Tables["Data"] != null)//检查表，提取数据
                {
                    DataTable dt = ds.Tables["Data"];
                    return dt;
                }
                else
                {
                    return null;
                }
            }
            finally { Comm.Connection.Close(); }
        }
        /// <summary>
        /// 获得数据表从数据库中
        /// </summary>
        /// <param name="viComm">Oracle命令，不用传连接，但必须指定CommandType和CommandText，参数</param>
        public DataTable GetDataTable(OracleCommand viComm)
        {
            // Any connection the caller already set is replaced by a new one, so callers only set
            // CommandType, CommandText and parameters; afterwards the command keeps that closed
            // connection.
            viComm.Connection = AdoFactory.GetConnection();
            OracleDataAdapter oda = new OracleDataAdapter(viComm);//连接适配器对象
            DataSet ds = new DataSet();//数据集
            viComm.Connection.Open();//打开数据库连接
            try
            {
                oda.Fill(ds, "Data");//填充数据集
                if (ds.Tables["Data"] != null)//检查表，提取数据
                {
                    DataTable dt = ds.Tables["Data"];
                    return dt;
                }
                else
                {
                    return null;
                }
            }
            finally { viComm.Connection.Close(); }
        }
        /// <param name="viTableName">表名或视图名</param>
        /// <param name="viWhere">查询条件不用写where</param>
        /// <param name="viOrderBy">排序</param>
        /// <param name="viCurrentPage">当前页</param>
        /// <param name="viRowsPageSize">页面行数</param>
        /// <param name="TotalRecords">总记录数，返回</param>
        public DataTable GetDataTable(string viTableName, string viWhere, string viOrderBy, string viOrderByStyle, int viCurrentPage, int viRowsPageSize, ref int TotalRecords)
        {
            // Parameters are added in the procedure's order: six inputs, then the total count and
            // the result cursor as outputs.
            OracleCommand oc = new OracleCommand("zlsptb.pkg_pagenation.Pagenation");
            oc.CommandType = CommandType.StoredProcedure;
            oc.Connection = GetConnection();
            OracleParameter pTableName = new OracleParameter("p_tableName", OracleType.VarChar);
            pTableName.Direction = ParameterDirection.Input;
            pTableName.Value = viTableName;
            oc.Parameters.Add(pTableName);
            OracleParameter strWhere = new OracleParameter("p_strWhere", OracleType.VarChar);
            strWhere.Direction = ParameterDirection.Input;
            strWhere.Value = viWhere;
            oc.Parameters.Add(strWhere);
            OracleParameter sorderBy = new OracleParameter("p_orderColumn", OracleType.VarChar);
            sorderBy.Direction = ParameterDirection.Input;
            sorderBy.Value = viOrderBy;
            oc.Parameters.Add(sorderBy);
            OracleParameter stlOrder = new OracleParameter("p_orderStyle", OracleType.VarChar);
            stlOrder.Direction = ParameterDirection.Input;
            stlOrder.Value = viOrderByStyle;
            oc.Parameters.Add(stlOrder);
            OracleParameter pcurPage = new OracleParameter("p_curPage", OracleType.Number);
            pcurPage.Direction = ParameterDirection.Input;
            pcurPage.Value = viCurrentPage;
            oc.Parameters.Add(pcurPage);
            OracleParameter ipageSize = new OracleParameter("p_pageSize", OracleType.Number);
            ipageSize.Direction = ParameterDirection.Input;
            ipageSize.Value = viRowsPageSize;
            oc.Parameters.Add(ipageSize);
            OracleParameter pTotalRecords = new OracleParameter("p_totalRecords", OracleType.Number);
            pTotalRecords.Direction = ParameterDirection.Output;
            oc.Parameters.Add(pTotalRecords);
            // Fill reads this cursor output as the result set, so the page rows land in
            // ds.Tables[0].
            OracleParameter OutPutCusor = new OracleParameter("v_cur", OracleType.Cursor);
            OutPutCusor.Direction = ParameterDirection.Output;
            oc.Parameters.Add(OutPutCusor);

            OracleDataAdapter oda = new OracleDataAdapter(oc);//连接适配器对象
            DataSet ds = new DataSet();//数据集
            // Opened before Fill so the adapter leaves it open; the finally block closes it on
            // success or on exception.
            oc.Connection.Open();//打开数据库连接
            try
            {
                oda.Fill(ds);//填充数据集
                if (ds.Tables[0] != null)//检查表，提取数据
                {
                    // The output value can only be read after Fill has executed the procedure; if
                    // the procedure leaves it null, ToString gives an empty string and int.Parse
                    // throws.
                    TotalRecords = int.Parse(oc.Parameters["p_totalRecords"].Value.ToString());
                    DataTable dt = ds.Tables[0];
                    return dt;
                }
                else
                {
                    return null;
                }
            }
            finally { oc.Connection.Close(); }
        }

    }
}
