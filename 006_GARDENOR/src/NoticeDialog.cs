/*
 * Shows notice text in a form with a "don't show again" check box and a close button, with its
 * captions translated through a language object set up in the constructor. Closing with the box
 * checked writes false to a boolean setting.
 */
using DevComponents.DotNetBar;
using GARDENOR;
using System;
using System.Windows.Forms;

public sealed class NoticeDialog : Office2007Form
{
	private cSettings settings;

	private GARDENOR.cLanguage.CLanguage language;

	private System.ComponentModel.IContainer components;

	internal CheckBox DontShowAgainCheck;

	internal RichTextBox NoticeText;

	internal Panel ButtonPanel;

	internal Button CloseButton;

	public NoticeDialog(cSettings settings)
	{
		InitializeComponent();
		this.settings = settings;
		this.language = new GARDENOR.cLanguage.CLanguage();
		// The language file path joins the startup folder, resource strings and a value read from
		// settings.
		this.language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		// Runs after InitializeComponent, so the controls it translates already exist.
		this.language.Translate(this);
	}

	private void CloseButton_Click(object sender, EventArgs e)
	{
		// An unchecked box writes nothing, leaving the stored value as it was.
		if (this.DontShowAgainCheck.Checked)
		{
			this.settings.WriteBool(StringResources.GetResourceString(-753088822), StringResources.GetResourceString(-753075342), false);
		}
		base.Close();
	}

	protected override void Dispose(bool disposing)
	{
		if (disposing && this.components != null)
		{
			this.components.Dispose();
		}
		base.Dispose(disposing);
	}

	private void InitializeComponent()
	{
		this.DontShowAgainCheck = new CheckBox();
		this.NoticeText = new RichTextBox();
		this.ButtonPanel = new Panel();
		this.CloseButton = new Button();
		this.ButtonPanel.SuspendLayout();
		base.SuspendLayout();
		this.DontShowAgainCheck.AutoSize = true;
		this.DontShowAgainCheck.Dock = DockStyle.Left;
		this.DontShowAgainCheck.Location = new System.Drawing.Point(0, 0);
		this.DontShowAgainCheck.Name = StringResources.GetResourceString(-753075303);
		this.DontShowAgainCheck.Size = new System.Drawing.Size(97, 32);
		this.DontShowAgainCheck.TabIndex = 1;
		this.DontShowAgainCheck.Text = StringResources.GetResourceString(-753075285);
		this.DontShowAgainCheck.UseVisualStyleBackColor = true;
		this.NoticeText.Dock = DockStyle.Fill;
		this.NoticeText.Location = new System.Drawing.Point(0, 0);
		this.NoticeText.Margin = new System.Windows.Forms.Padding(10);
		this.NoticeText.Name = StringResources.GetResourceString(-753075280);
		this.NoticeText.Size = new System.Drawing.Size(752, 337);
		this.NoticeText.TabIndex = 2;
		this.NoticeText.Text = string.Empty;
		this.ButtonPanel.Controls.Add(this.DontShowAgainCheck);
		this.ButtonPanel.Controls.Add(this.CloseButton);
		this.ButtonPanel.Dock = DockStyle.Bottom;
		this.ButtonPanel.Location = new System.Drawing.Point(0, 337);
		this.ButtonPanel.Name = StringResources.GetResourceString(-753091850);
		this.ButtonPanel.Size = new System.Drawing.Size(752, 32);
		this.ButtonPanel.TabIndex = 3;
		this.CloseButton.Dock = DockStyle.Right;
		this.CloseButton.Location = new System.Drawing.Point(668, 0);
		this.CloseButton.Name = StringResources.GetResourceString(-753091824);
		this.CloseButton.Size = new System.Drawing.Size(84, 32);
		this.CloseButton.TabIndex = 0;
		this.CloseButton.Text = StringResources.GetResourceString(-753106707);
		this.CloseButton.UseVisualStyleBackColor = true;
		this.CloseButton.Click += this.CloseButton_Click;
		base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
		base.AutoScaleMode = AutoScaleMode.Font;
		base.ClientSize = new System.Drawing.Size(752, 369);
		base.Controls.Add(this.NoticeText);
		base.Controls.Add(this.ButtonPanel);
		base.DoubleBuffered = true;
		base.Name = StringResources.GetResourceString(-753075249);
		base.ShowIcon = false;
		base.StartPosition = FormStartPosition.CenterParent;
		base.Text = StringResources.GetResourceString(-753075233);
		this.ButtonPanel.ResumeLayout(false);
		this.ButtonPanel.PerformLayout();
		base.ResumeLayout(false);
	}
}
