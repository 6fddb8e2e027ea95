/*
 * Removes any installed copy of the product and reinstalls it from an extracted MSI by running
 * external processes in a fixed order. Run first has the add-in utility close the listed IDE
 * processes, then calls msiexec to uninstall by product code, then calls it again to install the
 * MSI. A step that fails prints its exit code and stops the later steps. The modifier keys passed
 * to the constructor shape only the install command line.
 */
using System;
using System.Windows.Forms;

namespace AlneRio.Bootstrapper
{
	class Bootstrap
	{
		string productId;
		string msiFile;
		string addInUtil;
		string[] args;
		Keys keys;
		/// <summary>
		/// An uninstall that ends with 1605 is accepted, so a machine without a prior install still
		/// goes on to Install.
		/// </summary>
		int ERROR_UNKNOWN_PRODUCT = 1605;

		internal Bootstrap(string productId, string msiFile, string addInUtil, string[] args, Keys keys)
		{
		 	this.productId	= productId;
		 	this.msiFile	= msiFile;
		 	this.addInUtil	= addInUtil;
		 	this.args 		= args;
		 	this.keys		= keys;
		}

		internal void Run()
		{
		 	// Nothing is uninstalled or installed unless the close step exits with 0.
		 	int returnValue = CloseVisualStudio();
		 	if(returnValue !=0)
		 	{
			 	Console.WriteLine("CloseVisualStudio exited with code " + returnValue);
		 		return;
			}
			
		 	returnValue = Uninstall();
		 	if(returnValue!=0 && returnValue!=ERROR_UNKNOWN_PRODUCT)
		 	{
		 	 	Console.WriteLine("Msiexec exited with code " + returnValue);
		 		return;
			}
			
		 	returnValue = Install();
		 	if(returnValue!=0)
		 	{
		 	 	Console.WriteLine("Msiexec exited with code " + returnValue);
		 		return;
			}
		}

		internal int CloseVisualStudio()
		{
		 	string title = "AlneRio.NET";
		 	string message = "The following applications should be closed before continuing:";
		 
		 	// The process names are separated by semicolons, and title and message are quoted so
		 	// their spaces stay in a single argument.
		 	string cmdLine = string.Format(
		 		"closevisualstudio " + 
		 		"/processId:0 " +
		 		"/processNames:devenv;VCExpress;VCSExpress;VWDExpress;VBExpress;Rascal " +
		 		"\"/title:{0}\" " +
		 		"\"/message:{1}\"",
				title,
				message);

		 	// Start new process	
		 	System.Diagnostics.Process process = 
		 		System.Diagnostics.Process.Start(addInUtil, cmdLine);
		 	process.WaitForExit();

		 	return process.ExitCode;
		}

		internal int Uninstall()
		{
		 	// The /x option removes by product code, and /qb- runs it with a reduced basic UI.
		 	string cmdLine = "/qb- /x " + productId;
		 	return start(cmdLine);
		}

		internal int Install()
		{
		 	// Example: with args {"X=1"} and Ctrl and Shift held, the result is /i "path" X=1 /qb-
		 	// ALLUSERS=1. Two or more arguments are ignored.
		 	string arguments = "";

		 	// Check if an option is passed
		 	if(args.Length==1)
		 	 	arguments = " " + args[0];

		 	// Check if Ctrl key is pressed
		 	if((keys & Keys.Control) == Keys.Control)
			 	arguments += " /qb-";
			
		 	// Check if Shift key is pressed
		 	if((keys & Keys.Shift) == Keys.Shift)
			 	arguments += " ALLUSERS=1";
			
		 	// The path is quoted because the temp folder may contain spaces.
		 	string cmdLine = "/i " + '"' + msiFile + '"';
		 	if(arguments.Length!=0)
		 	 	cmdLine += arguments;

		 	return start(cmdLine);
		}

		/// <summary>
		/// Blocks until msiexec exits, which keeps the uninstall and install from overlapping.
		/// </summary>
		private int start(string arguments)
		{
		 	System.Diagnostics.ProcessStartInfo info = 
		 		new System.Diagnostics.ProcessStartInfo("msiexec", arguments);

		 	System.Diagnostics.Process process = 
		 		System.Diagnostics.Process.Start(info);
		 	process.WaitForExit();

		 	return process.ExitCode;
		}

	}
}
