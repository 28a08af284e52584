// Stand-in for System.Data.OracleClient: hands on to System.Data.SqlClient with the same connection string.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;

namespace System.Data.OracleClient
{
    public enum OracleType { VarChar, Number, Cursor }

    public class OracleConnection
    {
        internal SqlConnection Sql;

        public OracleConnection(string connectionString)
        {
            Sql = new SqlConnection(connectionString);
        }

        public void Open() { Sql.Open(); }

        public void Close() { Sql.Close(); }
    }

    public class OracleParameter
    {
        public string ParameterName;
        public OracleType OracleType;
        /// <summary>
        /// Direction is never read in this stub, so output parameters get no value back, unlike
        /// System.Data.OracleClient, which fills them after the command runs; only the paging call
        /// sets p_totalRecords.
        /// </summary>
        public ParameterDirection Direction = ParameterDirection.Input;
        public object Value;

        public OracleParameter(string name, OracleType oracleType)
        {
            ParameterName = name;
            OracleType = oracleType;
        }
    }

    public class OracleParameterCollection
    {
        internal List<OracleParameter> List = new List<OracleParameter>();

        public OracleParameter Add(OracleParameter value)
        {
            List.Add(value);
            return value;
        }

        public OracleParameter this[string name]
        {
            // A name that is not in the list gives null in this stub, unlike
            // System.Data.OracleClient, which throws IndexOutOfRangeException.
            get { return List.Find(p => string.Equals(p.ParameterName, name, StringComparison.OrdinalIgnoreCase)); }
        }

        internal object ValueOf(string name)
        {
            OracleParameter p = this[name];
            return p == null ? null : p.Value;
        }
    }

    public class OracleCommand
    {
        public string CommandText;
        public CommandType CommandType = CommandType.Text;
        public OracleConnection Connection;
        public OracleParameterCollection Parameters = new OracleParameterCollection();

        public OracleCommand() { }

        public OracleCommand(string commandText)
        {
            CommandText = commandText;
        }

        // The page of zlsptb.pkg_pagenation.Pagenation (its v_cur cursor); p_totalRecords is set on the way.
        internal SqlCommand Pagenation()
        {
            string from = " from " + Parameters.ValueOf("p_tableName");
            string where = Convert.ToString(Parameters.ValueOf("p_strWhere"));
            if (where.Trim() != "")
                from += " where " + where;
            SqlCommand count = new SqlCommand("select count(*)" + from, Connection.Sql);
            Parameters["p_totalRecords"].Value = count.ExecuteScalar();
            int page = Convert.ToInt32(Parameters.ValueOf("p_curPage"));
            int size = Convert.ToInt32(Parameters.ValueOf("p_pageSize"));
            SqlCommand cur = new SqlCommand("select *" + from + " order by " + Parameters.ValueOf("p_orderColumn")
                + " " + Parameters.ValueOf("p_orderStyle") + " limit @n offset @m", Connection.Sql);
            cur.Parameters.AddWithValue("@n", size);
            cur.Parameters.AddWithValue("@m", (page - 1) * size);
            return cur;
        }

        internal SqlCommand ToSql()
        {
            if (CommandType == CommandType.StoredProcedure
                && string.Equals(CommandText, "zlsptb.pkg_pagenation.Pagenation", StringComparison.OrdinalIgnoreCase))
                return Pagenation();
            SqlCommand c = new SqlCommand(CommandText, Connection.Sql);
            c.CommandType = CommandType;
            foreach (OracleParameter p in Parameters.List)
                c.Parameters.AddWithValue(p.ParameterName.StartsWith("@") ? p.ParameterName : "@" + p.ParameterName,
                    p.Value ?? DBNull.Value);
            return c;
        }
    }

    public class OracleDataAdapter
    {
        private OracleCommand command;

        public OracleDataAdapter(OracleCommand selectCommand)
        {
            command = selectCommand;
        }

        public int Fill(DataSet dataSet)
        {
            return new SqlDataAdapter(command.ToSql()).Fill(dataSet);
        }

        public int Fill(DataSet dataSet, string srcTable)
        {
            return new SqlDataAdapter(command.ToSql()).Fill(dataSet, srcTable);
        }
    }
}
