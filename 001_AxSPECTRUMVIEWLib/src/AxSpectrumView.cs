using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;

namespace AxSPECTRUMVIEWLib
{
	/// <summary>
	/// The class id here must match the string passed to the base constructor, because AxHost
	/// creates the control from that id; it is the Guid of SPECTRUMVIEWLib.SpectrumViewClass.
	/// </summary>
	[DesignTimeVisible(true), AxHost.ClsidAttribute("{131fe04c-1d39-4205-ab75-5f9834e754a8}")]
	public class AxSpectrumView : AxHost
	{
		/// <summary>
		/// The typed interface to the hosted control. It stays null until AttachInterfaces
		/// succeeds (on Windows) or CreateObject gives the control (elsewhere), and every member
		/// checks it before use.
		/// </summary>
		private SPECTRUMVIEWLib.ISpectrumView ocx = null;
		private AxSpectrumViewEventMulticaster eventMulticaster = null;
		private AxHost.ConnectionPointCookie cookie = null;

		/// <summary>
		/// AxHost creates the ActiveX control from this class id. Off Windows no ActiveX host
		/// runs, so the control comes from its ProgId at once.
		/// </summary>
		public AxSpectrumView() : base("131fe04c-1d39-4205-ab75-5f9834e754a8")
		{
			if (!OnWindows)
			{
				AttachByProgId();
			}
		}

		public event _ISpectrumViewEvents_OnLButtonDownEventHandler OnLButtonDown;
		public event _ISpectrumViewEvents_OnLButtonUpEventHandler OnLButtonUp;
		public event _ISpectrumViewEvents_OnMouseMoveEventHandler OnMouseMove;
		public event _ISpectrumViewEvents_OnRButtonDownEventHandler OnRButtonDown;
		public event _ISpectrumViewEvents_OnRButtonUpEventHandler OnRButtonUp;
		public event _ISpectrumViewEvents_OnPeakEventHandler OnPeak;

		public virtual int DrawEx(object waveBuffer)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("DrawEx", ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.DrawEx(waveBuffer);
		}

		public virtual void Clear()
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("Clear", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Clear();
		}

		public virtual void SetIndicatorVolume(float volumedB)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("SetIndicatorVolume", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetIndicatorVolume(volumedB);
		}

		protected override void CreateSink()
		{
			try
			{
				eventMulticaster = new AxSpectrumViewEventMulticaster(this);
				cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(SPECTRUMVIEWLib._ISpectrumViewEvents));
			}
			catch (Exception)
			{
				// do nothing.
			}
		}

		protected override void DetachSink()
		{
			try
			{
				cookie.Disconnect();
			}
			catch (Exception)
			{
				// do nothing.
			}
		}

		protected override void AttachInterfaces()
		{
			try
			{
				ocx = (SPECTRUMVIEWLib.ISpectrumView) GetOcx();
			}
			catch (Exception)
			{
				// do nothing.
			}
		}

		internal void RaiseOnOnLButtonDown(Object sender, _ISpectrumViewEvents_OnLButtonDownEvent e)
		{
			if (OnLButtonDown != null)
			{
				OnLButtonDown(sender, e);
			}
		}

		internal void RaiseOnOnLButtonUp(Object sender, _ISpectrumViewEvents_OnLButtonUpEvent e)
		{
			if (OnLButtonUp != null)
			{
				OnLButtonUp(sender, e);
			}
		}

		internal void RaiseOnOnMouseMove(Object sender, _ISpectrumViewEvents_OnMouseMoveEvent e)
		{
			if (OnMouseMove != null)
			{
				OnMouseMove(sender, e);
			}
		}

		internal void RaiseOnOnRButtonDown(Object sender, _ISpectrumViewEvents_OnRButtonDownEvent e)
		{
			if (OnRButtonDown != null)
			{
				OnRButtonDown(sender, e);
			}
		}

		internal void RaiseOnOnRButtonUp(Object sender, _ISpectrumViewEvents_OnRButtonUpEvent e)
		{
			if (OnRButtonUp != null)
			{
				OnRButtonUp(sender, e);
			}
		}

		internal void RaiseOnOnPeak(Object sender, _ISpectrumViewEvents_OnPeakEvent e)
		{
			if (OnPeak != null)
			{
				OnPeak(sender, e);
			}
		}

		private static bool OnWindows
		{
			get
			{
				return Environment.OSVersion.Platform == PlatformID.Win32NT;
			}
		}

		/// <summary>
		/// Off Windows GetOcx gives no control and AttachInterfaces and CreateSink are never
		/// called: the control comes from CreateObject by its ProgId, and the multicaster is
		/// advised on the control's connection point, as CreateSink does through the cookie.
		/// </summary>
		private void AttachByProgId()
		{
			try
			{
				ocx = (SPECTRUMVIEWLib.ISpectrumView) Microsoft.VisualBasic.Interaction.CreateObject("SPECTRUMVIEWLib.SpectrumView", "");
				IConnectionPointContainer container = (IConnectionPointContainer) ocx;
				IConnectionPoint point;
				Guid events = typeof(SPECTRUMVIEWLib._ISpectrumViewEvents).GUID;
				int adviseCookie;
				container.FindConnectionPoint(ref events, out point);
				eventMulticaster = new AxSpectrumViewEventMulticaster(this);
				point.Advise(eventMulticaster, out adviseCookie);
			}
			catch (Exception)
			{
				// do nothing: as with AttachInterfaces, ocx may stay null.
			}
		}

		/// <summary>
		/// Mono's AxHost throws from SetVisibleCore, CreateHandle and ProcessMnemonic (a key
		/// pressed in the form); off Windows the control has no window of its own, so they are
		/// skipped there.
		/// </summary>
		protected override void SetVisibleCore(bool value)
		{
			if (OnWindows)
			{
				base.SetVisibleCore(value);
			}
		}

		protected override void CreateHandle()
		{
			if (OnWindows)
			{
				base.CreateHandle();
			}
		}

		protected override bool ProcessMnemonic(char charCode)
		{
			return OnWindows && base.ProcessMnemonic(charCode);
		}

		/// <summary>
		/// Off Windows the wrapper has no window: a control given by CreateObject that draws
		/// itself takes the wrapper's place on its parent.
		/// </summary>
		protected override void OnParentChanged(EventArgs e)
		{
			base.OnParentChanged(e);
			Control drawn = ocx as Control;
			if (!OnWindows && drawn != null && Parent != null)
			{
				drawn.Bounds = Bounds;
				Parent.Controls.Add(drawn);
			}
		}
	}
}
