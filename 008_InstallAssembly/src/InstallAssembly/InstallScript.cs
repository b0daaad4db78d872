/*
 * Custom setup actions run by the installation framework. On install, they read the install
 * directory, icon flags and language from the install context and save them in the saved state.
 * They then optionally create desktop and Programs-menu shortcuts, write 1 to a registry value and
 * launch the settings wizard. On uninstall, they rebuild the same parameters from the saved state,
 * delete the shortcuts and the Programs-menu folder, and write 0 to the registry value. Finally
 * they ask through SetupBox whether to keep settings, and a No answer deletes the whole install
 * directory.
 */
using System;
using System.Collections;
using System.Configuration.Install;
using System.IO;
using System.Diagnostics;
using Microsoft.Win32;
using System.ComponentModel;
using System.Windows.Forms;

namespace InstallAssembly
{
	/// <summary>
	/// RunInstaller(true) lets installer tooling find this class and run its Install and Uninstall
	/// overrides.
	/// </summary>
	[RunInstaller(true)]
	public class InstallScript : Installer
	{
		/// <summary>
		/// Set to the install directory by StartWizard, the only member that reads it.
		/// </summary>
		private string ProductPath = String.Empty;

		/// <summary>
		/// File name of the wizard executable, looked up inside the install directory.
		/// </summary>
		private const string WizardExe = @"SettingsWizard.exe";
		private const string Product = @"Velvavan";
        /// <summary>
        /// Name of the folder created under the Programs menu folder to hold the menu shortcut;
        /// RemoveStartMenuIcon deletes this folder recursively.
        /// </summary>
        private const string Manufacturer = @"ZenneTro";

		public InstallScript()
		{
		}
		
		/// <summary>
		/// Parameters are saved before any other step runs, so they reach the saved state even if a
		/// later step throws; the empty catch keeps a failed step from stopping base.Install.
		/// </summary>
		public override void Install(IDictionary stateSaver)
		{
			InstallerCustomParameters customParameters = new InstallerCustomParameters(this.Context);
			SaveCustomParametersInStateSaverDictionary(stateSaver, customParameters);
			
			try
			{
				SetAPITimeout(1);
				// Only the exact value 1 creates a shortcut; a missing or unparsable parameter is
				// read as 0 and skips it.
				if (customParameters.DesktopIcon == 1)
				    CreateDesktopIcon(customParameters);
				if (customParameters.StartMenuIcon == 1)
					CreateStartMenuIcon(customParameters);
				StartWizard(customParameters);
			}
			catch {}
			
			base.Install(stateSaver);
		}

		/// <summary>
		/// Values are read from savedState rather than the context, because Install wrote them
		/// there.
		/// </summary>
		public override void Uninstall(IDictionary savedState)
		{
			InstallerCustomParameters customParameters = new InstallerCustomParameters(savedState);
			base.Uninstall(savedState);
			
			try
			{
				// An exception from any step ends the remaining steps at the outer empty catch, so
				// later steps run only if earlier ones succeed or catch their own errors.
				RemoveFromStartUp();
				RemoveDesktopIcon(customParameters);
				RemoveStartMenuIcon(customParameters);
				SetAPITimeout(0);
				// Asked last, after the shortcuts are removed; a No answer deletes the whole
				// install directory.
				RequestCompletelyRemove(customParameters);
			}
			catch {}
		}

		/// <summary>
		/// Each key is overwritten if present and added otherwise, since IDictionary.Add throws on
		/// a duplicate key. Icon flags are stored via ToString, so a missing flag is saved as "0".
		/// </summary>
		private void SaveCustomParametersInStateSaverDictionary(IDictionary stateSaver,
			InstallerCustomParameters customParameters)
		{
			if (stateSaver.Contains(InstallerCustomParameters.Keys.InstallDir))
				stateSaver[InstallerCustomParameters.Keys.InstallDir] = customParameters.InstallDir;
			else
				stateSaver.Add(InstallerCustomParameters.Keys.InstallDir, customParameters.InstallDir);

			if (stateSaver.Contains(InstallerCustomParameters.Keys.DesktopIcon))
				stateSaver[InstallerCustomParameters.Keys.DesktopIcon] = customParameters.DesktopIcon.ToString();
			else
				stateSaver.Add(InstallerCustomParameters.Keys.DesktopIcon, customParameters.DesktopIcon.ToString());

			if (stateSaver.Contains(InstallerCustomParameters.Keys.StartMenuIcon))
				stateSaver[InstallerCustomParameters.Keys.StartMenuIcon] = customParameters.StartMenuIcon.ToString();
			else
				stateSaver.Add(InstallerCustomParameters.Keys.StartMenuIcon, customParameters.StartMenuIcon.ToString());

            if (stateSaver.Contains(InstallerCustomParameters.Keys.Language))
                stateSaver[InstallerCustomParameters.Keys.Language] = customParameters.Language;
            else
                stateSaver.Add(InstallerCustomParameters.Keys.Language, customParameters.Language);
		}

