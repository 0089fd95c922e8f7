using System;
using System.Drawing;
using System.Windows.Forms;
using GARDENOR;
using GARDENOR.cLanguage;

/// <summary>
/// The NC-Edit options that MainForm reads from section "Editor" of the settings file: the
/// decimal separator the decimal point tool sets (DecimalDot) and the question before exit
/// (Confirm). OK writes them; Cancel leaves the file as it was.
/// </summary>
public sealed class OptionsDialog : DevComponents.DotNetBar.Office2007Form
{
	public enum OptionsPage
	{
		NCEDIT_ANA
	}

	private CLanguage language;
	private cSettings settings;
	private TabControl pages;
	private TabPage analysisPage;
	private Label decimalLabel;
	private ComboBox decimalCombo;
	private CheckBox confirmCheck;
	private Button okButton;
	private Button cancelButton;

	public OptionsDialog()
	{
		this.InitializeComponent();
		this.settings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
		this.language = new CLanguage();
		this.language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		this.language.Translate(this);
		this.decimalCombo.Text = this.settings.ReadString("Editor", "DecimalDot", ".");
		this.confirmCheck.Checked = this.settings.ReadBool("Editor", "Confirm", false);
	}

	/// <summary>Shows the given page first.</summary>
	public void SetPage(OptionsPage page)
	{
		this.pages.SelectedIndex = (int)page;
	}

	private void OnOkClick(object sender, EventArgs e)
	{
		if (this.decimalCombo.Text.Length != 1)
		{
			this.pages.SelectedTab = this.analysisPage;
			this.decimalCombo.Focus();
			return;
		}
		this.settings.WriteString("Editor", "DecimalDot", this.decimalCombo.Text);
		this.settings.WriteBool("Editor", "Confirm", this.confirmCheck.Checked);
		this.DialogResult = DialogResult.OK;
		this.Close();
	}

	private void InitializeComponent()
	{
		this.pages = new TabControl();
		this.analysisPage = new TabPage();
		this.decimalLabel = new Label();
		this.decimalCombo = new ComboBox();
		this.confirmCheck = new CheckBox();
		this.okButton = new Button();
		this.cancelButton = new Button();
		this.pages.SuspendLayout();
		this.analysisPage.SuspendLayout();
		this.SuspendLayout();
		this.decimalLabel.AutoSize = true;
		this.decimalLabel.Location = new Point(12, 17);
		this.decimalLabel.Name = "decimalLabel";
		this.decimalLabel.Text = "Decimal separator:";
		this.decimalCombo.Items.AddRange(new object[] { ".", "," });
		this.decimalCombo.Location = new Point(160, 14);
		this.decimalCombo.MaxLength = 1;
		this.decimalCombo.Name = "decimalCombo";
		this.decimalCombo.Size = new Size(60, 21);
		this.decimalCombo.TabIndex = 0;
		this.confirmCheck.AutoSize = true;
		this.confirmCheck.Location = new Point(15, 48);
		this.confirmCheck.Name = "confirmCheck";
		this.confirmCheck.TabIndex = 1;
		this.confirmCheck.Text = "Confirm exit";
		this.analysisPage.Controls.Add(this.decimalLabel);
		this.analysisPage.Controls.Add(this.decimalCombo);
		this.analysisPage.Controls.Add(this.confirmCheck);
		this.analysisPage.Name = "analysisPage";
		this.analysisPage.Text = "NC-Edit";
		this.pages.Controls.Add(this.analysisPage);
		this.pages.Location = new Point(12, 12);
		this.pages.Name = "pages";
		this.pages.Size = new Size(330, 120);
		this.pages.TabIndex = 0;
		this.okButton.Location = new Point(186, 142);
		this.okButton.Name = "okButton";
		this.okButton.Size = new Size(75, 23);
		this.okButton.TabIndex = 1;
		this.okButton.Text = "OK";
		this.okButton.Click += new EventHandler(this.OnOkClick);
		this.cancelButton.DialogResult = DialogResult.Cancel;
		this.cancelButton.Location = new Point(267, 142);
		this.cancelButton.Name = "cancelButton";
		this.cancelButton.Size = new Size(75, 23);
		this.cancelButton.TabIndex = 2;
		this.cancelButton.Text = "Cancel";
		this.AcceptButton = this.okButton;
		this.CancelButton = this.cancelButton;
		this.ClientSize = new Size(354, 177);
		this.Controls.Add(this.pages);
		this.Controls.Add(this.okButton);
		this.Controls.Add(this.cancelButton);
		this.FormBorderStyle = FormBorderStyle.FixedDialog;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "OptionsDialog";
		this.ShowInTaskbar = false;
		this.StartPosition = FormStartPosition.CenterParent;
		this.Text = "Options";
		this.analysisPage.ResumeLayout(false);
		this.analysisPage.PerformLayout();
		this.pages.ResumeLayout(false);
		this.ResumeLayout(false);
	}
}
