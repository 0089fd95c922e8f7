/*
 * Edits a profile's coordinate source and field mapping in a modal dialog with two tabs. The
 * constructor translates the form through a language file named in a settings file. On load, saved
 * template names from a config subfolder are appended after seven built-in presets in a combo box.
 * Picking a preset fills eight text fields and a checkbox directly; picking a saved name reads
 * them from that template file, and the save button writes them back under the same section and
 * keys. The OK handler keeps the dialog open until its checks pass, and the caller then reads
 * results through the public getters.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using DevComponents.Editors;

/// <summary>
/// The Office2007Form base supplies the styled window. Results are read only through the getter
/// methods after the dialog closes; the controls themselves stay private.
/// </summary>
public sealed class ProfileEditorForm : DevComponents.DotNetBar.Office2007Form
{
	/// <summary>
	/// Built in the constructor. It is used again by the F1 handler to look up help text, so it
	/// must outlive construction.
	/// </summary>
	private GARDENOR.cLanguage.CLanguage m_obLanguage;

	private IContainer components;

	private SuperTabControl superTabControl1;

	private SuperTabControlPanel superTabControlPanel1;

	private SuperTabItem superTabItem2;

	private ButtonX buttonX4;

	private System.Windows.Forms.TextBox txtCoordPath;

	private System.Windows.Forms.RadioButton rdAutoCoords;

	private System.Windows.Forms.RadioButton rdManualCoords;

	/// <summary>
	/// Items 0 to 6 are the designer's fixed presets, and saved template names follow from index 7
	/// on. cmboCoordTempl_SelectedIndexChanged depends on this order.
	/// </summary>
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

	/// <summary>
	/// The OK handler refuses to close while this field is empty.
	/// </summary>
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

	/// <summary>
	/// Seeded with the current path text before each showing, so browsing opens at the folder
	/// already entered.
	/// </summary>
	private System.Windows.Forms.FolderBrowserDialog browseForCoordFolder;

	private LabelX labelX12;

	private TextBoxX txtTempField;

	private ComboItem comboItem6;

	private ComboItem comboItem7;

	/// <summary>
	/// Wired to btnSaveTemp_Click, so it saves the current field values as a named template.
	/// </summary>
	private System.Windows.Forms.Button button1;

	/// <summary>
	/// Read by the rdAutoCoords CheckedChanged handler every time that button toggles. Assign it
	/// before showing the dialog so the auto path is read from the intended settings file.
	/// </summary>
	public string SettingsPath = string.Empty;

	public ProfileEditorForm()
	{
		InitializeComponent();
		// The settings file sits in the config folder. Only the language value is read from it
		// here.
		GARDENOR.cSettings settings = new GARDENOR.cSettings(AppPaths.GetConfigFolder() + StringResources.GetResourceString(-753104504));
		m_obLanguage = new GARDENOR.cLanguage.CLanguage();
		// The language file path is the startup path joined with a setting value, so each language
		// lives in its own file. Translate must run after InitializeComponent, because it works on
		// controls that must already exist.
		m_obLanguage.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		m_obLanguage.Translate(this);
	}

	/// <summary>
	/// The getter names do not follow control order. This one returns txtSplitterField,
	/// GetThirdText returns txtZField, GetFourthText returns txtYField, and so on, so check each
	/// body before use.
	/// </summary>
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
	/// True means the coordinates come from the folder in txtCoordPath, which the OK handler
	/// requires to exist.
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

	/// <summary>
	/// Reads one section of the template file named strTemplateName in the templates subfolder.
	/// Every key has a fallback, and those fallbacks match preset 6 exactly, so a template missing
	/// keys behaves like preset 6 for those fields. Keys must stay in step with btnSaveTemp_Click.
	/// </summary>
	private void LoadTemplate(string strTemplateName)
	{
		cIniFile.clsIniFile templateIni = new cIniFile.clsIniFile(AppPaths.GetConfigFolder() + StringResources.GetResourceString(-753088456) + strTemplateName + StringResources.GetResourceString(-753088438));
		txtSplitterField.Text = templateIni.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088427), StringResources.GetResourceString(-753106389));
		txtXField.Text = templateIni.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088416), StringResources.GetResourceString(-753096716));
		txtZField.Text = templateIni.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088400), StringResources.GetResourceString(-753087733));
		txtYField.Text = templateIni.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088369), StringResources.GetResourceString(-753087733));
		txtVecField.Text = templateIni.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753104555), StringResources.GetResourceString(-753088480));
		txtUnitField.Text = templateIni.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753104543), StringResources.GetResourceString(-753088480));
		txtDiaField.Text = templateIni.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088355), StringResources.GetResourceString(-753087723));
		txtTempField.Text = templateIni.GetString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088339), string.Empty);
		// A missing flag defaults to true, the same value every built-in preset sets.
		chkIsSolenoid.Checked = templateIni.GetBoolean(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088324), true);
	}

	private void buttonX4_Click(object sender, EventArgs e)
	{
		browseForCoordFolder.SelectedPath = txtCoordPath.Text;
		// Only OK copies the choice back. Cancelling leaves the typed path untouched.
		if (browseForCoordFolder.ShowDialog() == DialogResult.OK)
		{
			txtCoordPath.Text = browseForCoordFolder.SelectedPath;
		}
	}

	private void ProfileEditorForm_KeyDown(object sender, KeyEventArgs e)
	{
		// KeyPreview is on, so F1 reaches this handler even when a child control has focus.
		if (e.KeyCode == Keys.F1)
		{
			DWHelp.Help.ShowHelp(m_obLanguage.GetText(StringResources.GetResourceString(-753085380), StringResources.GetResourceString(-753085364)), StringResources.GetResourceString(-753085369), StringResources.GetResourceString(-753088306), Launcher.IsWebLicensed);
		}
	}

	public string GetEighthText()
	{
		return txtTempField.Text;
	}

	/// <summary>
	/// Runs after the designer has added the seven presets, so file names always come after them.
	/// </summary>
	private void ProfileEditorForm_Load(object sender, EventArgs e)
	{
		string templatesFolder = AppPaths.GetConfigFolder() + StringResources.GetResourceString(-753088456);
		// Creating the folder up front lets GetFiles below run without failing on a first start.
		// It also gives btnSaveTemp_Click a folder to write into.
		if (!Directory.Exists(templatesFolder))
		{
			Directory.CreateDirectory(templatesFolder);
		}
		string[] files = Directory.GetFiles(templatesFolder);
		foreach (string path in files)
		{
			// Every file in the folder is listed by its name without extension. LoadTemplate
			// rebuilds the path from that name plus its own fixed suffix.
			cmboCoordTempl.Items.Add(Path.GetFileNameWithoutExtension(path));
		}
	}

	/// <summary>
	/// Selection works by index, not by item text, so reordering comboItem1 to comboItem7 in the
	/// designer changes which preset each entry applies.
	/// </summary>
	private void cmboCoordTempl_SelectedIndexChanged(object sender, EventArgs e)
	{
		switch (cmboCoordTempl.SelectedIndex)
		{
		// Presets 0 and 6 differ only in the Vec and Unit values. Presets 1 to 5 leave the Z field
		// empty.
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
		// Any index of 7 or more is a saved template. Its display text is the file name, which
		// LoadTemplate turns back into a path.
		default:
			LoadTemplate(cmboCoordTempl.SelectedItem.ToString());
			break;
		}
	}

	private void btnSaveTemp_Click(object sender, EventArgs e)
	{
		InputDialog inputDialog = new InputDialog();
		// The current selection is offered as the default name. Keeping it overwrites that
		// template's keys.
		string defaultName = (cmboCoordTempl.SelectedItem != null) ? cmboCoordTempl.SelectedItem.ToString() : string.Empty;
		string templateName = inputDialog.Prompt(StringResources.GetResourceString(-753088242), StringResources.GetResourceString(-753098238), StringResources.GetResourceString(-753088217), defaultName);
		// An empty or cancelled prompt saves nothing.
		if (!string.IsNullOrEmpty(templateName))
		{
			cIniFile.clsIniFile templateIni = new cIniFile.clsIniFile(AppPaths.GetConfigFolder() + StringResources.GetResourceString(-753088456) + templateName + StringResources.GetResourceString(-753088438));
			templateIni.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088427), txtSplitterField.Text);
			templateIni.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088416), txtXField.Text);
			templateIni.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088400), txtZField.Text);
			templateIni.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088369), txtYField.Text);
			templateIni.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753104555), txtVecField.Text);
			templateIni.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753104543), txtUnitField.Text);
			templateIni.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088355), txtDiaField.Text);
			templateIni.WriteString(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088339), txtTempField.Text);
			templateIni.WriteBoolean(StringResources.GetResourceString(-753088423), StringResources.GetResourceString(-753088324), chkIsSolenoid.Checked);
			// The name is added even if it is already listed. Saving under an existing name
			// therefore shows it twice, and both entries load the same file.
			cmboCoordTempl.Items.Add(templateName);
		}
	}

	protected override void Dispose(bool disposing)
	{
		// Only the components container is released here. The controls are disposed through
		// base.Dispose as children of the form.
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	/// <summary>
	/// Builds both tab panels, the presets and the buttons. It also wires two inline handlers.
	/// rdAutoCoords reloads the path from SettingsPath on both check and uncheck. btnOk starts with
	/// a DialogResult of OK, and its click handler resets that to None to keep the form open when
	/// txtVecField is empty, or when auto mode is chosen and the folder is missing. Manual mode
	/// starts checked.
	/// </summary>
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
        superTabControl1.Controls.Add(superTabControlPanel2);
        superTabControl1.Controls.Add(superTabControlPanel1);
        superTabControl1.ForeColor = System.Drawing.Color.Black;
        superTabControl1.Location = new System.Drawing.Point(12, 12);
        superTabControl1.Name = StringResources.GetResourceString(-753088158);
		superTabControl1.ReorderTabsEnabled = true;
		superTabControl1.SelectedTabFont = new System.Drawing.Font(StringResources.GetResourceString(-753103371), 8.25f, System.Drawing.FontStyle.Bold);
		superTabControl1.SelectedTabIndex = 0;
        superTabControl1.Size = new System.Drawing.Size(431, 425);
		superTabControl1.TabFont = new System.Drawing.Font(StringResources.GetResourceString(-753103371), 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
        superTabControl1.TabIndex = 0;
		superTabControl1.Tabs.AddRange(new DevComponents.DotNetBar.BaseItem[2] { superTabItem2, superTabItem4 });
        superTabControl1.Text = StringResources.GetResourceString(-753088158);
        superTabControlPanel1.Controls.Add(labelX3);
        superTabControlPanel1.Controls.Add(buttonX4);
        superTabControlPanel1.Controls.Add(txtCoordPath);
        superTabControlPanel1.Controls.Add(rdAutoCoords);
        superTabControlPanel1.Controls.Add(rdManualCoords);
        superTabControlPanel1.Controls.Add(cmboCoordTempl);
        superTabControlPanel1.Controls.Add(labelX5);
        superTabControlPanel1.Controls.Add(labelX4);
        superTabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
        superTabControlPanel1.Location = new System.Drawing.Point(0, 25);
        superTabControlPanel1.Name = StringResources.GetResourceString(-753088117);
        superTabControlPanel1.Size = new System.Drawing.Size(431, 400);
        superTabControlPanel1.TabIndex = 1;
		superTabControlPanel1.TabItem = superTabItem2;
        labelX3.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX3).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        labelX3.Location = new System.Drawing.Point(69, 238);
        labelX3.Name = StringResources.GetResourceString(-753088104);
        labelX3.Size = new System.Drawing.Size(332, 56);
        labelX3.TabIndex = 7;
        labelX3.Text = StringResources.GetResourceString(-753088106);
		labelX3.WordWrap = true;
        buttonX4.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		buttonX4.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
        buttonX4.Location = new System.Drawing.Point(326, 209);
        buttonX4.Name = StringResources.GetResourceString(-753088002);
        buttonX4.Size = new System.Drawing.Size(75, 23);
		((DevComponents.DotNetBar.PopupItemControl)buttonX4).Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        buttonX4.TabIndex = 6;
        buttonX4.Text = StringResources.GetResourceString(-753102890);
        buttonX4.Click += new System.EventHandler(buttonX4_Click);
        txtCoordPath.Location = new System.Drawing.Point(69, 212);
        txtCoordPath.Name = StringResources.GetResourceString(-753086962);
        txtCoordPath.Size = new System.Drawing.Size(251, 20);
        txtCoordPath.TabIndex = 5;
        rdAutoCoords.AutoSize = true;
        rdAutoCoords.BackColor = System.Drawing.Color.Transparent;
        rdAutoCoords.Location = new System.Drawing.Point(48, 189);
        rdAutoCoords.Name = StringResources.GetResourceString(-753086958);
        rdAutoCoords.Size = new System.Drawing.Size(106, 17);
        rdAutoCoords.TabIndex = 4;
        rdAutoCoords.Text = StringResources.GetResourceString(-753086944);
		rdAutoCoords.UseVisualStyleBackColor = false;
		rdAutoCoords.CheckedChanged += delegate
		{
			GARDENOR.cSettings settings = new GARDENOR.cSettings(SettingsPath);
			txtCoordPath.Text = settings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753088280), StringResources.GetResourceString(-753088257));
		};
        rdManualCoords.AutoSize = true;
        rdManualCoords.BackColor = System.Drawing.Color.Transparent;
		rdManualCoords.Checked = true;
        rdManualCoords.Location = new System.Drawing.Point(48, 166);
        rdManualCoords.Name = StringResources.GetResourceString(-753086899);
        rdManualCoords.Size = new System.Drawing.Size(109, 17);
        rdManualCoords.TabIndex = 3;
		((System.Windows.Forms.Control)rdManualCoords).TabStop = true;
        rdManualCoords.Text = StringResources.GetResourceString(-753086883);
		rdManualCoords.UseVisualStyleBackColor = false;
		cmboCoordTempl.DisplayMember = StringResources.GetResourceString(-753103055);
        cmboCoordTempl.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
        cmboCoordTempl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        cmboCoordTempl.ForeColor = System.Drawing.Color.Black;
        cmboCoordTempl.FormattingEnabled = true;
        cmboCoordTempl.ItemHeight = 14;
		cmboCoordTempl.Items.AddRange(new object[7] { comboItem1, comboItem2, comboItem3, comboItem4, comboItem5, comboItem6, comboItem7 });
        cmboCoordTempl.Location = new System.Drawing.Point(31, 63);
        cmboCoordTempl.Name = StringResources.GetResourceString(-753086873);
        cmboCoordTempl.Size = new System.Drawing.Size(252, 20);
		cmboCoordTempl.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        cmboCoordTempl.TabIndex = 2;
        cmboCoordTempl.SelectedIndexChanged += cmboCoordTempl_SelectedIndexChanged;
		comboItem1.Text = StringResources.GetResourceString(-753086839);
		comboItem2.Text = StringResources.GetResourceString(-753086818);
		comboItem3.Text = StringResources.GetResourceString(-753086809);
		comboItem4.Text = StringResources.GetResourceString(-753086770);
		comboItem5.Text = StringResources.GetResourceString(-753086768);
		comboItem6.Text = StringResources.GetResourceString(-753086740);
		comboItem7.Text = StringResources.GetResourceString(-753086722);
        labelX5.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX5).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        labelX5.Location = new System.Drawing.Point(31, 132);
        labelX5.Name = StringResources.GetResourceString(-753086709);
        labelX5.Size = new System.Drawing.Size(75, 23);
        labelX5.TabIndex = 1;
        labelX5.Text = StringResources.GetResourceString(-753086693);
        labelX4.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX4).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        labelX4.Location = new System.Drawing.Point(31, 34);
        labelX4.Name = StringResources.GetResourceString(-753086677);
        labelX4.Size = new System.Drawing.Size(75, 23);
        labelX4.TabIndex = 0;
        labelX4.Text = StringResources.GetResourceString(-753086662);
		superTabItem2.AttachedControl = superTabControlPanel1;
        superTabItem2.GlobalItem = false;
        superTabItem2.Name = StringResources.GetResourceString(-753086644);
        superTabItem2.Text = StringResources.GetResourceString(-753086627);
        superTabControlPanel2.Controls.Add(button1);
        superTabControlPanel2.Controls.Add(labelX12);
        superTabControlPanel2.Controls.Add(txtTempField);
        superTabControlPanel2.Controls.Add(chkIsSolenoid);
        superTabControlPanel2.Controls.Add(txtDiaField);
        superTabControlPanel2.Controls.Add(labelX10);
        superTabControlPanel2.Controls.Add(txtZField);
        superTabControlPanel2.Controls.Add(labelX9);
        superTabControlPanel2.Controls.Add(txtYField);
        superTabControlPanel2.Controls.Add(labelX8);
        superTabControlPanel2.Controls.Add(txtXField);
        superTabControlPanel2.Controls.Add(labelX6);
        superTabControlPanel2.Controls.Add(txtSplitterField);
        superTabControlPanel2.Controls.Add(labelX7);
        superTabControlPanel2.Controls.Add(txtUnitField);
        superTabControlPanel2.Controls.Add(labelX11);
        superTabControlPanel2.Controls.Add(txtVecField);
        superTabControlPanel2.Controls.Add(labelX2);
        superTabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
        superTabControlPanel2.Location = new System.Drawing.Point(0, 25);
        superTabControlPanel2.Name = StringResources.GetResourceString(-753086615);
        superTabControlPanel2.Size = new System.Drawing.Size(431, 400);
        superTabControlPanel2.TabIndex = 2;
		superTabControlPanel2.TabItem = superTabItem4;
        labelX12.AutoSize = true;
        labelX12.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX12).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        labelX12.Location = new System.Drawing.Point(273, 215);
        labelX12.Name = StringResources.GetResourceString(-753102974);
        labelX12.Size = new System.Drawing.Size(66, 15);
        labelX12.TabIndex = 18;
        labelX12.Text = StringResources.GetResourceString(-753086600);
        txtTempField.BackColor = System.Drawing.Color.White;
		txtTempField.Border.Class = StringResources.GetResourceString(-753102941);
		txtTempField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtTempField.DisabledBackColor = System.Drawing.Color.White;
        txtTempField.ForeColor = System.Drawing.Color.Black;
        txtTempField.Location = new System.Drawing.Point(273, 235);
        txtTempField.Name = StringResources.GetResourceString(-753086577);
        txtTempField.Size = new System.Drawing.Size(103, 20);
        txtTempField.TabIndex = 17;
        chkIsSolenoid.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)chkIsSolenoid).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        chkIsSolenoid.Location = new System.Drawing.Point(17, 168);
        chkIsSolenoid.Name = StringResources.GetResourceString(-753086573);
        chkIsSolenoid.Size = new System.Drawing.Size(239, 23);
		((DevComponents.DotNetBar.BaseItemControl)chkIsSolenoid).Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        chkIsSolenoid.TabIndex = 16;
        chkIsSolenoid.Text = StringResources.GetResourceString(-753086554);
        txtDiaField.BackColor = System.Drawing.Color.White;
		txtDiaField.Border.Class = StringResources.GetResourceString(-753102941);
		txtDiaField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtDiaField.DisabledBackColor = System.Drawing.Color.White;
        txtDiaField.ForeColor = System.Drawing.Color.Black;
        txtDiaField.Location = new System.Drawing.Point(273, 35);
        txtDiaField.Name = StringResources.GetResourceString(-753086522);
        txtDiaField.Size = new System.Drawing.Size(144, 20);
        txtDiaField.TabIndex = 15;
        labelX10.AutoSize = true;
        labelX10.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX10).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        labelX10.Location = new System.Drawing.Point(273, 15);
        labelX10.Name = StringResources.GetResourceString(-753086485);
        labelX10.Size = new System.Drawing.Size(62, 15);
        labelX10.TabIndex = 14;
        labelX10.Text = StringResources.GetResourceString(-753086468);
        txtZField.BackColor = System.Drawing.Color.White;
		txtZField.Border.Class = StringResources.GetResourceString(-753102941);
		txtZField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtZField.DisabledBackColor = System.Drawing.Color.White;
        txtZField.ForeColor = System.Drawing.Color.Black;
        txtZField.Location = new System.Drawing.Point(17, 345);
        txtZField.Name = StringResources.GetResourceString(-753087474);
        txtZField.Size = new System.Drawing.Size(239, 20);
        txtZField.TabIndex = 13;
        labelX9.AutoSize = true;
        labelX9.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX9).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        labelX9.Location = new System.Drawing.Point(17, 325);
        labelX9.Name = StringResources.GetResourceString(-753087458);
        labelX9.Size = new System.Drawing.Size(135, 15);
        labelX9.TabIndex = 12;
        labelX9.Text = StringResources.GetResourceString(-753087455);
        txtYField.BackColor = System.Drawing.Color.White;
		txtYField.Border.Class = StringResources.GetResourceString(-753102941);
		txtYField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtYField.DisabledBackColor = System.Drawing.Color.White;
        txtYField.ForeColor = System.Drawing.Color.Black;
        txtYField.Location = new System.Drawing.Point(17, 299);
        txtYField.Name = StringResources.GetResourceString(-753087419);
        txtYField.Size = new System.Drawing.Size(239, 20);
        txtYField.TabIndex = 11;
        labelX8.AutoSize = true;
        labelX8.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX8).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        labelX8.Location = new System.Drawing.Point(17, 279);
        labelX8.Name = StringResources.GetResourceString(-753087404);
        labelX8.Size = new System.Drawing.Size(135, 15);
        labelX8.TabIndex = 10;
        labelX8.Text = StringResources.GetResourceString(-753087388);
        txtXField.BackColor = System.Drawing.Color.White;
		txtXField.Border.Class = StringResources.GetResourceString(-753102941);
		txtXField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtXField.DisabledBackColor = System.Drawing.Color.White;
        txtXField.ForeColor = System.Drawing.Color.Black;
        txtXField.Location = new System.Drawing.Point(17, 235);
        txtXField.Name = StringResources.GetResourceString(-753087336);
        txtXField.Size = new System.Drawing.Size(239, 20);
        txtXField.TabIndex = 9;
        labelX6.AutoSize = true;
        labelX6.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX6).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        labelX6.Location = new System.Drawing.Point(17, 215);
        labelX6.Name = StringResources.GetResourceString(-753087315);
        labelX6.Size = new System.Drawing.Size(91, 15);
        labelX6.TabIndex = 8;
        labelX6.Text = StringResources.GetResourceString(-753087298);
        txtSplitterField.BackColor = System.Drawing.Color.White;
		txtSplitterField.Border.Class = StringResources.GetResourceString(-753102941);
		txtSplitterField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtSplitterField.DisabledBackColor = System.Drawing.Color.White;
        txtSplitterField.ForeColor = System.Drawing.Color.Black;
        txtSplitterField.Location = new System.Drawing.Point(17, 147);
        txtSplitterField.Name = StringResources.GetResourceString(-753087271);
        txtSplitterField.Size = new System.Drawing.Size(239, 20);
        txtSplitterField.TabIndex = 7;
        labelX7.AutoSize = true;
        labelX7.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX7).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        labelX7.Location = new System.Drawing.Point(17, 127);
        labelX7.Name = StringResources.GetResourceString(-753087255);
        labelX7.Size = new System.Drawing.Size(40, 15);
        labelX7.TabIndex = 6;
        labelX7.Text = StringResources.GetResourceString(-753087239);
        txtUnitField.BackColor = System.Drawing.Color.White;
		txtUnitField.Border.Class = StringResources.GetResourceString(-753102941);
		txtUnitField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtUnitField.DisabledBackColor = System.Drawing.Color.White;
        txtUnitField.ForeColor = System.Drawing.Color.Black;
        txtUnitField.Location = new System.Drawing.Point(17, 85);
        txtUnitField.Name = StringResources.GetResourceString(-753087223);
        txtUnitField.Size = new System.Drawing.Size(239, 20);
        txtUnitField.TabIndex = 5;
        labelX11.AutoSize = true;
        labelX11.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX11).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        labelX11.Location = new System.Drawing.Point(17, 65);
        labelX11.Name = StringResources.GetResourceString(-753087225);
        labelX11.Size = new System.Drawing.Size(164, 15);
        labelX11.TabIndex = 4;
        labelX11.Text = StringResources.GetResourceString(-753087189);
        txtVecField.BackColor = System.Drawing.Color.White;
		txtVecField.Border.Class = StringResources.GetResourceString(-753102941);
		txtVecField.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		txtVecField.DisabledBackColor = System.Drawing.Color.White;
        txtVecField.ForeColor = System.Drawing.Color.Black;
        txtVecField.Location = new System.Drawing.Point(17, 35);
        txtVecField.Name = StringResources.GetResourceString(-753087153);
        txtVecField.Size = new System.Drawing.Size(239, 20);
        txtVecField.TabIndex = 3;
        labelX2.AutoSize = true;
        labelX2.BackColor = System.Drawing.Color.Transparent;
		((DevComponents.DotNetBar.BaseItemControl)labelX2).BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        labelX2.Location = new System.Drawing.Point(17, 15);
        labelX2.Name = StringResources.GetResourceString(-753087140);
        labelX2.Size = new System.Drawing.Size(159, 15);
        labelX2.TabIndex = 2;
        labelX2.Text = StringResources.GetResourceString(-753087134);
		superTabItem4.AttachedControl = superTabControlPanel2;
        superTabItem4.GlobalItem = false;
        superTabItem4.Name = StringResources.GetResourceString(-753087098);
        superTabItem4.Text = StringResources.GetResourceString(-753087063);
        btnCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        btnCancel.Location = new System.Drawing.Point(285, 453);
        btnCancel.Name = StringResources.GetResourceString(-753103001);
        btnCancel.Size = new System.Drawing.Size(75, 23);
		((DevComponents.DotNetBar.PopupItemControl)btnCancel).Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        btnCancel.TabIndex = 13;
        btnCancel.Text = StringResources.GetResourceString(-753102985);
        btnOk.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		btnOk.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		btnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
        btnOk.Location = new System.Drawing.Point(366, 453);
        btnOk.Name = StringResources.GetResourceString(-753103012);
        btnOk.Size = new System.Drawing.Size(75, 23);
		((DevComponents.DotNetBar.PopupItemControl)btnOk).Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        btnOk.TabIndex = 12;
        btnOk.Text = StringResources.GetResourceString(-753103284);
        btnOk.Click += delegate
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
        this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.ClientSize = new System.Drawing.Size(455, 488);
        this.Controls.Add(btnCancel);
        this.Controls.Add(btnOk);
        this.Controls.Add(superTabControl1);
		base.DoubleBuffered = true;
        this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
        this.KeyPreview = true;
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = StringResources.GetResourceString(-753087031);
        this.ShowIcon = false;
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
        this.Text = StringResources.GetResourceString(-753087013);
        this.Load += ProfileEditorForm_Load;
        this.KeyDown += ProfileEditorForm_KeyDown;
		((System.ComponentModel.ISupportInitialize)superTabControl1).EndInit();
		superTabControl1.ResumeLayout(false);
		superTabControlPanel1.ResumeLayout(false);
		superTabControlPanel1.PerformLayout();
		superTabControlPanel2.ResumeLayout(false);
		superTabControlPanel2.PerformLayout();
		ResumeLayout(false);
	}
}
