using System;
using System.Configuration;
using System.Data;
using System.Reflection;
using System.Web;
using Npgsql;
using Xunit;

namespace Cyralor.Framework.Tests
{
	/// <summary>
	/// The PostgreSQL server the database tests use: PGHOST (default 127.0.0.1), PGPORT (5432), PGUSER (postgres),
	/// PGPASSWORD (none) and PGDATABASE (postgres). The fixture names the connection string ConnectionName in the
	/// config's connectionStrings with providerName Npgsql, registers Npgsql's factory in the config's
	/// DbProviderFactories, and lays down the tables in the schema cyralor_tests.
	/// </summary>
	public sealed class PgDatabase : IDisposable
	{
		public const string ConnectionName = "CyralorTests";
		public const string Schema = "cyralor_tests";

		/// <summary>
		/// The connection string built from the environment.
		/// </summary>
		public static string ConnectionString
		{
			get
			{
				NpgsqlConnectionStringBuilder csb = new NpgsqlConnectionStringBuilder();
				csb.Host = Env("PGHOST", "127.0.0.1");
				csb.Port = int.Parse(Env("PGPORT", "5432"));
				csb.Username = Env("PGUSER", "postgres");
				csb.Database = Env("PGDATABASE", "postgres");
				string password = Environment.GetEnvironmentVariable("PGPASSWORD");
				if (!string.IsNullOrEmpty(password)) csb.Password = password;
				return csb.ConnectionString;
			}
		}

		public PgDatabase()
		{
			// With ASP.NET hosted in the AppDomain (WebHost) the configuration is the web application's, read for the
			// current request's path; the database tests run with no current request, so their connection string is
			// added to the sections of the application root, where a generated application's web.config holds it.
			WebHost.Init();
			HttpContext.Current = null;
			ConnectionStringSettingsCollection settings = ConfigurationManager.ConnectionStrings;
			if (settings[ConnectionName] == null)
			{
				SetReadOnly(settings, false);
				settings.Add(new ConnectionStringSettings(ConnectionName, ConnectionString, "Npgsql"));
			}
			DataTable factories = ((DataSet)ConfigurationManager.GetSection("system.data")).Tables["DbProviderFactories"];
			if (factories.Select("InvariantName = 'Npgsql'").Length == 0)
			{
				factories.Rows.Add("Npgsql Data Provider", ".NET Data Provider for PostgreSQL", "Npgsql", typeof(NpgsqlFactory).AssemblyQualifiedName);
			}
			Execute(ConnectionString,
				"DROP SCHEMA IF EXISTS cyralor_tests CASCADE; CREATE SCHEMA cyralor_tests;" +
				"CREATE TABLE cyralor_tests.people (id int PRIMARY KEY, first_name text, last_name text, dept text);" +
				"INSERT INTO cyralor_tests.people VALUES (1, 'Ann', 'Lee', 'IT'), (2, 'Bob', 'Ray', 'IT'), (3, 'Cara', 'O''Neil', 'HR');" +
				"CREATE TABLE cyralor_tests.person_roles (person_id int, role text);" +
				"INSERT INTO cyralor_tests.person_roles VALUES (1, 'admin'), (1, 'guest');" +
				"CREATE TABLE cyralor_tests.categories (id int PRIMARY KEY, parent_id int, name text);" +
				"INSERT INTO cyralor_tests.categories VALUES (1, NULL, 'Root'), (2, 1, 'Child'), (3, 2, 'Grandchild'), (4, NULL, 'Other');" +
				"CREATE TABLE cyralor_tests.sales (region text, yr int, amount int);" +
				"INSERT INTO cyralor_tests.sales VALUES ('North', 2001, 10), ('North', 2001, 5), ('North', 2002, 7), ('South', 2002, 3);" +
				"CREATE TABLE cyralor_tests.installs (component text, version text, installs int);" +
				"INSERT INTO cyralor_tests.installs VALUES ('core', '1.5', 4), ('core', '2.0', 6), ('web', '2.0', 1);" +
				"CREATE TABLE cyralor_tests.notes (id int, body text, due timestamp);");
		}

		public void Dispose()
		{
		}

		private static string Env(string name, string fallback)
		{
			string value = Environment.GetEnvironmentVariable(name);
			return string.IsNullOrEmpty(value) ? fallback : value;
		}

		private static void Execute(string connectionString, string sql)
		{
			using (NpgsqlConnection connection = new NpgsqlConnection(connectionString))
			{
				connection.Open();
				using (NpgsqlCommand command = new NpgsqlCommand(sql, connection))
				{
					command.ExecuteNonQuery();
				}
			}
		}


		// The loaded configuration is read-only; its flag is named readOnly in Mono and bReadOnly in .NET Framework.
		private static void SetReadOnly(object element, bool value)
		{
			for (Type t = element.GetType(); t != null; t = t.BaseType)
			{
				foreach (string name in new string[] { "readOnly", "bReadOnly", "_bReadOnly" })
				{
					FieldInfo field = t.GetField(name, BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.DeclaredOnly);
					if (field != null && field.FieldType == typeof(bool)) field.SetValue(element, value);
				}
			}
		}
	}

	/// <summary>
	/// Base of the database tests: no request is current while they run (see PgDatabase).
	/// </summary>
	public abstract class PgTest
	{
		protected PgTest()
		{
			HttpContext.Current = null;
		}
	}

	[CollectionDefinition("pg")]
	public class PgCollection : ICollectionFixture<PgDatabase>
	{
	}
}
