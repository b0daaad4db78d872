/*
 * Collects a device password, a Skype account and network settings (a fixed address or DHCP), then
 * sends them to another phone as two SMS messages. Load builds the controls at scaled design
 * coordinates inside a fixed 240 by 240 scrolling form and fills them from the options object of
 * the parent Form1. The Send button and the Send menu item both run SendSMS. It copies the fields
 * into those options, asks for the user's own phone number and the target's, saves, and sends a
 * network message and then an account message to the target. The sendStarted flag is set once
 * SendSMS begins and is never cleared, so every button and menu handler does nothing after that.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Net.Sockets;
using System.Drawing;

namespace Velvavan
{
    public class Form4 : Form
    {
        private MainMenu mnuMain;

        private Label lblSkypeUser, lblSkypePass, lblPassword;
        private Label lblIP, lblMask, lblGateway, lblDNS1, lblDNS2;
        private TextBox txtSkypeUser, txtSkypePass, txtPassword;
        private TextBox txtIP, txtMask, txtGateway, txtDNS1, txtDNS2;

        private CheckBox chkUseDHCP;

        private SizeF scale;

        private Button btnOK, btnCancel;

        /// <summary>
        /// Checked first in each of the four click handlers.
        /// </summary>
        private bool sendStarted;
        
        [DllImport("sms.dll")]
        private static extern IntPtr SmsGetPhoneNumber(IntPtr psmsaAddress);

        public Form4(float width, float height)
        {
            scale = new SizeF(width, height);
            // Unlike Form3, the form size ignores the scale factors, while the controls still use
            // them.
            this.Size = new Size(240, 240);
            this.Load += new EventHandler(Form4_Load);
            // Lets the lower rows be reached by scrolling. At factor 1, DNS2 at y 218 with height
            // 25 ends at 243, and the buttons start at 245, both past the 240-pixel edge.
            this.AutoScroll = true;

            sendStarted = false;
        }

        /// <summary>
        /// Rows step 27 design units: 13, 40 and 67, then the DHCP box at 85, then 112 up to 220.
        /// Labels span x 1 to 89 in 8-point Arial, and the boxes start at x 90.
        /// </summary>
        private void Form4_Load(object sender, EventArgs e)
        {
            // The Send and Cancel menu items repeat the two buttons at the bottom of the form.
            mnuMain = new MainMenu(); 
            MenuItem item;
            item = new MenuItem();
            item.Text = "Send";
            item.Click += new EventHandler(itemSend_Click);
            mnuMain.MenuItems.Add(item);
            item = new MenuItem();
            item.Text = "Cancel";
            item.Click += new EventHandler(itemCancel_Click);
            mnuMain.MenuItems.Add(item);
            this.Menu = mnuMain;

            lblPassword = new Label();
            lblPassword.Scale(scale);
            lblPassword.Size = new Size((int)(88 * scale.Width), (int)(20 * scale.Height));
            lblPassword.Location = new Point((int)(1 * scale.Width), (int)(13 * scale.Height));
            lblPassword.TextAlign = ContentAlignment.TopRight;
            lblPassword.Font = new Font("Arial", 8, FontStyle.Regular);
            lblPassword.Text = "Password: ";
            lblPassword.BackColor = this.BackColor;
            lblPassword.ForeColor = Color.Black;
            this.Controls.Add(lblPassword);

            txtPassword = new TextBox();
            txtPassword.Scale(scale);
            txtPassword.Size = new Size((int)(120 * scale.Width), (int)(25 * scale.Height));
            txtPassword.Location = new Point((int)(90 * scale.Width), (int)(10 * scale.Height));
            txtPassword.MaxLength = 25;
            txtPassword.BackColor = this.BackColor;
            txtPassword.ForeColor = Color.Black;
            txtPassword.PasswordChar = '*';
            this.Controls.Add(txtPassword);

            lblSkypeUser = new Label();
            lblSkypeUser.Scale(scale);
            lblSkypeUser.Size = new Size((int)(88 * scale.Width), (int)(20 * scale.Height));
            lblSkypeUser.Location = new Point((int)(1 * scale.Width), (int)(40 * scale.Height));
            lblSkypeUser.TextAlign = ContentAlignment.TopRight;
            lblSkypeUser.Font = new Font("Arial", 8, FontStyle.Regular);
            lblSkypeUser.Text = "Skype Username: ";
            lblSkypeUser.BackColor = this.BackColor;
            lblSkypeUser.ForeColor = Color.Black;
            this.Controls.Add(lblSkypeUser);

            txtSkypeUser = new TextBox();
            txtSkypeUser.Scale(scale);
            txtSkypeUser.Size = new Size((int)(120 * scale.Width), (int)(25 * scale.Height));
            txtSkypeUser.Location = new Point((int)(90 * scale.Width), (int)(37 * scale.Height));
            txtSkypeUser.MaxLength = 25;
            txtSkypeUser.BackColor = this.BackColor;
            txtSkypeUser.ForeColor = Color.Black;
            this.Controls.Add(txtSkypeUser);

            lblSkypePass = new Label();
            lblSkypePass.Scale(scale);
            lblSkypePass.Size = new Size((int)(88 * scale.Width), (int)(20 * scale.Height));
            lblSkypePass.Location = new Point((int)(1 * scale.Width), (int)(67 * scale.Height));
            lblSkypePass.TextAlign = ContentAlignment.TopRight;
            lblSkypePass.Font = new Font("Arial", 8, FontStyle.Regular);
            lblSkypePass.Text = "Skype Password: ";
            lblSkypePass.BackColor = this.BackColor;
            lblSkypePass.ForeColor = Color.Black;
            this.Controls.Add(lblSkypePass);

            txtSkypePass = new TextBox();
            txtSkypePass.Scale(scale);
            txtSkypePass.Size = new Size((int)(120 * scale.Width), (int)(25 * scale.Height));
            txtSkypePass.Location = new Point((int)(90 * scale.Width), (int)(64 * scale.Height));
            txtSkypePass.MaxLength = 25;
            txtSkypePass.PasswordChar = '*';
            txtSkypePass.BackColor = this.BackColor;
            txtSkypePass.ForeColor = Color.Black;
            this.Controls.Add(txtSkypePass);

            chkUseDHCP = new CheckBox();
            chkUseDHCP.Scale(scale);
            chkUseDHCP.Size = new Size((int)(120 * scale.Width), (int)(25 * scale.Height));
            chkUseDHCP.Location = new Point((int)(80 * scale.Width), (int)(85 * scale.Height));
            chkUseDHCP.Text = "Enable DHCP";
            chkUseDHCP.Font = new Font("Arial", 8, FontStyle.Regular);
            chkUseDHCP.BackColor = this.BackColor;
            chkUseDHCP.ForeColor = Color.Black;
            this.Controls.Add(chkUseDHCP);

            lblIP = new Label();
            lblIP.Scale(scale);
            lblIP.Size = new Size((int)(88 * scale.Width), (int)(20 * scale.Height));
            lblIP.Location = new Point((int)(1 * scale.Width), (int)(112 * scale.Height));
            lblIP.TextAlign = ContentAlignment.TopRight;
            lblIP.Font = new Font("Arial", 8, FontStyle.Regular);
            lblIP.Text = "IP Address: ";
            lblIP.BackColor = this.BackColor;
            lblIP.ForeColor = Color.Black;
            this.Controls.Add(lblIP);

            txtIP = new TextBox();
            txtIP.Scale(scale);
            txtIP.Size = new Size((int)(120 * scale.Width), (int)(25 * scale.Height));
            txtIP.Location = new Point((int)(90 * scale.Width), (int)(110 * scale.Height));
            // Fifteen characters fit a dotted IPv4 address such as 255.255.255.255. The text is
            // not checked for that format anywhere in this form.
            txtIP.MaxLength = 15;
            txtIP.BackColor = this.BackColor;
            txtIP.ForeColor = Color.Black;
            this.Controls.Add(txtIP);

            lblMask = new Label();
            lblMask.Scale(scale);
            lblMask.Size = new Size((int)(88 * scale.Width), (int)(20 * scale.Height));
            lblMask.Location = new Point((int)(1 * scale.Width), (int)(139 * scale.Height));
            lblMask.TextAlign = ContentAlignment.TopRight;
            lblMask.Font = new Font("Arial", 8, FontStyle.Regular);
            lblMask.Text = "Net Mask: ";
            lblMask.BackColor = this.BackColor;
            lblMask.ForeColor = Color.Black;
            this.Controls.Add(lblMask);

            txtMask = new TextBox();
            txtMask.Scale(scale);
            txtMask.Size = new Size((int)(120 * scale.Width), (int)(25 * scale.Height));
            txtMask.Location = new Point((int)(90 * scale.Width), (int)(137 * scale.Height));
            txtMask.MaxLength = 15;
            txtMask.BackColor = this.BackColor;
            txtMask.ForeColor = Color.Black;
            this.Controls.Add(txtMask);

            lblGateway = new Label();
            lblGateway.Scale(scale);
            lblGateway.Size = new Size((int)(88 * scale.Width), (int)(20 * scale.Height));
            lblGateway.Location = new Point((int)(1 * scale.Width), (int)(166 * scale.Height));
            lblGateway.TextAlign = ContentAlignment.TopRight;
            lblGateway.Font = new Font("Arial", 8, FontStyle.Regular);
            lblGateway.Text = "Gateway: ";
            lblGateway.BackColor = this.BackColor;
            lblGateway.ForeColor = Color.Black;
            this.Controls.Add(lblGateway);

            txtGateway = new TextBox();
            txtGateway.Scale(scale);
            txtGateway.Size = new Size((int)(120 * scale.Width), (int)(25 * scale.Height));
            txtGateway.Location = new Point((int)(90 * scale.Width), (int)(164 * scale.Height));
            txtGateway.MaxLength = 15;
            txtGateway.BackColor = this.BackColor;
            txtGateway.ForeColor = Color.Black;
            this.Controls.Add(txtGateway);

            lblDNS1 = new Label();
            lblDNS1.Scale(scale);
            lblDNS1.Size = new Size((int)(88 * scale.Width), (int)(20 * scale.Height));
            lblDNS1.Location = new Point((int)(1 * scale.Width), (int)(193 * scale.Height));
            lblDNS1.TextAlign = ContentAlignment.TopRight;
            lblDNS1.Font = new Font("Arial", 8, FontStyle.Regular);
            lblDNS1.Text = "DNS1: ";
            lblDNS1.BackColor = this.BackColor;
            lblDNS1.ForeColor = Color.Black;
            this.Controls.Add(lblDNS1);

            txtDNS1 = new TextBox();
            txtDNS1.Scale(scale);
            txtDNS1.Size = new Size((int)(120 * scale.Width), (int)(25 * scale.Height));
            txtDNS1.Location = new Point((int)(90 * scale.Width), (int)(191 * scale.Height));
            txtDNS1.MaxLength = 15;
            txtDNS1.BackColor = this.BackColor;
            txtDNS1.ForeColor = Color.Black;
            this.Controls.Add(txtDNS1);

            lblDNS2 = new Label();
            lblDNS2.Scale(scale);
            lblDNS2.Size = new Size((int)(88 * scale.Width), (int)(20 * scale.Height));
            lblDNS2.Location = new Point((int)(1 * scale.Width), (int)(220 * scale.Height));
            lblDNS2.TextAlign = ContentAlignment.TopRight;
            lblDNS2.Font = new Font("Arial", 8, FontStyle.Regular);
            lblDNS2.Text = "DNS2: ";
            lblDNS2.BackColor = this.BackColor;
            lblDNS2.ForeColor = Color.Black;
            this.Controls.Add(lblDNS2);

            txtDNS2 = new TextBox();
            txtDNS2.Scale(scale);
            txtDNS2.Size = new Size((int)(120 * scale.Width), (int)(25 * scale.Height));
            txtDNS2.Location = new Point((int)(90 * scale.Width), (int)(218 * scale.Height));
            txtDNS2.MaxLength = 15;
            txtDNS2.BackColor = this.BackColor;
            txtDNS2.ForeColor = Color.Black;
            this.Controls.Add(txtDNS2);

            btnOK = new Button();
            btnOK.Scale(scale);
            btnOK.Size = new Size((int)(80 * scale.Width), (int)(18 * scale.Height));
            btnOK.Location = new Point((int)(50 * scale.Width), (int)(245 * scale.Height));
            btnOK.Font = new Font("Arial", 8, FontStyle.Regular);
            btnOK.Text = "Send";
            btnOK.Click += new EventHandler(btnOK_Click);
            this.Controls.Add(btnOK);

            btnCancel = new Button();
            btnCancel.Scale(scale);
            btnCancel.Size = new Size((int)(80 * scale.Width), (int)(18 * scale.Height));
            btnCancel.Location = new Point(btnOK.Location.X + btnOK.Size.Width + 1, (int)(245 * scale.Height));
            btnCancel.Font = new Font("Arial", 8, FontStyle.Regular);
            btnCancel.Text = "Cancel";
            btnCancel.Click += new EventHandler(btnCancel_Click);
            this.Controls.Add(btnCancel);

            // As in Form3, the cast needs a Form1 as Parent. Each box maps to one options field,
            // and the checkbox maps to MGDHCP.
            txtPassword.Text = ((Form1)Parent).options.MGPass;
            txtSkypeUser.Text = ((Form1)Parent).options.SkypeUser;
            txtSkypePass.Text = ((Form1)Parent).options.SkypePass;
            txtIP.Text = ((Form1)Parent).options.MGIP;
            txtMask.Text = ((Form1)Parent).options.MGMask;
            txtGateway.Text = ((Form1)Parent).options.MGGateWay;
            txtDNS1.Text = ((Form1)Parent).options.MGDNS1;
            txtDNS2.Text = ((Form1)Parent).options.MGDNS2;
            chkUseDHCP.Checked = ((Form1)Parent).options.MGDHCP;
            this.Invalidate();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // Does nothing once sending has begun; otherwise closes without writing anything to
            // options.
            if (sendStarted) return;
            this.Close();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (sendStarted) return;
            // Close follows whether SendSMS returned early on an empty number or ran both sends,
            // and whether those sends reported errors.
            SendSMS();
            this.Close();
        }

        private void itemSend_Click(object sender, EventArgs e)
        {
            if (sendStarted) return;
            // Same path as the Send button, including the guard.
            SendSMS();
            this.Close();
        }

        private void SendSMS()
        {
            // Set before any dialog opens, so later Send or Cancel clicks on this form are
            // ignored.
            sendStarted = true;

            ((Form1)Parent).options.MGPass = txtPassword.Text;
            ((Form1)Parent).options.SkypeUser = txtSkypeUser.Text;
            ((Form1)Parent).options.SkypePass = txtSkypePass.Text;
            ((Form1)Parent).options.MGIP = txtIP.Text;
            ((Form1)Parent).options.MGMask = txtMask.Text;
            ((Form1)Parent).options.MGGateWay = txtGateway.Text;
            ((Form1)Parent).options.MGDNS1 = txtDNS1.Text;
            ((Form1)Parent).options.MGDNS2 = txtDNS2.Text;
            ((Form1)Parent).options.MGDHCP = chkUseDHCP.Checked;

            // Each prompt is prefilled with the stored number. A cancelled prompt returns an empty
            // string: then nothing is stored or sent.
            string myNumber = Microsoft.VisualBasic.Interaction.InputBox("Enter your phone number:", "Velvavan Mobile", ((Form1)Parent).options.MyPhoneNumber, 0, 0);
            string mgNumber = Microsoft.VisualBasic.Interaction.InputBox("Enter Velvavan's phone number:", "Velvavan Mobile", ((Form1)Parent).options.MGPhoneNumber, 0, 0);
            // The option fields above have already changed in memory, but Save is reached only
            // when both numbers are non-empty, so an early return leaves them unsaved by this
            // call.
            if (myNumber.Length == 0 || mgNumber.Length == 0) return;

            string netsmsbody = "<netconf>" + txtPassword.Text + ";" + myNumber + ";";
            // Y when DHCP is checked, N otherwise. The address fields are appended in both cases.
            if (chkUseDHCP.Checked) netsmsbody += "Y"; else netsmsbody += "N";
            netsmsbody += ";" + txtIP.Text + ";" + txtMask.Text + ";" + txtGateway.Text + ";" + txtDNS1.Text + ";" + txtDNS2.Text + "</netconf>";

            // With the same values plus Skype name user and password secret, this gives
            // <conf>pw;111;user;secret</conf>. Both messages lead with the same password and own
            // number.
            string accountsms = "<conf>" + txtPassword.Text + ";" + myNumber + ";" + txtSkypeUser.Text + ";" + txtSkypePass.Text + "</conf>";

            ((Form1)Parent).options.MyPhoneNumber = myNumber;
            ((Form1)Parent).options.MGPhoneNumber = mgNumber;
            ((Form1)Parent).options.Save();

            //Send Network SMS
            try
            {
                // Each message has its own try, so a failure with the network message still lets
                // the account message be tried. Both go only to the entered target number.
                Microsoft.WindowsMobile.PocketOutlook.SmsMessage Message = new Microsoft.WindowsMobile.PocketOutlook.SmsMessage();
                Message.To.Add(new Microsoft.WindowsMobile.PocketOutlook.Recipient(mgNumber));
                Message.Body = netsmsbody;
                Message.Send();
            }
            catch (Exception ex)
            {
                // Shows the full exception text, then the method carries on to the next message.
                MessageBox.Show("Could not send SMS!\r\n" + ex.ToString(),
                                 "Error",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation,
                                 MessageBoxDefaultButton.Button1);
            }

            //Send Skype Account SMS
            try
            {
                Microsoft.WindowsMobile.PocketOutlook.SmsMessage Message = new Microsoft.WindowsMobile.PocketOutlook.SmsMessage();
                Message.To.Add(new Microsoft.WindowsMobile.PocketOutlook.Recipient(mgNumber));
                Message.Body = accountsms;
                Message.Send();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Could not send SMS!\r\n" + ex.ToString(),
                                 "Error",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation,
                                 MessageBoxDefaultButton.Button1);
            }
        }

        /// <summary>
        /// Menu counterpart of btnCancel_Click, with the same guard.
        /// </summary>
        private void itemCancel_Click(object sender, EventArgs e)
        {
            if (sendStarted) return;
            this.Close();
        }
    }
}
