// Stand-in for the HFSoft data library (HFSoft.Data): a session mapping a class to the table of its name.
using System;
using System.Configuration;
using System.Data.SqlClient;
using System.Reflection;

namespace HFSoft.Data
{
	public interface IDataSession : IDisposable
	{
		void Open();
		object Load(Type type, object key);
		void Save(object entity);
		void Update(object entity);
	}

	public class MappingContainer
	{
		private static MappingContainer config = new MappingContainer();

		public static MappingContainer ConfigContainer
		{
			get { return config; }
		}

		/// <summary>A session on the database of appSettings "HFSoft".</summary>
		public IDataSession OpenSession()
		{
			return new DataSession(ConfigurationManager.AppSettings["HFSoft"]);
		}
	}

	/// <summary>
	/// Public properties are the columns, the first one the key; values go as parameters.
	/// </summary>
	internal class DataSession : IDataSession
	{
		private SqlConnection connection;

		public DataSession(string connectionString)
		{
			connection = new SqlConnection(connectionString);
		}

		public void Open()
		{
			connection.Open();
		}

		public object Load(Type type, object key)
		{
			PropertyInfo[] props = type.GetProperties();
			string[] cols = Array.ConvertAll(props, p => "[" + p.Name + "]");
			SqlCommand cmd = Command("select " + string.Join(",", cols) + " from [" + type.Name + "] where " + cols[0] + "=@p0");
			cmd.Parameters.AddWithValue("@p0", key);
			using (SqlDataReader reader = cmd.ExecuteReader())
			{
				if (!reader.Read())
					return null;
				object entity = Activator.CreateInstance(type);
				for (int i = 0; i < props.Length; i++)
					if (!reader.IsDBNull(i))
						props[i].SetValue(entity, Convert.ChangeType(reader.GetValue(i), Nullable.GetUnderlyingType(props[i].PropertyType) ?? props[i].PropertyType), null);
				return entity;
			}
		}

		public void Save(object entity)
		{
			PropertyInfo[] props = entity.GetType().GetProperties();
			string cols = "", values = "";
			for (int i = 0; i < props.Length; i++)
			{
				cols += (i > 0 ? "," : "") + "[" + props[i].Name + "]";
				values += (i > 0 ? "," : "") + "@p" + i;
			}
			Execute(entity, props, "insert into [" + entity.GetType().Name + "] (" + cols + ") values (" + values + ")");
		}

		public void Update(object entity)
		{
			PropertyInfo[] props = entity.GetType().GetProperties();
			string set = "";
			for (int i = 1; i < props.Length; i++)
				set += (i > 1 ? "," : "") + "[" + props[i].Name + "]=@p" + i;
			Execute(entity, props, "update [" + entity.GetType().Name + "] set " + set + " where [" + props[0].Name + "]=@p0");
		}

		private SqlCommand Command(string sql)
		{
			return new SqlCommand(sql, connection);
		}

		private void Execute(object entity, PropertyInfo[] props, string sql)
		{
			SqlCommand cmd = Command(sql);
			for (int i = 0; i < props.Length; i++)
				cmd.Parameters.AddWithValue("@p" + i, props[i].GetValue(entity, null) ?? DBNull.Value);
			cmd.ExecuteNonQuery();
		}

		public void Dispose()
		{
			connection.Close();
		}
	}
}
