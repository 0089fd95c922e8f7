/*
 * A modal dialog offering four radio choices, each paired with one or two text boxes, that records
 * a primary and a secondary string taken from the checked choice. Radio click or checked-changed
 * handlers and every box's TextChanged handler copy the checked choice's box text into the two
 * fields. Clicking OK repeats that copy before the dialog closes with DialogResult.OK, so callers
 * read GetSelectedOptionIndex and the getters after ShowDialog returns. The constructor translates
 * the controls, and F1 opens help.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar;

public sealed class OptionsDialog3 : Office2007Form
{
	
	private GARDENOR.cLanguage.CLanguage language;
	
	private string primaryValue;
	
	private string secondaryValue;
	
	private IContainer components;
	
	private RadioButton radioOption1;
	
	private RadioButton radioOption0;
	
	private LabelX option1PrimaryLabel;
	
	private LabelX option1SecondaryLabel;
	
	private DevComponents.DotNetBar.Controls.TextBoxX option1PrimaryTextBox;
	
	private DevComponents.DotNetBar.Controls.TextBoxX option1SecondaryTextBox;
	
	private DevComponents.DotNetBar.Controls.TextBoxX option0SecondaryTextBox;
	
	private DevComponents.DotNetBar.Controls.TextBoxX option0PrimaryTextBox;
	
	private LabelX option0SecondaryLabel;
	
	private LabelX option0PrimaryLabel;
	
	private ButtonX okButton;
	
	private ButtonX cancelButton;
	
	private DevComponents.DotNetBar.Controls.TextBoxX option3SecondaryTextBox;
	
	private DevComponents.DotNetBar.Controls.TextBoxX option3PrimaryTextBox;
	
	private LabelX option3SecondaryLabel;
	
	private LabelX option3PrimaryLabel;
	
	private RadioButton radioOption3;
	
	private DevComponents.DotNetBar.Controls.TextBoxX option2PrimaryTextBox;
	
	private LabelX option2PrimaryLabel;
	
	private RadioButton radioOption2;
	
	public OptionsDialog3()
	{
		InitializeComponent();
		// The settings file lives under the data folder; it supplies the language name used to
		// build the language file path below.
		GARDENOR.cSettings settings = new GARDENOR.cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
		language = new GARDENOR.cLanguage.CLanguage();
		language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		// Translate needs the controls that InitializeComponent has just created, so it must come
		// after it.
		language.Translate(this);
	}
	
	public bool IsFirstOptionSelected()
	{
		return radioOption0.Checked;
	}

	/// <summary>
	/// Tests in the order 0, 1, 2, 3 and returns the first checked index, or -1 when no radio
	/// button is checked.
	/// </summary>
	public int GetSelectedOptionIndex()
	{
		if (radioOption0.Checked)
		{
			return 0;
		}
		if (radioOption1.Checked)
		{
			return 1;
		}
		if (radioOption2.Checked)
		{
			return 2;
		}
		if (radioOption3.Checked)
		{
			return 3;
		}
		return -1;
	}

	public string GetPrimaryValue()
	{
		return primaryValue;
	}

	public void SetPrimaryValue(string value)
	{
		primaryValue = value;
	}

	public string GetSecondaryValue()
	{
		return secondaryValue;
	}

	public void SetSecondaryValue(string value)
	{
		secondaryValue = value;
	}

	/// <summary>
	/// Each check is independent, so if several radio buttons were checked the last matching block
	/// would win; WinForms normally keeps only one checked.
	/// </summary>
	private void OnValueChanged(object sender, EventArgs e)
	{
		if (radioOption0.Checked)
		{
			SetPrimaryValue(option0PrimaryTextBox.Text);
			SetSecondaryValue(option0SecondaryTextBox.Text);
		}
		if (radioOption1.Checked)
		{
			SetPrimaryValue(option1PrimaryTextBox.Text);
			SetSecondaryValue(option1SecondaryTextBox.Text);
		}
		if (radioOption3.Checked)
		{
			SetPrimaryValue(option3PrimaryTextBox.Text);
			SetSecondaryValue(option3SecondaryTextBox.Text);
		}
		if (radioOption2.Checked)
		{
			SetPrimaryValue(option2PrimaryTextBox.Text);
			// Choice 2 has no second box, so the secondary value is cleared to an empty string.
			SetSecondaryValue(string.Empty);
		}
	}

	private void OnOption3CheckedChanged(object sender, EventArgs e)
	{
		SetPrimaryValue(option3PrimaryTextBox.Text);
		SetSecondaryValue(option3SecondaryTextBox.Text);
	}

	private void OnFormKeyDown(object sender, KeyEventArgs e)
	{
		if (e.KeyCode == Keys.F1)
		{
			DWHelp.Help.ShowHelp(language.GetText(StringResources.GetResourceString(-753085380), StringResources.GetResourceString(-753085364)), StringResources.GetResourceString(-753085369), StringResources.GetResourceString(-753085355), Launcher.IsWebLicensed);
		}
	}

	/// <summary>
	/// The copy runs in Click, before the OK button's DialogResult closes the form, so the fields
	/// match the checked choice even if no earlier event set them.
	/// </summary>
	private void OnOkClick(object sender, EventArgs e)
	{
		OnValueChanged(sender, e);
	}

	private void OnOption2Click(object sender, EventArgs e)
	{
		SetPrimaryValue(option2PrimaryTextBox.Text);
		SetSecondaryValue(string.Empty);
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
	/// Choice 1 starts checked and choice 2's controls start disabled; KeyPreview lets the form see
	/// F1 before the focused control does.
	/// </summary>
	private void InitializeComponent()
	{
		radioOption1 = new RadioButton();
		radioOption0 = new RadioButton();
		option1PrimaryLabel = new LabelX();
		option1SecondaryLabel = new LabelX();
		option1PrimaryTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
		option1SecondaryTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
		option0SecondaryTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
		option0PrimaryTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
		option0SecondaryLabel = new LabelX();
		option0PrimaryLabel = new LabelX();
		okButton = new ButtonX();
		cancelButton = new ButtonX();
		option3SecondaryTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
		option3PrimaryTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
		option3SecondaryLabel = new LabelX();
		option3PrimaryLabel = new LabelX();
		radioOption3 = new RadioButton();
		option2PrimaryTextBox = new DevComponents.DotNetBar.Controls.TextBoxX();
		option2PrimaryLabel = new LabelX();
		radioOption2 = new RadioButton();
		SuspendLayout();
		radioOption1.AutoSize = true;
		radioOption1.Checked = true;
		radioOption1.Location = new Point(21, 85);
		radioOption1.Name = StringResources.GetResourceString(-753085313);
		radioOption1.Size = new Size(102, 17);
		radioOption1.TabIndex = 0;
		radioOption1.TabStop = true;
		radioOption1.Text = StringResources.GetResourceString(-753085302);
		radioOption1.UseVisualStyleBackColor = true;
		radioOption1.Click += delegate(object sender, EventArgs e)
		{
			SetPrimaryValue(option1PrimaryTextBox.Text);
			SetSecondaryValue(option1SecondaryTextBox.Text);
		};
		radioOption0.AutoSize = true;
		radioOption0.Location = new Point(21, 151);
		radioOption0.Name = StringResources.GetResourceString(-753085294);
		radioOption0.Size = new Size(88, 17);
		radioOption0.TabIndex = 1;
		radioOption0.Text = StringResources.GetResourceString(-753085280);
		radioOption0.UseVisualStyleBackColor = true;
		radioOption0.CheckedChanged += delegate(object sender, EventArgs e)
		{
			SetPrimaryValue(option0PrimaryTextBox.Text);
			SetSecondaryValue(option0SecondaryTextBox.Text);
		};
		option1PrimaryLabel.BackgroundStyle.CornerType = eCornerType.Square;
		option1PrimaryLabel.Location = new Point(33, 108);
		option1PrimaryLabel.Name = StringResources.GetResourceString(-753085260);
		option1PrimaryLabel.Size = new Size(37, 23);
		option1PrimaryLabel.TabIndex = 2;
		option1PrimaryLabel.Text = StringResources.GetResourceString(-753085246);
		option1SecondaryLabel.BackgroundStyle.CornerType = eCornerType.Square;
		option1SecondaryLabel.Location = new Point(171, 108);
		option1SecondaryLabel.Name = StringResources.GetResourceString(-753085220);
		option1SecondaryLabel.Size = new Size(40, 23);
		option1SecondaryLabel.TabIndex = 3;
		option1SecondaryLabel.Text = StringResources.GetResourceString(-753085206);
		option1PrimaryTextBox.BackColor = Color.White;
		option1PrimaryTextBox.Border.Class = StringResources.GetResourceString(-753102941);
		option1PrimaryTextBox.Border.CornerType = eCornerType.Square;
		option1PrimaryTextBox.DisabledBackColor = Color.White;
		option1PrimaryTextBox.ForeColor = Color.Black;
		option1PrimaryTextBox.Location = new Point(87, 111);
		option1PrimaryTextBox.Name = StringResources.GetResourceString(-753085212);
		option1PrimaryTextBox.Size = new Size(71, 20);
		option1PrimaryTextBox.TabIndex = 4;
		option1PrimaryTextBox.Text = StringResources.GetResourceString(-753085176);
		option1PrimaryTextBox.TextChanged += OnValueChanged;
		option1SecondaryTextBox.BackColor = Color.White;
		option1SecondaryTextBox.Border.Class = StringResources.GetResourceString(-753102941);
		option1SecondaryTextBox.Border.CornerType = eCornerType.Square;
		option1SecondaryTextBox.DisabledBackColor = Color.White;
		option1SecondaryTextBox.ForeColor = Color.Black;
		option1SecondaryTextBox.Location = new Point(233, 111);
		option1SecondaryTextBox.Name = StringResources.GetResourceString(-753085184);
		option1SecondaryTextBox.Size = new Size(71, 20);
		option1SecondaryTextBox.TabIndex = 5;
		option1SecondaryTextBox.Text = StringResources.GetResourceString(-753085166);
		option1SecondaryTextBox.TextChanged += OnValueChanged;
		option0SecondaryTextBox.BackColor = Color.White;
		option0SecondaryTextBox.Border.Class = StringResources.GetResourceString(-753102941);
		option0SecondaryTextBox.Border.CornerType = eCornerType.Square;
		option0SecondaryTextBox.DisabledBackColor = Color.White;
		option0SecondaryTextBox.ForeColor = Color.Black;
		option0SecondaryTextBox.Location = new Point(233, 177);
		option0SecondaryTextBox.Name = StringResources.GetResourceString(-753085142);
		option0SecondaryTextBox.Size = new Size(71, 20);
		option0SecondaryTextBox.TabIndex = 9;
		option0SecondaryTextBox.Text = StringResources.GetResourceString(-753085122);
		option0SecondaryTextBox.TextChanged += OnValueChanged;
		option0PrimaryTextBox.BackColor = Color.White;
		option0PrimaryTextBox.Border.Class = StringResources.GetResourceString(-753102941);
		option0PrimaryTextBox.Border.CornerType = eCornerType.Square;
		option0PrimaryTextBox.DisabledBackColor = Color.White;
		option0PrimaryTextBox.ForeColor = Color.Black;
		option0PrimaryTextBox.Location = new Point(87, 177);
		option0PrimaryTextBox.Name = StringResources.GetResourceString(-753085111);
		option0PrimaryTextBox.Size = new Size(71, 20);
		option0PrimaryTextBox.TabIndex = 8;
		option0PrimaryTextBox.Text = StringResources.GetResourceString(-753085094);
		option0PrimaryTextBox.TextChanged += OnValueChanged;
		option0SecondaryLabel.BackgroundStyle.CornerType = eCornerType.Square;
		option0SecondaryLabel.Location = new Point(171, 174);
		option0SecondaryLabel.Name = StringResources.GetResourceString(-753085102);
		option0SecondaryLabel.Size = new Size(56, 23);
		option0SecondaryLabel.TabIndex = 7;
		option0SecondaryLabel.Text = StringResources.GetResourceString(-753085087);
		option0PrimaryLabel.BackgroundStyle.CornerType = eCornerType.Square;
		option0PrimaryLabel.Location = new Point(33, 174);
		option0PrimaryLabel.Name = StringResources.GetResourceString(-753085057);
		option0PrimaryLabel.Size = new Size(48, 23);
		option0PrimaryLabel.TabIndex = 6;
		option0PrimaryLabel.Text = StringResources.GetResourceString(-753106361);
		okButton.AccessibleRole = AccessibleRole.PushButton;
		okButton.ColorTable = eButtonColor.BlueOrb;
		okButton.DialogResult = DialogResult.OK;
		okButton.Location = new Point(233, 298);
		okButton.Name = StringResources.GetResourceString(-753103012);
		okButton.Size = new Size(75, 23);
		okButton.Style = eDotNetBarStyle.StyleManagerControlled;
		okButton.TabIndex = 10;
		okButton.Text = StringResources.GetResourceString(-753103284);
		okButton.Click += new EventHandler(OnOkClick);
		cancelButton.AccessibleRole = AccessibleRole.PushButton;
		cancelButton.ColorTable = eButtonColor.BlueOrb;
		cancelButton.DialogResult = DialogResult.Cancel;
		cancelButton.Location = new Point(152, 298);
		cancelButton.Name = StringResources.GetResourceString(-753103001);
		cancelButton.Size = new Size(75, 23);
		cancelButton.Style = eDotNetBarStyle.StyleManagerControlled;
		cancelButton.TabIndex = 11;
		cancelButton.Text = StringResources.GetResourceString(-753102985);
		option3SecondaryTextBox.BackColor = Color.White;
		option3SecondaryTextBox.Border.Class = StringResources.GetResourceString(-753102941);
		option3SecondaryTextBox.Border.CornerType = eCornerType.Square;
		option3SecondaryTextBox.DisabledBackColor = Color.White;
		option3SecondaryTextBox.ForeColor = Color.Black;
		option3SecondaryTextBox.Location = new Point(233, 244);
		option3SecondaryTextBox.Name = StringResources.GetResourceString(-753085055);
		option3SecondaryTextBox.Size = new Size(71, 20);
		option3SecondaryTextBox.TabIndex = 16;
		option3SecondaryTextBox.Text = StringResources.GetResourceString(-753085122);
		option3SecondaryTextBox.TextChanged += OnValueChanged;
		option3PrimaryTextBox.BackColor = Color.White;
		option3PrimaryTextBox.Border.Class = StringResources.GetResourceString(-753102941);
		option3PrimaryTextBox.Border.CornerType = eCornerType.Square;
		option3PrimaryTextBox.DisabledBackColor = Color.White;
		option3PrimaryTextBox.ForeColor = Color.Black;
		option3PrimaryTextBox.Location = new Point(87, 244);
		option3PrimaryTextBox.Name = StringResources.GetResourceString(-753085035);
		option3PrimaryTextBox.Size = new Size(71, 20);
		option3PrimaryTextBox.TabIndex = 15;
		option3PrimaryTextBox.Text = StringResources.GetResourceString(-753085094);
		option3PrimaryTextBox.TextChanged += OnValueChanged;
		option3SecondaryLabel.BackgroundStyle.CornerType = eCornerType.Square;
		option3SecondaryLabel.Location = new Point(171, 241);
		option3SecondaryLabel.Name = StringResources.GetResourceString(-753085018);
		option3SecondaryLabel.Size = new Size(56, 23);
		option3SecondaryLabel.TabIndex = 14;
		option3SecondaryLabel.Text = StringResources.GetResourceString(-753085001);
		option3PrimaryLabel.BackgroundStyle.CornerType = eCornerType.Square;
		option3PrimaryLabel.Location = new Point(33, 241);
		option3PrimaryLabel.Name = StringResources.GetResourceString(-753084989);
		option3PrimaryLabel.Size = new Size(48, 23);
		option3PrimaryLabel.TabIndex = 13;
		option3PrimaryLabel.Text = StringResources.GetResourceString(-753106361);
		radioOption3.AutoSize = true;
		radioOption3.Location = new Point(21, 218);
		radioOption3.Name = StringResources.GetResourceString(-753084972);
		radioOption3.Size = new System.Drawing.Size(114, 17);
		radioOption3.TabIndex = 12;
		radioOption3.Text = StringResources.GetResourceString(-753084953);
		radioOption3.UseVisualStyleBackColor = true;
		radioOption3.CheckedChanged += new EventHandler(OnOption3CheckedChanged);
		option2PrimaryTextBox.BackColor = Color.White;
		option2PrimaryTextBox.Border.Class = StringResources.GetResourceString(-753102941);
		option2PrimaryTextBox.Border.CornerType = eCornerType.Square;
		option2PrimaryTextBox.DisabledBackColor = Color.White;
		option2PrimaryTextBox.Enabled = false;
		option2PrimaryTextBox.ForeColor = Color.Black;
		option2PrimaryTextBox.Location = new Point(92, 47);
		option2PrimaryTextBox.Name = StringResources.GetResourceString(-753087999);
		option2PrimaryTextBox.Size = new Size(71, 20);
		option2PrimaryTextBox.TabIndex = 19;
		option2PrimaryTextBox.Text = StringResources.GetResourceString(-753085094);
		option2PrimaryTextBox.TextChanged += OnValueChanged;
		option2PrimaryLabel.BackgroundStyle.CornerType = eCornerType.Square;
		option2PrimaryLabel.Enabled = false;
		option2PrimaryLabel.Location = new Point(38, 44);
		option2PrimaryLabel.Name = StringResources.GetResourceString(-753087979);
		option2PrimaryLabel.Size = new Size(48, 23);
		option2PrimaryLabel.TabIndex = 18;
		option2PrimaryLabel.Text = StringResources.GetResourceString(-753106361);
		radioOption2.AutoSize = true;
		radioOption2.Enabled = false;
		radioOption2.Location = new Point(21, 21);
		radioOption2.Name = StringResources.GetResourceString(-753087963);
		radioOption2.Size = new System.Drawing.Size(110, 17);
		radioOption2.TabIndex = 17;
		radioOption2.Text = StringResources.GetResourceString(-753087946);
		radioOption2.UseVisualStyleBackColor = true;
		radioOption2.Click += new EventHandler(OnOption2Click);
		base.AutoScaleDimensions = new SizeF(6f, 13f);
		base.AutoScaleMode = AutoScaleMode.Font;
		base.ClientSize = new Size(328, 343);
		base.Controls.Add(option2PrimaryTextBox);
		base.Controls.Add(option2PrimaryLabel);
		base.Controls.Add(radioOption2);
		base.Controls.Add(option3SecondaryTextBox);
		base.Controls.Add(option3PrimaryTextBox);
		base.Controls.Add(option3SecondaryLabel);
		base.Controls.Add(option3PrimaryLabel);
		base.Controls.Add(radioOption3);
		base.Controls.Add(cancelButton);
		base.Controls.Add(okButton);
		base.Controls.Add(option0SecondaryTextBox);
		base.Controls.Add(option0PrimaryTextBox);
		base.Controls.Add(option0SecondaryLabel);
		base.Controls.Add(option0PrimaryLabel);
		base.Controls.Add(option1SecondaryTextBox);
		base.Controls.Add(option1PrimaryTextBox);
		base.Controls.Add(option1SecondaryLabel);
		base.Controls.Add(option1PrimaryLabel);
		base.Controls.Add(radioOption0);
		base.Controls.Add(radioOption1);
		DoubleBuffered = true;
		base.FormBorderStyle = FormBorderStyle.FixedDialog;
		base.KeyPreview = true;
		base.MaximizeBox = false;
		base.MinimizeBox = false;
		base.Name = StringResources.GetResourceString(-753087906);
		base.ShowIcon = false;
		base.StartPosition = FormStartPosition.CenterParent;
		Text = StringResources.GetResourceString(-753087889);
		base.KeyDown += new KeyEventHandler(OnFormKeyDown);
		ResumeLayout(performLayout: false);
		PerformLayout();
	}
}
