// Stand-in for the native phone tone decoder control (ProgId TONEDECODERLib.PhoneToneDecoder).
// It listens to the samples of the wave control stand-in set as its Source and decodes DTMF keys
// from them with the Goertzel algorithm; the other monitors are kept as flags only.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using TONEDECODERLib;

namespace StandIns
{
	/// <summary>
	/// Setting Source subscribes Decode to the wave control's SamplesRecorded event and drops the
	/// previous subscription. Decode keeps leftover samples in pending across calls and classifies
	/// each block of rate * 205 / 8000 samples with KeyOf, which compares the Goertzel powers that
	/// Strongest finds for the row and column tones. Each run of one key is appended to
	/// ReceivedDTMFs and raised once through OnDTMF, with a sample offset worked out from position
	/// and the run's length. Decode reads only minDuration and minIntervalDuration from DTMFParams,
	/// and the methods after Strongest do nothing or return fixed values.
	/// </summary>
	[ProgId("TONEDECODERLib.PhoneToneDecoder"), ClassInterface(ClassInterfaceType.None)]
	public class PhoneToneDecoderStandIn : IPhoneToneDecoder, IConnectionPointContainer
	{
		private static readonly double[] RowFrequencies = { 697, 770, 852, 941 };
		private static readonly double[] ColumnFrequencies = { 1209, 1336, 1477, 1633 };
		private const string Keys = "123A456B789C*0#D";

		private readonly ConnectionPoint<_IPhoneToneDecoderEvents> events = new ConnectionPoint<_IPhoneToneDecoderEvents>();
		private readonly DTMFParamsStandIn dtmfParams = new DTMFParamsStandIn();
		private readonly List<short> pending = new List<short>();
		private object source;
		private long position;
		private char currentKey;
		private double currentMilliseconds = double.MaxValue / 2;
		private double pauseBefore = double.MaxValue / 2;
		private bool reported;

		public PhoneToneDecoderStandIn()
		{
			ReceivedDTMFs = "";
		}

		public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
		{
			events.FindConnectionPoint(ref riid, out ppCP);
		}

		public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
		{
			events.EnumConnectionPoints(out ppEnum);
		}

		public bool MonitorDTMF { get; set; }
		public bool MonitorMF { get; set; }
		public bool MonitorCallerID { get; set; }
		public bool MonitorTTY { get; set; }
		public bool MonitorCustomTone { get; set; }
		public bool MonitorSAME { get; set; }
		public IDTMFParams DTMFParams { get { return dtmfParams; } }
		public string ReceivedDTMFs { get; set; }

		/// <summary>
		/// The wave control whose recorded samples are decoded.
		/// </summary>
		public object Source
		{
			get { return source; }
			set
			{
				WaveExCtrlStandIn previous = source as WaveExCtrlStandIn;
				if (previous != null)
				{
					previous.SamplesRecorded -= Decode;
				}
				source = value;
				WaveExCtrlStandIn wave = value as WaveExCtrlStandIn;
				if (wave != null)
				{
					wave.SamplesRecorded += Decode;
				}
			}
		}

		/// <summary>
		/// Cuts the samples into blocks of about 25 ms and finds the key each block holds; a key
		/// counts once it has lasted minDuration after a pause of minIntervalDuration.
		/// </summary>
		public void Decode(short[] samples, int rate)
		{
			if (!MonitorDTMF)
			{
				return;
			}
			pending.AddRange(samples);
			int blockLength = rate * 205 / 8000;
			double blockMilliseconds = 1000.0 * blockLength / rate;
			while (pending.Count >= blockLength)
			{
				char key = KeyOf(pending.GetRange(0, blockLength), rate);
				pending.RemoveRange(0, blockLength);
				if (key != currentKey)
				{
					pauseBefore = currentKey == '\0' ? currentMilliseconds : 0;
					currentKey = key;
					currentMilliseconds = 0;
					reported = false;
				}
				currentMilliseconds += blockMilliseconds;
				if (key != '\0' && !reported && currentMilliseconds >= dtmfParams.minDuration && pauseBefore >= dtmfParams.minIntervalDuration)
				{
					reported = true;
					ReceivedDTMFs += key;
					int at = (int) (position - (long) (currentMilliseconds * rate / 1000));
					events.Fire(sink => sink.OnDTMF(key, at));
				}
				position += blockLength;
			}
		}

		/// <summary>
		/// The key whose row and column tones carry most of the block's energy, or '\0'.
		/// </summary>
		private static char KeyOf(List<short> block, int rate)
		{
			double energy = 0;
			foreach (short sample in block)
			{
				energy += (double) sample * sample;
			}
			if (energy / block.Count < 1e4)
			{
				return '\0';
			}
			int row = Strongest(block, rate, RowFrequencies, out double rowPower);
			int column = Strongest(block, rate, ColumnFrequencies, out double columnPower);
			// A pure tone of the block gives a Goertzel power of energy * N / 2.
			double share = (rowPower + columnPower) / (energy * block.Count / 2);
			return row >= 0 && column >= 0 && share > 0.6 ? Keys[row * 4 + column] : '\0';
		}

		private static int Strongest(List<short> block, int rate, double[] frequencies, out double power)
		{
			int best = -1;
			double bestPower = 0, second = 0;
			for (int i = 0; i < frequencies.Length; i++)
			{
				double coefficient = 2 * Math.Cos(2 * Math.PI * frequencies[i] / rate);
				double s1 = 0, s2 = 0;
				foreach (short sample in block)
				{
					double s0 = sample + coefficient * s1 - s2;
					s2 = s1;
					s1 = s0;
				}
				double p = s1 * s1 + s2 * s2 - coefficient * s1 * s2;
				if (p > bestPower)
				{
					second = bestPower;
					bestPower = p;
					best = i;
				}
				else if (p > second)
				{
					second = p;
				}
			}
			power = bestPower;
			return bestPower > 4 * second ? best : -1;
		}

		public void AboutBox() { }
		public double GetfrequencyDB(double Frequency) { return 0; }
		public int GetFreqsArrayDB(out object FreqArray) { FreqArray = null; return 0; }
		public int WaveStreamInput(object Buffer) { return 0; }
		public void MonitorTones_Add(int AppSpecific, int MinPeriodOn, int MinPeriodOff, int Frequency1 = 0, int Frequency2 = 0, int Frequency3 = 0, int Frequency4 = 0, float MinAmpdB = 0f, float MaxAmpdB = 0f) { }
		public void MonitorTones_Clear() { }
		public int WaveStreamInputEx(int BuffAddr, int cbSize) { return 0; }
		public void WaveStreamStart() { }
		public void GetCenterFreqs(out double Frequency, out double secondFreq) { Frequency = 0; secondFreq = 0; }
		public void WaveStreamEnd() { }
	}

	public class DTMFParamsStandIn : IDTMFParams
	{
		public int minDuration { get; set; }
		public int minIntervalDuration { get; set; }
		public float Harmonic2nd_col { get; set; }
		public float Harmonic2nd_row { get; set; }
		public float EnergyThreshold { get; set; }
		public float Normal_twist { get; set; }
		public float Reverse_twist { get; set; }
		public bool RelativePeakTest { get; set; }
	}
}
