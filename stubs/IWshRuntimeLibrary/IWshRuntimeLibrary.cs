// Stand-in for the Windows Script Host (IWshRuntimeLibrary): WshShell.CreateShortcut gives a
// shortcut whose Save writes it as a file of "Name=value" lines at its path.
using System.IO;
using System.Runtime.InteropServices;

namespace IWshRuntimeLibrary
{
	[ComImport, Guid("41904400-BE18-11D3-A28B-00104BD35090"), CoClass(typeof(WshShellClass))]
	public interface WshShell
	{
		object CreateShortcut(string PathLink);
	}

	public interface IWshShortcut
	{
		string FullName { get; }
		string TargetPath { get; set; }
		int WindowStyle { get; set; }
		string Description { get; set; }
		string WorkingDirectory { get; set; }
		string IconLocation { get; set; }
		void Save();
	}

	public class WshShellClass : WshShell
	{
		public object CreateShortcut(string PathLink)
		{
			return new WshShortcut(PathLink);
		}
	}

	public class WshShortcut : IWshShortcut
	{
		public WshShortcut(string fullName)
		{
			FullName = fullName;
		}

		public string FullName { get; private set; }
		public string TargetPath { get; set; }
		public int WindowStyle { get; set; }
		public string Description { get; set; }
		public string WorkingDirectory { get; set; }
		public string IconLocation { get; set; }

		public void Save()
		{
			// Windows' desktop and menu folders always exist; a fresh Linux account may lack them.
			Directory.CreateDirectory(Path.GetDirectoryName(FullName));
			File.WriteAllLines(FullName, new[]
			{
				"TargetPath=" + TargetPath,
				"WindowStyle=" + WindowStyle,
				"Description=" + Description,
				"WorkingDirectory=" + WorkingDirectory,
				"IconLocation=" + IconLocation,
			});
		}
	}
}
