using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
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
		private _ISpectrumViewEvents_OnLButtonDownEventHandler AxSpectrumViewEvent_OnLButtonDownEvent;
		private _ISpectrumViewEvents_OnLButtonUpEventHandler AxSpectrumViewEvent_OnLButtonUpEvent;
		private _ISpectrumViewEvents_OnMouseMoveEventHandler AxSpectrumViewEvent_OnMouseMoveEvent;
		private _ISpectrumViewEvents_OnRButtonDownEventHandler AxSpectrumViewEvent_OnRButtonDownEvent;
		private _ISpectrumViewEvents_OnRButtonUpEventHandler AxSpectrumViewEvent_OnRButtonUpEvent;
		private _ISpectrumViewEvents_OnPeakEventHandler AxSpectrumViewEvent_OnPeakEvent;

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

		public event _ISpectrumViewEvents_OnLButtonDownEventHandler OnLButtonDown
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxSpectrumViewEvent_OnLButtonDownEvent = (_ISpectrumViewEvents_OnLButtonDownEventHandler) Delegate.Combine(AxSpectrumViewEvent_OnLButtonDownEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxSpectrumViewEvent_OnLButtonDownEvent = (_ISpectrumViewEvents_OnLButtonDownEventHandler) Delegate.Remove(AxSpectrumViewEvent_OnLButtonDownEvent, value);
			}
		}

		public event _ISpectrumViewEvents_OnLButtonUpEventHandler OnLButtonUp
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxSpectrumViewEvent_OnLButtonUpEvent = (_ISpectrumViewEvents_OnLButtonUpEventHandler) Delegate.Combine(AxSpectrumViewEvent_OnLButtonUpEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxSpectrumViewEvent_OnLButtonUpEvent = (_ISpectrumViewEvents_OnLButtonUpEventHandler) Delegate.Remove(AxSpectrumViewEvent_OnLButtonUpEvent, value);
			}
		}

		public event _ISpectrumViewEvents_OnMouseMoveEventHandler OnMouseMove
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxSpectrumViewEvent_OnMouseMoveEvent = (_ISpectrumViewEvents_OnMouseMoveEventHandler) Delegate.Combine(AxSpectrumViewEvent_OnMouseMoveEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxSpectrumViewEvent_OnMouseMoveEvent = (_ISpectrumViewEvents_OnMouseMoveEventHandler) Delegate.Remove(AxSpectrumViewEvent_OnMouseMoveEvent, value);
			}
		}

		public event _ISpectrumViewEvents_OnRButtonDownEventHandler OnRButtonDown
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxSpectrumViewEvent_OnRButtonDownEvent = (_ISpectrumViewEvents_OnRButtonDownEventHandler) Delegate.Combine(AxSpectrumViewEvent_OnRButtonDownEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxSpectrumViewEvent_OnRButtonDownEvent = (_ISpectrumViewEvents_OnRButtonDownEventHandler) Delegate.Remove(AxSpectrumViewEvent_OnRButtonDownEvent, value);
			}
		}

		public event _ISpectrumViewEvents_OnRButtonUpEventHandler OnRButtonUp
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxSpectrumViewEvent_OnRButtonUpEvent = (_ISpectrumViewEvents_OnRButtonUpEventHandler) Delegate.Combine(AxSpectrumViewEvent_OnRButtonUpEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxSpectrumViewEvent_OnRButtonUpEvent = (_ISpectrumViewEvents_OnRButtonUpEventHandler) Delegate.Remove(AxSpectrumViewEvent_OnRButtonUpEvent, value);
			}
		}

		public event _ISpectrumViewEvents_OnPeakEventHandler OnPeak
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxSpectrumViewEvent_OnPeakEvent = (_ISpectrumViewEvents_OnPeakEventHandler) Delegate.Combine(AxSpectrumViewEvent_OnPeakEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxSpectrumViewEvent_OnPeakEvent = (_ISpectrumViewEvents_OnPeakEventHandler) Delegate.Remove(AxSpectrumViewEvent_OnPeakEvent, value);
			}
		}

		public virtual int DrawEx(object waveBuffer)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("DrawEx", ActiveXInvokeKind.MethodInvoke);
			}
			int _retVal = ocx.DrawEx(waveBuffer);
			return _retVal;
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
			if (AxSpectrumViewEvent_OnLButtonDownEvent != null)
			{
				AxSpectrumViewEvent_OnLButtonDownEvent(sender, e);
			}
		}

		internal void RaiseOnOnLButtonUp(Object sender, _ISpectrumViewEvents_OnLButtonUpEvent e)
		{
			if (AxSpectrumViewEvent_OnLButtonUpEvent != null)
			{
				AxSpectrumViewEvent_OnLButtonUpEvent(sender, e);
			}
		}

		internal void RaiseOnOnMouseMove(Object sender, _ISpectrumViewEvents_OnMouseMoveEvent e)
		{
			if (AxSpectrumViewEvent_OnMouseMoveEvent != null)
			{
				AxSpectrumViewEvent_OnMouseMoveEvent(sender, e);
			}
		}

		internal void RaiseOnOnRButtonDown(Object sender, _ISpectrumViewEvents_OnRButtonDownEvent e)
		{
			if (AxSpectrumViewEvent_OnRButtonDownEvent != null)
			{
				AxSpectrumViewEvent_OnRButtonDownEvent(sender, e);
			}
		}

		internal void RaiseOnOnRButtonUp(Object sender, _ISpectrumViewEvents_OnRButtonUpEvent e)
		{
			if (AxSpectrumViewEvent_OnRButtonUpEvent != null)
			{
				AxSpectrumViewEvent_OnRButtonUpEvent(sender, e);
			}
		}

		internal void RaiseOnOnPeak(Object sender, _ISpectrumViewEvents_OnPeakEvent e)
		{
			if (AxSpectrumViewEvent_OnPeakEvent != null)
			{
				AxSpectrumViewEvent_OnPeakEvent(sender, e);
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
