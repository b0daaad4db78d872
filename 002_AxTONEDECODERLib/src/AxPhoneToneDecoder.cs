using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;

namespace AxTONEDECODERLib
{
	/// <summary>
	/// The class id here must match the string passed to the base constructor, because AxHost
	/// creates the control from that id; it is the Guid of TONEDECODERLib.PhoneToneDecoderClass.
	/// </summary>
	[DesignTimeVisible(true), AxHost.ClsidAttribute("{131fe04c-1d39-4205-ab75-5f9834e754a6}")]
	public class AxPhoneToneDecoder : AxHost
	{
		/// <summary>
		/// The typed interface to the hosted control. It stays null until AttachInterfaces
		/// succeeds (on Windows) or CreateObject gives the control (elsewhere), and every member
		/// checks it before use.
		/// </summary>
		private TONEDECODERLib.IPhoneToneDecoder ocx = null;
		private AxPhoneToneDecoderEventMulticaster eventMulticaster = null;
		private AxHost.ConnectionPointCookie cookie = null;
		private _IPhoneToneDecoderEvents_OnDTMFEventHandler AxPhoneToneDecoderEvent_OnDTMFEvent;
		private _IPhoneToneDecoderEvents_OnSilenceStartEventHandler AxPhoneToneDecoderEvent_OnSilenceStartEvent;
		private _IPhoneToneDecoderEvents_OnSilenceEndEventHandler AxPhoneToneDecoderEvent_OnSilenceEndEvent;
		private _IPhoneToneDecoderEvents_OnFrequencyDetectedEventHandler AxPhoneToneDecoderEvent_OnFrequencyDetectedEvent;
		private EventHandler AxPhoneToneDecoderEvent_OnSpectrumDataEvent;
		private _IPhoneToneDecoderEvents_OnTTYEventHandler AxPhoneToneDecoderEvent_OnTTYEvent;
		private _IPhoneToneDecoderEvents_OnCallerIDEventHandler AxPhoneToneDecoderEvent_OnCallerIDEvent;
		private _IPhoneToneDecoderEvents_OnDebugEventHandler AxPhoneToneDecoderEvent_OnDebugEvent;
		private _IPhoneToneDecoderEvents_OnToneDetectedEventHandler AxPhoneToneDecoderEvent_OnToneDetectedEvent;
		private _IPhoneToneDecoderEvents_OnMFEventHandler AxPhoneToneDecoderEvent_OnMFEvent;
		private _IPhoneToneDecoderEvents_OnPagingEventHandler AxPhoneToneDecoderEvent_OnPagingEvent;
		private _IPhoneToneDecoderEvents_OnSAMEEventHandler AxPhoneToneDecoderEvent_OnSAMEEvent;
		private _IPhoneToneDecoderEvents_OnVMWIEventHandler AxPhoneToneDecoderEvent_OnVMWIEvent;

