using System;
using System.Drawing;
using System.Windows.Forms;
using GARDENOR;
using GARDENOR.cLanguage;

/// <summary>
/// A command rule has a data type; a pattern rule has the pattern data instead.
/// </summary>
public enum RuleDialogMode
{
	Command,
	Pattern
}

/// <summary>
/// Edits one highlighting rule of ColorRuleForm: its name, back and fore colour, the whole-word
/// and case flags, and the data type (commands) or the pattern data (patterns).
/// </summary>
public sealed class RuleDialog : DevComponents.DotNetBar.Office2007Form
{
	private CLanguage language;
	private cSettings settings;
	private Label nameLabel;
	private TextBox nameBox;
	private Label dataLabel;
	private TextBox dataBox;
	private Button backColorButton;
	private Button foreColorButton;
	private CheckBox wholeWordCheck;
	private CheckBox caseCheck;
	private Button okButton;
	private Button cancelButton;

	public RuleDialog() : this(RuleDialogMode.Command)
	{
	}

	public RuleDialog(RuleDialogMode mode)
	{
		this.InitializeComponent();
		this.settings = new cSettings(AppPaths.GetConfigDirectory() + StringResources.GetResourceString(-753104504));
		this.language = new CLanguage();
		this.language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		this.language.Translate(this);
		this.SetBackColor(Color.Transparent);
		this.SetForeColor(Color.Black);
	}

	public string GetName() { return this.nameBox.Text; }
	public void SetName(string value) { this.nameBox.Text = value; }

	public Color GetBackColor() { return this.backColorButton.BackColor; }
	public void SetBackColor(Color value) { this.backColorButton.BackColor = value; }

	public Color GetForeColor() { return this.foreColorButton.BackColor; }
	public void SetForeColor(Color value) { this.foreColorButton.BackColor = value; }

	public bool GetMatchWholeWord() { return this.wholeWordCheck.Checked; }
	public void SetMatchWholeWord(bool value) { this.wholeWordCheck.Checked = value; }

	public bool GetCaseSensitive() { return this.caseCheck.Checked; }
	public void SetCaseSensitive(bool value) { this.caseCheck.Checked = value; }

	/// <summary>The data type of a command rule; it shares the data box with the pattern data.</summary>
	public string GetDataType() { return this.dataBox.Text; }
	public void SetDataType(string value) { this.dataBox.Text = value; }

	public string GetData() { return this.dataBox.Text; }
	public void SetData(string value) { this.dataBox.Text = value; }

	private void OnColorClick(object sender, EventArgs e)
	{
		Button button = (Button)sender;
		using (ColorDialog dialog = new ColorDialog())
		{
			dialog.Color = button.BackColor;
			if (dialog.ShowDialog(this) == DialogResult.OK)
				button.BackColor = dialog.Color;
		}
	}

	private void OnNameChanged(object sender, EventArgs e)
	{
		this.okButton.Enabled = this.nameBox.Text.Length > 0;
	}

	private void InitializeComponent()
	{
		this.nameLabel = new Label();
		this.nameBox = new TextBox();
		this.dataLabel = new Label();
		this.dataBox = new TextBox();
		this.backColorButton = new Button();
		this.foreColorButton = new Button();
		this.wholeWordCheck = new CheckBox();
		this.caseCheck = new CheckBox();
		this.okButton = new Button();
		this.cancelButton = new Button();
		this.SuspendLayout();
		this.nameLabel.AutoSize = true;
		this.nameLabel.Location = new Point(12, 15);
		this.nameLabel.Name = "nameLabel";
		this.nameLabel.Text = "Name:";
		this.nameBox.Location = new Point(110, 12);
		this.nameBox.Name = "nameBox";
		this.nameBox.Size = new Size(200, 20);
		this.nameBox.TabIndex = 0;
		this.nameBox.TextChanged += new EventHandler(this.OnNameChanged);
		this.dataLabel.AutoSize = true;
		this.dataLabel.Location = new Point(12, 41);
		this.dataLabel.Name = "dataLabel";
		this.dataLabel.Text = "Data:";
		this.dataBox.Location = new Point(110, 38);
		this.dataBox.Name = "dataBox";
		this.dataBox.Size = new Size(200, 20);
		this.dataBox.TabIndex = 1;
		this.backColorButton.Location = new Point(110, 64);
		this.backColorButton.Name = "backColorButton";
		this.backColorButton.Size = new Size(97, 23);
		this.backColorButton.TabIndex = 2;
		this.backColorButton.Text = "Back";
		this.backColorButton.Click += new EventHandler(this.OnColorClick);
		this.foreColorButton.Location = new Point(213, 64);
		this.foreColorButton.Name = "foreColorButton";
		this.foreColorButton.Size = new Size(97, 23);
		this.foreColorButton.TabIndex = 3;
		this.foreColorButton.Text = "Fore";
		this.foreColorButton.Click += new EventHandler(this.OnColorClick);
		this.wholeWordCheck.AutoSize = true;
		this.wholeWordCheck.Location = new Point(110, 95);
		this.wholeWordCheck.Name = "wholeWordCheck";
		this.wholeWordCheck.TabIndex = 4;
		this.wholeWordCheck.Text = "Whole word";
		this.caseCheck.AutoSize = true;
		this.caseCheck.Location = new Point(110, 118);
		this.caseCheck.Name = "caseCheck";
		this.caseCheck.TabIndex = 5;
		this.caseCheck.Text = "Case sensitive";
		this.okButton.DialogResult = DialogResult.OK;
		this.okButton.Enabled = false;
		this.okButton.Location = new Point(154, 148);
		this.okButton.Name = "okButton";
		this.okButton.Size = new Size(75, 23);
		this.okButton.TabIndex = 6;
		this.okButton.Text = "OK";
		this.cancelButton.DialogResult = DialogResult.Cancel;
		this.cancelButton.Location = new Point(235, 148);
		this.cancelButton.Name = "cancelButton";
		this.cancelButton.Size = new Size(75, 23);
		this.cancelButton.TabIndex = 7;
		this.cancelButton.Text = "Cancel";
		this.AcceptButton = this.okButton;
		this.CancelButton = this.cancelButton;
		this.ClientSize = new Size(322, 183);
		this.Controls.AddRange(new Control[] { this.nameLabel, this.nameBox, this.dataLabel, this.dataBox, this.backColorButton, this.foreColorButton, this.wholeWordCheck, this.caseCheck, this.okButton, this.cancelButton });
		this.FormBorderStyle = FormBorderStyle.FixedDialog;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "RuleDialog";
		this.ShowInTaskbar = false;
		this.StartPosition = FormStartPosition.CenterParent;
		this.Text = "Rule";
		this.ResumeLayout(false);
		this.PerformLayout();
	}
}
