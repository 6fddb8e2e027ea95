/*
 * Runs an interactive check that reports can be published and then removed. After the user
 * confirms, StartTest shows the database deployment dialog and copies the chosen connection string
 * and database name into the reporting configuration as its data source. It then opens the publish
 * form, asserts that the form closes with OK, and removes the publication through ReportRemover
 * under a progress dialog.
 */
#region Using Directives

using System;
using System.Windows.Forms;

using NUnit.Framework;

using CYVETO.Framework.ReportingServices.WindowsUI;
using CYVETO.Framework.WindowsUI;
using CYVETO.Framework.Data.SqlServer.WindowsUI;

#endregion

namespace CYVETO.Framework.UnitTests
{
	public class ReportingServiceConfigTester
	{
		public ReportingServiceConfigTester()
		{
		}

		public void StartTest(DBConfig dbConfig, RSConfig rsConfig)
		{
			// Answering No returns without asserting, so the test passes without touching any
			// report.
			if (MessageBox.Show("This test will create a new report and then drop it, do you want to continue?", "Continue", MessageBoxButtons.YesNo)
				== DialogResult.No)
				return ; 

			GetDataSourceFromDBDeployForm(dbConfig, rsConfig);
			
			ConfigAndDropAReport(rsConfig);

		}

		private void GetDataSourceFromDBDeployForm(DBConfig dbConfig, RSConfig rsConfig)
		{
			using (DatabaseDeployForm dbForm = new DatabaseDeployForm(dbConfig))
			{
				dbForm.ShowDialog();
			}

			rsConfig.DataSourceConnectionString = dbConfig.ConnectionBuilder.ConnectionString;
			rsConfig.DataSourceName = dbConfig.ConnectionBuilder.DatabaseName;

		}

		private void ConfigAndDropAReport(RSConfig rsConfig)
		{
			using (PublishReportsForm form = new PublishReportsForm(new ReportSetupControl(), rsConfig))
			{
				form.IsAUnitTest = true;
				Assert.AreEqual(form.ShowDialog(), DialogResult.OK, "Failed to create new publication");
			}
			RemoveReports(rsConfig);

		}

		private void RemoveReports(RSConfig Configuration)
		{
			ReportRemover remover = new ReportRemover(Configuration);

			using (ProgressForm progressForm = new ProgressForm("Report Publication"))
			{
				progressForm.CancelEnabled = true;
				progressForm.ShowExceptionsAndPause = true;
				progressForm.ThrowExceptions = false;
				progressForm.AutoClose = true;
				progressForm.TopLevel = true;
				// The remover runs with the configuration's ReportPublication and an empty string as
				// its arguments.
				progressForm.ShowDialog(remover, new Object[]{Configuration.ReportPublication, ""});
			}
		}
	}
}
