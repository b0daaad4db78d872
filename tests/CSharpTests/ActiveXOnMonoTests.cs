/*
 * Checks that the tone decoder and wave control wrappers work when a form hosts them. The first
 * test records a WAV of DTMF keys through the wave control, feeds it into the decoder and collects
 * the decoded keys. The second builds both controls hidden, the way a designer does, and walks the
 * form from creation through a key message to closing.
 */
using System;
using System.IO;
using System.Windows.Forms;
using Xunit;

namespace CSharpTests
{
	/// <summary>
	/// The wrappers as a form hosts them, with the controls' stand-ins behind them.
	/// </summary>
	public class ActiveXOnMonoTests
	{
		[Fact]
		public void RecordedKeysComeOutOfTheToneDecoderInOrder()
		{
			// A fresh file name per run keeps runs from reading each other's recordings.
			string wav = Path.Combine(Path.GetTempPath(), "keys-" + Guid.NewGuid() + ".wav");
			Tones.WriteDTMF(wav, "7*0#", 44100);
			// The recording source is chosen through this variable, which is set before Record is
			// called.
			Environment.SetEnvironmentVariable("VELVAVAN_WAVEIN_SOURCE", wav);
			// Clears any file left by an earlier run, so the last assertion sees only this run's
			// output.
			File.Delete("null");
			string keys = "";
			using (Form form = new Form())
			{
				var wave = new AxWAVEEXCONTROLLib.AxWaveExCtrl();
				var decoder = new AxTONEDECODERLib.AxPhoneToneDecoder();
				form.Controls.Add(wave);
				form.Controls.Add(decoder);
				// The keys last 150 ms with 100 ms gaps, both longer than the 100 ms and 75 ms
				// minimums set here.
				decoder.MonitorDTMF = true;
				decoder.DTMFParams.minDuration = 100;
				decoder.DTMFParams.minIntervalDuration = 75;
				decoder.Source = wave.ControlInterface;
				decoder.OnDTMF += (sender, e) => keys += (char) e.key;
				wave.RecordBufferLength = 2048;
				// Four keys at 44100 Hz take 100 ms of leading silence plus 4 × 250 ms, which is
				// 1.1 s, so the 2.5 s timer closes the form after all of them have played.
				var stop = new Timer { Interval = 2500 };
				stop.Tick += (sender, e) => form.Close();
				// Recording starts only once the form is shown, when the hosted controls have
				// their handles.
				form.Shown += (sender, e) => { wave.Record(); stop.Start(); };
				// Blocks until the timer closes the form.
				Application.Run(form);
				wave.RecordStop();
				Assert.Equal("7*0#", keys);
				Assert.Equal("7*0#", decoder.ReceivedDTMFs);
				// Record() names no file, so none is saved.
				Assert.False(File.Exists("null"));
			}
		}

		[Fact]
		public void FormWithHiddenControlsIsCreatedShownTakesAKeyAndIsClosed()
		{
			Form form = new Form();
			var wave = new AxWAVEEXCONTROLLib.AxWaveExCtrl();
			var decoder = new AxTONEDECODERLib.AxPhoneToneDecoder();
			((System.ComponentModel.ISupportInitialize) wave).BeginInit();
			((System.ComponentModel.ISupportInitialize) decoder).BeginInit();
			// Properties are set between BeginInit and EndInit, as designer code does.
			wave.Visible = false;
			decoder.Visible = false;
			form.Controls.Add(wave);
			form.Controls.Add(decoder);
			((System.ComponentModel.ISupportInitialize) wave).EndInit();
			((System.ComponentModel.ISupportInitialize) decoder).EndInit();
			form.Show();
			// Pumps pending messages so the shown form and its controls finish creating.
			Application.DoEvents();
			// Built on form.Handle, which exists only once the form has been shown.
			Message escape = Message.Create(form.Handle, 0x102, (IntPtr) 27, IntPtr.Zero);
			Assert.False(form.PreProcessMessage(ref escape));
			form.Close();
			// A form opened with Show rather than ShowDialog is disposed by Close.
			Assert.True(form.IsDisposed);
			Assert.Equal(1, wave.WaveInNumDevs);
		}
	}
}
