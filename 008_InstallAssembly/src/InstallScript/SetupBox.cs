/*
 * Modal Yes/No dialog whose title, message and button captions are set by the caller. Each button
 * sets DialogResult, which closes the form and becomes the value ShowDialog returns. The window's
 * Close command is grayed and the window stays topmost. When it loses focus, its caption and
 * taskbar button flash five times, and the flashing stops when it is reactivated.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace InstallScript
{
	public class SetupBox : System.Windows.Forms.Form
	{
		#region WinAPI

		private const int SC_CLOSE = 0xF060 ;
		private const int MF_GRAYED = 0x00000001;

		[DllImport("user32.dll")]
		static extern Int32 FlashWindowEx(ref FLASHWINFO pfwi);

		private struct FLASHWINFO
		{
			public Int32 cbSize;     //The size of the structure in bytes.
			public IntPtr hwnd;      //A Handle to the Window to be Flashed. The window can be either opened or minimized.
			public Int32 dwFlags;    //The Flash Status.
			public Int32 uCount;     // number of times to flash the window
			public Int32 dwTimeout;  // the rate at which the window is to be flashed, in milliseconds. If Zero, the function uses the default cursor blink rate.
		}

		private const Int32 FLASHW_STOP = 0x00000000;
		private const Int32 FLASHW_CAPTION = 0x00000001;
		private const Int32 FLASHW_TRAY = 0x00000002;
		private const Int32 FLASHW_ALL = (FLASHW_CAPTION | FLASHW_TRAY);

		[DllImport("user32.dll")]
		static extern IntPtr GetSystemMenu(IntPtr hWnd, bool bRevert);

		[DllImport("user32.dll")]
		static extern int EnableMenuItem(IntPtr hMenu, int wIDEnableItem, int wEnable);

		#endregion
		
		private System.Windows.Forms.Button btnYes;
		private System.Windows.Forms.Button btnNo;
		private System.Windows.Forms.Label lblMessage;

		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Keeps the default texts set in InitializeComponent.
		/// </summary>
		public SetupBox()
		{
			InitializeComponent();
		}
		
		public SetupBox(string Title, string Message, string btnYesText, string btnNoText)
		{
			InitializeComponent();
			// Reading Handle creates the window so its system menu can be changed; graying
			// SC_CLOSE disables the Close menu item and the title-bar close button.
			EnableMenuItem(GetSystemMenu(this.Handle, false), SC_CLOSE, MF_GRAYED);
			this.Text = Title;
			lblMessage.Text = Message;
			btnYes.Text = btnYesText;
			btnNo.Text = btnNoText;
		}
		
		private void btnYes_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.Yes;
		}

		private void btnNo_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.No;
		}

		#region FlashWindowEx

		private void FlashTheForm(int FlashCount)
		{
			FLASHWINFO fInfo;

			fInfo = new FLASHWINFO();

			// cbSize must hold the marshaled size of the struct for FlashWindowEx to accept it.
			fInfo.cbSize = Marshal.SizeOf(fInfo);
			fInfo.hwnd = this.Handle;
			// A count of 0 stops the flashing.
			fInfo.dwFlags = FlashCount == 0 ? FLASHW_STOP : FLASHW_ALL;
			fInfo.uCount = FlashCount;
			// With a count of 5, the caption and taskbar button flash five times, 500 ms apart.
			fInfo.dwTimeout = 500;

			FlashWindowEx(ref fInfo);
		}
		
		private void SetupBox_Activated(object sender, System.EventArgs e)
		{
			FlashTheForm(0);
		}

		private void SetupBox_Deactivate(object sender, System.EventArgs e)
		{
			FlashTheForm(5);
		}

		#endregion

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SetupBox));
			this.btnYes = new System.Windows.Forms.Button();
			this.btnNo = new System.Windows.Forms.Button();
			this.lblMessage = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// btnYes
			// 
			this.btnYes.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.btnYes.Location = new System.Drawing.Point(72, 68);
			this.btnYes.Name = "btnYes";
			this.btnYes.Size = new System.Drawing.Size(70, 25);
			this.btnYes.TabIndex = 0;
			this.btnYes.Text = "&Yes";
			this.btnYes.UseVisualStyleBackColor = true;
			this.btnYes.Click += new System.EventHandler(this.btnYes_Click);
			// 
			// btnNo
			// 
			this.btnNo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.btnNo.Location = new System.Drawing.Point(157, 68);
			this.btnNo.Name = "btnNo";
			this.btnNo.Size = new System.Drawing.Size(70, 25);
			this.btnNo.TabIndex = 1;
			this.btnNo.Text = "&No";
			this.btnNo.UseVisualStyleBackColor = true;
			this.btnNo.Click += new System.EventHandler(this.btnNo_Click);
			// 
			// lblMessage
			// 
			this.lblMessage.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.lblMessage.Location = new System.Drawing.Point(12, 9);
			this.lblMessage.Name = "lblMessage";
			this.lblMessage.Size = new System.Drawing.Size(270, 47);
			this.lblMessage.TabIndex = 2;
			this.lblMessage.Text = "Message";
			this.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// SetupBox
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(294, 105);
			this.Controls.Add(this.lblMessage);
			this.Controls.Add(this.btnNo);
			this.Controls.Add(this.btnYes);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SetupBox";
			this.ShowIcon = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Keep Settings!";
			this.TopMost = true;
			this.Deactivate += new System.EventHandler(this.SetupBox_Deactivate);
			this.Activated += new System.EventHandler(this.SetupBox_Activated);
			this.ResumeLayout(false);

		}
	}
}
