/*
 * Builds DTMF sample arrays and writes them as WAV files for the decoder tests. Each key is the
 * sum of its row and column sine tones, and every key is followed by silence; a silent stretch
 * also opens the signal.
 */
using System;
using System.IO;

namespace CSharpTests
{
	/// <summary>
	/// Test helper: writes a 16-bit mono WAV holding DTMF keys, 150 ms each with 100 ms pauses.
	/// </summary>
	public static class Tones
	{
		/// <summary>
		/// The four row frequencies and four column frequencies that each key's two tones are drawn
		/// from.
		/// </summary>
		private static readonly int[] Rows = { 697, 770, 852, 941 };
		private static readonly int[] Columns = { 1209, 1336, 1477, 1633 };
		/// <summary>
		/// The keys are laid out four per row, so for a key at index i, i / 4 picks the row and i %
		/// 4 the column. For example, '7' is at index 8, which gives 852 Hz and 1209 Hz.
		/// </summary>
		private const string Keys = "123A456B789C*0#D";

		public static short[] DTMF(string keys, int rate)
		{
			// Starts with rate / 10 samples of silence, which is 100 ms.
			var samples = new System.Collections.Generic.List<short>(new short[rate / 10]);
			foreach (char key in keys)
			{
				// A key not in Keys gives -1, and Columns[-1] then throws
				// IndexOutOfRangeException.
				int i = Keys.IndexOf(key);
				for (int t = 0; t < rate * 15 / 100; t++)
				{
					// Each tone has amplitude 8000, so the sum peaks at 16000, inside the range of
					// a short.
					samples.Add((short) (8000 * (Math.Sin(2 * Math.PI * Rows[i / 4] * t / rate) + Math.Sin(2 * Math.PI * Columns[i % 4] * t / rate))));
				}
				samples.AddRange(new short[rate / 10]);
			}
			return samples.ToArray();
		}

		public static void WriteDTMF(string path, string keys, int rate)
		{
			using (var writer = new BinaryWriter(File.Create(path)))
			{
				// Reserves 44 bytes, the size of a canonical PCM WAV header. WriteHeader is called
				// only after all the samples have been written.
				writer.Write(new byte[44]);
				foreach (short s in DTMF(keys, rate))
				{
					writer.Write(s);
				}
				StandIns.WaveFile.WriteHeader(writer, rate);
			}
		}
	}
}
