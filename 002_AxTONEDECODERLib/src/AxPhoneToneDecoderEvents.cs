/*
 * Defines plain data holders and matching delegate types for twelve events of a tone decoder, one
 * class per event carrying that event's values as public fields. Each constructor copies its
 * arguments into same-named fields without checking or converting them, so a null string or any
 * int value passes through unchanged. Each delegate pairs an object sender with one of these
 * classes, so a handler receives all of an event's values in one argument. The classes share no
 * state and hold nothing but their fields.
 */
using System.Windows.Forms;
using AxHost = System.Windows.Forms.AxHost;
using TONEDECODERLib;

namespace AxTONEDECODERLib
{
	#region _IPhoneToneDecoderEvents_OnDTMFEvent

	/// <summary>
	/// The fields are public and writable, so if one instance is handed to several handlers, a
	/// change made by one handler is seen by the next.
	/// </summary>
	public class _IPhoneToneDecoderEvents_OnDTMFEvent
	{
		public int key;
		public int position;

		public _IPhoneToneDecoderEvents_OnDTMFEvent(int key, 
					      int position)
		{
			this.key = key;
			this.position = position;
		}
	}
	#endregion

	#region _IPhoneToneDecoderEvents_OnSilenceStartEvent

	public class _IPhoneToneDecoderEvents_OnSilenceStartEvent
	{
		public int startPos;

		public _IPhoneToneDecoderEvents_OnSilenceStartEvent(int startPos)
		{
			this.startPos = startPos;
		}
	}
	#endregion

	#region _IPhoneToneDecoderEvents_OnSilenceEndEvent

	public class _IPhoneToneDecoderEvents_OnSilenceEndEvent
	{
		public int endPos;
		public int duration;

		/// <summary>
		/// The constructor keeps endPos and duration as given and never checks one against the
		/// other, so a duration larger than endPos is stored as is.
		/// </summary>
		public _IPhoneToneDecoderEvents_OnSilenceEndEvent(int endPos, 
					       int duration)
		{
			this.endPos = endPos;
			this.duration = duration;
		}
	}
	#endregion

	#region _IPhoneToneDecoderEvents_OnFrequencyDetectedEvent

	public class _IPhoneToneDecoderEvents_OnFrequencyDetectedEvent
	{
		/// <summary>
		/// The two frequencies are stored as doubles, while duration and startPos are ints, so
		/// fractional frequency values survive but positions are whole numbers.
		/// </summary>
		public double frequency;
		public double secondFreq;
		public int duration;
		public int startPos;

		public _IPhoneToneDecoderEvents_OnFrequencyDetectedEvent(double frequency, 
							  double secondFreq, 
							  int duration, 
							  int startPos)
		{
			this.frequency = frequency;
			this.secondFreq = secondFreq;
			this.duration = duration;
			this.startPos = startPos;
		}
	}
	#endregion

	#region _IPhoneToneDecoderEvents_OnTTYEvent

	public class _IPhoneToneDecoderEvents_OnTTYEvent
	{
		public int recvChar;
		public int position;

		public _IPhoneToneDecoderEvents_OnTTYEvent(int recvChar, 
					    int position)
		{
			this.recvChar = recvChar;
			this.position = position;
		}
	}
	#endregion

	#region _IPhoneToneDecoderEvents_OnCallerIDEvent

	public class _IPhoneToneDecoderEvents_OnCallerIDEvent
	{
		public string name;
		public string callerNumber;
		public string calledNumber;
		public string dateTime;
		public int position;

		/// <summary>
		/// All four strings are stored exactly as passed, including null or empty values; dateTime
		/// stays a string and is never parsed here.
		/// </summary>
		public _IPhoneToneDecoderEvents_OnCallerIDEvent(string name, 
						 string callerNumber, 
						 string calledNumber, 
						 string dateTime, 
						 int position)
		{
			this.name = name;
			this.callerNumber = callerNumber;
			this.calledNumber = calledNumber;
			this.dateTime = dateTime;
			this.position = position;
		}
	}
	#endregion

	#region _IPhoneToneDecoderEvents_OnDebugEvent

	public class _IPhoneToneDecoderEvents_OnDebugEvent
	{
		public string sMsg;
		public int refCode;

		/// <summary>
		/// The message and refCode are stored as given; nothing in this class reads or interprets
		/// refCode.
		/// </summary>
		public _IPhoneToneDecoderEvents_OnDebugEvent(string sMsg, 
					      int refCode)
		{
			this.sMsg = sMsg;
			this.refCode = refCode;
		}
	}
	#endregion

