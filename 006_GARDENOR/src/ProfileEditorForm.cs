using System;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using DevComponents.Editors;

public sealed class ProfileEditorForm : DevComponents.DotNetBar.Office2007Form
{
	private GARDENOR.cLanguage.CLanguage m_obLanguage;

	private IContainer components;

	private SuperTabControl superTabControl1;

	private SuperTabControlPanel superTabControlPanel1;

	private SuperTabItem superTabItem2;

	private ButtonX buttonX4;

	private System.Windows.Forms.TextBox txtCoordPath;

	private System.Windows.Forms.RadioButton rdAutoCoords;

	private System.Windows.Forms.RadioButton rdManualCoords;

	private ComboBoxEx cmboCoordTempl;

	private LabelX labelX5;

	private LabelX labelX4;

	private LabelX labelX3;

	private SuperTabControlPanel superTabControlPanel2;

	private CheckBoxX chkIsSolenoid;

	private TextBoxX txtUnitField;

	private LabelX labelX7;

	private TextBoxX txtSplitterField;

	private LabelX labelX11;

	private TextBoxX txtDiaField;

	private LabelX labelX10;

	private TextBoxX txtZField;

	private LabelX labelX9;

	private TextBoxX txtYField;

	private LabelX labelX8;

	private TextBoxX txtXField;

	private LabelX labelX6;

	private TextBoxX txtVecField;

	private LabelX labelX2;

	private SuperTabItem superTabItem4;

	private ButtonX btnCancel;

	private ButtonX btnOk;

	private ComboItem comboItem1;

	private ComboItem comboItem2;

	private ComboItem comboItem3;

	private ComboItem comboItem4;

	private ComboItem comboItem5;

	private System.Windows.Forms.FolderBrowserDialog browseForCoordFolder;

	private LabelX labelX12;

	private TextBoxX txtTempField;

	private ComboItem comboItem6;

	private ComboItem comboItem7;

	private System.Windows.Forms.Button button1;

	/// <summary>
	/// The auto-coordinates radio handler reads this path each time it fires, so the caller must
	/// set it before the user toggles that option.
	/// </summary>
	public string SettingsPath = string.Empty;

	public ProfileEditorForm()
	{
		// Translate runs after InitializeComponent, so it works on the fully built control tree.
		// Controls added later are not translated.
		InitializeComponent();
		// The language file path is start-up folder + prefix + language name read from settings +
		// extension. The third ReadString argument is the default used when the setting is
		// missing.
		GARDENOR.cSettings settings = new GARDENOR.cSettings(AppPaths.GetConfigFolder() + StringResources.GetResourceString(-753104504));
		m_obLanguage = new GARDENOR.cLanguage.CLanguage();
		m_obLanguage.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		m_obLanguage.Translate(this);
	}

	public string GetFirstText()
	{
		return txtSplitterField.Text;
	}

	public bool IsAutoCheckChecked()
	{
		return chkIsSolenoid.Checked;
	}

	public string GetFifthText()
	{
		return txtVecField.Text;
	}

	public string GetSixthText()
	{
		return txtUnitField.Text;
	}

	public string GetFourthText()
	{
		return txtYField.Text;
	}

	public string GetThirdText()
	{
		return txtZField.Text;
	}

	/// <summary>
	/// True when the coordinates folder is read from settings rather than chosen by hand.
	/// </summary>
	public bool IsPathOptionChecked()
	{
		return rdAutoCoords.Checked;
	}

	public string GetPathText()
	{
		return txtCoordPath.Text;
	}

	public string GetSeventhText()
	{
		return txtDiaField.Text;
	}

