/*
 * Wraps a COM audio control for Windows Forms so that forms can use it as an ordinary control. On
 * Win32NT, AxHost supplies the underlying object through AttachInterfaces; on any other platform,
 * the constructor creates it by ProgId. Every property and method forwards to that object, held in
 * ocx, and throws InvalidActiveXStateException while ocx is still null. Events travel the other
 * way: a multicaster built around this wrapper is connected to the control's _IWaveExCtrlEvents
 * connection point, either by CreateSink through a ConnectionPointCookie or by AttachByProgId
 * through Advise, and the RaiseOn methods fire the public events. Off Win32NT, window creation,
 * visibility and mnemonic handling skip the base AxHost code.
 */
using Microsoft.Win32;
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxWAVEEXCONTROLLib
{
	/// <summary>
	/// The Clsid attribute carries the same class id that the constructor passes to AxHost, and
	/// DefaultEvent makes OnPlayDone the event the designer wires up by default.
	/// </summary>
	[DesignTimeVisible(true), AxHost.ClsidAttribute("{118060c4-995a-4033-8045-c3645f160f55}")]
	[DefaultEvent("OnPlayDone")]
	public class AxWaveExCtrl : AxHost
	{
		/// <summary>
		/// Stays null until AttachInterfaces or AttachByProgId casts a live object into it, and
		/// every member below checks it before forwarding.
		/// </summary>
		private WAVEEXCONTROLLib.IWaveExCtrl ocx = null;
		/// <summary>
		/// The sink object handed to the control's connection point; CreateSink or AttachByProgId
		/// sets it, and it is built around this wrapper so callbacks can reach the RaiseOn methods.
		/// </summary>
		private AxWaveExCtrlEventMulticaster eventMulticaster = null;
		/// <summary>
		/// Only CreateSink sets this, and only DetachSink reads it, so on the ProgId path it stays
		/// null.
		/// </summary>
		private ConnectionPointCookie cookie = null;
		/// <summary>
		/// AxHost uses this class id to create the control when the wrapper is hosted on a form.
		/// </summary>
		public AxWaveExCtrl() : base("118060c4-995a-4033-8045-c3645f160f55")
		{
			// Routes the designer's about-box command to AboutBox, which throws if no control is
			// attached yet.
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
			// On Win32NT the object arrives later through AxHost calling AttachInterfaces; on any
			// other platform it is created right here, so ocx may already be set when the
			// constructor returns.
			if (!OnWindows)
			{
				AttachByProgId();
			}
		}

		/// <summary>
		/// Every property follows this pattern: check ocx, then read or write the control's own
		/// value. For example, reading PlayBufferLength before attachment throws
		/// InvalidActiveXStateException with "PlayBufferLength" and PropertyGet, while the setter
		/// reports PropertySet. Hidden keeps the designer from writing the value into generated
		/// code, and DispId gives the dispatch id of the member on the control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000001)]
		public virtual System.Int32 PlayBufferLength
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("PlayBufferLength", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PlayBufferLength;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("PlayBufferLength", ActiveXInvokeKind.PropertySet);
				}
				// The value goes to the control unchanged; the wrapper checks no range.
				ocx.PlayBufferLength = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000002)]
		public virtual System.Int32 RecordBufferLength
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("RecordBufferLength", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.RecordBufferLength;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("RecordBufferLength", ActiveXInvokeKind.PropertySet);
				}
				ocx.RecordBufferLength = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000003)]
		public virtual System.String RecordFormatName
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("RecordFormatName", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.RecordFormatName;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("RecordFormatName", ActiveXInvokeKind.PropertySet);
				}
				ocx.RecordFormatName = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000004)]
		public virtual System.String RecordFormatID
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("RecordFormatID", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.RecordFormatID;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("RecordFormatID", ActiveXInvokeKind.PropertySet);
				}
				ocx.RecordFormatID = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000005)]
		public virtual System.String WaveOutDevice
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WaveOutDevice", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WaveOutDevice;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WaveOutDevice", ActiveXInvokeKind.PropertySet);
				}
				ocx.WaveOutDevice = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000006)]
		public virtual System.String WaveInDevice
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WaveInDevice", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WaveInDevice;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WaveInDevice", ActiveXInvokeKind.PropertySet);
				}
				ocx.WaveInDevice = value;
			}
		}

		/// <summary>
		/// Read-only: the wrapper exposes no setter, so the count can only come from the control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000007)]
		public virtual System.Int32 WaveOutNumDevs
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WaveOutNumDevs", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WaveOutNumDevs;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000008)]
		public virtual System.Int32 WaveInNumDevs
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WaveInNumDevs", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WaveInNumDevs;
			}
		}

		/// <summary>
		/// Browsable(false) also hides this read-only format object from the property grid; the
		/// object is returned exactly as the control gives it.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x0000000f)]
		public virtual WAVEEXCONTROLLib.WaveFormat PlaybackFormat
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("PlaybackFormat", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PlaybackFormat;
			}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000010)]
		public virtual WAVEEXCONTROLLib.WaveFormat RecordFormat
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("RecordFormat", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.RecordFormat;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000011)]
		public virtual bool ReserveProp3
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReserveProp3", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ReserveProp3;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReserveProp3", ActiveXInvokeKind.PropertySet);
				}
				ocx.ReserveProp3 = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000012)]
		public virtual bool PlayPaused
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("PlayPaused", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PlayPaused;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("PlayPaused", ActiveXInvokeKind.PropertySet);
				}
				ocx.PlayPaused = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000013)]
		public virtual bool RecordPaused
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("RecordPaused", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.RecordPaused;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("RecordPaused", ActiveXInvokeKind.PropertySet);
				}
				ocx.RecordPaused = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000014)]
		public virtual System.Int32 PlayVolume
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("PlayVolume", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PlayVolume;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("PlayVolume", ActiveXInvokeKind.PropertySet);
				}
				ocx.PlayVolume = value;
			}
		}

		/// <summary>
		/// Returned as a plain object, so callers must cast it to whatever type the control
		/// actually returns.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000015)]
		public virtual object WaveInBuffer
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WaveInBuffer", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WaveInBuffer;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000017)]
		public virtual System.Int32 WaveInDeviceID
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WaveInDeviceID", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WaveInDeviceID;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WaveInDeviceID", ActiveXInvokeKind.PropertySet);
				}
				ocx.WaveInDeviceID = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000018)]
		public virtual System.Int32 WaveOutDeviceID
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WaveOutDeviceID", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WaveOutDeviceID;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WaveOutDeviceID", ActiveXInvokeKind.PropertySet);
				}
				ocx.WaveOutDeviceID = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000019)]
		public virtual System.String AboutUserName
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("AboutUserName", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.AboutUserName;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("AboutUserName", ActiveXInvokeKind.PropertySet);
				}
				ocx.AboutUserName = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x0000001a)]
		public virtual System.String AboutLicenseKey
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("AboutLicenseKey", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.AboutLicenseKey;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("AboutLicenseKey", ActiveXInvokeKind.PropertySet);
				}
				ocx.AboutLicenseKey = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x0000001b)]
		public virtual System.String AboutLicenseType
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("AboutLicenseType", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.AboutLicenseType;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("AboutLicenseType", ActiveXInvokeKind.PropertySet);
				}
				ocx.AboutLicenseType = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x0000001e)]
		public virtual System.Int32 RecordTimeOut
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("RecordTimeOut", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.RecordTimeOut;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("RecordTimeOut", ActiveXInvokeKind.PropertySet);
				}
				ocx.RecordTimeOut = value;
			}
		}

		/// <summary>
		/// Read-only and typed as object; the wrapper does not interpret what the control hands
		/// back.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000020)]
		public virtual object ControlInterface
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ControlInterface", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ControlInterface;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000021)]
		public virtual System.Int32 PlayTotalSamples
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("PlayTotalSamples", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PlayTotalSamples;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000022)]
		public virtual System.Int32 PlayPosition
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("PlayPosition", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.PlayPosition;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("PlayPosition", ActiveXInvokeKind.PropertySet);
				}
				ocx.PlayPosition = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000024)]
		public virtual bool IsPlaying
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("IsPlaying", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.IsPlaying;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000025)]
		public virtual bool IsRecording
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("IsRecording", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.IsRecording;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000026)]
		public virtual System.Single Amplification
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("Amplification", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Amplification;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("Amplification", ActiveXInvokeKind.PropertySet);
				}
				ocx.Amplification = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000027)]
		public virtual System.Int32 ReserveProp1
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReserveProp1", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ReserveProp1;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReserveProp1", ActiveXInvokeKind.PropertySet);
				}
				ocx.ReserveProp1 = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000028)]
		public virtual System.Int32 ReserveProp2
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReserveProp2", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ReserveProp2;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReserveProp2", ActiveXInvokeKind.PropertySet);
				}
				ocx.ReserveProp2 = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x0000002a)]
		public virtual System.String ReserveProp4
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReserveProp4", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ReserveProp4;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReserveProp4", ActiveXInvokeKind.PropertySet);
				}
				ocx.ReserveProp4 = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x0000002b)]
		public virtual System.String ReserveProp5
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReserveProp5", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.ReserveProp5;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("ReserveProp5", ActiveXInvokeKind.PropertySet);
				}
				ocx.ReserveProp5 = value;
			}
		}

		/// <summary>
		/// Passed straight to the control; the wrapper's own RaiseOn methods fire events the same
		/// way whatever this holds.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(0x00000029)]
		public virtual bool SynchronizeEvents
		{
			get
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("SynchronizeEvents", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.SynchronizeEvents;
			}
			set
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("SynchronizeEvents", ActiveXInvokeKind.PropertySet);
				}
				ocx.SynchronizeEvents = value;
			}
		}

		/// <summary>
		/// Each event fires only from its RaiseOn method below; with no subscribers, a control
		/// callback does nothing.
		/// </summary>
		public event EventHandler OnPlayDone;
		public event EventHandler OnRecordDone;
		public event EventHandler OnWaveInDataReady;
		public event EventHandler OnWaveOutRequestData;
		/// <summary>
		/// Unlike the EventHandler events, these four carry typed argument objects that are passed
		/// through from the multicaster unchanged.
		/// </summary>
		public event _IWaveExCtrlEvents_OnDebugEventHandler OnDebug;
		public event EventHandler OnRecordTimeOut;
		public event _IWaveExCtrlEvents_OnConvertProgressEventHandler OnConvertProgress;
		public event _IWaveExCtrlEvents_OnPositionChangeEventHandler OnPositionChange;
		public event _IWaveExCtrlEvents_OnConvertStreamEventHandler OnConvertStream;
    
		/// <summary>
		/// The ConvertStream methods forward one-to-one; any order the control requires among
		/// start, write, read and end is enforced by the control, not here.
		/// </summary>
		public virtual void ConvertStreamStart()
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("ConvertStreamStart", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ConvertStreamStart();
		}

		public virtual void ConvertStreamEnd()
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("ConvertStreamEnd", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.ConvertStreamEnd();
		}
    
		public virtual System.Int32 ConvertStreamWrite(object rawData, System.Int32 offset, System.Int32 count)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("ConvertStreamWrite", ActiveXInvokeKind.MethodInvoke);
			}
			// The returned count comes from the control; offset and count are not checked against
			// rawData here.
			return ocx.ConvertStreamWrite(rawData, offset, count);
		}

		/// <summary>
		/// rawData and count are passed by ref, so whatever the control writes back to them reaches
		/// the caller, along with the return value.
		/// </summary>
		public virtual System.Int32 ConvertStreamRead(ref object rawData, System.Int32 offset, ref System.Int32 count)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("ConvertStreamRead", ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ConvertStreamRead(ref rawData, offset, ref count);
		}

		/// <summary>
		/// srcFileList is a single string handed over unchanged, so its format is whatever the
		/// control accepts.
		/// </summary>
		public virtual void CombineWaveFiles(System.String outputFile, System.String srcFileList)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("CombineWaveFiles", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.CombineWaveFiles(outputFile, srcFileList);
		}

		/// <summary>
		/// This is the method the constructor registered for the about-box command, so it has the
		/// same ocx check as every other member.
		/// </summary>
		public virtual void AboutBox()
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.AboutBox();
		}

		/// <summary>
		/// deviceID reaches the control unchecked; no comparison with WaveInNumDevs is made here.
		/// </summary>
		public virtual System.String WaveInGetDeviceName(System.Int32 deviceID)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("WaveInGetDeviceName", ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.WaveInGetDeviceName(deviceID);
		}
    
		public virtual System.String WaveOutGetDeviceName(System.Int32 deviceID)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("WaveOutGetDeviceName", ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.WaveOutGetDeviceName(deviceID);
		}

		/// <summary>
		/// This overload takes no file name and reaches the control's one-argument Record through
		/// reflection.
		/// </summary>
		public virtual bool Record()
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("Record", ActiveXInvokeKind.MethodInvoke);
			}
			// GetMethod finds the interface's Record by name, and Invoke with Missing.Value leaves
			// the argument omitted so the control's default applies. Because this goes through
			// Invoke, an exception from the control arrives wrapped in TargetInvocationException,
			// unlike the direct call in the overload below. The boxed result is unboxed by the
			// cast.
			System.Reflection.MethodInfo method = typeof(WAVEEXCONTROLLib.IWaveExCtrl).GetMethod("Record");
			return (bool) method.Invoke(ocx, new object[] { System.Reflection.Missing.Value });
		}

		public virtual bool Record(System.String saveFileName)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("Record", ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.Record(saveFileName);
		}

		/// <summary>
		/// Mirrors Record(): the overload with no file name goes through reflection.
		/// </summary>
		public virtual bool Play()
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("Play", ActiveXInvokeKind.MethodInvoke);
			}
			System.Reflection.MethodInfo method = typeof(WAVEEXCONTROLLib.IWaveExCtrl).GetMethod("Play");
			// As in Record(), Missing.Value omits the argument, and failures from the control come
			// back wrapped by Invoke.
			return (bool) method.Invoke(ocx, new object[] { System.Reflection.Missing.Value });
		}

		public virtual bool Play(System.String openFileName)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("Play", ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.Play(openFileName);
		}

		public virtual void PlayStop()
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("PlayStop", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.PlayStop();
		}
    
		public virtual void RecordStop()
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("RecordStop", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.RecordStop();
		}
    
		/// <summary>
		/// bufferData and bufferSize are forwarded as given; nothing here checks that the size
		/// matches the data.
		/// </summary>
		public virtual System.Int32 SetWaveOutBuffer(object bufferData, System.Int32 bufferSize)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("SetWaveOutBuffer", ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.SetWaveOutBuffer(bufferData, bufferSize);
		}
    
		public virtual bool ConvertFile(System.String inputFileName, System.String outputFileName)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("ConvertFile", ActiveXInvokeKind.MethodInvoke);
			}
			return ocx.ConvertFile(inputFileName, outputFileName);
		}

		/// <summary>
		/// Both values pass through as Int32 without interpretation by this wrapper.
		/// </summary>
		public virtual void SetReDirect(System.Int32 receiver, System.Int32 pCBFun)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("SetReDirect", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetReDirect(receiver, pCBFun);
		}
    
		/// <summary>
		/// phWnd is passed by ref, so a value the control stores there is visible to the caller
		/// afterwards.
		/// </summary>
		public virtual void SetDestination(System.Int32 receiver, System.Int32 pCBFun, ref System.Int32 phWnd)
		{
			if (ocx == null)
			{
				throw new InvalidActiveXStateException("SetDestination", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetDestination(receiver, pCBFun, ref phWnd);
		}

		/// <summary>
		/// AxHost calls this after the control is attached. It builds the multicaster around this
		/// wrapper, and the ConnectionPointCookie connects it to the connection point for
		/// _IWaveExCtrlEvents. If this fails, for example because ocx is null, the exception is
		/// swallowed: cookie stays null and no public event fires, while properties and methods
		/// still work.
		/// </summary>
		protected override void CreateSink()
		{
			try
			{
                eventMulticaster = new AxWaveExCtrlEventMulticaster(this);
                cookie = new ConnectionPointCookie(ocx, eventMulticaster, typeof(WAVEEXCONTROLLib._IWaveExCtrlEvents));

			}
			catch (Exception)
			{
				// do nothing.
			}
		}

		/// <summary>
		/// Disconnecting the cookie stops callbacks to the multicaster. When CreateSink failed,
		/// cookie is null, and the resulting exception is swallowed like any other.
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
		/// AxHost calls this once the control exists; if GetOcx's object does not implement
		/// IWaveExCtrl, the cast throws, ocx stays null, and every member then throws
		/// InvalidActiveXStateException.
		/// </summary>
		protected override void AttachInterfaces()
		{
			try 
			{
				ocx = (WAVEEXCONTROLLib.IWaveExCtrl) GetOcx();
			}
			catch (Exception)
			{
				// do nothing.
			}
		}
    
		/// <summary>
		/// Called by the event multicaster when the control fires its event.
		/// </summary>
		internal void RaiseOnOnPlayDone(Object sender, EventArgs e)
		{
			// The null check skips the call when nobody has subscribed, and sender and e are
			// forwarded exactly as the multicaster supplies them.
			if (OnPlayDone != null)
			{
				OnPlayDone(sender, e);
			}
		}

		internal void RaiseOnOnRecordDone(Object sender, EventArgs e)
		{
			if (OnRecordDone != null)
			{
				OnRecordDone(sender, e);
			}
		}

		internal void RaiseOnOnWaveInDataReady(Object sender, EventArgs e)
		{
			if (OnWaveInDataReady != null)
			{
				OnWaveInDataReady(sender, e);
			}
		}

		internal void RaiseOnOnWaveOutRequestData(Object sender, EventArgs e)
		{
			if (OnWaveOutRequestData != null)
			{
				OnWaveOutRequestData(sender, e);
			}
		}

		/// <summary>
		/// Same pattern with typed arguments; the event object reaches handlers untouched.
		/// </summary>
		internal void RaiseOnOnDebug(Object sender, _IWaveExCtrlEvents_OnDebugEvent e)
		{
			if (OnDebug != null)
			{
				OnDebug(sender, e);
			}
		}

		internal void RaiseOnOnRecordTimeOut(Object sender, EventArgs e)
		{
			if (OnRecordTimeOut != null)
			{
				OnRecordTimeOut(sender, e);
			}
		}

		/// <summary>
		/// Progress arguments are forwarded as the control reports them; the wrapper computes
		/// nothing.
		/// </summary>
		internal void RaiseOnOnConvertProgress(Object sender, _IWaveExCtrlEvents_OnConvertProgressEvent e)
		{
			if (OnConvertProgress != null)
			{
				OnConvertProgress(sender, e);
			}
		}

		internal void RaiseOnOnPositionChange(Object sender, _IWaveExCtrlEvents_OnPositionChangeEvent e)
		{
			if (OnPositionChange != null)
			{
				OnPositionChange(sender, e);
			}
		}

		/// <summary>
		/// Paired with the ConvertStream methods above, this fires only if the sink was connected.
		/// </summary>
		internal void RaiseOnOnConvertStream(Object sender, _IWaveExCtrlEvents_OnConvertStreamEvent e)
		{
			if (OnConvertStream != null)
			{
				OnConvertStream(sender, e);
			}
		}

		/// <summary>
		/// Only PlatformID.Win32NT counts; every other value sends the constructor down the ProgId
		/// path and makes the three overrides below skip the base code. The value is read on each
		/// call rather than cached.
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
			// Every step runs in one try block, so a failure midway leaves earlier results in
			// place: if the connection point cannot be found, ocx is set but no events will
			// arrive.
			try
			{
				// The object is created by ProgId rather than by AxHost, then cast to the control
				// interface; a failed cast leaves ocx null.
				ocx = (WAVEEXCONTROLLib.IWaveExCtrl) Microsoft.VisualBasic.Interaction.CreateObject("WAVEEXCONTROLLib.WaveExCtrl", "");
				// The same object is cast to the container interface, which exposes its event
				// connection points.
				System.Runtime.InteropServices.ComTypes.IConnectionPointContainer container = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) ocx;
				System.Runtime.InteropServices.ComTypes.IConnectionPoint point;
				// The GUID of the events interface selects which connection point to find.
				Guid events = typeof(WAVEEXCONTROLLib._IWaveExCtrlEvents).GUID;
				int adviseCookie;
				container.FindConnectionPoint(ref events, out point);
				eventMulticaster = new AxWaveExCtrlEventMulticaster(this);
				// Advise registers the multicaster with the control, taking the place CreateSink's
				// cookie has on Win32NT, so callbacks reach the RaiseOn methods.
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
			// Off Win32NT, visibility changes never reach the base class, so they have no effect
			// on the control.
			if (OnWindows)
			{
				base.SetVisibleCore(value);
			}
		}

		protected override void CreateHandle()
		{
			// Skipping the base call off Win32NT means the wrapper never gets a window handle
			// there.
			if (OnWindows)
			{
				base.CreateHandle();
			}
		}

		protected override bool ProcessMnemonic(char charCode)
		{
			// The && short-circuits, so off Win32NT the base method never runs and the key is
			// reported as not handled.
			return OnWindows && base.ProcessMnemonic(charCode);
		}
	}
}