	#region _IPhoneToneDecoderEvents_OnToneDetectedEvent

	public class _IPhoneToneDecoderEvents_OnToneDetectedEvent
	{
		public int appSpecific;
		public int position;

		/// <summary>
		/// appSpecific is copied through untouched, so its meaning is whatever value the caller
		/// puts in.
		/// </summary>
		public _IPhoneToneDecoderEvents_OnToneDetectedEvent(int appSpecific, 
						  int position)
		{
			this.appSpecific = appSpecific;
			this.position = position;
		}
	}
	#endregion

	#region _IPhoneToneDecoderEvents_OnMFEvent

	public class _IPhoneToneDecoderEvents_OnMFEvent
	{
		public int key;
		public int position;

		public _IPhoneToneDecoderEvents_OnMFEvent(int key, 
					   int position)
		{
			this.key = key;
			this.position = position;
		}
	}
	#endregion

	#region _IPhoneToneDecoderEvents_OnPagingEvent

	public class _IPhoneToneDecoderEvents_OnPagingEvent
	{
		public int key;
		public int position;

		public _IPhoneToneDecoderEvents_OnPagingEvent(int key, 
					       int position)
		{
			this.key = key;
			this.position = position;
		}
	}
	#endregion

	#region _IPhoneToneDecoderEvents_OnSAMEEvent

	public class _IPhoneToneDecoderEvents_OnSAMEEvent
	{
		public string recvData;
		public int position;

		/// <summary>
		/// recvData keeps the whole received string in one field rather than splitting it.
		/// </summary>
		public _IPhoneToneDecoderEvents_OnSAMEEvent(string recvData, 
					     int position)
		{
			this.recvData = recvData;
			this.position = position;
		}
	}
	#endregion

	#region _IPhoneToneDecoderEvents_OnVMWIEvent

	public class _IPhoneToneDecoderEvents_OnVMWIEvent
	{
		/// <summary>
		/// status is typed as VMWI_STATUS rather than int, which makes this the only event here
		/// whose fields use a TONEDECODERLib type.
		/// </summary>
		public VMWI_STATUS status;
		public int paramsData;
		public int position;

		public _IPhoneToneDecoderEvents_OnVMWIEvent(VMWI_STATUS status, 
					     int paramsData, 
					     int position)
		{
			this.status = status;
			this.paramsData = paramsData;
			this.position = position;
		}
	}
	#endregion

	#region Event Delegates

	/// <summary>
	/// The delegates return void, so a handler can pass information back only by changing fields of
	/// the argument object.
	/// </summary>
	public delegate void _IPhoneToneDecoderEvents_OnDTMFEventHandler(object sender, _IPhoneToneDecoderEvents_OnDTMFEvent e);
	public delegate void _IPhoneToneDecoderEvents_OnSilenceStartEventHandler(object sender, _IPhoneToneDecoderEvents_OnSilenceStartEvent e);
	public delegate void _IPhoneToneDecoderEvents_OnSilenceEndEventHandler(object sender, _IPhoneToneDecoderEvents_OnSilenceEndEvent e);
	public delegate void _IPhoneToneDecoderEvents_OnFrequencyDetectedEventHandler(object sender, _IPhoneToneDecoderEvents_OnFrequencyDetectedEvent e);
	public delegate void _IPhoneToneDecoderEvents_OnTTYEventHandler(object sender, _IPhoneToneDecoderEvents_OnTTYEvent e);
	public delegate void _IPhoneToneDecoderEvents_OnCallerIDEventHandler(object sender, _IPhoneToneDecoderEvents_OnCallerIDEvent e);
	public delegate void _IPhoneToneDecoderEvents_OnDebugEventHandler(object sender, _IPhoneToneDecoderEvents_OnDebugEvent e);
	public delegate void _IPhoneToneDecoderEvents_OnToneDetectedEventHandler(object sender, _IPhoneToneDecoderEvents_OnToneDetectedEvent e);
	public delegate void _IPhoneToneDecoderEvents_OnMFEventHandler(object sender, _IPhoneToneDecoderEvents_OnMFEvent e);
	public delegate void _IPhoneToneDecoderEvents_OnPagingEventHandler(object sender, _IPhoneToneDecoderEvents_OnPagingEvent e);
	public delegate void _IPhoneToneDecoderEvents_OnSAMEEventHandler(object sender, _IPhoneToneDecoderEvents_OnSAMEEvent e);
	public delegate void _IPhoneToneDecoderEvents_OnVMWIEventHandler(object sender, _IPhoneToneDecoderEvents_OnVMWIEvent e);
	#endregion
}
