/*
 * Shows a license dialog. Callers fill the read-only company, number, program and activation-code
 * boxes through property setters, and the user types a key, which Key returns in upper case. OK
 * closes the dialog with DialogResult.OK after SerCopy runs. Other controls open the vendor site
 * or a prefilled error mail.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace GARDENOR
{
	public class frmKey : Form
	{
		/// <summary>
		/// Backs Company and is mirrored into txtSerie.
		/// </summary>
		private string crack;

		private string actcode;

		private int prg;

		private string act;

		private string rgk;

		private IContainer components;

		private Label lblCompany;

		private PictureBox pictureBox1;

		private Label label4;

		private TextBox txtSerie;

		private TextBox txtProgram;

		private Label label6;

		private TextBox txtCode;

		private Label label7;

		private TextBox txtKey;

		private Label label8;

		private TextBox txtLicNr;

		private Label label9;

		private Button btnches;

		private Label label2;

		private Label label3;

		private Label label11;

		private Label label12;

		private Label label5;

		private Label label1;

		private Button button1;

		public frmKey()
		{
			InitializeComponent();
		}

		public string Company
		{
			get
			{
				return crack;
			}
			set
			{
				crack = value;
				txtSerie.Text = value;
			}
		}

		public string LicNr
		{
			get
			{
				return actcode;
			}
			set
			{
				actcode = value;
				txtLicNr.Text = value;
			}
		}

		public string Code
		{
			get
			{
				return act;
			}
			set
			{
				act = value;
				// Spaces are stripped first, so a code that is already grouped is regrouped the
				// same way. Example: "ABCDEFGHIJ" becomes "ABCDEFG HIJ" at index 7, then "ABC DEFG
				// HIJ" at index 3. Inserting at 7 before 3 keeps the first index valid. A code
				// shorter than seven characters after stripping makes Insert throw.
				act = act.Replace(" ", string.Empty);
				act = act.Insert(7, " ");
				act = act.Insert(3, " ");
				txtCode.Text = act;
			}
		}

		public int Program
		{
			get
			{
				return prg;
			}
			set
			{
				prg = value;
				txtProgram.Text = GetProductName(value);
			}
		}

		public string Key
		{
			get
			{
				// Reads the text box on each call and caches the upper-cased result in rgk.
				rgk = txtKey.Text.ToUpper();
				return rgk;
			}
		}

		private string GetProductName(int progr)
		{
			// Codes 14 and 15 share one name. Any unlisted code falls through to the inner switch,
			// where 54 has its own text and every other number is embedded in a generic name.
			switch (progr)
			{
			case 1:
				return "TeltaDex Admin (Manager)";
			case 2:
				return "TeltaDex Standalone Manager";
			case 3:
				return "TeltaDex Admin Plus (Manager)";
			case 4:
				return "TeltaDex Admin Net (Server)";
			case 8:
				return "TeltaDex Browser";
			case 9:
				return "TeltaDex Web Network Manager";
			case 10:
				return "TeltaDex Web";
			case 11:
				return "TeltaDex Admin Net";
			case 12:
				return "TeltaDex Recorder, ML, MXD";
			case 14:
			case 15:
				return "TeltaDex Terminals";
			case 16:
				return "TeltaDex Sales Manager";
			case 17:
				return "TeltaDex Project Manager";
			case 18:
				return "TeltaDex Material Manager";
			case 19:
				return "TeltaDex Stock Manager";
			case 20:
				return "TeltaDex PPS Manager";
			case 21:
				return "TeltaDex Management Manager";
			case 22:
				return "TeltaDex Change Manager";
			case 23:
				return "TeltaDex Plant Manager";
			case 24:
				return "TeltaDex Reservation Manager";
			case 25:
				return "TeltaDex Document Manager";
			case 26:
				return "TeltaDex Central Manager";
			case 27:
				return "TeltaDex Shop Manager";
			case 32:
				return "TeltaDex CRM Manager";
			default:
				switch (progr)
				{
				default:
					return "TeltaDex Application Program Nr. " + progr + " - ";
				case 54:
					return "TeltaDex Update License";
				}
			}
		}

		private void SerCopy(object sender, EventArgs e)
		{
			// Runs on OK, so afterwards Code returns the raw typed key instead of the grouped
			// activation code.
			act = txtKey.Text;
		}

		private void CallMail(object sender, EventArgs e)
		{
			string[] array = new string[7]
			{
				"mailto:license@vendor.example?subject=License Error with ",
				null,
				null,
				null,
				null,
				null,
				null
			};
			array[1] = txtCode.Text;
			array[2] = "&body=Hi Team,\r\n\r\nthere is a problem with the license.\r\n\r\nCompany: ";
			array[3] = txtLicNr.Text;
			array[4] = "\r\nASSN: ";
			array[5] = txtSerie.Text;
			array[6] = "\r\nPlease give me a new serial number.\r\n\r\n";
			// The concatenated mailto URI is passed to the shell, which opens the default mail
			// handler.
			Process.Start(string.Concat(array));
		}

		private void StartMtl(object sender, EventArgs e)
		{
			try
			{
				// Any failure to launch the browser is swallowed.
				Process.Start("http://www.vendor.example");
			}
			catch (Exception)
			{
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// The txtKey KeyDown filter lets through digits from the main row (48–57) and the keypad
		/// (96–105), A–F (65–70), Ctrl+V, Delete, Backspace and the arrow keys. It suppresses every
		/// other key unless PasswordChar is '#', which a right-click on pictureBox1 sets.
		/// </summary>
		private void InitializeComponent()
		{
			ComponentResourceManager componentResourceManager = new ComponentResourceManager(typeof(frmKey));
			lblCompany = new Label();
			pictureBox1 = new PictureBox();
			label4 = new Label();
			txtSerie = new TextBox();
			txtProgram = new TextBox();
			label6 = new Label();
			txtCode = new TextBox();
			label7 = new Label();
			txtKey = new TextBox();
			label8 = new Label();
			txtLicNr = new TextBox();
			label9 = new Label();
			btnches = new Button();
			label2 = new Label();
			label3 = new Label();
			label11 = new Label();
			label12 = new Label();
			label5 = new Label();
			label1 = new Label();
			button1 = new Button();
			((ISupportInitialize)pictureBox1).BeginInit();
			SuspendLayout();
			lblCompany.AutoSize = true;
			lblCompany.Location = new System.Drawing.Point(79, 39);
			lblCompany.Name = "lblCompany";
			lblCompany.Size = new System.Drawing.Size(410, 14);
			lblCompany.TabIndex = 0;
			lblCompany.Text = "No License";
			pictureBox1.Image = (Image)componentResourceManager.GetObject("pictureBox1.Image");
			pictureBox1.Location = new System.Drawing.Point(82, 68);
			pictureBox1.Name = "pictureBox1";
			pictureBox1.Size = new System.Drawing.Size(58, 59);
			pictureBox1.TabIndex = 1;
			pictureBox1.TabStop = false;
			pictureBox1.MouseDown += delegate(object o, MouseEventArgs a)
			{
				if (a.Button == MouseButtons.Right)
				{
					txtKey.PasswordChar = '#';
				}
			};
			label4.Location = new System.Drawing.Point(60, 147);
			label4.Name = "label4";
			label4.Size = new System.Drawing.Size(92, 26);
			label4.TabIndex = 2;
			label4.Text = "Company:";
			label4.TextAlign = ContentAlignment.MiddleRight;
			txtSerie.BackColor = Color.FromArgb(255, 255, 192);
			txtSerie.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			txtSerie.Location = new System.Drawing.Point(158, 147);
			txtSerie.Name = "txtSerie";
			txtSerie.ReadOnly = true;
			txtSerie.Size = new System.Drawing.Size(489, 31);
			txtSerie.TabIndex = 3;
			txtProgram.BackColor = Color.FromArgb(255, 255, 192);
			txtProgram.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			txtProgram.Location = new System.Drawing.Point(158, 184);
			txtProgram.Name = "txtProgram";
			txtProgram.ReadOnly = true;
			txtProgram.Size = new System.Drawing.Size(219, 31);
			txtProgram.TabIndex = 5;
			label6.Location = new System.Drawing.Point(60, 184);
			label6.Name = "label6";
			label6.Size = new System.Drawing.Size(92, 26);
			label6.TabIndex = 4;
			label6.Text = "Program:";
			label6.TextAlign = ContentAlignment.MiddleRight;
			txtCode.BackColor = Color.FromArgb(255, 255, 192);
			txtCode.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			txtCode.Location = new System.Drawing.Point(158, 221);
			txtCode.Name = "txtCode";
			txtCode.ReadOnly = true;
			txtCode.Size = new System.Drawing.Size(489, 31);
			txtCode.TabIndex = 7;
			label7.Location = new System.Drawing.Point(18, 221);
			label7.Name = "label7";
			label7.Size = new System.Drawing.Size(134, 26);
			label7.TabIndex = 6;
			label7.Text = "Activation Code:";
			label7.TextAlign = ContentAlignment.MiddleRight;
			txtKey.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			txtKey.Location = new System.Drawing.Point(158, 258);
			txtKey.MaxLength = 20;
			txtKey.Name = "txtKey";
			txtKey.Size = new System.Drawing.Size(489, 31);
			txtKey.TabIndex = 0;
			txtKey.KeyDown += delegate(object sender, KeyEventArgs e)
			{
				if (txtKey.PasswordChar != '#' && ((e.KeyValue < 48 || e.KeyValue > 57) && (e.KeyValue < 96 || e.KeyValue > 105) && e.KeyCode != Keys.Delete && (e.KeyValue < 65 || e.KeyValue > 70) && (e.KeyValue != 86 || !e.Control)) && e.KeyCode != Keys.Back && e.KeyCode != Keys.Right && e.KeyCode != Keys.Left)
				{
					e.SuppressKeyPress = true;
				}
			};
			label8.Location = new System.Drawing.Point(60, 258);
			label8.Name = "label8";
			label8.Size = new System.Drawing.Size(92, 26);
			label8.TabIndex = 8;
			label8.Text = "Key:";
			label8.TextAlign = ContentAlignment.MiddleRight;
			txtLicNr.BackColor = Color.FromArgb(255, 255, 192);
			txtLicNr.Font = new System.Drawing.Font("Microsoft Sans Serif", 14.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
			txtLicNr.Location = new System.Drawing.Point(436, 184);
			txtLicNr.Name = "txtLicNr";
			txtLicNr.ReadOnly = true;
			txtLicNr.Size = new System.Drawing.Size(211, 31);
			txtLicNr.TabIndex = 11;
			label9.Location = new System.Drawing.Point(383, 184);
			label9.Name = "label9";
			label9.Size = new System.Drawing.Size(47, 31);
			label9.TabIndex = 10;
			label9.Text = "No.";
			label9.TextAlign = ContentAlignment.MiddleRight;
			btnches.DialogResult = DialogResult.OK;
			btnches.Location = new System.Drawing.Point(539, 304);
			btnches.Name = "btnches";
			btnches.Size = new System.Drawing.Size(108, 23);
			btnches.TabIndex = 12;
			btnches.Text = "OK";
			btnches.UseVisualStyleBackColor = true;
			btnches.Click += SerCopy;
			label2.AutoSize = true;
			label2.Location = new System.Drawing.Point(155, 68);
			label2.Name = "label2";
			label2.Size = new System.Drawing.Size(57, 14);
			label2.TabIndex = 13;
			label2.Text = "Example GmbH";
			label3.AutoSize = true;
			label3.Location = new System.Drawing.Point(155, 91);
			label3.Name = "label3";
			label3.Size = new System.Drawing.Size(50, 14);
			label3.TabIndex = 14;
			label3.Text = "Sample AG";
			label11.AutoSize = true;
			label11.Location = new System.Drawing.Point(155, 113);
			label11.Name = "label11";
			label11.Size = new System.Drawing.Size(40, 14);
			label11.TabIndex = 15;
			label11.Text = "Mustermann";
			label12.AutoSize = true;
			label12.Location = new System.Drawing.Point(219, 68);
			label12.Name = "label12";
			label12.Size = new System.Drawing.Size(132, 14);
			label12.TabIndex = 16;
			label12.Text = "Musterstraße 1";
			label5.AutoSize = true;
			label5.Cursor = Cursors.Hand;
			label5.ForeColor = Color.Blue;
			label5.Location = new System.Drawing.Point(219, 91);
			label5.Name = "label5";
			label5.Size = new System.Drawing.Size(184, 14);
			label5.TabIndex = 17;
			label5.Text = "email: license@vendor.example";
			label5.Click += StartMtl;
			label1.AutoSize = true;
			label1.Cursor = Cursors.Hand;
			label1.ForeColor = Color.Blue;
			label1.Location = new System.Drawing.Point(219, 113);
			label1.Name = "label1";
			label1.Size = new System.Drawing.Size(186, 14);
			label1.TabIndex = 18;
			label1.Text = "Web: http://www.vendor.example";
			label1.Click += delegate
			{
				Process.Start("http://www.vendor.example");
			};
			button1.Location = new System.Drawing.Point(158, 304);
			button1.Name = "button1";
			button1.Size = new System.Drawing.Size(163, 23);
			button1.TabIndex = 19;
			button1.Text = "Send Email Error Report";
			button1.UseVisualStyleBackColor = true;
			button1.Click += CallMail;
			base.AcceptButton = btnches;
			base.AutoScaleDimensions = new System.Drawing.SizeF(8f, 14f);
			base.AutoScaleMode = AutoScaleMode.Font;
			base.ClientSize = new System.Drawing.Size(659, 349);
			Controls.Add(button1);
			Controls.Add(label1);
			Controls.Add(label5);
			Controls.Add(label12);
			Controls.Add(label11);
			Controls.Add(label3);
			Controls.Add(label2);
			Controls.Add(btnches);
			Controls.Add(txtLicNr);
			Controls.Add(label9);
			Controls.Add(txtKey);
			Controls.Add(label8);
			Controls.Add(txtCode);
			Controls.Add(label7);
			Controls.Add(txtProgram);
			Controls.Add(label6);
			Controls.Add(txtSerie);
			Controls.Add(label4);
			Controls.Add(pictureBox1);
			Controls.Add(lblCompany);
			Font = new System.Drawing.Font("Microsoft Sans Serif", 9f, FontStyle.Regular, GraphicsUnit.Point, 0);
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			base.Name = "frmKey";
			base.StartPosition = FormStartPosition.CenterScreen;
			Text = "License Code";
			((ISupportInitialize)pictureBox1).EndInit();
			ResumeLayout(false);
			PerformLayout();
		}
	}
}
