/*
 * Collects one phone number and its direction (two-way, incoming or outgoing) and either adds it
 * to the parent Form1's phone list or, when edit is true, overwrites the selected phone. All
 * controls are built in Form2_Load rather than the constructor, so edit must be set before the
 * form loads for the edit-mode prefills to run. Key presses on the text box filter input, the
 * radio buttons keep phoneType in step, and OK validates, saves through phones.Save() and closes.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Velvavan
{
	public class Form2 : System.Windows.Forms.Form
	{
		private MainMenu mnuMain;
 
		/// <summary>
		/// Direction code read by btnOK_Click: 0 for the two-way button, 1 for incoming and 2 for
		/// outgoing, as set in rdoType_CheckedChanged.
		/// </summary>
		private byte phoneType = 0;

		private Label lblNewPhone;
		private TextBox txtPhone;
		private Panel panelType;
		private RadioButton rdoTypeInc;
		private RadioButton rdoTypeOut;
		private RadioButton rdoType2Way;

		private Button btnOK;
		private Button btnCancel;

		/// <summary>
		/// Width and height factors from the constructor; most vertical offsets below are
		/// multiplied by scale.Height, so a factor of 2 puts txtPhone at y = 60 instead of 30.
		/// </summary>
		System.Drawing.SizeF scale;

		/// <summary>
		/// Must be set before the form loads; it decides both the prefill in Form2_Load and whether
		/// OK adds a new phone or edits the selected one.
		/// </summary>
		public bool edit = false;
		
		public Form2(float width, float height)
		{
			scale = new System.Drawing.SizeF(width, height);
			this.Size = new Size (240,240);
			this.Load += new System.EventHandler(this.Form2_Load);
		}

		private void Form2_Load(object sender, System.EventArgs e) {

			// Reset so a reloaded form starts at the two-way default, matching rdoType2Way being
			// checked below.
			phoneType = 0;

			mnuMain = new MainMenu();
			this.Menu = mnuMain;

			lblNewPhone = new Label();
			lblNewPhone.Scale(scale);
			lblNewPhone.Size = new Size(this.Size.Width-50, (int)(20 * scale.Height));
			lblNewPhone.Location = new Point(50, 10);
			lblNewPhone.Text = "Please enter a phone number";
			lblNewPhone.BackColor = this.BackColor;
			lblNewPhone.ForeColor = Color.Black;
			this.Controls.Add(lblNewPhone);

			txtPhone = new TextBox();
			txtPhone.Scale(scale);
			txtPhone.Size = new Size(this.Width-20, 20);
			txtPhone.Location = new Point(10, (int)(30 * scale.Height));
			txtPhone.KeyPress+=new KeyPressEventHandler(txtPhone_KeyPress);
			txtPhone.BackColor = this.BackColor;
			txtPhone.ForeColor = Color.Black;
			// In edit mode the box starts with the selected phone's number; with no selection it
			// stays empty.
			if (edit) {
				if (((Form1)this.Parent).phones.SelectedPhone() != null) {
					txtPhone.Text = ((Form1)this.Parent).phones.SelectedPhone().Number;
				}
			}
			this.Controls.Add(txtPhone);

			panelType = new Panel();
			panelType.Scale(scale);
			panelType.Location = new Point(20, (int)(50 * scale.Height));
			panelType.Size = new Size(this.Width-40, (int)(80 * scale.Height));
			this.Controls.Add(panelType);

			rdoType2Way = new RadioButton();
			rdoType2Way.Scale(scale);
			rdoType2Way.Location = new Point(50, (int)(5 * scale.Height));
			rdoType2Way.Parent = panelType;
			rdoType2Way.Text = "Two way";
			rdoType2Way.Checked = true;
			// The handler is attached before the edit-mode Checked assignments, so setting Checked
			// there can raise CheckedChanged and recompute phoneType.
			rdoType2Way.CheckedChanged+=new EventHandler(rdoType_CheckedChanged);
			if (edit) {
				if (((Form1)this.Parent).phones.SelectedPhone() != null) {
					if (((Form1)this.Parent).phones.SelectedPhone().Type == Phone.PhoneType.PHONETYPE_TWOWAY) {
						rdoType2Way.Checked = true;
					}
				}				
			}
			panelType.Controls.Add(rdoType2Way);

			rdoTypeInc = new RadioButton();
			rdoTypeInc.Scale(scale);
			rdoTypeInc.Location = new Point(50, (int)(25 * scale.Height));
			rdoTypeInc.Parent = panelType;
			rdoTypeInc.Text = "Incoming";
			rdoTypeInc.Checked = false;
			rdoTypeInc.CheckedChanged+=new EventHandler(rdoType_CheckedChanged);
			if (edit) {
				if (((Form1)this.Parent).phones.SelectedPhone() != null) {
					if (((Form1)this.Parent).phones.SelectedPhone().Type == Phone.PhoneType.PHONETYPE_INCOMING) {
						rdoTypeInc.Checked = true;
					}
				}				
			}
			panelType.Controls.Add(rdoTypeInc);

			rdoTypeOut = new RadioButton();
			rdoTypeOut.Scale(scale);
			rdoTypeOut.Location = new Point(50, (int)(45 * scale.Height));
			rdoTypeOut.Parent = panelType;
			rdoTypeOut.Text = "Outgoing";
			rdoTypeOut.Checked = false;
			rdoTypeOut.CheckedChanged+=new EventHandler(rdoType_CheckedChanged);
			if (edit) {
				if (((Form1)this.Parent).phones.SelectedPhone() != null) {
					if (((Form1)this.Parent).phones.SelectedPhone().Type == Phone.PhoneType.PHONETYPE_OUTGOING) {
						rdoTypeOut.Checked = true;
					}
				}				
			}
			panelType.Controls.Add(rdoTypeOut);
            
			btnOK = new Button();
			btnOK.Scale(scale);
			btnOK.Location = new Point(50, (int)(150 * scale.Height));
			btnOK.Text = "OK";
			btnOK.Click+=new EventHandler(btnOK_Click);	
			this.Controls.Add(btnOK);

			btnCancel = new Button();
			btnCancel.Scale(scale);
			// Placed one pixel to the right of OK's scaled width so the two buttons sit side by
			// side.
			btnCancel.Location = new Point(btnOK.Location.X + btnOK.Size.Width + 1, (int)(150 * scale.Height));
			btnCancel.Text = "Cancel";
			btnCancel.Click+=new EventHandler(btnCancel_Click);	
			this.Controls.Add(btnCancel);

			this.Invalidate();

		}

		/// <summary>
		/// Lets through digits and backspace (char 8), and '+' only as the first character. Digits
		/// stop at 20 characters: with 20 already typed a digit is rejected but backspace still
		/// works.
		/// </summary>
		private void txtPhone_KeyPress(object sender, KeyPressEventArgs e) {
			if ((e.KeyChar >= '0' && e.KeyChar <= '9') || e.KeyChar == 8) {
				if (txtPhone.Text.Length< 20 || e.KeyChar == 8) {
					e.Handled = false;
				} else {
					e.Handled = true;
				}
			} else if (e.KeyChar == '+') {
				if (txtPhone.Text.Length == 0)
					e.Handled = false;
				else
					e.Handled = true;
			} else {
				e.Handled = true;
			}
		}

		private void rdoType_CheckedChanged(object sender, System.EventArgs e) {
			// All three buttons share this handler, and the checks run in order, so whichever
			// button is checked decides the code; outgoing is the fallback when neither of the
			// others is checked.
			if (rdoType2Way.Checked)
				phoneType = 0;
			else if (rdoTypeInc.Checked)
				phoneType = 1;
			else
				phoneType = 2;
		}

		private void btnOK_Click(object sender, System.EventArgs e) {
			// Numbers shorter than three characters are refused and the form stays open.
			if (txtPhone.Text.Length<3) {
				MessageBox.Show("Please enter a valid phone number!");
			} else {
				if (!edit) {
					((Form1)this.Parent).phones.Add(txtPhone.Text, phoneType);
					((Form1)this.Parent).phones.Save();
				} else {
					((Form1)this.Parent).phones.SelectedPhone().Number = txtPhone.Text;
					((Form1)this.Parent).phones.SelectedPhone().Type = (Phone.PhoneType)phoneType;
					((Form1)this.Parent).phones.Save();
				}
				// Closing happens only after a successful add or edit and save.
				this.Close();
			}
		}

		private void btnCancel_Click(object sender, System.EventArgs e) {
			this.Close();
		}
	}

}
