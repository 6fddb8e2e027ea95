/*
 * Starts the installer. It captures the modifier keys held at launch, beeps if any are held,
 * extracts both resources, and runs Bootstrap with a fixed product code. Any exception ends in a
 * message box, and a SecurityException gets a hint to run from a local drive.
 */
using System;
using System.Windows.Forms;
using System.Threading;
using System.Runtime.InteropServices;

namespace AlneRio.Bootstrapper
{
	class EntryPoint
	{
		[DllImport("user32.dll")]
		private static extern bool MessageBeep(int type);

		[STAThread]
		private static void Main(string[] args)
		{
		 	try
		 	{
				go(args);
			}
			catch(System.Security.SecurityException)
		 	{
				MessageBox.Show("The AlneRio.NET installer must be executed from a local drive.", "AlneRio.NET Install Failed");
			}
		 	catch(Exception ex)
			{
			 	MessageBox.Show(ex.ToString(), "AlneRio.NET Install Failed");
			}
		}

		private static void go(string[] args)
		{
		 	// Workaround for double Enter requirement when running updates
		 	Thread.Sleep(1000);

			// Checks if a modifier key is pressed
			Keys modifierKeys = Control.ModifierKeys;
			// The beep confirms that a held key will change the install options.
			if(modifierKeys != Keys.None)
			{
			 	// Status beep
			 	MessageBeep(unchecked((int)0xFFFFFFFF));
			}

			// Extract embedded resources
			string addInUtil	= EmbeddedResources.ExtractAddInUtil();
			// Both files are written before any process starts.
			string msi			= EmbeddedResources.ExtractMsi();
			
			// Bootstrap
			Bootstrap bootstrap = new Bootstrap("{8073D8BC-7651-4ADF-9219-F67DB3C49103}", msi, addInUtil, args, modifierKeys);
			// The command-line args pass through unchanged, and Install uses them only when there
			// is exactly one.
			bootstrap.Run();	
		}
	}
}
