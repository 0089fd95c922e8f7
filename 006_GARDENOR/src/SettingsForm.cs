/*
 * Builds a settings dialog on a DotNetBar Office2007Form and fills several of its combo boxes from
 * the environment when it is constructed. The constructor opens a cSettings store in the data
 * folder and translates the form with a CLanguage file chosen by a stored setting. It may then
 * swap that store for one in an alternate folder. Next it lists the machine's serial ports,
 * numbered entries from an INI file, files in a folder under the program's startup path, and files
 * in the data folder. A profile name is kept in a field that callers read and write through a
 * getter and setter.
 */
using GARDENOR;
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Ports;
using System.Windows.Forms;
using cIniFile;
using GARDENOR.cLanguage;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using DevComponents.Editors;
using System.ComponentModel;

public sealed partial class SettingsForm : Office2007Form {
    /// <summary>
    /// Opened in the constructor and possibly replaced once there, so later reads go to whichever
    /// file was opened last.
    /// </summary>
    private cSettings settings;
    private bool isDirty;
    private CLanguage language;
    private int lastSelectedIndex = -1;
    /// <summary>
    /// Starts empty and changes only through SetSelectedName in the code here.
    /// </summary>
    private string lastProfileName = string.Empty;
    /// <summary>
    /// Path of the INI file that LoadIniSections opens. It stays empty until the constructor copies
    /// configPath into it.
    /// </summary>
    private string iniPath = string.Empty;
    private IContainer components;
    internal ComboBox ConnectionTypeCombo;
    internal CheckBox AutoStartCheck;
    internal CheckBox checkMinimizeToTray;
    internal FontDialog fontDialog;
    internal Label ConnectionTypeLabel;
    internal Label labelSize;
    internal Label labelColor;
    internal ComboBox AuthModeCombo;
    internal ComboBox LayoutCombo;
    internal Label labelSample;
    internal TextBox DefaultTitleText;
    internal TextBox TitleText;
    internal Label labelFontPath;
    internal Label labelPrefix;
    internal TextBox ServerText;
    internal Button buttonBrowsePrefix;
    internal TextBox UserText;
    internal Label labelFolder;
    internal TextBox PortText;
    internal Button buttonBrowseFolder;
    internal Button buttonClearFolder;
    internal Label labelLanguage;
    internal ComboBox ProfileCombo;
    internal Button buttonRefreshFiles;
    private ExpandablePanel panelAdvanced;
    internal Panel panelGeneral;
    internal Button SaveButton;
    internal Button buttonRemoveItem;
    internal Panel panelList;
    internal Label labelBaud;
    internal ComboBox ThemeCombo;
    internal Label labelDataBits;
    internal ComboBox ZoomCombo;
    internal Label labelParity;
    internal ComboBox FontCombo;
    internal Label labelStopBits;
    internal ComboBox AlignCombo;
    internal Label labelHandshake;
    internal ComboBox SortCombo;
    internal Label labelTimeout;
    internal ComboBox ColorModeCombo;
    private LabelX labelTitle;
    private TextBoxX footerText;
    private TextBoxX headerText;
    private TextBoxX prefixText;
    private TextBoxX suffixText;
    private TextBoxX separatorText;
    private LabelX labelCaption;
    private LabelX labelNote;
    private ColorButton bindingOne;
    private ColorButton bindingTwo;
    private ColorButton bindingThree;
    private ColorButton bindingFour;
    private ColorButton bindingFive;
    private ColorButton bindingSix;
    private ColorButton bindingSeven;
    private ColorButton bindingEight;
    private ColorButton bindingNine;
    private ColorButton bindingTen;
    private LabelX labelDescription;
    private TextBoxX CaptionText;
    private TextBoxX SubtitleText;
    private TextBoxX NoteText;
    private TextBoxX CommentText;
    private TextBoxX labelText;
    private ColorButton bindingEleven;
    private ExpandablePanel panelPorts;
    internal Label labelPort;
    internal ComboBox DisplayCombo;
    private ExpandablePanel drivePanel;
    internal Label labelSpeed;
    internal ComboBox FileListCombo;
    private ExpandablePanel filterPanel;
    internal Label labelFlow;
    internal ComboBox OpacityCombo;
    private ExpandablePanel buttonPanel;
    private TextBoxX HostText;
    internal Label HostLabel;
    private TextBoxX DatabaseText;
    internal Label DatabaseLabel;
    private TextBoxX PasswordText;
    internal Label labelMessageBody;
    private ExpandablePanel loginPanel;
    private CheckBoxX EnableLoggingCheck;
    private TextBoxX LogPathText;
    internal Label labelChecksumStart;
    private TextBoxX LogFileText;
    internal Label labelChecksumEnd;
    private TextBoxX LogLevelText;
    internal Label labelChecksumPad;
    private TextBoxX LogFormatText;
    internal Label labelChecksumSeed;
    private TextBoxX LogTimeText;
    internal Label labelChecksumMask;
    private ExpandablePanel advancedPanel;
    private TextBoxX ServiceText;
    internal Label labelTerminator;
    private TextBoxX ServiceNameText;
    internal Label labelTerminatorAlt;
    private ListView listViewItems;
    private CheckBoxX ServiceEnabledCheck;
    private ButtonX buttonOk;
    private ButtonX buttonCancel;
    private ButtonX buttonApply;
    private ButtonX buttonMoveUp;
    private ButtonX buttonMoveDown;
    private ButtonX buttonNew;
    private ButtonX buttonDelete;
    internal Label labelItemName;
    internal TextBox ProxyText;
    internal Button buttonItemBrowse;
    internal TextBox ProxyPortText;
    internal Label labelItemValue;
    internal TextBox ProxyUserText;
    internal Button buttonItemExtraBrowse;
    internal Button buttonItemClear;
    internal Label labelItemExtra;
    private ExpandablePanel panelItemEditor;
    internal TextBox textItemCode;
    internal Button buttonItemCode;
    internal Label labelItemCode;
    internal TextBox textItemSuffix;
    internal Button buttonItemSuffix;
    internal Label labelItemSuffix;
    internal CheckBox CompressCheck;
    private SuperTabControlPanel tabControlPanelMain;
    private SuperTabItem tabMain;
    private ExpandablePanel panelTabContent;
    private PictureBox picHeader;
    private PictureBox picFooter;
    private PictureBox picStatusOk;
    private PictureBox picStatusError;
    private ComboBoxEx comboEncoding;
    private ComboItem comboItemUtf8;
    private ComboItem comboItemAscii;
    private ComboItem comboItemUnicode;
    private ComboItem comboItemBinary;
    private LabelX labelEncoding;
    private LabelX labelLineEnding;
    private LabelX labelDelimiter;
    private ComboBoxEx comboLineEnding;
    private ExpandablePanel panelDelimiter;
    private LabelX labelDelimiterHint;
    private ComboBoxEx comboDelimiter;
    private RadioButton OptionFourRadio;
    private RadioButton OptionThreeRadio;
    private RadioButton OptionTwoRadio;
    private RadioButton OptionOneRadio;
    private ExpandablePanel panelEncoding;
    private LabelX labelFormat;
    private LabelX labelWidth;
    private LabelX labelHeight;
    private LabelX labelPadding;
    private TextBoxX tagText;
    private TextBoxX filterText;
    private TextBoxX searchText;
    private TextBoxX replaceText;
    internal Label labelPrefixNote;
    private ButtonX buttonTestPrefix;
    private TextBoxX remarkText;
    internal CheckBox ShowHintsCheck;
    private ComboItem comboItemNone;
    private LabelX labelTestResult;
    private TextBoxX aliasText;
    private ComboItem comboItemHex;
    private SuperTabItem tabItemGeneral;
    private SuperTabControlPanel tabControlPanelGeneral;
    private ExpandablePanel panelGeneralTab;
    private SuperTabControlPanel tabControlPanelList;
    private ExpandablePanel panelListTab;
    private SuperTabItem tabItemList;
    private SuperTabControl TabControl;
    private SuperTabControlPanel tabControlPanelAdvanced;
    private ExpandablePanel generalPanel;
    private SuperTabItem tabItemAdvanced;
    private SuperTabControlPanel tabControlPanelBinding;
    private ExpandablePanel panelBindingTab;
    private SuperTabItem tabItemBinding;
    private SuperTabControlPanel tabControlPanelPorts;
    private ExpandablePanel panelPortsTab;
    private SuperTabItem tabItemPorts;
    private LabelX labelStatus;
    private PanelEx panelLeft;
    private PanelEx panelRight;
    private ExpandablePanel panelCommand;
    private ExpandablePanel panelOptions;
    private TextBoxX clientText;
    internal Label labelSearch;
    private TextBoxX clientIdText;
    internal Label labelFilter;
    private TextBoxX clientSecretText;
    internal Label labelSuffix;
    private TextBoxX redirectText;
    internal Label labelSeparator;
    internal Label labelNoteTop;
    private TextBoxX scopeText;
    internal Label labelNoteBottom;
    private ExpandablePanel panelTextOptions;
    private CheckBox checkUseSeparator;
    private CheckBox checkUseSuffix;
    private ExpandablePanel galleryPanel;
    internal Label labelFileName;
    private TextBoxX marginText;
    private TextBoxX paddingText;
    internal Label labelFileExt;
    internal Label labelFileDir;
    private TextBoxX spacingText;
    internal Label labelFileBase;
    private ExpandablePanel listPanel;
    private TextBoxX textFileBase;
    internal Label labelFileSize;
    internal Label labelFileDate;
    private TextBoxX heightText;
    private TextBoxX depthText;
    internal Label labelFileOwner;
    internal Label labelFileMode;
    private CheckBox checkFileReadOnly;
    internal Label labelFileFlag;
    private ExpandablePanel panelFileFlags;
    private CheckBox checkFileHidden;
    internal Label labelFileAttr;
    private TextBoxX textFileAttr;
    private TextBoxX textFileAttr2;
    internal Label labelFileTime;
    internal Label labelFileTime2;
    private Button buttonFileReset;
    private ExpandablePanel panelFileTime;
    internal Label labelFileLimit;
    internal Label labelFileMax;
    internal Label labelFileMin;
    internal ComboBox SourceCombo;
    internal ComboBox TargetCombo;
    internal ComboBox MirrorCombo;
    private CheckBox checkAppendNewline;
    private TextBoxX textNewlineChars;
    internal Label labelNewlineChars;
    internal CheckBox AutoSaveCheck;
    private CheckBox checkFlushOnWrite;
    private ExpandablePanel actionPanel;
    private TextBoxX actionText;
    internal Label ActionLabel;
    private TextBoxX SecondaryText;
    internal Label labelReadTimeout;
    private TextBoxX TertiaryText;
    internal Label labelRetryCount;
    private TextBoxX QuaternaryText;
    internal Label labelRetryDelay;
    private Button BrowseButton;
    private CheckBox ShowPreviewCheck;
    public SettingsForm(string inputFile, string configPath) {
        // Must run first, because every later step reads or fills controls it creates, and
        // language.Translate needs them in place.
        InitializeComponent();
        // The data folder path and a fixed file name are joined by plain concatenation, so the
        // fixed part must supply any path separator.
        settings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
        language = new CLanguage();
        // The language file path is made of four parts joined in order: the startup folder, a
        // fixed fragment, the name stored in settings (or a default when the key is absent) and a
        // fixed suffix.
        language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
        language.Translate(this);
        // When this flag is set, settings are reopened from the folder returned by AppPaths.GetAlternateDataPath
        // under the same file name. Only fields read after this point use the second file. The
        // language chosen above is not read again.
        if (settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753105371), false)) {
            settings = new cSettings(AppPaths.GetAlternateDataPath() + StringResources.GetResourceString(-753104504));
        }
        // One port-name array fills both combos. Clearing them first drops any items the designer
        // put in, and on a machine with no serial ports both combos end up empty.
        string[] portNames = SerialPort.GetPortNames();
        ConnectionTypeCombo.Items.Clear();
        TargetCombo.Items.Clear();
        ConnectionTypeCombo.Items.AddRange(portNames);
        TargetCombo.Items.AddRange(portNames);
        // Has to be set before LoadIniSections, which opens the file this field names.
        iniPath = configPath;
        LoadIniSections();
        LoadStartupFiles(StringResources.GetResourceString(-753092943));
        // Runs outside any try block, so an error while listing the data folder propagates out of
        // the constructor and the form is never created.
        LoadFileList(inputFile);
        // Done last, so the form opens on this tab whatever tab the designer selected.
        TabControl.SelectedTab = tabItemAdvanced;
    }

    public string GetSelectedName() {
        // Returns the empty string until SetSelectedName has been called.
        return lastProfileName;
    }

    public void SetSelectedName(string ConnectionString) {
        // Stores the value as given; it is not checked against the items in ProfileCombo.
        lastProfileName = ConnectionString;
    }

    /// <summary>
    /// Walks the items in order and selects the first one equal to searchStr, setting both
    /// SelectedItem and Text. The comparison is ordinal and case-sensitive. It returns false and
    /// leaves the selection unchanged when nothing matches. Every item must be a string, or the
    /// foreach cast throws InvalidCastException. The ref parameter is not reassigned here.
    /// </summary>
    private bool SelectComboItem(ref ComboBox cBox, string searchStr) {
        foreach (string str in cBox.Items) {
            if (searchStr == str) {
                cBox.SelectedItem = str;
                cBox.Text = str;
                return true;
            }
        }
        return false;
    }

    /// <summary>
    /// Does the same first-match search as SelectComboItem, for a ComboBoxEx, and the same rule
    /// that every item must be a string applies.
    /// </summary>
    private bool SelectComboExItem(ref ComboBoxEx cBox, string searchStr) {
        foreach (string str in cBox.Items) {
            if (searchStr == str) {
                cBox.SelectedItem = str;
                cBox.Text = str;
                return true;
            }
        }
        return false;
    }

    /// <summary>
    /// Rebuilds FileListCombo from the INI file at iniPath. For each number it reads a section name
    /// stored under that number in a fixed section, then reads a fixed key inside the named
    /// section. The number itself is added only when both values are non-empty. For example, if key
    /// 5 names a section whose key holds a value, the combo gains the item 5, not the section's
    /// name. Clearing first keeps repeated calls from producing duplicate entries.
    /// </summary>
    public void LoadIniSections() {
        FileListCombo.Items.Clear();
        clsIniFile ini = new clsIniFile(iniPath);
        // 0x40 is an exclusive bound, so keys 1 through 63 are checked and key 0 is never read.
        for (int i = 1; i < 0x40; i++) {
            string section = ini.GetString(StringResources.GetResourceString(-753074570), i.ToString(), string.Empty);
            if (!string.IsNullOrEmpty(section)) {
                string custom = ini.GetString(section, StringResources.GetResourceString(-753074553), string.Empty);
                // Sections that lack this key, or hold an empty value for it, are skipped even
                // though their number is present.
                if (!string.IsNullOrEmpty(custom)) {
                    string file = ini.GetString(section, StringResources.GetResourceString(-753090029), StringResources.GetResourceString(-753074540) + custom.ToString());
                    FileListCombo.Items.Add(i.ToString());
                }
            }
        }
    }

    /// <summary>
    /// Lists every matching file in the AppPaths.GetDataPath folder by name without extension. The one
    /// equal to Config becomes selected. If several match, the last one wins. If none match,
    /// nothing is selected. A missing folder throws here, because this method has no try block.
    /// </summary>
    private void LoadFileList(string Config) {
        string[] files = Directory.GetFiles(AppPaths.GetDataPath(), StringResources.GetResourceString(-753104422));
        ProfileCombo.Items.Clear();
        foreach (string str in files) {
            ProfileCombo.Items.Add(Path.GetFileNameWithoutExtension(str));
            // The comparison is case-sensitive, so a Config that differs only in letter case
            // selects nothing.
            if (Path.GetFileNameWithoutExtension(str) == Config) {
                // Count - 1 is the index of the item just added, so a match selects the entry for
                // this file.
                ProfileCombo.SelectedIndex = ProfileCombo.Items.Count - 1;
            }
        }
    }

    /// <summary>
    /// Lists files from a fixed subfolder of the startup path into DisplayCombo by name without
    /// extension, and selects the last one whose name equals ncFile. Unlike LoadFileList, it
    /// catches and ignores any exception, such as a missing folder. In that case the combo keeps
    /// whatever items were added before the failure, and no error is shown.
    /// </summary>
    private void LoadStartupFiles(string ncFile) {
        DisplayCombo.Items.Clear();
        try {
            foreach (string str in Directory.GetFiles(System.Windows.Forms.Application.StartupPath + StringResources.GetResourceString(-753074526), StringResources.GetResourceString(-753074507))) {
                DisplayCombo.Items.Add(Path.GetFileNameWithoutExtension(str));
                // Matching is case-sensitive, as in LoadFileList. When no file matches,
                // DisplayCombo is left with no selection.
                if (Path.GetFileNameWithoutExtension(str) == ncFile) {
                    DisplayCombo.SelectedIndex = DisplayCombo.Items.Count - 1;
                }
            }
        } catch (Exception) {
        }
    }
}
