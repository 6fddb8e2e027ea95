/*
 * Copies the assembly's embedded MSI and addinutil.exe resources into the user's temp folder and
 * returns their file paths. Each public method scans the manifest resource names for its file,
 * then extractResource reads the whole resource into memory and writes it out under the name's
 * file part. The finders return null when nothing matches.
 */
using System;
using System.Reflection;
using System.IO;

namespace AlneRio.Bootstrapper
{
	class EmbeddedResources
	{
		internal static string ExtractMsi()
		{
		 	Assembly assembly = Assembly.GetExecutingAssembly();
		 	string resource = findMsiName(assembly);

		 	return extractResource(assembly, resource);
		}

		internal static string ExtractAddInUtil()
		{
		 	Assembly assembly = Assembly.GetExecutingAssembly();
		 	string resource = findAddInUtil(assembly);

		 	return extractResource(assembly, resource);
		}

		private static string extractResource(Assembly assembly, string name)
		{
		 	// Resource names use dots rather than slashes, so "AlneRio.Setup.msi" is kept whole.
		 	string filename = Path.GetFileName(name);
			
		 	using(Stream stream = assembly.GetManifestResourceStream(name))
			{
			 	byte[] buffer = new byte[unchecked((int)stream.Length)];
			 
			 	stream.Read(buffer, 0, buffer.Length);
			 
			 	// FileMode.Create overwrites a file left over from an earlier run.
			 	string path = Path.Combine(Path.GetTempPath(), filename);
			 
			 	using(FileStream fileStream = new FileStream(path, FileMode.Create))
			 	 	fileStream.Write(buffer, 0, buffer.Length);

			 	return path;
			}
		}

		private static string findMsiName(Assembly assembly)
		{
		 	string[] names = assembly.GetManifestResourceNames();
		 	// Returns the first name in manifest order that ends in ".msi". The match is
		 	// case-sensitive.
		 	foreach(string name in names)
			 	if(name.EndsWith(".msi"))
				 	return name;

		 	return null;
		}

		private static string findAddInUtil(Assembly assembly)
		{
		 	string[] names = assembly.GetManifestResourceNames();
		 	// Needs an exact, case-insensitive match, so a name with a namespace prefix is not
		 	// found.
		 	foreach(string name in names)
			 	if(name.ToLower()=="addinutil.exe")
				 	return name;

		 	return null;
		}
	}
}
