/*
 * Declares the managed side of a COM audio control: two format-code enums that match each other, a
 * channel enum, the control's IDispatch event interface, creatable wrapper classes for the control
 * and its format object, and one delegate for each event. Members of the wrapper classes have no
 * managed body, so the runtime forwards every call to the COM object. Strings cross as BSTR and
 * object parameters cross as VARIANT. The control's PlaybackFormat and RecordFormat getters return
 * a WaveFormat interface whose FormatIndex uses the WAVEFORMAT_INDEX codes. Notifications flow
 * back through _IWaveExCtrlEvents, which ComSourceInterfaces links to .NET events whose handler
 * types are the delegates at the end.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace WAVEEXCONTROLLib
{
	/// <summary>
	/// The codes start at 4 and rise by one per member with no gaps, so they run from 4 through 68.
	/// In the PCM block, 4 to 39, value = 4 + 4*rateSlot + 2 for 16-bit + 1 for stereo. rateSlot
	/// counts 8, 11, 12, 16, 22, 24, 32, 44 and 48 kHz from zero. For example, 22 kHz 16-bit stereo
	/// is 4 + 16 + 2 + 1 = 23. Inserting or reordering a member shifts every later code that the
	/// COM side receives.
	/// </summary>
	public enum WAVEFORMAT_INDEX
	{
		WF_PCM_8kHz8BitMono = 4,
		WF_PCM_8kHz8BitStereo,
		WF_PCM_8kHz16BitMono,
		WF_PCM_8kHz16BitStereo,
		WF_PCM_11kHz8BitMono,
		WF_PCM_11kHz8BitStereo,
		WF_PCM_11kHz16BitMono,
		WF_PCM_11kHz16BitStereo,
		WF_PCM_12kHz8BitMono,
		WF_PCM_12kHz8BitStereo,
		WF_PCM_12kHz16BitMono,
		WF_PCM_12kHz16BitStereo,
		WF_PCM_16kHz8BitMono,
		WF_PCM_16kHz8BitStereo,
		WF_PCM_16kHz16BitMono,
		WF_PCM_16kHz16BitStereo,
		WF_PCM_22kHz8BitMono,
		WF_PCM_22kHz8BitStereo,
		WF_PCM_22kHz16BitMono,
		WF_PCM_22kHz16BitStereo,
		WF_PCM_24kHz8BitMono,
		WF_PCM_24kHz8BitStereo,
		WF_PCM_24kHz16BitMono,
		WF_PCM_24kHz16BitStereo,
		WF_PCM_32kHz8BitMono,
		WF_PCM_32kHz8BitStereo,
		WF_PCM_32kHz16BitMono,
		WF_PCM_32kHz16BitStereo,
		WF_PCM_44kHz8BitMono,
		WF_PCM_44kHz8BitStereo,
		WF_PCM_44kHz16BitMono,
		WF_PCM_44kHz16BitStereo,
		WF_PCM_48kHz8BitMono,
		WF_PCM_48kHz8BitStereo,
		WF_PCM_48kHz16BitMono,
		WF_PCM_48kHz16BitStereo,
		/// <summary>
		/// TrueSpeech takes 40. Then come A-law at 41 to 48, u-law at 49 to 56, ADPCM at 57 to 64
		/// and GSM 6.10 at 65 to 68. Each rate lists mono before stereo, except GSM, which has mono
		/// only.
		/// </summary>
		WF_TrueSpeech_8kHz1BitMono,
		WF_CCITT_ALaw_8kHzMono,
		WF_CCITT_ALaw_8kHzStereo,
		WF_CCITT_ALaw_11kHzMono,
		WF_CCITT_ALaw_11kHzStereo,
		WF_CCITT_ALaw_22kHzMono,
		WF_CCITT_ALaw_22kHzStereo,
		WF_CCITT_ALaw_44kHzMono,
		WF_CCITT_ALaw_44kHzStereo,
		WF_CCITT_uLaw_8kHzMono,
		WF_CCITT_uLaw_8kHzStereo,
		WF_CCITT_uLaw_11kHzMono,
		WF_CCITT_uLaw_11kHzStereo,
		WF_CCITT_uLaw_22kHzMono,
		WF_CCITT_uLaw_22kHzStereo,
		WF_CCITT_uLaw_44kHzMono,
		WF_CCITT_uLaw_44kHzStereo,
		WF_ADPCM_8kHzMono,
		WF_ADPCM_8kHzStereo,
		WF_ADPCM_11kHzMono,
		WF_ADPCM_11kHzStereo,
		WF_ADPCM_22kHzMono,
		WF_ADPCM_22kHzStereo,
		WF_ADPCM_44kHzMono,
		WF_ADPCM_44kHzStereo,
		WF_GSM610_8kHzMono,
		WF_GSM610_11kHzMono,
		WF_GSM610_22kHzMono,
		WF_GSM610_44kHzMono
	}

	public enum __MIDL___MIDL_itf_WaveExControl_0000_0001
	{
		/// <summary>
		/// The explicit values put both-channels at 0, so a zero-initialised value of this enum
		/// selects both channels.
		/// </summary>
		BOTH_CHANNELS = 0,
		LEFT_ONLY = 1,
		RIGHT_ONLY = 2
	}

	/// <summary>
	/// Repeats WAVEFORMAT_INDEX member for member, with the same start value of 4 and the same
	/// order, so a cast between the two enums keeps each code's meaning. Any edit to one enum must
	/// be copied to the other, or the casts start mapping to different formats.
	/// </summary>
	public enum __MIDL___MIDL_itf_WaveExControl_0000_0002
	{
		WF_PCM_8kHz8BitMono = 4,
		WF_PCM_8kHz8BitStereo,
		WF_PCM_8kHz16BitMono,
		WF_PCM_8kHz16BitStereo,
		WF_PCM_11kHz8BitMono,
		WF_PCM_11kHz8BitStereo,
		WF_PCM_11kHz16BitMono,
		WF_PCM_11kHz16BitStereo,
		WF_PCM_12kHz8BitMono,
		WF_PCM_12kHz8BitStereo,
		WF_PCM_12kHz16BitMono,
		WF_PCM_12kHz16BitStereo,
		WF_PCM_16kHz8BitMono,
		WF_PCM_16kHz8BitStereo,
		WF_PCM_16kHz16BitMono,
		WF_PCM_16kHz16BitStereo,
		WF_PCM_22kHz8BitMono,
		WF_PCM_22kHz8BitStereo,
		WF_PCM_22kHz16BitMono,
		WF_PCM_22kHz16BitStereo,
		WF_PCM_24kHz8BitMono,
		WF_PCM_24kHz8BitStereo,
		WF_PCM_24kHz16BitMono,
		WF_PCM_24kHz16BitStereo,
		WF_PCM_32kHz8BitMono,
		WF_PCM_32kHz8BitStereo,
		WF_PCM_32kHz16BitMono,
		WF_PCM_32kHz16BitStereo,
		WF_PCM_44kHz8BitMono,
		WF_PCM_44kHz8BitStereo,
		WF_PCM_44kHz16BitMono,
		WF_PCM_44kHz16BitStereo,
		WF_PCM_48kHz8BitMono,
		WF_PCM_48kHz8BitStereo,
		WF_PCM_48kHz16BitMono,
		WF_PCM_48kHz16BitStereo,
		WF_TrueSpeech_8kHz1BitMono,
		WF_CCITT_ALaw_8kHzMono,
		WF_CCITT_ALaw_8kHzStereo,
		WF_CCITT_ALaw_11kHzMono,
		WF_CCITT_ALaw_11kHzStereo,
		WF_CCITT_ALaw_22kHzMono,
		WF_CCITT_ALaw_22kHzStereo,
		WF_CCITT_ALaw_44kHzMono,
		WF_CCITT_ALaw_44kHzStereo,
		WF_CCITT_uLaw_8kHzMono,
		WF_CCITT_uLaw_8kHzStereo,
		WF_CCITT_uLaw_11kHzMono,
		WF_CCITT_uLaw_11kHzStereo,
		WF_CCITT_uLaw_22kHzMono,
		WF_CCITT_uLaw_22kHzStereo,
		WF_CCITT_uLaw_44kHzMono,
		WF_CCITT_uLaw_44kHzStereo,
		WF_ADPCM_8kHzMono,
		WF_ADPCM_8kHzStereo,
		WF_ADPCM_11kHzMono,
		WF_ADPCM_11kHzStereo,
		WF_ADPCM_22kHzMono,
		WF_ADPCM_22kHzStereo,
		WF_ADPCM_44kHzMono,
		WF_ADPCM_44kHzStereo,
		WF_GSM610_8kHzMono,
		WF_GSM610_11kHzMono,
		WF_GSM610_22kHzMono,
		WF_GSM610_44kHzMono
	}

	/// <summary>
	/// This is the control's outgoing event interface, called through IDispatch. The control
	/// selects a handler by the DispId on each method, 1 to 9, so those ids must match what the
	/// control fires; the method order does not matter.
	/// </summary>
	[Guid("33247062-AA0F-4302-AA80-8B3C2210FA2B")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[ComImport]
	public interface _IWaveExCtrlEvents
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(1)]
		void OnPlayDone();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(2)]
		void OnRecordDone();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(3)]
		void OnWaveInDataReady();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(4)]
		void OnWaveOutRequestData();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(5)]
		void OnDebug([MarshalAs(UnmanagedType.BStr)] string Message, int lRefCode);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(6)]
		void OnRecordTimeOut();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(7)]
		void OnConvertProgress(int nProgress, int nProgressMax);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(8)]
		void OnPositionChange(int NewPosition, int OldPosition);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(9)]
		void OnConvertStream(int NumberDataAvailable);
	}

	/// <summary>
	/// FCanCreate makes this class creatable. ClassInterfaceType.None adds no class interface of
	/// its own, so members are reached through the interfaces listed after the colon. The
	/// ComSourceInterfaces string is a null-separated list ended by a double null, and it names
	/// _IWaveExCtrlEvents as the event source.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[Guid("118060C4-995A-4033-8045-C3645F160F55")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComSourceInterfaces("WAVEEXCONTROLLib._IWaveExCtrlEvents\0\0")]
	[ComImport]
	public class WaveExCtrlClass : IWaveExCtrl, WaveExCtrl, _IWaveExCtrlEvents_Event
	{
		/// <summary>
		/// -552 is the standard about-box dispatch id, not one of the control's own positive ids.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(-552)]
		public virtual extern void AboutBox();

		/// <summary>
		/// The id goes out as an int, and the name comes back as a BSTR that is converted to a
		/// managed string.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(9)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string WaveInGetDeviceName(int DeviceID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(10)]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string WaveOutGetDeviceName(int DeviceID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(11)]
		public virtual extern bool Record([In][MarshalAs(UnmanagedType.BStr)] string SaveFileName = "");

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(12)]
		public virtual extern bool Play([In][MarshalAs(UnmanagedType.BStr)] string OpenFileName = "");

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(13)]
		public virtual extern void PlayStop();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(14)]
		public virtual extern void RecordStop();

		/// <summary>
		/// BufferData crosses as a VARIANT, so a managed array passed here is wrapped as a
		/// SAFEARRAY inside that VARIANT. BufferSize travels separately by value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(28)]
		public virtual extern int SetWaveOutBuffer([MarshalAs(UnmanagedType.Struct)] object BufferData, int BufferSize);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(29)]
		public virtual extern bool ConvertFile([MarshalAs(UnmanagedType.BStr)] string InputFileName, [MarshalAs(UnmanagedType.BStr)] string OutputFileName);

		/// <summary>
		/// TypeLibFunc(64) is the hidden flag, so type library browsers do not list this method.
		/// Receiver and pCBFun are both passed as 32-bit ints.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc(64)]
		[DispId(31)]
		public virtual extern void SetReDirect(int Receiver, int pCBFun);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[TypeLibFunc(64)]
		[DispId(35)]
		public virtual extern void SetDestination(int Receiver, int pCBFun, ref int phWnd);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(44)]
		public virtual extern void ConvertStreamStart();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(45)]
		public virtual extern void ConvertStreamEnd();

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(46)]
		public virtual extern int ConvertStreamWrite([MarshalAs(UnmanagedType.Struct)] object RawData, int Offset, int Count);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(47)]
		public virtual extern int ConvertStreamRead([In][Out][MarshalAs(UnmanagedType.Struct)] ref object RawData, int Offset, [In][Out] ref int Count);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(48)]
		public virtual extern void CombineWaveFiles([MarshalAs(UnmanagedType.BStr)] string OutputFile, [MarshalAs(UnmanagedType.BStr)] string SrcFileList);

		/// <summary>
		/// Every property pairs an extern getter and setter marked InternalCall, so each read and
		/// each write goes to the control. No field exists here to cache a value.
		/// </summary>
		[DispId(1)]
		public virtual extern int PlayBufferLength
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(2)]
		public virtual extern int RecordBufferLength
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(3)]
		public virtual extern string RecordFormatName
		{
			// MarshalAs appears on the return and on the value parameter, so the string crosses as
			// a BSTR in both directions.
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(4)]
		public virtual extern string RecordFormatID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(5)]
		public virtual extern string WaveOutDevice
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(6)]
		public virtual extern string WaveInDevice
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr)] set;
		}

		/// <summary>
		/// Only a getter is declared, so assigning this property does not compile.
		/// </summary>
		[DispId(7)]
		public virtual extern int WaveOutNumDevs
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(8)]
		public virtual extern int WaveInNumDevs
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// No setter is declared, so the property cannot be reassigned. Any change has to go
		/// through members of the returned interface.
		/// </summary>
		[DispId(15)]
		public virtual extern WaveFormat PlaybackFormat
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)] get;
		}

		[DispId(16)]
		public virtual extern WaveFormat RecordFormat
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)] get;
		}

		[DispId(17)]
		public virtual extern bool ReserveProp3
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(18)]
		public virtual extern bool PlayPaused
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(19)]
		public virtual extern bool RecordPaused
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(20)]
		public virtual extern int PlayVolume
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(21)]
		public virtual extern object WaveInBuffer
		{
			// The value comes back as a VARIANT unpacked to a managed object, so callers must cast
			// it to the type it really holds.
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Struct)] get;
		}

		[DispId(23)]
		public virtual extern int WaveInDeviceID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(24)]
		public virtual extern int WaveOutDeviceID
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(25)]
		public virtual extern string AboutUserName
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(26)]
		public virtual extern string AboutLicenseKey
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(27)]
		public virtual extern string AboutLicenseType
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(30)]
		public virtual extern int RecordTimeOut
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(32)]
		public virtual extern object ControlInterface
		{
			// The object comes back as IDispatch, so callers can reach its members late-bound,
			// through dynamic or reflection.
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.IDispatch)] get;
		}

		[DispId(33)]
		public virtual extern int PlayTotalSamples
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(34)]
		public virtual extern int PlayPosition
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(36)]
		public virtual extern bool IsPlaying
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(37)]
		public virtual extern bool IsRecording
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
		}

		[DispId(38)]
		public virtual extern float Amplification
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(39)]
		public virtual extern int ReserveProp1
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(40)]
		public virtual extern int ReserveProp2
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(41)]
		public virtual extern bool SynchronizeEvents
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[DispId(42)]
		public virtual extern string ReserveProp4
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr)] set;
		}

		[DispId(43)]
		public virtual extern string ReserveProp5
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)] get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.BStr)] set;
		}
	}

	/// <summary>
	/// The flags mark this class creatable but hidden in the type library.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FHidden)]
	[Guid("41079C98-6215-4F08-B88B-49A2B1AC00AD")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	public class WaveFormatClass : IWaveFormat, WaveFormat
	{
		/// <summary>
		/// The property is typed as WAVEFORMAT_INDEX, so any int the control returns still
		/// converts. A value outside 4 to 68 matches no named member, and a switch over the enum
		/// needs a default branch.
		/// </summary>
		[DispId(1)]
		public virtual extern WAVEFORMAT_INDEX FormatIndex
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			set;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(12)]
		public virtual extern void ResetDefault();

		/// <summary>
		/// When Caption is omitted, the fixed title shown replaces it. It crosses as an input-only
		/// BSTR, and the COM boolean result converts to a managed bool.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(14)]
		public virtual extern bool ShowSelectionDialog([In][MarshalAs(UnmanagedType.BStr)] string Caption = "Wave format selection");

		/// <summary>
		/// DataLen is passed by value. The result crosses as a VARIANT, so the caller must cast the
		/// returned object to the array or other type it holds.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(18)]
		[return: MarshalAs(UnmanagedType.Struct)]
		public virtual extern object GetRIFFHeader(int DataLen);
	}

	/// <summary>
	/// Handler type for the progress event, with the same parameters as OnConvertProgress.
	/// ComVisible(false) keeps this delegate type, like the others below it, out of what COM sees.
	/// </summary>
	[ComVisible(false)]
	public delegate void _IWaveExCtrlEvents_OnConvertProgressEventHandler(int nProgress, int nProgressMax);

	[ComVisible(false)]
	public delegate void _IWaveExCtrlEvents_OnConvertStreamEventHandler(int NumberDataAvailable);

	/// <summary>
	/// BStr on Message matches the event method, so the string marshals the same way when the event
	/// is raised.
	/// </summary>
	[ComVisible(false)]
	public delegate void _IWaveExCtrlEvents_OnDebugEventHandler([MarshalAs(UnmanagedType.BStr)] string Message, int lRefCode);

	[ComVisible(false)]
	public delegate void _IWaveExCtrlEvents_OnPlayDoneEventHandler();

	/// <summary>
	/// The two ints arrive in the same order as OnPositionChange declares them, new position first
	/// and old second, so swapping them here would swap them in every handler.
	/// </summary>
	[ComVisible(false)]
	public delegate void _IWaveExCtrlEvents_OnPositionChangeEventHandler(int NewPosition, int OldPosition);

	[ComVisible(false)]
	public delegate void _IWaveExCtrlEvents_OnRecordDoneEventHandler();

	[ComVisible(false)]
	public delegate void _IWaveExCtrlEvents_OnRecordTimeOutEventHandler();

	[ComVisible(false)]
	public delegate void _IWaveExCtrlEvents_OnWaveInDataReadyEventHandler();

	[ComVisible(false)]
	public delegate void _IWaveExCtrlEvents_OnWaveOutRequestDataEventHandler();
}
