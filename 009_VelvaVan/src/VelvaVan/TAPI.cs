using System;
using System.Runtime.InteropServices;

namespace Velvavan
{
	/// <summary>
	/// The phone's voice line through TAPI: one line opened on the first device, one call at a
	/// time. Call-state changes come back through the LineCallBack given to Init.
	/// </summary>
	public class TAPI
	{
		public delegate void LineCallBack(uint dwDevice, uint dwMessage, uint dwInstance, uint dwParam1, uint dwParam2, uint dwParam3);

		public enum TapiEvent : uint
		{
			LINE_CALLINFO = 1,
			LINE_CALLSTATE = 2,
			LINE_APPNEWCALL = 23
		}

		private const uint TAPI_VERSION = 0x00020000;
		private const uint LINECALLPRIVILEGE_OWNER = 0x00000004;
		private const uint LINEMEDIAMODE_INTERACTIVEVOICE = 0x00000004;
		private const uint LINEDIGITMODE_DTMF = 0x00000002;

		private LineCallBack callBack;
		private IntPtr lineApp;
		private IntPtr line;
		private IntPtr call;

		[DllImport("coredll.dll")]
		private static extern int lineInitialize(out IntPtr lphLineApp, IntPtr hInstance, LineCallBack lpfnCallback, string lpszAppName, out uint lpdwNumDevs);

		[DllImport("coredll.dll")]
		private static extern int lineOpen(IntPtr hLineApp, uint dwDeviceID, out IntPtr lphLine, uint dwAPIVersion, uint dwExtVersion, uint dwCallbackInstance, uint dwPrivileges, uint dwMediaModes, IntPtr lpCallParams);

		[DllImport("coredll.dll", CharSet = CharSet.Unicode)]
		private static extern int lineMakeCall(IntPtr hLine, out IntPtr lphCall, string lpszDestAddress, uint dwCountryCode, IntPtr lpCallParams);

		[DllImport("coredll.dll", CharSet = CharSet.Unicode)]
		private static extern int lineGenerateDigits(IntPtr hCall, uint dwDigitMode, string lpszDigits, uint dwDuration);

		[DllImport("coredll.dll")]
		private static extern int lineDrop(IntPtr hCall, IntPtr lpsUserUserInfo, uint dwSize);

		[DllImport("coredll.dll")]
		private static extern int lineDeallocateCall(IntPtr hCall);

		[DllImport("coredll.dll")]
		private static extern int lineClose(IntPtr hLine);

		[DllImport("coredll.dll")]
		private static extern int lineShutdown(IntPtr hLineApp);

		/// <summary>
		/// The callback is kept here, so the line can call it as long as it is open.
		/// </summary>
		public void Init(LineCallBack lineCallBack)
		{
			uint devices;
			callBack = lineCallBack;
			lineInitialize(out lineApp, IntPtr.Zero, callBack, "Velvavan", out devices);
			lineOpen(lineApp, 0, out line, TAPI_VERSION, 0, 0, LINECALLPRIVILEGE_OWNER, LINEMEDIAMODE_INTERACTIVEVOICE, IntPtr.Zero);
		}

		public void Dial(string number)
		{
			lineMakeCall(line, out call, number, 0, IntPtr.Zero);
		}

		public void SendDTMF(string digits)
		{
			lineGenerateDigits(call, LINEDIGITMODE_DTMF, digits, 0);
		}

		/// <summary>
		/// The offered call (the callback's device handle) becomes the call of the line.
		/// </summary>
		public void IncomingCall(uint hCall)
		{
			call = new IntPtr(hCall);
		}

		public void Disconnect()
		{
			if (call != IntPtr.Zero)
			{
				lineDrop(call, IntPtr.Zero, 0);
				lineDeallocateCall(call);
				call = IntPtr.Zero;
			}
		}

		public void Shutdown()
		{
			Disconnect();
			lineClose(line);
			lineShutdown(lineApp);
		}
	}
}