	private void LoadTemplate(string strTemplateName)
	{
		cIniFile.clsIniFile clsIniFile = new cIniFile.clsIniFile(AppPaths.GetConfigFolder() + StringResources.GetResourceString(-753088456) + strTemplateName + StringResources.GetResourceString(-753088438));
		txtSplitterField.Text = clsIniFile.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088427), StringResources.GetResourceString(-753106389));
		txtXField.Text = clsIniFile.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088416), StringResources.GetResourceString(-753096716));
		txtZField.Text = clsIniFile.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088400), StringResources.GetResourceString(-753087733));
		txtYField.Text = clsIniFile.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088369), StringResources.GetResourceString(-753087733));
		txtVecField.Text = clsIniFile.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753104555), StringResources.GetResourceString(-753088480));
		txtUnitField.Text = clsIniFile.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753104543), StringResources.GetResourceString(-753088480));
		txtDiaField.Text = clsIniFile.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088355), StringResources.GetResourceString(-753087723));
		txtTempField.Text = clsIniFile.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088339), string.Empty);
		chkIsSolenoid.Checked = clsIniFile.GetBoolean(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088324), true);
	}

	private void buttonX4_Click(object sender, EventArgs e)
	{
		browseForCoordFolder.SelectedPath = txtCoordPath.Text;
		if (browseForCoordFolder.ShowDialog() == DialogResult.OK)
		{
			txtCoordPath.Text = browseForCoordFolder.SelectedPath;
		}
	}

	private void ProfileEditorForm_KeyDown(object sender, KeyEventArgs e)
	{
		if (e.KeyCode == Keys.F1)
		{
			DWHelp.Help.ShowHelp(m_obLanguage.GetText(StringResources.GetResourceString(-753085380), StringResources.GetResourceString(-753085364)), StringResources.GetResourceString(-753085369), StringResources.GetResourceString(-753088306), Launcher.IsWebLicensed);
		}
	}

	public string GetEighthText()
	{
		return txtTempField.Text;
	}

	private void ProfileEditorForm_Load(object sender, EventArgs e)
	{
		string text = AppPaths.GetConfigFolder() + StringResources.GetResourceString(-753088456);
		if (!Directory.Exists(text))
		{
			Directory.CreateDirectory(text);
		}
		string[] files = Directory.GetFiles(text);
		foreach (string path in files)
		{
			cmboCoordTempl.Items.Add(Path.GetFileNameWithoutExtension(path));
		}
	}

	private void cmboCoordTempl_SelectedIndexChanged(object sender, EventArgs e)
	{
		// Indices 0-6 are the seven built-in items added in InitializeComponent; the Load handler
		// appends saved template names after them, so any index from 7 up is a saved file name.
		// Adding or removing a built-in item shifts every saved template into or out of this
		// switch.
		switch (cmboCoordTempl.SelectedIndex)
		{
		case 0:
			txtSplitterField.Text = StringResources.GetResourceString(-753106389);
			txtXField.Text = StringResources.GetResourceString(-753096716);
			txtZField.Text = StringResources.GetResourceString(-753087733);
			txtYField.Text = StringResources.GetResourceString(-753087733);
			txtVecField.Text = StringResources.GetResourceString(-753087717);
			txtUnitField.Text = StringResources.GetResourceString(-753087717);
			txtDiaField.Text = StringResources.GetResourceString(-753087723);
			txtTempField.Text = string.Empty;
			chkIsSolenoid.Checked = true;
			break;
		case 1:
			txtSplitterField.Text = StringResources.GetResourceString(-753087684);
			txtXField.Text = StringResources.GetResourceString(-753087671);
			txtZField.Text = string.Empty;
			txtYField.Text = StringResources.GetResourceString(-753087677);
			txtVecField.Text = StringResources.GetResourceString(-753087671);
			txtUnitField.Text = StringResources.GetResourceString(-753087660);
			txtDiaField.Text = StringResources.GetResourceString(-753087641);
			txtTempField.Text = string.Empty;
			chkIsSolenoid.Checked = true;
			break;
		case 2:
			txtSplitterField.Text = StringResources.GetResourceString(-753087601);
			txtXField.Text = StringResources.GetResourceString(-753087592);
			txtZField.Text = string.Empty;
			txtYField.Text = StringResources.GetResourceString(-753087595);
			txtVecField.Text = StringResources.GetResourceString(-753087592);
			txtUnitField.Text = StringResources.GetResourceString(-753087660);
			txtDiaField.Text = StringResources.GetResourceString(-753087578);
			txtTempField.Text = StringResources.GetResourceString(-753087542);
			chkIsSolenoid.Checked = true;
			break;
		case 3:
			txtSplitterField.Text = StringResources.GetResourceString(-753087601);
			txtXField.Text = StringResources.GetResourceString(-753087545);
			txtZField.Text = string.Empty;
			txtYField.Text = string.Empty;
			txtVecField.Text = StringResources.GetResourceString(-753106389);
			txtUnitField.Text = StringResources.GetResourceString(-753087660);
			txtDiaField.Text = StringResources.GetResourceString(-753087641);
			txtTempField.Text = string.Empty;
			chkIsSolenoid.Checked = true;
			break;
		case 4:
			txtSplitterField.Text = string.Empty;
			txtXField.Text = StringResources.GetResourceString(-753087536);
			txtZField.Text = string.Empty;
			txtYField.Text = StringResources.GetResourceString(-753087733);
			txtVecField.Text = StringResources.GetResourceString(-753087536);
			txtUnitField.Text = StringResources.GetResourceString(-753087660);
			txtDiaField.Text = StringResources.GetResourceString(-753087512);
			txtTempField.Text = string.Empty;
			chkIsSolenoid.Checked = true;
			break;
		case 5:
			txtSplitterField.Text = string.Empty;
			txtXField.Text = StringResources.GetResourceString(-753087496);
			txtZField.Text = string.Empty;
			txtYField.Text = string.Empty;
			txtVecField.Text = StringResources.GetResourceString(-753087498);
			txtUnitField.Text = StringResources.GetResourceString(-753088505);
			txtDiaField.Text = StringResources.GetResourceString(-753088495);
			txtTempField.Text = string.Empty;
			chkIsSolenoid.Checked = true;
			break;
		case 6:
			txtSplitterField.Text = StringResources.GetResourceString(-753106389);
			txtXField.Text = StringResources.GetResourceString(-753096716);
			txtZField.Text = StringResources.GetResourceString(-753087733);
			txtYField.Text = StringResources.GetResourceString(-753087733);
			txtVecField.Text = StringResources.GetResourceString(-753088480);
			txtUnitField.Text = StringResources.GetResourceString(-753088480);
			txtDiaField.Text = StringResources.GetResourceString(-753087723);
			txtTempField.Text = string.Empty;
			chkIsSolenoid.Checked = true;
			break;
		default:
			// SelectedItem is a saved name here, so the INI file opened is the templates folder
			// plus that name plus the extension also used when saving.
			LoadTemplate(cmboCoordTempl.SelectedItem.ToString());
			break;
		}
	}

	private void btnSaveTemp_Click(object sender, EventArgs e)
	{
		// An empty or null answer from the prompt means nothing is written and the list is left
		// unchanged.
		InputDialog inputDialog = new InputDialog();
		// Offering the current selection as the default name means saving over a built-in entry
		// writes a file under that display text; later it is reached through the file branch, not
		// the built-in case.
		string defaultName = (cmboCoordTempl.SelectedItem != null) ? cmboCoordTempl.SelectedItem.ToString() : string.Empty;
		string text2 = inputDialog.Prompt(StringResources.GetResourceString(-753088242), StringResources.GetResourceString(-753098238), StringResources.GetResourceString(-753088217), defaultName);
		if (!string.IsNullOrEmpty(text2))
		{
			// Each key is written under the same section and key names LoadTemplate reads, so a
			// saved template loads back into the same boxes. Keep the two lists in step when
			// adding a field.
			cIniFile.clsIniFile clsIniFile = new cIniFile.clsIniFile(AppPaths.GetConfigFolder() + StringResources.GetResourceString(-753088456) + text2 + StringResources.GetResourceString(-753088438));
			clsIniFile.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088427), txtSplitterField.Text);
			clsIniFile.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088416), txtXField.Text);
			clsIniFile.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088400), txtZField.Text);
			clsIniFile.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088369), txtYField.Text);
			clsIniFile.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753104555), txtVecField.Text);
			clsIniFile.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753104543), txtUnitField.Text);
			clsIniFile.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088355), txtDiaField.Text);
			clsIniFile.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088339), txtTempField.Text);
			clsIniFile.WriteBoolean(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088324), chkIsSolenoid.Checked);
			// The name is appended even when a file of that name was already listed, so
			// overwriting a template leaves a duplicate entry in the combo.
			cmboCoordTempl.Items.Add(text2);
		}
	}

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
		superTabControl1 = new DevComponents.DotNetBar.SuperTabControl();
		superTabControlPanel1 = new DevComponents.DotNetBar.SuperTabControlPanel();
		labelX3 = new DevComponents.DotNetBar.LabelX();
		buttonX4 = new DevComponents.DotNetBar.ButtonX();
		txtCoordPath = new System.Windows.Forms.TextBox();
		rdAutoCoords = new System.Windows.Forms.RadioButton();
		rdManualCoords = new System.Windows.Forms.RadioButton();
		cmboCoordTempl = new DevComponents.DotNetBar.Controls.ComboBoxEx();
		comboItem1 = new DevComponents.Editors.ComboItem();
		comboItem2 = new DevComponents.Editors.ComboItem();
		comboItem3 = new DevComponents.Editors.ComboItem();
		comboItem4 = new DevComponents.Editors.ComboItem();
		comboItem5 = new DevComponents.Editors.ComboItem();
		comboItem6 = new DevComponents.Editors.ComboItem();
		comboItem7 = new DevComponents.Editors.ComboItem();
		labelX5 = new DevComponents.DotNetBar.LabelX();
		labelX4 = new DevComponents.DotNetBar.LabelX();
		superTabItem2 = new DevComponents.DotNetBar.SuperTabItem();
		superTabControlPanel2 = new DevComponents.DotNetBar.SuperTabControlPanel();
		labelX12 = new DevComponents.DotNetBar.LabelX();
		txtTempField = new DevComponents.DotNetBar.Controls.TextBoxX();
		chkIsSolenoid = new DevComponents.DotNetBar.Controls.CheckBoxX();
		txtDiaField = new DevComponents.DotNetBar.Controls.TextBoxX();
		labelX10 = new DevComponents.DotNetBar.LabelX();
		txtZField = new DevComponents.DotNetBar.Controls.TextBoxX();
		labelX9 = new DevComponents.DotNetBar.LabelX();
		txtYField = new DevComponents.DotNetBar.Controls.TextBoxX();
		labelX8 = new DevComponents.DotNetBar.LabelX();
		txtXField = new DevComponents.DotNetBar.Controls.TextBoxX();
		labelX6 = new DevComponents.DotNetBar.LabelX();
		txtSplitterField = new DevComponents.DotNetBar.Controls.TextBoxX();
		labelX7 = new DevComponents.DotNetBar.LabelX();
		txtUnitField = new DevComponents.DotNetBar.Controls.TextBoxX();
		labelX11 = new DevComponents.DotNetBar.LabelX();
		txtVecField = new DevComponents.DotNetBar.Controls.TextBoxX();
		labelX2 = new DevComponents.DotNetBar.LabelX();
		superTabItem4 = new DevComponents.DotNetBar.SuperTabItem();
		btnCancel = new DevComponents.DotNetBar.ButtonX();
		btnOk = new DevComponents.DotNetBar.ButtonX();
		browseForCoordFolder = new System.Windows.Forms.FolderBrowserDialog();
		button1 = new System.Windows.Forms.Button();
		((System.ComponentModel.ISupportInitialize)superTabControl1).BeginInit();
		superTabControl1.SuspendLayout();
		superTabControlPanel1.SuspendLayout();
		superTabControlPanel2.SuspendLayout();
		SuspendLayout();
		((System.Windows.Forms.Control)superTabControl1).BackColor = System.Drawing.Color.FromArgb(255, 255, 255);
		superTabControl1.ControlBox.CloseBox.Name = string.Empty;
		superTabControl1.ControlBox.MenuBox.Name = string.Empty;
		superTabControl1.ControlBox.Name = string.Empty;
		superTabControl1.ControlBox.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[2] { superTabControl1.ControlBox.MenuBox, superTabControl1.ControlBox.CloseBox });
		((System.Windows.Forms.Control)superTabControl1).Controls.Add(superTabControlPanel2);
		((System.Windows.Forms.Control)superTabControl1).Controls.Add(superTabControlPanel1);
		((System.Windows.Forms.Control)superTabControl1).ForeColor = System.Drawing.Color.Black;
		((System.Windows.Forms.Control)superTabControl1).Location = new System.Drawing.Point(12, 12);
		((System.Windows.Forms.Control)superTabControl1).Name = StringResources.GetResourceString(-753088158);
		superTabControl1.ReorderTabsEnabled = true;
		superTabControl1.SelectedTabFont = new System.Drawing.Font(StringResources.GetResourceString(-753103371), 8.25f, System.Drawing.FontStyle.Bold);
		superTabControl1.SelectedTabIndex = 0;
		((System.Windows.Forms.Control)superTabControl1).Size = new System.Drawing.Size(431, 425);
		superTabControl1.TabFont = new System.Drawing.Font(StringResources.GetResourceString(-753103371), 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
		((System.Windows.Forms.Control)superTabControl1).TabIndex = 0;
		superTabControl1.Tabs.AddRange(new DevComponents.DotNetBar.BaseItem[2] { superTabItem2, superTabItem4 });
		((System.Windows.Forms.Control)superTabControl1).Text = StringResources.GetResourceString(-753088158);
		((System.Windows.Forms.Control)superTabControlPanel1).Controls.Add(labelX3);
		((System.Windows.Forms.Control)superTabControlPanel1).Controls.Add(buttonX4);
		((System.Windows.Forms.Control)superTabControlPanel1).Controls.Add(txtCoordPath);
		((System.Windows.Forms.Control)superTabControlPanel1).Controls.Add(rdAutoCoords);
		((System.Windows.Forms.Control)superTabControlPanel1).Controls.Add(rdManualCoords);
		((System.Windows.Forms.Control)superTabControlPanel1).Controls.Add(cmboCoordTempl);
		((System.Windows.Forms.Control)superTabControlPanel1).Controls.Add(labelX5);
		((System.Windows.Forms.Control)superTabControlPanel1).Controls.Add(labelX4);
		((System.Windows.Forms.Control)superTabControlPanel1).Dock = System.Windows.Forms.DockStyle.Fill;
		((System.Windows.Forms.Control)superTabControlPanel1).Location = new System.Drawing.Point(0, 25);
		((System.Windows.Forms.Control)superTabControlPanel1).Name = StringResources.GetResourceString(-753088117);
		((System.Windows.Forms.Control)superTabControlPanel1).Size = new System.Drawing.Size(431, 400);
		((System.Windows.Forms.Control)superTabControlPanel1).TabIndex = 1;
		superTabControlPanel1.TabItem = superTabItem2;
		((System.Windows.Forms.Control)labelX3).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX3).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)labelX3).Location = new System.Drawing.Point(69, 238);
		((System.Windows.Forms.Control)labelX3).Name = StringResources.GetResourceString(-753088104);
		((System.Windows.Forms.Control)labelX3).Size = new System.Drawing.Size(332, 56);
		((System.Windows.Forms.Control)labelX3).TabIndex = 7;
		((System.Windows.Forms.Control)labelX3).Text = StringResources.GetResourceString(-753088106);
		labelX3.WordWrap = true;
		((System.Windows.Forms.Control)buttonX4).AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		buttonX4.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		((System.Windows.Forms.Control)buttonX4).Location = new System.Drawing.Point(326, 209);
		((System.Windows.Forms.Control)buttonX4).Name = StringResources.GetResourceString(-753088002);
		((System.Windows.Forms.Control)buttonX4).Size = new System.Drawing.Size(75, 23);
		((DevComponents.DotNetBar.PopupItemControl)buttonX4).Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		((System.Windows.Forms.Control)buttonX4).TabIndex = 6;
		((System.Windows.Forms.Control)buttonX4).Text = StringResources.GetResourceString(-753102890);
		((System.Windows.Forms.Control)buttonX4).Click += new System.EventHandler(buttonX4_Click);
		((System.Windows.Forms.Control)txtCoordPath).Location = new System.Drawing.Point(69, 212);
		((System.Windows.Forms.Control)txtCoordPath).Name = StringResources.GetResourceString(-753086962);
		((System.Windows.Forms.Control)txtCoordPath).Size = new System.Drawing.Size(251, 20);
		((System.Windows.Forms.Control)txtCoordPath).TabIndex = 5;
		((System.Windows.Forms.Control)rdAutoCoords).AutoSize = true;
		((System.Windows.Forms.Control)rdAutoCoords).BackColor = System.Drawing.Color.Transparent;
		((System.Windows.Forms.Control)rdAutoCoords).Location = new System.Drawing.Point(48, 189);
		((System.Windows.Forms.Control)rdAutoCoords).Name = StringResources.GetResourceString(-753086958);
		((System.Windows.Forms.Control)rdAutoCoords).Size = new System.Drawing.Size(106, 17);
		((System.Windows.Forms.Control)rdAutoCoords).TabIndex = 4;
		((System.Windows.Forms.Control)rdAutoCoords).Text = StringResources.GetResourceString(-753086944);
		rdAutoCoords.UseVisualStyleBackColor = false;
		rdAutoCoords.CheckedChanged += delegate
		{
			GARDENOR.cSettings cSettings = new GARDENOR.cSettings(SettingsPath);
			txtCoordPath.Text = cSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753088280), StringResources.GetResourceString(-753088257));
		};
		((System.Windows.Forms.Control)rdManualCoords).AutoSize = true;
		((System.Windows.Forms.Control)rdManualCoords).BackColor = System.Drawing.Color.Transparent;
		rdManualCoords.Checked = true;
		((System.Windows.Forms.Control)rdManualCoords).Location = new System.Drawing.Point(48, 166);
		((System.Windows.Forms.Control)rdManualCoords).Name = StringResources.GetResourceString(-753086899);
		((System.Windows.Forms.Control)rdManualCoords).Size = new System.Drawing.Size(109, 17);
		((System.Windows.Forms.Control)rdManualCoords).TabIndex = 3;
		((System.Windows.Forms.Control)rdManualCoords).TabStop = true;
		((System.Windows.Forms.Control)rdManualCoords).Text = StringResources.GetResourceString(-753086883);
		rdManualCoords.UseVisualStyleBackColor = false;
		cmboCoordTempl.DisplayMember = StringResources.GetResourceString(-753103055);
		((System.Windows.Forms.ComboBox)cmboCoordTempl).DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
		((System.Windows.Forms.ComboBox)cmboCoordTempl).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		((System.Windows.Forms.Control)cmboCoordTempl).ForeColor = System.Drawing.Color.Black;
		((System.Windows.Forms.ListControl)cmboCoordTempl).FormattingEnabled = true;
		((System.Windows.Forms.ComboBox)cmboCoordTempl).ItemHeight = 14;
		cmboCoordTempl.Items.AddRange(new object[7] { comboItem1, comboItem2, comboItem3, comboItem4, comboItem5, comboItem6, comboItem7 });
		((System.Windows.Forms.Control)cmboCoordTempl).Location = new System.Drawing.Point(31, 63);
		((System.Windows.Forms.Control)cmboCoordTempl).Name = StringResources.GetResourceString(-753086873);
		((System.Windows.Forms.Control)cmboCoordTempl).Size = new System.Drawing.Size(252, 20);
		cmboCoordTempl.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		((System.Windows.Forms.Control)cmboCoordTempl).TabIndex = 2;
		((System.Windows.Forms.ComboBox)cmboCoordTempl).SelectedIndexChanged += cmboCoordTempl_SelectedIndexChanged;
		comboItem1.Text = StringResources.GetResourceString(-753086839);
		comboItem2.Text = StringResources.GetResourceString(-753086818);
		comboItem3.Text = StringResources.GetResourceString(-753086809);
		comboItem4.Text = StringResources.GetResourceString(-753086770);
		comboItem5.Text = StringResources.GetResourceString(-753086768);
		comboItem6.Text = StringResources.GetResourceString(-753086740);
		comboItem7.Text = StringResources.GetResourceString(-753086722);
		((System.Windows.Forms.Control)labelX5).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX5).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)labelX5).Location = new System.Drawing.Point(31, 132);
		((System.Windows.Forms.Control)labelX5).Name = StringResources.GetResourceString(-753086709);
		((System.Windows.Forms.Control)labelX5).Size = new System.Drawing.Size(75, 23);
		((System.Windows.Forms.Control)labelX5).TabIndex = 1;
		((System.Windows.Forms.Control)labelX5).Text = StringResources.GetResourceString(-753086693);
		((System.Windows.Forms.Control)labelX4).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX4).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)labelX4).Location = new System.Drawing.Point(31, 34);
		((System.Windows.Forms.Control)labelX4).Name = StringResources.GetResourceString(-753086677);
		((System.Windows.Forms.Control)labelX4).Size = new System.Drawing.Size(75, 23);
		((System.Windows.Forms.Control)labelX4).TabIndex = 0;
		((System.Windows.Forms.Control)labelX4).Text = StringResources.GetResourceString(-753086662);
		superTabItem2.AttachedControl = superTabControlPanel1;
		((DevComponents.DotNetBar.BaseItem)superTabItem2).GlobalItem = false;
		((DevComponents.DotNetBar.BaseItem)superTabItem2).Name = StringResources.GetResourceString(-753086644);
		((DevComponents.DotNetBar.BaseItem)superTabItem2).Text = StringResources.GetResourceString(-753086627);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(button1);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(labelX12);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(txtTempField);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(chkIsSolenoid);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(txtDiaField);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(labelX10);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(txtZField);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(labelX9);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(txtYField);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(labelX8);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(txtXField);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(labelX6);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(txtSplitterField);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(labelX7);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(txtUnitField);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(labelX11);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(txtVecField);
		((System.Windows.Forms.Control)superTabControlPanel2).Controls.Add(labelX2);
		((System.Windows.Forms.Control)superTabControlPanel2).Dock = System.Windows.Forms.DockStyle.Fill;
		((System.Windows.Forms.Control)superTabControlPanel2).Location = new System.Drawing.Point(0, 25);
		((System.Windows.Forms.Control)superTabControlPanel2).Name = StringResources.GetResourceString(-753086615);
		((System.Windows.Forms.Control)superTabControlPanel2).Size = new System.Drawing.Size(431, 400);
		((System.Windows.Forms.Control)superTabControlPanel2).TabIndex = 2;
		superTabControlPanel2.TabItem = superTabItem4;
		((System.Windows.Forms.Control)labelX12).AutoSize = true;
		((System.Windows.Forms.Control)labelX12).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX12).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)labelX12).Location = new System.Drawing.Point(273, 215);
		((System.Windows.Forms.Control)labelX12).Name = StringResources.GetResourceString(-753102974);
		((System.Windows.Forms.Control)labelX12).Size = new System.Drawing.Size(66, 15);
		((System.Windows.Forms.Control)labelX12).TabIndex = 18;
		((System.Windows.Forms.Control)labelX12).Text = StringResources.GetResourceString(-753086600);
		((System.Windows.Forms.Control)txtTempField).BackColor = System.Drawing.Color.White;
		txtTempField.Border.Class = StringResources.GetResourceString(-753102941);
		txtTempField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtTempField.DisabledBackColor = System.Drawing.Color.White;
		((System.Windows.Forms.Control)txtTempField).ForeColor = System.Drawing.Color.Black;
		((System.Windows.Forms.Control)txtTempField).Location = new System.Drawing.Point(273, 235);
		((System.Windows.Forms.Control)txtTempField).Name = StringResources.GetResourceString(-753086577);
		((System.Windows.Forms.Control)txtTempField).Size = new System.Drawing.Size(103, 20);
		((System.Windows.Forms.Control)txtTempField).TabIndex = 17;
		((System.Windows.Forms.Control)chkIsSolenoid).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)chkIsSolenoid).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)chkIsSolenoid).Location = new System.Drawing.Point(17, 168);
		((System.Windows.Forms.Control)chkIsSolenoid).Name = StringResources.GetResourceString(-753086573);
		((System.Windows.Forms.Control)chkIsSolenoid).Size = new System.Drawing.Size(239, 23);
		((DevComponents.DotNetBar.BaseItemControl)chkIsSolenoid).Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		((System.Windows.Forms.Control)chkIsSolenoid).TabIndex = 16;
		((System.Windows.Forms.Control)chkIsSolenoid).Text = StringResources.GetResourceString(-753086554);
		((System.Windows.Forms.Control)txtDiaField).BackColor = System.Drawing.Color.White;
		txtDiaField.Border.Class = StringResources.GetResourceString(-753102941);
		txtDiaField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtDiaField.DisabledBackColor = System.Drawing.Color.White;
		((System.Windows.Forms.Control)txtDiaField).ForeColor = System.Drawing.Color.Black;
		((System.Windows.Forms.Control)txtDiaField).Location = new System.Drawing.Point(273, 35);
		((System.Windows.Forms.Control)txtDiaField).Name = StringResources.GetResourceString(-753086522);
		((System.Windows.Forms.Control)txtDiaField).Size = new System.Drawing.Size(144, 20);
		((System.Windows.Forms.Control)txtDiaField).TabIndex = 15;
		((System.Windows.Forms.Control)labelX10).AutoSize = true;
		((System.Windows.Forms.Control)labelX10).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX10).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)labelX10).Location = new System.Drawing.Point(273, 15);
		((System.Windows.Forms.Control)labelX10).Name = StringResources.GetResourceString(-753086485);
		((System.Windows.Forms.Control)labelX10).Size = new System.Drawing.Size(62, 15);
		((System.Windows.Forms.Control)labelX10).TabIndex = 14;
		((System.Windows.Forms.Control)labelX10).Text = StringResources.GetResourceString(-753086468);
		((System.Windows.Forms.Control)txtZField).BackColor = System.Drawing.Color.White;
		txtZField.Border.Class = StringResources.GetResourceString(-753102941);
		txtZField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtZField.DisabledBackColor = System.Drawing.Color.White;
		((System.Windows.Forms.Control)txtZField).ForeColor = System.Drawing.Color.Black;
		((System.Windows.Forms.Control)txtZField).Location = new System.Drawing.Point(17, 345);
		((System.Windows.Forms.Control)txtZField).Name = StringResources.GetResourceString(-753087474);
		((System.Windows.Forms.Control)txtZField).Size = new System.Drawing.Size(239, 20);
		((System.Windows.Forms.Control)txtZField).TabIndex = 13;
		((System.Windows.Forms.Control)labelX9).AutoSize = true;
		((System.Windows.Forms.Control)labelX9).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX9).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)labelX9).Location = new System.Drawing.Point(17, 325);
		((System.Windows.Forms.Control)labelX9).Name = StringResources.GetResourceString(-753087458);
		((System.Windows.Forms.Control)labelX9).Size = new System.Drawing.Size(135, 15);
		((System.Windows.Forms.Control)labelX9).TabIndex = 12;
		((System.Windows.Forms.Control)labelX9).Text = StringResources.GetResourceString(-753087455);
		((System.Windows.Forms.Control)txtYField).BackColor = System.Drawing.Color.White;
		txtYField.Border.Class = StringResources.GetResourceString(-753102941);
		txtYField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtYField.DisabledBackColor = System.Drawing.Color.White;
		((System.Windows.Forms.Control)txtYField).ForeColor = System.Drawing.Color.Black;
		((System.Windows.Forms.Control)txtYField).Location = new System.Drawing.Point(17, 299);
		((System.Windows.Forms.Control)txtYField).Name = StringResources.GetResourceString(-753087419);
		((System.Windows.Forms.Control)txtYField).Size = new System.Drawing.Size(239, 20);
		((System.Windows.Forms.Control)txtYField).TabIndex = 11;
		((System.Windows.Forms.Control)labelX8).AutoSize = true;
		((System.Windows.Forms.Control)labelX8).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX8).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)labelX8).Location = new System.Drawing.Point(17, 279);
		((System.Windows.Forms.Control)labelX8).Name = StringResources.GetResourceString(-753087404);
		((System.Windows.Forms.Control)labelX8).Size = new System.Drawing.Size(135, 15);
		((System.Windows.Forms.Control)labelX8).TabIndex = 10;
		((System.Windows.Forms.Control)labelX8).Text = StringResources.GetResourceString(-753087388);
		((System.Windows.Forms.Control)txtXField).BackColor = System.Drawing.Color.White;
		txtXField.Border.Class = StringResources.GetResourceString(-753102941);
		txtXField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtXField.DisabledBackColor = System.Drawing.Color.White;
		((System.Windows.Forms.Control)txtXField).ForeColor = System.Drawing.Color.Black;
		((System.Windows.Forms.Control)txtXField).Location = new System.Drawing.Point(17, 235);
		((System.Windows.Forms.Control)txtXField).Name = StringResources.GetResourceString(-753087336);
		((System.Windows.Forms.Control)txtXField).Size = new System.Drawing.Size(239, 20);
		((System.Windows.Forms.Control)txtXField).TabIndex = 9;
		((System.Windows.Forms.Control)labelX6).AutoSize = true;
		((System.Windows.Forms.Control)labelX6).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX6).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)labelX6).Location = new System.Drawing.Point(17, 215);
		((System.Windows.Forms.Control)labelX6).Name = StringResources.GetResourceString(-753087315);
		((System.Windows.Forms.Control)labelX6).Size = new System.Drawing.Size(91, 15);
		((System.Windows.Forms.Control)labelX6).TabIndex = 8;
		((System.Windows.Forms.Control)labelX6).Text = StringResources.GetResourceString(-753087298);
		((System.Windows.Forms.Control)txtSplitterField).BackColor = System.Drawing.Color.White;
		txtSplitterField.Border.Class = StringResources.GetResourceString(-753102941);
		txtSplitterField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtSplitterField.DisabledBackColor = System.Drawing.Color.White;
		((System.Windows.Forms.Control)txtSplitterField).ForeColor = System.Drawing.Color.Black;
		((System.Windows.Forms.Control)txtSplitterField).Location = new System.Drawing.Point(17, 147);
		((System.Windows.Forms.Control)txtSplitterField).Name = StringResources.GetResourceString(-753087271);
		((System.Windows.Forms.Control)txtSplitterField).Size = new System.Drawing.Size(239, 20);
		((System.Windows.Forms.Control)txtSplitterField).TabIndex = 7;
		((System.Windows.Forms.Control)labelX7).AutoSize = true;
		((System.Windows.Forms.Control)labelX7).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX7).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)labelX7).Location = new System.Drawing.Point(17, 127);
		((System.Windows.Forms.Control)labelX7).Name = StringResources.GetResourceString(-753087255);
		((System.Windows.Forms.Control)labelX7).Size = new System.Drawing.Size(40, 15);
		((System.Windows.Forms.Control)labelX7).TabIndex = 6;
		((System.Windows.Forms.Control)labelX7).Text = StringResources.GetResourceString(-753087239);
		((System.Windows.Forms.Control)txtUnitField).BackColor = System.Drawing.Color.White;
		txtUnitField.Border.Class = StringResources.GetResourceString(-753102941);
		txtUnitField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtUnitField.DisabledBackColor = System.Drawing.Color.White;
		((System.Windows.Forms.Control)txtUnitField).ForeColor = System.Drawing.Color.Black;
		((System.Windows.Forms.Control)txtUnitField).Location = new System.Drawing.Point(17, 85);
		((System.Windows.Forms.Control)txtUnitField).Name = StringResources.GetResourceString(-753087223);
		((System.Windows.Forms.Control)txtUnitField).Size = new System.Drawing.Size(239, 20);
		((System.Windows.Forms.Control)txtUnitField).TabIndex = 5;
		((System.Windows.Forms.Control)labelX11).AutoSize = true;
		((System.Windows.Forms.Control)labelX11).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX11).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)labelX11).Location = new System.Drawing.Point(17, 65);
		((System.Windows.Forms.Control)labelX11).Name = StringResources.GetResourceString(-753087225);
		((System.Windows.Forms.Control)labelX11).Size = new System.Drawing.Size(164, 15);
		((System.Windows.Forms.Control)labelX11).TabIndex = 4;
		((System.Windows.Forms.Control)labelX11).Text = StringResources.GetResourceString(-753087189);
		((System.Windows.Forms.Control)txtVecField).BackColor = System.Drawing.Color.White;
		txtVecField.Border.Class = StringResources.GetResourceString(-753102941);
		txtVecField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtVecField.DisabledBackColor = System.Drawing.Color.White;
		((System.Windows.Forms.Control)txtVecField).ForeColor = System.Drawing.Color.Black;
		((System.Windows.Forms.Control)txtVecField).Location = new System.Drawing.Point(17, 35);
		((System.Windows.Forms.Control)txtVecField).Name = StringResources.GetResourceString(-753087153);
		((System.Windows.Forms.Control)txtVecField).Size = new System.Drawing.Size(239, 20);
		((System.Windows.Forms.Control)txtVecField).TabIndex = 3;
		((System.Windows.Forms.Control)labelX2).AutoSize = true;
		((System.Windows.Forms.Control)labelX2).BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX2).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		((System.Windows.Forms.Control)labelX2).Location = new System.Drawing.Point(17, 15);
		((System.Windows.Forms.Control)labelX2).Name = StringResources.GetResourceString(-753087140);
		((System.Windows.Forms.Control)labelX2).Size = new System.Drawing.Size(159, 15);
		((System.Windows.Forms.Control)labelX2).TabIndex = 2;
		((System.Windows.Forms.Control)labelX2).Text = StringResources.GetResourceString(-753087134);
		superTabItem4.AttachedControl = superTabControlPanel2;
		((DevComponents.DotNetBar.BaseItem)superTabItem4).GlobalItem = false;
		((DevComponents.DotNetBar.BaseItem)superTabItem4).Name = StringResources.GetResourceString(-753087098);
		((DevComponents.DotNetBar.BaseItem)superTabItem4).Text = StringResources.GetResourceString(-753087063);
		((System.Windows.Forms.Control)btnCancel).AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
		((System.Windows.Forms.Control)btnCancel).Location = new System.Drawing.Point(285, 453);
		((System.Windows.Forms.Control)btnCancel).Name = StringResources.GetResourceString(-753103001);
		((System.Windows.Forms.Control)btnCancel).Size = new System.Drawing.Size(75, 23);
		((DevComponents.DotNetBar.PopupItemControl)btnCancel).Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		((System.Windows.Forms.Control)btnCancel).TabIndex = 13;
		((System.Windows.Forms.Control)btnCancel).Text = StringResources.GetResourceString(-753102985);
		((System.Windows.Forms.Control)btnOk).AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		btnOk.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		btnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
		((System.Windows.Forms.Control)btnOk).Location = new System.Drawing.Point(366, 453);
		((System.Windows.Forms.Control)btnOk).Name = StringResources.GetResourceString(-753103012);
		((System.Windows.Forms.Control)btnOk).Size = new System.Drawing.Size(75, 23);
		((DevComponents.DotNetBar.PopupItemControl)btnOk).Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		((System.Windows.Forms.Control)btnOk).TabIndex = 12;
		((System.Windows.Forms.Control)btnOk).Text = StringResources.GetResourceString(-753103284);
		((System.Windows.Forms.Control)btnOk).Click += delegate
		{
			if (string.IsNullOrEmpty(txtVecField.Text))
			{
				base.DialogResult = DialogResult.None;
				MessageBox.Show(StringResources.GetResourceString(-753087798));
				return;
			}
			if (!rdManualCoords.Checked)
			{
				if (Directory.Exists(txtCoordPath.Text))
				{
					base.DialogResult = DialogResult.OK;
				}
				else
				{
					base.DialogResult = DialogResult.None;
					MessageBox.Show(StringResources.GetResourceString(-753087761));
				}
			}
		};
		browseForCoordFolder.Description = StringResources.GetResourceString(-753091889);
		button1.Location = new System.Drawing.Point(342, 363);
		button1.Name = StringResources.GetResourceString(-753091943);
		button1.Size = new System.Drawing.Size(75, 23);
		button1.TabIndex = 19;
		button1.Text = StringResources.GetResourceString(-753087047);
		button1.UseVisualStyleBackColor = true;
		button1.Click += btnSaveTemp_Click;
		((System.Windows.Forms.ContainerControl)this).AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
		((System.Windows.Forms.ContainerControl)this).AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		((System.Windows.Forms.Form)this).ClientSize = new System.Drawing.Size(455, 488);
		((System.Windows.Forms.Control)this).Controls.Add(btnCancel);
		((System.Windows.Forms.Control)this).Controls.Add(btnOk);
		((System.Windows.Forms.Control)this).Controls.Add(superTabControl1);
		base.DoubleBuffered = true;
		((System.Windows.Forms.Form)this).FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		((System.Windows.Forms.Form)this).KeyPreview = true;
		((System.Windows.Forms.Form)this).MaximizeBox = false;
		((System.Windows.Forms.Form)this).MinimizeBox = false;
		((System.Windows.Forms.Control)this).Name = StringResources.GetResourceString(-753087031);
		((System.Windows.Forms.Form)this).ShowIcon = false;
		((System.Windows.Forms.Form)this).StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		((System.Windows.Forms.Control)this).Text = StringResources.GetResourceString(-753087013);
		((System.Windows.Forms.Form)this).Load += ProfileEditorForm_Load;
		((System.Windows.Forms.Control)this).KeyDown += ProfileEditorForm_KeyDown;
		((System.ComponentModel.ISupportInitialize)superTabControl1).EndInit();
		superTabControl1.ResumeLayout(false);
		superTabControlPanel1.ResumeLayout(false);
		superTabControlPanel1.PerformLayout();
		superTabControlPanel2.ResumeLayout(false);
		superTabControlPanel2.PerformLayout();
		ResumeLayout(false);
	}
}
