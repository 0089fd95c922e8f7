using System;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using GARDENOR;
using GARDENOR.cLanguage;

/// <summary>
/// Shows a machine's logs from the shared folder: its status log and its last-edit log, the two
/// files LoadRecentFiles checks for each machine of the shared index.
/// </summary>
public sealed class LogViewerForm : DevComponents.DotNetBar.Office2007Form
{
	private int machineId;
	private string shareFolder;
	private CLanguage language;
	private cSettings settings;
	private Label statusLabel;
	private TextBox logText;
	private Button refreshButton;
	private Button closeButton;

	public LogViewerForm(int id, string name, string share)
	{
		this.InitializeComponent();
		this.settings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
		this.language = new CLanguage();
		this.language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		this.language.Translate(this);
		this.machineId = id;
		this.shareFolder = share;
		this.Text = name;
		this.ReadLogs();
	}

	/// <summary>The status log's path; MainForm's machine list checks the same file.</summary>
	public string GetStatusFile()
	{
		return this.shareFolder + StringResources.GetResourceString(-753135031) + this.machineId.ToString() + StringResources.GetResourceString(-753135040);
	}

	/// <summary>The last-edit log's path, read by MainForm for the newest edit.</summary>
	public string GetEditFile()
	{
		return this.shareFolder + StringResources.GetResourceString(-753134927) + this.machineId.ToString() + StringResources.GetResourceString(-753135040);
	}

	/// <summary>The status log's first line goes to the label, the last-edit log's lines to the list.</summary>
	public void ReadLogs()
	{
		// A log that the machine side holds open is read all the same; a missing or locked one reads as empty.
		string status = AppPaths.ReadTextFile(this.GetStatusFile()) ?? string.Empty;
		string edits = AppPaths.ReadTextFile(this.GetEditFile()) ?? string.Empty;
		string[] statusLines = status.Split(new char[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
		this.statusLabel.Text = statusLines.Length > 0 ? statusLines[0] : string.Empty;
		this.logText.Text = edits.Replace("\r\n", "\n").Replace("\n", Environment.NewLine);
	}

	public string GetLogText()
	{
		return this.logText.Text;
	}

	public string GetStatusText()
	{
		return this.statusLabel.Text;
	}

	private void OnRefreshClick(object sender, EventArgs e)
	{
		this.ReadLogs();
	}

	private void InitializeComponent()
	{
		this.statusLabel = new Label();
		this.logText = new TextBox();
		this.refreshButton = new Button();
		this.closeButton = new Button();
		this.SuspendLayout();
		this.statusLabel.Location = new Point(12, 9);
		this.statusLabel.Name = "statusLabel";
		this.statusLabel.Size = new Size(476, 20);
		this.logText.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
		this.logText.Location = new Point(12, 32);
		this.logText.Multiline = true;
		this.logText.Name = "logText";
		this.logText.ReadOnly = true;
		this.logText.ScrollBars = ScrollBars.Both;
		this.logText.Size = new Size(476, 280);
		this.logText.TabIndex = 0;
		this.logText.WordWrap = false;
		this.refreshButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
		this.refreshButton.Location = new Point(332, 322);
		this.refreshButton.Name = "refreshButton";
		this.refreshButton.Size = new Size(75, 23);
		this.refreshButton.TabIndex = 1;
		this.refreshButton.Text = "Refresh";
		this.refreshButton.Click += new EventHandler(this.OnRefreshClick);
		this.closeButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
		this.closeButton.DialogResult = DialogResult.Cancel;
		this.closeButton.Location = new Point(413, 322);
		this.closeButton.Name = "closeButton";
		this.closeButton.Size = new Size(75, 23);
		this.closeButton.TabIndex = 2;
		this.closeButton.Text = "Close";
		this.CancelButton = this.closeButton;
		this.ClientSize = new Size(500, 357);
		this.Controls.Add(this.statusLabel);
		this.Controls.Add(this.logText);
		this.Controls.Add(this.refreshButton);
		this.Controls.Add(this.closeButton);
		this.Name = "LogViewerForm";
		this.ShowInTaskbar = false;
		this.StartPosition = FormStartPosition.CenterParent;
		this.ResumeLayout(false);
		this.PerformLayout();
	}
}
