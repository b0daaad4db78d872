// Stand-in helper: reads and writes the PCM WAV files the wave control stand-in records from and to.
using System;
using System.IO;
using System.Text;

namespace StandIns
{
	public static class WaveFile
	{
		[ThreadStatic]
		private static int channels, bits;

		/// <summary>
		/// Reads the chunks up to the start of the data and gives the sample rate. The stream is
		/// read forward only, so a named pipe serves as well as a file.
		/// </summary>
		public static int ReadHeader(Stream stream)
		{
			BinaryReader reader = new BinaryReader(stream);
			reader.ReadBytes(12);
			int rate = 8000;
			channels = 1;
			bits = 16;
			while (true)
			{
				string id = Encoding.ASCII.GetString(reader.ReadBytes(4));
				int length = reader.ReadInt32();
				if (id == "data")
				{
					return rate;
				}
				byte[] chunk = reader.ReadBytes(length);
				if (id == "fmt ")
				{
					channels = BitConverter.ToInt16(chunk, 2);
					rate = BitConverter.ToInt32(chunk, 4);
					bits = BitConverter.ToInt16(chunk, 14);
				}
			}
		}

		/// <summary>
		/// Reads count samples of the first channel as 16-bit values; past the end they are
		/// silence.
		/// </summary>
		public static short[] ReadSamples(Stream stream, int count)
		{
			int frame = channels * bits / 8;
			byte[] data = new byte[count * frame];
			int read = 0, n;
			while (read < data.Length && (n = stream.Read(data, read, data.Length - read)) > 0)
			{
				read += n;
			}
			short[] samples = new short[count];
			for (int i = 0; i < read / frame; i++)
			{
				samples[i] = bits == 8 ? (short) ((data[i * frame] - 128) << 8) : BitConverter.ToInt16(data, i * frame);
			}
			return samples;
		}

		/// <summary>
		/// Writes the 44-byte header of a 16-bit mono file at the start of what was written.
		/// </summary>
		public static void WriteHeader(BinaryWriter writer, int rate)
		{
			int dataLength = (int) writer.BaseStream.Length - 44;
			writer.Seek(0, SeekOrigin.Begin);
			writer.Write(Encoding.ASCII.GetBytes("RIFF"));
			writer.Write(36 + dataLength);
			writer.Write(Encoding.ASCII.GetBytes("WAVEfmt "));
			writer.Write(16);
			writer.Write((short) 1);
			writer.Write((short) 1);
			writer.Write(rate);
			writer.Write(rate * 2);
			writer.Write((short) 2);
			writer.Write((short) 16);
			writer.Write(Encoding.ASCII.GetBytes("data"));
			writer.Write(dataLength);
		}
	}
}
