/*
 * Runs an end-to-end database test. After the user confirms, it creates a test database through a
 * deployment form, runs a reconcile pass against it, then drops it. The database is dropped
 * whether reconciliation succeeded or not, once creation has succeeded.
 */
using System;
using System.Data;
using System.Data.Sql;
using System.Data.SqlClient;
using System.Windows.Forms;
using CYVETO.Framework.Data.SqlServer.WindowsUI;

namespace CYVETO.Framework.UnitTests
{
	public class DataBaseConfigTester
	{
		public const string SUCCESS_INFO = "Test succeeded";

		private DatabaseDeployForm _deployForm;

		public DataBaseConfigTester()
		{
		}

		/// <summary>
		/// Returns SUCCESS_INFO or a failure text and never throws for a failed step, although
		/// DropTestDB can throw. The Config object is changed in place.
		/// </summary>
		public string DeployReconcileTester(DBConfig Config)
		{
			if (MessageBox.Show("This test will create a new database and then drop it, do you want to continue?",
								"Continue", MessageBoxButtons.YesNo) == DialogResult.No)
				return "Canceled by user";

			_deployForm = new DatabaseDeployForm(Config);
			_deployForm.IsATest = true;
			DialogResult deployResult = _deployForm.ShowDialog();
			_deployForm.Dispose();
			if (deployResult != DialogResult.OK)
				return "Failed to create test database";

			// Switches the same config to reconcile mode, so the helper compares against the
			// database just created.
			Config.IsReconcile = true;
			
			DialogResult result;
			try
			{
				SqlDeployHelper helper = new SqlDeployHelper(Config);
				result = helper.BeginProcess();
			}
			finally
			{
				// Runs before the result is checked, so the database is removed even when
				// reconciliation fails.
				DropTestDB(Config);
			}

			if (result == DialogResult.OK)
				return SUCCESS_INFO;
			else
				return "Reconciliation failed";
		}

		public void DropTestDB(DBConfig Config)
		{
			SqlConnectionStringBuilder masterBuilder = new SqlConnectionStringBuilder(Config.ConnectionBuilder.ConnectionString);
			// Sets the catalog of the connection string to master, because a database
			// cannot be dropped while connected to it.
			masterBuilder.InitialCatalog = "master";
			string master_connstring = masterBuilder.ConnectionString;
			SqlConnection conn = new SqlConnection(master_connstring);
			SqlCommand cmd = new SqlCommand();
			cmd.Connection = conn;
			try
			{
				conn.Open();
				DataSet spidDS = new DataSet();
				// Lists every session attached to the test database; each one is killed, because
				// DROP DATABASE fails while connections remain open.
				SqlDataAdapter adapter = new SqlDataAdapter("SELECT spid FROM master..sysprocesses WHERE dbid = DB_ID(@dbName)", conn);
				adapter.SelectCommand.Parameters.AddWithValue("@dbName", Config.NewDatabaseName);
				adapter.Fill(spidDS);
				foreach (DataRow row in spidDS.Tables[0].Rows)
				{
					cmd.CommandText = "Kill " + row[0].ToString();
					cmd.ExecuteNonQuery();
				}

				// Doubling any ']' keeps a name containing that character inside the bracketed
				// identifier.
				cmd.CommandText = "DROP DATABASE [" + Config.NewDatabaseName.Replace("]", "]]") + "]";
				cmd.ExecuteNonQuery();
			}
			catch (SqlException qe)
			{
				// Only SQL errors are rewrapped with the original message; the finally block
				// closes the connection in every case.
				throw new ApplicationException("Error: Cannot drop new database - " + qe.Message);
			}
			finally
			{
				conn.Close();
				conn.Dispose();
			}
		}
	}
}
