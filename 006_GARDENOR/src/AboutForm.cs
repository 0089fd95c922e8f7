/*
 * An About dialog: the constructor builds the controls, then loads a language file whose path
 * joins the startup folder with a value read from a settings file in the data directory, and
 * translates the form. It then fills the user name and license number from LicenseChecker and
 * shows the executing assembly's file version. Launcher.IsWebLicensed decides which argument both
 * license lookups receive.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using GARDENOR;
using GARDENOR.cLanguage;
using License;

public sealed class AboutForm : Office2007Form
{
	private cSettings settings;
	private CLanguage language;
	private IContainer components;
	internal Label versionLabel;
	internal Label captionLabel;
	internal Label licenseNumberValueLabel;
	internal Label userNameValueLabel;
	internal Button okButton;
	internal Label licenseNumberLabel;
	internal Label userNameLabel;
	internal PictureBox logoPictureBox;
	internal PictureBox sidePictureBox;

	public AboutForm()
	{
		InitializeComponent();
		settings = new cSettings(AppPaths.GetDataDirectory() + StringResources.GetResourceString(-753104504));
		language = new CLanguage();
		language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483)
			+ settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461))
			+ StringResources.GetResourceString(-753104447);
		// Translate runs after InitializeComponent, so every control it reaches already exists.
		language.Translate(this);
		if (Launcher.IsWebLicensed)
		{
			userNameValueLabel.Text = LicenseChecker.GetUserName(76);
			licenseNumberValueLabel.Text = LicenseChecker.GetLicenseNumber(76);
		}
		else
		{
			userNameValueLabel.Text = LicenseChecker.GetUserName(26);
			licenseNumberValueLabel.Text = LicenseChecker.GetLicenseNumber(26);
		}
		versionLabel.Text = StringResources.GetResourceString(-753128122) + GetVersion();
	}

	/// <summary>
	/// Joins the four file-version parts with one separator, so parts 1, 2, 3, 4 become "1", sep,
	/// "2", sep, "3", sep, "4".
	/// </summary>
	private string GetVersion()
	{
		FileVersionInfo info = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location);
		string separator = StringResources.GetResourceString(-753093529);
		return string.Concat(new object[] { info.FileMajorPart, separator, info.FileMinorPart, separator, info.FileBuildPart, separator, info.FilePrivatePart });
	}

	private void okButton_Click(object sender, EventArgs e)
	{
		Close();
	}

	private void sidePictureBox_Click(object sender, EventArgs e)
	{
		MessageBox.Show(StringResources.GetResourceString(-753128084), StringResources.GetResourceString(-753128017), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
	}

	/// <summary>
	/// Points the shared settings object at a second file in the data directory. The constructor's
	/// reads used the first path, so they are unaffected.
	/// </summary>
	private void AboutForm_Load(object sender, EventArgs e)
	{
		settings.Path = AppPaths.GetDataDirectory() + StringResources.GetResourceString(-753128001);
		settings.ReadString(StringResources.GetResourceString(-753137239), StringResources.GetResourceString(-753104478), string.Empty);
	}

	/// <summary>
	/// Container components are released only on an explicit dispose, not during finalization.
	/// </summary>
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
		ComponentResourceManager resources = new ComponentResourceManager(typeof(AboutForm));
		versionLabel = new Label();
		captionLabel = new Label();
		licenseNumberValueLabel = new Label();
		userNameValueLabel = new Label();
		okButton = new Button();
		licenseNumberLabel = new Label();
		userNameLabel = new Label();
		logoPictureBox = new PictureBox();
		sidePictureBox = new PictureBox();
		((ISupportInitialize)logoPictureBox).BeginInit();
		((ISupportInitialize)sidePictureBox).BeginInit();
		SuspendLayout();
		// versionLabel
		versionLabel.Location = new Point(364, 164);
		versionLabel.Name = StringResources.GetResourceString(-753127997);
		versionLabel.Size = new Size(192, 26);
		versionLabel.TabIndex = 17;
		versionLabel.TextAlign = ContentAlignment.MiddleCenter;
		// captionLabel
		captionLabel.Location = new Point(358, 190);
		captionLabel.Name = StringResources.GetResourceString(-753127982);
		captionLabel.Size = new Size(198, 26);
		captionLabel.TabIndex = 16;
		captionLabel.Text = StringResources.GetResourceString(-753127968);
		captionLabel.TextAlign = ContentAlignment.MiddleCenter;
		// licenseNumberValueLabel
		licenseNumberValueLabel.AutoSize = true;
		licenseNumberValueLabel.Font = new Font(StringResources.GetResourceString(-753091790), 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
		licenseNumberValueLabel.Location = new Point(144, 207);
		licenseNumberValueLabel.Name = StringResources.GetResourceString(-753130982);
		licenseNumberValueLabel.Size = new Size(14, 13);
		licenseNumberValueLabel.TabIndex = 15;
		licenseNumberValueLabel.Text = StringResources.GetResourceString(-753095291);
		// userNameValueLabel
		userNameValueLabel.AutoSize = true;
		userNameValueLabel.Font = new Font(StringResources.GetResourceString(-753091790), 8.25f, FontStyle.Bold, GraphicsUnit.Point, 0);
		userNameValueLabel.Location = new Point(144, 174);
		userNameValueLabel.Name = StringResources.GetResourceString(-753130967);
		userNameValueLabel.Size = new Size(14, 13);
		userNameValueLabel.TabIndex = 14;
		userNameValueLabel.Text = StringResources.GetResourceString(-753095291);
		// okButton
		okButton.Location = new Point(481, 219);
		okButton.Name = StringResources.GetResourceString(-753130952);
		okButton.Size = new Size(75, 23);
		okButton.TabIndex = 13;
		okButton.Text = StringResources.GetResourceString(-753103284);
		okButton.UseVisualStyleBackColor = true;
		okButton.Click += new EventHandler(okButton_Click);
		// licenseNumberLabel
		licenseNumberLabel.AutoSize = true;
		licenseNumberLabel.Location = new Point(14, 207);
		licenseNumberLabel.Name = StringResources.GetResourceString(-753130954);
		licenseNumberLabel.Size = new Size(78, 13);
		licenseNumberLabel.TabIndex = 12;
		licenseNumberLabel.Text = StringResources.GetResourceString(-753130919);
		// userNameLabel
		userNameLabel.AutoSize = true;
		userNameLabel.Location = new Point(14, 174);
		userNameLabel.Name = StringResources.GetResourceString(-753130899);
		userNameLabel.Size = new Size(46, 13);
		userNameLabel.TabIndex = 11;
		userNameLabel.Text = StringResources.GetResourceString(-753130896);
		// logoPictureBox
		logoPictureBox.BorderStyle = BorderStyle.FixedSingle;
		logoPictureBox.Image = (Image)resources.GetObject(StringResources.GetResourceString(-753130879));
		logoPictureBox.Location = new Point(12, 12);
		logoPictureBox.Name = StringResources.GetResourceString(-753130839);
		logoPictureBox.Size = new Size(343, 147);
		logoPictureBox.TabIndex = 10;
		logoPictureBox.TabStop = false;
		// sidePictureBox
		sidePictureBox.Image = (Image)resources.GetObject(StringResources.GetResourceString(-753075544));
		sidePictureBox.Location = new Point(361, 12);
		sidePictureBox.Name = StringResources.GetResourceString(-753075536);
		sidePictureBox.Size = new Size(163, 149);
		sidePictureBox.SizeMode = PictureBoxSizeMode.StretchImage;
		sidePictureBox.TabIndex = 9;
		sidePictureBox.TabStop = false;
		sidePictureBox.Click += new EventHandler(sidePictureBox_Click);
		// AboutForm
		AutoScaleDimensions = new SizeF(6f, 13f);
		AutoScaleMode = AutoScaleMode.Font;
		ClientSize = new Size(579, 262);
		Controls.Add(versionLabel);
		Controls.Add(captionLabel);
		Controls.Add(licenseNumberValueLabel);
		Controls.Add(userNameValueLabel);
		Controls.Add(okButton);
		Controls.Add(licenseNumberLabel);
		Controls.Add(userNameLabel);
		Controls.Add(logoPictureBox);
		Controls.Add(sidePictureBox);
		DoubleBuffered = true;
		Name = StringResources.GetResourceString(-753130821);
		ShowIcon = false;
		StartPosition = FormStartPosition.CenterParent;
		Text = StringResources.GetResourceString(-753128017);
		Load += new EventHandler(AboutForm_Load);
		((ISupportInitialize)logoPictureBox).EndInit();
		((ISupportInitialize)sidePictureBox).EndInit();
		ResumeLayout(false);
		PerformLayout();
	}
}
