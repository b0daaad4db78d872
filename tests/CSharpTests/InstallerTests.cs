/*
 * Runs the installers the way the install host does, installing and then uninstalling into a
 * scratch folder with a new GUID per test instance. Results are checked in shortcuts, the
 * start-menu folder, a current-user registry value, the sync folder and the saved state
 * dictionary. The constructor prepares the folders and resets the registry value, Dispose deletes
 * the scratch tree, and each test passes one Hashtable from Install to Uninstall. The assembly
 * attribute makes all tests run one after another, because they share forms, the desktop, the
 * registry and the current directory.
 */
using System;
using System.Collections;
using System.Configuration.Install;
using System.IO;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

// The tests drive forms: they run one after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CSharpTests
{
	/// <summary>
	/// The installers' own code, run by the host example's logic: install, then uninstall, in a
	/// scratch folder.
	/// </summary>
	[Collection("Installers")]
	public class InstallerTests : IDisposable
	{
		private const string SkypeKey = @"Software\Skype\Phone\UI";
		private readonly string scratch = Path.Combine(Path.GetTempPath(), "install-" + Guid.NewGuid());
		private readonly string desktopShortcut = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "Velvavan.lnk");
		/// <summary>
		/// The start-menu entry is expected under LocalApplicationData in applications/ZenneTro.
		/// </summary>
		private readonly string menuFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "applications", "ZenneTro");

		public InstallerTests()
		{
			Directory.CreateDirectory(Path.Combine(scratch, "Velvavan"));
			// The desktop folder may not exist on a test machine, so it is created before any
			// shortcut is written.
			Directory.CreateDirectory(Path.GetDirectoryName(desktopShortcut));
			// Each test starts with the value at 0, so a 1 after Install shows that the installer
			// set it.
			using (RegistryKey skype = Registry.CurrentUser.CreateSubKey(SkypeKey))
				skype.SetValue("APITimeoutDisabled", 0, RegistryValueKind.DWord);
		}

		public void Dispose()
		{
			// Deletes recursively, including any install folder an uninstall kept.
			Directory.Delete(scratch, true);
		}

		/// <summary>
		/// Turns "/Name=value" into a parameter. For example, "/DesktopIcon=1" gives key
		/// "DesktopIcon" and value "1". A parameter without '=' makes Substring throw
		/// ArgumentOutOfRangeException.
		/// </summary>
		private static InstallContext Parameters(params string[] parameters)
		{
			InstallContext context = new InstallContext();
			foreach (string parameter in parameters)
				context.Parameters[parameter.Substring(1, parameter.IndexOf('=') - 1)] = parameter.Substring(parameter.IndexOf('=') + 1);
			return context;
		}

		private static Installer InstallScript(InstallContext context)
		{
			// Takes the first installer that the host finds in the InstallScript assembly.
			return InstallHost.Program.Installers(typeof(InstallAssembly.InstallScript).Assembly.Location, context)[0];
		}

		/// <summary>
		/// Uninstalls, answering the keep-settings prompt with the button named.
		/// </summary>
		private static void UninstallAnswering(IDictionary state, string button)
		{
			// A Windows Forms timer ticks only while a message loop runs on this thread. Every 100
			// ms it looks for an open SetupBox and clicks the named button, searching the box's
			// child controls as well.
			Timer answer = new Timer { Interval = 100 };
			answer.Tick += (sender, e) =>
			{
				foreach (Form form in Application.OpenForms)
				{
					if (form is InstallScript.SetupBox)
					{
						// Stopped before the click, so the box is not answered twice.
						answer.Stop();
						((Button) form.Controls.Find(button, true)[0]).PerformClick();
						return;
					}
				}
			};
			answer.Start();
			InstallHost.Program.Uninstall(InstallScript(new InstallContext()), state);
			// The timer is disposed once Uninstall has returned.
			answer.Dispose();
		}

		private static object ApiTimeoutDisabled()
		{
			// OpenSubKey returns null for a missing key; the constructor has created it.
			using (RegistryKey skype = Registry.CurrentUser.OpenSubKey(SkypeKey))
				return skype.GetValue("APITimeoutDisabled");
		}

		[Fact]
		public void InstallMakesShortcutsAndUninstallAnsweredNoRemovesAll()
		{
			string installDir = Path.Combine(scratch, "Velvavan");
			Hashtable state = new Hashtable();
			InstallHost.Program.Install(InstallScript(Parameters("/InstallDir=" + installDir, "/DesktopIcon=1", "/StartMenuIcon=1", "/Language=en")), state);

			Assert.Equal(installDir, state["InstallDir"]);
			Assert.Equal("1", state["DesktopIcon"]);
			Assert.Equal(1, ApiTimeoutDisabled());
			// The shortcut is read as text lines, and one of them must name the installed exe.
			Assert.Contains("TargetPath=" + Path.Combine(installDir, "Velvavan.exe"), File.ReadAllLines(desktopShortcut));
			Assert.True(File.Exists(Path.Combine(menuFolder, "Velvavan.lnk")));

			// No removes everything: both shortcuts and the install folder go, and the registry
			// value returns to 0.
			UninstallAnswering(state, "btnNo");
			Assert.False(File.Exists(desktopShortcut));
			Assert.False(Directory.Exists(menuFolder));
			Assert.Equal(0, ApiTimeoutDisabled());
			Assert.False(Directory.Exists(installDir));
		}

		[Fact]
		public void UnaskedOrUnreadableIconsAreNotMadeAndYesKeepsTheSettings()
		{
			string installDir = Path.Combine(scratch, "Velvavan");
			Hashtable state = new Hashtable();
			// "yes" is not read as an asked-for icon: the state records "0", just as with an
			// explicit 0.
			InstallHost.Program.Install(InstallScript(Parameters("/InstallDir=" + installDir, "/DesktopIcon=yes", "/StartMenuIcon=0")), state);
			Assert.Equal("0", state["DesktopIcon"]);
			Assert.False(File.Exists(desktopShortcut));
			Assert.False(Directory.Exists(menuFolder));

			// Yes keeps the settings, and the install folder stays.
			UninstallAnswering(state, "btnYes");
			Assert.True(Directory.Exists(installDir));
		}

		[Fact]
		public void MobileFilesGoToTheSyncFolderAndTheApplicationManager()
		{
			string sync = Path.Combine(scratch, "sync");
			string staged = Path.Combine(scratch, "Temp", "VelvavanM");
			Directory.CreateDirectory(sync);
			Directory.CreateDirectory(staged);
			// The .ini names the cab that the application manager log must show later.
			File.WriteAllLines(Path.Combine(staged, "VelvavanM.ini"), new[] { "[VelvavanM]", "CabFiles = VelvavanM.cab" });
			File.WriteAllText(Path.Combine(staged, "VelvavanM.cab"), "cab");
			// Registers the scratch sync folder before the mobile installer runs.
			ActiveSync.Program.Main(new[] { "--register", sync });
			string previous = Environment.CurrentDirectory;
			// The current directory moves to scratch, where the staged Temp folder lies. The
			// finally block restores it so later tests run from the old directory.
			Environment.CurrentDirectory = scratch;
			try
			{
				Hashtable state = new Hashtable();
				Installer mobile = InstallHost.Program.Installers(typeof(InstallerDLL.CustomInstaller).Assembly.Location, new InstallContext())[0];
				InstallHost.Program.Install(mobile, state);
				string appDir = Path.Combine(sync, "Velvavan Mobile");
				Assert.Equal(new[] { "VelvavanM.cab", "VelvavanM.ini" }, Array.ConvertAll(Directory.GetFiles(appDir), Path.GetFileName));
				// The staged folder ends up empty, so the files were moved rather than copied.
				Assert.Empty(Directory.GetFiles(staged));
				// The log may appear only after Install returns, so it is polled for up to 10
				// seconds.
				DateTime until = DateTime.Now.AddSeconds(10);
				while (!File.Exists(Path.Combine(sync, "CEAPPMGR.log")) && DateTime.Now < until)
					System.Threading.Thread.Sleep(50);
				// The log has the cab line without the spaces that the .ini line has.
				Assert.Contains("CabFiles=VelvavanM.cab", File.ReadAllText(Path.Combine(sync, "CEAPPMGR.log")));

				InstallHost.Program.Uninstall(mobile, state);
				Assert.False(Directory.Exists(appDir));
			}
			finally
			{
				Environment.CurrentDirectory = previous;
			}
		}
	}
}