		/// <summary>
		/// AxHost creates the ActiveX control from this class id. Off Windows no ActiveX host
		/// runs, so the control comes from its ProgId at once.
		/// </summary>
		public AxPhoneToneDecoder() : base("131fe04c-1d39-4205-ab75-5f9834e754a6")
		{
			if (!OnWindows)
			{
				AttachByProgId();
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000003)]
		public virtual bool MonitorDTMF
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorDTMF", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MonitorDTMF;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorDTMF", ActiveXInvokeKind.PropertySet);
				}
				ocx.MonitorDTMF = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000004)]
		public virtual bool MonitorMF
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorMF", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MonitorMF;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorMF", ActiveXInvokeKind.PropertySet);
				}
				ocx.MonitorMF = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000005)]
		public virtual bool MonitorCallerID
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorCallerID", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MonitorCallerID;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorCallerID", ActiveXInvokeKind.PropertySet);
				}
				ocx.MonitorCallerID = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000006)]
		public virtual bool MonitorTTY
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorTTY", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MonitorTTY;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorTTY", ActiveXInvokeKind.PropertySet);
				}
				ocx.MonitorTTY = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000007)]
		public virtual bool MonitorCustomTone
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorCustomTone", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MonitorCustomTone;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorCustomTone", ActiveXInvokeKind.PropertySet);
				}
				ocx.MonitorCustomTone = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000008)]
		public virtual bool MonitorSAME
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorSAME", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.MonitorSAME;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("MonitorSAME", ActiveXInvokeKind.PropertySet);
				}
				ocx.MonitorSAME = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000009)]
		public virtual TONEDECODERLib.IDTMFParams DTMFParams
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("DTMFParams", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DTMFParams;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x0000000a)]
		public virtual object Source
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("Source", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Source;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("Source", ActiveXInvokeKind.PropertySet);
				}
				ocx.Source = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x0000000c)]
		public virtual System.String ReceivedDTMFs
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReceivedDTMFs", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ReceivedDTMFs;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReceivedDTMFs", ActiveXInvokeKind.PropertySet);
				}
				ocx.ReceivedDTMFs = value;
			}
		}

		public event _IPhoneToneDecoderEvents_OnDTMFEventHandler OnDTMF
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnDTMFEvent = (_IPhoneToneDecoderEvents_OnDTMFEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnDTMFEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnDTMFEvent = (_IPhoneToneDecoderEvents_OnDTMFEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnDTMFEvent, value);
			}
		}

		public event _IPhoneToneDecoderEvents_OnSilenceStartEventHandler OnSilenceStart
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnSilenceStartEvent = (_IPhoneToneDecoderEvents_OnSilenceStartEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnSilenceStartEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnSilenceStartEvent = (_IPhoneToneDecoderEvents_OnSilenceStartEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnSilenceStartEvent, value);
			}
		}

		public event _IPhoneToneDecoderEvents_OnSilenceEndEventHandler OnSilenceEnd
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnSilenceEndEvent = (_IPhoneToneDecoderEvents_OnSilenceEndEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnSilenceEndEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnSilenceEndEvent = (_IPhoneToneDecoderEvents_OnSilenceEndEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnSilenceEndEvent, value);
			}
		}

		public event _IPhoneToneDecoderEvents_OnFrequencyDetectedEventHandler OnFrequencyDetected
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnFrequencyDetectedEvent = (_IPhoneToneDecoderEvents_OnFrequencyDetectedEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnFrequencyDetectedEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnFrequencyDetectedEvent = (_IPhoneToneDecoderEvents_OnFrequencyDetectedEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnFrequencyDetectedEvent, value);
			}
		}

		public event EventHandler OnSpectrumData
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnSpectrumDataEvent = (EventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnSpectrumDataEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnSpectrumDataEvent = (EventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnSpectrumDataEvent, value);
			}
		}

		public event _IPhoneToneDecoderEvents_OnTTYEventHandler OnTTY
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnTTYEvent = (_IPhoneToneDecoderEvents_OnTTYEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnTTYEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnTTYEvent = (_IPhoneToneDecoderEvents_OnTTYEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnTTYEvent, value);
			}
		}

		public event _IPhoneToneDecoderEvents_OnCallerIDEventHandler OnCallerID
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnCallerIDEvent = (_IPhoneToneDecoderEvents_OnCallerIDEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnCallerIDEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnCallerIDEvent = (_IPhoneToneDecoderEvents_OnCallerIDEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnCallerIDEvent, value);
			}
		}

		public event _IPhoneToneDecoderEvents_OnDebugEventHandler OnDebug
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnDebugEvent = (_IPhoneToneDecoderEvents_OnDebugEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnDebugEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnDebugEvent = (_IPhoneToneDecoderEvents_OnDebugEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnDebugEvent, value);
			}
		}

		public event _IPhoneToneDecoderEvents_OnToneDetectedEventHandler OnToneDetected
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnToneDetectedEvent = (_IPhoneToneDecoderEvents_OnToneDetectedEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnToneDetectedEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnToneDetectedEvent = (_IPhoneToneDecoderEvents_OnToneDetectedEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnToneDetectedEvent, value);
			}
		}

		public event _IPhoneToneDecoderEvents_OnMFEventHandler OnMF
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnMFEvent = (_IPhoneToneDecoderEvents_OnMFEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnMFEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnMFEvent = (_IPhoneToneDecoderEvents_OnMFEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnMFEvent, value);
			}
		}

		public event _IPhoneToneDecoderEvents_OnPagingEventHandler OnPaging
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnPagingEvent = (_IPhoneToneDecoderEvents_OnPagingEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnPagingEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnPagingEvent = (_IPhoneToneDecoderEvents_OnPagingEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnPagingEvent, value);
			}
		}

		public event _IPhoneToneDecoderEvents_OnSAMEEventHandler OnSAME
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnSAMEEvent = (_IPhoneToneDecoderEvents_OnSAMEEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnSAMEEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnSAMEEvent = (_IPhoneToneDecoderEvents_OnSAMEEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnSAMEEvent, value);
			}
		}

		public event _IPhoneToneDecoderEvents_OnVMWIEventHandler OnVMWI
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add
			{
				AxPhoneToneDecoderEvent_OnVMWIEvent = (_IPhoneToneDecoderEvents_OnVMWIEventHandler) Delegate.Combine(AxPhoneToneDecoderEvent_OnVMWIEvent, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove
			{
				AxPhoneToneDecoderEvent_OnVMWIEvent = (_IPhoneToneDecoderEvents_OnVMWIEventHandler) Delegate.Remove(AxPhoneToneDecoderEvent_OnVMWIEvent, value);
			}
		}

		protected override void CreateSink()
		{
			try
			{
				eventMulticaster = new AxPhoneToneDecoderEventMulticaster(this);
				cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(TONEDECODERLib._IPhoneToneDecoderEvents));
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
				ocx = (TONEDECODERLib.IPhoneToneDecoder) GetOcx();
			}
			catch (Exception)
			{
				// do nothing.
			}
		}

		internal void RaiseOnOnDTMF(Object sender, _IPhoneToneDecoderEvents_OnDTMFEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnDTMFEvent != null)
			{
				AxPhoneToneDecoderEvent_OnDTMFEvent(sender, e);
			}
		}

		internal void RaiseOnOnSilenceStart(Object sender, _IPhoneToneDecoderEvents_OnSilenceStartEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnSilenceStartEvent != null)
			{
				AxPhoneToneDecoderEvent_OnSilenceStartEvent(sender, e);
			}
		}

		internal void RaiseOnOnSilenceEnd(Object sender, _IPhoneToneDecoderEvents_OnSilenceEndEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnSilenceEndEvent != null)
			{
				AxPhoneToneDecoderEvent_OnSilenceEndEvent(sender, e);
			}
		}

		internal void RaiseOnOnFrequencyDetected(Object sender, _IPhoneToneDecoderEvents_OnFrequencyDetectedEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnFrequencyDetectedEvent != null)
			{
				AxPhoneToneDecoderEvent_OnFrequencyDetectedEvent(sender, e);
			}
		}

		internal void RaiseOnOnSpectrumData(Object sender, EventArgs e)
		{
			if (AxPhoneToneDecoderEvent_OnSpectrumDataEvent != null)
			{
				AxPhoneToneDecoderEvent_OnSpectrumDataEvent(sender, e);
			}
		}

		internal void RaiseOnOnTTY(Object sender, _IPhoneToneDecoderEvents_OnTTYEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnTTYEvent != null)
			{
				AxPhoneToneDecoderEvent_OnTTYEvent(sender, e);
			}
		}

		internal void RaiseOnOnCallerID(Object sender, _IPhoneToneDecoderEvents_OnCallerIDEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnCallerIDEvent != null)
			{
				AxPhoneToneDecoderEvent_OnCallerIDEvent(sender, e);
			}
		}

		internal void RaiseOnOnDebug(Object sender, _IPhoneToneDecoderEvents_OnDebugEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnDebugEvent != null)
			{
				AxPhoneToneDecoderEvent_OnDebugEvent(sender, e);
			}
		}

		internal void RaiseOnOnToneDetected(Object sender, _IPhoneToneDecoderEvents_OnToneDetectedEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnToneDetectedEvent != null)
			{
				AxPhoneToneDecoderEvent_OnToneDetectedEvent(sender, e);
			}
		}

		internal void RaiseOnOnMF(Object sender, _IPhoneToneDecoderEvents_OnMFEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnMFEvent != null)
			{
				AxPhoneToneDecoderEvent_OnMFEvent(sender, e);
			}
		}

		internal void RaiseOnOnPaging(Object sender, _IPhoneToneDecoderEvents_OnPagingEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnPagingEvent != null)
			{
				AxPhoneToneDecoderEvent_OnPagingEvent(sender, e);
			}
		}

		internal void RaiseOnOnSAME(Object sender, _IPhoneToneDecoderEvents_OnSAMEEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnSAMEEvent != null)
			{
				AxPhoneToneDecoderEvent_OnSAMEEvent(sender, e);
			}
		}

		internal void RaiseOnOnVMWI(Object sender, _IPhoneToneDecoderEvents_OnVMWIEvent e)
		{
			if (AxPhoneToneDecoderEvent_OnVMWIEvent != null)
			{
				AxPhoneToneDecoderEvent_OnVMWIEvent(sender, e);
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
				ocx = (TONEDECODERLib.IPhoneToneDecoder) Microsoft.VisualBasic.Interaction.CreateObject("TONEDECODERLib.PhoneToneDecoder", "");
				IConnectionPointContainer container = (IConnectionPointContainer) ocx;
				IConnectionPoint point;
				Guid events = typeof(TONEDECODERLib._IPhoneToneDecoderEvents).GUID;
				int adviseCookie;
				container.FindConnectionPoint(ref events, out point);
				eventMulticaster = new AxPhoneToneDecoderEventMulticaster(this);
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
	}
}
