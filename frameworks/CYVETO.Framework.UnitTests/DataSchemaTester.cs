/*
 * Checks that every strongly-typed DataSet in an assembly still matches the live database table of
 * the same name. Test builds each DataSet subclass that has a parameterless constructor and passes
 * each of its tables to ValidateDataTableSchema. That method reads the database table's schema
 * through ConnectionString and compares the columns by position on every property named in
 * ValidateProperties. Mismatches are written to ErrorWriter instead of thrown, so one run reports
 * every difference, and AssertTest turns a failed run into an NUnit failure.
 */
#region Using Directives

using System;
using System.Collections.Specialized;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Reflection;
using System.Text;

using NUnit.Framework;

#endregion

namespace CYVETO.Framework.UnitTests
{
	/// <summary>
	/// Validates the schema of strongly-typed datasets against the database schema.
	/// </summary>
	public class DataSchemaTester : BaseTester
	{
		private string connectionString = "";
		/// <summary>
		/// Names of DataColumn properties that are read by reflection and compared for equality; a
		/// name that is not a DataColumn property makes GetPropertyValue throw AssertionException.
		/// </summary>
		private StringCollection validateProperties = new StringCollection();
		/// <summary>
		/// A listed column is skipped for every property, but it still counts toward the
		/// column-count check.
		/// </summary>
		private StringCollection ignoreColumnNames = new StringCollection();

		public DataSchemaTester()
		{
			validateProperties.AddRange(
				new string[] {"AllowDBNull",
								"AutoIncrement",
								"AutoIncrementSeed",
								"AutoIncrementStep",
								"ColumnName",
								"DataType" });
		}

		#region Properties

		public string ConnectionString
		{
			get { return connectionString; }
			set { connectionString = value; }
		}

		public StringCollection ValidateProperties
		{
			get	{ return validateProperties; }
		}

		public StringCollection IgnoreColumnNames
		{
			get	{ return ignoreColumnNames; }
		}

		#endregion

		#region Methods

		public void AssertTest(Assembly asm)
		{
			if (Test(asm) == false)
			{
				Assert.Fail("Schema changes found. Strongly-typed dataset does not match database schema." +
					Environment.NewLine + this.ErrorMessage);
			}
		}

		public bool Test(Assembly asm)
		{
			Trace.WriteLine("Validating strongly-typed datasets with database schema");
			Trace.WriteLine(string.Format("    ConnectionString:  {0}", this.ConnectionString));
			Trace.WriteLine(string.Format("    Data Assembly:     {0}", asm.FullName));
			
			return Test(asm.GetTypes());
		}

		public bool Test(Type[] types)
		{
			this.ClearError();
			// Stays true only if every dataset passes; types that are not DataSets, or that have
			// no parameterless constructor, are skipped without affecting it.
			bool bValidated = true;

			foreach(Type t in types)
			{
				if (t.IsSubclassOf(typeof(DataSet)))
				{
					ConstructorInfo ctor = t.GetConstructor(Type.EmptyTypes);
					if (ctor != null)
					{
						Trace.Write("Validating strongly-typed dataset: ");
						Trace.Write(t.FullName);
										
						// Errors thrown inside the dataset's constructor arrive wrapped in
						// TargetInvocationException; other exceptions, such as a failed database
						// query, propagate out of Test.
						try
						{
							DataSet ds = (DataSet)ctor.Invoke(null);
							if (ValidateDataSetSchema(ds))
								Trace.WriteLine(" ... Passed.");
									
							else
							{
								bValidated = false;
								Trace.WriteLine(" ... Failed.");
							}
						}
						catch(TargetInvocationException)
						{
							bValidated = false;
							this.ErrorWriter.WriteLine("Cannot instantiate {0}", t.FullName);
							Trace.WriteLine(" ... Failed.");
						}
					}
				}
			}
			return bValidated;
		}

		public bool ValidateDataSetSchema(DataSet dst)
		{
			bool bValidated = true;
			foreach (DataTable dt in dst.Tables)
			{
				if (ValidateDataTableSchema(dt) == false)
					bValidated = false;
			}
			return bValidated;
		}

		public bool ValidateDataTableSchema(DataTable currentTable)
		{
			string tableName = currentTable.TableName;
						
			// get the table from the database
			string sqlStmt = String.Format("SELECT TOP 0 * FROM {0}", tableName);
			SqlConnection conn = new SqlConnection(this.ConnectionString);
			SqlCommand cmd = new SqlCommand(sqlStmt, conn);
			SqlDataAdapter da = new SqlDataAdapter(cmd);

			DataTable dbTable = new DataTable();
			// TOP 0 returns no rows, so FillSchema picks up only the column definitions; the
			// adapter opens the connection for this call and closes it again.
			da.FillSchema(dbTable, SchemaType.Source);

			// Columns are paired by ordinal below, so a count difference ends the check for this
			// table at once.
			if (dbTable.Columns.Count != currentTable.Columns.Count)
			{
				this.ErrorWriter.WriteLine("Schema changes for {0}: column count changed.", tableName);
				return false;
			}
			
			// check the schemas properties, column by column
			bool bValidated = true;
			for(int i = 0; i < currentTable.Columns.Count; i++)
			{
				DataColumn dbColumn = dbTable.Columns[i];
				// Pairing is by position, not by name, so a reordered column is reported as a
				// ColumnName change.
				DataColumn expectedColumn = currentTable.Columns[i];

				string columnName = expectedColumn.ColumnName;
						
				if (this.ignoreColumnNames.Contains(columnName))
					continue;

				// The table and column names are fixed here, leaving {0}, {1} and {2} for the
				// property name, the database value and the dataset value, e.g. "Schema changes
				// for Orders: Column Qty DataType changed from System.Int64 to System.Int32."
				StringBuilder format = new StringBuilder();
				format.AppendFormat("Schema changes for {0}: ", tableName);
				format.AppendFormat("Column {0} ", columnName);
				format.Append("{0} changed from {1} to {2}.");
				string errorFormat = format.ToString();

				foreach(string property in this.ValidateProperties)
				{
					if (ValidatePropertyEqual(dbColumn, expectedColumn, property, errorFormat) == false)
						bValidated = false;
				}
			}
			return bValidated;
		}

		private bool ValidatePropertyEqual(object expected, object actual, 
											string propertyName, string format)
		{
			object expectedValue = this.GetPropertyValue(expected, propertyName);
			object actualValue = this.GetPropertyValue(actual, propertyName);

			if (expectedValue.Equals(actualValue))
				return true;

			this.ErrorWriter.WriteLine(format, propertyName,
										expectedValue, actualValue);
			return false;
		}

		private object GetPropertyValue(object o, string propertyName)
		{
			PropertyInfo prop = o.GetType().GetProperty(propertyName);
			if (prop == null)
				throw new AssertionException(String.Format("Object does not contain {0} property.", propertyName));
			
			return prop.GetValue(o, null);
		}

		#endregion
	}
}
