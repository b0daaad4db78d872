/*
 * Talks to one server at ip:port in two ways: a raw TCP exchange that reports contact statuses,
 * and an HTTP download that replaces the local contact file. Refresh opens the socket, sends the
 * login line and starts a 100 ms timer; netTimer_Tick then polls the stream, gathers text in
 * incBuffer until the end marker arrives and acts on the reply according to phase. CloseConnection
 * clears the buffer, timeout counter and timer and releases GPRS, and is called after a finished
 * refresh, an oversized buffer, a timeout or a send failure.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.IO;
using System.Windows.Forms;
using System.Text;

namespace Velvavan
{

	class Network 
	{
		/// <summary>
		/// The values of phase; netTimer_Tick acts on a complete reply only in the check-refresh,
		/// check-update and refresh phases.
		/// </summary>
		public enum UpdatePhase : uint {
			UPDATEPHASE_IDLE = 0,
			UPDATEPHASE_CHECKREFRESH = 1,
			UPDATEPHASE_CHECKUPDATE = 2,
			UPDATEPHASE_REFRESH = 3,
			UPDATEPHASE_UPDATE = 4
		};

		private string ip;
		private int port;
		private TcpClient tcp;
		private NetworkStream stream;
		private Timer netTimer;
		/// <summary>
		/// Counts timer ticks with no incoming data; it is reset whenever data arrives.
		/// </summary>
		private int netTimeout = 0;
		private uint phase = 0;
		private string lastUpdate = "";
		private string user;
		private string pass;
		/// <summary>
		/// Received text that has not yet reached the end marker; capped at about 16000 characters.
		/// </summary>
		private string incBuffer = "";

		private Form1 form;

		public uint Phase {
			get { return phase; }
			set { phase = value; }
		}

		public Network(string ip, int port, Form1 form)
		{ 
			this.ip = ip;
			this.port = port;
			this.form = form;	
			this.incBuffer = "";
			this.lastUpdate = "";
			this.phase = 0;
			this.netTimer = new Timer();
			netTimer.Interval = 100;
			netTimer.Tick += new EventHandler(netTimer_Tick);
		}

		public void Write_Callback(IAsyncResult iar)
		{
		}

		/// <summary>
		/// Downloads the page at url and writes its whole body to contacts.scl under
		/// Constants.PATH, replacing any earlier file. If the download throws, it returns before
		/// the file is opened, so the old file is left as it was.
		/// </summary>
		private void GetNewList(string url) {
			string s = "";
			
            try {
				// The update phase makes the timer ignore any socket data while the download runs.
				phase = (uint)UpdatePhase.UPDATEPHASE_UPDATE;
				WebRequest req = WebRequest.Create(url);
				req.Credentials = CredentialCache.DefaultCredentials;
				HttpWebResponse resp = (HttpWebResponse)req.GetResponse();
				Stream stream = resp.GetResponseStream();
				StreamReader sr = new StreamReader(stream);
				s = sr.ReadToEnd();
				sr.Close();
				stream.Close();
				resp.Close();
				req.Abort();
				req = null;
			}  catch (System.Exception) { return; }
			
			TextWriter tw = null;
			try {
				tw = new StreamWriter(System.IO.File.Open(Velvavan.Constants.PATH + "contacts.scl", FileMode.Create), System.Text.Encoding.UTF8);
				tw.Write(s);
			} catch (System.Exception) {
			} finally {
				if (tw!=null) {
					tw.Close();
					tw = null;
				}
			}

		}

		/// <summary>
		/// Requires user to have at least three characters, since EncodePassword reads user[2].
		/// Nothing is sent unless the GPRS setup succeeds.
		/// </summary>
		public void Refresh(string user, string pass) {
			this.user = user; this.pass = pass;
			//Wake  up gprs
			bool gprs = GPRSConnection.Setup("http://"+ip+"/");
			
			if (gprs) {
				try {
					tcp = new TcpClient(this.ip, this.port);
					stream = tcp.GetStream();
					netTimer.Enabled = true;
					byte[] data = new byte[128];
					// Phase is set before the request goes out so the timer reads the reply as a
					// status refresh.
					this.phase = (uint)UpdatePhase.UPDATEPHASE_REFRESH;
					data = System.Text.Encoding.ASCII.GetBytes(user + "," + EncodePassword(user,pass) + ",REFRESH"); 
					stream.Write(data,0,data.Length);
				} catch (System.Exception) {
					CloseConnection();
				}
			}
		}

		public void Update(string user, string pass) {
			this.user = user; this.pass = pass;
			GetNewList("http://" + ip + "/" + user + ".htm");
		}

		private void UpdateStatus() {
		}

		/// <summary>
		/// Shifts each password character by a digit taken from the upper-cased user name, cycling
		/// through four offsets. For user "abc": 'A' is 65, giving 6 and 5, and 'C' is 67, giving 6
		/// and 7; so pass "pw" becomes 'p'+6 = 'v' and 'w'+5 = '|'.
		/// </summary>
		private string EncodePassword(string user, string pass)
		{
			string dest = "";
			user = user.ToUpper();
			int x1 = user[0] / 10;
			int x2 = user[0] % 10;
			int x3 = user[2] / 10;
			int x4 = user[2] % 10;
			int s = 0;
			for (int i=0;i<pass.Length;i++) {
				switch (i%4) {
					case 0:s = pass[i] + x1;
						break;
					case 1:s = pass[i] + x2;
						break;
					case 2:s = pass[i] + x3;
						break;
					case 3:s = pass[i] + x4;
						break;
				}
				dest+=(char)s;
			}	
			return dest;
		}

		private void netTimer_Tick(object sender, System.EventArgs e) {
			byte[] chk = new byte[3];
			try {
				if (tcp == null || stream == null) return;

				// Marker that ends every server reply; only text before its first occurrence is
				// used.
				string s1 = System.Text.Encoding.ASCII.GetString(chk,0,chk.Length);
				
				if (stream.DataAvailable) {
					netTimeout = 0;
					byte[] numBytes = new byte[4096];
					int bytesRead = stream.Read(numBytes,0,4096);
					string s = System.Text.Encoding.ASCII.GetString(numBytes,0,bytesRead);

					// The check happens before appending, so a buffer that already holds 16000 or
					// more characters drops the connection instead of growing.
					if (incBuffer.Length < 16000) {
						incBuffer+=s;
					} else {
						CloseConnection();
						return;
					}

					switch (phase) {
						case (uint)UpdatePhase.UPDATEPHASE_IDLE:
							break;
						case (uint)UpdatePhase.UPDATEPHASE_CHECKREFRESH:
							if (incBuffer.IndexOf(s1)>=0) {
								s = incBuffer.Substring(0,incBuffer.IndexOf(s1));
								incBuffer = "";
								if (lastUpdate.CompareTo(s)!= 0) {
									MessageBox.Show("Please update your contact list!", "Velvavan Mobile", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
								} else {
									UpdateStatus();
								}
							}
							break;
						case (uint)UpdatePhase.UPDATEPHASE_CHECKUPDATE:
							if (incBuffer.IndexOf(s1)>=0) {
								s = incBuffer.Substring(0,incBuffer.IndexOf(s1));
								incBuffer = "";
								if (s.IndexOf("ACCESS DENIED")>=0) { 
									MessageBox.Show("Invalid username or password!", "Velvavan Mobile", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1);
								} else {
									lastUpdate = s;
									GetNewList("http://" + ip + "/" + user + ".htm");
								}
							}
							break;
						case (uint)UpdatePhase.UPDATEPHASE_UPDATE:
							break;
						case (uint)UpdatePhase.UPDATEPHASE_REFRESH:
							if (incBuffer.IndexOf(s1)>=0) {
								s = incBuffer.Substring(0,incBuffer.IndexOf(s1));
								incBuffer = "";
								int i;
								// The reply is read in groups of three characters; a trailing
								// partial group is ignored. The first two characters give the
								// quick-dial number as high*128+low and the third gives the
								// status, so codes 1, 5, 3 mean contact 133 with status 3.
								for(i=0;i<(s.Length/3);i++) {
									int devStatus = (int)(s[i*3+2]);									
									Contact c = form.contacts.GetContactByQDial(s[i*3]*128+s[i*3+1]);
									if (c!= null) {
										// Status codes 0 to 8 are cast straight to ContactStatus;
										// any other code marks the contact offline.
										if (devStatus>=0 && devStatus < 9)
											c.Status = (Contact.ContactStatus)((byte)devStatus);
										else
											c.Status = Contact.ContactStatus.STATUS_OFFLINE;
									}
								}

								form.contacts.SortByName();

								CloseConnection();
								form.Invalidate();
							}
							break;
					} //switch
				} else {
					netTimeout++;
				}

				// At the 100 ms interval, 5000 idle ticks is about 500 seconds without data.
				if (netTimeout>=5000) {
					CloseConnection();
				}


			} catch (System.Exception) {
			}
		}

		private void CloseConnection() {
			incBuffer = "";
			netTimeout = 0;
			netTimer.Enabled = false;
			if (stream!=null) {
				stream.Close();
				stream = null;
			}
			if (tcp!=null) {
				tcp.Close();
				tcp = null;
			}

			// GPRS is released together with the socket.
			GPRSConnection.ReleaseAll();
			
		}
	}
}
