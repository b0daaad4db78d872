/*
 * Declares the callback signatures through which a tone decoder reports its events: paging, SAME
 * data, silence start and end, spectrum updates, detected tones, TTY characters and
 * message-waiting status. It also declares the integer enumerations that configure the decoder and
 * describe its results: input audio format, channel, paging standard, spectrum window, baud rate,
 * character mode and indicator status. Five of the eight delegates pass a Position alongside their
 * payload. The two silence callbacks report a start position and then an end position together
 * with a duration.
 */
using System;
using System.Runtime.InteropServices;

namespace TONEDECODERLib
{
	/// <summary>
	/// ComVisible(false) hides each delegate type from COM clients, so only .NET code subscribes
	/// through these signatures.
	/// </summary>
	[ComVisible(false)]
	public delegate void _IPhoneToneDecoderEvents_OnPagingEventHandler(System.Int32 Key, System.Int32 Position);
	/// <summary>
	/// The received data crosses from COM as a BSTR and is marshaled into a managed string.
	/// </summary>
	[ComVisible(false)]
	public delegate void _IPhoneToneDecoderEvents_OnSAMEEventHandler([MarshalAs(UnmanagedType.BStr)] System.String RecvData, System.Int32 Position);
	/// <summary>
	/// Duration comes alongside EndPos, so a handler does not need to keep the matching StartPos to
	/// learn the length.
	/// </summary>
	[ComVisible(false)]
	public delegate void _IPhoneToneDecoderEvents_OnSilenceEndEventHandler(System.Int32 EndPos, System.Int32 duration);
	[ComVisible(false)]
	public delegate void _IPhoneToneDecoderEvents_OnSilenceStartEventHandler(System.Int32 StartPos);
	/// <summary>
	/// This callback carries no arguments and only signals that spectrum data is ready.
	/// </summary>
	[ComVisible(false)]
	public delegate void _IPhoneToneDecoderEvents_OnSpectrumDataEventHandler();
	[ComVisible(false)]
	public delegate void _IPhoneToneDecoderEvents_OnToneDetectedEventHandler(System.Int32 AppSpecific, System.Int32 Position);
	[ComVisible(false)]
	public delegate void _IPhoneToneDecoderEvents_OnTTYEventHandler(System.Int32 RecvChar, System.Int32 Position);
	/// <summary>
	/// The ComAliasName keeps the type-library name VMWI_STATUS attached to the managed enum
	/// parameter.
	/// </summary>
	[ComVisible(false)]
	public delegate void _IPhoneToneDecoderEvents_OnVMWIEventHandler([ComAliasName("TONEDECODERLib.VMWI_STATUS")] VMWI_STATUS Status, System.Int32 ParamsData, System.Int32 Position);
	/// <summary>
	/// The values run contiguously from 4 to 68, and 0 through 3 have no named member. Within each
	/// PCM rate, the step from 8-bit to 16-bit adds 2 and the step from mono to stereo adds 1.
	/// </summary>
	public enum __MIDL___MIDL_itf_ToneDecoder_0000_0001 : int
	{
		WFI_PCM_8kHz8BitMono = 4,
		WFI_PCM_8kHz8BitStereo = 5,
		WFI_PCM_8kHz16BitMono = 6,
		WFI_PCM_8kHz16BitStereo = 7,
		WFI_PCM_11kHz8BitMono = 8,
		WFI_PCM_11kHz8BitStereo = 9,
		WFI_PCM_11kHz16BitMono = 10,
		WFI_PCM_11kHz16BitStereo = 11,
		WFI_PCM_12kHz8BitMono = 12,
		WFI_PCM_12kHz8BitStereo = 13,
		WFI_PCM_12kHz16BitMono = 14,
		WFI_PCM_12kHz16BitStereo = 15,
		WFI_PCM_16kHz8BitMono = 16,
		WFI_PCM_16kHz8BitStereo = 17,
		WFI_PCM_16kHz16BitMono = 18,
		WFI_PCM_16kHz16BitStereo = 19,
		WFI_PCM_22kHz8BitMono = 20,
		WFI_PCM_22kHz8BitStereo = 21,
		WFI_PCM_22kHz16BitMono = 22,
		WFI_PCM_22kHz16BitStereo = 23,
		WFI_PCM_24kHz8BitMono = 24,
		WFI_PCM_24kHz8BitStereo = 25,
		WFI_PCM_24kHz16BitMono = 26,
		WFI_PCM_24kHz16BitStereo = 27,
		WFI_PCM_32kHz8BitMono = 28,
		WFI_PCM_32kHz8BitStereo = 29,
		WFI_PCM_32kHz16BitMono = 30,
		WFI_PCM_32kHz16BitStereo = 31,
		WFI_PCM_44kHz8BitMono = 32,
		WFI_PCM_44kHz8BitStereo = 33,
		WFI_PCM_44kHz16BitMono = 34,
		WFI_PCM_44kHz16BitStereo = 35,
		WFI_PCM_48kHz8BitMono = 36,
		WFI_PCM_48kHz8BitStereo = 37,
		WFI_PCM_48kHz16BitMono = 38,
		WFI_PCM_48kHz16BitStereo = 39,
		WFI_TrueSpeech_8kHz1BitMono = 40,
		WFI_CCITT_ALaw_8kHzMono = 41,
		WFI_CCITT_ALaw_8kHzStereo = 42,
		WFI_CCITT_ALaw_11kHzMono = 43,
		WFI_CCITT_ALaw_11kHzStereo = 44,
		WFI_CCITT_ALaw_22kHzMono = 45,
		WFI_CCITT_ALaw_22kHzStereo = 46,
		WFI_CCITT_ALaw_44kHzMono = 47,
		WFI_CCITT_ALaw_44kHzStereo = 48,
		WFI_CCITT_uLaw_8kHzMono = 49,
		WFI_CCITT_uLaw_8kHzStereo = 50,
		WFI_CCITT_uLaw_11kHzMono = 51,
		WFI_CCITT_uLaw_11kHzStereo = 52,
		WFI_CCITT_uLaw_22kHzMono = 53,
		WFI_CCITT_uLaw_22kHzStereo = 54,
		WFI_CCITT_uLaw_44kHzMono = 55,
		WFI_CCITT_uLaw_44kHzStereo = 56,
		WFI_ADPCM_8kHzMono = 57,
		WFI_ADPCM_8kHzStereo = 58,
		WFI_ADPCM_11kHzMono = 59,
		WFI_ADPCM_11kHzStereo = 60,
		WFI_ADPCM_22kHzMono = 61,
		WFI_ADPCM_22kHzStereo = 62,
		WFI_ADPCM_44kHzMono = 63,
		WFI_ADPCM_44kHzStereo = 64,
		WFI_GSM610_8kHzMono = 65,
		WFI_GSM610_11kHzMono = 66,
		WFI_GSM610_22kHzMono = 67,
		WFI_GSM610_44kHzMono = 68,
	}
	public enum __MIDL___MIDL_itf_ToneDecoder_0000_0002 : int
	{
		/// <summary>
		/// Zero-based channel index.
		/// </summary>
		LEFT_CHANNEL = 0, 
		RIGHT_CHANNEL = 1, 
	}
	public enum __MIDL___MIDL_itf_ToneDecoder_0000_0003 : int
	{
		/// <summary>
		/// Selects which paging tone standard the decoder applies.
		/// </summary>
		PT_EIA = 0, 
		PT_CCIR = 1, 
		PT_ZVEI1 = 2, 
		PT_ZVEI2 = 3, 
		PT_ZVEI3 = 4, 
		PT_PZVEI = 5, 
		PT_EEA = 6, 
	}
	public enum __MIDL___MIDL_itf_ToneDecoder_0000_0004 : int
	{
		/// <summary>
		/// NO_WINDOW is a distinct value from WINDOW_RECTANGLE.
		/// </summary>
		WINDOW_RECTANGLE = 0, 
		WINDOW_HAMMING = 1, 
		WINDOW_BLACKMAN = 2, 
		WINDOW_TRIANGLE = 3, 
		WINDOW_HANNING = 4, 
		NO_WINDOW = 5, 
	}
	public enum __MIDL___MIDL_itf_ToneDecoder_0000_0005 : int
	{
		/// <summary>
		/// BR_1200_BPS is the only member named in bits per second; the others are named in baud.
		/// </summary>
		BR_45_45_Baud = 0, 
		BR_50_Baud = 1, 
		BR_56_92_Baud = 2, 
		BR_74_20_Baud = 3, 
		BR_100_Baud = 4, 
		BR_110_Baud = 5, 
		BR_1200_BPS = 6, 
	}
	public enum __MIDL___MIDL_itf_ToneDecoder_0000_0006 : int
	{
		Baudot_Mode = 0, /* Use Baudot mode for decoding */
		ASCII7_Mode = 1, /* Use 7-bit ASCII mode for decoding */
		ASCII8_Mode = 2, /* Use 8-bit ASCII mode for decoding */
	}
	public enum __MIDL___MIDL_itf_ToneDecoder_0000_0007 : int
	{
		VMWI_OFF = 0, /* The Visual Message Wait Indicator is OFF */
		VMWI_ON = 1, /* The Visual Message Wait Indicator is ON */
		VMWI_UNKNOWN = 2, /* The Visual Message Wait Indicator is unknown type */
	}
}
