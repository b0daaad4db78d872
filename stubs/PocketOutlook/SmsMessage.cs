// Stand-in for Windows Mobile's SMS sending (Microsoft.WindowsMobile.PocketOutlook): Send keeps
// each message in $VELVAVAN_PHONE_DIR/sms.log (default /tmp/velvavan-phone), where a try reads
// what the phone sent.
using System;
using System.Collections.Generic;
using System.IO;

namespace Microsoft.WindowsMobile.PocketOutlook
{
	public class Recipient
	{
		public Recipient(string address)
		{
			Address = address;
		}

		public string Address { get; private set; }
	}

	public class SmsMessage
	{
		public SmsMessage()
		{
			To = new List<Recipient>();
		}

		public List<Recipient> To { get; private set; }
		public string Body { get; set; }

		public void Send()
		{
			string folder = Environment.GetEnvironmentVariable("VELVAVAN_PHONE_DIR") ?? "/tmp/velvavan-phone";
			Directory.CreateDirectory(folder);
			foreach (Recipient recipient in To)
				File.AppendAllText(Path.Combine(folder, "sms.log"), "To: " + recipient.Address + Environment.NewLine + Body + Environment.NewLine + "." + Environment.NewLine);
		}
	}
}
