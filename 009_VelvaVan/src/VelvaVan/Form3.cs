/*
 * Shows a settings dialog for login name, password, server, port and online status, building every
 * control in code when the form loads. The constructor only stores the scale factors and sizes the
 * form. Form3_Load creates each control at design coordinates multiplied by those factors, then
 * fills them from the options object of the Form1 that is this form's Parent. OK checks the
 * fields, writes them back to that same options object, calls Save and closes; Cancel closes
 * without writing. Load and OK both cast Parent to Form1, so the form must already sit under a
 * Form1 when it loads.
 */
using System;
using System.Windows.Forms;
using System.Net.Sockets;
using System.Drawing;

namespace Velvavan
{
    public class Form3 : Form
    {
        private MainMenu mnuMain;
        private Label lblUsername, lblPassword, lblServer, lblPort, lblStatus;
        private TextBox txtUsername, txtPassword, txtServer, txtPort;
        private ComboBox cbxStatus;
        private Button btnOK, btnCancel;
        /// <summary>
        /// Horizontal and vertical multipliers kept from the constructor and applied to each
        /// control's design size and position in Load; a width factor of 1.5 turns the 80-unit
        /// label width into 120 pixels.
        /// </summary>
        private SizeF scale;

        /// <summary>
        /// width and height multiply the design coordinates used in Load and the 240x240 form, so
        /// the buttons at 220 design units stay on it.
        /// </summary>
        public Form3(float width, float height)
        {
            scale = new SizeF(width, height);
            // The int casts truncate, so a factor of 1.33 gives 240 * 1.33 = 319.2, stored as 319
            // pixels.
            this.Size = new Size((int)(240 * width), (int)(240 * height));
            this.Load += new EventHandler(Form3_Load);
        }

