/*
 * Exports a DataTable to an Excel workbook by copying a template file to the export location and
 * inserting each row into Sheet1 of the copy through OLE DB. One parameterised INSERT is built
 * from the column names, gets its connection from AdoFactory.GetExcelCommand, and runs once per
 * row with new parameter values. It returns the full path of the written file.
 */
using System;
using System.Linq;
using System.Web;
using System.Text;
using System.Data;
using System.Data.OleDb;
using System.IO;

namespace WebApplication2
{
    /// <summary>
    /// Excel导入导出
    /// </summary>
    public class ExcelImportExport
    {
        /// <summary>
        /// 生成Excel
        /// </summary>
        /// <param name="viTempletePath">Excel模板路径</param>
        /// <param name="viExportFilePath">导出文件路径</param>
        /// <param name="viExportFileName">导出文件名称</param>
        /// <param name="viData">数据内容</param>
        public string ExcleExport(string viTempletePath, string viExportFilePath, string viExportFileName, DataTable viData)
        {
            OleDbCommand viComm = null;
            try
            {
                //拷贝文件到导出目录
                File.Copy(viTempletePath, Path.Combine(viExportFilePath, viExportFileName), true);               
                //生成命令
                StringBuilder jySB = new StringBuilder();
                // The copy overwrites an earlier export of the same name; Sheet1 of the template
                // needs a header row whose cells match the DataTable column names, because HDR=YES
                // maps INSERT columns to those headers.
                jySB.Append("insert into [Sheet1$] (");
                string jyStrColumnsName = "";
                foreach (DataColumn dc in viData.Columns)
                    jyStrColumnsName += dc.ColumnName + ",";
                jySB.Append(jyStrColumnsName.Trim(','));
                jySB.Append(")");

                jySB.Append(" values (");
                // For columns A and B the loop yields @A,@B,@; TrimEnd('@') gives @A,@B, and
                // Trim(',') gives @A,@B, so the command reads insert into [Sheet1$] (A,B) values
                // (@A,@B).
                string jyStrColumnsValue = "@";
                foreach (DataColumn dc in viData.Columns)
                    jyStrColumnsValue += dc.ColumnName + ",@";
                jySB.Append(jyStrColumnsValue.TrimEnd('@').Trim(','));
                jySB.Append(")");

                //写入数据
                viComm = AdoFactory.GetExcelCommand(viExportFilePath, viExportFileName);
                viComm.CommandText = jySB.ToString();
                OleDbParameterCollection viCollPara = viComm.Parameters;
                // Parameters are added in the same column order as the placeholders, all typed
                // VarChar, so every cell is written as text.
                foreach (DataColumn dc in viData.Columns)
                    viCollPara.Add(new OleDbParameter("@" + dc.ColumnName, System.Data.OleDb.OleDbType.VarChar));

                // A new connection starts closed, so this opens it; the Broken branch resets a
                // connection that cannot be used.
                if (viComm.Connection.State == ConnectionState.Closed)
                    viComm.Connection.Open();
                if (viComm.Connection.State == ConnectionState.Broken)
                {
                    viComm.Connection.Close();
                    viComm.Connection.Open();
                }

                foreach (DataRow dr in viData.Rows)
                {
                    foreach (DataColumn dc in viData.Columns)
                    {
                        string jytemp = dr[dc.ColumnName].ToString();
                        // Empty strings, including DBNull values whose ToString is empty, are
                        // written as a single space instead.
                        if (jytemp == "") jytemp = " ";
                        viCollPara["@" + dc.ColumnName].Value = jytemp;
                    }
                    viComm.ExecuteNonQuery();
                }
                viComm.Connection.Close();
                return Path.Combine(viExportFilePath, viExportFileName);//返回文件存放路径
            }
            catch (Exception ex)
            {
               // Any failure returns an empty string, which callers must treat as export failure.
               string viErr= ex.StackTrace + "$" + ex.Source + "$" + ex.Message;
                if (viComm != null) viComm.Connection.Close();
                return "";
            }
        }


    }
}
