/*
 * Shows a license prompt for the program set in ProgramCode. The header text and product name
 * depend on LicenseChecker's keyboard-layout tag. Buttons open the buy URL, try LicenseChecker's
 * web license form, or close the dialog.
 */
using License;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace GARDENOR
{
	public class frmTrial : Form
	{
		private int prog;

		private string link = "https://www.vendor.example/geraete";

		private bool exp;

		private int mid;

		private IContainer components;

		internal RichTextBox termsBox;

		internal Panel dividerPanel;

		internal Label headerLabel;

		internal PictureBox logoBox;

		internal TextBox messageBox;

		internal Button checkButton;

		internal Button buyButton;

		internal Button closeButton;

		public bool Expired
		{
			get
			{
				return exp;
			}
			set
			{
				exp = value;
			}
		}

		public string BuyUrl
		{
			get
			{
				return link;
			}
			set
			{
				link = value;
			}
		}

		public int ProgramCode
		{
			get
			{
				return prog;
			}
			set
			{
				prog = value;
				// Software() reads ProgramCode, so prog must be assigned before this line builds
				// the header.
				headerLabel.Text = ((LicenseChecker.GetKeyboardLayoutTag() == "mtl") ? "No valid License for " : "No full License for ") + Software() + "!";
			}
		}

		public int id
		{
			get
			{
				return mid;
			}
			set
			{
				mid = value;
			}
		}

		public frmTrial()
		{
			InitializeComponent();
		}

		public string Software()
		{
			// Only codes 1 and 64 map to a product name. Every other code yields "?".
			switch (ProgramCode)
			{
			default:
				if (LicenseChecker.GetKeyboardLayoutTag() == "mtl")
				{
					return "?";
				}
				return "?";
			case 1:
				return "TeltaDex Manager Plus";
			case 64:
				return "TeltaDex Manager Plus";
			}
		}

		private void LinkLabel1_LinkClicked(object sender, EventArgs e)
		{
			Process.Start(BuyUrl, string.Empty);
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
		/// Quit returns Cancel when Expired is set and OK otherwise. The key button restarts the
		/// application when OpenWebLicForm returns a non-empty string, and otherwise shows the id.
		/// </summary>
		private void InitializeComponent()
		{
			termsBox = new RichTextBox();
			dividerPanel = new Panel();
			headerLabel = new Label();
			logoBox = new PictureBox();
			messageBox = new TextBox();
			checkButton = new Button();
			buyButton = new Button();
			closeButton = new Button();
			((ISupportInitialize)logoBox).BeginInit();
			SuspendLayout();
			termsBox.BackColor = SystemColors.Window;
			termsBox.BorderStyle = BorderStyle.None;
			termsBox.Location = new System.Drawing.Point(12, 37);
			termsBox.Name = "lblInfo";
			termsBox.ReadOnly = true;
			termsBox.Size = new System.Drawing.Size(413, 162);
			termsBox.TabIndex = 16;
			termsBox.Text = "";
			dividerPanel.BorderStyle = BorderStyle.FixedSingle;
			dividerPanel.Location = new System.Drawing.Point(14, 30);
			dividerPanel.Name = "panel1";
			dividerPanel.Size = new System.Drawing.Size(411, 1);
			dividerPanel.TabIndex = 15;
			headerLabel.AutoSize = true;
			headerLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
			headerLabel.ForeColor = Color.DodgerBlue;
			headerLabel.Location = new System.Drawing.Point(12, 9);
			headerLabel.Name = "lblProg";
			headerLabel.Size = new System.Drawing.Size(179, 18);
			headerLabel.TabIndex = 14;
			headerLabel.Text = "No valid License for ...";
			logoBox.Location = new System.Drawing.Point(459, 30);
			logoBox.Name = "pictureBox1";
			logoBox.Size = new System.Drawing.Size(50, 50);
			logoBox.TabIndex = 13;
			logoBox.TabStop = false;
			messageBox.BackColor = Color.Yellow;
			messageBox.Location = new System.Drawing.Point(14, 214);
			messageBox.Name = "txtGeraeteNr";
			messageBox.Size = new System.Drawing.Size(522, 20);
			messageBox.TabIndex = 12;
			messageBox.Text = "No Serial Number on License";
			messageBox.TextAlign = HorizontalAlignment.Center;
			checkButton.Location = new System.Drawing.Point(429, 176);
			checkButton.Name = "btnCancel";
			checkButton.Size = new System.Drawing.Size(107, 23);
			checkButton.TabIndex = 11;
			checkButton.Text = "Key / Site ...";
			checkButton.UseVisualStyleBackColor = true;
			checkButton.Click += delegate(object sender, EventArgs e)
			{
				if (LicenseChecker.OpenWebLicForm(LicenseChecker.GetSystemDriveId(), ProgramCode) != string.Empty)
				{
					if (LicenseChecker.GetKeyboardLayoutTag() == "mtl")
					{
						MessageBox.Show("You will start now a BRAVOVAN license website for " + Software() + ".", "BRAVOVAN Recorder", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					}
					else
					{
						MessageBox.Show("You will start now a license website for " + Software() + ".", "BRAVOVAN Recorder", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
					}
					Application.Restart();
					Close();
				}
				else if (LicenseChecker.GetKeyboardLayoutTag() == "mtl")
				{
					MessageBox.Show("License Key for BRAVOVAN Recorder (Nr: " + id, "No License Key", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				}
				else
				{
					MessageBox.Show("License Key for BRAVOVAN Recorder (Nr: " + id, "No License Key", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				}
			};
			buyButton.Location = new System.Drawing.Point(429, 147);
			buyButton.Name = "btnBuy";
			buyButton.Size = new System.Drawing.Size(107, 23);
			buyButton.TabIndex = 10;
			buyButton.Text = "Buy it!";
			buyButton.UseVisualStyleBackColor = true;
			buyButton.Click += LinkLabel1_LinkClicked;
			closeButton.Location = new System.Drawing.Point(429, 101);
			closeButton.Name = "btnQuit";
			closeButton.Size = new System.Drawing.Size(107, 23);
			closeButton.TabIndex = 9;
			closeButton.Text = "Quit";
			closeButton.UseVisualStyleBackColor = true;
			closeButton.Click += delegate(object sender, EventArgs e)
			{
				if (Expired)
				{
					DialogResult = DialogResult.Cancel;
				}
				else
				{
					DialogResult = DialogResult.OK;
				}
			};
			AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
			AutoScaleMode = AutoScaleMode.Font;
			base.ClientSize = new System.Drawing.Size(549, 258);
			Controls.Add(termsBox);
			Controls.Add(dividerPanel);
			Controls.Add(headerLabel);
			Controls.Add(logoBox);
			Controls.Add(messageBox);
			Controls.Add(checkButton);
			Controls.Add(buyButton);
			Controls.Add(closeButton);
			Name = "frmTrial";
			ShowIcon = false;
			StartPosition = FormStartPosition.CenterParent;
			Text = "BRAVOVAN Recorder License";
			((ISupportInitialize)logoBox).EndInit();
			ResumeLayout(false);
			PerformLayout();
		}
	}
}
