using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using cIniFile;
using GARDENOR;
using GARDENOR.cLanguage;

/// <summary>
/// Asks for the name of a new machine profile and the template (0 to 7) it starts from. The
/// machines of the shared index file are offered as names.
/// </summary>
public sealed class ProfileDialog2 : DevComponents.DotNetBar.Office2007Form
{
	private CLanguage language;
	private cSettings settings;
	private Label nameLabel;
	private ComboBox nameBox;
	private Label templateLabel;
	private ComboBox templateCombo;
	private Button okButton;
	private Button cancelButton;

	public ProfileDialog2(string iniPath)
	{
		this.InitializeComponent();
		this.settings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
		this.language = new CLanguage();
		this.language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		this.language.Translate(this);
		// The same numbered index section that SettingsForm.LoadIniSections reads.
		if (!string.IsNullOrEmpty(iniPath) && File.Exists(iniPath))
		{
			clsIniFile ini = new clsIniFile(iniPath);
			for (int i = 1; i < 0x40; i++)
			{
				string section = ini.GetString(StringResources.GetResourceString(-753074570), i.ToString(), string.Empty);
				if (!string.IsNullOrEmpty(section) && !this.nameBox.Items.Contains(section))
					this.nameBox.Items.Add(section);
			}
		}
		for (int i = 0; i < 8; i++)
			this.templateCombo.Items.Add((i + 1).ToString());
		this.templateCombo.SelectedIndex = 0;
		this.OnNameChanged(this, EventArgs.Empty);
	}

	/// <summary>The new profile's name.</summary>
	public string GetProfileName()
	{
		return this.nameBox.Text.Trim();
	}

	/// <summary>The template index, 0 to 7.</summary>
	public int GetTemplateIndex()
	{
		return this.templateCombo.SelectedIndex;
	}

	private void OnNameChanged(object sender, EventArgs e)
	{
		string name = this.nameBox.Text.Trim();
		this.okButton.Enabled = name.Length > 0 && name.IndexOfAny(Path.GetInvalidFileNameChars()) < 0;
	}

	private void InitializeComponent()
	{
		this.nameLabel = new Label();
		this.nameBox = new ComboBox();
		this.templateLabel = new Label();
		this.templateCombo = new ComboBox();
		this.okButton = new Button();
		this.cancelButton = new Button();
		this.SuspendLayout();
		this.nameLabel.AutoSize = true;
		this.nameLabel.Location = new Point(12, 15);
		this.nameLabel.Name = "nameLabel";
		this.nameLabel.Text = "Name:";
		this.nameBox.Location = new Point(100, 12);
		this.nameBox.Name = "nameBox";
		this.nameBox.Size = new Size(220, 21);
		this.nameBox.TabIndex = 0;
		this.nameBox.TextChanged += new EventHandler(this.OnNameChanged);
		this.nameBox.SelectedIndexChanged += new EventHandler(this.OnNameChanged);
		this.templateLabel.AutoSize = true;
		this.templateLabel.Location = new Point(12, 42);
		this.templateLabel.Name = "templateLabel";
		this.templateLabel.Text = "Template:";
		this.templateCombo.DropDownStyle = ComboBoxStyle.DropDownList;
		this.templateCombo.Location = new Point(100, 39);
		this.templateCombo.Name = "templateCombo";
		this.templateCombo.Size = new Size(220, 21);
		this.templateCombo.TabIndex = 1;
		this.okButton.DialogResult = DialogResult.OK;
		this.okButton.Location = new Point(164, 74);
		this.okButton.Name = "okButton";
		this.okButton.Size = new Size(75, 23);
		this.okButton.TabIndex = 2;
		this.okButton.Text = "OK";
		this.cancelButton.DialogResult = DialogResult.Cancel;
		this.cancelButton.Location = new Point(245, 74);
		this.cancelButton.Name = "cancelButton";
		this.cancelButton.Size = new Size(75, 23);
		this.cancelButton.TabIndex = 3;
		this.cancelButton.Text = "Cancel";
		this.AcceptButton = this.okButton;
		this.CancelButton = this.cancelButton;
		this.ClientSize = new Size(332, 109);
		this.Controls.AddRange(new Control[] { this.nameLabel, this.nameBox, this.templateLabel, this.templateCombo, this.okButton, this.cancelButton });
		this.FormBorderStyle = FormBorderStyle.FixedDialog;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "ProfileDialog2";
		this.ShowInTaskbar = false;
		this.StartPosition = FormStartPosition.CenterParent;
		this.Text = "New profile";
		this.ResumeLayout(false);
		this.PerformLayout();
	}
}
