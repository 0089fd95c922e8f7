/*
 * Builds the tabbed options dialog, fills its controls from a settings file when the form loads,
 * and writes them back when Apply is clicked. The settings file in the data path is opened first
 * only to read or write the cb_useGrayCol flag. When that flag is set, every later value goes to a
 * file with the same suffix under the alternate data path instead. A second settings file in the
 * startup folder holds the function-definition flag and the selected path. Most control events
 * route to fOptions_ChangeProperty, which enables Apply and re-derives the color preset combo,
 * while Load ends by disabling Apply again. Buttons on the schemes panel copy, move, delete or
 * import scheme files directly in the data path.
 */
using System;
using System.IO;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Security.AccessControl;
using System.Security.Principal;
using DevComponents.DotNetBar;
using Microsoft.VisualBasic;

/// <summary>
/// Options dialog of the editor.
/// </summary>
public sealed class OptionsForm : Form
{
	//settings
	GARDENOR.cSettings fSettings;
	//language
	GARDENOR.cLanguage.CLanguage fLang;
	//set dirty flag if something changed that the caller has to reload
	bool DirtyFlag;
	/// <summary>
	/// Set to true at the end of fOptions_Save and never reset. cancelButton_Click therefore
	/// returns OK if Apply ran at least once in this session, even when later edits were not
	/// applied.
	/// </summary>
	bool settingsSaved;
	/// <summary>
	/// Created in InitializeComponent and released in Dispose together with the components
	/// registered on it, such as contextMenuStrip1.
	/// </summary>
	private System.ComponentModel.IContainer components;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanelStyle;
	private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanel6;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel11;
	private DevComponents.DotNetBar.SuperTabItem superTabItem6;
	private DevComponents.DotNetBar.Controls.TextBoxX tbMaximumFolderSize;
	private DevComponents.DotNetBar.LabelX labelX2;
	#region control stuff