		// Set APITimeOut for Skype
		private void SetAPITimeout(int value)
		{
			RegistryKey delKey;
			// Opens the key for writing; if it does not exist, nothing is created and the call has
			// no effect.
			delKey = Registry.CurrentUser.OpenSubKey(@"Software\Skype\Phone\UI", true);
			if (delKey != null)
			{
				delKey.SetValue("APITimeoutDisabled", value, RegistryValueKind.DWord);
				delKey.Close();
			}
		}
		
		// Run Setting Wizard
		private void StartWizard(InstallerCustomParameters customParameters)
		{
			try
			{
				Process process;
				ProductPath = customParameters.InstallDir;
                string wizardLanguage = customParameters.Language;
                // The switch replaces the initial value: "ru" becomes "bg-BG", and any other
                // value, including null, becomes "en-US"; the result is passed to the wizard as
                // lang=<value>.
                switch (customParameters.Language)
                {
                    case "ru":
                        wizardLanguage = "bg-BG";
                        break;

                    default:
                        wizardLanguage = "en-US";
                        break;
                }

				// The wizard starts only if its executable exists; the process is not waited on,
				// so Install continues while it runs.
				if (File.Exists(Path.Combine(ProductPath, WizardExe)))
				{
					process = new Process();
					process.EnableRaisingEvents = true;
					process.StartInfo.WorkingDirectory = ProductPath;
					process.StartInfo.FileName = Path.Combine(ProductPath, WizardExe);
                    process.StartInfo.Arguments = @"lang=" + wizardLanguage;
					process.StartInfo.ErrorDialog = false;
					process.Start();
				}
			}
			catch (Exception) {}
		}