        /// <summary>
        /// Rows sit 32 design units apart: labels at y 13, 45, 77, 109 and 141, each box a few
        /// units higher so its text lines up. Labels span x 5 to 85 and the boxes start at x 90.
        /// </summary>
        private void Form3_Load(object sender, EventArgs e)
        {
            mnuMain = new MainMenu();
            this.Menu = mnuMain;

            lblUsername = new Label();
            // Scale resizes the control's default bounds, but the explicit Size and Location set
            // next replace that result, so only the design numbers below decide where the label
            // ends up.
            lblUsername.Scale(scale);
            lblUsername.Size = new Size((int)(80 * scale.Width), (int)(30 * scale.Height));
            lblUsername.Location = new Point((int)(5 * scale.Width), (int)(13 * scale.Height));
            lblUsername.TextAlign = ContentAlignment.TopRight;
            lblUsername.Text = "Username: ";
            lblUsername.BackColor = this.BackColor;
            lblUsername.ForeColor = Color.Black;
            this.Controls.Add(lblUsername);

            txtUsername = new TextBox();
            txtUsername.Scale(scale);
            txtUsername.Size = new Size((int)(120 * scale.Width), (int)(30 * scale.Height));
            txtUsername.Location = new Point((int)(90 * scale.Width), (int)(10 * scale.Height));
            // txtPhone_KeyPress leaves e.Handled untouched, so any key is accepted in the username
            // box.
            txtUsername.KeyPress += new KeyPressEventHandler(txtPhone_KeyPress);
            txtUsername.BackColor = this.BackColor;
            txtUsername.ForeColor = Color.Black;
            this.Controls.Add(txtUsername);

            lblPassword = new Label();
            lblPassword.Scale(scale);
            lblPassword.Size = new Size((int)(80 * scale.Width), (int)(30 * scale.Height));
            lblPassword.Location = new Point((int)(5 * scale.Width), (int)(45 * scale.Height));
            lblPassword.TextAlign = ContentAlignment.TopRight;
            lblPassword.Text = "Password: ";
            lblPassword.BackColor = this.BackColor;
            lblPassword.ForeColor = Color.Black;
            this.Controls.Add(lblPassword);

            txtPassword = new TextBox();
            txtPassword.Scale(scale);
            txtPassword.Size = new Size((int)(120 * scale.Width), (int)(30 * scale.Height));
            txtPassword.Location = new Point((int)(90 * scale.Width), (int)(42 * scale.Height));
            txtPassword.KeyPress += new KeyPressEventHandler(txtPassword_KeyPress);
            txtPassword.BackColor = this.BackColor;
            txtPassword.ForeColor = Color.Black;
            txtPassword.PasswordChar = '*';
            this.Controls.Add(txtPassword);

            lblServer = new Label();
            lblServer.Scale(scale);
            lblServer.Size = new Size((int)(80 * scale.Width), (int)(30 * scale.Height));
            lblServer.Location = new Point((int)(5 * scale.Width), (int)(77 * scale.Height));
            lblServer.TextAlign = ContentAlignment.TopRight;
            lblServer.Text = "Server: ";
            lblServer.BackColor = this.BackColor;
            lblServer.ForeColor = Color.Black;
            this.Controls.Add(lblServer);

            txtServer = new TextBox();
            txtServer.Scale(scale);
            txtServer.Size = new Size((int)(120 * scale.Width), (int)(30 * scale.Height));
            txtServer.Location = new Point((int)(90 * scale.Width), (int)(75 * scale.Height));
            txtServer.KeyPress += new KeyPressEventHandler(txtServer_KeyPress);
            txtServer.BackColor = this.BackColor;
            txtServer.ForeColor = Color.Black;
            this.Controls.Add(txtServer);

            lblPort = new Label();
            lblPort.Scale(scale);
            lblPort.Size = new Size((int)(80 * scale.Width), (int)(30 * scale.Height));
            lblPort.Location = new Point((int)(5 * scale.Width), (int)(109 * scale.Height));
            lblPort.TextAlign = ContentAlignment.TopRight;
            lblPort.Text = "Port: ";
            lblPort.BackColor = this.BackColor;
            lblPort.ForeColor = Color.Black;
            this.Controls.Add(lblPort);

            txtPort = new TextBox();
            txtPort.Scale(scale);
            txtPort.Size = new Size((int)(60 * scale.Width), (int)(30 * scale.Height));
            txtPort.Location = new Point((int)(90 * scale.Width), (int)(107 * scale.Height));
            txtPort.KeyPress += new KeyPressEventHandler(txtPort_KeyPress);
            // Five digits allow at most 99999 to reach the port on OK.
            txtPort.MaxLength = 5;
            txtPort.BackColor = this.BackColor;
            txtPort.ForeColor = Color.Black;
            this.Controls.Add(txtPort);

            lblStatus = new Label();
            lblStatus.Scale(scale);
            lblStatus.Size = new Size((int)(80 * scale.Width), (int)(30 * scale.Height));
            lblStatus.Location = new Point((int)(5 * scale.Width), (int)(141 * scale.Height));
            lblStatus.TextAlign = ContentAlignment.TopRight;
            lblStatus.Text = "Status: ";
            lblStatus.BackColor = this.BackColor;
            lblStatus.ForeColor = Color.Black;
            this.Controls.Add(lblStatus);

            cbxStatus = new ComboBox();
            cbxStatus.Scale(scale);
            cbxStatus.Size = new Size((int)(80 * scale.Width), (int)(30 * scale.Height));
            cbxStatus.Location = new Point((int)(90 * scale.Width), (int)(139 * scale.Height));
            cbxStatus.BackColor = this.BackColor;
            cbxStatus.ForeColor = Color.Black;
            // The items are listed in the numeric order of Options.ONLINESTATUS. Load selects the
            // index equal to the stored enum value and OK stores the selected index as that value,
            // so inserting or reordering items changes which status is saved.
            cbxStatus.Items.Add("Offline");
            cbxStatus.Items.Add("Online");
            cbxStatus.Items.Add("Call Me");
            cbxStatus.Items.Add("Away");
            cbxStatus.Items.Add("Not Available");
            cbxStatus.Items.Add("DND");
            // Only a default; the stored status replaces it at the end of Load.
            cbxStatus.SelectedIndex = 0;
            this.Controls.Add(cbxStatus);

            btnOK = new Button();
            btnOK.Scale(scale);
            // X is a fixed 50 pixels, not multiplied by the width factor, while Y follows the
            // height factor.
            btnOK.Location = new Point(50, (int)(220 * scale.Height));
            btnOK.Text = "OK";
            btnOK.Click += new EventHandler(btnOK_Click);
            this.Controls.Add(btnOK);

            btnCancel = new Button();
            btnCancel.Scale(scale);
            // Cancel starts one pixel right of OK's right edge, using OK's width after Scale, so
            // the two buttons stay adjacent whatever the factor.
            btnCancel.Location = new Point(btnOK.Location.X + btnOK.Size.Width + 1, (int)(220 * scale.Height));
            btnCancel.Text = "Cancel";
            btnCancel.Click += new EventHandler(btnCancel_Click);
            this.Controls.Add(btnCancel);

            // The fields are filled only after every control exists. The cast needs Parent to be a
            // Form1: another type makes it throw, and a null Parent fails when .options is read.
            txtUsername.Text = ((Form1)Parent).options.Username;
            txtPassword.Text = ((Form1)Parent).options.Password;
            txtServer.Text = ((Form1)Parent).options.Server;
            // MaxLength limits only what is typed, so a stored port longer than five digits would
            // still be shown in full.
            txtPort.Text = ((Form1)Parent).options.Port.ToString();
            // The enum value becomes the list index and must be 0 to 5; any other value makes
            // SelectedIndex throw ArgumentOutOfRangeException.
            cbxStatus.SelectedIndex = (byte)((Form1)Parent).options.OnlineStatus;

            this.Invalidate();
        }

