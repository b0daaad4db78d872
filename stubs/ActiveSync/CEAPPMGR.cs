// Stand-in for ActiveSync's application manager (CEAPPMGR.EXE), which installs a program on the
// connected phone from the .ini that names its CAB files.
//   CEAPPMGR.exe --register syncfolder   registers ActiveSync as its setup does: the sync folder
//                                        (InstalledDir) and the path of CEAPPMGR.EXE
//   CEAPPMGR.exe file.ini                records in syncfolder/CEAPPMGR.log what it was asked to
//                                        install: the .ini and the CAB files it names
using System;
using System.IO;
using Microsoft.Win32;

namespace ActiveSync
{
	public static class Program
	{
		private const string SyncKey = @"SOFTWARE\Microsoft\Windows CE Services";
		private const string AppPathKey = @"SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\CEAPPMGR.EXE";

		public static int Main(string[] args)
		{
			if (args.Length == 2 && args[0] == "--register")
			{
				using (RegistryKey sync = Registry.LocalMachine.CreateSubKey(SyncKey))
					sync.SetValue("InstalledDir", Path.GetFullPath(args[1]));
				using (RegistryKey appPath = Registry.LocalMachine.CreateSubKey(AppPathKey))
					appPath.SetValue(null, typeof(Program).Assembly.Location);
				return 0;
			}
			string syncFolder;
			using (RegistryKey sync = Registry.LocalMachine.OpenSubKey(SyncKey))
				syncFolder = (string) sync.GetValue("InstalledDir");
			string ini = args[0].Trim('"');
			string cabFiles = "";
			foreach (string line in File.ReadAllLines(ini))
			{
				if (line.StartsWith("CabFiles", StringComparison.OrdinalIgnoreCase))
					cabFiles = line.Substring(line.IndexOf('=') + 1).Trim();
			}
			File.AppendAllText(Path.Combine(syncFolder, "CEAPPMGR.log"), DateTime.Now.ToString("s") + " install " + ini + " CabFiles=" + cabFiles + Environment.NewLine);
			return 0;
		}
	}
}
