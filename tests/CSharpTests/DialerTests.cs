/*
 * Drives the phone dialer's main form by reflection. The first test dials through the gateway,
 * takes an incoming call, saves server settings, updates contacts from a separately started
 * server, and pages left and right. Both the phone and the contacts server are reached through
 * files, environment variables and a local port. The second test calls the form assembly's
 * internal Decoder block by block to show how tone length decides whether a key counts.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace CSharpTests
{
	/// <summary>
	/// The phone dialer's Form1 on the native phone stand-in.
	/// </summary>
	public class DialerTests
	{
		/// <summary>
		/// Reads a field of any visibility by name; a wrong name makes GetField return null, and
		/// the GetValue call then throws NullReferenceException.
		/// </summary>
		private static object Field(object owner, string name)
		{
			return owner.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(owner);
		}

		/// <summary>
		/// Polls for up to 10 seconds, pumping messages so the form's handlers can run between
		/// checks. The condition is tested once more at the end, so a success that arrives just at
		/// the deadline still counts.
		/// </summary>
		private static bool WaitFor(Func<bool> condition)
		{
			DateTime until = DateTime.Now.AddSeconds(10);
			while (!condition() && DateTime.Now < until)
			{
				Application.DoEvents();
				System.Threading.Thread.Sleep(20);
			}
			return condition();
		}

		[Fact]
		public void DialsTheNumberThroughTheGatewayAndRecordsTheKeysOfAnIncomingCall()
		{
			string phone = Path.Combine(Path.GetTempPath(), "phone-" + Guid.NewGuid());
			string log = Path.Combine(phone, "phone.log");
			string wav = Path.Combine(phone, "line.wav");
			// The phone's folder and its line input are taken from these variables, so they are
			// set before Form1 is created.
			Environment.SetEnvironmentVariable("VELVAVAN_PHONE_DIR", phone);
			Environment.SetEnvironmentVariable("VELVAVAN_PHONE_WAVEIN", wav);
			// Deleting the saved data makes the form start without an earlier run's phones.
			File.Delete(Velvavan.Constants.PATH + "velvavan.dat");
			Velvavan.Form1 dialer = new Velvavan.Form1();
			dialer.Show();
			dialer.phones.Data.Clear();
			// The single outgoing phone is the gateway that MakeCall dials.
			dialer.phones.Add("+359700100", (byte) Velvavan.Phone.PhoneType.PHONETYPE_OUTGOING);
			ListBox callLog = (ListBox) Field(dialer, "lbxCallInfo");

			// The dial pad's call: the gateway's number is dialed, the number follows as DTMF.
			typeof(Velvavan.Form1).GetMethod("MakeCall", BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { typeof(string) }, null).Invoke(dialer, new object[] { "+4412" });
			// The log is written asynchronously, so the test waits for its DTMF line before it
			// reads the whole file.
			Assert.True(WaitFor(() => File.Exists(log) && File.ReadAllText(log).Contains("DTMF")));
			// The number "+4412" is sent as "*004412#": the plus becomes 00, with a star before
			// and a hash after.
			Assert.Equal(new[] { "DIAL +359700100", "CONNECTED", "DTMF *004412#" }, File.ReadAllLines(log));
			Assert.True(WaitFor(() => callLog.Items.Contains("DTMF sent: *004412#")));
			// Creating the hangup file ends the call at the phone.
			File.WriteAllText(Path.Combine(phone, "hangup"), "");
			Assert.True(WaitFor(() => callLog.Items.Contains("Disconnected.")));

			// An offered call is recorded and the caller's keys come out in the call log.
			Tones.WriteDTMF(wav, "4#", 8000);
			// The line's WAV is written first, so the call offered by the ring file carries those
			// keys.
			File.WriteAllText(Path.Combine(phone, "ring"), "");
			Assert.True(WaitFor(() => callLog.Items.Contains("Incoming call.")));
			Assert.True(WaitFor(() => callLog.Items.Contains("Caller keys: 4#")));

			// Server Settings' OK (the name saved upper-cased), then Contacts > Update: the
			// account's contacts come from the contacts server stand-in.
			string top = Path.GetDirectoryName(typeof(DialerTests).Assembly.Location);
			while (!Directory.Exists(Path.Combine(top, "stubs"))) top = Path.GetDirectoryName(top);
			// The loop above climbs from the test assembly's folder until it finds a stubs folder,
			// where the contacts server script lives.
			ProcessStartInfo start = new ProcessStartInfo("python3", "\"" + Path.Combine(top, "stubs", "MobileServer", "server.py") + "\"");
			start.UseShellExecute = false;
			start.RedirectStandardOutput = true;
			start.EnvironmentVariables["VELVAVAN_MOBILE_PORT"] = "5556";
			Process server = Process.Start(start);
			try
			{
				// Blocks until the server prints its first line, so the requests below come after
				// it has started.
				server.StandardOutput.ReadLine();
				typeof(Velvavan.Form1).GetMethod("subitemSettings_Click", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(dialer, new object[] { null, EventArgs.Empty });
				object settings = Field(dialer, "form3");
				((TextBox) Field(settings, "txtUsername")).Text = "velvavan";
				((TextBox) Field(settings, "txtPassword")).Text = "secret";
				((TextBox) Field(settings, "txtServer")).Text = "127.0.0.1";
				((TextBox) Field(settings, "txtPort")).Text = "5556";
				settings.GetType().GetMethod("btnOK_Click", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(settings, new object[] { null, EventArgs.Empty });
				Assert.Equal("VELVAVAN", dialer.options.Username);
				typeof(Velvavan.Form1).GetMethod("subitemUpdate_Click", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(dialer, new object[] { null, EventArgs.Empty });
				Assert.Equal(3, dialer.contacts.Data.Count);
			}
			finally
			{
				// Killed in finally, so the server stops even when an assertion fails.
				server.Kill();
			}

			// Left and Right stop at the first and the last of the five pages.
			MethodInfo keyDown = typeof(Velvavan.Form1).GetMethod("Form1_KeyDown", BindingFlags.Instance | BindingFlags.NonPublic);
			// Five Left presses leave the page at 0 whatever page it started on; five Right
			// presses then go 0 to 4 with one to spare, which shows the stop at the last page.
			for (int i = 0; i < 5; i++) keyDown.Invoke(dialer, new object[] { dialer, new KeyEventArgs(Keys.Left) });
			Assert.Equal(0, dialer.options.Page);
			for (int i = 0; i < 5; i++) keyDown.Invoke(dialer, new object[] { dialer, new KeyEventArgs(Keys.Right) });
			Assert.Equal(4, dialer.options.Page);
			dialer.Dispose();
		}

		[Fact]
		public void BriefSeparateTonesAreNoKeyAndAHeldOneIs()
		{
			// Velvavan.Decoder is looked up by name in the form's assembly, so no reference to the
			// type is needed.
			Type decoderType = typeof(Velvavan.Form1).Assembly.GetType("Velvavan.Decoder");
			object decoder = Activator.CreateInstance(decoderType);
			short[] tone = new short[256];
			// At 8000 Hz, Tones.DTMF puts 800 samples of silence before the first key, so copying
			// from offset 800 takes the first 256 samples of the tone.
			Array.Copy(Tones.DTMF("5", 8000), 800, tone, 0, 256);
			string keys = "";
			Action<short[]> block = samples =>
			{
				object[] args = { samples, 256u, ' ' };
				// The third argument receives the key. Invoke writes ref and out values back into
				// args, so args[2] holds the key whenever the call returns 1.
				if ((int) decoderType.GetMethod("decoder").Invoke(decoder, args) == 1) keys += args[2];
			};
			// Each 256-sample block is 32 ms at 8000 Hz. A single tone block between 96 ms of
			// silence is a blip, and eight of them give no key.
			for (int blip = 0; blip < 8; blip++)
			{
				block(tone);
				for (int i = 0; i < 3; i++) block(new short[256]);
			}
			Assert.Equal("", keys);
			// Six blocks in a row hold the tone for 192 ms, and the silence after it yields
			// exactly one key.
			for (int i = 0; i < 6; i++) block(tone);
			for (int i = 0; i < 3; i++) block(new short[256]);
			Assert.Equal("5", keys);
		}
	}
}
