// Stand-in for the native spectrum view control (ProgId SPECTRUMVIEWLib.SpectrumView): a plain
// control that computes the spectrum of each wave buffer it is given, draws it with the volume
// indicator, and reports the strongest frequency's level (dB) through OnPeak.
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Windows.Forms;
using SPECTRUMVIEWLib;

namespace StandIns
{
	[ProgId("SPECTRUMVIEWLib.SpectrumView"), ClassInterface(ClassInterfaceType.None)]
	public class SpectrumViewStandIn : Control, ISpectrumView, IConnectionPointContainer
	{
		private const int Bins = 128;
		private readonly ConnectionPoint<_ISpectrumViewEvents> events = new ConnectionPoint<_ISpectrumViewEvents>();
		private float[] levels = new float[0];
		private float volume = -120;

		public SpectrumViewStandIn()
		{
			BackColor = Color.Black;
		}

		public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
		{
			events.FindConnectionPoint(ref riid, out ppCP);
		}

		public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
		{
			events.EnumConnectionPoints(out ppEnum);
		}

		/// <summary>
		/// Levels in dB of the first 2 * Bins samples' spectrum, drawn at once; gives the number of
		/// levels.
		/// </summary>
		public int DrawEx(object WaveBuffer)
		{
			short[] samples = (short[]) WaveBuffer;
			int n = Math.Min(samples.Length, 2 * Bins);
			levels = new float[n / 2];
			int peak = 0;
			for (int k = 0; k < levels.Length; k++)
			{
				double re = 0, im = 0;
				for (int i = 0; i < n; i++)
				{
					re += samples[i] * Math.Cos(2 * Math.PI * k * i / n);
					im -= samples[i] * Math.Sin(2 * Math.PI * k * i / n);
				}
				levels[k] = (float) (20 * Math.Log10(Math.Sqrt(re * re + im * im) / (n * 32768.0) + 1e-9));
				if (levels[k] > levels[peak])
				{
					peak = k;
				}
			}
			Invalidate();
			if (levels.Length > 0)
			{
				float value = levels[peak];
				events.Fire(sink => sink.OnPeak(value));
			}
			return levels.Length;
		}

		public void Clear()
		{
			levels = new float[0];
			Invalidate();
		}

		public void SetIndicatorVolume(float VolumedB)
		{
			volume = VolumedB;
			Invalidate();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			float width = (float) Width / Math.Max(1, levels.Length);
			for (int k = 0; k < levels.Length; k++)
			{
				float height = Height * Math.Max(0, 120 + levels[k]) / 120;
				e.Graphics.FillRectangle(Brushes.Lime, k * width, Height - height, Math.Max(1, width - 1), height);
			}
			e.Graphics.FillRectangle(Brushes.Yellow, 0, 0, Width * Math.Max(0, 120 + volume) / 120, 4);
		}

		public int Draw(object FreqArray) { return 0; }
		public void AboutBox() { }
	}
}