		/// <summary>
		/// Mono has no Programs or Startup folder: there the desktop's menu and autostart folders
		/// (freedesktop.org) stand for them.
		/// </summary>
		private static string FolderPath(Environment.SpecialFolder folder)
		{
			// An empty result means the platform has no mapping for that folder; any unmapped
			// folder other than Startup, such as Programs, falls back to
			// LocalApplicationData\applications.
			string path = Environment.GetFolderPath(folder);
			if (path != String.Empty)
				return path;
			if (folder == Environment.SpecialFolder.Startup)
				return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "autostart");
			return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "applications");
		}

		// Remove from StartUp
		private void RemoveFromStartUp()
		{
			// Goes through FolderPath, so an unmapped Startup folder resolves to the autostart
			// fallback.
			string startup = FolderPath(Environment.SpecialFolder.Startup);
			try
			{
				if (File.Exists(startup + @"\" + "Velvavan.lnk"))
					File.Delete(startup + @"\" + "Velvavan.lnk");
			}
			catch {}
		}

		//Create Desktop Icon
		private void CreateDesktopIcon(InstallerCustomParameters customParameters)
		{
			IWshRuntimeLibrary.WshShell wshshell;
			IWshRuntimeLibrary.IWshShortcut iShortcut;
			string desktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop);
			try
			{
				wshshell = new IWshRuntimeLibrary.WshShellClass();
				// Any existing shortcut is deleted first, so the new one replaces it.
				if (File.Exists(desktopPath + @"\" + "Velvavan.lnk"))
					File.Delete(desktopPath + @"\" + "Velvavan.lnk");
				iShortcut = wshshell.CreateShortcut(desktopPath + @"\" + "Velvavan.lnk") as IWshRuntimeLibrary.IWshShortcut;
				// The target, working directory and icon all sit in the install directory;
				// WindowStyle 1 opens the program in a normal window.
				iShortcut.TargetPath = Path.Combine(customParameters.InstallDir, "Velvavan.exe");
				iShortcut.WindowStyle = 1;
				iShortcut.Description = "Velvavan " + Application.ProductVersion;
				iShortcut.WorkingDirectory = customParameters.InstallDir;
				iShortcut.IconLocation = Path.Combine(customParameters.InstallDir, "velvavan.ico");
				iShortcut.Save();
			}
			catch {}
		}

		//Remove Desktop Icon
		private void RemoveDesktopIcon(InstallerCustomParameters customParameters)
		{
			string desktopPath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop);
			
			try
			{
				// The shortcut is removed only when the saved flag shows that Install created it.
				if (customParameters.DesktopIcon == 1)
				{
					if (File.Exists(desktopPath + @"\" + "Velvavan.lnk"))
                        File.Delete(desktopPath + @"\" + "Velvavan.lnk");
				}
			}
			catch {}
		}

		//Create StartMenu Icon
		private void CreateStartMenuIcon(InstallerCustomParameters customParameters)
		{
			IWshRuntimeLibrary.WshShell wshshell;
			IWshRuntimeLibrary.IWshShortcut iShortcut;
			string programsPath = FolderPath(Environment.SpecialFolder.Programs);
            string productNameFolderPath = programsPath + @"\" + Manufacturer;

            // The folder is created outside the try, so a failure here propagates to Install's
            // catch and also skips StartWizard.
            if(!Directory.Exists(productNameFolderPath))
            {
                Directory.CreateDirectory(productNameFolderPath);
            }

			try
			{
				wshshell = new IWshRuntimeLibrary.WshShellClass();
				if (File.Exists(productNameFolderPath + @"\" + "Velvavan.lnk"))
					File.Delete(productNameFolderPath + @"\" + "Velvavan.lnk");
				iShortcut = wshshell.CreateShortcut(productNameFolderPath + @"\" + "Velvavan.lnk") as IWshRuntimeLibrary.IWshShortcut;
				iShortcut.TargetPath = Path.Combine(customParameters.InstallDir, "Velvavan.exe");
				iShortcut.WindowStyle = 1;
				iShortcut.Description = "Velvavan " + Application.ProductVersion;
				iShortcut.WorkingDirectory = customParameters.InstallDir;
				iShortcut.IconLocation = Path.Combine(customParameters.InstallDir, "velvavan.ico");
				iShortcut.Save();
			}
			catch {}
		}

		//Remove StartMenu Icon
		private void RemoveStartMenuIcon(InstallerCustomParameters customParameters)
		{
			string programsPath = FolderPath(Environment.SpecialFolder.Programs);
            string productNameFolderPath = programsPath + @"\" + Manufacturer;

			// Runs only when the saved flag is 1, and then deletes the manufacturer folder
			// recursively, including anything else placed in it.
			if (customParameters.StartMenuIcon == 1)
			{
                if (Directory.Exists(productNameFolderPath))
                {
                    try
                    {
                        Directory.Delete(productNameFolderPath, true);
                    }
                    catch (Exception) {}
                }
			}
		}

		//Request Removal the Program
		private void RequestCompletelyRemove(InstallerCustomParameters customParameters)
		{
            string title;
            string message;
            string btnYesText;
            string btnNoText;

            // Only "ru" selects the alternate texts; any other value or null uses the English
            // texts.
            switch (customParameters.Language)
            {
                case "ru":
                    title = "Информация";
                    message = "ВНИМАНИЕ! Искате ли да запазите настройките си?";
                    btnYesText = "&Да";
                    btnNoText = "&Не";
                    break;

                default:
                    title = "Info";
                    message = "WARNING! Do you wish to keep your configuration settings?";
                    btnYesText = "&Yes";
                    btnNoText = "&No";
                    break;
            }

            global::InstallScript.SetupBox tempBox = new global::InstallScript.SetupBox(title,
                message, btnYesText, btnNoText);
			// Only a No result deletes the install directory; any other result keeps the files.
			if (tempBox.ShowDialog() == DialogResult.No)
				CompletelyRemove(customParameters);
			tempBox = null;
		}
		
		// Completely Remove
		private void CompletelyRemove(InstallerCustomParameters customParameters)
		{
			try
			{
				// The install directory is deleted recursively and only if it still exists; errors
				// are ignored.
				if (Directory.Exists(customParameters.InstallDir))
					Directory.Delete(customParameters.InstallDir, true);
			}
			
			catch {}
		}
	}
}
