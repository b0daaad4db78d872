using System;
using System.Runtime.InteropServices;

namespace Velvavan
{
	/// <summary>
	/// The phone's data connection through its connection manager: Setup brings up the connection
	/// that reaches a URL, ReleaseAll lets the connections go.
	/// </summary>
	public class GPRSConnection
	{
		private const int CONNMGR_PARAM_GUIDDESTNET = 0x1;
		private const int CONNMGR_PRIORITY_USERINTERACTIVE = 0x08000;
		private const int CONNMGR_STATUS_CONNECTED = 0x10;
		private static readonly System.Collections.ArrayList connections = new System.Collections.ArrayList();

		[StructLayout(LayoutKind.Sequential)]
		private struct ConnectionInfo
		{
			public int cbSize;
			public int dwParams;
			public int dwFlags;
			public int dwPriority;
			public int bExclusive;
			public int bDisabled;
			public Guid guidDestNet;
			public IntPtr hWnd;
			public int uMsg;
			public int lParam;
			public int ulMaxCost;
			public int ulMinRcvBw;
			public int ulMaxConnLatency;
		}

		[DllImport("cellcore.dll", CharSet = CharSet.Unicode)]
		private static extern int ConnMgrMapURL(string pwszURL, ref Guid pguid, IntPtr pdwIndex);

		[DllImport("cellcore.dll")]
		private static extern int ConnMgrEstablishConnectionSync(ref ConnectionInfo pConnInfo, out IntPtr phConnection, int dwTimeout, out int pdwStatus);

		[DllImport("cellcore.dll")]
		private static extern int ConnMgrReleaseConnection(IntPtr hConnection, int bCache);

		public static bool Setup(string url)
		{
			Guid network = Guid.Empty;
			if (ConnMgrMapURL(url, ref network, IntPtr.Zero) != 0)
				return false;
			ConnectionInfo info = new ConnectionInfo();
			info.cbSize = Marshal.SizeOf(info);
			info.dwParams = CONNMGR_PARAM_GUIDDESTNET;
			info.dwPriority = CONNMGR_PRIORITY_USERINTERACTIVE;
			info.guidDestNet = network;
			IntPtr connection;
			int status;
			if (ConnMgrEstablishConnectionSync(ref info, out connection, 15000, out status) != 0 || status != CONNMGR_STATUS_CONNECTED)
				return false;
			connections.Add(connection);
			return true;
		}

		public static void ReleaseAll()
		{
			foreach (IntPtr connection in connections)
				ConnMgrReleaseConnection(connection, 0);
			connections.Clear();
		}
	}
}
