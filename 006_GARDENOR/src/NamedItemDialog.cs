using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using GARDENOR;
using GARDENOR.cLanguage;

/// <summary>
/// Asks for a name: a colour scheme picked from the scheme files in the settings folder, or the
/// free description of a profile entry or a revision.
/// </summary>
public sealed class NamedItemDialog : DevComponents.DotNetBar.Office2007Form
{
	public enum DocumentKind
	{
		ColorScheme,
		Profile,
		RevisionDiff
	}

	private CLanguage language;
	private cSettings settings;
	private Label promptLabel;
	private ComboBox nameBox;
	private Button okButton;
	private Button cancelButton;

	/// <summary>
	/// text is the name shown first; with listOnly only a listed name can be chosen.
	/// </summary>
	public NamedItemDialog(DocumentKind kind, string text, bool listOnly)
	{
		this.InitializeComponent();
		this.settings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
		this.language = new CLanguage();
		this.language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		this.language.Translate(this);
		if (kind == DocumentKind.ColorScheme && Directory.Exists(AppPaths.GetDataPath()))
		{
			string suffix = StringResources.GetResourceString(-753103138);
			foreach (string file in Directory.GetFiles(AppPaths.GetDataPath()))
			{
				if (file.EndsWith(suffix, StringComparison.OrdinalIgnoreCase))
				{
					string name = Path.GetFileName(file);
					this.nameBox.Items.Add(name.Substring(0, name.Length - suffix.Length));
				}
			}
		}
		this.nameBox.DropDownStyle = listOnly ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
		if (!string.IsNullOrEmpty(text))
			this.nameBox.Text = text;
		else if (kind == DocumentKind.ColorScheme && this.nameBox.Items.Count > 0)
			this.nameBox.SelectedIndex = 0;
		this.OnNameChanged(this, EventArgs.Empty);
	}

	/// <summary>The chosen name.</summary>
	public string GetEnteredText()
	{
		return this.nameBox.Text.Trim();
	}

	private void OnNameChanged(object sender, EventArgs e)
	{
		this.okButton.Enabled = this.nameBox.Text.Trim().Length > 0;
	}

	private void InitializeComponent()
	{
		this.promptLabel = new Label();
		this.nameBox = new ComboBox();
		this.okButton = new Button();
		this.cancelButton = new Button();
		this.SuspendLayout();
		this.promptLabel.AutoSize = true;
		this.promptLabel.Location = new Point(12, 12);
		this.promptLabel.Name = "promptLabel";
		this.promptLabel.Text = "Name:";
		this.nameBox.Location = new Point(12, 32);
		this.nameBox.Name = "nameBox";
		this.nameBox.Size = new Size(310, 21);
		this.nameBox.TabIndex = 0;
		this.nameBox.TextChanged += new EventHandler(this.OnNameChanged);
		this.nameBox.SelectedIndexChanged += new EventHandler(this.OnNameChanged);
		this.okButton.DialogResult = DialogResult.OK;
		this.okButton.Location = new Point(166, 68);
		this.okButton.Name = "okButton";
		this.okButton.Size = new Size(75, 23);
		this.okButton.TabIndex = 1;
		this.okButton.Text = "OK";
		this.cancelButton.DialogResult = DialogResult.Cancel;
		this.cancelButton.Location = new Point(247, 68);
		this.cancelButton.Name = "cancelButton";
		this.cancelButton.Size = new Size(75, 23);
		this.cancelButton.TabIndex = 2;
		this.cancelButton.Text = "Cancel";
		this.AcceptButton = this.okButton;
		this.CancelButton = this.cancelButton;
		this.ClientSize = new Size(334, 103);
		this.Controls.Add(this.promptLabel);
		this.Controls.Add(this.nameBox);
		this.Controls.Add(this.okButton);
		this.Controls.Add(this.cancelButton);
		this.FormBorderStyle = FormBorderStyle.FixedDialog;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "NamedItemDialog";
		this.ShowInTaskbar = false;
		this.StartPosition = FormStartPosition.CenterParent;
		this.Text = "Name";
		this.ResumeLayout(false);
		this.PerformLayout();
	}
}
