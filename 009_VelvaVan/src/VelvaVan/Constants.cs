using System;
using System.IO;
using System.Runtime.InteropServices;

namespace Velvavan
{
	/// <summary>
	/// The program's data folder and the TAPI call states it follows.
	/// </summary>
	public class Constants
	{
		/// <summary>
		/// The folder of the program, where its data files and bitmaps live, ending in a separator.
		/// </summary>
		public static readonly string PATH = Path.GetDirectoryName(typeof(Constants).Assembly.Location) + Path.DirectorySeparatorChar;

		public const int MAX_PAGES = 5;

		public const uint LINECALLSTATE_OFFERING = 0x00000002;
		public const uint LINECALLSTATE_DIALING = 0x00000010;
		public const uint LINECALLSTATE_CONNECTED = 0x00000100;
	}

	/// <summary>
	/// The phone's window and system functions the program calls.
	/// </summary>
	public class Misc
	{
		public const int VK_F4 = 0x73;
		public const int SW_HIDE = 0;

		[StructLayout(LayoutKind.Sequential)]
		public struct MEMORYSTATUS
		{
			public uint dwLength;
			public uint dwMemoryLoad;
			public uint dwTotalPhys;
			public uint dwAvailPhys;
			public uint dwTotalPageFile;
			public uint dwAvailPageFile;
			public uint dwTotalVirtual;
			public uint dwAvailVirtual;
		}

		[DllImport("coredll.dll")]
		public static extern int GetSystemMetrics(int nIndex);

		[DllImport("coredll.dll", EntryPoint = "FindWindowW", CharSet = CharSet.Unicode)]
		public static extern IntPtr FindWindow(string lpClassName, string lpWindowName);

		[DllImport("coredll.dll")]
		public static extern bool ShowWindow(IntPtr hWnd, int nCmdShow);

		[DllImport("coredll.dll")]
		public static extern void GlobalMemoryStatus(ref MEMORYSTATUS lpBuffer);
	}
}
