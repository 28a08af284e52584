// Stand-in for the larger program's sign-in page (Login.aspx), which this part does not hold. It checks a user name and
// password against jalbetro's [user] and sets the session values that the pages read: issa, and CHRYHM, CHRNAME,
// CHRZZJGBM, CHRSSQX from gzry and zzjg of the connstr database. Mapped to Login.aspx in src/Web.config.
using System;
using System.Configuration;
using System.Data.SqlClient;
using System.Web;
using System.Web.SessionState;

namespace SignIn
{
	public class Login : IHttpHandler, IRequiresSessionState
	{
		public bool IsReusable { get { return true; } }

		public void ProcessRequest(HttpContext context)
		{
			HttpRequest request = context.Request;
			string message = "";
			if (request.HttpMethod == "POST")
			{
				string user = request.Form["username"] ?? "";
				object issa = Scalar(System.Configuration.ConfigurationSettings.AppSettings["jalbetro"],
					"select issa from [user] where username=@username and password=@password",
					"@username", user, "@password", request.Form["password"] ?? "");
				if (issa == null)
					message = "用户名或密码错误";
				else
				{
					context.Session["issa"] = issa.ToString().Trim();
					using (SqlConnection cn = new SqlConnection(ConfigurationSettings.AppSettings["connstr"]))
					{
						SqlCommand cmd = new SqlCommand("select gzry.chryhm,gzry.chrname,gzry.chrzzjgbm,zzjg.chrssqx from gzry,zzjg where gzry.chrzzjgbm=zzjg.chrzzjgbm and gzry.chryhm=@chryhm", cn);
						cmd.Parameters.AddWithValue("@chryhm", user);
						cn.Open();
						SqlDataReader reader = cmd.ExecuteReader();
						if (reader.Read())
							foreach (string key in new string[] { "CHRYHM", "CHRNAME", "CHRZZJGBM", "CHRSSQX" })
								context.Session[key] = reader[key.ToLower()].ToString().Trim();
					}
					if (!String.IsNullOrEmpty(request.QueryString["ReturnUrl"]))
					{
						context.Response.Redirect(request.QueryString["ReturnUrl"]);
						return;
					}
					message = "已登录：" + user;
				}
			}
			context.Response.ContentType = "text/html";
			context.Response.Write("<html><body><form method=\"post\"><p>" + HttpUtility.HtmlEncode(message) + "</p>"
				+ "用户名 <input name=\"username\" /> 密码 <input name=\"password\" type=\"password\" /> <input type=\"submit\" value=\"登录\" />"
				+ "</form></body></html>");
		}

		private static object Scalar(string connection, string sql, params string[] parameters)
		{
			using (SqlConnection cn = new SqlConnection(connection))
			{
				SqlCommand cmd = new SqlCommand(sql, cn);
				for (int i = 0; i < parameters.Length; i += 2)
					cmd.Parameters.AddWithValue(parameters[i], parameters[i + 1]);
				cn.Open();
				return cmd.ExecuteScalar();
			}
		}
	}
}
