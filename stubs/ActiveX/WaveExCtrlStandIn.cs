// Stand-in for the native wave recorder/player control (ProgId WAVEEXCONTROLLib.WaveExCtrl).
// Its input devices come from VELVAVAN_WAVEIN_DEVICES (names separated by '|'); recording reads
// the line's audio from VELVAVAN_WAVEIN_SOURCE, a WAV file or a named pipe a WAV is written
// into, and delivers RecordBufferLength samples at a time in real time. Playback is not
// stood in for: nothing calls it.
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;
using WAVEEXCONTROLLib;

namespace StandIns
{
	[ProgId("WAVEEXCONTROLLib.WaveExCtrl"), ClassInterface(ClassInterfaceType.None)]
	public class WaveExCtrlStandIn : WaveExCtrl, IConnectionPointContainer
	{
		private readonly ConnectionPoint<_IWaveExCtrlEvents> events = new ConnectionPoint<_IWaveExCtrlEvents>();
		private readonly string[] inputDevices = (Environment.GetEnvironmentVariable("VELVAVAN_WAVEIN_DEVICES") ?? "C-Media USB Headphone Set").Split('|');
		private readonly WaveFormatStandIn recordFormat = new WaveFormatStandIn();
		private readonly WaveFormatStandIn playbackFormat = new WaveFormatStandIn();
		private volatile int take;
		private volatile bool recording;
		private readonly ConcurrentQueue<short[]> recorded = new ConcurrentQueue<short[]>();
		private System.Windows.Forms.Timer delivery;
		private BinaryWriter saveFile;
		private short[] lastBuffer;
		private int recordRate = 8000;

		/// <summary>
		/// The samples of each delivered buffer and their rate, for a tone decoder whose Source is
		/// this control's ControlInterface.
		/// </summary>
		public event Action<short[], int> SamplesRecorded;

		public WaveExCtrlStandIn()
		{
			RecordBufferLength = 2048;
		}

		public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
		{
			events.FindConnectionPoint(ref riid, out ppCP);
		}

		public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
		{
			events.EnumConnectionPoints(out ppEnum);
		}

		public int WaveInNumDevs
		{
			get { return inputDevices.Length; }
		}

		public int WaveOutNumDevs
		{
			get { return inputDevices.Length; }
		}

		public string WaveInGetDeviceName(int DeviceID)
		{
			return DeviceID >= 0 && DeviceID < inputDevices.Length ? inputDevices[DeviceID] : "";
		}

		public string WaveOutGetDeviceName(int DeviceID)
		{
			return WaveInGetDeviceName(DeviceID);
		}

		public int WaveInDeviceID { get; set; }
		public int WaveOutDeviceID { get; set; }

		public string WaveInDevice
		{
			get { return WaveInGetDeviceName(WaveInDeviceID); }
			set { WaveInDeviceID = Math.Max(0, Array.IndexOf(inputDevices, value)); }
		}

		public string WaveOutDevice { get; set; }
		public int RecordBufferLength { get; set; }
		public int PlayBufferLength { get; set; }
		public WaveFormat RecordFormat { get { return recordFormat; } }
		public WaveFormat PlaybackFormat { get { return playbackFormat; } }
		public object ControlInterface { get { return this; } }
		public object WaveInBuffer { get { return lastBuffer; } }
		public bool IsRecording { get { return recording; } }
		public bool IsPlaying { get { return false; } }

		/// <summary>
		/// Starts recording from the source; with no file name (the wrapper's parameterless Record)
		/// it saves no file.
		/// </summary>
		public bool Record(string SaveFileName = "")
		{
			RecordStop();
			string source = Environment.GetEnvironmentVariable("VELVAVAN_WAVEIN_SOURCE");
			if (string.IsNullOrEmpty(source) || !File.Exists(source))
			{
				events.Fire(sink => sink.OnDebug("No record source: " + source, 1));
				return false;
			}
			if (!string.IsNullOrEmpty(SaveFileName))
			{
				saveFile = new BinaryWriter(File.Create(SaveFileName));
				saveFile.Write(new byte[44]);
			}
			recording = true;
			int thisTake = ++take;
			delivery = new System.Windows.Forms.Timer { Interval = 10 };
			delivery.Tick += (sender, e) => Deliver();
			delivery.Start();
			new Thread(() => RecordFrom(source, thisTake)) { IsBackground = true }.Start();
			return true;
		}

