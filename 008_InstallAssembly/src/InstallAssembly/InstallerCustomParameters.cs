/*
 * Holds the four custom setup parameters. They are read either from the install context's
 * parameters during Install or from the saved-state dictionary during Uninstall, using the shared
 * key names in Keys.
 */
using System.Collections;
using System.Configuration.Install;

namespace InstallAssembly
{
	class InstallerCustomParameters
	{
		private string _InstallDir;
		private int _DesktopIcon;
		private int _StartMenuIcon;
		private string _Language;

		public string InstallDir
		{
			get { return _InstallDir; }
		}

		public int DesktopIcon
		{
			get { return _DesktopIcon; }
		}

		public int StartMenuIcon
		{
			get { return _StartMenuIcon; }
		}

		public string Language
		{
			get { return _Language; }
		}

		public InstallerCustomParameters(InstallContext installContext)
		{
			_InstallDir = installContext.Parameters[Keys.InstallDir];
			// TryParse leaves the flag at 0 when the parameter is missing or not an integer, and
			// callers treat 0 as off.
			int.TryParse(installContext.Parameters[Keys.DesktopIcon], out _DesktopIcon);
			int.TryParse(installContext.Parameters[Keys.StartMenuIcon], out _StartMenuIcon);
			_Language = installContext.Parameters[Keys.Language];
		}

		public InstallerCustomParameters(IDictionary savedState)
		{
			// Each key is read only if present, so an absent entry keeps the default: null for the
			// strings and 0 for the flags. Values are cast to string because Install stored them
			// as strings.
			if (savedState.Contains(Keys.InstallDir))
				_InstallDir = (string)savedState[Keys.InstallDir];
			if (savedState.Contains(Keys.DesktopIcon))
				int.TryParse((string)savedState[Keys.DesktopIcon], out _DesktopIcon);
			if (savedState.Contains(Keys.StartMenuIcon))
				int.TryParse((string)savedState[Keys.StartMenuIcon], out _StartMenuIcon);
			if (savedState.Contains(Keys.Language))
                _Language = (string)savedState[Keys.Language];
		}

		public class Keys
		{
			public const string InstallDir = "InstallDir";
			public const string DesktopIcon = "DesktopIcon";
			public const string StartMenuIcon = "StartMenuIcon";
			public const string Language = "Language";
		}
	}
}
