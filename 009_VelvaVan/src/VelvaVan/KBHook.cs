using System;
using System.Runtime.InteropServices;

namespace Velvavan
{
	/// <summary>
	/// The key pressed, as the low-level keyboard hook reports it.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct KeyBoardInfo
	{
		public int vkCode;
		public int scanCode;
		public int flags;
		public int time;
		public IntPtr dwExtraInfo;
	}

	public class HookEventArgs : EventArgs
	{
		public int Code;
		public IntPtr wParam;
		public IntPtr lParam;
	}

	/// <summary>
	/// A system-wide low-level keyboard hook: HookEvent is raised for every key, whichever window
	/// has the focus.
	/// </summary>
	public class KBHook
	{
		public delegate void HookEventHandler(HookEventArgs e, KeyBoardInfo keyBoardInfo);

		public event HookEventHandler HookEvent;

		private delegate int HookProc(int code, IntPtr wParam, IntPtr lParam);

		private const int WH_KEYBOARD_LL = 20;
		private HookProc hookProc;
		private IntPtr hook;

		[DllImport("coredll.dll", EntryPoint = "SetWindowsHookExW")]
		private static extern IntPtr SetWindowsHookEx(int idHook, HookProc lpfn, IntPtr hMod, int dwThreadId);

		[DllImport("coredll.dll")]
		private static extern int CallNextHookEx(IntPtr hhk, int nCode, IntPtr wParam, IntPtr lParam);

		public void Start()
		{
			hookProc = new HookProc(OnKey);
			hook = SetWindowsHookEx(WH_KEYBOARD_LL, hookProc, IntPtr.Zero, 0);
		}

		private int OnKey(int code, IntPtr wParam, IntPtr lParam)
		{
			HookEventHandler handler = HookEvent;
			if (code >= 0 && handler != null)
			{
				HookEventArgs e = new HookEventArgs();
				e.Code = code;
				e.wParam = wParam;
				e.lParam = lParam;
				handler(e, (KeyBoardInfo) Marshal.PtrToStructure(lParam, typeof(KeyBoardInfo)));
			}
			return CallNextHookEx(hook, code, wParam, lParam);
		}
	}
}
