using System;
using System.Windows.Forms;

namespace ActiveXExample
{
	/// <summary>
	/// Hosts the three wrapped controls: records the line into a WAV through AxWaveExCtrl, prints
	/// the keys AxPhoneToneDecoder decodes, shows the spectrum in AxSpectrumView and prints its
	/// peaks. Usage: ActiveXExample.exe recorded.wav seconds
	/// </summary>
	static class Program
	{
		[STAThread]
		static void Main(string[] args)
		{
			Form form = new Form { Text = "ActiveX example", Width = 320, Height = 200 };
			AxWAVEEXCONTROLLib.AxWaveExCtrl wave = new AxWAVEEXCONTROLLib.AxWaveExCtrl { Visible = false };
			AxTONEDECODERLib.AxPhoneToneDecoder decoder = new AxTONEDECODERLib.AxPhoneToneDecoder { Visible = false };
			AxSPECTRUMVIEWLib.AxSpectrumView spectrum = new AxSPECTRUMVIEWLib.AxSpectrumView { Left = 10, Top = 10, Width = 280, Height = 140 };
			form.Controls.Add(wave);
			form.Controls.Add(decoder);
			form.Controls.Add(spectrum);

			decoder.MonitorDTMF = true;
			decoder.DTMFParams.minDuration = 100;
			decoder.DTMFParams.minIntervalDuration = 75;
			decoder.Source = wave.ControlInterface;
			decoder.OnDTMF += (sender, e) => Console.WriteLine("key " + decoder.ReceivedDTMFs.Substring(decoder.ReceivedDTMFs.Length - 1));
			spectrum.OnPeak += (sender, e) => Console.WriteLine("peak {0:0.0} dB", e.value);
			wave.OnWaveInDataReady += (sender, e) => spectrum.DrawEx(wave.WaveInBuffer);
			wave.RecordBufferLength = 2048;

			Timer stop = new Timer { Interval = (int) (double.Parse(args[1]) * 1000) };
			stop.Tick += (sender, e) => { wave.RecordStop(); form.Close(); };
			form.Shown += (sender, e) => { Console.WriteLine("recording: " + wave.Record(args[0])); stop.Start(); };
			Application.Run(form);
			Console.WriteLine("keys " + decoder.ReceivedDTMFs);
		}
	}
}
