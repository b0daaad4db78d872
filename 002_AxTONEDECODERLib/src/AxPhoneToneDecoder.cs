/*
 * Wraps the tone decoder ActiveX control as a Windows Forms control: properties forward to the
 * typed interface in ocx, and the control's events come back through a multicaster to the RaiseOn
 * methods, which invoke this class's public events. On Windows, AxHost creates the control from
 * its class id when the handle is created, then calls AttachInterfaces to set ocx and CreateSink
 * to subscribe to the event connection point; DetachSink ends that subscription. Off Windows the
 * constructor does both at once through AttachByProgId, and the window overrides skip their base
 * calls.
 */
using System;
using System.ComponentModel;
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
		/// <summary>
		/// Created in CreateSink or in AttachByProgId and handed to the control's connection point.
		/// Holding it in a field keeps the sink referenced from this object while the subscription
		/// is open.
		/// </summary>
		private AxPhoneToneDecoderEventMulticaster eventMulticaster = null;
		/// <summary>
		/// Only CreateSink sets this. AttachByProgId keeps its advise cookie in a local, so off
		/// Windows this stays null and DetachSink's call on it lands in its empty catch.
		/// </summary>
		private AxHost.ConnectionPointCookie cookie = null;

		/// <summary>
		/// AxHost creates the ActiveX control from this class id. Off Windows no ActiveX host
		/// runs, so the control comes from its ProgId at once.
		/// </summary>
		public AxPhoneToneDecoder() : base("131fe04c-1d39-4205-ab75-5f9834e754a6")
		{
			// Here ocx is set before the constructor returns, so off Windows properties can be
			// used right away; on Windows they throw until the handle exists.
			if (!OnWindows)
			{
				AttachByProgId();
			}
		}

		/// <summary>
		/// Each property pairs a DispId with a getter and setter that both check ocx. The
		/// PropertyGet or PropertySet kind in the exception tells which access failed. Hidden keeps
		/// the value out of generated form code, so it must be set at run time.
		/// </summary>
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

		/// <summary>
		/// Read-only: the caller gets the control's parameter object and changes settings through
		/// it, not through a setter here.
		/// </summary>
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

		/// <summary>
		/// Typed as object, so any value reaches the control unchecked; whether it accepts the
		/// value is decided there.
		/// </summary>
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

		/// <summary>
		/// Unlike DTMFParams this string is writable, and both directions go straight through to
		/// the control.
		/// </summary>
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

		/// <summary>
		/// These fire only once a sink is subscribed, through CreateSink on Windows or
		/// AttachByProgId elsewhere. If that step fails, none of them is raised, while properties
		/// still work.
		/// </summary>
		public event _IPhoneToneDecoderEvents_OnDTMFEventHandler OnDTMF;
		public event _IPhoneToneDecoderEvents_OnSilenceStartEventHandler OnSilenceStart;
		public event _IPhoneToneDecoderEvents_OnSilenceEndEventHandler OnSilenceEnd;
		public event _IPhoneToneDecoderEvents_OnFrequencyDetectedEventHandler OnFrequencyDetected;
		/// <summary>
		/// The only event using the plain EventHandler; RaiseOnOnSpectrumData passes an EventArgs
		/// with no data.
		/// </summary>
		public event EventHandler OnSpectrumData;
		public event _IPhoneToneDecoderEvents_OnTTYEventHandler OnTTY;
		public event _IPhoneToneDecoderEvents_OnCallerIDEventHandler OnCallerID;
		public event _IPhoneToneDecoderEvents_OnDebugEventHandler OnDebug;
		public event _IPhoneToneDecoderEvents_OnToneDetectedEventHandler OnToneDetected;
		public event _IPhoneToneDecoderEvents_OnMFEventHandler OnMF;
		public event _IPhoneToneDecoderEvents_OnPagingEventHandler OnPaging;
		public event _IPhoneToneDecoderEvents_OnSAMEEventHandler OnSAME;
		public event _IPhoneToneDecoderEvents_OnVMWIEventHandler OnVMWI;

		/// <summary>
		/// AxHost calls this after AttachInterfaces. If ocx is still null, or the control lacks
		/// this event interface, building the cookie throws, the catch drops it and cookie stays
		/// null.
		/// </summary>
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

		/// <summary>
		/// With a null cookie this throws NullReferenceException, which the catch drops, so
		/// detaching never fails for the caller.
		/// </summary>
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

		/// <summary>
		/// An object without IPhoneToneDecoder makes the cast throw InvalidCastException. It is
		/// dropped, leaving ocx null, so every property then throws InvalidActiveXStateException.
		/// </summary>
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

		/// <summary>
		/// Each RaiseOn method is a null-checked invoke. With no subscribers the call does nothing;
		/// otherwise handlers run synchronously on the calling thread in subscription order, and an
		/// exception from one skips the rest and goes back to the caller.
		/// </summary>
		internal void RaiseOnOnDTMF(Object sender, _IPhoneToneDecoderEvents_OnDTMFEvent e)
		{
			if (OnDTMF != null)
			{
				OnDTMF(sender, e);
			}
		}

		internal void RaiseOnOnSilenceStart(Object sender, _IPhoneToneDecoderEvents_OnSilenceStartEvent e)
		{
			if (OnSilenceStart != null)
			{
				OnSilenceStart(sender, e);
			}
		}

		internal void RaiseOnOnSilenceEnd(Object sender, _IPhoneToneDecoderEvents_OnSilenceEndEvent e)
		{
			if (OnSilenceEnd != null)
			{
				OnSilenceEnd(sender, e);
			}
		}

		internal void RaiseOnOnFrequencyDetected(Object sender, _IPhoneToneDecoderEvents_OnFrequencyDetectedEvent e)
		{
			if (OnFrequencyDetected != null)
			{
				OnFrequencyDetected(sender, e);
			}
		}

		internal void RaiseOnOnSpectrumData(Object sender, EventArgs e)
		{
			if (OnSpectrumData != null)
			{
				OnSpectrumData(sender, e);
			}
		}

		internal void RaiseOnOnTTY(Object sender, _IPhoneToneDecoderEvents_OnTTYEvent e)
		{
			if (OnTTY != null)
			{
				OnTTY(sender, e);
			}
		}

		internal void RaiseOnOnCallerID(Object sender, _IPhoneToneDecoderEvents_OnCallerIDEvent e)
		{
			if (OnCallerID != null)
			{
				OnCallerID(sender, e);
			}
		}

		internal void RaiseOnOnDebug(Object sender, _IPhoneToneDecoderEvents_OnDebugEvent e)
		{
			if (OnDebug != null)
			{
				OnDebug(sender, e);
			}
		}

		internal void RaiseOnOnToneDetected(Object sender, _IPhoneToneDecoderEvents_OnToneDetectedEvent e)
		{
			if (OnToneDetected != null)
			{
				OnToneDetected(sender, e);
			}
		}

		internal void RaiseOnOnMF(Object sender, _IPhoneToneDecoderEvents_OnMFEvent e)
		{
			if (OnMF != null)
			{
				OnMF(sender, e);
			}
		}

		internal void RaiseOnOnPaging(Object sender, _IPhoneToneDecoderEvents_OnPagingEvent e)
		{
			if (OnPaging != null)
			{
				OnPaging(sender, e);
			}
		}

		internal void RaiseOnOnSAME(Object sender, _IPhoneToneDecoderEvents_OnSAMEEvent e)
		{
			if (OnSAME != null)
			{
				OnSAME(sender, e);
			}
		}

		internal void RaiseOnOnVMWI(Object sender, _IPhoneToneDecoderEvents_OnVMWIEvent e)
		{
			if (OnVMWI != null)
			{
				OnVMWI(sender, e);
			}
		}

		/// <summary>
		/// Read anew on every use. Every NT-based Windows reports Win32NT, while Mono on Linux or
		/// macOS reports another platform value and so takes the off-Windows path.
		/// </summary>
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
				// If the ProgId is not registered CreateObject throws; if the object lacks this
				// interface the cast throws. Either way the catch leaves ocx null.
				ocx = (TONEDECODERLib.IPhoneToneDecoder) Microsoft.VisualBasic.Interaction.CreateObject("TONEDECODERLib.PhoneToneDecoder", "");
				// A control that fires events exposes IConnectionPointContainer; without it this
				// cast throws and no sink is set up.
				IConnectionPointContainer container = (IConnectionPointContainer) ocx;
				IConnectionPoint point;
				// The GUID of the events interface picks the one connection point whose calls the
				// multicaster can receive.
				Guid events = typeof(TONEDECODERLib._IPhoneToneDecoderEvents).GUID;
				int adviseCookie;
				// If the control has no such point the call fails and the catch ends setup,
				// leaving ocx set but no events subscribed.
				container.FindConnectionPoint(ref events, out point);
				eventMulticaster = new AxPhoneToneDecoderEventMulticaster(this);
				// After Advise the control calls the multicaster for each event. The returned
				// cookie is kept only in this local.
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
			// Without a window off Windows, Visible has no effect there.
			if (OnWindows)
			{
				base.SetVisibleCore(value);
			}
		}

		/// <summary>
		/// Off Windows no handle is made, so AxHost never reaches AttachInterfaces or CreateSink,
		/// which is why the constructor attaches by ProgId instead.
		/// </summary>
		protected override void CreateHandle()
		{
			if (OnWindows)
			{
				base.CreateHandle();
			}
		}

		protected override bool ProcessMnemonic(char charCode)
		{
			// The && short-circuits, so off Windows the base is never called and false reports the
			// key as not handled.
			return OnWindows && base.ProcessMnemonic(charCode);
		}
	}
}
