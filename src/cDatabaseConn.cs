/*
 * Builds SQL Server connections, mostly by looking up a server name in a configuration database
 * and placing it into a connection string for a fixed database. The lookup connection comes from
 * the connstr app setting; each lookup fills a DataSet through a SqlDataAdapter, which opens and
 * closes that connection itself. The connections handed back are not opened, so callers must open
 * and close them. The lookups that check for an empty result return null when nothing is found.
 */
using System;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;


namespace WebApplication2
{
    /// <summary>
    ///cDatabaseConn 的摘要说明
    /// </summary>
    public class cDatabaseConn
    {
        public cDatabaseConn()
        {
        }

        public SqlConnection GetSJDataBaseConn()
        {
            //警综市局数据库地址获取语句
            string strDatabaseCNNSJ = "select Chrcssm from xtpz where chrcsdm='JZconn' ";

            SqlConnection gdbkf = new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//获取数据库连接字符串

            // The adapter opens this closed connection for the Fill and closes it again, so
            // nothing is left open here.
            SqlDataAdapter myCommand = new SqlDataAdapter(strDatabaseCNNSJ, gdbkf);

            DataSet myDataset = new DataSet();

            myCommand.Fill(myDataset, "DXAL");


            // The first column of the JZconn row in xtpz is trimmed and used as the server name;
            // there is no empty-result check, so a missing row makes Rows[0] throw instead of
            // returning null.
            string cnnstrDataBaseColumnSJ = "server=" + myDataset.Tables[0].Rows[0][0].ToString().Trim() + ";database=ztgsgl;uid=dbuser;pwd=YOUR_PASSWORD;connect timeout=120";

            SqlConnection sqlConnDataBaseColumnSJ = new SqlConnection(cnnstrDataBaseColumnSJ);

            return sqlConnDataBaseColumnSJ;


        }

        /// <summary>
        /// Returns the lookup connection itself, unopened.
        /// </summary>
        public SqlConnection GetConn()
        {
            SqlConnection gdbkf = new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//获取数据库连接字符串

            return gdbkf;
        }

        public SqlConnection GetConnForReport()
        {
            // Uses a fixed server and credentials instead of a lookup.
            string cnnstrDataBaseColumnSJ = "server=192.168.2.26;database=ztgsgl;uid=sa;pwd=YOUR_PASSWORD;connect timeout=120";

            SqlConnection sqlConnDataBaseColumnSJ = new SqlConnection(cnnstrDataBaseColumnSJ);

            return sqlConnDataBaseColumnSJ;

        }


        /// <summary>
        /// 获取区县的数据库连接字符串
        /// </summary>
        /// <param name="strSSQX">区县的IP字符串</param>
        /// <returns>加载好的SqlConnection</returns>
        public SqlConnection GetQXDataBaseConn(string strSSQX)
        {
            //警综市局数据库地址获取语句
            string strDatabaseCNNQX = "select qxip from qxip where qxid=@qxid ";


            SqlConnection gdbkf = new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//获取数据库连接字符串

            SqlDataAdapter myCommand = new SqlDataAdapter(strDatabaseCNNQX, gdbkf);
            // A null district id is sent as DBNull; under SQL Server's default ANSI_NULLS setting
            // qxid = NULL matches no row, so the method then returns null.
            myCommand.SelectCommand.Parameters.AddWithValue("@qxid", (object)strSSQX ?? DBNull.Value);

            DataSet myDataset = new DataSet();

            myCommand.Fill(myDataset, "DXAL");


            // A connection is built only when the lookup found a row; if several rows share the
            // qxid, the first one returned is used.
            if (myDataset.Tables.Count != 0 && myDataset.Tables != null && myDataset.Tables[0].Rows.Count != 0)
            {
                string cnnstrDataBaseColumnQX = "server=" + myDataset.Tables[0].Rows[0]["qxip"].ToString().Trim() + ";database=ztgsgl;uid=dbuser;pwd=YOUR_PASSWORD;connect timeout=120";//加载用户名密码
                SqlConnection sqlConnDataBaseColumnQX = new SqlConnection(cnnstrDataBaseColumnQX);
                return sqlConnDataBaseColumnQX;
            }
            else { return null; }

        }

