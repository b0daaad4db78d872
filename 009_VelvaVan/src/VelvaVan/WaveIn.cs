using System;
using System.IO;
using System.Runtime.InteropServices;

namespace Velvavan
{
	/// <summary>
	/// Records the line from the phone's wave-in device (8 kHz, 16-bit, mono) into one buffer:
	/// Preload prepares it, Start records, GetDTMFBuffer stops and gives the keys Decoder finds
	/// in what was recorded, Save writes it as a WAV file.
	/// </summary>
	public class WaveIn
	{
		private const int WAVE_MAPPER = -1;
		private const int CALLBACK_NULL = 0;
		private const int SAMPLE_RATE = 8000;
		private const int DECODER_BLOCK = 256;

		[StructLayout(LayoutKind.Sequential)]
		private struct WaveFormatEx
		{
			public short wFormatTag;
			public short nChannels;
			public int nSamplesPerSec;
			public int nAvgBytesPerSec;
			public short nBlockAlign;
			public short wBitsPerSample;
			public short cbSize;
		}

		[StructLayout(LayoutKind.Sequential)]
		private struct WaveHdr
		{
			public IntPtr lpData;
			public int dwBufferLength;
			public int dwBytesRecorded;
			public IntPtr dwUser;
			public int dwFlags;
			public int dwLoops;
			public IntPtr lpNext;
			public IntPtr reserved;
		}

		[DllImport("coredll.dll")]
		private static extern int waveInOpen(out IntPtr phwi, int uDeviceID, ref WaveFormatEx pwfx, IntPtr dwCallback, IntPtr dwInstance, int fdwOpen);

		[DllImport("coredll.dll")]
		private static extern int waveInPrepareHeader(IntPtr hwi, IntPtr pwh, int cbwh);

		[DllImport("coredll.dll")]
		private static extern int waveInUnprepareHeader(IntPtr hwi, IntPtr pwh, int cbwh);

		[DllImport("coredll.dll")]
		private static extern int waveInAddBuffer(IntPtr hwi, IntPtr pwh, int cbwh);

		[DllImport("coredll.dll")]
		private static extern int waveInStart(IntPtr hwi);

		[DllImport("coredll.dll")]
		private static extern int waveInReset(IntPtr hwi);

		[DllImport("coredll.dll")]
		private static extern int waveInClose(IntPtr hwi);

		private IntPtr device;
		private IntPtr header;
		private short[] samples = new short[0];

		/// <summary>
		/// Opens the device and hands it a buffer of bufferSize bytes. The length in milliseconds
		/// only bounds the buffer: the device fills it in real time.
		/// </summary>
		public void Preload(int milliseconds, int bufferSize)
		{
			WaveFormatEx format = new WaveFormatEx();
			format.wFormatTag = 1;
			format.nChannels = 1;
			format.nSamplesPerSec = SAMPLE_RATE;
			format.wBitsPerSample = 16;
			format.nBlockAlign = 2;
			format.nAvgBytesPerSec = SAMPLE_RATE * 2;
			waveInOpen(out device, WAVE_MAPPER, ref format, IntPtr.Zero, IntPtr.Zero, CALLBACK_NULL);
			WaveHdr buffer = new WaveHdr();
			buffer.dwBufferLength = Math.Min(bufferSize, milliseconds * SAMPLE_RATE * 2 / 1000);
			buffer.lpData = Marshal.AllocHGlobal(buffer.dwBufferLength);
			header = Marshal.AllocHGlobal(Marshal.SizeOf(buffer));
			Marshal.StructureToPtr(buffer, header, false);
			waveInPrepareHeader(device, header, Marshal.SizeOf(buffer));
			waveInAddBuffer(device, header, Marshal.SizeOf(buffer));
		}

		public void Start()
		{
			waveInStart(device);
		}

		/// <summary>
		/// Stops recording and decodes the keys in blocks of 256 samples.
		/// </summary>
		public string GetDTMFBuffer()
		{
			Stop();
			Decoder decoder = new Decoder();
			string keys = "";
			short[] block = new short[DECODER_BLOCK];
			for (int i = 0; i + DECODER_BLOCK <= samples.Length; i += DECODER_BLOCK)
			{
				char key = ' ';
				Array.Copy(samples, i, block, 0, DECODER_BLOCK);
				if (decoder.decoder(block, DECODER_BLOCK, ref key) == 1)
					keys += key;
			}
			return keys;
		}

		public void Save(string fileName)
		{
			Stop();
			using (BinaryWriter wav = new BinaryWriter(File.Create(fileName)))
			{
				wav.Write("RIFF".ToCharArray());
				wav.Write(36 + samples.Length * 2);
				wav.Write("WAVEfmt ".ToCharArray());
				wav.Write(16);
				wav.Write((short) 1);
				wav.Write((short) 1);
				wav.Write(SAMPLE_RATE);
				wav.Write(SAMPLE_RATE * 2);
				wav.Write((short) 2);
				wav.Write((short) 16);
				wav.Write("data".ToCharArray());
				wav.Write(samples.Length * 2);
				foreach (short sample in samples)
					wav.Write(sample);
			}
		}

		/// <summary>
		/// Takes what the device recorded and gives the device back; later calls keep it.
		/// </summary>
		private void Stop()
		{
			if (device == IntPtr.Zero)
				return;
			waveInReset(device);
			WaveHdr buffer = (WaveHdr) Marshal.PtrToStructure(header, typeof(WaveHdr));
			samples = new short[buffer.dwBytesRecorded / 2];
			Marshal.Copy(buffer.lpData, samples, 0, samples.Length);
			waveInUnprepareHeader(device, header, Marshal.SizeOf(buffer));
			waveInClose(device);
			Marshal.FreeHGlobal(buffer.lpData);
			Marshal.FreeHGlobal(header);
			device = IntPtr.Zero;
		}
	}
}
