using System;
using System.Drawing;
using System.Net;
using System.Windows.Forms;
using GARDENOR;
using GARDENOR.cLanguage;

/// <summary>
/// Edits the network entry of a profile's adapter: MAC address, IP address, net mask and gateway.
/// </summary>
public sealed class EntryEditDialog : DevComponents.DotNetBar.Office2007Form
{
	private CLanguage language;
	private cSettings settings;
	private Label macLabel;
	private TextBox macBox;
	private Label ipLabel;
	private TextBox ipBox;
	private Label maskLabel;
	private TextBox maskBox;
	private Label gatewayLabel;
	private TextBox gatewayBox;
	private Button okButton;
	private Button cancelButton;

	public EntryEditDialog(string profile, string mac, string ip)
	{
		this.InitializeComponent();
		this.settings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
		this.language = new CLanguage();
		this.language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		this.language.Translate(this);
		this.Text = profile;
		this.macBox.Text = mac;
		this.ipBox.Text = ip;
	}

	/// <summary>The MAC address.</summary>
	public string GetMacAddress() { return this.macBox.Text.Trim(); }

	/// <summary>The IP address; empty when none was entered.</summary>
	public string GetIpAddress() { return this.ipBox.Text.Trim(); }

	/// <summary>The net mask; empty when none was entered.</summary>
	public string GetNetMask() { return this.maskBox.Text.Trim(); }

	/// <summary>The gateway; empty when none was entered.</summary>
	public string GetGateway() { return this.gatewayBox.Text.Trim(); }

	/// <summary>The address boxes take an empty text or an IPv4 address.</summary>
	private void OnOkClick(object sender, EventArgs e)
	{
		foreach (TextBox box in new TextBox[] { this.ipBox, this.maskBox, this.gatewayBox })
		{
			IPAddress address;
			string text = box.Text.Trim();
			if (text.Length > 0 && (!IPAddress.TryParse(text, out address) || text.Split('.').Length != 4))
			{
				box.Focus();
				box.SelectAll();
				return;
			}
		}
		this.DialogResult = DialogResult.OK;
		this.Close();
	}

	private void AddRow(Label label, TextBox box, string name, string caption, int row)
	{
		label.AutoSize = true;
		label.Location = new Point(12, 15 + row * 27);
		label.Name = name + "Label";
		label.Text = caption;
		box.Location = new Point(110, 12 + row * 27);
		box.Name = name + "Box";
		box.Size = new Size(180, 20);
		box.TabIndex = row;
		this.Controls.Add(label);
		this.Controls.Add(box);
	}

	private void InitializeComponent()
	{
		this.macLabel = new Label();
		this.macBox = new TextBox();
		this.ipLabel = new Label();
		this.ipBox = new TextBox();
		this.maskLabel = new Label();
		this.maskBox = new TextBox();
		this.gatewayLabel = new Label();
		this.gatewayBox = new TextBox();
		this.okButton = new Button();
		this.cancelButton = new Button();
		this.SuspendLayout();
		this.AddRow(this.macLabel, this.macBox, "mac", "MAC:", 0);
		this.AddRow(this.ipLabel, this.ipBox, "ip", "IP:", 1);
		this.AddRow(this.maskLabel, this.maskBox, "mask", "Net mask:", 2);
		this.AddRow(this.gatewayLabel, this.gatewayBox, "gateway", "Gateway:", 3);
		this.okButton.Location = new Point(134, 124);
		this.okButton.Name = "okButton";
		this.okButton.Size = new Size(75, 23);
		this.okButton.TabIndex = 4;
		this.okButton.Text = "OK";
		this.okButton.Click += new EventHandler(this.OnOkClick);
		this.cancelButton.DialogResult = DialogResult.Cancel;
		this.cancelButton.Location = new Point(215, 124);
		this.cancelButton.Name = "cancelButton";
		this.cancelButton.Size = new Size(75, 23);
		this.cancelButton.TabIndex = 5;
		this.cancelButton.Text = "Cancel";
		this.AcceptButton = this.okButton;
		this.CancelButton = this.cancelButton;
		this.ClientSize = new Size(302, 159);
		this.Controls.Add(this.okButton);
		this.Controls.Add(this.cancelButton);
		this.FormBorderStyle = FormBorderStyle.FixedDialog;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "EntryEditDialog";
		this.ShowInTaskbar = false;
		this.StartPosition = FormStartPosition.CenterParent;
		this.ResumeLayout(false);
		this.PerformLayout();
	}
}
