/*
 * A settings dialog that loads database options into its controls when the form loads and writes
 * them back when Save is clicked. Most values come from an ncEdit.ini, either the one in the data
 * folder or, if that one sets Settings/Portable, the one in the program folder. The database
 * folder is kept in the catalogue's own settings file, and the format names are read from and
 * written to frmSQLDIR. Every edit control raises SettingChanged, which enables Save, and a
 * successful save disables it again. The maintenance tab runs integrity and compress calls, shows
 * their result text and refreshes the size and row figures.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using GARDENOR;
using GARDENOR.cLanguage;
using SQLDir;

public sealed class DatabaseSettingsForm : Office2007Form
{
	/// <summary>
	/// ncEdit.ini handle, chosen afresh in both FormLoad and SaveSettings by the same Portable
	/// rule.
	/// </summary>
	private cSettings settings;

	private CLanguage language;

	private IContainer components;

	private SuperTabItem formatsTabItem;

	private SuperTabControlPanel formatsTabPanel;

	/// <summary>
	/// Enabled by SettingChanged and disabled at the end of FormLoad and of a successful
	/// SaveSettings, so it shows whether there are unsaved edits.
	/// </summary>
	internal Button saveButton;

	private ContextMenuStrip contextMenu;

	private ToolStripMenuItem contextMenuItem1;

	private ToolStripSeparator contextMenuSeparator;

	private ToolStripMenuItem contextMenuItem2;

	internal Panel bottomPanel;

	internal Panel buttonPanel;

	internal Button okButton;

	private SuperTabControl tabControl;

	private SuperTabControlPanel databaseTabPanel;

	private ExpandablePanel databasePathPanel;

	private LabelX lblDBPath;

	private TextBox txtDBPath;

	private Button btnBrowseDBPath;

	private SuperTabItem databaseTabItem;

	private ExpandablePanel formatsPanel;

	private NumericUpDown numFmt10;

	private NumericUpDown numFmt9;

	private NumericUpDown numFmt8;

	private NumericUpDown numFmt7;

	private NumericUpDown numFmt6;

	private NumericUpDown numFmt5;

	private NumericUpDown numFmt4;

	private NumericUpDown numFmt3;

	private NumericUpDown numFmt2;

	private NumericUpDown numFmt1;

	private NumericUpDown numFmt0;

	private Label lblHeader2;

	private Label lblHeader1;

	private TextBox txtFmt10;

	private Label lblFmt10;

	private TextBox txtFmt9;

	private Label lblFmt9;

	private TextBox txtFmt8;

	private Label lblFmt8;

	private TextBox txtFmt7;

	private Label lblFmt7;

	private TextBox txtFmt6;

	private Label lblFmt6;

	private TextBox txtFmt5;

	private Label lblFmt5;

	private TextBox txtFmt4;

	private Label lblFmt4;

	private TextBox txtFmt3;

	private Label lblFmt3;

	private TextBox txtFmt2;

	private Label lblFmt2;

	private TextBox txtFmt1;

	private Label lblFmt1;

	/// <summary>
	/// Disabled and given fixed text by the designer; FormLoad and SaveSettings use only boxes 1 to
	/// 10, so this box is never loaded or saved.
	/// </summary>
	private TextBox txtFmt0;

	private Label lblFmt0;

	private SuperTabControlPanel programsTabPanel;

	private SuperTabItem programsTabItem;

	private ExpandablePanel importPanel;

	private RadioButton rbImportLast;

	private RadioButton rbImportBuild;

	private RadioButton rbImportExp;

	private RadioButton rbImportYY;

	private TextBox txtImporttext;

	private Button btnBrowseImport;

	private ExpandablePanel savePanel;

	private RadioButton rbSaveBuild;

	private RadioButton rbSaveExp;

	private RadioButton rbSaveYY;

	private TextBox txtSaveBuild;

	private Button btnBrowseSave;

	private ExpandablePanel openPanel;

	private RadioButton rbOpenBuild;

	private RadioButton rbOpenExp;

	private TextBox txtOpenBuild;

	private Button btnBrowseOpen;

	private ExpandablePanel backupPanel;

	private RadioButton rbBackupBuild;

	private RadioButton rbBackupExp;

	private RadioButton rbBackupYY;

	private TextBox txtBackupBuild;

	private Button btnBrowseBackup;

	private SuperTabControlPanel maintenanceTabPanel;

	private SuperTabItem maintenanceTabItem;

	private ExpandablePanel maintenancePanel;

	private Button btnCompress;

	private Button btnIntegrity;

	private ExpandablePanel infoPanel;

	private Label lblDBSize;

	private Label lblDBLines;

	private TextBox txtDBLines;

	private TextBox txtDBSize;

	private Label lblLinesUnit;

	private Label lblSizeUnit;

	private ExpandablePanel expressionPanel;

	private LabelX lblExpression;

	/// <summary>
	/// Holds the [Database] Expression value, not OpenText, which lives in txtOpenBuild. No
	/// TextChanged handler is attached, so editing it does not enable Save.
	/// </summary>
	private TextBox txtOpen;

	private Button btnBrowseExpression;

	public DatabaseSettingsForm()
	{
		this.InitializeComponent();
	}
	/// <summary>
	/// Shared handler for every TextChanged and CheckedChanged event, including those fired while
	/// FormLoad fills the controls.
	/// </summary>
	private void SettingChanged(object sender, EventArgs e)
	{
		this.saveButton.Enabled = true;
	}
	private void FormLoad(object sender, EventArgs e)
	{
		this.settings = new cSettings(AppPaths.DataFolder() + "\\Elleria\\ncEdit.ini");
		if (this.settings.ReadBool("Settings", "Portable", false))
		{
			this.settings = new cSettings(AppPaths.ProgramFolder() + "\\ncEdit.ini");
		}
		// The database folder is the one frmSQLDIR.DBPath() reads: [Database] DBPath of the
		// catalogue's ini, defaulting to the NcEdit folder.
		new cSettings(frmSQLDIR.SettingsFile()).LoadSetting("DBPath", this.txtDBPath, "Database", frmSQLDIR.NcEditPath());
		this.settings.LoadSetting("Expression", this.txtOpen, "Database", "");
		// Each program slot (open, save, backup, import) has a text and a type; a missing type
		// defaults to 1, which selects the Exp button.
		string openText = this.settings.ReadString("Database", "OpenText", string.Empty);
		int openType = this.settings.ReadInteger("Database", "OpenType", 1);
		string saveText = this.settings.ReadString("Database", "SaveText", string.Empty);
		int saveType = this.settings.ReadInteger("Database", "SaveType", 1);
		string backupText = this.settings.ReadString("Database", "BackupText", string.Empty);
		int backupType = this.settings.ReadInteger("Database", "BackupType", 1);
		string importText = this.settings.ReadString("Database", "ImportText", string.Empty);
		int importType = this.settings.ReadInteger("Database", "ImportType", 1);
		// Types map to buttons as Build=0, Exp=1, YY=2 and Last=3, the same codes SaveSettings
		// writes. The stored text is shown only for type 0, and any other value leaves the
		// designer's default selection.
		switch (openType)
		{
		case 0:
			this.rbOpenBuild.Checked = true;
			this.txtOpenBuild.Text = openText;
			break;
		case 1:
			this.rbOpenExp.Checked = true;
			break;
		}
		switch (saveType)
		{
		case 0:
			this.rbSaveBuild.Checked = true;
			this.txtSaveBuild.Text = saveText;
			break;
		case 1:
			this.rbSaveExp.Checked = true;
			break;
		case 2:
			this.rbSaveYY.Checked = true;
			break;
		}
		switch (backupType)
		{
		case 0:
			this.rbBackupBuild.Checked = true;
			this.txtBackupBuild.Text = backupText;
			break;
		case 1:
			this.rbBackupExp.Checked = true;
			break;
		case 2:
			this.rbBackupYY.Checked = true;
			break;
		}
		switch (importType)
		{
		case 0:
			this.rbImportBuild.Checked = true;
			this.txtImporttext.Text = importText;
			break;
		case 1:
			this.rbImportExp.Checked = true;
			break;
		case 2:
			this.rbImportYY.Checked = true;
			break;
		case 3:
			this.rbImportLast.Checked = true;
			break;
		}
		// Runs before the field names are loaded, so size and row count appear even when
		// DBGetFieldNames returns null and the method stops early.
		this.UpdateInfo();
		string[] fieldNames = frmSQLDIR.DBGetFieldNames();
		if (fieldNames == null)
		{
			return;
		}
		// Fills txtFmt1 to txtFmt10 by position; names beyond the tenth are ignored, and with
		// fewer names the remaining boxes keep their designer text. For example, three names fill
		// boxes 1 to 3 only.
		for (int i = 1; i <= fieldNames.Length; i++)
		{
			switch (i)
			{
			case 1:
				this.txtFmt1.Text = fieldNames[i - 1];
				break;
			case 2:
				this.txtFmt2.Text = fieldNames[i - 1];
				break;
			case 3:
				this.txtFmt3.Text = fieldNames[i - 1];
				break;
			case 4:
				this.txtFmt4.Text = fieldNames[i - 1];
				break;
			case 5:
				this.txtFmt5.Text = fieldNames[i - 1];
				break;
			case 6:
				this.txtFmt6.Text = fieldNames[i - 1];
				break;
			case 7:
				this.txtFmt7.Text = fieldNames[i - 1];
				break;
			case 8:
				this.txtFmt8.Text = fieldNames[i - 1];
				break;
			case 9:
				this.txtFmt9.Text = fieldNames[i - 1];
				break;
			case 10:
				this.txtFmt10.Text = fieldNames[i - 1];
				break;
			}
		}
		// Loading the controls has already fired SettingChanged; disabling Save last makes the
		// dialog open with no unsaved changes.
		this.SettingChanged(null, null);
		this.saveButton.Enabled = false;
	}
	/// <summary>
	/// Shows the database file size in whole kilobytes, using integer division and N0 grouping, so
	/// 1,536,000 bytes displays as 1,500. It also shows the row count of table NcData. Any
	/// exception, such as a missing file, leaves both boxes as they were.
	/// </summary>
	private void UpdateInfo()
	{
		try
		{
			FileInfo fileInfo = new FileInfo(frmSQLDIR.DBPath());
			this.txtDBSize.Text = (fileInfo.Length / 1024L).ToString("N0");
			this.txtDBLines.Text = frmSQLDIR.DBGetRowCount("NcData").ToString();
		}
		catch (Exception)
		{
		}
	}
	/// <summary>
	/// Opens a folder picker at the current path; only OK changes the text, which in turn enables
	/// Save.
	/// </summary>
	private void BrowseDBPath(object sender, EventArgs e)
	{
		FolderBrowserDialog folderBrowserDialog = new FolderBrowserDialog();
		folderBrowserDialog.SelectedPath = this.txtDBPath.Text;
		folderBrowserDialog.Description = "Wählen Sie das Verzeichnis für die Datenbank aus";
		if (folderBrowserDialog.ShowDialog(this) == DialogResult.OK)
		{
			this.txtDBPath.Text = folderBrowserDialog.SelectedPath;
		}
	}
	private void SaveSettings(object sender, EventArgs e)
	{
		// Format names 1 to 10 in order; these boxes are also what is passed to
		// DBUpdateFieldNames.
		string[] formats = new string[]
		{
			this.txtFmt1.Text,
			this.txtFmt2.Text,
			this.txtFmt3.Text,
			this.txtFmt4.Text,
			this.txtFmt5.Text,
			this.txtFmt6.Text,
			this.txtFmt7.Text,
			this.txtFmt8.Text,
			this.txtFmt9.Text,
			this.txtFmt10.Text
		};
		// Names must be filled without gaps: once a blank is seen, any later non-blank aborts. For
		// "A", "", "C", the blank at index 1 sets gap and "C" at index 2 shows the message and
		// returns before anything is written. Trailing blanks pass.
		bool gap = false;
		string[] formatList = formats;
		for (int i = 0; i < formatList.Length; i++)
		{
			string text = formatList[i];
			if (!string.IsNullOrEmpty(text) & gap)
			{
				MessageBox.Show("Sie müssen alle Formate der Reihe nach belegen! (1,2,3,4,5,6,7,8,9,10)", "Options", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return;
			}
			if (string.IsNullOrEmpty(text))
			{
				gap = true;
			}
		}
		this.settings = new cSettings(AppPaths.DataFolder() + "\\Elleria\\ncEdit.ini");
		if (this.settings.ReadBool("Settings", "Portable", false))
		{
			this.settings = new cSettings(AppPaths.ProgramFolder() + "\\ncEdit.ini");
		}
		// The database folder goes to the catalogue's settings file, the same one FormLoad read it
		// from.
		new cSettings(frmSQLDIR.SettingsFile()).SaveSetting("DBPath", this.txtDBPath, "Database");
		this.settings.SaveSetting("Expression", this.txtOpen, "Database");
		// Each type is written by separate ifs, so if no button in a group is checked the stored
		// type is left unchanged. The text is written whatever type is chosen, although FormLoad
		// shows it only for type 0.
		if (this.rbOpenBuild.Checked)
		{
			this.settings.WriteInteger("Database", "OpenType", 0);
		}
		if (this.rbOpenExp.Checked)
		{
			this.settings.WriteInteger("Database", "OpenType", 1);
		}
		this.settings.WriteString("Database", "OpenText", this.txtOpenBuild.Text);
		if (this.rbSaveBuild.Checked)
		{
			this.settings.WriteInteger("Database", "SaveType", 0);
		}
		if (this.rbSaveExp.Checked)
		{
			this.settings.WriteInteger("Database", "SaveType", 1);
		}
		if (this.rbSaveYY.Checked)
		{
			this.settings.WriteInteger("Database", "SaveType", 2);
		}
		this.settings.WriteString("Database", "SaveText", this.txtSaveBuild.Text);
		if (this.rbBackupBuild.Checked)
		{
			this.settings.WriteInteger("Database", "BackupType", 0);
		}
		if (this.rbBackupExp.Checked)
		{
			this.settings.WriteInteger("Database", "BackupType", 1);
		}
		if (this.rbBackupYY.Checked)
		{
			this.settings.WriteInteger("Database", "BackupType", 2);
		}
		this.settings.WriteString("Database", "BackupText", this.txtBackupBuild.Text);
		if (this.rbImportBuild.Checked)
		{
			this.settings.WriteInteger("Database", "ImportType", 0);
		}
		if (this.rbImportExp.Checked)
		{
			this.settings.WriteInteger("Database", "ImportType", 1);
		}
		if (this.rbImportYY.Checked)
		{
			this.settings.WriteInteger("Database", "ImportType", 2);
		}
		if (this.rbImportLast.Checked)
		{
			this.settings.WriteInteger("Database", "ImportType", 3);
		}
		this.settings.WriteString("Database", "ImportText", this.txtImporttext.Text);
		// Field names are written only after every ini value, and all ten entries are passed,
		// including trailing blanks.
		frmSQLDIR.DBUpdateFieldNames(formats);
		this.saveButton.Enabled = false;
	}
	/// <summary>
	/// The four Browse handlers work the same way: start at the current text, require an existing
	/// .exe, and copy the chosen path back only on OK.
	/// </summary>
	private void BrowseBackup(object sender, EventArgs e)
	{
		OpenFileDialog openFileDialog = new OpenFileDialog();
		openFileDialog.FileName = this.txtBackupBuild.Text;
		openFileDialog.Multiselect = false;
		openFileDialog.Filter = "NcLog-Program (*.exe)|*.exe";
		openFileDialog.CheckFileExists = true;
		if (openFileDialog.ShowDialog() == DialogResult.OK)
		{
			this.txtBackupBuild.Text = openFileDialog.FileName;
		}
	}
	private void BrowseSave(object sender, EventArgs e)
	{
		OpenFileDialog openFileDialog = new OpenFileDialog();
		openFileDialog.FileName = this.txtSaveBuild.Text;
		openFileDialog.Multiselect = false;
		openFileDialog.Filter = "NcLog-Program (*.exe)|*.exe";
		openFileDialog.CheckFileExists = true;
		if (openFileDialog.ShowDialog() == DialogResult.OK)
		{
			this.txtSaveBuild.Text = openFileDialog.FileName;
		}
	}
	private void BrowseOpen(object sender, EventArgs e)
	{
		OpenFileDialog openFileDialog = new OpenFileDialog();
		openFileDialog.FileName = this.txtOpenBuild.Text;
		openFileDialog.Multiselect = false;
		openFileDialog.Filter = "NcLog-Program (*.exe)|*.exe";
		openFileDialog.CheckFileExists = true;
		if (openFileDialog.ShowDialog() == DialogResult.OK)
		{
			this.txtOpenBuild.Text = openFileDialog.FileName;
		}
	}
	private void BrowseImport(object sender, EventArgs e)
	{
		OpenFileDialog openFileDialog = new OpenFileDialog();
		openFileDialog.FileName = this.txtImporttext.Text;
		openFileDialog.Multiselect = false;
		openFileDialog.Filter = "NcLog-Program (*.exe)|*.exe";
		openFileDialog.CheckFileExists = true;
		if (openFileDialog.ShowDialog() == DialogResult.OK)
		{
			this.txtImporttext.Text = openFileDialog.FileName;
		}
	}
	/// <summary>
	/// Closes with OK without calling SaveSettings, so unsaved edits are not written.
	/// </summary>
	private void OkClick(object sender, EventArgs e)
	{
		this.DialogResult = DialogResult.OK;
		this.Close();
	}
	/// <summary>
	/// The result text from frmSQLDIR.Integrity is shown with the button's own caption as the
	/// title.
	/// </summary>
	private void IntegrityClick(object sender, EventArgs e)
	{
		MessageBox.Show(frmSQLDIR.Integrity(), StringResources.GetResourceString(-753104984), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
	}
	/// <summary>
	/// UpdateInfo runs after the compress call so the size and row count reflect the file as it is
	/// afterwards.
	/// </summary>
	private void CompressClick(object sender, EventArgs e)
	{
		MessageBox.Show(frmSQLDIR.Compress(), StringResources.GetResourceString(-753105023), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
		this.UpdateInfo();
	}
	protected override void Dispose(bool disposing)
	{
		if (disposing && this.components != null)
		{
			this.components.Dispose();
		}
		base.Dispose(disposing);
	}
	/// <summary>
	/// Common look for every expandable panel on the form: docked to the top, single-line body
	/// border and colours taken from the style manager.
	/// </summary>
	private static void ApplyPanelStyle(ExpandablePanel panel)
	{
		panel.CanvasColor = SystemColors.Control;
		panel.ColorSchemeStyle = eDotNetBarStyle.StyleManagerControlled;
		panel.DisabledBackColor = Color.Empty;
		panel.Dock = DockStyle.Top;
		panel.Style.Alignment = StringAlignment.Center;
		panel.Style.BackColor1.ColorSchemePart = eColorSchemePart.PanelBackground;
		panel.Style.Border = eBorderType.SingleLine;
		panel.Style.ForeColor.ColorSchemePart = eColorSchemePart.ItemText;
		panel.Style.GradientAngle = 90;
		panel.TitleStyle.Alignment = StringAlignment.Center;
		panel.TitleStyle.BackColor1.ColorSchemePart = eColorSchemePart.PanelBackground;
		panel.TitleStyle.Border = eBorderType.RaisedInner;
		panel.TitleStyle.BorderColor.ColorSchemePart = eColorSchemePart.PanelBorder;
		panel.TitleStyle.ForeColor.ColorSchemePart = eColorSchemePart.PanelText;
		panel.TitleStyle.GradientAngle = 90;
	}
	/// <summary>
	/// Creates and lays out all four tabs (database, formats, programs, maintenance) and selects
	/// tab index 1. It attaches SettingChanged to each editable field and radio button, hooks up
	/// the Browse, maintenance, Save and OK buttons, and wires FormLoad to Load last.
	/// </summary>
	private void InitializeComponent()
	{
		this.components = new Container();
		this.formatsTabItem = new SuperTabItem();
		this.formatsTabPanel = new SuperTabControlPanel();
		this.formatsPanel = new ExpandablePanel();
		this.numFmt10 = new NumericUpDown();
		this.numFmt9 = new NumericUpDown();
		this.numFmt8 = new NumericUpDown();
		this.numFmt7 = new NumericUpDown();
		this.numFmt6 = new NumericUpDown();
		this.numFmt5 = new NumericUpDown();
		this.numFmt4 = new NumericUpDown();
		this.numFmt3 = new NumericUpDown();
		this.numFmt2 = new NumericUpDown();
		this.numFmt1 = new NumericUpDown();
		this.numFmt0 = new NumericUpDown();
		this.lblHeader2 = new Label();
		this.lblHeader1 = new Label();
		this.txtFmt10 = new TextBox();
		this.lblFmt10 = new Label();
		this.txtFmt9 = new TextBox();
		this.lblFmt9 = new Label();
		this.txtFmt8 = new TextBox();
		this.lblFmt8 = new Label();
		this.txtFmt7 = new TextBox();
		this.lblFmt7 = new Label();
		this.txtFmt6 = new TextBox();
		this.lblFmt6 = new Label();
		this.txtFmt5 = new TextBox();
		this.lblFmt5 = new Label();
		this.txtFmt4 = new TextBox();
		this.lblFmt4 = new Label();
		this.txtFmt3 = new TextBox();
		this.lblFmt3 = new Label();
		this.txtFmt2 = new TextBox();
		this.lblFmt2 = new Label();
		this.txtFmt1 = new TextBox();
		this.lblFmt1 = new Label();
		this.txtFmt0 = new TextBox();
		this.lblFmt0 = new Label();
		this.saveButton = new Button();
		this.contextMenu = new ContextMenuStrip(this.components);
		this.contextMenuItem1 = new ToolStripMenuItem();
		this.contextMenuSeparator = new ToolStripSeparator();
		this.contextMenuItem2 = new ToolStripMenuItem();
		this.bottomPanel = new Panel();
		this.buttonPanel = new Panel();
		this.okButton = new Button();
		this.tabControl = new SuperTabControl();
		this.programsTabPanel = new SuperTabControlPanel();
		this.importPanel = new ExpandablePanel();
		this.rbImportLast = new RadioButton();
		this.rbImportBuild = new RadioButton();
		this.rbImportExp = new RadioButton();
		this.rbImportYY = new RadioButton();
		this.txtImporttext = new TextBox();
		this.btnBrowseImport = new Button();
		this.savePanel = new ExpandablePanel();
		this.rbSaveBuild = new RadioButton();
		this.rbSaveExp = new RadioButton();
		this.rbSaveYY = new RadioButton();
		this.txtSaveBuild = new TextBox();
		this.btnBrowseSave = new Button();
		this.openPanel = new ExpandablePanel();
		this.rbOpenBuild = new RadioButton();
		this.rbOpenExp = new RadioButton();
		this.txtOpenBuild = new TextBox();
		this.btnBrowseOpen = new Button();
		this.backupPanel = new ExpandablePanel();
		this.rbBackupBuild = new RadioButton();
		this.rbBackupExp = new RadioButton();
		this.rbBackupYY = new RadioButton();
		this.txtBackupBuild = new TextBox();
		this.btnBrowseBackup = new Button();
		this.programsTabItem = new SuperTabItem();
		this.databaseTabPanel = new SuperTabControlPanel();
		this.databasePathPanel = new ExpandablePanel();
		this.lblDBPath = new LabelX();
		this.txtDBPath = new TextBox();
		this.btnBrowseDBPath = new Button();
		this.databaseTabItem = new SuperTabItem();
		this.maintenanceTabPanel = new SuperTabControlPanel();
		this.infoPanel = new ExpandablePanel();
		this.lblLinesUnit = new Label();
		this.lblSizeUnit = new Label();
		this.txtDBLines = new TextBox();
		this.txtDBSize = new TextBox();
		this.lblDBLines = new Label();
		this.lblDBSize = new Label();
		this.maintenancePanel = new ExpandablePanel();
		this.btnIntegrity = new Button();
		this.btnCompress = new Button();
		this.maintenanceTabItem = new SuperTabItem();
		this.expressionPanel = new ExpandablePanel();
		this.lblExpression = new LabelX();
		this.txtOpen = new TextBox();
		this.btnBrowseExpression = new Button();
		this.formatsTabPanel.SuspendLayout();
		this.formatsPanel.SuspendLayout();
		((ISupportInitialize)this.numFmt10).BeginInit();
		((ISupportInitialize)this.numFmt9).BeginInit();
		((ISupportInitialize)this.numFmt8).BeginInit();
		((ISupportInitialize)this.numFmt7).BeginInit();
		((ISupportInitialize)this.numFmt6).BeginInit();
		((ISupportInitialize)this.numFmt5).BeginInit();
		((ISupportInitialize)this.numFmt4).BeginInit();
		((ISupportInitialize)this.numFmt3).BeginInit();
		((ISupportInitialize)this.numFmt2).BeginInit();
		((ISupportInitialize)this.numFmt1).BeginInit();
		((ISupportInitialize)this.numFmt0).BeginInit();
		this.contextMenu.SuspendLayout();
		this.bottomPanel.SuspendLayout();
		this.buttonPanel.SuspendLayout();
		((ISupportInitialize)this.tabControl).BeginInit();
		this.tabControl.SuspendLayout();
		this.programsTabPanel.SuspendLayout();
		this.importPanel.SuspendLayout();
		this.savePanel.SuspendLayout();
		this.openPanel.SuspendLayout();
		this.backupPanel.SuspendLayout();
		this.databaseTabPanel.SuspendLayout();
		this.databasePathPanel.SuspendLayout();
		this.maintenanceTabPanel.SuspendLayout();
		this.infoPanel.SuspendLayout();
		this.maintenancePanel.SuspendLayout();
		this.expressionPanel.SuspendLayout();
		this.SuspendLayout();
		this.formatsTabItem.AttachedControl = this.formatsTabPanel;
		this.formatsTabItem.GlobalItem = false;
		this.formatsTabItem.Name = StringResources.GetResourceString(-753104915);
		this.formatsTabItem.Text = "Options";
		this.formatsTabPanel.AutoScroll = true;
		this.formatsTabPanel.Controls.Add(this.formatsPanel);
		this.formatsTabPanel.Dock = DockStyle.Fill;
		this.formatsTabPanel.Location = new Point(152, 0);
		this.formatsTabPanel.Name = StringResources.GetResourceString(-753104902);
		this.formatsTabPanel.Size = new Size(638, 522);
		this.formatsTabPanel.TabIndex = 0;
		this.formatsTabPanel.TabItem = this.formatsTabItem;
		ApplyPanelStyle(this.formatsPanel);
		this.formatsPanel.Controls.Add(this.numFmt10);
		this.formatsPanel.Controls.Add(this.numFmt9);
		this.formatsPanel.Controls.Add(this.numFmt8);
		this.formatsPanel.Controls.Add(this.numFmt7);
		this.formatsPanel.Controls.Add(this.numFmt6);
		this.formatsPanel.Controls.Add(this.numFmt5);
		this.formatsPanel.Controls.Add(this.numFmt4);
		this.formatsPanel.Controls.Add(this.numFmt3);
		this.formatsPanel.Controls.Add(this.numFmt2);
		this.formatsPanel.Controls.Add(this.numFmt1);
		this.formatsPanel.Controls.Add(this.numFmt0);
		this.formatsPanel.Controls.Add(this.lblHeader2);
		this.formatsPanel.Controls.Add(this.lblHeader1);
		this.formatsPanel.Controls.Add(this.txtFmt10);
		this.formatsPanel.Controls.Add(this.lblFmt10);
		this.formatsPanel.Controls.Add(this.txtFmt9);
		this.formatsPanel.Controls.Add(this.lblFmt9);
		this.formatsPanel.Controls.Add(this.txtFmt8);
		this.formatsPanel.Controls.Add(this.lblFmt8);
		this.formatsPanel.Controls.Add(this.txtFmt7);
		this.formatsPanel.Controls.Add(this.lblFmt7);
		this.formatsPanel.Controls.Add(this.txtFmt6);
		this.formatsPanel.Controls.Add(this.lblFmt6);
		this.formatsPanel.Controls.Add(this.txtFmt5);
		this.formatsPanel.Controls.Add(this.lblFmt5);
		this.formatsPanel.Controls.Add(this.txtFmt4);
		this.formatsPanel.Controls.Add(this.lblFmt4);
		this.formatsPanel.Controls.Add(this.txtFmt3);
		this.formatsPanel.Controls.Add(this.lblFmt3);
		this.formatsPanel.Controls.Add(this.txtFmt2);
		this.formatsPanel.Controls.Add(this.lblFmt2);
		this.formatsPanel.Controls.Add(this.txtFmt1);
		this.formatsPanel.Controls.Add(this.lblFmt1);
		this.formatsPanel.Controls.Add(this.txtFmt0);
		this.formatsPanel.Controls.Add(this.lblFmt0);
		this.formatsPanel.Location = new Point(0, 0);
		this.formatsPanel.Name = StringResources.GetResourceString(-753106627);
		this.formatsPanel.Size = new Size(638, 421);
		this.formatsPanel.TabIndex = 33;
		this.formatsPanel.TitleText = StringResources.GetResourceString(-753105911);
		this.numFmt10.Enabled = false;
		this.numFmt10.Location = new Point(407, 326);
		this.numFmt10.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.numFmt10.Name = StringResources.GetResourceString(-753105893);
		this.numFmt10.Size = new Size(120, 20);
		this.numFmt10.TabIndex = 63;
		this.numFmt9.Enabled = false;
		this.numFmt9.Location = new Point(407, 300);
		this.numFmt9.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.numFmt9.Name = StringResources.GetResourceString(-753105900);
		this.numFmt9.Size = new Size(120, 20);
		this.numFmt9.TabIndex = 62;
		this.numFmt8.Enabled = false;
		this.numFmt8.Location = new Point(407, 274);
		this.numFmt8.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.numFmt8.Name = StringResources.GetResourceString(-753105874);
		this.numFmt8.Size = new Size(120, 20);
		this.numFmt8.TabIndex = 61;
		this.numFmt7.Enabled = false;
		this.numFmt7.Location = new Point(407, 248);
		this.numFmt7.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.numFmt7.Name = StringResources.GetResourceString(-753105864);
		this.numFmt7.Size = new Size(120, 20);
		this.numFmt7.TabIndex = 60;
		this.numFmt6.Enabled = false;
		this.numFmt6.Location = new Point(407, 222);
		this.numFmt6.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.numFmt6.Name = StringResources.GetResourceString(-753105870);
		this.numFmt6.Size = new Size(120, 20);
		this.numFmt6.TabIndex = 59;
		this.numFmt5.Enabled = false;
		this.numFmt5.Location = new Point(407, 196);
		this.numFmt5.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.numFmt5.Name = StringResources.GetResourceString(-753105844);
		this.numFmt5.Size = new Size(120, 20);
		this.numFmt5.TabIndex = 58;
		this.numFmt4.Enabled = false;
		this.numFmt4.Location = new Point(407, 170);
		this.numFmt4.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.numFmt4.Name = StringResources.GetResourceString(-753105850);
		this.numFmt4.Size = new Size(120, 20);
		this.numFmt4.TabIndex = 57;
		this.numFmt3.Enabled = false;
		this.numFmt3.Location = new Point(407, 144);
		this.numFmt3.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.numFmt3.Name = StringResources.GetResourceString(-753105840);
		this.numFmt3.Size = new Size(120, 20);
		this.numFmt3.TabIndex = 56;
		this.numFmt2.Enabled = false;
		this.numFmt2.Location = new Point(407, 118);
		this.numFmt2.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.numFmt2.Name = StringResources.GetResourceString(-753105814);
		this.numFmt2.Size = new Size(120, 20);
		this.numFmt2.TabIndex = 55;
		this.numFmt1.Enabled = false;
		this.numFmt1.Location = new Point(407, 92);
		this.numFmt1.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.numFmt1.Name = StringResources.GetResourceString(-753105820);
		this.numFmt1.Size = new Size(120, 20);
		this.numFmt1.TabIndex = 54;
		this.numFmt0.Enabled = false;
		this.numFmt0.Location = new Point(407, 66);
		this.numFmt0.Maximum = new decimal(new int[] { 1000, 0, 0, 0 });
		this.numFmt0.Name = StringResources.GetResourceString(-753105794);
		this.numFmt0.Size = new Size(120, 20);
		this.numFmt0.TabIndex = 52;
		this.lblHeader2.AutoSize = true;
		this.lblHeader2.BackColor = Color.Transparent;
		this.lblHeader2.Location = new Point(445, 47);
		this.lblHeader2.Name = StringResources.GetResourceString(-753105779);
		this.lblHeader2.Size = new Size(35, 13);
		this.lblHeader2.TabIndex = 50;
		this.lblHeader2.Text = StringResources.GetResourceString(-753105765);
		this.lblHeader1.AutoSize = true;
		this.lblHeader1.BackColor = Color.Transparent;
		this.lblHeader1.Location = new Point(239, 47);
		this.lblHeader1.Name = StringResources.GetResourceString(-753105769);
		this.lblHeader1.Size = new Size(50, 13);
		this.lblHeader1.TabIndex = 49;
		this.lblHeader1.Text = StringResources.GetResourceString(-753105755);
		this.txtFmt10.Location = new Point(134, 326);
		this.txtFmt10.Name = StringResources.GetResourceString(-753105742);
		this.txtFmt10.Size = new Size(250, 20);
		this.txtFmt10.TabIndex = 46;
		this.txtFmt10.TextChanged += this.SettingChanged;
		this.lblFmt10.AutoSize = true;
		this.lblFmt10.BackColor = Color.Transparent;
		this.lblFmt10.Location = new Point(30, 329);
		this.lblFmt10.Name = StringResources.GetResourceString(-753105726);
		this.lblFmt10.Size = new Size(39, 13);
		this.lblFmt10.TabIndex = 45;
		this.lblFmt10.Text = StringResources.GetResourceString(-753105712);
		this.txtFmt9.Location = new Point(134, 300);
		this.txtFmt9.Name = StringResources.GetResourceString(-753105682);
		this.txtFmt9.Size = new Size(250, 20);
		this.txtFmt9.TabIndex = 44;
		this.txtFmt9.TextChanged += this.SettingChanged;
		this.lblFmt9.AutoSize = true;
		this.lblFmt9.BackColor = Color.Transparent;
		this.lblFmt9.Location = new Point(30, 303);
		this.lblFmt9.Name = StringResources.GetResourceString(-753105665);
		this.lblFmt9.Size = new Size(33, 13);
		this.lblFmt9.TabIndex = 43;
		this.lblFmt9.Text = StringResources.GetResourceString(-753105651);
		this.txtFmt8.Location = new Point(134, 274);
		this.txtFmt8.Name = StringResources.GetResourceString(-753105640);
		this.txtFmt8.Size = new Size(250, 20);
		this.txtFmt8.TabIndex = 42;
		this.txtFmt8.TextChanged += this.SettingChanged;
		this.lblFmt8.AutoSize = true;
		this.lblFmt8.BackColor = Color.Transparent;
		this.lblFmt8.Location = new Point(30, 277);
		this.lblFmt8.Name = StringResources.GetResourceString(-753105623);
		this.lblFmt8.Size = new Size(33, 13);
		this.lblFmt8.TabIndex = 41;
		this.lblFmt8.Text = StringResources.GetResourceString(-753105625);
		this.txtFmt7.Location = new Point(134, 248);
		this.txtFmt7.Name = StringResources.GetResourceString(-753105614);
		this.txtFmt7.Size = new Size(250, 20);
		this.txtFmt7.TabIndex = 40;
		this.txtFmt7.TextChanged += this.SettingChanged;
		this.lblFmt7.AutoSize = true;
		this.lblFmt7.BackColor = Color.Transparent;
		this.lblFmt7.Location = new Point(30, 251);
		this.lblFmt7.Name = StringResources.GetResourceString(-753105597);
		this.lblFmt7.Size = new Size(33, 13);
		this.lblFmt7.TabIndex = 39;
		this.lblFmt7.Text = StringResources.GetResourceString(-753105570);
		this.txtFmt6.Location = new Point(134, 222);
		this.txtFmt6.Name = StringResources.GetResourceString(-753105555);
		this.txtFmt6.Size = new Size(250, 20);
		this.txtFmt6.TabIndex = 38;
		this.txtFmt6.TextChanged += this.SettingChanged;
		this.lblFmt6.AutoSize = true;
		this.lblFmt6.BackColor = Color.Transparent;
		this.lblFmt6.Location = new Point(30, 225);
		this.lblFmt6.Name = StringResources.GetResourceString(-753105542);
		this.lblFmt6.Size = new Size(33, 13);
		this.lblFmt6.TabIndex = 37;
		this.lblFmt6.Text = StringResources.GetResourceString(-753105527);
		this.txtFmt5.Location = new Point(134, 196);
		this.txtFmt5.Name = StringResources.GetResourceString(-753105532);
		this.txtFmt5.Size = new Size(250, 20);
		this.txtFmt5.TabIndex = 36;
		this.txtFmt5.TextChanged += this.SettingChanged;
		this.lblFmt5.AutoSize = true;
		this.lblFmt5.BackColor = Color.Transparent;
		this.lblFmt5.Location = new Point(30, 199);
		this.lblFmt5.Name = StringResources.GetResourceString(-753105515);
		this.lblFmt5.Size = new Size(33, 13);
		this.lblFmt5.TabIndex = 35;
		this.lblFmt5.Text = StringResources.GetResourceString(-753105504);
		this.txtFmt4.Location = new Point(134, 170);
		this.txtFmt4.Name = StringResources.GetResourceString(-753105473);
		this.txtFmt4.Size = new Size(250, 20);
		this.txtFmt4.TabIndex = 34;
		this.txtFmt4.TextChanged += this.SettingChanged;
		this.lblFmt4.AutoSize = true;
		this.lblFmt4.BackColor = Color.Transparent;
		this.lblFmt4.Location = new Point(30, 173);
		this.lblFmt4.Name = StringResources.GetResourceString(-753105460);
		this.lblFmt4.Size = new Size(33, 13);
		this.lblFmt4.TabIndex = 33;
		this.lblFmt4.Text = StringResources.GetResourceString(-753105445);
		this.txtFmt3.Location = new Point(134, 144);
		this.txtFmt3.Name = StringResources.GetResourceString(-753105450);
		this.txtFmt3.Size = new Size(250, 20);
		this.txtFmt3.TabIndex = 32;
		this.txtFmt3.TextChanged += this.SettingChanged;
		this.lblFmt3.AutoSize = true;
		this.lblFmt3.BackColor = Color.Transparent;
		this.lblFmt3.Location = new Point(30, 147);
		this.lblFmt3.Name = StringResources.GetResourceString(-753105433);
		this.lblFmt3.Size = new Size(33, 13);
		this.lblFmt3.TabIndex = 31;
		this.lblFmt3.Text = StringResources.GetResourceString(-753105422);
		this.txtFmt2.Location = new Point(134, 118);
		this.txtFmt2.Name = StringResources.GetResourceString(-753092095);
		this.txtFmt2.Size = new Size(250, 20);
		this.txtFmt2.TabIndex = 30;
		this.txtFmt2.TextChanged += this.SettingChanged;
		this.lblFmt2.AutoSize = true;
		this.lblFmt2.BackColor = Color.Transparent;
		this.lblFmt2.Location = new Point(30, 121);
		this.lblFmt2.Name = StringResources.GetResourceString(-753092066);
		this.lblFmt2.Size = new Size(33, 13);
		this.lblFmt2.TabIndex = 29;
		this.lblFmt2.Text = StringResources.GetResourceString(-753092051);
		this.txtFmt1.Location = new Point(134, 92);
		this.txtFmt1.Name = StringResources.GetResourceString(-753092040);
		this.txtFmt1.Size = new Size(250, 20);
		this.txtFmt1.TabIndex = 28;
		this.txtFmt1.TextChanged += this.SettingChanged;
		this.lblFmt1.AutoSize = true;
		this.lblFmt1.BackColor = Color.Transparent;
		this.lblFmt1.Location = new Point(30, 95);
		this.lblFmt1.Name = StringResources.GetResourceString(-753092023);
		this.lblFmt1.Size = new Size(33, 13);
		this.lblFmt1.TabIndex = 27;
		this.lblFmt1.Text = StringResources.GetResourceString(-753092028);
		this.txtFmt0.Enabled = false;
		this.txtFmt0.Location = new Point(134, 66);
		this.txtFmt0.Name = StringResources.GetResourceString(-753092013);
		this.txtFmt0.Size = new Size(250, 20);
		this.txtFmt0.TabIndex = 24;
		this.txtFmt0.Text = StringResources.GetResourceString(-753092000);
		this.txtFmt0.TextChanged += this.SettingChanged;
		this.lblFmt0.AutoSize = true;
		this.lblFmt0.BackColor = Color.Transparent;
		this.lblFmt0.Enabled = false;
		this.lblFmt0.Location = new Point(30, 69);
		this.lblFmt0.Name = StringResources.GetResourceString(-753091970);
		this.lblFmt0.Size = new Size(35, 13);
		this.lblFmt0.TabIndex = 23;
		this.lblFmt0.Text = StringResources.GetResourceString(-753091956);
		this.saveButton.Enabled = false;
		this.saveButton.Location = new Point(37, 6);
		this.saveButton.Name = StringResources.GetResourceString(-753091943);
		this.saveButton.Size = new Size(75, 23);
		this.saveButton.TabIndex = 0;
		this.saveButton.Text = StringResources.GetResourceString(-753091945);
		this.saveButton.UseVisualStyleBackColor = true;
		this.saveButton.Click += this.SaveSettings;
		this.contextMenu.Items.AddRange(new ToolStripItem[] { this.contextMenuItem1, this.contextMenuSeparator, this.contextMenuItem2 });
		this.contextMenu.Name = StringResources.GetResourceString(-753091933);
		this.contextMenu.Size = new Size(127, 54);
		this.contextMenuItem1.Name = StringResources.GetResourceString(-753091917);
		this.contextMenuItem1.Size = new Size(126, 22);
		this.contextMenuItem1.Text = StringResources.GetResourceString(-753091889);
		this.contextMenuSeparator.Name = StringResources.GetResourceString(-753091873);
		this.contextMenuSeparator.Size = new Size(123, 6);
		this.contextMenuItem2.Name = StringResources.GetResourceString(-753091847);
		this.contextMenuItem2.Size = new Size(126, 22);
		this.contextMenuItem2.Text = StringResources.GetResourceString(-753106165);
		this.bottomPanel.Controls.Add(this.buttonPanel);
		this.bottomPanel.Dock = DockStyle.Bottom;
		this.bottomPanel.Location = new Point(0, 489);
		this.bottomPanel.Margin = new Padding(10);
		this.bottomPanel.Name = StringResources.GetResourceString(-753091850);
		this.bottomPanel.Size = new Size(790, 33);
		this.bottomPanel.TabIndex = 9;
		this.buttonPanel.Controls.Add(this.saveButton);
		this.buttonPanel.Controls.Add(this.okButton);
		this.buttonPanel.Dock = DockStyle.Right;
		this.buttonPanel.Location = new Point(590, 0);
		this.buttonPanel.Name = StringResources.GetResourceString(-753091835);
		this.buttonPanel.Size = new Size(200, 33);
		this.buttonPanel.TabIndex = 2;
		this.okButton.Location = new Point(118, 6);
		this.okButton.Name = StringResources.GetResourceString(-753091824);
		this.okButton.Size = new Size(75, 23);
		this.okButton.TabIndex = 1;
		this.okButton.Text = StringResources.GetResourceString(-753106707);
		this.okButton.UseVisualStyleBackColor = true;
		this.okButton.Click += this.OkClick;
		this.tabControl.BackColor = Color.FromArgb(255, 255, 255);
		this.tabControl.ControlBox.CloseBox.Name = string.Empty;
		this.tabControl.ControlBox.MenuBox.Name = string.Empty;
		this.tabControl.ControlBox.Name = string.Empty;
		this.tabControl.ControlBox.SubItems.AddRange(new BaseItem[] { this.tabControl.ControlBox.MenuBox, this.tabControl.ControlBox.CloseBox });
		this.tabControl.Controls.Add(this.databaseTabPanel);
		this.tabControl.Controls.Add(this.maintenanceTabPanel);
		this.tabControl.Controls.Add(this.programsTabPanel);
		this.tabControl.Controls.Add(this.formatsTabPanel);
		this.tabControl.Dock = DockStyle.Fill;
		this.tabControl.FixedTabSize = new Size(150, 0);
		this.tabControl.ForeColor = Color.Black;
		this.tabControl.Location = new Point(0, 0);
		this.tabControl.Name = StringResources.GetResourceString(-753091807);
		this.tabControl.Padding = new Padding(1);
		this.tabControl.ReorderTabsEnabled = true;
		this.tabControl.SelectedTabFont = new Font(StringResources.GetResourceString(-753091790), 8.25f, FontStyle.Bold);
		this.tabControl.SelectedTabIndex = 1;
		this.tabControl.Size = new Size(790, 522);
		this.tabControl.TabAlignment = eTabStripAlignment.Left;
		this.tabControl.TabFont = new Font(StringResources.GetResourceString(-753091790), 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
		this.tabControl.TabIndex = 8;
		this.tabControl.Tabs.AddRange(new BaseItem[] { this.databaseTabItem, this.formatsTabItem, this.programsTabItem, this.maintenanceTabItem });
		this.tabControl.TabStyle = eSuperTabStyle.Office2010BackstageBlue;
		this.tabControl.Text = StringResources.GetResourceString(-753091776);
		this.programsTabPanel.AutoScroll = true;
		this.programsTabPanel.Controls.Add(this.importPanel);
		this.programsTabPanel.Controls.Add(this.savePanel);
		this.programsTabPanel.Controls.Add(this.openPanel);
		this.programsTabPanel.Controls.Add(this.backupPanel);
		this.programsTabPanel.Dock = DockStyle.Fill;
		this.programsTabPanel.Location = new Point(152, 0);
		this.programsTabPanel.Name = StringResources.GetResourceString(-753091759);
		this.programsTabPanel.Size = new Size(638, 522);
		this.programsTabPanel.TabIndex = 0;
		this.programsTabPanel.TabItem = this.programsTabItem;
		ApplyPanelStyle(this.importPanel);
		this.importPanel.Controls.Add(this.rbImportLast);
		this.importPanel.Controls.Add(this.rbImportBuild);
		this.importPanel.Controls.Add(this.rbImportExp);
		this.importPanel.Controls.Add(this.rbImportYY);
		this.importPanel.Controls.Add(this.txtImporttext);
		this.importPanel.Controls.Add(this.btnBrowseImport);
		this.importPanel.Location = new Point(0, 354);
		this.importPanel.Name = StringResources.GetResourceString(-753091715);
		this.importPanel.Size = new Size(638, 126);
		this.importPanel.TabIndex = 50;
		this.importPanel.TitleText = StringResources.GetResourceString(-753091710);
		this.rbImportLast.AutoSize = true;
		this.rbImportLast.BackColor = Color.Transparent;
		this.rbImportLast.Checked = true;
		this.rbImportLast.Location = new Point(185, 40);
		this.rbImportLast.Name = StringResources.GetResourceString(-753091671);
		this.rbImportLast.Size = new Size(96, 17);
		this.rbImportLast.TabIndex = 7;
		this.rbImportLast.TabStop = true;
		this.rbImportLast.Text = StringResources.GetResourceString(-753091649);
		this.rbImportLast.UseVisualStyleBackColor = false;
		this.rbImportLast.CheckedChanged += this.SettingChanged;
		this.rbImportBuild.AutoSize = true;
		this.rbImportBuild.BackColor = Color.Transparent;
		this.rbImportBuild.Location = new Point(16, 86);
		this.rbImportBuild.Name = StringResources.GetResourceString(-753091646);
		this.rbImportBuild.Size = new Size(53, 17);
		this.rbImportBuild.TabIndex = 6;
		this.rbImportBuild.Text = StringResources.GetResourceString(-753091626);
		this.rbImportBuild.UseVisualStyleBackColor = false;
		this.rbImportBuild.CheckedChanged += this.SettingChanged;
		this.rbImportExp.AutoSize = true;
		this.rbImportExp.BackColor = Color.Transparent;
		this.rbImportExp.Location = new Point(16, 63);
		this.rbImportExp.Name = StringResources.GetResourceString(-753091614);
		this.rbImportExp.Size = new Size(145, 17);
		this.rbImportExp.TabIndex = 5;
		this.rbImportExp.Text = StringResources.GetResourceString(-753092595);
		this.rbImportExp.UseVisualStyleBackColor = false;
		this.rbImportExp.CheckedChanged += this.SettingChanged;
		this.rbImportYY.AutoSize = true;
		this.rbImportYY.BackColor = Color.Transparent;
		this.rbImportYY.Checked = true;
		this.rbImportYY.Location = new Point(17, 40);
		this.rbImportYY.Name = StringResources.GetResourceString(-753092566);
		this.rbImportYY.Size = new Size(115, 17);
		this.rbImportYY.TabIndex = 4;
		this.rbImportYY.TabStop = true;
		this.rbImportYY.Text = StringResources.GetResourceString(-753092560);
		this.rbImportYY.UseVisualStyleBackColor = false;
		this.rbImportYY.CheckedChanged += this.SettingChanged;
		this.txtImporttext.Location = new Point(108, 85);
		this.txtImporttext.Name = StringResources.GetResourceString(-753092538);
		this.txtImporttext.Size = new Size(321, 20);
		this.txtImporttext.TabIndex = 2;
		this.txtImporttext.TextChanged += this.SettingChanged;
		this.btnBrowseImport.Location = new Point(435, 85);
		this.btnBrowseImport.Name = StringResources.GetResourceString(-753092500);
		this.btnBrowseImport.Size = new Size(24, 20);
		this.btnBrowseImport.TabIndex = 3;
		this.btnBrowseImport.Text = StringResources.GetResourceString(-753092491);
		this.btnBrowseImport.UseVisualStyleBackColor = true;
		this.btnBrowseImport.Click += this.BrowseImport;
		ApplyPanelStyle(this.savePanel);
		this.savePanel.Controls.Add(this.rbSaveBuild);
		this.savePanel.Controls.Add(this.rbSaveExp);
		this.savePanel.Controls.Add(this.rbSaveYY);
		this.savePanel.Controls.Add(this.txtSaveBuild);
		this.savePanel.Controls.Add(this.btnBrowseSave);
		this.savePanel.Location = new Point(0, 228);
		this.savePanel.Name = StringResources.GetResourceString(-753106686);
		this.savePanel.Size = new Size(638, 126);
		this.savePanel.TabIndex = 49;
		this.savePanel.TitleText = StringResources.GetResourceString(-753092465);
		this.rbSaveBuild.AutoSize = true;
		this.rbSaveBuild.BackColor = Color.Transparent;
		this.rbSaveBuild.Location = new Point(16, 86);
		this.rbSaveBuild.Name = StringResources.GetResourceString(-753092450);
		this.rbSaveBuild.Size = new Size(53, 17);
		this.rbSaveBuild.TabIndex = 6;
		this.rbSaveBuild.Text = StringResources.GetResourceString(-753091626);
		this.rbSaveBuild.UseVisualStyleBackColor = false;
		this.rbSaveBuild.CheckedChanged += this.SettingChanged;
		this.rbSaveExp.AutoSize = true;
		this.rbSaveExp.BackColor = Color.Transparent;
		this.rbSaveExp.Location = new Point(16, 63);
		this.rbSaveExp.Name = StringResources.GetResourceString(-753092433);
		this.rbSaveExp.Size = new Size(145, 17);
		this.rbSaveExp.TabIndex = 5;
		this.rbSaveExp.Text = StringResources.GetResourceString(-753092595);
		this.rbSaveExp.UseVisualStyleBackColor = false;
		this.rbSaveExp.CheckedChanged += this.SettingChanged;
		this.rbSaveYY.AutoSize = true;
		this.rbSaveYY.BackColor = Color.Transparent;
		this.rbSaveYY.Checked = true;
		this.rbSaveYY.Location = new Point(17, 40);
		this.rbSaveYY.Name = StringResources.GetResourceString(-753092429);
		this.rbSaveYY.Size = new Size(200, 17);
		this.rbSaveYY.TabIndex = 4;
		this.rbSaveYY.TabStop = true;
		this.rbSaveYY.Text = StringResources.GetResourceString(-753092391);
		this.rbSaveYY.UseVisualStyleBackColor = false;
		this.rbSaveYY.CheckedChanged += this.SettingChanged;
		this.txtSaveBuild.Location = new Point(108, 85);
		this.txtSaveBuild.Name = StringResources.GetResourceString(-753092354);
		this.txtSaveBuild.Size = new Size(321, 20);
		this.txtSaveBuild.TabIndex = 2;
		this.txtSaveBuild.TextChanged += this.SettingChanged;
		this.btnBrowseSave.Location = new Point(435, 85);
		this.btnBrowseSave.Name = StringResources.GetResourceString(-753092351);
		this.btnBrowseSave.Size = new Size(24, 20);
		this.btnBrowseSave.TabIndex = 3;
		this.btnBrowseSave.Text = StringResources.GetResourceString(-753092491);
		this.btnBrowseSave.UseVisualStyleBackColor = true;
		this.btnBrowseSave.Click += this.BrowseSave;
		ApplyPanelStyle(this.openPanel);
		this.openPanel.Controls.Add(this.rbOpenBuild);
		this.openPanel.Controls.Add(this.rbOpenExp);
		this.openPanel.Controls.Add(this.txtOpenBuild);
		this.openPanel.Controls.Add(this.btnBrowseOpen);
		this.openPanel.Location = new Point(0, 126);
		this.openPanel.Name = StringResources.GetResourceString(-753092334);
		this.openPanel.Size = new Size(638, 102);
		this.openPanel.TabIndex = 48;
		this.openPanel.TitleText = StringResources.GetResourceString(-753092293);
		this.rbOpenBuild.AutoSize = true;
		this.rbOpenBuild.BackColor = Color.Transparent;
		this.rbOpenBuild.Location = new Point(16, 64);
		this.rbOpenBuild.Name = StringResources.GetResourceString(-753092274);
		this.rbOpenBuild.Size = new Size(53, 17);
		this.rbOpenBuild.TabIndex = 6;
		this.rbOpenBuild.Text = StringResources.GetResourceString(-753091626);
		this.rbOpenBuild.UseVisualStyleBackColor = false;
		this.rbOpenBuild.CheckedChanged += this.SettingChanged;
		this.rbOpenExp.AutoSize = true;
		this.rbOpenExp.BackColor = Color.Transparent;
		this.rbOpenExp.Location = new Point(16, 41);
		this.rbOpenExp.Name = StringResources.GetResourceString(-753092257);
		this.rbOpenExp.Size = new Size(145, 17);
		this.rbOpenExp.TabIndex = 5;
		this.rbOpenExp.Text = StringResources.GetResourceString(-753092595);
		this.rbOpenExp.UseVisualStyleBackColor = false;
		this.rbOpenExp.CheckedChanged += this.SettingChanged;
		this.txtOpenBuild.Location = new Point(108, 63);
		this.txtOpenBuild.Name = StringResources.GetResourceString(-753092253);
		this.txtOpenBuild.Size = new Size(321, 20);
		this.txtOpenBuild.TabIndex = 2;
		this.txtOpenBuild.TextChanged += this.SettingChanged;
		this.btnBrowseOpen.Location = new Point(435, 63);
		this.btnBrowseOpen.Name = StringResources.GetResourceString(-753092238);
		this.btnBrowseOpen.Size = new Size(24, 20);
		this.btnBrowseOpen.TabIndex = 3;
		this.btnBrowseOpen.Text = StringResources.GetResourceString(-753092491);
		this.btnBrowseOpen.UseVisualStyleBackColor = true;
		this.btnBrowseOpen.Click += this.BrowseOpen;
		ApplyPanelStyle(this.backupPanel);
		this.backupPanel.Controls.Add(this.rbBackupBuild);
		this.backupPanel.Controls.Add(this.rbBackupExp);
		this.backupPanel.Controls.Add(this.rbBackupYY);
		this.backupPanel.Controls.Add(this.txtBackupBuild);
		this.backupPanel.Controls.Add(this.btnBrowseBackup);
		this.backupPanel.Location = new Point(0, 0);
		this.backupPanel.Name = StringResources.GetResourceString(-753092217);
		this.backupPanel.Size = new Size(638, 126);
		this.backupPanel.TabIndex = 47;
		this.backupPanel.TitleText = StringResources.GetResourceString(-753092180);
		this.rbBackupBuild.AutoSize = true;
		this.rbBackupBuild.BackColor = Color.Transparent;
		this.rbBackupBuild.Location = new Point(16, 86);
		this.rbBackupBuild.Name = StringResources.GetResourceString(-753092164);
		this.rbBackupBuild.Size = new Size(53, 17);
		this.rbBackupBuild.TabIndex = 6;
		this.rbBackupBuild.Text = StringResources.GetResourceString(-753091626);
		this.rbBackupBuild.UseVisualStyleBackColor = false;
		this.rbBackupBuild.CheckedChanged += this.SettingChanged;
		this.rbBackupExp.AutoSize = true;
		this.rbBackupExp.BackColor = Color.Transparent;
		this.rbBackupExp.Location = new Point(16, 63);
		this.rbBackupExp.Name = StringResources.GetResourceString(-753092147);
		this.rbBackupExp.Size = new Size(145, 17);
		this.rbBackupExp.TabIndex = 5;
		this.rbBackupExp.Text = StringResources.GetResourceString(-753092595);
		this.rbBackupExp.UseVisualStyleBackColor = false;
		this.rbBackupExp.CheckedChanged += this.SettingChanged;
		this.rbBackupYY.AutoSize = true;
		this.rbBackupYY.BackColor = Color.Transparent;
		this.rbBackupYY.Checked = true;
		this.rbBackupYY.Location = new Point(17, 40);
		this.rbBackupYY.Name = StringResources.GetResourceString(-753092144);
		this.rbBackupYY.Size = new Size(97, 17);
		this.rbBackupYY.TabIndex = 4;
		this.rbBackupYY.TabStop = true;
		this.rbBackupYY.Text = StringResources.GetResourceString(-753092126);
		this.rbBackupYY.UseVisualStyleBackColor = false;
		this.rbBackupYY.CheckedChanged += this.SettingChanged;
		this.txtBackupBuild.Location = new Point(108, 85);
		this.txtBackupBuild.Name = StringResources.GetResourceString(-753092106);
		this.txtBackupBuild.Size = new Size(321, 20);
		this.txtBackupBuild.TabIndex = 2;
		this.txtBackupBuild.TextChanged += this.SettingChanged;
		this.btnBrowseBackup.Location = new Point(435, 85);
		this.btnBrowseBackup.Name = StringResources.GetResourceString(-753091066);
		this.btnBrowseBackup.Size = new Size(24, 20);
		this.btnBrowseBackup.TabIndex = 3;
		this.btnBrowseBackup.Text = StringResources.GetResourceString(-753092491);
		this.btnBrowseBackup.UseVisualStyleBackColor = true;
		this.btnBrowseBackup.Click += this.BrowseBackup;
		this.programsTabItem.AttachedControl = this.programsTabPanel;
		this.programsTabItem.GlobalItem = false;
		this.programsTabItem.Name = StringResources.GetResourceString(-753091032);
		this.programsTabItem.Text = StringResources.GetResourceString(-753091013);
		this.databaseTabPanel.AutoScroll = true;
		this.databaseTabPanel.Controls.Add(this.expressionPanel);
		this.databaseTabPanel.Controls.Add(this.databasePathPanel);
		this.databaseTabPanel.Dock = DockStyle.Fill;
		this.databaseTabPanel.Location = new Point(152, 0);
		this.databaseTabPanel.Name = StringResources.GetResourceString(-753091000);
		this.databaseTabPanel.Size = new Size(638, 522);
		this.databaseTabPanel.TabIndex = 0;
		this.databaseTabPanel.TabItem = this.databaseTabItem;
		ApplyPanelStyle(this.databasePathPanel);
		this.databasePathPanel.Controls.Add(this.lblDBPath);
		this.databasePathPanel.Controls.Add(this.txtDBPath);
		this.databasePathPanel.Controls.Add(this.btnBrowseDBPath);
		this.databasePathPanel.HideControlsWhenCollapsed = true;
		this.databasePathPanel.Location = new Point(0, 0);
		this.databasePathPanel.Name = StringResources.GetResourceString(-753090981);
		this.databasePathPanel.Size = new Size(638, 98);
		this.databasePathPanel.TabIndex = 0;
		this.databasePathPanel.TitleText = StringResources.GetResourceString(-753090965);
		this.lblDBPath.AutoSize = true;
		this.lblDBPath.BackColor = Color.Transparent;
		this.lblDBPath.BackgroundStyle.CornerType = eCornerType.Square;
		this.lblDBPath.Location = new Point(10, 50);
		this.lblDBPath.Name = StringResources.GetResourceString(-753090955);
		this.lblDBPath.Size = new Size(42, 15);
		this.lblDBPath.TabIndex = 8;
		this.lblDBPath.Text = StringResources.GetResourceString(-753090939);
		this.txtDBPath.Location = new Point(109, 47);
		this.txtDBPath.Name = StringResources.GetResourceString(-753090925);
		this.txtDBPath.Size = new Size(321, 20);
		this.txtDBPath.TabIndex = 4;
		this.txtDBPath.TextChanged += this.SettingChanged;
		this.btnBrowseDBPath.Location = new Point(436, 47);
		this.btnBrowseDBPath.Name = StringResources.GetResourceString(-753090909);
		this.btnBrowseDBPath.Size = new Size(24, 20);
		this.btnBrowseDBPath.TabIndex = 5;
		this.btnBrowseDBPath.Text = StringResources.GetResourceString(-753092491);
		this.btnBrowseDBPath.UseVisualStyleBackColor = true;
		this.btnBrowseDBPath.Click += this.BrowseDBPath;
		this.databaseTabItem.AttachedControl = this.databaseTabPanel;
		this.databaseTabItem.GlobalItem = false;
		this.databaseTabItem.Name = StringResources.GetResourceString(-753090893);
		this.databaseTabItem.Text = StringResources.GetResourceString(-753090866);
		this.maintenanceTabPanel.AutoScroll = true;
		this.maintenanceTabPanel.Controls.Add(this.infoPanel);
		this.maintenanceTabPanel.Controls.Add(this.maintenancePanel);
		this.maintenanceTabPanel.Dock = DockStyle.Fill;
		this.maintenanceTabPanel.Location = new Point(152, 0);
		this.maintenanceTabPanel.Name = StringResources.GetResourceString(-753090851);
		this.maintenanceTabPanel.Size = new Size(638, 522);
		this.maintenanceTabPanel.TabIndex = 0;
		this.maintenanceTabPanel.TabItem = this.maintenanceTabItem;
		ApplyPanelStyle(this.infoPanel);
		this.infoPanel.Controls.Add(this.lblLinesUnit);
		this.infoPanel.Controls.Add(this.lblSizeUnit);
		this.infoPanel.Controls.Add(this.txtDBLines);
		this.infoPanel.Controls.Add(this.txtDBSize);
		this.infoPanel.Controls.Add(this.lblDBLines);
		this.infoPanel.Controls.Add(this.lblDBSize);
		this.infoPanel.HideControlsWhenCollapsed = true;
		this.infoPanel.Location = new Point(0, 98);
		this.infoPanel.Name = StringResources.GetResourceString(-753090823);
		this.infoPanel.Size = new Size(638, 114);
		this.infoPanel.TabIndex = 11;
		this.infoPanel.TitleText = StringResources.GetResourceString(-753090808);
		this.lblLinesUnit.AutoSize = true;
		this.lblLinesUnit.BackColor = Color.Transparent;
		this.lblLinesUnit.Location = new Point(319, 63);
		this.lblLinesUnit.Name = StringResources.GetResourceString(-753090786);
		this.lblLinesUnit.Size = new Size(15, 13);
		this.lblLinesUnit.TabIndex = 11;
		this.lblLinesUnit.Text = StringResources.GetResourceString(-753090771);
		this.lblSizeUnit.AutoSize = true;
		this.lblSizeUnit.BackColor = Color.Transparent;
		this.lblSizeUnit.Location = new Point(137, 62);
		this.lblSizeUnit.Name = StringResources.GetResourceString(-753105404);
		this.lblSizeUnit.Size = new Size(20, 13);
		this.lblSizeUnit.TabIndex = 10;
		this.lblSizeUnit.Text = StringResources.GetResourceString(-753090780);
		this.txtDBLines.Location = new Point(213, 60);
		this.txtDBLines.Name = StringResources.GetResourceString(-753090753);
		this.txtDBLines.ReadOnly = true;
		this.txtDBLines.Size = new Size(100, 20);
		this.txtDBLines.TabIndex = 9;
		this.txtDBSize.Location = new Point(31, 59);
		this.txtDBSize.Name = StringResources.GetResourceString(-753090738);
		this.txtDBSize.ReadOnly = true;
		this.txtDBSize.Size = new Size(100, 20);
		this.txtDBSize.TabIndex = 8;
		this.lblDBLines.AutoSize = true;
		this.lblDBLines.BackColor = Color.Transparent;
		this.lblDBLines.Location = new Point(208, 43);
		this.lblDBLines.Name = StringResources.GetResourceString(-753090724);
		this.lblDBLines.Size = new Size(66, 13);
		this.lblDBLines.TabIndex = 7;
		this.lblDBLines.Text = StringResources.GetResourceString(-753090705);
		this.lblDBSize.AutoSize = true;
		this.lblDBSize.BackColor = Color.Transparent;
		this.lblDBSize.Location = new Point(28, 43);
		this.lblDBSize.Name = StringResources.GetResourceString(-753090701);
		this.lblDBSize.Size = new Size(43, 13);
		this.lblDBSize.TabIndex = 6;
		this.lblDBSize.Text = StringResources.GetResourceString(-753090686);
		ApplyPanelStyle(this.maintenancePanel);
		this.maintenancePanel.Controls.Add(this.btnIntegrity);
		this.maintenancePanel.Controls.Add(this.btnCompress);
		this.maintenancePanel.HideControlsWhenCollapsed = true;
		this.maintenancePanel.Location = new Point(0, 0);
		this.maintenancePanel.Name = StringResources.GetResourceString(-753090669);
		this.maintenancePanel.Size = new Size(638, 98);
		this.maintenancePanel.TabIndex = 4;
		this.maintenancePanel.TitleText = StringResources.GetResourceString(-753090656);
		this.btnIntegrity.Location = new Point(157, 42);
		this.btnIntegrity.Name = StringResources.GetResourceString(-753106721);
		this.btnIntegrity.Size = new Size(131, 25);
		this.btnIntegrity.TabIndex = 5;
		this.btnIntegrity.Text = StringResources.GetResourceString(-753104984);
		this.btnIntegrity.UseVisualStyleBackColor = true;
		this.btnIntegrity.Click += this.IntegrityClick;
		this.btnCompress.Location = new Point(20, 42);
		this.btnCompress.Name = StringResources.GetResourceString(-753090615);
		this.btnCompress.Size = new Size(131, 25);
		this.btnCompress.TabIndex = 4;
		this.btnCompress.Text = StringResources.GetResourceString(-753105023);
		this.btnCompress.UseVisualStyleBackColor = true;
		this.btnCompress.Click += this.CompressClick;
		this.maintenanceTabItem.AttachedControl = this.maintenanceTabPanel;
		this.maintenanceTabItem.GlobalItem = false;
		this.maintenanceTabItem.Name = StringResources.GetResourceString(-753090597);
		this.maintenanceTabItem.Text = StringResources.GetResourceString(-753090583);
		ApplyPanelStyle(this.expressionPanel);
		this.expressionPanel.Controls.Add(this.lblExpression);
		this.expressionPanel.Controls.Add(this.txtOpen);
		this.expressionPanel.Controls.Add(this.btnBrowseExpression);
		this.expressionPanel.HideControlsWhenCollapsed = true;
		this.expressionPanel.Location = new Point(0, 98);
		this.expressionPanel.Name = StringResources.GetResourceString(-753090585);
		this.expressionPanel.Size = new Size(638, 98);
		this.expressionPanel.TabIndex = 7;
		this.expressionPanel.TitleText = StringResources.GetResourceString(-753091573);
		this.lblExpression.AutoSize = true;
		this.lblExpression.BackColor = Color.Transparent;
		this.lblExpression.BackgroundStyle.CornerType = eCornerType.Square;
		this.lblExpression.Location = new Point(10, 50);
		this.lblExpression.Name = StringResources.GetResourceString(-753102974);
		this.lblExpression.Size = new Size(42, 15);
		this.lblExpression.TabIndex = 8;
		this.lblExpression.Text = StringResources.GetResourceString(-753090939);
		this.txtOpen.Location = new Point(109, 47);
		this.txtOpen.Name = StringResources.GetResourceString(-753091543);
		this.txtOpen.Size = new Size(321, 20);
		this.txtOpen.TabIndex = 4;
		this.btnBrowseExpression.Location = new Point(436, 47);
		this.btnBrowseExpression.Name = StringResources.GetResourceString(-753091535);
		this.btnBrowseExpression.Size = new Size(24, 20);
		this.btnBrowseExpression.TabIndex = 5;
		this.btnBrowseExpression.Text = StringResources.GetResourceString(-753092491);
		this.btnBrowseExpression.UseVisualStyleBackColor = true;
		this.AutoScaleDimensions = new SizeF(6f, 13f);
		this.AutoScaleMode = AutoScaleMode.Font;
		this.ClientSize = new Size(790, 522);
		this.Controls.Add(this.bottomPanel);
		this.Controls.Add(this.tabControl);
		this.DoubleBuffered = true;
		this.Name = StringResources.GetResourceString(-753091505);
		this.ShowIcon = false;
		this.StartPosition = FormStartPosition.CenterParent;
		this.Text = StringResources.GetResourceString(-753091504);
		this.Load += this.FormLoad;
		this.formatsTabPanel.ResumeLayout(false);
		this.formatsPanel.ResumeLayout(false);
		this.formatsPanel.PerformLayout();
		((ISupportInitialize)this.numFmt10).EndInit();
		((ISupportInitialize)this.numFmt9).EndInit();
		((ISupportInitialize)this.numFmt8).EndInit();
		((ISupportInitialize)this.numFmt7).EndInit();
		((ISupportInitialize)this.numFmt6).EndInit();
		((ISupportInitialize)this.numFmt5).EndInit();
		((ISupportInitialize)this.numFmt4).EndInit();
		((ISupportInitialize)this.numFmt3).EndInit();
		((ISupportInitialize)this.numFmt2).EndInit();
		((ISupportInitialize)this.numFmt1).EndInit();
		((ISupportInitialize)this.numFmt0).EndInit();
		this.contextMenu.ResumeLayout(false);
		this.bottomPanel.ResumeLayout(false);
		this.buttonPanel.ResumeLayout(false);
		((ISupportInitialize)this.tabControl).EndInit();
		this.tabControl.ResumeLayout(false);
		this.programsTabPanel.ResumeLayout(false);
		this.importPanel.ResumeLayout(false);
		this.importPanel.PerformLayout();
		this.savePanel.ResumeLayout(false);
		this.savePanel.PerformLayout();
		this.openPanel.ResumeLayout(false);
		this.openPanel.PerformLayout();
		this.backupPanel.ResumeLayout(false);
		this.backupPanel.PerformLayout();
		this.databaseTabPanel.ResumeLayout(false);
		this.databasePathPanel.ResumeLayout(false);
		this.databasePathPanel.PerformLayout();
		this.maintenanceTabPanel.ResumeLayout(false);
		this.infoPanel.ResumeLayout(false);
		this.infoPanel.PerformLayout();
		this.maintenancePanel.ResumeLayout(false);
		this.expressionPanel.ResumeLayout(false);
		this.expressionPanel.PerformLayout();
		this.ResumeLayout(false);
	}
}
