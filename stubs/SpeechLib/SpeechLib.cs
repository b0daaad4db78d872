// Stand-in for the Speech API (SpeechLib): SpVoice speaks its text with Debian's espeak-ng into
// the default sound device, at the SAPI rate (-10 to 10) turned into words per minute.
using System.Diagnostics;
using System.Runtime.InteropServices;

namespace SpeechLib
{
	public enum SpeechVoiceSpeakFlags
	{
		SVSFDefault = 0,
		SVSFlagsAsync = 1,
		SVSFPurgeBeforeSpeak = 2
	}

	[ComImport, Guid("269316D8-57BD-11D2-9EEE-00C04F797396"), CoClass(typeof(SpVoiceClass))]
	public interface SpVoice
	{
		object AudioOutput { get; set; }
		int Rate { get; set; }
		int Speak(string Text, SpeechVoiceSpeakFlags Flags);
	}

	[ComImport, Guid("C74A3ADC-B727-4500-A84A-B526721C8B8C"), CoClass(typeof(SpObjectTokenClass))]
	public interface SpObjectToken
	{
	}

	public class SpObjectTokenClass : SpObjectToken
	{
	}

	public class SpVoiceClass : SpVoice
	{
		private Process speaking;

		public object AudioOutput { get; set; }
		public int Rate { get; set; }

		/// <summary>
		/// Speaks the text; SVSFPurgeBeforeSpeak stops what is being spoken first, and without
		/// SVSFlagsAsync the call returns when the text has been spoken.
		/// </summary>
		public int Speak(string Text, SpeechVoiceSpeakFlags Flags)
		{
			if ((Flags & SpeechVoiceSpeakFlags.SVSFPurgeBeforeSpeak) != 0 && speaking != null && !speaking.HasExited)
			{
				speaking.Kill();
			}
			if (string.IsNullOrEmpty(Text))
			{
				return 0;
			}
			ProcessStartInfo start = new ProcessStartInfo("espeak-ng", "-s " + (175 + Rate * 20) + " \"" + Text.Replace("\"", "") + "\"");
			start.UseShellExecute = false;
			speaking = Process.Start(start);
			if ((Flags & SpeechVoiceSpeakFlags.SVSFlagsAsync) == 0)
			{
				speaking.WaitForExit();
			}
			return 1;
		}
	}
}