		public void RecordStop()
		{
			if (!recording)
			{
				return;
			}
			recording = false;
			delivery.Dispose();
			short[] dropped;
			while (recorded.TryDequeue(out dropped))
			{
			}
			if (saveFile != null)
			{
				WaveFile.WriteHeader(saveFile, recordRate);
				saveFile.Close();
				saveFile = null;
			}
			events.Fire(sink => sink.OnRecordDone());
		}

		/// <summary>
		/// Reads the source a buffer at a time, paced to its sample rate, and queues each buffer for
		/// the recording's thread; once the source ends the line is silent until RecordStop.
		/// </summary>
		private void RecordFrom(string source, int thisTake)
		{
			using (Stream stream = File.OpenRead(source))
			{
				int rate = WaveFile.ReadHeader(stream);
				recordRate = rate;
				DateTime started = DateTime.UtcNow;
				long delivered = 0;
				while (recording && take == thisTake)
				{
					short[] buffer = WaveFile.ReadSamples(stream, RecordBufferLength);
					delivered += buffer.Length;
					TimeSpan due = TimeSpan.FromSeconds((double) delivered / rate) - (DateTime.UtcNow - started);
					if (due > TimeSpan.Zero)
					{
						Thread.Sleep(due);
					}
					if (take == thisTake)
					{
						recorded.Enqueue(buffer);
					}
				}
			}
		}

		/// <summary>
		/// Raises the queued buffers on the thread that started recording, as the control's
		/// window did.
		/// </summary>
		private void Deliver()
		{
			short[] buffer;
			while (recording && recorded.TryDequeue(out buffer))
			{
				lastBuffer = buffer;
				if (saveFile != null)
				{
					foreach (short sample in buffer)
					{
						saveFile.Write(sample);
					}
				}
				Action<short[], int> handler = SamplesRecorded;
				if (handler != null)
				{
					handler(buffer, recordRate);
				}
				events.Fire(sink => sink.OnWaveInDataReady());
			}
		}

		public void AboutBox() { }
		public bool Play(string OpenFileName = "") { return false; }
		public void PlayStop() { }
		public int SetWaveOutBuffer(object BufferData, int BufferSize) { return 0; }
		public bool ConvertFile(string InputFileName, string OutputFileName) { return false; }
		public void SetReDirect(int Receiver, int pCBFun) { }
		public void SetDestination(int Receiver, int pCBFun, ref int phWnd) { }
		public void ConvertStreamStart() { }
		public void ConvertStreamEnd() { }
		public int ConvertStreamWrite(object RawData, int Offset, int Count) { return 0; }
		public int ConvertStreamRead(ref object RawData, int Offset, ref int Count) { Count = 0; return 0; }
		public void CombineWaveFiles(string OutputFile, string SrcFileList) { }
		public string RecordFormatName { get; set; }
		public string RecordFormatID { get; set; }
		public bool ReserveProp3 { get; set; }
		public bool PlayPaused { get; set; }
		public bool RecordPaused { get; set; }
		public int PlayVolume { get; set; }
		public string AboutUserName { get; set; }
		public string AboutLicenseKey { get; set; }
		public string AboutLicenseType { get; set; }
		public int RecordTimeOut { get; set; }
		public int PlayTotalSamples { get { return 0; } }
		public int PlayPosition { get; set; }
		public float Amplification { get; set; }
		public int ReserveProp1 { get; set; }
		public int ReserveProp2 { get; set; }
		public string ReserveProp4 { get; set; }
		public string ReserveProp5 { get; set; }
		public bool SynchronizeEvents { get; set; }
	}

	public class WaveFormatStandIn : WaveFormat
	{
		public WAVEFORMAT_INDEX FormatIndex { get; set; }
		public void ResetDefault() { FormatIndex = default(WAVEFORMAT_INDEX); }
		public bool ShowSelectionDialog(string Caption = "Wave format selection") { return false; }
		public object GetRIFFHeader(int DataLen) { return null; }
	}
}