        /// <summary>
        /// 获取数据中心的数据库连接字符串
        /// </summary>
        /// <returns>加载好的SqlConnection</returns>
        public SqlConnection GetDataCenterConn()
        {
            //警综数据库地址获取语句
            string strDatabaseCNNSJ = "select Chrcsz from xtpz where chrcsdm='DataCenterIP' ";

            // Reads the Chrcsz value of the DataCenterIP row and points it at the ztgsgl database.
            SqlConnection gdbkf = new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//获取数据库连接字符串

            SqlDataAdapter myCommand = new SqlDataAdapter(strDatabaseCNNSJ, gdbkf);

            DataSet myDataset = new DataSet();

            myCommand.Fill(myDataset, "DXAL");

            if (myDataset.Tables.Count != 0 && myDataset.Tables != null && myDataset.Tables[0].Rows.Count != 0)
            {
                string cnnstrDataBaseColumnSJ = "server=" + myDataset.Tables[0].Rows[0][0].ToString().Trim() + ";database=ztgsgl;uid=dbuser;pwd=YOUR_PASSWORD;connect timeout=120";

                SqlConnection sqlConnDataBaseColumnSJ = new SqlConnection(cnnstrDataBaseColumnSJ);
                return sqlConnDataBaseColumnSJ;
            }
            else { return null; }

        }
        /// <summary>
        /// 获取数据中心的数据库连接字符串
        /// </summary>
        /// <returns>加载好的SqlConnection</returns>
        public SqlConnection GetDataCenterConnGT()
        {
            //警综数据库地址获取语句
            string strDatabaseCNNSJ = "select Chrcsz from xtpz where chrcsdm='DataCenterIP' ";

            SqlConnection gdbkf = new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//获取数据库连接字符串

            SqlDataAdapter myCommand = new SqlDataAdapter(strDatabaseCNNSJ, gdbkf);

            DataSet myDataset = new DataSet();

            myCommand.Fill(myDataset, "DXAL");

            if (myDataset.Tables.Count != 0 && myDataset.Tables != null && myDataset.Tables[0].Rows.Count != 0)
            {
                // Same lookup as GetDataCenterConn; only the database differs, GTGSGL instead of
                // ztgsgl.
                string cnnstrDataBaseColumnSJ = "server=" + myDataset.Tables[0].Rows[0][0].ToString().Trim() + ";database=GTGSGL;uid=dbuser;pwd=YOUR_PASSWORD;connect timeout=120";

                SqlConnection sqlConnDataBaseColumnSJ = new SqlConnection(cnnstrDataBaseColumnSJ);
                return sqlConnDataBaseColumnSJ;
            }
            else { return null; }

        }



        /// <summary>
        /// 获取区县的数据库黑名单连接字符串
        /// </summary>
        /// <param name="strSSQX">区县的IP字符串</param>
        /// <returns>加载好的SqlConnection</returns>
        public SqlConnection GetQXHMDataBaseConn(string strSSQX)
        {
            //警综市局数据库地址获取语句
            string strDatabaseCNNQX = "select qxip from qxip where qxid=@qxid ";


            SqlConnection gdbkf = new SqlConnection(ConfigurationSettings.AppSettings["connstr"]);//获取数据库连接字符串

            SqlDataAdapter myCommand = new SqlDataAdapter(strDatabaseCNNQX, gdbkf);
            myCommand.SelectCommand.Parameters.AddWithValue("@qxid", (object)strSSQX ?? DBNull.Value);

            DataSet myDataset = new DataSet();

            myCommand.Fill(myDataset, "DXAL");


            if (myDataset.Tables.Count != 0 && myDataset.Tables != null && myDataset.Tables[0].Rows.Count != 0)
            {
                // Same lookup as GetQXDataBaseConn, but qxip is read by position instead of by
                // name, so both return a connection to the same server and database.
                string cnnstrDataBaseColumnQX = "server=" + myDataset.Tables[0].Rows[0][0].ToString().Trim() + ";database=ztgsgl;uid=dbuser;pwd=YOUR_PASSWORD;connect timeout=120";//加载用户名密码

                SqlConnection sqlConnDataBaseColumnQX = new SqlConnection(cnnstrDataBaseColumnQX);
                return sqlConnDataBaseColumnQX;
            }
            else { return null; }

        }



    }
}
