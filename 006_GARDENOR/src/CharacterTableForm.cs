using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using GARDENOR;
using GARDENOR.cLanguage;

/// <summary>
/// Shows the character codes 0 to 255 with their decimal and hex values, for the fields of the
/// settings that take characters as codes.
/// </summary>
public sealed class CharacterTableForm : DevComponents.DotNetBar.Office2007Form
{
	private static readonly string[] ControlNames = {
		"NUL", "SOH", "STX", "ETX", "EOT", "ENQ", "ACK", "BEL", "BS", "HT", "LF", "VT", "FF", "CR", "SO", "SI",
		"DLE", "DC1", "DC2", "DC3", "DC4", "NAK", "SYN", "ETB", "CAN", "EM", "SUB", "ESC", "FS", "GS", "RS", "US" };

	private CLanguage language;
	private cSettings settings;
	private ListView codeList;
	private Button closeButton;

	public CharacterTableForm()
	{
		this.InitializeComponent();
		this.settings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
		this.language = new CLanguage();
		this.language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		this.language.Translate(this);
		for (int code = 0; code < 256; code++)
		{
			ListViewItem item = new ListViewItem(code.ToString(CultureInfo.InvariantCulture));
			item.SubItems.Add(code.ToString("X2", CultureInfo.InvariantCulture));
			item.SubItems.Add(CharacterName(code));
			this.codeList.Items.Add(item);
		}
	}

	/// <summary>The control characters by their short names, 127 as DEL, the rest as themselves (code page 1252).</summary>
	public static string CharacterName(int code)
	{
		if (code < 32)
			return ControlNames[code];
		if (code == 127)
			return "DEL";
		if (code == 32)
			return "SP";
		return System.Text.Encoding.GetEncoding(1252).GetString(new byte[] { (byte)code });
	}

	private void InitializeComponent()
	{
		this.codeList = new ListView();
		this.closeButton = new Button();
		this.SuspendLayout();
		this.codeList.Columns.Add("Dec", 60);
		this.codeList.Columns.Add("Hex", 60);
		this.codeList.Columns.Add("Char", 80);
		this.codeList.FullRowSelect = true;
		this.codeList.Location = new Point(12, 12);
		this.codeList.Name = "codeList";
		this.codeList.Size = new Size(230, 380);
		this.codeList.TabIndex = 0;
		this.codeList.View = View.Details;
		this.closeButton.DialogResult = DialogResult.Cancel;
		this.closeButton.Location = new Point(167, 400);
		this.closeButton.Name = "closeButton";
		this.closeButton.Size = new Size(75, 23);
		this.closeButton.TabIndex = 1;
		this.closeButton.Text = "Close";
		this.CancelButton = this.closeButton;
		this.ClientSize = new Size(254, 435);
		this.Controls.Add(this.codeList);
		this.Controls.Add(this.closeButton);
		this.FormBorderStyle = FormBorderStyle.FixedDialog;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = "CharacterTableForm";
		this.ShowInTaskbar = false;
		this.StartPosition = FormStartPosition.CenterParent;
		this.Text = "Character table";
		this.ResumeLayout(false);
	}
}