	internal System.Windows.Forms.TextBox fileNameBox;
	internal System.Windows.Forms.Label fileNameLabel;
	#endregion
	internal System.Windows.Forms.Panel buttonBar;
	internal System.Windows.Forms.Panel buttonPanel;
	internal System.Windows.Forms.Button applyButton;
	internal System.Windows.Forms.Button cancelButton;
	internal System.Windows.Forms.TextBox folderBox;
	internal System.Windows.Forms.Label folderLabel;
	internal System.Windows.Forms.TextBox nameBox;
	internal System.Windows.Forms.Label nameLabel;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertTableSort;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertArrayInit;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertArrayComplete;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertArrayInDim;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertCreateGlobalVariables;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertModulesToFlatCode;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertWebPanels;
	//button image colors
	ColorButton BackColor1;
	ColorButton BackColor2;
	ColorButton BackColor3;
	ColorButton BackColorMulti;
	ColorButton ForeColor1;
	ColorButton ForeColor2;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertGosubsToFlatCode;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertPreprocessedOnly;
	internal System.Windows.Forms.TextBox altFolderBox;
	internal System.Windows.Forms.Label altFolderLabel;
	/// <summary>
	/// Font picker whose font name and size are stored in the main settings section. Load and Save
	/// read and write it with the same keys, so the two methods must stay in step.
	/// </summary>
	FontPicker oFtp_Password;
	/// <summary>
	/// Font picker for the font tab. Unlike oFtp_Password, its name and size live in a separate
	/// section together with cbFontBold, cbFontItalic and cbFontStyles.
	/// </summary>
	FontPicker oMazeSyncPassword;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX2;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX3;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX4;
	private DevComponents.DotNetBar.ButtonX buttonX1;
	private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanelFont;
	private DevComponents.DotNetBar.SuperTabItem superTabItemFont;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanelFont;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanelColors;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbWriteDebugMessages;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbAutoDisableCodeHighLight;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbMoveJumpCountToVariables;
	private DevComponents.DotNetBar.LabelX labelX3;
	/// <summary>
	/// Index 1 and index 2 each stand for a fixed set of six colors, and index 0 stands for any
	/// other combination. fOptions_ChangeProperty chooses the index from the current colors, and
	/// cbTextLightDark_SelectedIndexChanged applies the colors of the chosen index.
	/// </summary>
	private DevComponents.DotNetBar.Controls.ComboBoxEx cbTextLightDark;
	private DevComponents.Editors.ComboItem comboItem7;
	private DevComponents.Editors.ComboItem comboItem12;
	private DevComponents.Editors.ComboItem comboItem13;
	internal System.Windows.Forms.Button folderBrowseButton;
	internal System.Windows.Forms.Button altFolderBrowseButton;
	private DevComponents.DotNetBar.SuperTabControl tabControl1;
	private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanel1;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanelSyntaxHighLight;
	private DevComponents.DotNetBar.SuperTabItem superTabItem1;
	private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanel2;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel2;
	private DevComponents.DotNetBar.SuperTabItem superTabItem2;
	private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanel3;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel3;
	private DevComponents.DotNetBar.SuperTabItem superTabItem3;
	private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanel4;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel4;
	private DevComponents.DotNetBar.SuperTabItem superTabItem4;
	private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanelColors;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanelEditor;
	private DevComponents.DotNetBar.SuperTabItem superTabItemColors;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel5;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel6;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel7;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbCloseParentheses;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel8;
	private DevComponents.DotNetBar.LabelX labelX7;
	private System.Windows.Forms.ComboBox cbFontStyles;
	private System.Windows.Forms.PictureBox pbFontStyle;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbObfuscateVariables;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertFunctionDefinitions;
	private DevComponents.DotNetBar.ButtonX btnShowLineConcernment;
	private DevComponents.DotNetBar.SuperTabControlPanel superTabControlPanel5;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel9;
	/// <summary>
	/// Its items are replaced by AppPaths.GetShareDepartments for the selected path each time
	/// selectedNameBox changes. A stored selection can only be restored after that list has been
	/// filled.
	/// </summary>
	private DevComponents.DotNetBar.Controls.ComboBoxEx Syntax1;
	private DevComponents.Editors.ComboItem comboItem14;
	private DevComponents.Editors.ComboItem comboItem15;
	private DevComponents.Editors.ComboItem comboItem16;
	internal System.Windows.Forms.Label matchLabel;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel10;
	/// <summary>
	/// Hidden box that carries the path of the checked lvFilter entry. Its TextChanged handler
	/// refreshes Syntax1 and Syntax2. Save writes its text under the unnumbered filter key and into
	/// the startup settings file, and btnSearchHelp passes it to AppPaths.SyncFromShare.
	/// </summary>
	internal System.Windows.Forms.TextBox selectedNameBox;
	private DevComponents.DotNetBar.SuperTabItem superTabItem46;
	private DevComponents.DotNetBar.Controls.CheckBoxX chb_showWhatsNew;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanelSchemes;
	private DevComponents.DotNetBar.Controls.CheckBoxX cb_useGrayCol;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel12;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertPost;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbWarnOnInternalNumbers;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanelSyntax2;
	private DevComponents.DotNetBar.Controls.ComboBoxEx Syntax2;
	private DevComponents.Editors.ComboItem comboItem17;
	private DevComponents.Editors.ComboItem comboItem18;
	private DevComponents.Editors.ComboItem comboItem19;
	internal System.Windows.Forms.Label themeHintLabel;
	private DevComponents.DotNetBar.ButtonX btnSearchHelp;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX5;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanelLanguage;
	private DevComponents.DotNetBar.LabelX labelX4;
	private DevComponents.DotNetBar.Controls.ComboBoxEx cbLanguage;
	private DevComponents.Editors.ComboItem comboItem20;
	private DevComponents.Editors.ComboItem comboItem21;
	private DevComponents.Editors.ComboItem comboItem22;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanelCustom;
	internal System.Windows.Forms.TextBox customTitleBox;
	internal System.Windows.Forms.Label customTitleLabel;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX6;
	/// <summary>
	/// Holds four fixed items, so the integer stored for it is used directly as SelectedIndex.
	/// Valid stored values are -1 through 3.
	/// </summary>
	private DevComponents.DotNetBar.Controls.ComboBoxEx comboBoxEx1;
	private DevComponents.Editors.ComboItem comboItem23;
	private DevComponents.Editors.ComboItem comboItem24;
	private DevComponents.Editors.ComboItem comboItem25;
	private DevComponents.Editors.ComboItem comboItem26;
	private DevComponents.DotNetBar.LabelX labelX5;
	/// <summary>
	/// Column 0 holds a fixed label and column 1 (SubItems[1]) holds the path; every method here
	/// reads the path from SubItems[1]. Check boxes act as a single choice through
	/// lvFilter_ItemCheck.
	/// </summary>
	private System.Windows.Forms.ListView lvFilter;
	private System.Windows.Forms.ColumnHeader dateien;
	private System.Windows.Forms.ColumnHeader cpathup;
	private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
	private System.Windows.Forms.ToolStripMenuItem MenuUploadAdd;
	private System.Windows.Forms.ToolStripMenuItem MenuUploadRemove;
	private DevComponents.DotNetBar.Controls.CheckBoxX chbPrettyPrintOutput;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbConvertHTMLEntities;
	private DevComponents.DotNetBar.LabelX labelX6;
	private DevComponents.DotNetBar.ButtonX btnLoad;
	private DevComponents.DotNetBar.ButtonX btnSave;
	private DevComponents.DotNetBar.ButtonX btnDelete;
	private DevComponents.DotNetBar.ButtonX btnExport;
	private DevComponents.DotNetBar.ButtonX btnRename;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbPreferSingleQuotes;
	private System.Windows.Forms.ToolStripSeparator toolStripMenuItem2;
	private DevComponents.DotNetBar.ButtonX btnImport;
	private DevComponents.DotNetBar.ExpandablePanel expandablePanel1;
	private DevComponents.DotNetBar.Controls.TextBoxX tbDebugTraceFolder;
	private DevComponents.DotNetBar.LabelX labelX1;
	private DevComponents.DotNetBar.ButtonX btnSelectTempFolder;
	private DevComponents.DotNetBar.ButtonX btnReset;
	private DevComponents.DotNetBar.Controls.CheckBoxX chbAsyncUpload;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbFontBold;
	private DevComponents.DotNetBar.Controls.CheckBoxX cbFontItalic;
	private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX7;
	#region initializers and other funcs
	/// <summary>
	/// Builds the controls, then loads the UI language before any values are read. Translation
	/// needs only the language setting, so the constructor reads it straight from the data-path
	/// settings file and does not check cb_useGrayCol.
	/// </summary>
	public OptionsForm()
	{
		//Initialize components
		InitializeComponent();

		//Settings initialization
		fSettings  = new GARDENOR.cSettings(AppPaths.GetDataPath()+StringResources.GetResourceString(-753104504));

		//Language initizalization
		fLang = new GARDENOR.cLanguage.CLanguage();
		// The language file path is the startup folder plus a prefix, the stored language name (or
		// the default name when none is stored) and a suffix. The same name list is offered in
		// cbLanguage by fOptions_Load.
		fLang.LanguageFile = Application.StartupPath+StringResources.GetResourceString(-753104483)+fSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461))+StringResources.GetResourceString(-753104447);
		// Runs after InitializeComponent so that every control already exists when its text is
		// replaced.
		fLang.Translate(this);

		//styles
		if (!string.IsNullOrEmpty(fSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)).ToLower()))
		{
			// When the stored language is neither of the two compared values, the tab
			// superTabItem46 and two check boxes are hidden. The comparison uses the lowercased
			// name, so case in the setting does not matter.
			if (fSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)).ToLower() != StringResources.GetResourceString(-753088808) &&
			    fSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)).ToLower() != StringResources.GetResourceString(-753137011))
			{
				// Hiding the tab also hides the lvFilter/Syntax panel it is attached to
				// (superTabControlPanel5). Load and Save still read and write those controls while
				// they are hidden.
				superTabItem46.Visible = false;
				cbConvertFunctionDefinitions.Visible = false;
				cbObfuscateVariables.Visible = false;
			}
		}

		//Expanded default
		tabControl1.SelectedTab = superTabItem1;
	}

	#region bugfix for program files in ACL
	/// <summary>
	/// Returns a folder path under the roaming application data folder. If the folder is missing,
	/// it is created with an access rule granting the Everyone group full control. The path is
	/// returned whether or not creation succeeded, so callers cannot tell from the result that the
	/// folder exists.
	/// </summary>
	public static string EnsureAppDataFolder()
	{
		string localappdata = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)+StringResources.GetResourceString(-753136999);
		// An existing folder is returned as it is; its access rules are not checked or changed.
		if (Directory.Exists(localappdata))
		{
			return localappdata;
		} 
		// Any failure, including in the SID translation or directory creation, is swallowed.
		try
		{
			// The well-known world SID is used rather than a literal group name, and it is
			// translated to an account name. This way the rule names the right group on localized
			// Windows installs.
			var worldSid = new SecurityIdentifier(WellKnownSidType.WorldSid, null);
			var worldAccount = (NTAccount)worldSid.Translate(typeof(NTAccount));
			var props = new DirectorySecurity();
			props.AddAccessRule(new FileSystemAccessRule(worldAccount.Value,
			                                             FileSystemRights.FullControl, AccessControlType.Allow));
			// The access rule is applied at creation time, so the folder never exists without it
			// when this call succeeds.
			Directory.CreateDirectory(localappdata, props);
		}
		catch (System.Exception)
		{
		}
		return localappdata;
	}
	#endregion
	/// <summary>
	/// True only after a successful share sync in btnSearchHelp_Click or a click on Syntax2. Saving
	/// options alone does not set it; the caller uses the dialog result for that.
	/// </summary>
	public bool IsModified()
	{
		return DirtyFlag;
	}

	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}
	#endregion
	
	#region read/write
	/// <summary>
	/// Fills every control from the stored settings. The order of steps matters: the gray-color
	/// flag picks the file, the language list must be filled before its selection is restored, and
	/// the filter list sets selectedNameBox before the Syntax lists are filled. The method ends by
	/// disabling Apply, so only later user edits enable it.
	/// </summary>
	private void fOptions_Load(object sender, System.EventArgs e)
	{
		//settings
		fSettings = new GARDENOR.cSettings(AppPaths.GetDataPath()+StringResources.GetResourceString(-753104504));
		//color scheme
		fSettings.LoadSetting(StringResources.GetResourceString(-753105371), cb_useGrayCol, StringResources.GetResourceString(-753104491), false);
		// The flag is always read from the data-path file. Reading it after switching files would
		// make it depend on itself.
		if(cb_useGrayCol.Checked)
		{
			// From here on every value is read from the alternate-path file. Save makes the same
			// switch, so values written there come back here.
			fSettings = new GARDENOR.cSettings(AppPaths.GetAlternateDataPath()+StringResources.GetResourceString(-753104504));
		}

		//language
		fSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), string.Empty);
		// The designer items are dropped. Item 0 becomes the default language name, followed by
		// one entry per language file found in the startup folder (extension removed). LoadSetting
		// then selects the stored name.
		cbLanguage.Items.Clear();
		cbLanguage.Items.Add(StringResources.GetResourceString(-753104461));
		// Only the top level of the startup folder is searched.
		foreach(string file in Directory.GetFiles(Application.StartupPath, StringResources.GetResourceString(-753136962)))
		{
			cbLanguage.Items.Add(Path.GetFileNameWithoutExtension(file));
		}
		fSettings.LoadSetting(StringResources.GetResourceString(-753104478), cbLanguage, StringResources.GetResourceString(-753104491), string.Empty);
		
		fSettings.LoadSetting(StringResources.GetResourceString(-753136950), cbConvertArrayComplete, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753136929), cbConvertArrayInit, StringResources.GetResourceString(-753104491), true);
		fSettings.LoadSetting(StringResources.GetResourceString(-753136914), cbConvertTableSort, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753136909), cbConvertArrayInDim, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753136894), cbConvertWebPanels, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753136878), cbConvertModulesToFlatCode, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753136862), cbConvertCreateGlobalVariables, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753136842), checkBoxX3, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753136805), checkBoxX4, StringResources.GetResourceString(-753104491), false);
		// Stored as a plain index; the default 0 selects the first of the four items.
		comboBoxEx1.SelectedIndex = fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753097969), 0);
		// Save writes 1 for checked and 2 for unchecked. Any value other than 1 therefore leaves
		// the box unchecked, and a missing key defaults to checked.
		checkBoxX1.Checked = fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753097954), 1) == 1;

		//colors
		BackColor1.SetOleColor(fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103637), 0));
		// Colors are stored as OLE color integers. The defaults here are the same six values that
		// fOptions_ChangeProperty treats as preset index 2, so a fresh install shows that preset.
		BackColor2.SetOleColor(fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103617), 16777215));
		BackColor3.SetOleColor(fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103530), 12632256));
		BackColorMulti.SetOleColor(fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103493), 64));
		ForeColor1.SetOleColor(fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103598), 8421504));
		ForeColor2.SetOleColor(fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103577), 12615680));

		//fonts
		oFtp_Password.SelectFont(fSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103478), StringResources.GetResourceString(-753103461)));
		oFtp_Password.SetFontSize(fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103442), 12));
		fSettings.LoadSetting(StringResources.GetResourceString(-753136789), cbConvertGosubsToFlatCode, StringResources.GetResourceString(-753104491), true);
		fSettings.LoadSetting(StringResources.GetResourceString(-753136773), cbConvertPreprocessedOnly, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753136753), cbAutoDisableCodeHighLight, StringResources.GetResourceString(-753104491), true);
		oMazeSyncPassword.SelectFont(fSettings.ReadString(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136726), StringResources.GetResourceString(-753103461)));
		oMazeSyncPassword.SetFontSize(fSettings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136708), 12));
		cbFontBold.Checked = fSettings.ReadBool(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136702), false);
		cbFontItalic.Checked = fSettings.ReadBool(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136681), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753136646), cbWriteDebugMessages, StringResources.GetResourceString(-753104491), false);

		cbMoveJumpCountToVariables.Checked = fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1) == 0;
		if (fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1) == 2)
			cbObfuscateVariables.Checked = true;

		if (fSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1) == 3)
			checkBoxX7.Checked = true;

		fSettings.LoadSetting(StringResources.GetResourceString(-753137650), nameBox, StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137645));

		//set files
		bool selectedFound = false;
		// The key with no number holds the path of the selected entry. The numbered keys 1 to 10
		// hold the list itself.
		string selectedEntry = fSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), string.Empty);
		// At most ten numbered slots are read, and empty slots are skipped. Example: slots 1 and 3
		// filled gives two rows, in slot order.
		for (int i=1;i<=10;i++)
		{
			string filterPath = fSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625)+i.ToString(), string.Empty);
			if (!string.IsNullOrEmpty(filterPath))
			{
				ListViewItem item = lvFilter.Items.Add(StringResources.GetResourceString(-753137610));
				item.SubItems.Add(filterPath);
				// The row whose path equals the stored selection is checked, and its path is
				// copied into selectedNameBox.
				if (selectedEntry == filterPath)
				{
					item.Checked = true;
					selectedFound = true;
					selectedNameBox.Text = selectedEntry;
				}
			}
		}
		// A stored selection that matches no slot is still shown as an extra checked row. The
		// user's choice is kept even if the list was cleared separately.
		if (!selectedFound && !string.IsNullOrEmpty(selectedEntry))
		{
			ListViewItem item = lvFilter.Items.Add(StringResources.GetResourceString(-753137610));
			item.SubItems.Add(selectedEntry);
			item.Checked = true;
		}
		fSettings.LoadSetting(StringResources.GetResourceString(-753137595), folderBox, StringResources.GetResourceString(-753104491), string.Empty);
		fSettings.LoadSetting(StringResources.GetResourceString(-753137577), altFolderBox, StringResources.GetResourceString(-753104491), string.Empty);
		fSettings.LoadSetting(StringResources.GetResourceString(-753137561), cbCloseParentheses, StringResources.GetResourceString(-753104491), true);
		fSettings.LoadSetting(StringResources.GetResourceString(-753137548), checkBoxX5, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753137511), cbFontStyles, StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753092737));
		fSettings.LoadSetting(StringResources.GetResourceString(-753137513), chb_showWhatsNew, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753137480), cbConvertPost, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753137483), cbWarnOnInternalNumbers, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753137467), customTitleBox, StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137430));

		Syntax1.Items.Clear();
		// Filled here, after selectedNameBox has its value, so that the LoadSetting calls below
		// can match the stored selections against the current list.
		Syntax1.Items.AddRange(AppPaths.GetShareDepartments(selectedNameBox.Text).ToArray());
		Syntax2.Items.Clear();
		Syntax2.Items.AddRange(AppPaths.GetShareDepartments(selectedNameBox.Text).ToArray());
		// Both combos share the same default value when nothing is stored.
		fSettings.LoadSetting(StringResources.GetResourceString(-753137416), Syntax1, StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753100275));
		fSettings.LoadSetting(StringResources.GetResourceString(-753137408), Syntax2, StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753100275));

		fSettings.LoadSetting(StringResources.GetResourceString(-753137368), checkBoxX6, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753137349), chbPrettyPrintOutput, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753137330), cbConvertHTMLEntities, StringResources.GetResourceString(-753104491), false);
		fSettings.LoadSetting(StringResources.GetResourceString(-753137326), fileNameBox, StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137306));
		fSettings.LoadSetting(StringResources.GetResourceString(-753137282), cbPreferSingleQuotes, StringResources.GetResourceString(-753104491), false);

		// Defaults to a folder under the startup path; btnReset_Click restores the same value.
		tbDebugTraceFolder.Text = fSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753077664), Application.StartupPath+StringResources.GetResourceString(-753077648));

		// This file sits in the startup folder and is independent of cb_useGrayCol. Only the
		// function-definition flag is read from it here; Save also writes the selected path into
		// it.
		GARDENOR.cSettings startupSettings = new GARDENOR.cSettings(Application.StartupPath+StringResources.GetResourceString(-753137273));
		// A stored 0 means checked; the default 1 means unchecked.
		cbConvertFunctionDefinitions.Checked = startupSettings.ReadInteger(StringResources.GetResourceString(-753137239), StringResources.GetResourceString(-753137241), 1) == 0;

		fSettings.LoadSetting(StringResources.GetResourceString(-753137229), chbAsyncUpload, StringResources.GetResourceString(-753104491), true);

		// Called once to set cbTextLightDark from the loaded colors. That call, and control events
		// raised while loading, enable Apply as a side effect.
		fOptions_ChangeProperty(null, null);
		// Disabled last, so Apply is enabled only by edits the user makes after loading.
		this.applyButton.Enabled = false;
	}

	/// <summary>
	/// Writes every control back; it is wired to applyButton. The file switch mirrors
	/// fOptions_Load: the gray-color flag goes to the data-path file, and everything after it goes
	/// to the alternate-path file when the flag is checked.
	/// </summary>
	private void fOptions_Save(object sender, System.EventArgs e)
	{
		//settings
		fSettings = new GARDENOR.cSettings(AppPaths.GetDataPath()+StringResources.GetResourceString(-753104504));
		// Written before the switch so that Load can find the flag in the data-path file.
		fSettings.SaveSetting(StringResources.GetResourceString(-753105371), cb_useGrayCol, StringResources.GetResourceString(-753104491));
		// Every later write goes to the alternate-path file when the box is checked. Values
		// previously saved in the other file stay there unchanged.
		if (cb_useGrayCol.Checked)
		{
			fSettings = new GARDENOR.cSettings(AppPaths.GetAlternateDataPath()+StringResources.GetResourceString(-753104504));
		}
		fSettings.SaveSetting(StringResources.GetResourceString(-753136950), cbConvertArrayComplete, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753136929), cbConvertArrayInit, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753136914), cbConvertTableSort, StringResources.GetResourceString(-753104491));
		fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753097969), comboBoxEx1.SelectedIndex);
		// Written as 1 or 2 rather than 1 or 0; Load only tests for 1.
		if (checkBoxX1.Checked)
			fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753097954), 1);
		else
			fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753097954), 2);
		fSettings.SaveSetting(StringResources.GetResourceString(-753136909), cbConvertArrayInDim, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753136894), cbConvertWebPanels, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753136878), cbConvertModulesToFlatCode, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753136862), cbConvertCreateGlobalVariables, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753136842), checkBoxX3, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753136805), checkBoxX4, StringResources.GetResourceString(-753104491));

		//colors
		fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103637), BackColor1.GetOleColor());
		fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103617), BackColor2.GetOleColor());
		fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103530), BackColor3.GetOleColor());
		fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103493), BackColorMulti.GetOleColor());
		fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103598), ForeColor1.GetOleColor());
		fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103577), ForeColor2.GetOleColor());

		//fonts
		fSettings.WriteString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103478), oFtp_Password.GetSelectedFontName());
		fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103442), oFtp_Password.GetFontSize());
		fSettings.SaveSetting(StringResources.GetResourceString(-753136789), cbConvertGosubsToFlatCode, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753136773), cbConvertPreprocessedOnly, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753136753), cbAutoDisableCodeHighLight, StringResources.GetResourceString(-753104491));
		fSettings.WriteString(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136726), oMazeSyncPassword.GetSelectedFontName());
		fSettings.WriteInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136708), oMazeSyncPassword.GetFontSize());
		fSettings.WriteBool(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136702), cbFontBold.Checked);
		fSettings.WriteBool(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753136681), cbFontItalic.Checked);
		fSettings.SaveSetting(StringResources.GetResourceString(-753136646), cbWriteDebugMessages, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137650), nameBox, StringResources.GetResourceString(-753104491));

		// Later writes overwrite earlier ones, so the last checked box wins. Example:
		// cbMoveJumpCountToVariables and checkBoxX7 both checked ends as 3. Load then checks only
		// checkBoxX7, which changes the stored state to the single surviving choice.
		if (cbMoveJumpCountToVariables.Checked)
			fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 0);
		else
			fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1);

		if (cbObfuscateVariables.Checked)
			fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 2);

		if (checkBoxX7.Checked)
			fSettings.WriteInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 3);

		//set files
		bool noEntries = true;
		// All ten numbered slots are written on every save. Row i goes to slot i, and slots past
		// the row count are blanked, so rows removed from the list cannot reappear. Rows after the
		// tenth are not stored.
		for (int i = 1; i <= 10; i++)
		{
			if (i <= lvFilter.Items.Count)
			{
				noEntries = false;
				fSettings.WriteString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625)+i.ToString(), lvFilter.Items[i - 1].SubItems[1].Text);
			}
			else
			{
				fSettings.WriteString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625)+i.ToString(), string.Empty);
			}
		}
		// With an empty list the selection key is cleared. Otherwise selectedNameBox, which is
		// empty when no row is checked, is stored as the selection.
		if (noEntries)
			fSettings.WriteString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), string.Empty);
		else
			fSettings.SaveSetting(StringResources.GetResourceString(-753137625), selectedNameBox, StringResources.GetResourceString(-753104491));

		fSettings.SaveSetting(StringResources.GetResourceString(-753137595), folderBox, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137577), altFolderBox, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137561), cbCloseParentheses, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137548), checkBoxX5, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753104478), cbLanguage, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137511), cbFontStyles, StringResources.GetResourceString(-753136739));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137513), chb_showWhatsNew, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137416), Syntax1, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137408), Syntax2, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137480), cbConvertPost, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137483), cbWarnOnInternalNumbers, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137467), customTitleBox, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137368), checkBoxX6, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137349), chbPrettyPrintOutput, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137330), cbConvertHTMLEntities, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137326), fileNameBox, StringResources.GetResourceString(-753104491));
		fSettings.SaveSetting(StringResources.GetResourceString(-753137282), cbPreferSingleQuotes, StringResources.GetResourceString(-753104491));
		fSettings.WriteString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753077664), tbDebugTraceFolder.Text);
		// Apply is disabled before the startup file is written, so a later failure there still
		// leaves Apply off.
		this.applyButton.Enabled = false;

		// Written regardless of cb_useGrayCol. The function-definition flag is stored as one of
		// two fixed strings, and Load reads it back with ReadInteger, treating 0 as checked.
		GARDENOR.cSettings startupSettings = new GARDENOR.cSettings(Application.StartupPath+StringResources.GetResourceString(-753137273));
		if (cbConvertFunctionDefinitions.Checked)
			startupSettings.WriteString(StringResources.GetResourceString(-753137239), StringResources.GetResourceString(-753137241), StringResources.GetResourceString(-753092830));
		else
			startupSettings.WriteString(StringResources.GetResourceString(-753137239), StringResources.GetResourceString(-753137241), StringResources.GetResourceString(-753092737));
		// The selected filter path is also copied here, outside the per-user settings.
		startupSettings.WriteString(StringResources.GetResourceString(-753137239), StringResources.GetResourceString(-753137191), selectedNameBox.Text);

		fSettings.SaveSetting(StringResources.GetResourceString(-753137229), chbAsyncUpload, StringResources.GetResourceString(-753104491));
		// Set only when every write above has run; an exception on the way leaves it false.
		settingsSaved = true;
	}

	/// <summary>
	/// Shared handler for almost every control event. It matches the six color buttons against the
	/// two presets to keep cbTextLightDark in sync with hand-picked colors, then enables Apply.
	/// Example: a user who changes only BackColor1 away from preset 2 sees the combo switch to
	/// index 0.
	/// </summary>
	private void fOptions_ChangeProperty(object sender, System.EventArgs e){
		//set color
		if (BackColor1.GetOleColor() == 0 && BackColor2.GetOleColor() == 16777215 &&
		    BackColor3.GetOleColor() == 12632256 && BackColorMulti.GetOleColor() == 64 &&
		    ForeColor1.GetOleColor() == 8421504 && ForeColor2.GetOleColor() == 12615680)
		{
			// Preset 2 is the same set of values as the Load defaults.
			cbTextLightDark.SelectedIndex = 2;
		}
		else if (BackColor1.GetOleColor() == 16777215 && BackColor2.GetOleColor() == 0 &&
		         BackColor3.GetOleColor() == 12632256 && BackColorMulti.GetOleColor() ==12632319 &&
		         ForeColor1.GetOleColor() == 8421504 && ForeColor2.GetOleColor() == 12615680)
		{
			// Preset 1 swaps the first two background colors of preset 2 and uses a different
			// multi value; the other three colors are the same.
			cbTextLightDark.SelectedIndex = 1;
		}
		else
		{
			// Index 0 is chosen for any other combination; selecting index 0 by hand applies no
			// colors.
			cbTextLightDark.SelectedIndex = 0;
		}
		// Enabled even when nothing changed, for example after the call made by fOptions_Load.
		applyButton.Enabled = true;
	}
	#endregion

	/// <summary>
	/// Copies the colors of the chosen preset into the six buttons. Index 0, or any other index,
	/// leaves the buttons as they are but still enables Apply.
	/// </summary>
	private void cbTextLightDark_SelectedIndexChanged(object sender, System.EventArgs e)
	{
		switch (cbTextLightDark.SelectedIndex)
		{
		// Must stay identical to the second test in fOptions_ChangeProperty, or the combo will not
		// recognize its own preset.
		case 1:
			BackColor1.SetOleColor(16777215);
			BackColor2.SetOleColor(0);
			BackColor3.SetOleColor(12632256);
			BackColorMulti.SetOleColor(12632319);
			ForeColor1.SetOleColor(8421504);
			ForeColor2.SetOleColor(12615680);
			break;
		// Must stay identical to the first test in fOptions_ChangeProperty and to the defaults in
		// fOptions_Load.
		case 2:
			BackColor1.SetOleColor(0);
			BackColor2.SetOleColor(16777215);
			BackColor3.SetOleColor(12632256);
			BackColorMulti.SetOleColor(64);
			ForeColor1.SetOleColor(8421504);
			ForeColor2.SetOleColor(12615680);
			break;
		}
		applyButton.Enabled = true;
	}

	private void cbTextLightDark_Click(object sender, System.EventArgs e)
	{
	}

	private void LoadIcons(object sender, System.ComponentModel.CancelEventArgs e)
	{
	}

	/// <summary>
	/// Browse handler wired to altFolderBrowseButton, which sits beside folderBox. It starts at the
	/// current folderBox text and writes the chosen folder back there. Cancelling changes nothing.
	/// </summary>
	private void FileDialogBrowse(object sender, System.EventArgs e)
	{
		FolderBrowserDialog fFolderBrowser = new FolderBrowserDialog();
		fFolderBrowser.SelectedPath = this.folderBox.Text;
		if (fFolderBrowser.ShowDialog(this) == DialogResult.OK)
		{
			this.folderBox.Text = fFolderBrowser.SelectedPath;
			fOptions_ChangeProperty(null, null);
		}
	}

	/// <summary>
	/// Browse handler for the button placed beside altFolderBox; it reads and writes that box.
	/// Cancelling changes nothing.
	/// </summary>
	private void folderBrowseButton_Click(object sender, System.EventArgs e)
	{
		FolderBrowserDialog fFolderBrowser = new FolderBrowserDialog();
		fFolderBrowser.SelectedPath = this.altFolderBox.Text;
		if (fFolderBrowser.ShowDialog(this) == DialogResult.OK)
		{
			this.altFolderBox.Text = fFolderBrowser.SelectedPath;
			fOptions_ChangeProperty(null, null);
		}
	}

	/// <summary>
	/// Lets the user pick the debug trace folder. The dialog starts at the current text and carries
	/// its own description.
	/// </summary>
	private void btnSelectTempFolder_Click(object sender, System.EventArgs e)
	{
		FolderBrowserDialog fFolderBrowser = new FolderBrowserDialog();
		fFolderBrowser.SelectedPath = this.tbDebugTraceFolder.Text;
		fFolderBrowser.Description = StringResources.GetResourceString(-753136138);
		if (fFolderBrowser.ShowDialog(this) == DialogResult.OK)
		{
			this.tbDebugTraceFolder.Text = fFolderBrowser.SelectedPath;
			fOptions_ChangeProperty(null, null);
		}
	}

	/// <summary>
	/// Restores the same default that fOptions_Load uses when no value is stored.
	/// </summary>
	private void btnReset_Click(object sender, System.EventArgs e)
	{
		this.tbDebugTraceFolder.Text = Application.StartupPath + StringResources.GetResourceString(-753077648);
		fOptions_ChangeProperty(null, null);
	}

	/// <summary>
	/// Wired to CheckedChanged of cbMoveJumpCountToVariables. That box is also wired through Click,
	/// so one click can run fOptions_ChangeProperty twice.
	/// </summary>
	private void SelectedSrcDirectory_Change(object sender, System.EventArgs e)
	{
		fOptions_ChangeProperty(sender, e);
	}

	/// <summary>
	/// Syncs from the share for the selected filter path and the Syntax1 choice. Success is
	/// reported and sets DirtyFlag so the caller reloads; a false result gives no message.
	/// </summary>
	private void btnSearchHelp_Click(object sender, System.EventArgs e)
	{
		if (AppPaths.SyncFromShare(selectedNameBox.Text, Syntax1.Text))
		{
			MessageBox.Show(StringResources.GetResourceString(-753137174), StringResources.GetResourceString(-753137166), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			DirtyFlag = true;
		}
	}

	/// <summary>
	/// Opens the color rule dialog modally. Its result is not used and nothing here is marked as
	/// changed.
	/// </summary>
	private void btnShowLineConcernment_Click(object sender, System.EventArgs e)
	{
		ColorRuleForm colorRuleForm = new ColorRuleForm();
		colorRuleForm.ShowDialog();
	}

	/// <summary>
	/// Warns when the custom title contains the checked text. The text is kept, and focus still
	/// moves on.
	/// </summary>
	private void customTitleBox_Leave(object sender, System.EventArgs e)
	{
		if (customTitleBox.Text.Contains(StringResources.GetResourceString(-753100275)))
		{
			MessageBox.Show(StringResources.GetResourceString(-753139177), StringResources.GetResourceString(-753077886), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		}
	}

	/// <summary>
	/// Any click on the combo, even one that changes nothing, marks the caller as needing a reload.
	/// </summary>
	private void Syntax2_Click(object sender, System.EventArgs e)
	{
		DirtyFlag = true;
	}

	/// <summary>
	/// Called whenever the selected path changes, including when it is cleared. Both Syntax lists
	/// are rebuilt for the new path, and clearing Items also drops their current selection.
	/// </summary>
	private void selectedNameBox_TextChanged(object sender, System.EventArgs e)
	{
		fOptions_ChangeProperty(sender, e);
		Syntax1.Items.Clear();
		Syntax1.Items.AddRange(AppPaths.GetShareDepartments(selectedNameBox.Text).ToArray());
		Syntax2.Items.Clear();
		Syntax2.Items.AddRange(AppPaths.GetShareDepartments(selectedNameBox.Text).ToArray());
	}

	/// <summary>
	/// Makes the list behave like a single choice. The handler runs before the row's check state
	/// changes, so the row being checked is still unchecked during the loop.
	/// </summary>
	private void lvFilter_ItemCheck(object sender, System.Windows.Forms.ItemCheckEventArgs e)
	{
		if (e.CurrentValue == CheckState.Unchecked && e.NewValue == CheckState.Checked)
		{
			// Unchecking the other rows raises this handler again for each previously checked row,
			// which clears selectedNameBox. That is why the path is assigned only after the loop.
			foreach (ListViewItem item in lvFilter.Items)
				item.Checked = false;
			selectedNameBox.Text = lvFilter.Items[e.Index].SubItems[1].Text;
		}
		// Unchecking the selected row leaves no selection, and the cleared text also empties both
		// Syntax lists.
		if (e.CurrentValue == CheckState.Checked && e.NewValue == CheckState.Unchecked)
		{
			selectedNameBox.Text = string.Empty;
		}
	}

	/// <summary>
	/// Adds a row for the folder of a file chosen in the dialog. The new row is not checked, so the
	/// selection does not change.
	/// </summary>
	private void MenuUploadAdd_Click(object sender, System.EventArgs e)
	{
		OpenFileDialog fileDialog = new OpenFileDialog();
		fileDialog.Title = StringResources.GetResourceString(-753136112);
		fileDialog.FileName = StringResources.GetResourceString(-753136066);
		// Turning off the existence check lets the user accept the suggested name in any folder.
		// Only the directory part is kept.
		fileDialog.CheckFileExists = false;
		if (fileDialog.ShowDialog() == DialogResult.OK)
		{
			lvFilter.Items.Add(StringResources.GetResourceString(-753137610)).SubItems.Add(Path.GetDirectoryName(fileDialog.FileName));
			fOptions_ChangeProperty(null, null);
		}
	}

	/// <summary>
	/// Removes the first selected row. When that row was the checked one, the selection is cleared
	/// first, while the row still exists.
	/// </summary>
	private void MenuUploadRemove_Click(object sender, System.EventArgs e)
	{
		if (lvFilter.SelectedItems != null && lvFilter.SelectedItems.Count > 0)
		{
			if (lvFilter.SelectedItems[0].Checked)
				selectedNameBox.Text = string.Empty;
			lvFilter.SelectedItems[0].Remove();
			fOptions_ChangeProperty(null, null);
		}
	}

	/// <summary>
	/// Copies one or more chosen scheme files into the data path under their base names plus a
	/// fixed suffix. Files whose names already exist there are reported and skipped. The completion
	/// message appears after the loop even when some files were skipped.
	/// </summary>
	private void btnImport_Click(object sender, System.EventArgs e)
	{
		OpenFileDialog fileDialog = new OpenFileDialog();
		fileDialog.Title = StringResources.GetResourceString(-753136440);
		fileDialog.FileName = StringResources.GetResourceString(-753104422);
		// An invalid filter pattern makes the Filter setter throw ArgumentException; the dialog
		// then opens without a filter.
		try
		{
			fileDialog.Filter = StringResources.GetResourceString(-753136409);
		}
		catch (ArgumentException)
		{
		}
		fileDialog.Multiselect = true;
		fileDialog.CheckFileExists = true;
		if (fileDialog.ShowDialog() == DialogResult.OK)
		{
			try
			{
				// The first exception stops the loop. Files copied before it stay in place, and
				// only the error message is shown.
				foreach (string file in fileDialog.FileNames)
				{
					if (File.Exists(AppPaths.GetDataPath() + Path.GetFileName(file)))
					{
						MessageBox.Show(StringResources.GetResourceString(-753136381) + Path.GetFileNameWithoutExtension(file) + StringResources.GetResourceString(-753136337), StringResources.GetResourceString(-753136307), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					}
					else
					{
						File.Copy(file, AppPaths.GetDataPath() + Path.GetFileNameWithoutExtension(file) + StringResources.GetResourceString(-753103138));
					}
				}
				MessageBox.Show(string.Format(fLang.GetText(StringResources.GetResourceString(-753136278)), string.Empty), StringResources.GetResourceString(-753136197), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			}
			catch (System.Exception)
			{
				MessageBox.Show(StringResources.GetResourceString(-753136186), StringResources.GetResourceString(-753082888), MessageBoxButtons.OK, MessageBoxIcon.Hand);
			}
		}
	}

	/// <summary>
	/// Renames a scheme file in the data path. The old name comes from NamedItemDialog and the new
	/// name from an input box.
	/// </summary>
	private void btnRename_Click(object sender, System.EventArgs e)
	{
		NamedItemDialog schemeDialog = new NamedItemDialog(NamedItemDialog.DocumentKind.ColorScheme, string.Empty, false);
		if (schemeDialog.ShowDialog() == DialogResult.OK)
		{
			string newName = Interaction.InputBox(StringResources.GetResourceString(-753135631) + schemeDialog.GetEnteredText() + StringResources.GetResourceString(-753093529), StringResources.GetResourceString(-753136593), string.Empty, -1, -1);
			// An empty answer, which is also what the input box returns on cancel, stops without
			// changes.
			if (newName == string.Empty)
				return;
			// Refuses to overwrite an existing scheme with the new name.
			if (File.Exists(AppPaths.GetDataPath() + newName + StringResources.GetResourceString(-753103138)))
			{
				MessageBox.Show(StringResources.GetResourceString(-753135787), StringResources.GetResourceString(-753136582), MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return;
			}
			try
			{
				// Both names get the same suffix, so only the base name changes.
				File.Move(AppPaths.GetDataPath() + schemeDialog.GetEnteredText() + StringResources.GetResourceString(-753103138), AppPaths.GetDataPath() + newName + StringResources.GetResourceString(-753103138));
			}
			catch (System.Exception)
			{
				MessageBox.Show(StringResources.GetResourceString(-753136574), StringResources.GetResourceString(-753082888), MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return;
			}
			MessageBox.Show(StringResources.GetResourceString(-753135912) + schemeDialog.GetEnteredText() + StringResources.GetResourceString(-753136528) + newName, StringResources.GetResourceString(-753136508), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
		}
	}

	/// <summary>
	/// Copies the scheme chosen in NamedItemDialog to a new name in the data path. It uses the same
	/// empty-name and existing-name checks as btnRename_Click.
	/// </summary>
	private void btnSave_Click(object sender, System.EventArgs e)
	{
		NamedItemDialog schemeDialog = new NamedItemDialog(NamedItemDialog.DocumentKind.ColorScheme, string.Empty, false);
		if (schemeDialog.ShowDialog() == DialogResult.OK)
		{
			string newName = Interaction.InputBox(StringResources.GetResourceString(-753135841) + schemeDialog.GetEnteredText() + StringResources.GetResourceString(-753093529), StringResources.GetResourceString(-753135801), string.Empty, -1, -1);
			if (newName == string.Empty)
				return;
			if (File.Exists(AppPaths.GetDataPath() + newName + StringResources.GetResourceString(-753103138)))
			{
				MessageBox.Show(StringResources.GetResourceString(-753135787), StringResources.GetResourceString(-753135734), MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return;
			}
			try
			{
				File.Copy(AppPaths.GetDataPath() + schemeDialog.GetEnteredText() + StringResources.GetResourceString(-753103138), AppPaths.GetDataPath() + newName + StringResources.GetResourceString(-753103138));
			}
			catch (System.Exception)
			{
				MessageBox.Show(StringResources.GetResourceString(-753135726), StringResources.GetResourceString(-753082888), MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return;
			}
			MessageBox.Show(StringResources.GetResourceString(-753135912) + schemeDialog.GetEnteredText() + StringResources.GetResourceString(-753135680) + newName, StringResources.GetResourceString(-753135658), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
		}
	}

	/// <summary>
	/// Deletes the chosen scheme file. The confirmation is asked only after the pick dialog returns
	/// OK, and only a Yes answer deletes.
	/// </summary>
	private void btnDelete_Click(object sender, System.EventArgs e)
	{
		NamedItemDialog schemeDialog = new NamedItemDialog(NamedItemDialog.DocumentKind.ColorScheme, string.Empty, false);
		if (schemeDialog.ShowDialog() == DialogResult.OK && MessageBox.Show(StringResources.GetResourceString(-753136063) + schemeDialog.GetEnteredText() + StringResources.GetResourceString(-753095291), StringResources.GetResourceString(-753135989), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation) == DialogResult.Yes)
		{
			try
			{
				File.Delete(AppPaths.GetDataPath() + schemeDialog.GetEnteredText() + StringResources.GetResourceString(-753103138));
			}
			catch (System.Exception)
			{
				MessageBox.Show(StringResources.GetResourceString(-753135960), StringResources.GetResourceString(-753082888), MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return;
			}
			MessageBox.Show(StringResources.GetResourceString(-753135912) + schemeDialog.GetEnteredText() + StringResources.GetResourceString(-753135899), StringResources.GetResourceString(-753135881), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
		}
	}

	/// <summary>
	/// Closes the form: OK once Apply has saved the options, so the caller applies them; Cancel when
	/// nothing was saved, which leaves the options as they were.
	/// </summary>
	private void cancelButton_Click(object sender, System.EventArgs e)
	{
		DialogResult = settingsSaved ? DialogResult.OK : DialogResult.Cancel;
		Close();
	}

	/// <summary>
	/// Opens help on F1. The form sets KeyPreview, so this works whichever control has focus.
	/// </summary>
	private void fOptions_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
	{
		if (e.KeyCode == Keys.F1)
		{
			// The help topic text goes through fLang, so the call follows the UI language chosen
			// in the constructor.
			DWHelp.Help.ShowHelp(fLang.GetText(StringResources.GetResourceString(-753085380), StringResources.GetResourceString(-753085364)), StringResources.GetResourceString(-753085369), StringResources.GetResourceString(-753136465), Launcher.IsWebLicensed);
		}
	}

	private void fOptions_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
	{
	}

	/// <summary>
	/// Updates the preview image for the chosen style, then marks the options as changed.
	/// </summary>
	private void FontStylesClick(object sender, System.EventArgs e)
	{
		FontStyleShow();
		fOptions_ChangeProperty(sender, e);
	}
	/// <summary>
	/// Maps the three combo entries, in order, to three preview bitmaps. Any other index, such as
	/// -1 with no selection, leaves the current image.
	/// </summary>
	private void FontStyleShow()
	{
		switch (cbFontStyles.SelectedIndex)
		{
		case 0:	pbFontStyle.Image = ImageResources.LoadBitmap073();
			break;
		case 1:	pbFontStyle.Image = ImageResources.LoadBitmap074();
			break;
		case 2:	pbFontStyle.Image = ImageResources.LoadBitmap075();
			break;
		}
	}

	/// <summary>
	/// Creates and lays out all controls and wires their events. Most text and names come from
	/// StringResources. The constructor runs it before fSettings or fLang exist, and the event
	/// handlers rely on controls created here.
	/// </summary>
	private void InitializeComponent()
	{
		this.components = new System.ComponentModel.Container();
		this.tabControl1 = new DevComponents.DotNetBar.SuperTabControl();
		this.superTabControlPanel1 = new DevComponents.DotNetBar.SuperTabControlPanel();
		this.expandablePanelCustom = new DevComponents.DotNetBar.ExpandablePanel();
		this.customTitleBox = new System.Windows.Forms.TextBox();
		this.customTitleLabel = new System.Windows.Forms.Label();
		this.expandablePanelStyle = new DevComponents.DotNetBar.ExpandablePanel();
		this.checkBoxX6 = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.checkBoxX5 = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbCloseParentheses = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.checkBoxX4 = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertCreateGlobalVariables = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertModulesToFlatCode = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertWebPanels = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertArrayInDim = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.expandablePanelSyntaxHighLight = new DevComponents.DotNetBar.ExpandablePanel();
		this.chbPrettyPrintOutput = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.labelX5 = new DevComponents.DotNetBar.LabelX();
		this.comboBoxEx1 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
		this.comboItem23 = new DevComponents.Editors.ComboItem();
		this.comboItem24 = new DevComponents.Editors.ComboItem();
		this.comboItem25 = new DevComponents.Editors.ComboItem();
		this.comboItem26 = new DevComponents.Editors.ComboItem();
		this.cbMoveJumpCountToVariables = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertTableSort = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertArrayInit = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertArrayComplete = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.superTabItem1 = new DevComponents.DotNetBar.SuperTabItem();
		this.superTabControlPanelColors = new DevComponents.DotNetBar.SuperTabControlPanel();
		this.expandablePanel5 = new DevComponents.DotNetBar.ExpandablePanel();
		this.btnShowLineConcernment = new DevComponents.DotNetBar.ButtonX();
		this.cbAutoDisableCodeHighLight = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertPreprocessedOnly = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertGosubsToFlatCode = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.expandablePanelEditor = new DevComponents.DotNetBar.ExpandablePanel();
		this.cbWriteDebugMessages = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.checkBoxX2 = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.checkBoxX3 = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.oFtp_Password = new FontPicker();
		this.expandablePanelColors = new DevComponents.DotNetBar.ExpandablePanel();
		this.labelX3 = new DevComponents.DotNetBar.LabelX();
		this.cbTextLightDark = new DevComponents.DotNetBar.Controls.ComboBoxEx();
		this.comboItem7 = new DevComponents.Editors.ComboItem();
		this.comboItem12 = new DevComponents.Editors.ComboItem();
		this.comboItem13 = new DevComponents.Editors.ComboItem();
		this.ForeColor2 = new ColorButton();
		this.ForeColor1 = new ColorButton();
		this.BackColor1 = new ColorButton();
		this.BackColor2 = new ColorButton();
		this.BackColor3 = new ColorButton();
		this.BackColorMulti = new ColorButton();
		this.superTabItemColors = new DevComponents.DotNetBar.SuperTabItem();
		this.superTabControlPanel3 = new DevComponents.DotNetBar.SuperTabControlPanel();
		this.expandablePanel1 = new DevComponents.DotNetBar.ExpandablePanel();
		this.btnReset = new DevComponents.DotNetBar.ButtonX();
		this.btnSelectTempFolder = new DevComponents.DotNetBar.ButtonX();
		this.tbDebugTraceFolder = new DevComponents.DotNetBar.Controls.TextBoxX();
		this.labelX1 = new DevComponents.DotNetBar.LabelX();
		this.expandablePanel3 = new DevComponents.DotNetBar.ExpandablePanel();
		this.buttonX1 = new DevComponents.DotNetBar.ButtonX();
		this.tbMaximumFolderSize = new DevComponents.DotNetBar.Controls.TextBoxX();
		this.labelX2 = new DevComponents.DotNetBar.LabelX();
		this.superTabItem3 = new DevComponents.DotNetBar.SuperTabItem();
		this.superTabControlPanel4 = new DevComponents.DotNetBar.SuperTabControlPanel();
		this.expandablePanel7 = new DevComponents.DotNetBar.ExpandablePanel();
		this.nameBox = new System.Windows.Forms.TextBox();
		this.nameLabel = new System.Windows.Forms.Label();
		this.expandablePanel6 = new DevComponents.DotNetBar.ExpandablePanel();
		this.folderBrowseButton = new System.Windows.Forms.Button();
		this.altFolderBrowseButton = new System.Windows.Forms.Button();
		this.altFolderBox = new System.Windows.Forms.TextBox();
		this.altFolderLabel = new System.Windows.Forms.Label();
		this.folderBox = new System.Windows.Forms.TextBox();
		this.folderLabel = new System.Windows.Forms.Label();
		this.expandablePanel4 = new DevComponents.DotNetBar.ExpandablePanel();
		this.cbPreferSingleQuotes = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.fileNameBox = new System.Windows.Forms.TextBox();
		this.fileNameLabel = new System.Windows.Forms.Label();
		this.superTabItem4 = new DevComponents.DotNetBar.SuperTabItem();
		this.superTabControlPanel6 = new DevComponents.DotNetBar.SuperTabControlPanel();
		this.expandablePanel11 = new DevComponents.DotNetBar.ExpandablePanel();
		this.superTabItem6 = new DevComponents.DotNetBar.SuperTabItem();
		this.superTabControlPanelFont = new DevComponents.DotNetBar.SuperTabControlPanel();
		this.expandablePanel8 = new DevComponents.DotNetBar.ExpandablePanel();
		this.cbFontBold = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbFontItalic = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.labelX7 = new DevComponents.DotNetBar.LabelX();
		this.cbFontStyles = new System.Windows.Forms.ComboBox();
		this.pbFontStyle = new System.Windows.Forms.PictureBox();
		this.expandablePanelFont = new DevComponents.DotNetBar.ExpandablePanel();
		this.oMazeSyncPassword = new FontPicker();
		this.superTabItemFont = new DevComponents.DotNetBar.SuperTabItem();
		this.superTabControlPanel5 = new DevComponents.DotNetBar.SuperTabControlPanel();
		this.expandablePanelSyntax2 = new DevComponents.DotNetBar.ExpandablePanel();
		this.Syntax2 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
		this.comboItem17 = new DevComponents.Editors.ComboItem();
		this.comboItem18 = new DevComponents.Editors.ComboItem();
		this.comboItem19 = new DevComponents.Editors.ComboItem();
		this.themeHintLabel = new System.Windows.Forms.Label();
		this.expandablePanel12 = new DevComponents.DotNetBar.ExpandablePanel();
		this.cbWarnOnInternalNumbers = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertPost = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.expandablePanel9 = new DevComponents.DotNetBar.ExpandablePanel();
		this.btnSearchHelp = new DevComponents.DotNetBar.ButtonX();
		this.chb_showWhatsNew = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.Syntax1 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
		this.comboItem14 = new DevComponents.Editors.ComboItem();
		this.comboItem15 = new DevComponents.Editors.ComboItem();
		this.comboItem16 = new DevComponents.Editors.ComboItem();
		this.matchLabel = new System.Windows.Forms.Label();
		this.expandablePanel10 = new DevComponents.DotNetBar.ExpandablePanel();
		this.lvFilter = new System.Windows.Forms.ListView();
		this.dateien = new System.Windows.Forms.ColumnHeader();
		this.cpathup = new System.Windows.Forms.ColumnHeader();
		this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
		this.MenuUploadAdd = new System.Windows.Forms.ToolStripMenuItem();
		this.toolStripMenuItem2 = new System.Windows.Forms.ToolStripSeparator();
		this.MenuUploadRemove = new System.Windows.Forms.ToolStripMenuItem();
		this.selectedNameBox = new System.Windows.Forms.TextBox();
		this.superTabItem46 = new DevComponents.DotNetBar.SuperTabItem();
		this.superTabControlPanel2 = new DevComponents.DotNetBar.SuperTabControlPanel();
		this.expandablePanelLanguage = new DevComponents.DotNetBar.ExpandablePanel();
		this.labelX4 = new DevComponents.DotNetBar.LabelX();
		this.cbLanguage = new DevComponents.DotNetBar.Controls.ComboBoxEx();
		this.comboItem20 = new DevComponents.Editors.ComboItem();
		this.comboItem21 = new DevComponents.Editors.ComboItem();
		this.comboItem22 = new DevComponents.Editors.ComboItem();
		this.expandablePanelSchemes = new DevComponents.DotNetBar.ExpandablePanel();
		this.btnImport = new DevComponents.DotNetBar.ButtonX();
		this.btnRename = new DevComponents.DotNetBar.ButtonX();
		this.btnExport = new DevComponents.DotNetBar.ButtonX();
		this.labelX6 = new DevComponents.DotNetBar.LabelX();
		this.btnLoad = new DevComponents.DotNetBar.ButtonX();
		this.btnSave = new DevComponents.DotNetBar.ButtonX();
		this.btnDelete = new DevComponents.DotNetBar.ButtonX();
		this.cb_useGrayCol = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.expandablePanel2 = new DevComponents.DotNetBar.ExpandablePanel();
		this.checkBoxX7 = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.chbAsyncUpload = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertHTMLEntities = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbConvertFunctionDefinitions = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.cbObfuscateVariables = new DevComponents.DotNetBar.Controls.CheckBoxX();
		this.superTabItem2 = new DevComponents.DotNetBar.SuperTabItem();
		this.buttonBar = new System.Windows.Forms.Panel();
		this.buttonPanel = new System.Windows.Forms.Panel();
		this.applyButton = new System.Windows.Forms.Button();
		this.cancelButton = new System.Windows.Forms.Button();
		((System.ComponentModel.ISupportInitialize)(this.tabControl1)).BeginInit();
		this.tabControl1.SuspendLayout();
		this.superTabControlPanel1.SuspendLayout();
		this.expandablePanelCustom.SuspendLayout();
		this.expandablePanelStyle.SuspendLayout();
		this.expandablePanelSyntaxHighLight.SuspendLayout();
		this.superTabControlPanelColors.SuspendLayout();
		this.expandablePanel5.SuspendLayout();
		this.expandablePanelEditor.SuspendLayout();
		this.expandablePanelColors.SuspendLayout();
		this.superTabControlPanel3.SuspendLayout();
		this.expandablePanel1.SuspendLayout();
		this.expandablePanel3.SuspendLayout();
		this.superTabControlPanel4.SuspendLayout();
		this.expandablePanel7.SuspendLayout();
		this.expandablePanel6.SuspendLayout();
		this.expandablePanel4.SuspendLayout();
		this.superTabControlPanel6.SuspendLayout();
		this.superTabControlPanelFont.SuspendLayout();
		this.expandablePanel8.SuspendLayout();
		((System.ComponentModel.ISupportInitialize)(this.pbFontStyle)).BeginInit();
		this.expandablePanelFont.SuspendLayout();
		this.superTabControlPanel5.SuspendLayout();
		this.expandablePanelSyntax2.SuspendLayout();
		this.expandablePanel12.SuspendLayout();
		this.expandablePanel9.SuspendLayout();
		this.expandablePanel10.SuspendLayout();
		this.contextMenuStrip1.SuspendLayout();
		this.superTabControlPanel2.SuspendLayout();
		this.expandablePanelLanguage.SuspendLayout();
		this.expandablePanelSchemes.SuspendLayout();
		this.expandablePanel2.SuspendLayout();
		this.buttonBar.SuspendLayout();
		this.buttonPanel.SuspendLayout();
		this.SuspendLayout();
		// 
		// tabControl1
		// 
		this.tabControl1.BackColor = System.Drawing.Color.FromArgb(255, 255, 255);
		this.tabControl1.ControlBox.CloseBox.Name = "";
		this.tabControl1.ControlBox.MenuBox.Name = "";
		this.tabControl1.ControlBox.Name = "";
		this.tabControl1.ControlBox.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] {
			this.tabControl1.ControlBox.MenuBox,
			this.tabControl1.ControlBox.CloseBox});
		this.tabControl1.Controls.Add(this.superTabControlPanel2);
		this.tabControl1.Controls.Add(this.superTabControlPanel1);
		this.tabControl1.Controls.Add(this.superTabControlPanelColors);
		this.tabControl1.Controls.Add(this.superTabControlPanel3);
		this.tabControl1.Controls.Add(this.superTabControlPanel4);
		this.tabControl1.Controls.Add(this.superTabControlPanel6);
		this.tabControl1.Controls.Add(this.superTabControlPanelFont);
		this.tabControl1.Controls.Add(this.superTabControlPanel5);
		this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tabControl1.FixedTabSize = new System.Drawing.Size(150, 0);
		this.tabControl1.ForeColor = System.Drawing.Color.Black;
		this.tabControl1.Location = new System.Drawing.Point(0, 0);
		this.tabControl1.Name = StringResources.GetResourceString(-753091807);
		this.tabControl1.Padding = new System.Windows.Forms.Padding(1);
		this.tabControl1.ReorderTabsEnabled = true;
		this.tabControl1.SelectedTabFont = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 8.25F, System.Drawing.FontStyle.Bold);
		this.tabControl1.SelectedTabIndex = 1;
		this.tabControl1.Size = new System.Drawing.Size(734, 505);
		this.tabControl1.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Left;
		this.tabControl1.TabFont = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
		this.tabControl1.TabIndex = 4;
		this.tabControl1.Tabs.AddRange(new DevComponents.DotNetBar.BaseItem[] {
			this.superTabItem1,
			this.superTabItemColors,
			this.superTabItem4,
			this.superTabItem3,
			this.superTabItem6,
			this.superTabItemFont,
			this.superTabItem46,
			this.superTabItem2});
		this.tabControl1.TabStyle = DevComponents.DotNetBar.eSuperTabStyle.Office2010BackstageBlue;
		this.tabControl1.Text = StringResources.GetResourceString(-753091776);
		// 
		// superTabControlPanel1
		// 
		this.superTabControlPanel1.AutoScroll = true;
		this.superTabControlPanel1.Controls.Add(this.expandablePanelCustom);
		this.superTabControlPanel1.Controls.Add(this.expandablePanelStyle);
		this.superTabControlPanel1.Controls.Add(this.expandablePanelSyntaxHighLight);
		this.superTabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
		this.superTabControlPanel1.Location = new System.Drawing.Point(152, 0);
		this.superTabControlPanel1.Name = StringResources.GetResourceString(-753139097);
		this.superTabControlPanel1.Size = new System.Drawing.Size(582, 505);
		this.superTabControlPanel1.TabIndex = 1;
		this.superTabControlPanel1.TabItem = this.superTabItem1;
		this.superTabControlPanel1.Visible = false;
		// 
		// expandablePanelCustom
		// 
		this.expandablePanelCustom.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanelCustom.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanelCustom.Controls.Add(this.customTitleBox);
		this.expandablePanelCustom.Controls.Add(this.customTitleLabel);
		this.expandablePanelCustom.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanelCustom.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanelCustom.Location = new System.Drawing.Point(0, 402);
		this.expandablePanelCustom.Name = StringResources.GetResourceString(-753139084);
		this.expandablePanelCustom.Size = new System.Drawing.Size(582, 88);
		this.expandablePanelCustom.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelCustom.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelCustom.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanelCustom.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanelCustom.Style.GradientAngle = 90;
		this.expandablePanelCustom.TabIndex = 7;
		this.expandablePanelCustom.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelCustom.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelCustom.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanelCustom.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanelCustom.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanelCustom.TitleStyle.GradientAngle = 90;
		this.expandablePanelCustom.TitleText = StringResources.GetResourceString(-753139047);
		// 
		// customTitleBox
		// 
		this.customTitleBox.Location = new System.Drawing.Point(19, 53);
		this.customTitleBox.Name = StringResources.GetResourceString(-753139050);
		this.customTitleBox.Size = new System.Drawing.Size(390, 20);
		this.customTitleBox.TabIndex = 14;
		this.customTitleBox.Text = StringResources.GetResourceString(-753132345);
		this.customTitleBox.TextChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		this.customTitleBox.Leave += new System.EventHandler(this.customTitleBox_Leave);
		// 
		// customTitleLabel
		// 
		this.customTitleLabel.AutoSize = true;
		this.customTitleLabel.BackColor = System.Drawing.Color.Transparent;
		this.customTitleLabel.Location = new System.Drawing.Point(16, 37);
		this.customTitleLabel.Name = StringResources.GetResourceString(-753139012);
		this.customTitleLabel.Size = new System.Drawing.Size(314, 13);
		this.customTitleLabel.TabIndex = 15;
		this.customTitleLabel.Text = StringResources.GetResourceString(-753139006);
		// 
		// expandablePanelStyle
		// 
		this.expandablePanelStyle.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanelStyle.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanelStyle.Controls.Add(this.checkBoxX6);
		this.expandablePanelStyle.Controls.Add(this.checkBoxX5);
		this.expandablePanelStyle.Controls.Add(this.cbCloseParentheses);
		this.expandablePanelStyle.Controls.Add(this.checkBoxX4);
		this.expandablePanelStyle.Controls.Add(this.cbConvertCreateGlobalVariables);
		this.expandablePanelStyle.Controls.Add(this.cbConvertModulesToFlatCode);
		this.expandablePanelStyle.Controls.Add(this.cbConvertWebPanels);
		this.expandablePanelStyle.Controls.Add(this.cbConvertArrayInDim);
		this.expandablePanelStyle.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanelStyle.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanelStyle.Location = new System.Drawing.Point(0, 180);
		this.expandablePanelStyle.Name = StringResources.GetResourceString(-753138917);
		this.expandablePanelStyle.Size = new System.Drawing.Size(582, 222);
		this.expandablePanelStyle.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelStyle.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelStyle.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanelStyle.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanelStyle.Style.GradientAngle = 90;
		this.expandablePanelStyle.TabIndex = 1;
		this.expandablePanelStyle.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelStyle.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelStyle.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanelStyle.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanelStyle.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanelStyle.TitleStyle.GradientAngle = 90;
		this.expandablePanelStyle.TitleText = StringResources.GetResourceString(-753138901);
		// 
		// checkBoxX6
		// 
		this.checkBoxX6.AutoSize = true;
		this.checkBoxX6.BackColor = System.Drawing.Color.Transparent;
		this.checkBoxX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.checkBoxX6.Location = new System.Drawing.Point(22, 191);
		this.checkBoxX6.Name = StringResources.GetResourceString(-753138887);
		this.checkBoxX6.Size = new System.Drawing.Size(255, 15);
		this.checkBoxX6.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.checkBoxX6.TabIndex = 9;
		this.checkBoxX6.Text = StringResources.GetResourceString(-753138867);
		this.checkBoxX6.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// checkBoxX5
		// 
		this.checkBoxX5.AutoSize = true;
		this.checkBoxX5.BackColor = System.Drawing.Color.Transparent;
		this.checkBoxX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.checkBoxX5.Location = new System.Drawing.Point(22, 170);
		this.checkBoxX5.Name = StringResources.GetResourceString(-753138829);
		this.checkBoxX5.Size = new System.Drawing.Size(247, 15);
		this.checkBoxX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.checkBoxX5.TabIndex = 8;
		this.checkBoxX5.Text = StringResources.GetResourceString(-753138799);
		this.checkBoxX5.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbCloseParentheses
		// 
		this.cbCloseParentheses.AutoSize = true;
		this.cbCloseParentheses.BackColor = System.Drawing.Color.Transparent;
		this.cbCloseParentheses.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbCloseParentheses.Location = new System.Drawing.Point(22, 149);
		this.cbCloseParentheses.Name = StringResources.GetResourceString(-753138747);
		this.cbCloseParentheses.Size = new System.Drawing.Size(184, 15);
		this.cbCloseParentheses.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbCloseParentheses.TabIndex = 7;
		this.cbCloseParentheses.Text = StringResources.GetResourceString(-753138729);
		this.cbCloseParentheses.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// checkBoxX4
		// 
		this.checkBoxX4.AutoSize = true;
		this.checkBoxX4.BackColor = System.Drawing.Color.Transparent;
		this.checkBoxX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.checkBoxX4.Location = new System.Drawing.Point(22, 128);
		this.checkBoxX4.Name = StringResources.GetResourceString(-753139699);
		this.checkBoxX4.Size = new System.Drawing.Size(233, 15);
		this.checkBoxX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.checkBoxX4.TabIndex = 6;
		this.checkBoxX4.Text = StringResources.GetResourceString(-753139682);
		this.checkBoxX4.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertCreateGlobalVariables
		// 
		this.cbConvertCreateGlobalVariables.AutoSize = true;
		this.cbConvertCreateGlobalVariables.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertCreateGlobalVariables.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertCreateGlobalVariables.Enabled = false;
		this.cbConvertCreateGlobalVariables.Location = new System.Drawing.Point(22, 107);
		this.cbConvertCreateGlobalVariables.Name = StringResources.GetResourceString(-753139646);
		this.cbConvertCreateGlobalVariables.Size = new System.Drawing.Size(182, 15);
		this.cbConvertCreateGlobalVariables.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertCreateGlobalVariables.TabIndex = 5;
		this.cbConvertCreateGlobalVariables.Text = StringResources.GetResourceString(-753139603);
		this.cbConvertCreateGlobalVariables.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertModulesToFlatCode
		// 
		this.cbConvertModulesToFlatCode.AutoSize = true;
		this.cbConvertModulesToFlatCode.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertModulesToFlatCode.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertModulesToFlatCode.Location = new System.Drawing.Point(22, 86);
		this.cbConvertModulesToFlatCode.Name = StringResources.GetResourceString(-753139559);
		this.cbConvertModulesToFlatCode.Size = new System.Drawing.Size(207, 15);
		this.cbConvertModulesToFlatCode.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertModulesToFlatCode.TabIndex = 4;
		this.cbConvertModulesToFlatCode.Text = StringResources.GetResourceString(-753139551);
		this.cbConvertModulesToFlatCode.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertWebPanels
		// 
		this.cbConvertWebPanels.AutoSize = true;
		this.cbConvertWebPanels.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertWebPanels.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertWebPanels.Location = new System.Drawing.Point(22, 65);
		this.cbConvertWebPanels.Name = StringResources.GetResourceString(-753139495);
		this.cbConvertWebPanels.Size = new System.Drawing.Size(291, 15);
		this.cbConvertWebPanels.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertWebPanels.TabIndex = 3;
		this.cbConvertWebPanels.Text = StringResources.GetResourceString(-753139487);
		this.cbConvertWebPanels.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertArrayInDim
		// 
		this.cbConvertArrayInDim.AutoSize = true;
		this.cbConvertArrayInDim.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertArrayInDim.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertArrayInDim.Enabled = false;
		this.cbConvertArrayInDim.Location = new System.Drawing.Point(22, 44);
		this.cbConvertArrayInDim.Name = StringResources.GetResourceString(-753139411);
		this.cbConvertArrayInDim.Size = new System.Drawing.Size(332, 15);
		this.cbConvertArrayInDim.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertArrayInDim.TabIndex = 2;
		this.cbConvertArrayInDim.Text = StringResources.GetResourceString(-753139393);
		this.cbConvertArrayInDim.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// expandablePanelSyntaxHighLight
		// 
		this.expandablePanelSyntaxHighLight.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanelSyntaxHighLight.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanelSyntaxHighLight.Controls.Add(this.chbPrettyPrintOutput);
		this.expandablePanelSyntaxHighLight.Controls.Add(this.labelX5);
		this.expandablePanelSyntaxHighLight.Controls.Add(this.comboBoxEx1);
		this.expandablePanelSyntaxHighLight.Controls.Add(this.cbMoveJumpCountToVariables);
		this.expandablePanelSyntaxHighLight.Controls.Add(this.checkBoxX1);
		this.expandablePanelSyntaxHighLight.Controls.Add(this.cbConvertTableSort);
		this.expandablePanelSyntaxHighLight.Controls.Add(this.cbConvertArrayInit);
		this.expandablePanelSyntaxHighLight.Controls.Add(this.cbConvertArrayComplete);
		this.expandablePanelSyntaxHighLight.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanelSyntaxHighLight.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanelSyntaxHighLight.Location = new System.Drawing.Point(0, 0);
		this.expandablePanelSyntaxHighLight.Name = StringResources.GetResourceString(-753139341);
		this.expandablePanelSyntaxHighLight.Size = new System.Drawing.Size(582, 180);
		this.expandablePanelSyntaxHighLight.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelSyntaxHighLight.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelSyntaxHighLight.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanelSyntaxHighLight.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanelSyntaxHighLight.Style.GradientAngle = 90;
		this.expandablePanelSyntaxHighLight.TabIndex = 0;
		this.expandablePanelSyntaxHighLight.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelSyntaxHighLight.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelSyntaxHighLight.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanelSyntaxHighLight.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanelSyntaxHighLight.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanelSyntaxHighLight.TitleStyle.GradientAngle = 90;
		this.expandablePanelSyntaxHighLight.TitleText = StringResources.GetResourceString(-753139323);
		// 
		// chbPrettyPrintOutput
		// 
		this.chbPrettyPrintOutput.AutoSize = true;
		this.chbPrettyPrintOutput.BackColor = System.Drawing.Color.Transparent;
		this.chbPrettyPrintOutput.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.chbPrettyPrintOutput.Location = new System.Drawing.Point(22, 129);
		this.chbPrettyPrintOutput.Name = StringResources.GetResourceString(-753139308);
		this.chbPrettyPrintOutput.Size = new System.Drawing.Size(96, 15);
		this.chbPrettyPrintOutput.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.chbPrettyPrintOutput.TabIndex = 8;
		this.chbPrettyPrintOutput.Text = StringResources.GetResourceString(-753139268);
		this.chbPrettyPrintOutput.CheckedChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// labelX5
		// 
		this.labelX5.AutoSize = true;
		this.labelX5.BackColor = System.Drawing.Color.Transparent;
		this.labelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.labelX5.Location = new System.Drawing.Point(286, 124);
		this.labelX5.Name = StringResources.GetResourceString(-753139261);
		this.labelX5.Size = new System.Drawing.Size(105, 15);
		this.labelX5.TabIndex = 7;
		this.labelX5.Text = StringResources.GetResourceString(-753139241);
		// 
		// comboBoxEx1
		// 
		this.comboBoxEx1.DisplayMember = StringResources.GetResourceString(-753103055);
		this.comboBoxEx1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
		this.comboBoxEx1.ForeColor = System.Drawing.Color.Black;
		this.comboBoxEx1.FormattingEnabled = true;
		this.comboBoxEx1.ItemHeight = 14;
		this.comboBoxEx1.Items.AddRange(new object[] {
			this.comboItem23,
			this.comboItem24,
			this.comboItem25,
			this.comboItem26});
		this.comboBoxEx1.Location = new System.Drawing.Point(286, 145);
		this.comboBoxEx1.Name = StringResources.GetResourceString(-753139213);
		this.comboBoxEx1.Size = new System.Drawing.Size(121, 20);
		this.comboBoxEx1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.comboBoxEx1.TabIndex = 6;
		this.comboBoxEx1.SelectedIndexChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// comboItem23
		// 
		this.comboItem23.Text = StringResources.GetResourceString(-753092000);
		// 
		// comboItem24
		// 
		this.comboItem24.Text = StringResources.GetResourceString(-753138169);
		// 
		// comboItem25
		// 
		this.comboItem25.Text = StringResources.GetResourceString(-753098446);
		// 
		// comboItem26
		// 
		this.comboItem26.Text = StringResources.GetResourceString(-753096017);
		// 
		// cbMoveJumpCountToVariables
		// 
		this.cbMoveJumpCountToVariables.AutoSize = true;
		this.cbMoveJumpCountToVariables.BackColor = System.Drawing.Color.Transparent;
		this.cbMoveJumpCountToVariables.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbMoveJumpCountToVariables.Location = new System.Drawing.Point(22, 46);
		this.cbMoveJumpCountToVariables.Name = StringResources.GetResourceString(-753138157);
		this.cbMoveJumpCountToVariables.Size = new System.Drawing.Size(171, 15);
		this.cbMoveJumpCountToVariables.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbMoveJumpCountToVariables.TabIndex = 5;
		this.cbMoveJumpCountToVariables.Text = StringResources.GetResourceString(-753138137);
		this.cbMoveJumpCountToVariables.CheckedChanged += new System.EventHandler(this.SelectedSrcDirectory_Change);
		this.cbMoveJumpCountToVariables.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// checkBoxX1
		// 
		this.checkBoxX1.AutoSize = true;
		this.checkBoxX1.BackColor = System.Drawing.Color.Transparent;
		this.checkBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.checkBoxX1.Location = new System.Drawing.Point(22, 150);
		this.checkBoxX1.Name = StringResources.GetResourceString(-753138088);
		this.checkBoxX1.Size = new System.Drawing.Size(103, 15);
		this.checkBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.checkBoxX1.TabIndex = 4;
		this.checkBoxX1.Text = StringResources.GetResourceString(-753138069);
		this.checkBoxX1.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertTableSort
		// 
		this.cbConvertTableSort.AutoSize = true;
		this.cbConvertTableSort.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertTableSort.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertTableSort.Location = new System.Drawing.Point(22, 109);
		this.cbConvertTableSort.Name = StringResources.GetResourceString(-753138064);
		this.cbConvertTableSort.Size = new System.Drawing.Size(111, 15);
		this.cbConvertTableSort.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertTableSort.TabIndex = 3;
		this.cbConvertTableSort.Text = StringResources.GetResourceString(-753138042);
		this.cbConvertTableSort.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertArrayInit
		// 
		this.cbConvertArrayInit.AutoSize = true;
		this.cbConvertArrayInit.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertArrayInit.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertArrayInit.Location = new System.Drawing.Point(22, 88);
		this.cbConvertArrayInit.Name = StringResources.GetResourceString(-753138011);
		this.cbConvertArrayInit.Size = new System.Drawing.Size(160, 15);
		this.cbConvertArrayInit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertArrayInit.TabIndex = 2;
		this.cbConvertArrayInit.Text = StringResources.GetResourceString(-753137976);
		this.cbConvertArrayInit.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertArrayComplete
		// 
		this.cbConvertArrayComplete.AutoSize = true;
		this.cbConvertArrayComplete.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertArrayComplete.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertArrayComplete.Location = new System.Drawing.Point(22, 67);
		this.cbConvertArrayComplete.Name = StringResources.GetResourceString(-753137942);
		this.cbConvertArrayComplete.Size = new System.Drawing.Size(335, 15);
		this.cbConvertArrayComplete.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertArrayComplete.TabIndex = 1;
		this.cbConvertArrayComplete.Text = StringResources.GetResourceString(-753137936);
		this.cbConvertArrayComplete.CheckedChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		this.cbConvertArrayComplete.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// superTabItem1
		// 
		this.superTabItem1.AttachedControl = this.superTabControlPanel1;
		this.superTabItem1.GlobalItem = false;
		this.superTabItem1.Name = StringResources.GetResourceString(-753132759);
		this.superTabItem1.Text = StringResources.GetResourceString(-753137866);
		// 
		// superTabControlPanelColors
		// 
		this.superTabControlPanelColors.Controls.Add(this.expandablePanel5);
		this.superTabControlPanelColors.Controls.Add(this.expandablePanelEditor);
		this.superTabControlPanelColors.Controls.Add(this.expandablePanelColors);
		this.superTabControlPanelColors.Dock = System.Windows.Forms.DockStyle.Fill;
		this.superTabControlPanelColors.Location = new System.Drawing.Point(152, 0);
		this.superTabControlPanelColors.Name = StringResources.GetResourceString(-753137851);
		this.superTabControlPanelColors.Size = new System.Drawing.Size(582, 505);
		this.superTabControlPanelColors.TabIndex = 0;
		this.superTabControlPanelColors.TabItem = this.superTabItemColors;
		// 
		// expandablePanel5
		// 
		this.expandablePanel5.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel5.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel5.Controls.Add(this.btnShowLineConcernment);
		this.expandablePanel5.Controls.Add(this.cbAutoDisableCodeHighLight);
		this.expandablePanel5.Controls.Add(this.cbConvertPreprocessedOnly);
		this.expandablePanel5.Controls.Add(this.cbConvertGosubsToFlatCode);
		this.expandablePanel5.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel5.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel5.Location = new System.Drawing.Point(0, 304);
		this.expandablePanel5.Name = StringResources.GetResourceString(-753076671);
		this.expandablePanel5.Size = new System.Drawing.Size(582, 136);
		this.expandablePanel5.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel5.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel5.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel5.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel5.Style.GradientAngle = 90;
		this.expandablePanel5.TabIndex = 8;
		this.expandablePanel5.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel5.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel5.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel5.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel5.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel5.TitleStyle.GradientAngle = 90;
		this.expandablePanel5.TitleText = StringResources.GetResourceString(-753106563);
		// 
		// btnShowLineConcernment
		// 
		this.btnShowLineConcernment.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.btnShowLineConcernment.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		this.btnShowLineConcernment.Location = new System.Drawing.Point(419, 96);
		this.btnShowLineConcernment.Name = StringResources.GetResourceString(-753137833);
		this.btnShowLineConcernment.Size = new System.Drawing.Size(141, 23);
		this.btnShowLineConcernment.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.btnShowLineConcernment.TabIndex = 4;
		this.btnShowLineConcernment.Text = StringResources.GetResourceString(-753137795);
		this.btnShowLineConcernment.Click += new System.EventHandler(this.btnShowLineConcernment_Click);
		// 
		// cbAutoDisableCodeHighLight
		// 
		this.cbAutoDisableCodeHighLight.AutoSize = true;
		this.cbAutoDisableCodeHighLight.BackColor = System.Drawing.Color.Transparent;
		this.cbAutoDisableCodeHighLight.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbAutoDisableCodeHighLight.Location = new System.Drawing.Point(299, 40);
		this.cbAutoDisableCodeHighLight.Name = StringResources.GetResourceString(-753137785);
		this.cbAutoDisableCodeHighLight.Size = new System.Drawing.Size(194, 15);
		this.cbAutoDisableCodeHighLight.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbAutoDisableCodeHighLight.TabIndex = 3;
		this.cbAutoDisableCodeHighLight.Text = StringResources.GetResourceString(-753137770);
		this.cbAutoDisableCodeHighLight.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertPreprocessedOnly
		// 
		this.cbConvertPreprocessedOnly.AutoSize = true;
		this.cbConvertPreprocessedOnly.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertPreprocessedOnly.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertPreprocessedOnly.Location = new System.Drawing.Point(13, 61);
		this.cbConvertPreprocessedOnly.Name = StringResources.GetResourceString(-753137727);
		this.cbConvertPreprocessedOnly.Size = new System.Drawing.Size(200, 15);
		this.cbConvertPreprocessedOnly.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertPreprocessedOnly.TabIndex = 2;
		this.cbConvertPreprocessedOnly.Text = StringResources.GetResourceString(-753137709);
		this.cbConvertPreprocessedOnly.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertGosubsToFlatCode
		// 
		this.cbConvertGosubsToFlatCode.AutoSize = true;
		this.cbConvertGosubsToFlatCode.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertGosubsToFlatCode.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertGosubsToFlatCode.Location = new System.Drawing.Point(13, 40);
		this.cbConvertGosubsToFlatCode.Name = StringResources.GetResourceString(-753138676);
		this.cbConvertGosubsToFlatCode.Size = new System.Drawing.Size(222, 15);
		this.cbConvertGosubsToFlatCode.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertGosubsToFlatCode.TabIndex = 1;
		this.cbConvertGosubsToFlatCode.Text = StringResources.GetResourceString(-753138669);
		this.cbConvertGosubsToFlatCode.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// expandablePanelEditor
		// 
		this.expandablePanelEditor.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanelEditor.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanelEditor.Controls.Add(this.cbWriteDebugMessages);
		this.expandablePanelEditor.Controls.Add(this.checkBoxX2);
		this.expandablePanelEditor.Controls.Add(this.checkBoxX3);
		this.expandablePanelEditor.Controls.Add(this.oFtp_Password);
		this.expandablePanelEditor.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanelEditor.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanelEditor.Location = new System.Drawing.Point(0, 185);
		this.expandablePanelEditor.Name = StringResources.GetResourceString(-753138623);
		this.expandablePanelEditor.Size = new System.Drawing.Size(582, 119);
		this.expandablePanelEditor.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelEditor.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelEditor.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanelEditor.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanelEditor.Style.GradientAngle = 90;
		this.expandablePanelEditor.TabIndex = 7;
		this.expandablePanelEditor.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelEditor.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelEditor.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanelEditor.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanelEditor.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanelEditor.TitleStyle.GradientAngle = 90;
		this.expandablePanelEditor.TitleText = StringResources.GetResourceString(-753138606);
		// 
		// cbWriteDebugMessages
		// 
		this.cbWriteDebugMessages.AutoSize = true;
		this.cbWriteDebugMessages.BackColor = System.Drawing.Color.Transparent;
		this.cbWriteDebugMessages.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbWriteDebugMessages.Location = new System.Drawing.Point(298, 81);
		this.cbWriteDebugMessages.Name = StringResources.GetResourceString(-753138589);
		this.cbWriteDebugMessages.Size = new System.Drawing.Size(131, 15);
		this.cbWriteDebugMessages.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbWriteDebugMessages.TabIndex = 10;
		this.cbWriteDebugMessages.Text = StringResources.GetResourceString(-753138550);
		this.cbWriteDebugMessages.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// checkBoxX2
		// 
		this.checkBoxX2.AutoSize = true;
		this.checkBoxX2.BackColor = System.Drawing.Color.Transparent;
		this.checkBoxX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.checkBoxX2.Location = new System.Drawing.Point(298, 60);
		this.checkBoxX2.Name = StringResources.GetResourceString(-753138519);
		this.checkBoxX2.Size = new System.Drawing.Size(154, 15);
		this.checkBoxX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.checkBoxX2.TabIndex = 9;
		this.checkBoxX2.Text = StringResources.GetResourceString(-753138498);
		this.checkBoxX2.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// checkBoxX3
		// 
		this.checkBoxX3.AutoSize = true;
		this.checkBoxX3.BackColor = System.Drawing.Color.Transparent;
		this.checkBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.checkBoxX3.Location = new System.Drawing.Point(299, 39);
		this.checkBoxX3.Name = StringResources.GetResourceString(-753138479);
		this.checkBoxX3.Size = new System.Drawing.Size(145, 15);
		this.checkBoxX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.checkBoxX3.TabIndex = 8;
		this.checkBoxX3.Text = StringResources.GetResourceString(-753138457);
		this.checkBoxX3.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// oFtp_Password
		// 
		this.oFtp_Password.BackColor = System.Drawing.Color.Transparent;
		this.oFtp_Password.Location = new System.Drawing.Point(16, 39);
		this.oFtp_Password.Name = StringResources.GetResourceString(-753138428);
		this.oFtp_Password.SelectFont(string.Empty);
		this.oFtp_Password.SetFontSize(0);
		this.oFtp_Password.Size = new System.Drawing.Size(241, 39);
		this.oFtp_Password.TabIndex = 5;
		this.oFtp_Password.Text = StringResources.GetResourceString(-753138413);
		this.oFtp_Password.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// expandablePanelColors
		// 
		this.expandablePanelColors.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanelColors.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanelColors.Controls.Add(this.labelX3);
		this.expandablePanelColors.Controls.Add(this.cbTextLightDark);
		this.expandablePanelColors.Controls.Add(this.ForeColor2);
		this.expandablePanelColors.Controls.Add(this.ForeColor1);
		this.expandablePanelColors.Controls.Add(this.BackColor1);
		this.expandablePanelColors.Controls.Add(this.BackColor2);
		this.expandablePanelColors.Controls.Add(this.BackColor3);
		this.expandablePanelColors.Controls.Add(this.BackColorMulti);
		this.expandablePanelColors.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanelColors.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanelColors.Location = new System.Drawing.Point(0, 0);
		this.expandablePanelColors.Name = StringResources.GetResourceString(-753138357);
		this.expandablePanelColors.Size = new System.Drawing.Size(582, 185);
		this.expandablePanelColors.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelColors.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelColors.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanelColors.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanelColors.Style.GradientAngle = 90;
		this.expandablePanelColors.TabIndex = 9;
		this.expandablePanelColors.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelColors.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelColors.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanelColors.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanelColors.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanelColors.TitleStyle.GradientAngle = 90;
		this.expandablePanelColors.TitleText = StringResources.GetResourceString(-753076699);
		// 
		// labelX3
		// 
		this.labelX3.BackColor = System.Drawing.Color.Transparent;
		this.labelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.labelX3.Location = new System.Drawing.Point(16, 39);
		this.labelX3.Name = StringResources.GetResourceString(-753138341);
		this.labelX3.Size = new System.Drawing.Size(75, 23);
		this.labelX3.TabIndex = 8;
		this.labelX3.Text = StringResources.GetResourceString(-753138322);
		// 
		// cbTextLightDark
		// 
		this.cbTextLightDark.DisplayMember = StringResources.GetResourceString(-753103055);
		this.cbTextLightDark.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
		this.cbTextLightDark.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cbTextLightDark.ForeColor = System.Drawing.Color.Black;
		this.cbTextLightDark.FormattingEnabled = true;
		this.cbTextLightDark.ItemHeight = 14;
		this.cbTextLightDark.Items.AddRange(new object[] {
			this.comboItem7,
			this.comboItem12,
			this.comboItem13});
		this.cbTextLightDark.Location = new System.Drawing.Point(102, 41);
		this.cbTextLightDark.Name = StringResources.GetResourceString(-753138319);
		this.cbTextLightDark.Size = new System.Drawing.Size(133, 20);
		this.cbTextLightDark.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbTextLightDark.TabIndex = 7;
		this.cbTextLightDark.SelectedIndexChanged += new System.EventHandler(this.cbTextLightDark_SelectedIndexChanged);
		this.cbTextLightDark.Click += new System.EventHandler(this.cbTextLightDark_Click);
		// 
		// comboItem7
		// 
		this.comboItem7.Text = StringResources.GetResourceString(-753138303);
		// 
		// comboItem12
		// 
		this.comboItem12.Text = StringResources.GetResourceString(-753138278);
		// 
		// comboItem13
		// 
		this.comboItem13.Text = StringResources.GetResourceString(-753138262);
		// 
		// ForeColor2
		// 
		this.ForeColor2.BackColor = System.Drawing.Color.Transparent;
		this.ForeColor2.SetCaption(StringResources.GetResourceString(-753138265));
		this.ForeColor2.SetFaceColor(System.Drawing.Color.White);
		this.ForeColor2.Location = new System.Drawing.Point(249, 142);
		this.ForeColor2.Name = StringResources.GetResourceString(-753138235);
		this.ForeColor2.SetOleColor(16777215);
		this.ForeColor2.Size = new System.Drawing.Size(175, 28);
		this.ForeColor2.SetButtonStyle(default(ColorButton.ButtonStyle));
		this.ForeColor2.TabIndex = 6;
		this.ForeColor2.AddColorChangedHandler(new System.EventHandler(this.fOptions_ChangeProperty));
		// 
		// ForeColor1
		// 
		this.ForeColor1.BackColor = System.Drawing.Color.Transparent;
		this.ForeColor1.SetCaption(StringResources.GetResourceString(-753138195));
		this.ForeColor1.SetFaceColor(System.Drawing.Color.White);
		this.ForeColor1.Location = new System.Drawing.Point(249, 108);
		this.ForeColor1.Name = StringResources.GetResourceString(-753138185);
		this.ForeColor1.SetOleColor(16777215);
		this.ForeColor1.Size = new System.Drawing.Size(175, 28);
		this.ForeColor1.SetButtonStyle(default(ColorButton.ButtonStyle));
		this.ForeColor1.TabIndex = 5;
		this.ForeColor1.AddColorChangedHandler(new System.EventHandler(this.fOptions_ChangeProperty));
		// 
		// BackColor1
		// 
		this.BackColor1.BackColor = System.Drawing.Color.Transparent;
		this.BackColor1.SetCaption(StringResources.GetResourceString(-753124857));
		this.BackColor1.SetFaceColor(System.Drawing.Color.White);
		this.BackColor1.Location = new System.Drawing.Point(16, 74);
		this.BackColor1.Name = StringResources.GetResourceString(-753124807);
		this.BackColor1.SetOleColor(16777215);
		this.BackColor1.Size = new System.Drawing.Size(175, 28);
		this.BackColor1.SetButtonStyle(default(ColorButton.ButtonStyle));
		this.BackColor1.TabIndex = 1;
		this.BackColor1.AddColorChangedHandler(new System.EventHandler(this.fOptions_ChangeProperty));
		// 
		// BackColor2
		// 
		this.BackColor2.BackColor = System.Drawing.Color.Transparent;
		this.BackColor2.SetCaption(StringResources.GetResourceString(-753124789));
		this.BackColor2.SetFaceColor(System.Drawing.Color.White);
		this.BackColor2.Location = new System.Drawing.Point(16, 108);
		this.BackColor2.Name = StringResources.GetResourceString(-753124760);
		this.BackColor2.SetOleColor(16777215);
		this.BackColor2.Size = new System.Drawing.Size(175, 28);
		this.BackColor2.SetButtonStyle(default(ColorButton.ButtonStyle));
		this.BackColor2.TabIndex = 2;
		this.BackColor2.AddColorChangedHandler(new System.EventHandler(this.fOptions_ChangeProperty));
		// 
		// BackColor3
		// 
		this.BackColor3.BackColor = System.Drawing.Color.Transparent;
		this.BackColor3.SetCaption(StringResources.GetResourceString(-753124742));
		this.BackColor3.SetFaceColor(System.Drawing.Color.White);
		this.BackColor3.Location = new System.Drawing.Point(249, 74);
		this.BackColor3.Name = StringResources.GetResourceString(-753124706);
		this.BackColor3.SetOleColor(16777215);
		this.BackColor3.Size = new System.Drawing.Size(175, 28);
		this.BackColor3.SetButtonStyle(default(ColorButton.ButtonStyle));
		this.BackColor3.TabIndex = 3;
		this.BackColor3.AddColorChangedHandler(new System.EventHandler(this.fOptions_ChangeProperty));
		// 
		// BackColorMulti
		// 
		this.BackColorMulti.BackColor = System.Drawing.Color.Transparent;
		this.BackColorMulti.SetCaption(StringResources.GetResourceString(-753124703));
		this.BackColorMulti.SetFaceColor(System.Drawing.Color.White);
		this.BackColorMulti.Location = new System.Drawing.Point(16, 142);
		this.BackColorMulti.Name = StringResources.GetResourceString(-753124642);
		this.BackColorMulti.SetOleColor(16777215);
		this.BackColorMulti.Size = new System.Drawing.Size(230, 28);
		this.BackColorMulti.SetButtonStyle(default(ColorButton.ButtonStyle));
		this.BackColorMulti.TabIndex = 4;
		this.BackColorMulti.AddColorChangedHandler(new System.EventHandler(this.fOptions_ChangeProperty));
		this.BackColorMulti.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// superTabItemColors
		// 
		this.superTabItemColors.AttachedControl = this.superTabControlPanelColors;
		this.superTabItemColors.GlobalItem = false;
		this.superTabItemColors.Name = StringResources.GetResourceString(-753132469);
		this.superTabItemColors.Text = StringResources.GetResourceString(-753138606);
		// 
		// superTabControlPanel3
		// 
		this.superTabControlPanel3.Controls.Add(this.expandablePanel1);
		this.superTabControlPanel3.Controls.Add(this.expandablePanel3);
		this.superTabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill;
		this.superTabControlPanel3.Location = new System.Drawing.Point(152, 0);
		this.superTabControlPanel3.Name = StringResources.GetResourceString(-753124637);
		this.superTabControlPanel3.Size = new System.Drawing.Size(582, 505);
		this.superTabControlPanel3.TabIndex = 0;
		this.superTabControlPanel3.TabItem = this.superTabItem3;
		// 
		// expandablePanel1
		// 
		this.expandablePanel1.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel1.Controls.Add(this.btnReset);
		this.expandablePanel1.Controls.Add(this.btnSelectTempFolder);
		this.expandablePanel1.Controls.Add(this.tbDebugTraceFolder);
		this.expandablePanel1.Controls.Add(this.labelX1);
		this.expandablePanel1.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel1.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel1.Location = new System.Drawing.Point(0, 169);
		this.expandablePanel1.Name = StringResources.GetResourceString(-753124624);
		this.expandablePanel1.Size = new System.Drawing.Size(582, 125);
		this.expandablePanel1.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel1.Style.GradientAngle = 90;
		this.expandablePanel1.TabIndex = 1;
		this.expandablePanel1.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel1.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel1.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel1.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel1.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel1.TitleStyle.GradientAngle = 90;
		this.expandablePanel1.TitleText = StringResources.GetResourceString(-753124583);
		// 
		// btnReset
		// 
		this.btnReset.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.btnReset.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		this.btnReset.Location = new System.Drawing.Point(493, 64);
		this.btnReset.Name = StringResources.GetResourceString(-753124576);
		this.btnReset.Size = new System.Drawing.Size(75, 23);
		this.btnReset.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.btnReset.TabIndex = 6;
		this.btnReset.Text = StringResources.GetResourceString(-753124536);
		this.btnReset.Click += new System.EventHandler(this.btnReset_Click);
		// 
		// btnSelectTempFolder
		// 
		this.btnSelectTempFolder.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.btnSelectTempFolder.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		this.btnSelectTempFolder.Location = new System.Drawing.Point(406, 64);
		this.btnSelectTempFolder.Name = StringResources.GetResourceString(-753124520);
		this.btnSelectTempFolder.Size = new System.Drawing.Size(75, 23);
		this.btnSelectTempFolder.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.btnSelectTempFolder.TabIndex = 5;
		this.btnSelectTempFolder.Text = StringResources.GetResourceString(-753102890);
		this.btnSelectTempFolder.Click += new System.EventHandler(this.btnSelectTempFolder_Click);
		// 
		// tbDebugTraceFolder
		// 
		this.tbDebugTraceFolder.BackColor = System.Drawing.Color.White;
		this.tbDebugTraceFolder.Border.Class = StringResources.GetResourceString(-753102941);
		this.tbDebugTraceFolder.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.tbDebugTraceFolder.DisabledBackColor = System.Drawing.Color.White;
		this.tbDebugTraceFolder.ForeColor = System.Drawing.Color.Black;
		this.tbDebugTraceFolder.Location = new System.Drawing.Point(21, 67);
		this.tbDebugTraceFolder.Name = StringResources.GetResourceString(-753124497);
		this.tbDebugTraceFolder.Size = new System.Drawing.Size(379, 20);
		this.tbDebugTraceFolder.TabIndex = 3;
		this.tbDebugTraceFolder.TextChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// labelX1
		// 
		this.labelX1.AutoSize = true;
		this.labelX1.BackColor = System.Drawing.Color.Transparent;
		this.labelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.labelX1.Location = new System.Drawing.Point(21, 46);
		this.labelX1.Name = StringResources.GetResourceString(-753124496);
		this.labelX1.Size = new System.Drawing.Size(39, 15);
		this.labelX1.TabIndex = 2;
		this.labelX1.Text = StringResources.GetResourceString(-753090866);
		// 
		// expandablePanel3
		// 
		this.expandablePanel3.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel3.Controls.Add(this.buttonX1);
		this.expandablePanel3.Controls.Add(this.tbMaximumFolderSize);
		this.expandablePanel3.Controls.Add(this.labelX2);
		this.expandablePanel3.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel3.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel3.Location = new System.Drawing.Point(0, 0);
		this.expandablePanel3.Name = StringResources.GetResourceString(-753124475);
		this.expandablePanel3.Size = new System.Drawing.Size(582, 169);
		this.expandablePanel3.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel3.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel3.Style.GradientAngle = 90;
		this.expandablePanel3.TabIndex = 0;
		this.expandablePanel3.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel3.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel3.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel3.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel3.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel3.TitleStyle.GradientAngle = 90;
		this.expandablePanel3.TitleText = StringResources.GetResourceString(-753124459);
		// 
		// buttonX1
		// 
		this.buttonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.buttonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		this.buttonX1.Location = new System.Drawing.Point(204, 111);
		this.buttonX1.Name = StringResources.GetResourceString(-753124422);
		this.buttonX1.Size = new System.Drawing.Size(75, 23);
		this.buttonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.buttonX1.TabIndex = 4;
		this.buttonX1.Text = StringResources.GetResourceString(-753124406);
		// 
		// tbMaximumFolderSize
		// 
		this.tbMaximumFolderSize.BackColor = System.Drawing.Color.White;
		this.tbMaximumFolderSize.Border.Class = StringResources.GetResourceString(-753102941);
		this.tbMaximumFolderSize.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.tbMaximumFolderSize.DisabledBackColor = System.Drawing.Color.White;
		this.tbMaximumFolderSize.ForeColor = System.Drawing.Color.Black;
		this.tbMaximumFolderSize.Location = new System.Drawing.Point(21, 67);
		this.tbMaximumFolderSize.Name = StringResources.GetResourceString(-753124390);
		this.tbMaximumFolderSize.Size = new System.Drawing.Size(379, 20);
		this.tbMaximumFolderSize.TabIndex = 3;
		// 
		// labelX2
		// 
		this.labelX2.AutoSize = true;
		this.labelX2.BackColor = System.Drawing.Color.Transparent;
		this.labelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.labelX2.Location = new System.Drawing.Point(21, 46);
		this.labelX2.Name = StringResources.GetResourceString(-753124370);
		this.labelX2.Size = new System.Drawing.Size(75, 15);
		this.labelX2.TabIndex = 2;
		this.labelX2.Text = StringResources.GetResourceString(-753124366);
		// 
		// superTabItem3
		// 
		this.superTabItem3.AttachedControl = this.superTabControlPanel3;
		this.superTabItem3.GlobalItem = false;
		this.superTabItem3.Name = StringResources.GetResourceString(-753076716);
		this.superTabItem3.Text = StringResources.GetResourceString(-753125352);
		// 
		// superTabControlPanel4
		// 
		this.superTabControlPanel4.Controls.Add(this.expandablePanel7);
		this.superTabControlPanel4.Controls.Add(this.expandablePanel6);
		this.superTabControlPanel4.Controls.Add(this.expandablePanel4);
		this.superTabControlPanel4.Dock = System.Windows.Forms.DockStyle.Fill;
		this.superTabControlPanel4.Location = new System.Drawing.Point(152, 0);
		this.superTabControlPanel4.Name = StringResources.GetResourceString(-753125353);
		this.superTabControlPanel4.Size = new System.Drawing.Size(582, 505);
		this.superTabControlPanel4.TabIndex = 0;
		this.superTabControlPanel4.TabItem = this.superTabItem4;
		// 
		// expandablePanel7
		// 
		this.expandablePanel7.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel7.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel7.Controls.Add(this.nameBox);
		this.expandablePanel7.Controls.Add(this.nameLabel);
		this.expandablePanel7.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel7.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel7.Location = new System.Drawing.Point(0, 229);
		this.expandablePanel7.Name = StringResources.GetResourceString(-753125339);
		this.expandablePanel7.Size = new System.Drawing.Size(582, 117);
		this.expandablePanel7.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel7.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel7.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel7.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel7.Style.GradientAngle = 90;
		this.expandablePanel7.TabIndex = 16;
		this.expandablePanel7.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel7.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel7.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel7.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel7.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel7.TitleStyle.GradientAngle = 90;
		this.expandablePanel7.TitleText = StringResources.GetResourceString(-753125302);
		// 
		// nameBox
		// 
		this.nameBox.Location = new System.Drawing.Point(21, 60);
		this.nameBox.Name = StringResources.GetResourceString(-753125281);
		this.nameBox.Size = new System.Drawing.Size(390, 20);
		this.nameBox.TabIndex = 1;
		this.nameBox.Text = StringResources.GetResourceString(-753137645);
		this.nameBox.TextChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// nameLabel
		// 
		this.nameLabel.AutoSize = true;
		this.nameLabel.BackColor = System.Drawing.Color.Transparent;
		this.nameLabel.Location = new System.Drawing.Point(18, 44);
		this.nameLabel.Name = StringResources.GetResourceString(-753125276);
		this.nameLabel.Size = new System.Drawing.Size(343, 13);
		this.nameLabel.TabIndex = 13;
		this.nameLabel.Text = StringResources.GetResourceString(-753125238);
		// 
		// expandablePanel6
		// 
		this.expandablePanel6.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel6.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel6.Controls.Add(this.folderBrowseButton);
		this.expandablePanel6.Controls.Add(this.altFolderBrowseButton);
		this.expandablePanel6.Controls.Add(this.altFolderBox);
		this.expandablePanel6.Controls.Add(this.altFolderLabel);
		this.expandablePanel6.Controls.Add(this.folderBox);
		this.expandablePanel6.Controls.Add(this.folderLabel);
		this.expandablePanel6.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel6.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel6.Location = new System.Drawing.Point(0, 111);
		this.expandablePanel6.Name = StringResources.GetResourceString(-753125178);
		this.expandablePanel6.Size = new System.Drawing.Size(582, 118);
		this.expandablePanel6.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel6.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel6.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel6.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel6.Style.GradientAngle = 90;
		this.expandablePanel6.TabIndex = 15;
		this.expandablePanel6.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel6.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel6.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel6.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel6.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel6.TitleStyle.GradientAngle = 90;
		this.expandablePanel6.TitleText = StringResources.GetResourceString(-753125152);
		// 
		// folderBrowseButton
		// 
		this.folderBrowseButton.Location = new System.Drawing.Point(444, 70);
		this.folderBrowseButton.Name = StringResources.GetResourceString(-753125130);
		this.folderBrowseButton.Size = new System.Drawing.Size(28, 20);
		this.folderBrowseButton.TabIndex = 19;
		this.folderBrowseButton.Text = StringResources.GetResourceString(-753092491);
		this.folderBrowseButton.UseVisualStyleBackColor = true;
		this.folderBrowseButton.Click += new System.EventHandler(this.folderBrowseButton_Click);
		// 
		// altFolderBrowseButton
		// 
		this.altFolderBrowseButton.Location = new System.Drawing.Point(444, 41);
		this.altFolderBrowseButton.Name = StringResources.GetResourceString(-753125117);
		this.altFolderBrowseButton.Size = new System.Drawing.Size(28, 20);
		this.altFolderBrowseButton.TabIndex = 18;
		this.altFolderBrowseButton.Text = StringResources.GetResourceString(-753092491);
		this.altFolderBrowseButton.UseVisualStyleBackColor = true;
		this.altFolderBrowseButton.Click += new System.EventHandler(this.FileDialogBrowse);
		// 
		// altFolderBox
		// 
		this.altFolderBox.Location = new System.Drawing.Point(129, 71);
		this.altFolderBox.Name = StringResources.GetResourceString(-753125089);
		this.altFolderBox.Size = new System.Drawing.Size(309, 20);
		this.altFolderBox.TabIndex = 14;
		this.altFolderBox.Text = StringResources.GetResourceString(-753125088);
		this.altFolderBox.TextChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// altFolderLabel
		// 
		this.altFolderLabel.AutoSize = true;
		this.altFolderLabel.BackColor = System.Drawing.Color.Transparent;
		this.altFolderLabel.Location = new System.Drawing.Point(18, 74);
		this.altFolderLabel.Name = StringResources.GetResourceString(-753125072);
		this.altFolderLabel.Size = new System.Drawing.Size(95, 13);
		this.altFolderLabel.TabIndex = 15;
		this.altFolderLabel.Text = StringResources.GetResourceString(-753125051);
		// 
		// folderBox
		// 
		this.folderBox.Location = new System.Drawing.Point(129, 41);
		this.folderBox.Name = StringResources.GetResourceString(-753125012);
		this.folderBox.Size = new System.Drawing.Size(309, 20);
		this.folderBox.TabIndex = 1;
		this.folderBox.Text = StringResources.GetResourceString(-753125005);
		this.folderBox.TextChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// folderLabel
		// 
		this.folderLabel.AutoSize = true;
		this.folderLabel.BackColor = System.Drawing.Color.Transparent;
		this.folderLabel.Location = new System.Drawing.Point(18, 44);
		this.folderLabel.Name = StringResources.GetResourceString(-753124987);
		this.folderLabel.Size = new System.Drawing.Size(93, 13);
		this.folderLabel.TabIndex = 13;
		this.folderLabel.Text = StringResources.GetResourceString(-753124952);
		// 
		// expandablePanel4
		// 
		this.expandablePanel4.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel4.Controls.Add(this.cbPreferSingleQuotes);
		this.expandablePanel4.Controls.Add(this.fileNameBox);
		this.expandablePanel4.Controls.Add(this.fileNameLabel);
		this.expandablePanel4.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel4.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel4.Location = new System.Drawing.Point(0, 0);
		this.expandablePanel4.Name = StringResources.GetResourceString(-753124939);
		this.expandablePanel4.Size = new System.Drawing.Size(582, 111);
		this.expandablePanel4.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel4.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel4.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel4.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel4.Style.GradientAngle = 90;
		this.expandablePanel4.TabIndex = 14;
		this.expandablePanel4.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel4.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel4.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel4.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel4.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel4.TitleStyle.GradientAngle = 90;
		this.expandablePanel4.TitleText = StringResources.GetResourceString(-753124921);
		// 
		// cbPreferSingleQuotes
		// 
		this.cbPreferSingleQuotes.AutoSize = true;
		this.cbPreferSingleQuotes.BackColor = System.Drawing.Color.Transparent;
		this.cbPreferSingleQuotes.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbPreferSingleQuotes.Location = new System.Drawing.Point(21, 86);
		this.cbPreferSingleQuotes.Name = StringResources.GetResourceString(-753124885);
		this.cbPreferSingleQuotes.Size = new System.Drawing.Size(144, 15);
		this.cbPreferSingleQuotes.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbPreferSingleQuotes.TabIndex = 14;
		this.cbPreferSingleQuotes.Text = StringResources.GetResourceString(-753124878);
		this.cbPreferSingleQuotes.CheckedChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// fileNameBox
		// 
		this.fileNameBox.Location = new System.Drawing.Point(21, 60);
		this.fileNameBox.Name = StringResources.GetResourceString(-753123824);
		this.fileNameBox.Size = new System.Drawing.Size(390, 20);
		this.fileNameBox.TabIndex = 1;
		this.fileNameBox.Text = StringResources.GetResourceString(-753137306);
		this.fileNameBox.TextChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// fileNameLabel
		// 
		this.fileNameLabel.AutoSize = true;
		this.fileNameLabel.BackColor = System.Drawing.Color.Transparent;
		this.fileNameLabel.Location = new System.Drawing.Point(18, 44);
		this.fileNameLabel.Name = StringResources.GetResourceString(-753132277);
		this.fileNameLabel.Size = new System.Drawing.Size(381, 13);
		this.fileNameLabel.TabIndex = 13;
		this.fileNameLabel.Text = StringResources.GetResourceString(-753123783);
		// 
		// superTabItem4
		// 
		this.superTabItem4.AttachedControl = this.superTabControlPanel4;
		this.superTabItem4.GlobalItem = false;
		this.superTabItem4.Name = StringResources.GetResourceString(-753132203);
		this.superTabItem4.Text = StringResources.GetResourceString(-753090583);
		// 
		// superTabControlPanel6
		// 
		this.superTabControlPanel6.AutoScroll = true;
		this.superTabControlPanel6.Controls.Add(this.expandablePanel11);
		this.superTabControlPanel6.Dock = System.Windows.Forms.DockStyle.Fill;
		this.superTabControlPanel6.Location = new System.Drawing.Point(152, 0);
		this.superTabControlPanel6.Name = StringResources.GetResourceString(-753123707);
		this.superTabControlPanel6.Size = new System.Drawing.Size(582, 505);
		this.superTabControlPanel6.TabIndex = 0;
		this.superTabControlPanel6.TabItem = this.superTabItem6;
		// 
		// expandablePanel11
		// 
		this.expandablePanel11.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel11.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel11.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel11.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel11.Location = new System.Drawing.Point(0, 0);
		this.expandablePanel11.Name = StringResources.GetResourceString(-753123694);
		this.expandablePanel11.Size = new System.Drawing.Size(582, 105);
		this.expandablePanel11.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel11.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel11.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel11.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel11.Style.GradientAngle = 90;
		this.expandablePanel11.TabIndex = 6;
		this.expandablePanel11.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel11.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel11.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel11.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel11.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel11.TitleStyle.GradientAngle = 90;
		this.expandablePanel11.TitleText = StringResources.GetResourceString(-753123675);
		// 
		// superTabItem6
		// 
		this.superTabItem6.AttachedControl = this.superTabControlPanel6;
		this.superTabItem6.GlobalItem = false;
		this.superTabItem6.Name = StringResources.GetResourceString(-753123661);
		this.superTabItem6.Text = StringResources.GetResourceString(-753123675);
		this.superTabItem6.Visible = false;
		// 
		// superTabControlPanelFont
		// 
		this.superTabControlPanelFont.Controls.Add(this.expandablePanel8);
		this.superTabControlPanelFont.Controls.Add(this.expandablePanelFont);
		this.superTabControlPanelFont.Dock = System.Windows.Forms.DockStyle.Fill;
		this.superTabControlPanelFont.Location = new System.Drawing.Point(152, 0);
		this.superTabControlPanelFont.Name = StringResources.GetResourceString(-753123641);
		this.superTabControlPanelFont.Size = new System.Drawing.Size(582, 505);
		this.superTabControlPanelFont.TabIndex = 0;
		this.superTabControlPanelFont.TabItem = this.superTabItemFont;
		// 
		// expandablePanel8
		// 
		this.expandablePanel8.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel8.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel8.Controls.Add(this.cbFontBold);
		this.expandablePanel8.Controls.Add(this.cbFontItalic);
		this.expandablePanel8.Controls.Add(this.labelX7);
		this.expandablePanel8.Controls.Add(this.cbFontStyles);
		this.expandablePanel8.Controls.Add(this.pbFontStyle);
		this.expandablePanel8.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel8.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel8.Location = new System.Drawing.Point(0, 124);
		this.expandablePanel8.Name = StringResources.GetResourceString(-753123626);
		this.expandablePanel8.Size = new System.Drawing.Size(582, 210);
		this.expandablePanel8.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel8.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel8.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel8.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel8.Style.GradientAngle = 90;
		this.expandablePanel8.TabIndex = 8;
		this.expandablePanel8.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel8.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel8.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel8.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel8.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel8.TitleStyle.GradientAngle = 90;
		this.expandablePanel8.TitleText = StringResources.GetResourceString(-753123589);
		// 
		// cbFontBold
		// 
		this.cbFontBold.AutoSize = true;
		this.cbFontBold.BackColor = System.Drawing.Color.Transparent;
		this.cbFontBold.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbFontBold.Font = new System.Drawing.Font(StringResources.GetResourceString(-753103371), 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
		this.cbFontBold.Location = new System.Drawing.Point(288, 54);
		this.cbFontBold.Name = StringResources.GetResourceString(-753123575);
		this.cbFontBold.Size = new System.Drawing.Size(189, 15);
		this.cbFontBold.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbFontBold.TabIndex = 6;
		this.cbFontBold.Text = StringResources.GetResourceString(-753123558);
		this.cbFontBold.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbFontItalic
		// 
		this.cbFontItalic.AutoSize = true;
		this.cbFontItalic.BackColor = System.Drawing.Color.Transparent;
		this.cbFontItalic.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbFontItalic.Font = new System.Drawing.Font(StringResources.GetResourceString(-753103371), 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
		this.cbFontItalic.Location = new System.Drawing.Point(288, 33);
		this.cbFontItalic.Name = StringResources.GetResourceString(-753123534);
		this.cbFontItalic.Size = new System.Drawing.Size(199, 15);
		this.cbFontItalic.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbFontItalic.TabIndex = 5;
		this.cbFontItalic.Text = StringResources.GetResourceString(-753123495);
		this.cbFontItalic.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// labelX7
		// 
		this.labelX7.AutoSize = true;
		this.labelX7.BackColor = System.Drawing.Color.Transparent;
		this.labelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.labelX7.Location = new System.Drawing.Point(20, 33);
		this.labelX7.Name = StringResources.GetResourceString(-753123470);
		this.labelX7.Size = new System.Drawing.Size(37, 15);
		this.labelX7.TabIndex = 3;
		this.labelX7.Text = StringResources.GetResourceString(-753123589);
		// 
		// cbFontStyles
		// 
		this.cbFontStyles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cbFontStyles.FormattingEnabled = true;
		this.cbFontStyles.Items.AddRange(new object[] {
			StringResources.GetResourceString(-753092737),
			StringResources.GetResourceString(-753089972),
			StringResources.GetResourceString(-753089980)});
		this.cbFontStyles.Location = new System.Drawing.Point(20, 54);
		this.cbFontStyles.Name = StringResources.GetResourceString(-753123451);
		this.cbFontStyles.Size = new System.Drawing.Size(121, 21);
		this.cbFontStyles.TabIndex = 2;
		this.cbFontStyles.SelectedIndexChanged += new System.EventHandler(this.FontStylesClick);
		// 
		// pbFontStyle
		// 
		this.pbFontStyle.BackColor = System.Drawing.Color.Transparent;
		this.pbFontStyle.Image = ImageResources.LoadBitmap073();
		this.pbFontStyle.Location = new System.Drawing.Point(154, 33);
		this.pbFontStyle.Name = StringResources.GetResourceString(-753123436);
		this.pbFontStyle.Size = new System.Drawing.Size(120, 146);
		this.pbFontStyle.TabIndex = 1;
		this.pbFontStyle.TabStop = false;
		// 
		// expandablePanelFont
		// 
		this.expandablePanelFont.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanelFont.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanelFont.Controls.Add(this.oMazeSyncPassword);
		this.expandablePanelFont.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanelFont.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanelFont.Location = new System.Drawing.Point(0, 0);
		this.expandablePanelFont.Name = StringResources.GetResourceString(-753123420);
		this.expandablePanelFont.Size = new System.Drawing.Size(582, 124);
		this.expandablePanelFont.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelFont.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelFont.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanelFont.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanelFont.Style.GradientAngle = 90;
		this.expandablePanelFont.TabIndex = 7;
		this.expandablePanelFont.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelFont.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelFont.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanelFont.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanelFont.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanelFont.TitleStyle.GradientAngle = 90;
		this.expandablePanelFont.TitleText = StringResources.GetResourceString(-753091776);
		// 
		// oMazeSyncPassword
		// 
		this.oMazeSyncPassword.BackColor = System.Drawing.Color.Transparent;
		this.oMazeSyncPassword.Location = new System.Drawing.Point(20, 46);
		this.oMazeSyncPassword.Name = StringResources.GetResourceString(-753123402);
		this.oMazeSyncPassword.SelectFont(string.Empty);
		this.oMazeSyncPassword.SetFontSize(0);
		this.oMazeSyncPassword.Size = new System.Drawing.Size(371, 47);
		this.oMazeSyncPassword.TabIndex = 1;
		this.oMazeSyncPassword.Text = StringResources.GetResourceString(-753123388);
		this.oMazeSyncPassword.Click += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// superTabItemFont
		// 
		this.superTabItemFont.AttachedControl = this.superTabControlPanelFont;
		this.superTabItemFont.GlobalItem = false;
		this.superTabItemFont.Name = StringResources.GetResourceString(-753123343);
		this.superTabItemFont.Text = StringResources.GetResourceString(-753091776);
		// 
		// superTabControlPanel5
		// 
		this.superTabControlPanel5.Controls.Add(this.expandablePanelSyntax2);
		this.superTabControlPanel5.Controls.Add(this.expandablePanel12);
		this.superTabControlPanel5.Controls.Add(this.expandablePanel9);
		this.superTabControlPanel5.Controls.Add(this.expandablePanel10);
		this.superTabControlPanel5.Dock = System.Windows.Forms.DockStyle.Fill;
		this.superTabControlPanel5.Location = new System.Drawing.Point(152, 0);
		this.superTabControlPanel5.Name = StringResources.GetResourceString(-753091759);
		this.superTabControlPanel5.Size = new System.Drawing.Size(582, 505);
		this.superTabControlPanel5.TabIndex = 0;
		this.superTabControlPanel5.TabItem = this.superTabItem46;
		// 
		// expandablePanelSyntax2
		// 
		this.expandablePanelSyntax2.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanelSyntax2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanelSyntax2.Controls.Add(this.Syntax2);
		this.expandablePanelSyntax2.Controls.Add(this.themeHintLabel);
		this.expandablePanelSyntax2.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanelSyntax2.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanelSyntax2.Location = new System.Drawing.Point(0, 368);
		this.expandablePanelSyntax2.Name = StringResources.GetResourceString(-753124347);
		this.expandablePanelSyntax2.Size = new System.Drawing.Size(582, 98);
		this.expandablePanelSyntax2.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelSyntax2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelSyntax2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanelSyntax2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanelSyntax2.Style.GradientAngle = 90;
		this.expandablePanelSyntax2.TabIndex = 20;
		this.expandablePanelSyntax2.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelSyntax2.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelSyntax2.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanelSyntax2.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanelSyntax2.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanelSyntax2.TitleStyle.GradientAngle = 90;
		this.expandablePanelSyntax2.TitleText = StringResources.GetResourceString(-753124319);
		// 
		// Syntax2
		// 
		this.Syntax2.DisplayMember = StringResources.GetResourceString(-753103055);
		this.Syntax2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
		this.Syntax2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.Syntax2.ForeColor = System.Drawing.Color.Black;
		this.Syntax2.FormattingEnabled = true;
		this.Syntax2.ItemHeight = 14;
		this.Syntax2.Items.AddRange(new object[] {
			this.comboItem17,
			this.comboItem18,
			this.comboItem19});
		this.Syntax2.Location = new System.Drawing.Point(30, 61);
		this.Syntax2.Name = StringResources.GetResourceString(-753124301);
		this.Syntax2.Size = new System.Drawing.Size(171, 20);
		this.Syntax2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.Syntax2.TabIndex = 14;
		this.Syntax2.SelectionChangeCommitted += new System.EventHandler(this.fOptions_ChangeProperty);
		this.Syntax2.Click += new System.EventHandler(this.Syntax2_Click);
		// 
		// comboItem17
		// 
		this.comboItem17.Text = StringResources.GetResourceString(-753138303);
		// 
		// comboItem18
		// 
		this.comboItem18.Text = StringResources.GetResourceString(-753138278);
		// 
		// comboItem19
		// 
		this.comboItem19.Text = StringResources.GetResourceString(-753138262);
		// 
		// themeHintLabel
		// 
		this.themeHintLabel.AutoSize = true;
		this.themeHintLabel.BackColor = System.Drawing.Color.Transparent;
		this.themeHintLabel.Location = new System.Drawing.Point(27, 45);
		this.themeHintLabel.Name = StringResources.GetResourceString(-753105404);
		this.themeHintLabel.Size = new System.Drawing.Size(205, 13);
		this.themeHintLabel.TabIndex = 13;
		this.themeHintLabel.Text = StringResources.GetResourceString(-753124260);
		// 
		// expandablePanel12
		// 
		this.expandablePanel12.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel12.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel12.Controls.Add(this.cbWarnOnInternalNumbers);
		this.expandablePanel12.Controls.Add(this.cbConvertPost);
		this.expandablePanel12.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel12.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel12.Location = new System.Drawing.Point(0, 259);
		this.expandablePanel12.Name = StringResources.GetResourceString(-753124212);
		this.expandablePanel12.Size = new System.Drawing.Size(582, 109);
		this.expandablePanel12.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel12.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel12.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel12.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel12.Style.GradientAngle = 90;
		this.expandablePanel12.TabIndex = 19;
		this.expandablePanel12.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel12.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel12.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel12.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel12.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel12.TitleStyle.GradientAngle = 90;
		this.expandablePanel12.TitleText = StringResources.GetResourceString(-753124206);
		// 
		// cbWarnOnInternalNumbers
		// 
		this.cbWarnOnInternalNumbers.BackColor = System.Drawing.Color.Transparent;
		this.cbWarnOnInternalNumbers.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbWarnOnInternalNumbers.Location = new System.Drawing.Point(21, 70);
		this.cbWarnOnInternalNumbers.Name = StringResources.GetResourceString(-753124165);
		this.cbWarnOnInternalNumbers.Size = new System.Drawing.Size(435, 23);
		this.cbWarnOnInternalNumbers.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbWarnOnInternalNumbers.TabIndex = 17;
		this.cbWarnOnInternalNumbers.Text = StringResources.GetResourceString(-753124148);
		this.cbWarnOnInternalNumbers.CheckedChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertPost
		// 
		this.cbConvertPost.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertPost.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertPost.Location = new System.Drawing.Point(21, 41);
		this.cbConvertPost.Name = StringResources.GetResourceString(-753124104);
		this.cbConvertPost.Size = new System.Drawing.Size(435, 23);
		this.cbConvertPost.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertPost.TabIndex = 16;
		this.cbConvertPost.Text = StringResources.GetResourceString(-753124106);
		this.cbConvertPost.CheckedChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// expandablePanel9
		// 
		this.expandablePanel9.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel9.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel9.Controls.Add(this.btnSearchHelp);
		this.expandablePanel9.Controls.Add(this.chb_showWhatsNew);
		this.expandablePanel9.Controls.Add(this.Syntax1);
		this.expandablePanel9.Controls.Add(this.matchLabel);
		this.expandablePanel9.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel9.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel9.Location = new System.Drawing.Point(0, 128);
		this.expandablePanel9.Name = StringResources.GetResourceString(-753124043);
		this.expandablePanel9.Size = new System.Drawing.Size(582, 131);
		this.expandablePanel9.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel9.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel9.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel9.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel9.Style.GradientAngle = 90;
		this.expandablePanel9.TabIndex = 18;
		this.expandablePanel9.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel9.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel9.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel9.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel9.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel9.TitleStyle.GradientAngle = 90;
		this.expandablePanel9.TitleText = StringResources.GetResourceString(-753124005);
		// 
		// btnSearchHelp
		// 
		this.btnSearchHelp.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.btnSearchHelp.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		this.btnSearchHelp.Location = new System.Drawing.Point(444, 67);
		this.btnSearchHelp.Name = StringResources.GetResourceString(-753123988);
		this.btnSearchHelp.Size = new System.Drawing.Size(93, 23);
		this.btnSearchHelp.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.btnSearchHelp.TabIndex = 16;
		this.btnSearchHelp.Text = StringResources.GetResourceString(-753123982);
		this.btnSearchHelp.Click += new System.EventHandler(this.btnSearchHelp_Click);
		// 
		// chb_showWhatsNew
		// 
		this.chb_showWhatsNew.BackColor = System.Drawing.Color.Transparent;
		this.chb_showWhatsNew.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.chb_showWhatsNew.Location = new System.Drawing.Point(21, 42);
		this.chb_showWhatsNew.Name = StringResources.GetResourceString(-753123961);
		this.chb_showWhatsNew.Size = new System.Drawing.Size(278, 23);
		this.chb_showWhatsNew.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.chb_showWhatsNew.TabIndex = 15;
		this.chb_showWhatsNew.Text = StringResources.GetResourceString(-753123936);
		this.chb_showWhatsNew.CheckValueChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// Syntax1
		// 
		this.Syntax1.DisplayMember = StringResources.GetResourceString(-753103055);
		this.Syntax1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
		this.Syntax1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.Syntax1.ForeColor = System.Drawing.Color.Black;
		this.Syntax1.FormattingEnabled = true;
		this.Syntax1.ItemHeight = 14;
		this.Syntax1.Items.AddRange(new object[] {
			this.comboItem14,
			this.comboItem15,
			this.comboItem16});
		this.Syntax1.Location = new System.Drawing.Point(58, 93);
		this.Syntax1.Name = StringResources.GetResourceString(-753123884);
		this.Syntax1.Size = new System.Drawing.Size(171, 20);
		this.Syntax1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.Syntax1.TabIndex = 14;
		this.Syntax1.SelectedIndexChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// comboItem14
		// 
		this.comboItem14.Text = StringResources.GetResourceString(-753138303);
		// 
		// comboItem15
		// 
		this.comboItem15.Text = StringResources.GetResourceString(-753138278);
		// 
		// comboItem16
		// 
		this.comboItem16.Text = StringResources.GetResourceString(-753138262);
		// 
		// matchLabel
		// 
		this.matchLabel.AutoSize = true;
		this.matchLabel.BackColor = System.Drawing.Color.Transparent;
		this.matchLabel.Location = new System.Drawing.Point(55, 77);
		this.matchLabel.Name = StringResources.GetResourceString(-753123845);
		this.matchLabel.Size = new System.Drawing.Size(112, 13);
		this.matchLabel.TabIndex = 13;
		this.matchLabel.Text = StringResources.GetResourceString(-753126898);
		// 
		// expandablePanel10
		// 
		this.expandablePanel10.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel10.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel10.Controls.Add(this.lvFilter);
		this.expandablePanel10.Controls.Add(this.selectedNameBox);
		this.expandablePanel10.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel10.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel10.Location = new System.Drawing.Point(0, 0);
		this.expandablePanel10.Name = StringResources.GetResourceString(-753126869);
		this.expandablePanel10.Size = new System.Drawing.Size(582, 128);
		this.expandablePanel10.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel10.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel10.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel10.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel10.Style.GradientAngle = 90;
		this.expandablePanel10.TabIndex = 17;
		this.expandablePanel10.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel10.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel10.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel10.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel10.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel10.TitleStyle.GradientAngle = 90;
		this.expandablePanel10.TitleText = StringResources.GetResourceString(-753126852);
		// 
		// lvFilter
		// 
		this.lvFilter.CheckBoxes = true;
		this.lvFilter.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.dateien,
			this.cpathup});
		this.lvFilter.ContextMenuStrip = this.contextMenuStrip1;
		this.lvFilter.Location = new System.Drawing.Point(13, 39);
		this.lvFilter.Name = StringResources.GetResourceString(-753126845);
		this.lvFilter.Size = new System.Drawing.Size(555, 79);
		this.lvFilter.TabIndex = 24;
		this.lvFilter.UseCompatibleStateImageBehavior = false;
		this.lvFilter.View = System.Windows.Forms.View.Details;
		this.lvFilter.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.lvFilter_ItemCheck);
		// 
		// dateien
		// 
		this.dateien.Text = StringResources.GetResourceString(-753091956);
		this.dateien.Width = 99;
		// 
		// cpathup
		// 
		this.cpathup.Text = StringResources.GetResourceString(-753090866);
		this.cpathup.Width = 404;
		// 
		// contextMenuStrip1
		// 
		this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.MenuUploadAdd,
			this.toolStripMenuItem2,
			this.MenuUploadRemove});
		this.contextMenuStrip1.Name = StringResources.GetResourceString(-753091933);
		this.contextMenuStrip1.Size = new System.Drawing.Size(127, 54);
		this.contextMenuStrip1.Opening += new System.ComponentModel.CancelEventHandler(this.LoadIcons);
		// 
		// MenuUploadAdd
		// 
		this.MenuUploadAdd.Name = StringResources.GetResourceString(-753091917);
		this.MenuUploadAdd.Size = new System.Drawing.Size(126, 22);
		this.MenuUploadAdd.Text = StringResources.GetResourceString(-753091889);
		this.MenuUploadAdd.Click += new System.EventHandler(this.MenuUploadAdd_Click);
		// 
		// toolStripMenuItem2
		// 
		this.toolStripMenuItem2.Name = StringResources.GetResourceString(-753091873);
		this.toolStripMenuItem2.Size = new System.Drawing.Size(123, 6);
		// 
		// MenuUploadRemove
		// 
		this.MenuUploadRemove.Name = StringResources.GetResourceString(-753091847);
		this.MenuUploadRemove.Size = new System.Drawing.Size(126, 22);
		this.MenuUploadRemove.Text = StringResources.GetResourceString(-753106165);
		this.MenuUploadRemove.Click += new System.EventHandler(this.MenuUploadRemove_Click);
		// 
		// selectedNameBox
		// 
		this.selectedNameBox.Location = new System.Drawing.Point(19, 101);
		this.selectedNameBox.Name = StringResources.GetResourceString(-753126807);
		this.selectedNameBox.Size = new System.Drawing.Size(309, 20);
		this.selectedNameBox.TabIndex = 21;
		this.selectedNameBox.Visible = false;
		this.selectedNameBox.TextChanged += new System.EventHandler(this.selectedNameBox_TextChanged);
		// 
		// superTabItem46
		// 
		this.superTabItem46.AttachedControl = this.superTabControlPanel5;
		this.superTabItem46.GlobalItem = false;
		this.superTabItem46.Name = StringResources.GetResourceString(-753126791);
		this.superTabItem46.Text = StringResources.GetResourceString(-753132906);
		// 
		// superTabControlPanel2
		// 
		this.superTabControlPanel2.Controls.Add(this.expandablePanelLanguage);
		this.superTabControlPanel2.Controls.Add(this.expandablePanelSchemes);
		this.superTabControlPanel2.Controls.Add(this.expandablePanel2);
		this.superTabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
		this.superTabControlPanel2.Location = new System.Drawing.Point(152, 0);
		this.superTabControlPanel2.Name = StringResources.GetResourceString(-753104902);
		this.superTabControlPanel2.Size = new System.Drawing.Size(582, 505);
		this.superTabControlPanel2.TabIndex = 0;
		this.superTabControlPanel2.TabItem = this.superTabItem2;
		// 
		// expandablePanelLanguage
		// 
		this.expandablePanelLanguage.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanelLanguage.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanelLanguage.Controls.Add(this.labelX4);
		this.expandablePanelLanguage.Controls.Add(this.cbLanguage);
		this.expandablePanelLanguage.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanelLanguage.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanelLanguage.Location = new System.Drawing.Point(0, 331);
		this.expandablePanelLanguage.Name = StringResources.GetResourceString(-753126775);
		this.expandablePanelLanguage.Size = new System.Drawing.Size(582, 100);
		this.expandablePanelLanguage.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelLanguage.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelLanguage.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanelLanguage.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanelLanguage.Style.GradientAngle = 90;
		this.expandablePanelLanguage.TabIndex = 20;
		this.expandablePanelLanguage.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelLanguage.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelLanguage.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanelLanguage.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanelLanguage.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanelLanguage.TitleStyle.GradientAngle = 90;
		this.expandablePanelLanguage.TitleText = StringResources.GetResourceString(-753126757);
		// 
		// labelX4
		// 
		this.labelX4.BackColor = System.Drawing.Color.Transparent;
		this.labelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.labelX4.Location = new System.Drawing.Point(22, 46);
		this.labelX4.Name = StringResources.GetResourceString(-753126761);
		this.labelX4.Size = new System.Drawing.Size(75, 23);
		this.labelX4.TabIndex = 10;
		this.labelX4.Text = StringResources.GetResourceString(-753126757);
		// 
		// cbLanguage
		// 
		this.cbLanguage.DisplayMember = StringResources.GetResourceString(-753103055);
		this.cbLanguage.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
		this.cbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
		this.cbLanguage.ForeColor = System.Drawing.Color.Black;
		this.cbLanguage.FormattingEnabled = true;
		this.cbLanguage.ItemHeight = 14;
		this.cbLanguage.Items.AddRange(new object[] {
			this.comboItem20,
			this.comboItem21,
			this.comboItem22});
		this.cbLanguage.Location = new System.Drawing.Point(108, 48);
		this.cbLanguage.Name = StringResources.GetResourceString(-753126727);
		this.cbLanguage.Size = new System.Drawing.Size(171, 20);
		this.cbLanguage.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbLanguage.TabIndex = 9;
		this.cbLanguage.SelectedIndexChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// comboItem20
		// 
		this.comboItem20.Text = StringResources.GetResourceString(-753138303);
		// 
		// comboItem21
		// 
		this.comboItem21.Text = StringResources.GetResourceString(-753138278);
		// 
		// comboItem22
		// 
		this.comboItem22.Text = StringResources.GetResourceString(-753138262);
		// 
		// expandablePanelSchemes
		// 
		this.expandablePanelSchemes.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanelSchemes.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanelSchemes.Controls.Add(this.btnImport);
		this.expandablePanelSchemes.Controls.Add(this.btnRename);
		this.expandablePanelSchemes.Controls.Add(this.btnExport);
		this.expandablePanelSchemes.Controls.Add(this.labelX6);
		this.expandablePanelSchemes.Controls.Add(this.btnLoad);
		this.expandablePanelSchemes.Controls.Add(this.btnSave);
		this.expandablePanelSchemes.Controls.Add(this.btnDelete);
		this.expandablePanelSchemes.Controls.Add(this.cb_useGrayCol);
		this.expandablePanelSchemes.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanelSchemes.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanelSchemes.Location = new System.Drawing.Point(0, 147);
		this.expandablePanelSchemes.Name = StringResources.GetResourceString(-753126709);
		this.expandablePanelSchemes.Size = new System.Drawing.Size(582, 184);
		this.expandablePanelSchemes.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelSchemes.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelSchemes.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanelSchemes.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanelSchemes.Style.GradientAngle = 90;
		this.expandablePanelSchemes.TabIndex = 19;
		this.expandablePanelSchemes.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanelSchemes.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanelSchemes.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanelSchemes.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanelSchemes.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanelSchemes.TitleStyle.GradientAngle = 90;
		this.expandablePanelSchemes.TitleText = StringResources.GetResourceString(-753134439);
		// 
		// btnImport
		// 
		this.btnImport.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.btnImport.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		this.btnImport.Location = new System.Drawing.Point(22, 138);
		this.btnImport.Name = StringResources.GetResourceString(-753126691);
		this.btnImport.Size = new System.Drawing.Size(92, 23);
		this.btnImport.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.btnImport.TabIndex = 22;
		this.btnImport.Text = StringResources.GetResourceString(-753124406);
		this.btnImport.Click += new System.EventHandler(this.btnImport_Click);
		// 
		// btnRename
		// 
		this.btnRename.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.btnRename.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		this.btnRename.Location = new System.Drawing.Point(218, 109);
		this.btnRename.Name = StringResources.GetResourceString(-753126686);
		this.btnRename.Size = new System.Drawing.Size(92, 23);
		this.btnRename.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.btnRename.TabIndex = 21;
		this.btnRename.Text = StringResources.GetResourceString(-753083992);
		this.btnRename.Click += new System.EventHandler(this.btnRename_Click);
		// 
		// btnExport
		// 
		this.btnExport.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.btnExport.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		this.btnExport.Enabled = false;
		this.btnExport.Location = new System.Drawing.Point(442, 109);
		this.btnExport.Name = StringResources.GetResourceString(-753126670);
		this.btnExport.Size = new System.Drawing.Size(111, 23);
		this.btnExport.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.btnExport.TabIndex = 20;
		this.btnExport.Text = StringResources.GetResourceString(-753124536);
		this.btnExport.Visible = false;
		// 
		// labelX6
		// 
		this.labelX6.AutoSize = true;
		this.labelX6.BackColor = System.Drawing.Color.Transparent;
		this.labelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.labelX6.Location = new System.Drawing.Point(22, 88);
		this.labelX6.Name = StringResources.GetResourceString(-753126630);
		this.labelX6.Size = new System.Drawing.Size(138, 15);
		this.labelX6.TabIndex = 19;
		this.labelX6.Text = StringResources.GetResourceString(-753126622);
		// 
		// btnLoad
		// 
		this.btnLoad.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.btnLoad.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		this.btnLoad.Enabled = false;
		this.btnLoad.Location = new System.Drawing.Point(325, 109);
		this.btnLoad.Name = StringResources.GetResourceString(-753126588);
		this.btnLoad.Size = new System.Drawing.Size(111, 23);
		this.btnLoad.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.btnLoad.TabIndex = 18;
		this.btnLoad.Text = StringResources.GetResourceString(-753126547);
		this.btnLoad.Visible = false;
		// 
		// btnSave
		// 
		this.btnSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.btnSave.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		this.btnSave.Location = new System.Drawing.Point(120, 109);
		this.btnSave.Name = StringResources.GetResourceString(-753126544);
		this.btnSave.Size = new System.Drawing.Size(92, 23);
		this.btnSave.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.btnSave.TabIndex = 17;
		this.btnSave.Text = StringResources.GetResourceString(-753135801);
		this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
		// 
		// btnDelete
		// 
		this.btnDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.btnDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground;
		this.btnDelete.Location = new System.Drawing.Point(22, 109);
		this.btnDelete.Name = StringResources.GetResourceString(-753126521);
		this.btnDelete.Size = new System.Drawing.Size(92, 23);
		this.btnDelete.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.btnDelete.TabIndex = 16;
		this.btnDelete.Text = StringResources.GetResourceString(-753126484);
		this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
		// 
		// cb_useGrayCol
		// 
		this.cb_useGrayCol.BackColor = System.Drawing.Color.Transparent;
		this.cb_useGrayCol.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cb_useGrayCol.Location = new System.Drawing.Point(22, 47);
		this.cb_useGrayCol.Name = StringResources.GetResourceString(-753126469);
		this.cb_useGrayCol.Size = new System.Drawing.Size(361, 23);
		this.cb_useGrayCol.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cb_useGrayCol.TabIndex = 15;
		this.cb_useGrayCol.Text = StringResources.GetResourceString(-753126463);
		this.cb_useGrayCol.CheckedChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// expandablePanel2
		// 
		this.expandablePanel2.CanvasColor = System.Drawing.SystemColors.Control;
		this.expandablePanel2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.expandablePanel2.Controls.Add(this.checkBoxX7);
		this.expandablePanel2.Controls.Add(this.chbAsyncUpload);
		this.expandablePanel2.Controls.Add(this.cbConvertHTMLEntities);
		this.expandablePanel2.Controls.Add(this.cbConvertFunctionDefinitions);
		this.expandablePanel2.Controls.Add(this.cbObfuscateVariables);
		this.expandablePanel2.DisabledBackColor = System.Drawing.Color.Empty;
		this.expandablePanel2.Dock = System.Windows.Forms.DockStyle.Top;
		this.expandablePanel2.Location = new System.Drawing.Point(0, 0);
		this.expandablePanel2.Name = StringResources.GetResourceString(-753076889);
		this.expandablePanel2.Size = new System.Drawing.Size(582, 147);
		this.expandablePanel2.Style.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.expandablePanel2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
		this.expandablePanel2.Style.GradientAngle = 90;
		this.expandablePanel2.TabIndex = 3;
		this.expandablePanel2.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
		this.expandablePanel2.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
		this.expandablePanel2.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
		this.expandablePanel2.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
		this.expandablePanel2.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
		this.expandablePanel2.TitleStyle.GradientAngle = 90;
		this.expandablePanel2.TitleText = StringResources.GetResourceString(-753076875);
		// 
		// checkBoxX7
		// 
		this.checkBoxX7.AutoSize = true;
		this.checkBoxX7.BackColor = System.Drawing.Color.Transparent;
		this.checkBoxX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.checkBoxX7.Location = new System.Drawing.Point(341, 87);
		this.checkBoxX7.Name = StringResources.GetResourceString(-753127422);
		this.checkBoxX7.Size = new System.Drawing.Size(162, 15);
		this.checkBoxX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.checkBoxX7.TabIndex = 11;
		this.checkBoxX7.Text = StringResources.GetResourceString(-753127384);
		this.checkBoxX7.CheckedChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// chbAsyncUpload
		// 
		this.chbAsyncUpload.AutoSize = true;
		this.chbAsyncUpload.BackColor = System.Drawing.Color.Transparent;
		this.chbAsyncUpload.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.chbAsyncUpload.Location = new System.Drawing.Point(341, 42);
		this.chbAsyncUpload.Name = StringResources.GetResourceString(-753127352);
		this.chbAsyncUpload.Size = new System.Drawing.Size(212, 15);
		this.chbAsyncUpload.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.chbAsyncUpload.TabIndex = 10;
		this.chbAsyncUpload.Text = StringResources.GetResourceString(-753127329);
		this.chbAsyncUpload.CheckedChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertHTMLEntities
		// 
		this.cbConvertHTMLEntities.AutoSize = true;
		this.cbConvertHTMLEntities.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertHTMLEntities.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertHTMLEntities.Location = new System.Drawing.Point(38, 42);
		this.cbConvertHTMLEntities.Name = StringResources.GetResourceString(-753127286);
		this.cbConvertHTMLEntities.Size = new System.Drawing.Size(188, 15);
		this.cbConvertHTMLEntities.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertHTMLEntities.TabIndex = 9;
		this.cbConvertHTMLEntities.Text = StringResources.GetResourceString(-753127277);
		this.cbConvertHTMLEntities.CheckedChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbConvertFunctionDefinitions
		// 
		this.cbConvertFunctionDefinitions.AutoSize = true;
		this.cbConvertFunctionDefinitions.BackColor = System.Drawing.Color.Transparent;
		this.cbConvertFunctionDefinitions.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbConvertFunctionDefinitions.Enabled = false;
		this.cbConvertFunctionDefinitions.Location = new System.Drawing.Point(58, 114);
		this.cbConvertFunctionDefinitions.Name = StringResources.GetResourceString(-753127221);
		this.cbConvertFunctionDefinitions.Size = new System.Drawing.Size(216, 15);
		this.cbConvertFunctionDefinitions.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbConvertFunctionDefinitions.TabIndex = 8;
		this.cbConvertFunctionDefinitions.Text = StringResources.GetResourceString(-753127202);
		this.cbConvertFunctionDefinitions.CheckedChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// cbObfuscateVariables
		// 
		this.cbObfuscateVariables.AutoSize = true;
		this.cbObfuscateVariables.BackColor = System.Drawing.Color.Transparent;
		this.cbObfuscateVariables.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.cbObfuscateVariables.Location = new System.Drawing.Point(38, 87);
		this.cbObfuscateVariables.Name = StringResources.GetResourceString(-753127160);
		this.cbObfuscateVariables.Size = new System.Drawing.Size(163, 15);
		this.cbObfuscateVariables.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
		this.cbObfuscateVariables.TabIndex = 7;
		this.cbObfuscateVariables.Text = StringResources.GetResourceString(-753127137);
		this.cbObfuscateVariables.CheckedChanged += new System.EventHandler(this.fOptions_ChangeProperty);
		// 
		// superTabItem2
		// 
		this.superTabItem2.AttachedControl = this.superTabControlPanel2;
		this.superTabItem2.GlobalItem = false;
		this.superTabItem2.Name = StringResources.GetResourceString(-753079552);
		this.superTabItem2.Text = StringResources.GetResourceString(-753079521);
		// 
		// buttonBar
		// 
		this.buttonBar.Controls.Add(this.buttonPanel);
		this.buttonBar.Dock = System.Windows.Forms.DockStyle.Bottom;
		this.buttonBar.Location = new System.Drawing.Point(0, 505);
		this.buttonBar.Margin = new System.Windows.Forms.Padding(10);
		this.buttonBar.Name = StringResources.GetResourceString(-753091850);
		this.buttonBar.Size = new System.Drawing.Size(734, 33);
		this.buttonBar.TabIndex = 7;
		// 
		// buttonPanel
		// 
		this.buttonPanel.Controls.Add(this.applyButton);
		this.buttonPanel.Controls.Add(this.cancelButton);
		this.buttonPanel.Dock = System.Windows.Forms.DockStyle.Right;
		this.buttonPanel.Location = new System.Drawing.Point(534, 0);
		this.buttonPanel.Name = StringResources.GetResourceString(-753091835);
		this.buttonPanel.Size = new System.Drawing.Size(200, 33);
		this.buttonPanel.TabIndex = 2;
		// 
		// applyButton
		// 
		this.applyButton.Enabled = false;
		this.applyButton.Location = new System.Drawing.Point(37, 6);
		this.applyButton.Name = StringResources.GetResourceString(-753091943);
		this.applyButton.Size = new System.Drawing.Size(75, 23);
		this.applyButton.TabIndex = 0;
		this.applyButton.Text = StringResources.GetResourceString(-753091945);
		this.applyButton.UseVisualStyleBackColor = true;
		this.applyButton.Click += new System.EventHandler(this.fOptions_Save);
		// 
		// cancelButton
		// 
		this.cancelButton.Location = new System.Drawing.Point(118, 6);
		this.cancelButton.Name = StringResources.GetResourceString(-753091824);
		this.cancelButton.Size = new System.Drawing.Size(75, 23);
		this.cancelButton.TabIndex = 1;
		this.cancelButton.Text = StringResources.GetResourceString(-753106707);
		this.cancelButton.UseVisualStyleBackColor = true;
		this.cancelButton.Click += new System.EventHandler(this.cancelButton_Click);
		// 
		// OptionsForm
		// 
		this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		this.AutoScroll = true;
		this.ClientSize = new System.Drawing.Size(734, 538);
		this.Controls.Add(this.tabControl1);
		this.Controls.Add(this.buttonBar);
		this.KeyPreview = true;
		this.Name = StringResources.GetResourceString(-753127105);
		this.ShowIcon = false;
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		this.Text = StringResources.GetResourceString(-753127090);
		this.Load += new System.EventHandler(this.fOptions_Load);
		this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.fOptions_KeyDown);
		this.KeyUp += new System.Windows.Forms.KeyEventHandler(this.fOptions_KeyUp);
		((System.ComponentModel.ISupportInitialize)(this.tabControl1)).EndInit();
		this.tabControl1.ResumeLayout(false);
		this.superTabControlPanel1.ResumeLayout(false);
		this.expandablePanelCustom.ResumeLayout(false);
		this.expandablePanelCustom.PerformLayout();
		this.expandablePanelStyle.ResumeLayout(false);
		this.expandablePanelStyle.PerformLayout();
		this.expandablePanelSyntaxHighLight.ResumeLayout(false);
		this.expandablePanelSyntaxHighLight.PerformLayout();
		this.superTabControlPanelColors.ResumeLayout(false);
		this.expandablePanel5.ResumeLayout(false);
		this.expandablePanel5.PerformLayout();
		this.expandablePanelEditor.ResumeLayout(false);
		this.expandablePanelEditor.PerformLayout();
		this.expandablePanelColors.ResumeLayout(false);
		this.superTabControlPanel3.ResumeLayout(false);
		this.expandablePanel1.ResumeLayout(false);
		this.expandablePanel1.PerformLayout();
		this.expandablePanel3.ResumeLayout(false);
		this.expandablePanel3.PerformLayout();
		this.superTabControlPanel4.ResumeLayout(false);
		this.expandablePanel7.ResumeLayout(false);
		this.expandablePanel7.PerformLayout();
		this.expandablePanel6.ResumeLayout(false);
		this.expandablePanel6.PerformLayout();
		this.expandablePanel4.ResumeLayout(false);
		this.expandablePanel4.PerformLayout();
		this.superTabControlPanel6.ResumeLayout(false);
		this.superTabControlPanelFont.ResumeLayout(false);
		this.expandablePanel8.ResumeLayout(false);
		this.expandablePanel8.PerformLayout();
		((System.ComponentModel.ISupportInitialize)(this.pbFontStyle)).EndInit();
		this.expandablePanelFont.ResumeLayout(false);
		this.superTabControlPanel5.ResumeLayout(false);
		this.expandablePanelSyntax2.ResumeLayout(false);
		this.expandablePanelSyntax2.PerformLayout();
		this.expandablePanel12.ResumeLayout(false);
		this.expandablePanel9.ResumeLayout(false);
		this.expandablePanel9.PerformLayout();
		this.expandablePanel10.ResumeLayout(false);
		this.expandablePanel10.PerformLayout();
		this.contextMenuStrip1.ResumeLayout(false);
		this.superTabControlPanel2.ResumeLayout(false);
		this.expandablePanelLanguage.ResumeLayout(false);
		this.expandablePanelSchemes.ResumeLayout(false);
		this.expandablePanelSchemes.PerformLayout();
		this.expandablePanel2.ResumeLayout(false);
		this.expandablePanel2.PerformLayout();
		this.buttonBar.ResumeLayout(false);
		this.buttonPanel.ResumeLayout(false);
		this.ResumeLayout(false);
	}
}
