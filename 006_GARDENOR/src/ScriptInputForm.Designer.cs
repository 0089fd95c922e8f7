using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

public partial class ScriptInputForm
{
	private IContainer components;

	private PictureBox pictureBox;

	private Panel panelBackground;

	private Panel panelFields;

	private Panel panelTitle;

	private Button printButton;

	private Panel panelButtons;

	private Button copyButton;

	private Label titleLabel;

	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	private void InitializeComponent()
	{
		panelBackground = new Panel();
		panelButtons = new Panel();
		copyButton = new Button();
		printButton = new Button();
		panelFields = new Panel();
		pictureBox = new PictureBox();
		panelTitle = new Panel();
		titleLabel = new Label();
		panelBackground.SuspendLayout();
		panelButtons.SuspendLayout();
		((System.ComponentModel.ISupportInitialize)pictureBox).BeginInit();
		panelTitle.SuspendLayout();
		SuspendLayout();
		panelBackground.Controls.Add(panelButtons);
		panelBackground.Dock = DockStyle.Bottom;
		panelBackground.Location = new System.Drawing.Point(0, 526);
		panelBackground.Name = "panelBacckGround";
		panelBackground.Size = new System.Drawing.Size(829, 49);
		panelBackground.TabIndex = 1;
		panelButtons.Controls.Add(copyButton);
		panelButtons.Controls.Add(printButton);
		panelButtons.Dock = DockStyle.Right;
		panelButtons.Location = new System.Drawing.Point(572, 0);
		panelButtons.Name = "panelButtons";
		panelButtons.Size = new System.Drawing.Size(257, 49);
		panelButtons.TabIndex = 1;
		copyButton.Location = new System.Drawing.Point(89, 14);
		copyButton.Name = "btnToClipboard";
		copyButton.Size = new System.Drawing.Size(75, 23);
		copyButton.TabIndex = 51;
		copyButton.Text = "Másolás";
		copyButton.UseVisualStyleBackColor = true;
		copyButton.Click += delegate(object sender, System.EventArgs e)
		{
			string[] array = BuildOutputs();
			if (!string.IsNullOrEmpty(array[0]))
			{
				FirstOutput = array[0];
				Clipboard.SetText(array[0]);
			}
			if (!string.IsNullOrEmpty(array[1]))
			{
				SecondOutput = array[1];
			}
			if (!string.IsNullOrEmpty(array[2]))
			{
				ThirdOutput = array[2];
			}
			if (!string.IsNullOrEmpty(array[3]))
			{
				FourthOutput = array[3];
			}
			DialogResult = DialogResult.Yes;
		};
		printButton.Location = new System.Drawing.Point(170, 14);
		printButton.Name = "btnOK";
		printButton.Size = new System.Drawing.Size(75, 23);
		printButton.TabIndex = 50;
		printButton.Text = "Nyomtat";
		printButton.UseVisualStyleBackColor = true;
		printButton.Click += PrintButton_Click;
		panelFields.AutoScroll = true;
		panelFields.Dock = DockStyle.Fill;
		panelFields.Location = new System.Drawing.Point(0, 45);
		panelFields.Name = "panelBarcode";
		panelFields.Size = new System.Drawing.Size(829, 481);
		panelFields.TabIndex = 2;
		pictureBox.Dock = DockStyle.Right;
		pictureBox.Location = new System.Drawing.Point(486, 45);
		pictureBox.Name = "pbBarcodeImage";
		pictureBox.Size = new System.Drawing.Size(343, 481);
		pictureBox.TabIndex = 0;
		pictureBox.TabStop = false;
		panelTitle.Controls.Add(titleLabel);
		panelTitle.Dock = DockStyle.Top;
		panelTitle.Location = new System.Drawing.Point(0, 0);
		panelTitle.Name = "panelTitle";
		panelTitle.Size = new System.Drawing.Size(829, 45);
		panelTitle.TabIndex = 3;
		titleLabel.Dock = DockStyle.Fill;
		titleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 20.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
		titleLabel.ForeColor = SystemColors.MenuHighlight;
		titleLabel.Location = new System.Drawing.Point(0, 0);
		titleLabel.Name = "lblTitle";
		titleLabel.Size = new System.Drawing.Size(829, 45);
		titleLabel.TabIndex = 0;
		titleLabel.Text = "lblTitle";
		titleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
		base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
		base.AutoScaleMode = AutoScaleMode.Font;
		ClientSize = new System.Drawing.Size(829, 575);
		base.Controls.Add(pictureBox);
		base.Controls.Add(panelFields);
		base.Controls.Add(panelBackground);
		base.Controls.Add(panelTitle);
		KeyPreview = true;
		base.Name = "BarcodeViewerAndBuilder";
		base.ShowIcon = false;
		StartPosition = FormStartPosition.CenterParent;
		Text = "BarcodeViewerAndBuilder";
		base.Shown += delegate(object sender, System.EventArgs e)
		{
			for (int i = 1; i < 20; i++)
			{
				if (fieldTextBoxes[i] != null)
				{
					fieldTextBoxes[i].Focus();
					break;
				}
			}
		};
		base.KeyDown += Form_KeyDown;
		base.KeyPress += delegate(object sender, KeyPressEventArgs e)
		{
			TextBox[] array = fieldTextBoxes;
			foreach (TextBox textBox in array)
			{
				if (textBox != null && textBox.Tag != null)
				{
					string text = textBox.Tag.ToString();
					if (e.KeyChar.ToString().ToUpper() == text.ToUpper())
					{
						e.Handled = true;
						textBox.Focus();
						textBox.SelectAll();
					}
				}
			}
		};
		panelBackground.ResumeLayout(performLayout: false);
		panelButtons.ResumeLayout(performLayout: false);
		((ISupportInitialize)pictureBox).EndInit();
		panelTitle.ResumeLayout(performLayout: false);
		ResumeLayout(performLayout: false);
	}
}