        /// <summary>
        /// Accepts the digits 0 to 9 and backspace (character code 8) by leaving e.Handled false.
        /// Every other key, such as a letter or a minus sign, is swallowed by setting it to true.
        /// The five-character cap comes from MaxLength; text set from code is not filtered here,
        /// which is why OK still parses the port with TryParse.
        /// </summary>
        private void txtPort_KeyPress(object sender, KeyPressEventArgs e)
        {
            if ((e.KeyChar >= '0' && e.KeyChar <= '9') || e.KeyChar == 8)
            {
                if(txtPort.Text.Length < 5)
                {
                    e.Handled = false;
                }
            }
            else
            {
                e.Handled = true;
            }
        }

        private void txtPassword_KeyPress(object sender, KeyPressEventArgs e)
        {
        }

        private void txtServer_KeyPress(object sender, KeyPressEventArgs e)
        {
        }

        private void txtPhone_KeyPress(object sender, KeyPressEventArgs e)
        {
        }

        /// <summary>
        /// Only one message shows at a time: username is checked first, then password. On failure
        /// the form stays open and nothing is saved. Server is not checked. Port must be a number.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            // Holds a usable value only in the final branch, where TryParse succeeded.
            int port;
            if (txtUsername.Text.Length < 1) {
                MessageBox.Show("Please enter a valid username!");
            }
            else if (txtPassword.Text.Length < 1)
            {
                MessageBox.Show("Please enter a valid password!");
            }
            else if (!Int32.TryParse(txtPort.Text, out port))
            {
                // An empty port fails TryParse and stops here. A typed 08080 parses to 8080.
                MessageBox.Show("Please enter a valid port!");
            }
            else {
                ((Form1)Parent).options.Username = txtUsername.Text.ToUpper();
                ((Form1)Parent).options.Password = txtPassword.Text;
                ((Form1)Parent).options.Server = txtServer.Text;
                ((Form1)Parent).options.Port = port;
                ((Form1)Parent).options.OnlineStatus = (Options.ONLINESTATUS)Convert.ToByte(cbxStatus.SelectedIndex);
                ((Form1)Parent).options.Save();
                // Close runs only after every option is written and saved. The username was stored
                // upper-cased, so the box shows it in capitals the next time Load runs.
                Close();
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // Closes without touching options, so any edits are discarded.
            Close();
        }
    }
}
