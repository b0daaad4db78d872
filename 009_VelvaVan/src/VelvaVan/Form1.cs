using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Velvavan
{
	/// <summary>
	/// Main window of the dialer. It draws five tabbed pages itself (0 contacts, 1 history, 2 dial
	/// pad, 3 call log, 4 access numbers) and turns TAPI call-state changes into gateway dialing
	/// plus touch tones.
	/// </summary>
	public class Form1 : System.Windows.Forms.Form
	{
		//Methods
		public Form1()
		{
			txtlog = "";
			
			callState   = CallState.CALLSTATE_IDLE;
			lastCallState = callState;

			velvavanCall = false;
			
			//Bitmaps
			imgContact = null;
			imgHistory = null;
			imgDial = null;
			imgOptions = null;
			imgNumbers = null;
			imgStatus0 = null;
			imgStatus1 = null;
			imgStatus2 = null;
			imgStatus3 = null;
			imgStatus4 = null;
			imgStatus5 = null;
			imgStatus6 = null;
			imgStatus7 = null;
			imgStatus8 = null;
			imgSDial = null;
			imgSDial2 = null;
			imgIncoming = null;
			imgOutgoing = null;
			imgRedirect = null;
			imgMissed = null;
			imgFace = null;
			imgUp = null;
			imgDown = null;
			imgCallS = null;
			imgCallE = null;
			// Images load in order. If any file fails, the ones after it stay null, so every draw
			// below checks for null first.
			try
			{
				imgContact = new Bitmap(Constants.PATH+@"contact.bmp");
				imgHistory = new Bitmap(Constants.PATH+@"history.bmp");
				imgDial = new Bitmap(Constants.PATH+@"dial.bmp");
				imgOptions = new Bitmap(Constants.PATH+@"options.bmp");
				imgNumbers = new Bitmap(Constants.PATH+@"numbers.bmp");
				imgStatus0 = new Bitmap(Constants.PATH+@"status0.bmp");
				imgStatus1 = new Bitmap(Constants.PATH+@"status1.bmp");
				imgStatus2 = new Bitmap(Constants.PATH+@"status2.bmp");
				imgStatus3 = new Bitmap(Constants.PATH+@"status3.bmp");
				imgStatus4 = new Bitmap(Constants.PATH+@"status4.bmp");
				imgStatus5 = new Bitmap(Constants.PATH+@"status5.bmp");
				imgStatus6 = new Bitmap(Constants.PATH+@"status6.bmp");
				imgStatus7 = new Bitmap(Constants.PATH+@"status7.bmp");
				imgStatus8 = new Bitmap(Constants.PATH+@"status8.bmp");
				imgSDial = new Bitmap(Constants.PATH+@"sdial.bmp");
				imgSDial2 = new Bitmap(Constants.PATH+@"sdial2.bmp");
				imgIncoming = new Bitmap(Constants.PATH+@"incoming.bmp");
				imgOutgoing = new Bitmap(Constants.PATH+@"outgoing.bmp");
				imgRedirect = new Bitmap(Constants.PATH+@"redirect.bmp");
				imgMissed = new Bitmap(Constants.PATH+@"missed.bmp");
				imgFace = new Bitmap(Constants.PATH+@"face.bmp");
				imgDown = new Bitmap(Constants.PATH+@"down.bmp");
				imgUp = new Bitmap(Constants.PATH+@"up.bmp");
				imgCallS = new Bitmap(Constants.PATH+@"call_s.bmp");
				imgCallE = new Bitmap(Constants.PATH+@"call_e.bmp");
			}
			catch (Exception)
			{
			}

			callerNumber = "";
			this.Text = "Velvavan Mobile";
			Load += new EventHandler (Form1_Load);
			MinimizeBox = true;
		}
		/// <summary>
		/// The order matters here. Options must load before CalcScale, and CalcScale must run
		/// before the controls are built, because every location and size below is multiplied by wS
		/// and hS.
		/// </summary>
		private void Form1_Load (object sender, EventArgs e)
		{
			//Options and Scale
			options = new Options();
			options.Load();
			CalcScale();
			
			//Data
			contacts = new Contacts();
			contacts.Load();
			// Selection is only set when there is at least one contact. An empty list keeps
			// whatever default Contacts gives.
			if (contacts.Data.Count > 0) contacts.Selection = 0;

			history = new History();
			history.Load();
		
			phones = new Phones();
			phones.Load();
		
			//Network
			net = new Network(options.Server, options.Port, this);
			
			//TAPI
			tapi = new TAPI();
			// The TAPI callback only records callState. All UI work for a call happens later, in
			// callTimer_Tick.
			tapi.Init(new TAPI.LineCallBack(Form1_LineCallBack));

			this.Resize += new EventHandler(Form1_Resize);
			this.Closing += new CancelEventHandler(Form1_Closing);
			this.Closed += new EventHandler(Form1_Closed);
			this.Paint += new PaintEventHandler(Form1_Paint);
			this.KeyDown += new KeyEventHandler(Form1_KeyDown);
			this.MouseDown += new MouseEventHandler(Form1_MouseDown);
			this.MouseUp += new MouseEventHandler(Form1_MouseUp);

			kbhook = new KBHook();
			kbhook.HookEvent += new KBHook.HookEventHandler(KeyboardHook);
			kbhook.Start();
			
			// The call state is polled every 300 ms, and the tick only acts when the state or
			// direction has changed since the last tick.
			callTimer = new Timer();
			callTimer.Tick += new EventHandler(this.callTimer_Tick);
			callTimer.Interval = 300;
			callTimer.Enabled = true;
						
			// The long-press timer. A MouseDown held for 500 ms opens a context menu, and MouseUp
			// cancels it.
			mouseTimer = new Timer();
			mouseTimer.Tick += new EventHandler(this.mouseTimer_Tick);
			mouseTimer.Interval = 500;

			recTimer = new Timer();
			recTimer.Tick += new EventHandler(this.recTimer_Tick);
			// This fires once, 4 s after recording starts, and recTimer_Tick turns it off again.
			recTimer.Interval = 4000;

			//Call Buttons
			btnCall1 = new Button();
			// The dial pad is laid out on a 240x320 design grid with 70x30 keys, scaled by wS and
			// hS.
			btnCall1.Location = new System.Drawing.Point((int)(10*wS), (int)(30*hS));
			btnCall1.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCall1.Click += new EventHandler(btnCall_Click);
			btnCall1.Text = "1";
			btnCall1.BackColor = Color.DarkBlue;
			btnCall1.ForeColor = Color.White;
			this.Controls.Add(btnCall1);

			btnCall2 = new Button();
			btnCall2.Location = new System.Drawing.Point((int)(80*wS), (int)(30*hS));
			btnCall2.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCall2.Click += new EventHandler(btnCall_Click);
			btnCall2.Text = "2";
			btnCall2.BackColor = Color.DarkBlue;
			btnCall2.ForeColor = Color.White;
			this.Controls.Add(btnCall2);

			btnCall3 = new Button();
			btnCall3.Location = new System.Drawing.Point((int)(150*wS), (int)(30*hS));
			btnCall3.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCall3.Click += new EventHandler(btnCall_Click);
			btnCall3.Text = "3";
			btnCall3.BackColor = Color.DarkBlue;
			btnCall3.ForeColor = Color.White;
			this.Controls.Add(btnCall3);

			btnCall4 = new Button();
			btnCall4.Location = new System.Drawing.Point((int)(10*wS), (int)(60*hS));
			btnCall4.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCall4.Click += new EventHandler(btnCall_Click);
			btnCall4.Text = "4";
			btnCall4.BackColor = Color.DarkBlue;
			btnCall4.ForeColor = Color.White;
			this.Controls.Add(btnCall4);

			btnCall5 = new Button();
			btnCall5.Location = new System.Drawing.Point((int)(80*wS), (int)(60*hS));
			btnCall5.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCall5.Click += new EventHandler(btnCall_Click);
			btnCall5.Text = "5";
			btnCall5.BackColor = Color.DarkBlue;
			btnCall5.ForeColor = Color.White;
			this.Controls.Add(btnCall5);

			btnCall6 = new Button();
			btnCall6.Location = new System.Drawing.Point((int)(150*wS), (int)(60*hS));
			btnCall6.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCall6.Click += new EventHandler(btnCall_Click);
			btnCall6.Text = "6";
			btnCall6.BackColor = Color.DarkBlue;
			btnCall6.ForeColor = Color.White;
			this.Controls.Add(btnCall6);

			btnCall7 = new Button();
			btnCall7.Location = new System.Drawing.Point((int)(10*wS), (int)(90*hS));
			btnCall7.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCall7.Click += new EventHandler(btnCall_Click);
			btnCall7.Text = "7";
			btnCall7.BackColor = Color.DarkBlue;
			btnCall7.ForeColor = Color.White;
			this.Controls.Add(btnCall7);

			btnCall8 = new Button();
			btnCall8.Location = new System.Drawing.Point((int)(80*wS), (int)(90*hS));
			btnCall8.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCall8.Click += new EventHandler(btnCall_Click);
			btnCall8.Text = "8";
			btnCall8.BackColor = Color.DarkBlue;
			btnCall8.ForeColor = Color.White;
			this.Controls.Add(btnCall8);

			btnCall9 = new Button();
			btnCall9.Location = new System.Drawing.Point((int)(150*wS), (int)(90*hS));
			btnCall9.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCall9.Click += new EventHandler(btnCall_Click);
			btnCall9.Text = "9";
			btnCall9.BackColor = Color.DarkBlue;
			btnCall9.ForeColor = Color.White;
			this.Controls.Add(btnCall9);

			btnCall = new Button();
			btnCall.Location = new System.Drawing.Point((int)(10*wS), (int)(120*hS));
			btnCall.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCall.Click += new EventHandler(btnCall_Click);
			btnCall.Text = "Call";
			btnCall.BackColor = Color.DarkGreen;
			btnCall.ForeColor = Color.White;
			this.Controls.Add(btnCall);

			btnCall0 = new Button();
			btnCall0.Location = new System.Drawing.Point((int)(80*wS), (int)(120*hS));
			btnCall0.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCall0.Click += new EventHandler(btnCall_Click);
			btnCall0.Text = "0";
			btnCall0.BackColor = Color.DarkBlue;
			btnCall0.ForeColor = Color.White;
			this.Controls.Add(btnCall0);

			btnCallBack = new Button();
			btnCallBack.Location = new System.Drawing.Point((int)(150*wS), (int)(120*hS));
			btnCallBack.Size = new System.Drawing.Size((int)(70*wS), (int)(30*hS));
			btnCallBack.Click += new EventHandler(btnCall_Click);
			btnCallBack.Text = "<-";
			btnCallBack.BackColor = Color.DarkRed;
			btnCallBack.ForeColor = Color.White;
			this.Controls.Add(btnCallBack);
			
			lblCallNumber = new Label();
			lblCallNumber.Location = new System.Drawing.Point(0, (int)(160*hS));
			lblCallNumber.Size = new System.Drawing.Size(options.Width, (int)(25*hS));
			lblCallNumber.TextAlign = ContentAlignment.TopCenter;
			lblCallNumber.Font = new System.Drawing.Font("Arial", 16, System.Drawing.FontStyle.Bold);
			lblCallNumber.BackColor = this.BackColor;
			lblCallNumber.ForeColor = Color.Black;
			this.Controls.Add(lblCallNumber);

			lbxCallInfo = new ListBox();
			lbxCallInfo.Location = new System.Drawing.Point(0, (int)(20*hS));
			lbxCallInfo.Size = new System.Drawing.Size(options.Width, options.Height - (int)(20*hS));
			lbxCallInfo.BackColor = this.BackColor;
			lbxCallInfo.ForeColor = Color.Black;
			lbxCallInfo.Font = new System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Regular);
			this.Controls.Add(lbxCallInfo);

			//Menus
			mnuCall = new ContextMenu();
			MenuItem mnuCallCall = new MenuItem();
			mnuCallCall.Text = "Call";
			mnuCallCall.Click += new EventHandler(this.mnuCall_Click);
			mnuCall.MenuItems.Add(mnuCallCall);

			mnuPhones = new ContextMenu();
			MenuItem mnuPhonesEdit = new MenuItem();
			mnuPhonesEdit.Text = "Edit";
			mnuPhonesEdit.Click += new EventHandler(this.mnuPhonesEdit_Click);
			mnuPhones.MenuItems.Add(mnuPhonesEdit);
			MenuItem mnuPhonesDelete = new MenuItem();
			mnuPhonesDelete.Text = "Delete";
			mnuPhonesDelete.Click += new EventHandler(this.mnuPhonesDelete_Click);
			mnuPhones.MenuItems.Add(mnuPhonesDelete);
			
			//Show
			ChangePage(0);
		}
		//Buttons
		private void btnCall_Click(object sender, EventArgs e)
		{
			if (sender == btnCall0)
			{
				CallNumberChanged(0);
			}
			else if (sender == btnCall1)
			{
				CallNumberChanged(1);
			}
			else if (sender == btnCall2)
			{
				CallNumberChanged(2);
			}
			else if (sender == btnCall3)
			{
				CallNumberChanged(3);
			}
			else if (sender == btnCall4)
			{
				CallNumberChanged(4);
			}
			else if (sender == btnCall5)
			{
				CallNumberChanged(5);
			}
			else if (sender == btnCall6)
			{
				CallNumberChanged(6);
			}
			else if (sender == btnCall7)
			{
				CallNumberChanged(7);
			}
			else if (sender == btnCall8)
			{
				CallNumberChanged(8);
			}
			else if (sender == btnCall9)
			{
				CallNumberChanged(9);
			}
			else if (sender == btnCallBack)
			{
				// The value 10 is the backspace code that CallNumberChanged understands.
				CallNumberChanged(10);
			}
			
			else if (sender == btnCall)
			{
				// The text always starts with "+", so a length above 1 means at least one digit
				// was typed.
				if (lblCallNumber.Text.Length > 1)
				{
					MakeCall(lblCallNumber.Text);
				}
			}
		}
		//Events
		private void Form1_Paint(object sender, PaintEventArgs e)
		{
			// The page is drawn into an off-screen bitmap and copied to the screen in one step.
			// Together with the empty OnPaintBackground, this keeps the screen from flickering.
			Bitmap model = new Bitmap(ClientSize.Width, ClientSize.Height);

	        g = Graphics.FromImage(model);
			g.Clear(Color.White);
			
			Pen pBlack = new Pen(Color.Black);
			Pen pDGray = new Pen(Color.DarkGray);
			
			//Buttons
			g.DrawRectangle(pDGray, new Rectangle((int)(11*wS), 1, (int)(38*wS), (int)(19*hS)));
			g.DrawRectangle(pDGray, new Rectangle((int)(51*wS), 1, (int)(38*wS), (int)(19*hS)));
			g.DrawRectangle(pDGray, new Rectangle((int)(91*wS), 1, (int)(38*wS), (int)(19*hS)));
			g.DrawRectangle(pDGray, new Rectangle((int)(131*wS), 1, (int)(38*wS), (int)(19*hS)));
			g.DrawRectangle(pDGray, new Rectangle((int)(171*wS), 1, (int)(38*wS), (int)(19*hS)));

			//Buttons
			if (imgContact != null) DrawImage(imgContact, (int)(23*wS), (int)(4*hS));
			if (imgHistory != null) DrawImage(imgHistory, (int)(63*wS), (int)(4*hS));
			if (imgDial != null) DrawImage(imgDial, (int)(103*wS), (int)(4*hS));
			if (imgOptions != null) DrawImage(imgOptions, (int)(143*wS), (int)(4*hS));
			if (imgNumbers != null) DrawImage(imgNumbers, (int)(183*wS), (int)(4*hS));
			// The orange underline marks the active tab. Each tab is 40 units wide, so page 0
			// spans x 13..47 and page 2 spans 93..127.
			g.DrawLine(new Pen(Color.Orange, 2), (int)((13+options.Page*40)*wS), (int)(3*hS), (int)((47+options.Page*40)*wS), (int)(3*hS));

			//Line
			g.DrawLine(pBlack, 0, (int)(20*hS), (int)(240*wS), (int)(20*hS));
			
			int count;
			int showMax;
			int selPcs;
			int firstPos;
			int lastPos;
			int j;
			int k;

			switch (options.Page)
			{
				//Contact page
				case 0:
					//Calc var
					count = contacts.Data.Count;
					// This is the number of rows that fit, with a minimum of 3. For example,
					// Height 320 and hS 1 give (320-80)/20 = 12 rows.
					showMax = (int)((options.Height - 80*hS) / (20*hS));
					if (showMax < 3) showMax = 3;
					// The list is shown one page at a time. With Selection 13 and showMax 12, the
					// page starts at 12 and shows items 12..23, clipped to count.
					selPcs = contacts.Selection / showMax * showMax;
					firstPos = selPcs;
					// The conditional operator binds last, so this reads (firstPos+showMax >
					// count) ? count : firstPos+showMax.
					lastPos = firstPos + showMax>count ? count : firstPos + showMax;
					
					//Draw
					for (k=firstPos;k<lastPos;k++)
					{
						// j is the row within the visible page, and it sets the y offset of the
						// item.
						j=k % showMax;
						
						//Item
						if (k == contacts.Selection) 
							g.FillRectangle (new SolidBrush (Color.FromArgb (0, 192, 255)), new Rectangle((int)(24*wS), (int)((21+20*j)*hS), (int)(220*wS), (int)(17*hS)));
						else
							g.FillRectangle (new SolidBrush (Color.White), new Rectangle((int)(24*wS), (int)((21+20*j)*hS), (int)(220*wS), (int)(17*hS)));
						// Names longer than 18 characters are cut so they do not run into the
						// quick-dial column.
						if (((Contact)contacts.Data[k]).Name.Length > 18)
						{
							g.DrawString(((Contact)contacts.Data[k]).Name.Substring(0, 18), new System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Regular), new SolidBrush (Color.Black), (int)(30*wS), (int)((20+20*j)*hS));
						}
						else
						{
							g.DrawString(((Contact)contacts.Data[k]).Name, new System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Regular), new SolidBrush (Color.Black), (int)(30*wS), (int)((20+20*j)*hS));
						}
						switch (((Contact)contacts.Data[k]).Status)
						{
							case Contact.ContactStatus.STATUS_OFFLINE:
								if (imgStatus0 != null) DrawImage(imgStatus0, (int)(5*wS), (int)((21+20*j)*hS));
								break;
							case Contact.ContactStatus.STATUS_ONLINE:
								if (imgStatus1 != null) DrawImage(imgStatus1, (int)(5*wS), (int)((21+20*j)*hS));
								break;
							case Contact.ContactStatus.STATUS_SKYPEME:
								if (imgStatus2 != null) DrawImage(imgStatus2, (int)(5*wS), (int)((21+20*j)*hS));
								break;
							case Contact.ContactStatus.STATUS_AWAY:
								if (imgStatus3 != null) DrawImage(imgStatus3, (int)(5*wS), (int)((21+20*j)*hS));
								break;
							case Contact.ContactStatus.STATUS_NA:
								if (imgStatus4 != null) DrawImage(imgStatus4, (int)(5*wS), (int)((21+20*j)*hS));
								break;
							case Contact.ContactStatus.STATUS_DND:
								if (imgStatus5 != null) DrawImage(imgStatus5, (int)(5*wS), (int)((21+20*j)*hS));
								break;
							case Contact.ContactStatus.STATUS_BLOCKED:
								if (imgStatus6 != null) DrawImage(imgStatus6, (int)(5*wS), (int)((21+20*j)*hS));
								break;
							case Contact.ContactStatus.STATUS_UNKNOWN:
								if (imgStatus7 != null) DrawImage(imgStatus7, (int)(5*wS), (int)((21+20*j)*hS));
								break;
							case Contact.ContactStatus.STATUS_INVISIBLE:
								if (imgStatus8 != null) DrawImage(imgStatus8, (int)(5*wS), (int)((21+20*j)*hS));
								break;
						}
						//QuickDial
						if (k == contacts.Selection)
						{
							if (imgSDial2 != null) DrawImage(imgSDial2, (int)(185*wS), (int)((21+20*j)*hS));
						}
						else
						{
							if (imgSDial != null) DrawImage(imgSDial, (int)(185*wS), (int)((21+20*j)*hS));
						}
						g.DrawString(((Contact)contacts.Data[k]).QuickDial.ToString(), new System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Regular), new SolidBrush (Color.Black), (int)(202*wS), (int)((20+20*j)*hS));
						//Arrows
						if (imgUp != null) DrawImage(imgUp, (int)(225*wS), (int)(21*hS));
						if (imgDown != null) DrawImage(imgDown, (int)(225*wS), (int)((20+20*(showMax-1))*hS));
					}
					break;

				//History page
				case 1:
					//Calc var
					count = history.Data.Count;
					// History rows are 30 units high (name plus time), so fewer of them fit than
					// the 20-unit contact rows.
					showMax = (int)((options.Height - 80*hS) / (30*hS));
					if (showMax < 3) showMax = 3;
					selPcs = history.Selection / showMax * showMax;
					firstPos = selPcs;
					lastPos = firstPos + showMax>count ? count : firstPos + showMax;

					for (k=firstPos;k<lastPos;k++)
					{
						j=k % showMax;
						
						//Item
						if (k == history.Selection)
							g.FillRectangle(new SolidBrush (Color.FromArgb (0, 192, 255)), 
												new Rectangle((int)(24*wS), (int)((21+30*j)*hS), 
													(int)(220*wS), (int)(27*hS)));
						else
							g.FillRectangle(new SolidBrush (Color.White), 
												new Rectangle((int)(24*wS), (int)((21+30*j)*hS), 
													(int)(220*wS), (int)(17*hS)));

						g.DrawString(((HistoryLine)history.Data[k]).Name, 
									new System.Drawing.Font("Arial", 10, 
											System.Drawing.FontStyle.Regular), 
									new SolidBrush (Color.Black), 
									(int)(30*wS), (int)((20+30*j)*hS));

						g.DrawString(((HistoryLine)history.Data[k]).Time.ToString(), 
									new System.Drawing.Font("Arial", 8, 
											System.Drawing.FontStyle.Regular), 
									new SolidBrush (Color.Black), 
									(int)(30*wS), (int)((35+30*j)*hS));
						
						HistoryLine h = ((HistoryLine)history.Data[k]);
						switch (h.Status)
						{
							case HistoryLine.HistoryStatus.STATUS_INCOMING:
								if (imgIncoming != null) DrawImage(imgIncoming, (int)(5*wS), (int)((21+30*j)*hS));
								break;
							case HistoryLine.HistoryStatus.STATUS_MISSED:
								if (imgMissed != null) DrawImage(imgMissed, (int)(5*wS), (int)((21+30*j)*hS));
								break;
							case HistoryLine.HistoryStatus.STATUS_OUTGOING:
								if (imgOutgoing != null) DrawImage(imgOutgoing, (int)(5*wS), (int)((21+30*j)*hS));
								break;
							case HistoryLine.HistoryStatus.STATUS_REDIRECT:
								if (imgRedirect != null) DrawImage(imgRedirect, (int)(5*wS), (int)((21+30*j)*hS));
								break;
						}
					}
					//Arrows
					if (imgUp != null) DrawImage(imgUp, (int)(225*wS), (int)(21*hS));
					if (imgDown != null) DrawImage(imgDown, (int)(225*wS), (int)((20+30*(showMax-1))*hS));
					break;
				// The dial pad draws only the tab bar. Its keys are real controls.
				case 2:
					btnCall0.Show();
					break;
				case 4:
					//Calc var
					count = phones.Data.Count;
					showMax = (int)((options.Height - 80*hS) / (20*hS));
					if (showMax < 3) showMax = 3;
					selPcs = phones.Selection / showMax * showMax;
					firstPos = selPcs;
					lastPos = firstPos + showMax>count ? count : firstPos + showMax;
					
					//Draw
					for (k=firstPos;k<lastPos;k++)
					{
						j=k % showMax;
						//Item
						if (k == phones.Selection) 
							g.FillRectangle (new SolidBrush (Color.FromArgb (0, 192, 255)), new Rectangle((int)(24*wS), (int)((21+20*j)*hS), (int)(220*wS), (int)(17*hS)));
						else
							g.FillRectangle (new SolidBrush (Color.White), new Rectangle((int)(24*wS), (int)((21+20*j)*hS), (int)(220*wS), (int)(17*hS)));
						g.DrawString(((Phone)phones.Data[k]).Number, new System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Regular), new SolidBrush (Color.Black), (int)(30*wS), (int)((20+20*j)*hS));
						switch (((Phone)phones.Data[k]).Type)
						{
							case Phone.PhoneType.PHONETYPE_INCOMING:
								if (imgIncoming != null) DrawImage(imgIncoming, (int)(5*wS), (int)((21+20*j)*hS));
								break;
							case Phone.PhoneType.PHONETYPE_OUTGOING:
								if (imgOutgoing != null) DrawImage(imgOutgoing, (int)(5*wS), (int)((21+20*j)*hS));
								break;
							case Phone.PhoneType.PHONETYPE_TWOWAY:
								if (imgNumbers != null) DrawImage(imgNumbers, (int)(5*wS), (int)((21+20*j)*hS));
								break;
						}
					}
					//Arrows
					if (imgUp != null) DrawImage(imgUp, (int)(225*wS), (int)(21*hS));
					if (imgDown != null) DrawImage(imgDown, (int)(225*wS), (int)((20+20*(showMax-1))*hS));
					break;
			}

			// The finished off-screen bitmap is copied to the screen.
			e.Graphics.DrawImage(model, 0, 0, this.ClientRectangle, GraphicsUnit.Pixel);
			g.Dispose();
			model.Dispose();
		}
		private void Form1_Resize(object sender, EventArgs e)
		{
			CalcScale();
		}
		/// <summary>
		/// Scale factors map the 240x320 design grid onto the real client size. For example,
		/// 480x640 gives wS 2 and hS 2. hS never drops below 1, but wS can.
		/// </summary>
		private void CalcScale()
		{
			if (options != null)
			{
				options.GetSize();
				wS = options.Width / 240f;
				hS = options.Height / 320f;
				if (hS < 1)
				{
					hS = 1;
				}
				this.Refresh();
			}
		}
		private void Form1_Closing (object sender, CancelEventArgs e)
		{
			//History
			history.Save();
			
			tapi.Shutdown();
		}
		private void Form1_MouseUp(object sender, MouseEventArgs e)
		{
			mouseTimer.Enabled = false;
		}
		private void Form1_MouseDown(object sender, MouseEventArgs e)
		{
			int count;
			int showMax;
			int selPcs;
			int firstPos;
			int lastPos;
			int j;
			int k;

			mouseX = e.X;
			mouseY = e.Y;
			mouseTimer.Enabled = true;

			//Menu
			float wS = options.Width / 240f;
			float hS = options.Height / 320f;
			if (hS < 1)
			{
				hS = 1;
			}
			
			//Page Scroll
			if ((e.X>(int)(11*wS)) && (e.X<=(int)(49*wS)) && (e.Y>1) && (e.Y<=(int)(20*hS)))
				ChangePage(0);
			if ((e.X>(int)(51*wS)) && (e.X<=(int)(89*wS)) && (e.Y>1) && (e.Y<=(int)(20*hS)))
				ChangePage(1);
			if ((e.X>(int)(91*wS)) && (e.X<=(int)(129*wS)) && (e.Y>1) && (e.Y<=(int)(20*hS)))
				ChangePage(2);
			if ((e.X>(int)(131*wS)) && (e.X<=(int)(169*wS)) && (e.Y>1) && (e.Y<=(int)(20*hS)))
				ChangePage(3);
			if ((e.X>(int)(171*wS)) && (e.X<=(int)(209*wS)) && (e.Y>1) && (e.Y<=(int)(20*hS)))
				ChangePage(4);
			// Repainted as the key path does after a page change.
			this.Invalidate();
			switch (options.Page)
			{
				//Contact page
				case 0:
					showMax = (int)((options.Height - 80*hS) / (20*hS));
					if (showMax < 3) showMax = 3;
					// Taps left of x=225 select a row. Taps in the arrow column scroll instead.
					if ((e.X>1) && (e.X<(int)(225*wS)))
					{
						count = contacts.Data.Count;
						selPcs = contacts.Selection / showMax * showMax;
						firstPos = selPcs;
						lastPos = firstPos + showMax>count ? count : firstPos + showMax;
						for (k=firstPos;k<lastPos;k++)
						{
							j=k % showMax;
							//Items
							if ((e.Y > (20+20*(j))*hS) && (e.Y < (38+20*(j))*hS))
							{
								contacts.Selection = k;
								this.Refresh();
								return;
							}
						}
					}
					else
					{
						// The top arrow area (first row) moves back one page, and the bottom arrow
						// area (last row) moves forward one page.
						if (e.Y > (21)*hS && e.Y < (38)*hS)
						{
							contacts.Selection -= (short)showMax;
						}
						if (e.Y > (20+20*(showMax-1))*hS && e.Y < (38+20*(showMax-1))*hS)
						{
							contacts.Selection += (short)showMax;
						}
						this.Refresh();
					}
					break;
				//History page
				case 1:
					showMax = (int)((options.Height - 80*hS) / (30*hS));
					if (showMax < 3) showMax = 3;
					if ((e.X>1) && (e.X<(int)(225*wS)))
					{
						count = history.Data.Count;
						selPcs = history.Selection / showMax * showMax;
						firstPos = selPcs;
						lastPos = firstPos + showMax>count ? count : firstPos + showMax;
						for (k=firstPos;k<lastPos;k++)
						{
							j=k % showMax;
							//Items
							if ((e.Y > (20+30*(j))*hS) && (e.Y < (48+30*(j))*hS))
							{
								history.Selection = k;
								this.Refresh();
								return;
							}
						}
					}
					else
					{
						if (e.Y > (21)*hS && e.Y < (38)*hS)
						{
							history.Selection -= showMax;
						}
						if (e.Y > (20+30*(showMax-1))*hS && e.Y < (38+30*(showMax-1))*hS)
						{
							history.Selection += showMax;
						}
						this.Refresh();
					}
					break;
				case 4:
					showMax = (int)((options.Height - 80*hS) / (20*hS));
					if (showMax < 3) showMax = 3;
					if ((e.X>1) && (e.X<(int)(225*wS)))
					{
						count = phones.Data.Count;
						selPcs = phones.Selection / showMax * showMax;
						firstPos = selPcs;
						lastPos = firstPos + showMax>count ? count : firstPos + showMax;
						for (k=firstPos;k<lastPos;k++)
						{
							j=k % showMax;
							//Items
							if ((e.Y > (20+20*(j))*hS) && (e.Y < (38+20*(j))*hS))
							{
								phones.Selection = k;
								this.Refresh();
								return;
							}
						}
					}
					else
					{
						if (e.Y > (21)*hS && e.Y < (38)*hS)
						{
							phones.Selection -= showMax;
						}
						if (e.Y > (20+20*(showMax-1))*hS && e.Y < (38+20*(showMax-1))*hS)
						{
							phones.Selection += showMax;
						}
						this.Refresh();
					}
					break;
			}
		}
		/// <summary>
		/// A system-wide key hook, so F4 hangs up even when another window has focus. It only acts
		/// while a call is not idle.
		/// </summary>
		private void KeyboardHook(HookEventArgs args, KeyBoardInfo info)
		{
			//HangUp
			if (callState != CallState.CALLSTATE_IDLE)
			{
				if (info.vkCode == Misc.VK_F4)
				{
					tapi.Disconnect();
				}
			}
		}
		private void Form1_KeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyCode == Keys.Return)
			{
				// Enter calls from the contact and history pages, dials the typed number on page
				// 2, and opens the editor on page 4 when the selection is valid.
				if (options.Page == 0 || options.Page == 1)
				{
					CallClick();
				}
				else if (options.Page == 2)
				{
					if (lblCallNumber.Text.Length > 1)
					{
						MakeCall(lblCallNumber.Text);
					}
				}
				else if (options.Page == 4)
				{
					if (phones.Selection >=0 && phones.Selection < phones.Data.Count)
						PhoneEdit_Show(true);
				}
				
			}
			else if (e.KeyCode == Keys.Left)
			{
				if (options.Page > 0) ChangePage(options.Page-1);
			}
			else if (e.KeyCode == Keys.Right)
			{
				if (options.Page < 4) ChangePage(options.Page+1);
			}
			else if (e.KeyCode == Keys.Up)
			{
				if (options.Page == 0)
				{
					contacts.Selection -= 1;
				}
				else if (options.Page == 1)
				{
					history.Selection -= 1;
				}
				else if (options.Page == 4)
				{
					phones.Selection -= 1;
				}
			}
			else if (e.KeyCode == Keys.Down)
			{
				if (options.Page == 0)
				{
					contacts.Selection += 1;
				}
				else if (options.Page == 1)
				{
					history.Selection += 1;
				}
				else if (options.Page == 4)
				{
					phones.Selection += 1;
				}
			}
			
			if (options.Page == 2)
			{
				// Key codes 48..57 are the digit keys '0'..'9', so subtracting 48 gives the digit.
				if ((int)e.KeyCode >= 48 && (int)e.KeyCode <= 57)
				{
					byte d = (byte)((int)e.KeyCode - 48);
					CallNumberChanged(d);
				}
				else if (e.KeyCode == Keys.Back)
				{
					CallNumberChanged(10);
				}
			}
			this.Invalidate();
		}
		private void Form1_Closed (object sender, EventArgs e)
		{
			Application.Exit();
		}
		//CallTimer
		private void callTimer_Tick(object sender, EventArgs e)
		{
			if (callState != CallState.CALLSTATE_IDLE)
			{
				// While one of our outgoing calls is active, the built-in phone window is hidden
				// and this form is shown again on every tick.
				if (callDir == CallDirection.CALLDIRECTION_OUTGOING)
				{
					HidePhone();
					Show();
				}
			}
			
			// Acts only on a transition. Tracking lastCallDir too means the direction change made
			// under DIAL also counts as a transition.
			if (callState != lastCallState || callDir != lastCallDir)
			{
				lastCallState = callState;
				lastCallDir = callDir;

				switch (callState)
				{
					case CallState.CALLSTATE_IDLE:
						if (callDir == CallDirection.CALLDIRECTION_OUTGOING)
						{
							lbxCallInfo.Items.Add("Disconnected.");
						}
						callDir = CallDirection.CALLDIRECTION_NONE;
						break;
					case CallState.CALLSTATE_DIAL:
						// Only calls started by MakeCall set velvavanCall. Other calls reaching
						// DIAL never become OUTGOING, so no tones are sent for them.
						if (velvavanCall)
						{
							velvavanCall = false;
							callDir = CallDirection.CALLDIRECTION_OUTGOING;
							ChangePage(3);
						}
						break;
					case CallState.CALLSTATE_RINGING:
						// An offered call is recorded; recTimer shows the keys the caller sent.
						lbxCallInfo.Items.Add("Incoming call.");
						RecordWav();
						break;
					case CallState.CALLSTATE_CONNECTED:
						if (callDir == CallDirection.CALLDIRECTION_OUTGOING)
						{
							lbxCallInfo.Items.Add("Connected.");
							//Sending DTMF
 							if (options.OutNumber.Length > 0)
							{
								tapi.SendDTMF(options.OutNumber);
								lbxCallInfo.Items.Add("DTMF sent: "+options.OutNumber);
								string name = "";
								try
								{
									// This undoes the "*00...#" wrapper from MakeCall(string).
									// "*004412#" (length 8) gives Substring(3,4) = "4412", so the
									// name becomes "+4412". Strings too short for that fall back
									// to "Unknown".
									name = "+"+options.OutNumber.Substring(3, options.OutNumber.Length-4);
								}
								catch (Exception)
								{
									name = "Unknown";
								}
								// QuickDial 0 marks a history entry as a plain number. CallClick
								// relies on this to redial by Name.
								history.Data.Add(new HistoryLine(name, (ushort)0, HistoryLine.HistoryStatus.STATUS_OUTGOING, DateTime.Now));
								history.Save();
							}
							else
							{
								if (contacts.CallingContact() != null)
								{
									// Contacts are reached through the gateway by quick-dial code.
									// For example, QuickDial 7 sends "*7#".
									string dtmf = "*"+(contacts.CallingContact().QuickDial)+"#";
									tapi.SendDTMF(dtmf);
									lbxCallInfo.Items.Add("DTMF sent: "+dtmf);
									history.Data.Add(new HistoryLine(contacts.CallingContact().Name, contacts.CallingContact().QuickDial, HistoryLine.HistoryStatus.STATUS_OUTGOING, DateTime.Now));
									history.Save();
								}
							}
						}
						break;
				}
				
				Refresh();
			}
		}
		//RecTimer
		private void recTimer_Tick(object sender, EventArgs e)
		{
			// Turning the timer off first makes the tick run once per recording.
			recTimer.Enabled = false;
			//To Analyze
			callerID = callRecord.GetDTMFBuffer();
			callRecord.Save(Constants.PATH+"call.wav");
			lbxCallInfo.Items.Add("Caller keys: "+callerID);
			this.Refresh();
		}
		/// <summary>
		/// Fires only if the pointer was held 500 ms without MouseUp, and opens the page's context
		/// menu at the press point.
		/// </summary>
		private void mouseTimer_Tick(object sender, EventArgs e)
		{
			mouseTimer.Enabled = false;
			//CallClick
			if (options.Page == 0)
			{
				// Long presses in the arrow column (x >= 225) do not open a menu.
				if (mouseX>1 && mouseX < (int)(225*wS))
				{
					if (contacts.SelectedContact() != null)
					{
						mnuCall.Show(this, new Point(mouseX, mouseY));
					}
				}
			}
			else if (options.Page == 1)
			{
				if (mouseX>1 && mouseX < (int)(225*wS))
				{
					if (history.SelectedHistory() != null)
					{
						mnuCall.Show(this, new Point(mouseX, mouseY));
					}
				}
			}
			else if (options.Page == 4)
			{
				if (mouseX>1 && mouseX < (int)(225*wS))
				{
					if (phones.SelectedPhone() != null)
					{
						mnuPhones.Show(this, new Point(mouseX, mouseY));
					}
				}
			}
		}

		private void mnuCall_Click(object sender, EventArgs e)
		{
			CallClick();
		}

		/// <summary>
		/// Shared by Enter, the context menu and the Call menu item.
		/// </summary>
		private void CallClick()
		{
			if (options.Page == 1)
			{
				if (history.SelectedHistory() != null)
				{
					int qd = history.SelectedHistory().QuickDial;
					// History entries with quick dial 0 hold the number as their Name ("+4412"),
					// so it is redialed as a typed number. Otherwise the contact is looked up by
					// its quick-dial code.
					if (qd == 0)
					{
						MakeCall(history.SelectedHistory().Name);
					}
					else
					{
						Contact c = contacts.GetContactByQDial(history.SelectedHistory().QuickDial);
						if (c != null)
						{
							// Caller is what CallingContact resolves when the call connects.
							contacts.Caller = contacts.Data.IndexOf(c);
							MakeCall();
						}
					}
				}
			}
			else if (options.Page == 0)
			{
				MakeCall();
			}
		}

		private void mnuPhonesAdd_Click(object sender, EventArgs e)
		{
			PhoneEdit_Show(false);
		}
		private void mnuPhonesEdit_Click(object sender, EventArgs e)
		{
			if (phones.SelectedPhone() != null)
			{
				PhoneEdit_Show(true);
			}
		}
		private void mnuPhonesDelete_Click(object sender, EventArgs e)
		{
			if (phones.SelectedPhone() == null) return;
			// The selection is reset to the first phone after a delete, because the old index may
			// now be past the end.
			phones.Data.RemoveAt(phones.Selection);
			phones.Save();
			if (phones.Data.Count >0) phones.Selection = 0;
			this.Refresh();
		}
		/// <summary>
		/// The editor is shown as a child window over this form. The edit argument picks editing
		/// the selected phone or adding a new one.
		/// </summary>
		private void PhoneEdit_Show(bool edit)
		{
			this.SendToBack();
			form2 = new Form2(wS, hS);
			form2.edit = edit;
			// A form becomes a child of Form1 only as a control that is no top-level window.
			form2.TopLevel = false;
			form2.FormBorderStyle = FormBorderStyle.None;
			form2.Parent = this;
			form2.Location = new Point(0,0);
			form2.Show();
			form2.BringToFront();
		}
		/// <summary>
		/// Calls the selected contact through the first access number typed OUTGOING or TWOWAY. If
		/// there is no such number or no selected contact, nothing is dialed.
		/// </summary>
		private void MakeCall()
		{
			for (int i=0;i<phones.Data.Count;i++)
			{
				//Velvavan Number
				if (((Phone)phones.Data[i]).Type == Phone.PhoneType.PHONETYPE_OUTGOING || 
						((Phone)phones.Data[i]).Type == Phone.PhoneType.PHONETYPE_TWOWAY)
				{
					if (contacts.SelectedContact() != null)
					{
						// Caller records the contact to reach once connected; from the history page
						// CallClick has set it already.
						if (options.Page == 0)
							contacts.Caller = contacts.Selection;
						// Clearing OutNumber sends the connected handler down the quick-dial
						// branch.
						options.OutNumber = "";
						
						//Call Velvavan
						velvavanCall = true;
						lbxCallInfo.Items.Add("Dialing "+((Phone)phones.Data[i]).Number+"...");
						tapi.Dial(((Phone)phones.Data[i]).Number);
						
						//Refresh
						this.Refresh();
						
						return;
					}
				}
			}
		}
		/// <summary>
		/// Dials the gateway and queues the number as tones. number is "+digits". For example,
		/// "+4412" is stored as "*004412#", and the "+" is dropped.
		/// </summary>
		private void MakeCall(string number)
		{
			for (int i=0;i<phones.Data.Count;i++)
			{
				//Velvavan Number
				if (((Phone)phones.Data[i]).Type == Phone.PhoneType.PHONETYPE_OUTGOING || 
						((Phone)phones.Data[i]).Type == Phone.PhoneType.PHONETYPE_TWOWAY)
				{
					if (number.Length >1)
					{
						options.OutNumber = "*00"+number.Substring(1, number.Length-1)+"#";
						
						//Call Velvavan
						velvavanCall = true;
						lbxCallInfo.Items.Add("Dialing "+((Phone)phones.Data[i]).Number+"...");
						tapi.Dial(((Phone)phones.Data[i]).Number);
						
						//Refresh
						this.Refresh();
						
						return;
					}
				}
			}
		}
		private void DrawImage(Image image, int x, int y)
		{
			// Height is scaled by wS, the same as width, so icons keep their aspect ratio.
			g.DrawImage(image, new Rectangle(x, y, (int)(image.Width*wS), (int)(image.Height*wS)), new Rectangle(0, 0, image.Width, image.Height), GraphicsUnit.Pixel);

		}
		/// <summary>
		/// "MSCprog" is the window class searched for. The window is only hidden when it is found.
		/// </summary>
		public void HidePhone()
		{
			IntPtr window = Misc.FindWindow("MSCprog", null);
			if (window != IntPtr.Zero)
			{
				Misc.ShowWindow(window, Misc.SW_HIDE);
			}		
		}
		/// <summary>
		/// Page 3 is also entered automatically when an outgoing call starts dialing.
		/// </summary>
		private void ChangePage(int newPage)
		{
			options.Page = (short)newPage;
			btnCall1.Hide();
			btnCall2.Hide();
			btnCall3.Hide();
			btnCall4.Hide();
			btnCall5.Hide();
			btnCall6.Hide();
			btnCall7.Hide();
			btnCall8.Hide();
			btnCall9.Hide();
			btnCall.Hide();
			btnCall0.Hide();
			btnCallBack.Hide();
			lblCallNumber.Hide();
			lbxCallInfo.Hide();
			// A hidden control keeps the focus on Mono: the form takes it back for its keys.
			this.Focus();

			// The main menu is rebuilt on every page change. The shared "Menu" entries come first,
			// then one page-specific entry.
			mnuMain = new MainMenu();
			MenuItem mnuMenu;
			MenuItem sortby;
			MenuItem m;

			mnuMenu = new MenuItem();
			mnuMenu.Text = "Menu";
			m = new MenuItem();
			m.Text = "Server Settings";
			m.Click += new EventHandler(subitemSettings_Click);
			mnuMenu.MenuItems.Add(m);
			m = new MenuItem();
			m.Text = "Velvavan Settings";
			m.Click += new EventHandler(subitemMSettings_Click);
			mnuMenu.MenuItems.Add(m);
			m = new MenuItem();
			m.Text = "Exit";
			m.Click += new EventHandler(subitemExit_Click);
			mnuMenu.MenuItems.Add(m);
			mnuMain.MenuItems.Add(mnuMenu);
			
			switch (options.Page)
			{
				case 0:
					MenuItem mnu = new MenuItem();
					mnu.Text = "Contacts";
					m = new MenuItem();
					m.Text = "Call";
					m.Click += new EventHandler(subitemCall_Click);
					mnu.MenuItems.Add(m);
					sortby = new MenuItem();
					sortby.Text = "Sort by";
					m = new MenuItem();
					m.Text = "Name";
					m.Click += new EventHandler(subitemSortByName_Click);
					sortby.MenuItems.Add(m);
					m = new MenuItem();
					m.Text = "Quick Dial";
					m.Click += new EventHandler(subitemSortByQDial_Click);
					sortby.MenuItems.Add(m);
					mnu.MenuItems.Add(sortby);
					m = new MenuItem();
					m.Text = "Update";
					m.Click += new EventHandler(subitemUpdate_Click);
					mnu.MenuItems.Add(m);
					mnuMain.MenuItems.Add(mnu);

					Menu = mnuMain;
					break;
				case 1:
					MenuItem mnuHistory = new MenuItem();
					mnuHistory.Text = "History";
					m = new MenuItem();
					m.Text = "Call";
					m.Click += new EventHandler(subitemCall_Click);
					mnuHistory.MenuItems.Add(m);
					m = new MenuItem();
					m.Text = "Clear";
					m.Click += new EventHandler(subitemHistoryClear_Click);
					mnuHistory.MenuItems.Add(m);
					mnuMain.MenuItems.Add(mnuHistory);
					
					Menu = mnuMain;
					break;
				case 2:
					//Call Buttons
					Menu = mnuMain;
					btnCall1.Show();
					btnCall2.Show();
					btnCall3.Show();
					btnCall4.Show();
					btnCall5.Show();
					btnCall6.Show();
					btnCall7.Show();
					btnCall8.Show();
					btnCall9.Show();
					btnCall.Show();
					btnCall0.Show();
					btnCallBack.Show();
					lblCallNumber.Show();
					break;
				case 3:
					MenuItem mnuCallInfo = new MenuItem();
					mnuCallInfo.Text = "Call Information";
					m = new MenuItem();
					m.Text = "Clear";
					m.Click += new EventHandler(subitemCallInfoClear_Click);
					mnuCallInfo.MenuItems.Add(m);
					mnuMain.MenuItems.Add(mnuCallInfo);

					Menu = mnuMain;
					lbxCallInfo.Show();
					break;
				case 4:
					MenuItem mnuPhonesMain = new MenuItem();
					mnuPhonesMain.Text = "Phones";
					m = new MenuItem();
					m.Text = "Add New Phone";
					m.Click += new EventHandler(mnuPhonesAdd_Click);
					mnuPhonesMain.MenuItems.Add(m);
					m = new MenuItem();
					m.Text = "Edit";
					m.Click += new EventHandler(mnuPhonesEdit_Click);
					mnuPhonesMain.MenuItems.Add(m);
					m = new MenuItem();
					m.Text = "Delete";
					m.Click += new EventHandler(mnuPhonesDelete_Click);
					mnuPhonesMain.MenuItems.Add(m);
					mnuMain.MenuItems.Add(mnuPhonesMain);
					
					Menu = mnuMain;
					break;
			}
		}
		/// <summary>
		/// Edits the dial-pad text. Digits 0..9 append, and any value above 9 deletes the last
		/// character.
		/// </summary>
		private void CallNumberChanged(byte digit)
		{
			if (digit > 9)
			{
				if (lblCallNumber.Text.Length > 1)
				{
					lblCallNumber.Text = lblCallNumber.Text.Substring(0, lblCallNumber.Text.Length-1);
				}
				// Removing the last digit leaves only "+", which is cleared so the display starts
				// empty again.
				if (lblCallNumber.Text.Length == 1)
				{
					lblCallNumber.Text = "";
				}
			}
			else
			{
				// The first digit adds a leading "+". The total is capped at 17 characters, which
				// is "+" plus 16 digits.
				if (lblCallNumber.Text.Length < 1) lblCallNumber.Text = "+";
				if (lblCallNumber.Text.Length < 17) lblCallNumber.Text += digit.ToString();
			}
		}

		private void subitemSortByName_Click(object sender, EventArgs e)
		{
			contacts.SortByName();
			this.Invalidate();
		}

		private void subitemSortByQDial_Click(object sender, EventArgs e)
		{
			contacts.SortByQDial();
			this.Invalidate();
		}

		private void subitemUpdate_Click(object sender, EventArgs e)
		{
		//UpdateList
			// The server settings may have changed since the start.
			net = new Network(options.Server, options.Port, this);
			net.Update(options.Username, options.Password);
			// A fresh Contacts object is made, which also resets the selection.
			contacts = new Contacts();
			contacts.Load();
			net.Refresh(options.Username, options.Password);
		}

		private void subitemAbout_Click (object sender, EventArgs e)
		{
			MessageBox.Show("Velvavan Mobile v1.0", "Velvavan Mobile", MessageBoxButtons.OK, MessageBoxIcon.None, MessageBoxDefaultButton.Button1);
		}
		private void subitemSettings_Click (object sender, EventArgs e)
		{
			this.SendToBack();
			form3 = new Form3(wS, hS);
			// A form becomes a child of Form1 only as a control that is no top-level window.
			form3.TopLevel = false;
			form3.FormBorderStyle = FormBorderStyle.None;
			form3.Parent = this;
			form3.Location = new Point(0,0);
			form3.Show();
			form3.BringToFront();
		}
		private void subitemMSettings_Click (object sender, EventArgs e)
		{
			this.SendToBack();
			form4 = new Form4(wS, hS);
			// A form becomes a child of Form1 only as a control that is no top-level window.
			form4.TopLevel = false;
			form4.FormBorderStyle = FormBorderStyle.None;
			form4.Parent = this;
			form4.Location = new Point(0,0);
			form4.Show();
			form4.BringToFront();
		}
		private void subitemCallInfoClear_Click(object sender, EventArgs e)
		{
			lbxCallInfo.Items.Clear();
		}
		private void subitemCall_Click(object sender, EventArgs e)
		{
			CallClick();
		}
		private void subitemHistoryClear_Click(object sender, EventArgs e)
		{
			history.Data.Clear();
			history.Save();
			this.Refresh();
		}

		private void RecordWav()
		{
			callRecord = new WaveIn();
			// The recording stops when recTimer fires, and the tones heard are read back then.
			callRecord.Preload(5000, 131072);
			callRecord.Start();
			recTimer.Enabled = true;
		}

		private void subitemExit_Click (object sender, EventArgs e)
		{
			// Close ends the application through Form1_Closed, and the log is written afterwards.
			Close();
			Log(txtlog);
		}
		/// <summary>
		/// Left empty on purpose. Form1_Paint covers the whole client area, so erasing first would
		/// only cause flicker.
		/// </summary>
		protected override void OnPaintBackground(PaintEventArgs pevent)
		{
			// do nothing
		}

		/// <summary>
		/// TAPI line callback. It only maps call-state bits to callState, and callTimer_Tick does
		/// the rest.
		/// </summary>
		public void Form1_LineCallBack(uint dwDevice, uint dwMessage, uint dwInstance, uint dwParam1, uint dwParam2, uint dwParam3)
		{
			try
			{
				switch((TAPI.TapiEvent)dwMessage)
				{
					case TAPI.TapiEvent.LINE_CALLSTATE:
					
					//RING
						if ((dwParam1 & Constants.LINECALLSTATE_OFFERING) != 0)
						{
							tapi.IncomingCall(dwDevice);
							callState = CallState.CALLSTATE_RINGING;
						}
					//Disconnected
						else if ((dwParam1 & 0x4000) != 0)
						{
							callState = CallState.CALLSTATE_IDLE;
						}
					//Dialling
						else if ((dwParam1 & Constants.LINECALLSTATE_DIALING) != 0)
						{
							callState = CallState.CALLSTATE_DIAL;
						}
					//Connected
						else if ((dwParam1 & Constants.LINECALLSTATE_CONNECTED) != 0)
						{
							callState = CallState.CALLSTATE_CONNECTED;
						}
						break;
					case TAPI.TapiEvent.LINE_APPNEWCALL:
						break;
					case TAPI.TapiEvent.LINE_CALLINFO:
						break;
				}
			}
			catch(Exception x)
			{
				// Exceptions are caught here so they never escape into the TAPI caller.
				MessageBox.Show(x.StackTrace);
			}
		}

		public void Log(string txt)
		{
			System.IO.TextWriter w = null;
			try 
			{ 
				// The log file is written in ASCII, each line added at its end.
				w = new System.IO.StreamWriter(System.IO.File.Open(Constants.PATH+"log.txt", System.IO.FileMode.Append), System.Text.Encoding.ASCII);
				w.WriteLine(txt);
			}
			catch (Exception) { }
			finally
			{
				if (w != null)
				{
					w.Close();
					w = null;
				}
			}
		}
		public uint GetFreeMemory()
		{
			Misc.MEMORYSTATUS stat = new Misc.MEMORYSTATUS();
			Misc.GlobalMemoryStatus(ref stat);
			// Returns the free physical memory in bytes.
			return stat.dwAvailPhys;
		}
	//Fields
		public Contacts contacts;
		private History history;
		public Phones phones;
		public Options options;
		//Menu
		private MainMenu mnuMain;
		//Context
		private ContextMenu mnuPhones;
		private ContextMenu mnuCall;
		//Dialog Forms
		private Form2 form2;
		private Form3 form3;
		private Form4 form4;
		//Timers
		private Timer callTimer;
		private Timer mouseTimer;
		//Wav
		private Timer recTimer;
		//Bitmaps
		private Bitmap imgContact;
		private Bitmap imgHistory;
		private Bitmap imgDial;
		private Bitmap imgOptions;
		private Bitmap imgNumbers;
		private Bitmap imgStatus0;
		private Bitmap imgStatus1;
		private Bitmap imgStatus2;
		private Bitmap imgStatus3;
		private Bitmap imgStatus4;
		private Bitmap imgStatus5;
		private Bitmap imgStatus6;
		private Bitmap imgStatus7;
		private Bitmap imgStatus8;
		private Bitmap imgSDial;
		private Bitmap imgSDial2;
		private Bitmap imgIncoming;
		private Bitmap imgOutgoing;
		private Bitmap imgRedirect;
		private Bitmap imgMissed;
		private Bitmap imgFace;
		private Bitmap imgUp;
		private Bitmap imgDown;
		private Bitmap imgCallS;
		private Bitmap imgCallE;
		/// <summary>
		/// Only valid during Form1_Paint. DrawImage draws through it.
		/// </summary>
		private Graphics g;
		private float wS;
		private float hS;
		private int mouseX;
		private int mouseY;

		private Network net;
		
		//Call
		private CallState callState;
		private CallState lastCallState;
		
		private CallDirection callDir;
		private CallDirection lastCallDir;
		
		private string callerNumber;
		private string callerID;
		/// <summary>
		/// Set by MakeCall and consumed at the next DIAL state.
		/// </summary>
		private bool velvavanCall;
		
		private WaveIn callRecord;
		
		//Call Buttons
		private Button btnCall1;
		private Button btnCall2;
		private Button btnCall3;
		private Button btnCall4;
		private Button btnCall5;
		private Button btnCall6;
		private Button btnCall7;
		private Button btnCall8;
		private Button btnCall9;
		private Button btnCall0;
		private Button btnCall;
		private Button btnCallBack;
		private Label lblCallNumber;
		private ListBox lbxCallInfo;
		
		/// <summary>
		/// Values are kept in callState by the TAPI callback and compared against lastCallState on
		/// each timer tick.
		/// </summary>
		private enum CallState { CALLSTATE_IDLE, CALLSTATE_DIAL, CALLSTATE_CONNECTED, CALLSTATE_RINGING, CALLSTATE_RINGING2, CALLSTATE_DISCONNECTING };
		private enum CallDirection { CALLDIRECTION_NONE, CALLDIRECTION_OUTGOING, CALLDIRECTION_INCOMING, CALLDIRECTION_INCOMING_ACCEPTED };
		
		//TAPI
		private TAPI tapi;

		//Keyboard Device
		private KBHook kbhook;
		
		private string txtlog;
	}
}
