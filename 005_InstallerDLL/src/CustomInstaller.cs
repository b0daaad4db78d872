using System;
using System.ComponentModel;
using System.Configuration.Install;
using System.IO;
using System.Diagnostics;
using Microsoft.Win32;

namespace InstallerDLL
{
	[System.ComponentModel.RunInstaller(true)]
	public class CustomInstaller : System.Configuration.Install.Installer
	{
		// Registry paths and keys used
		private const string CEAPPMGR_PATH = @"SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\CEAPPMGR.EXE";
		private const string ACTIVESYNC_INSTALL_PATH = @"SOFTWARE\Microsoft\Windows CE Services";
		private const string INSTALLED_DIR = "InstalledDir";

		// Files used
		private const string CEAPPMGR_EXE_FILE = "CEAPPMGR.EXE";
		private const string CEAPPMGR_INI_FILE = "VelvavanM.ini";

		// Subdirectory in the installation directory for the application
		private const string APP_SUBDIR = @"\Velvavan Mobile";

		// Private variables
		private string TEMP_PATH = Path.Combine(System.Environment.SystemDirectory, "Temp", "VelvavanM");

		private System.ComponentModel.IContainer components = null;

		public CustomInstaller()
		{
			InitializeComponent();
			
			BeforeInstall += new InstallEventHandler(CustomInstaller_BeforeInstall);
			AfterInstall += new InstallEventHandler(CustomInstaller_AfterInstall);
			BeforeUninstall += new InstallEventHandler(CustomInstaller_BeforeUninstall);
		}

		/// <summary>
		/// Gets the installation directory from the active sync registry path.
		/// </summary>
		private string GetAppInstallDirectory()
		{
			RegistryKey installDir = Registry.LocalMachine.OpenSubKey(ACTIVESYNC_INSTALL_PATH);
			if (installDir == null) { throw new Exception("ActiveSync is not installed."); }

			string activeSyncDir = (string)installDir.GetValue(INSTALLED_DIR);
			// APP_SUBDIR begins with a backslash, so "C:\Sync" becomes "C:\Sync\Velvavan Mobile".
			string appDir = activeSyncDir + APP_SUBDIR;

			installDir.Close();
			return appDir;
		}

		private void CustomInstaller_BeforeUninstall(object sender, InstallEventArgs e)
		{
			string appDir = GetAppInstallDirectory();

			// Uninstall app files
			string[] files = Directory.GetFiles(appDir);
			foreach (string file in files)
			{
				File.Delete(file);
			}

			// Delete installation directory
			Directory.Delete(appDir);
		}

		/// <summary>
		/// Deletes temporary application files after installation.
		/// </summary>
		private void CustomInstaller_AfterInstall(object sender, InstallEventArgs e)
		{
			// Only top-level files are listed, matching what BeforeInstall copied.
			string[] files = Directory.GetFiles(TEMP_PATH);
			foreach (string file in files)
			{
				// A file that cannot be deleted is skipped so the remaining staged files are still
				// removed.
				try
				{
					File.Delete(file);
				}
				catch (Exception)
				{
				}
			}
		}

		private void CustomInstaller_BeforeInstall(object sender, InstallEventArgs e)
		{
			// Retrieve active sync installation directory and create subdir for our
			// application.
			string appDir = GetAppInstallDirectory();
			Directory.CreateDirectory(appDir);
			
			// Copy installation files across.
			string[] files = Directory.GetFiles(TEMP_PATH);
			foreach (string file in files)
			{
				// Overwriting lets a reinstall replace copies left by an earlier run.
				File.Copy(file, Path.Combine(appDir, Path.GetFileName(file)), true);
			}

			// Get path to CEAPPMGR
			RegistryKey appMgrPath = Registry.LocalMachine.OpenSubKey(CEAPPMGR_PATH);
			// Without the app manager the files stay in the folder and nothing is sent to the device.
			if (appMgrPath == null) return;
			// GetValue(null) reads the key's default value, which holds the full path of the app
			// manager executable.
			string appPath = (string)appMgrPath.GetValue(null);
			appMgrPath.Close();

			// Install application to PocketPC.
			Process.Start(appPath, "\"" + Path.Combine(appDir, CEAPPMGR_INI_FILE) + "\"");
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}
		#endregion
	}
}
