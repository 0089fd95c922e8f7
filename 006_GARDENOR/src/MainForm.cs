/*
 * MainForm is the ribbon-based main window of a multi-tab text editor, and its constructor does
 * all of the startup work. The constructor builds the designer controls and opens the settings
 * store. It then loads profiles, recent entries and colour slots, restores the window layout and
 * toggles, and opens either the files named on the command line or a blank tab. It finishes by
 * applying licence-dependent labels and visibility. Two settings objects are shared state:
 * `settings` holds application-wide values, and `fileSettings` holds those of the selected
 * profile. LoadProfiles must therefore run before LoadColorSlots reads from `fileSettings`.
 */
using System;
using System.Data;
using System.Drawing;
using ICSharpCode.SharpZipLib.Zip;
using System.Windows.Forms;
using System.IO;
using DevComponents.DotNetBar;
using System.Text;
using System.Threading;
using DevComponents.DotNetBar.Controls;
using ICSharpCode.TextEditor.Document;
using System.Collections.Generic;
using License;

public sealed partial class MainForm : Office2007RibbonForm
{
    /// <summary>
    /// Application-wide settings store; the constructor may replace it with one under the alternate
    /// data path, after which every later read goes to the new store.
    /// </summary>
    private GARDENOR.cSettings settings;
    /// <summary>
    /// Settings of the profile chosen in LoadProfiles, which resets it to a store with an empty
    /// path before scanning, so it is not null after that call.
    /// </summary>
    private GARDENOR.cSettings fileSettings;
    private SplashForm busyForm;
    private string lastDirectory = "";
    private Color AccentColor;
    private SearchDialog findForm;
    private string ActiveProfilePath;
    private string ProfileName;
    private IDocumentTab activeDocument;
    private TabItem activeTab;
    /// <summary>
    /// Ten colour entries; LoadColorSlots replaces the whole array and fills only indices 0 to 8.
    /// </summary>
    private ColorSlot[] colorSlots = new ColorSlot[10];
    private int ActiveTabIndex;
    private LineAction ReplaceMode;
    private bool IsDirty;
    private bool decimalKeyPressed;
    private int errorCount;
    /// <summary>
    /// Translator loaded from a language file whose name comes from a setting; it supplies the
    /// texts for message boxes and the untitled tab caption.
    /// </summary>
    private GARDENOR.cLanguage.CLanguage language;
    private int printPage;
    private int printPageCount;
    private int printLine;
    private string replaceText = string.Empty;
    private string findPattern = string.Empty;
    private string lastBrowsedProfile;
    private bool searchDown = true;
    /// <summary>
    /// (-1,-1) means no mark is set.
    /// </summary>
    private ICSharpCode.TextEditor.TextLocation bookmarkLocation = new ICSharpCode.TextEditor.TextLocation(-1,-1);
    private Bookmark LastBookmark;

    private System.ComponentModel.IContainer Components;
    private RibbonControl ribbon;
    private RibbonPanel HomePanel;
    private RibbonBar ClipboardBar;
    private RibbonPanel InsertPanel;
    private RibbonPanel EditPanel;
    private RibbonPanel ViewPanel;
    private RibbonPanel ToolsPanel;
    private RibbonPanel HelpPanel;
    private Office2007StartButton StartButton;
    private ItemContainer FileContainer;
    private ItemContainer EditContainer;
    private ItemContainer ViewContainer;
    private ButtonItem NewButton;
    private ButtonItem OpenButton;
    private ButtonItem SaveButton;
    private ButtonItem SaveAsButton;
    private ButtonItem PrintButton;
    private GalleryContainer StyleGallery;
    private LabelItem StatusLabel;
    private ItemContainer ZoomContainer;
    private RibbonTabItem HomeTab;
    private RibbonTabItem InsertTab;
    private RibbonTabItem EditTab;
    private RibbonTabItem ViewTab;
    private RibbonTabItem ToolsTab;
    private RibbonTabItem HelpTab;
    private QatCustomizeItem QatCustomize;
    private StyleManager ThemeManager;
    private DevComponents.DotNetBar.TabControl documentTabs;
    private TabControlPanel DocumentTabPanel;
    private TabItem DocumentTabItem;
    private RibbonBar ClipboardRibbonBar;
    private ButtonItem PasteButton;
    private ICSharpCode.TextEditor.TextEditorControl MainEditor;
    private RibbonBar FormatRibbonBar;
    private ButtonItem BoldButton;
    private RibbonBar FontRibbonBar;
    private ButtonItem FontButton;
    private ButtonItem FontSizeButton;
    private ButtonItem ItalicButton;
    private ButtonItem UnderlineButton;
    private ButtonItem ColorButton;
    private ButtonItem AlignButton;
    private RibbonBar ParagraphRibbonBar;
    private ButtonItem BulletButton;
    private ButtonItem NumberingButton;
    private RibbonBar FindRibbonBar;
    private ButtonItem FindButton;
    private RibbonBar ReplaceRibbonBar;
    private RibbonBar SelectRibbonBar;
    private ButtonItem SelectAllButton;
    private RibbonBar LineRibbonBar;
    private RibbonBar OptionsRibbonBar;
    private CheckBoxItem WordWrapCheck;
    private CheckBoxItem LineNumbersCheck;
    private ButtonItem ZoomInButton;
    private ButtonItem ZoomOutButton;
    private ButtonItem ZoomResetButton;
    private ButtonItem ZoomMenuButton;
    private RibbonBar ViewRibbonBar;
    private RibbonBar WindowRibbonBar;
    private ButtonItem NewWindowButton;
    private ButtonItem CloseWindowButton;
    private RibbonBar ProfileRibbonBar;
    private RibbonBar ExportRibbonBar;
    private ButtonItem RecentFilesButton;
    private ButtonItem ClearRecentButton;
    private RibbonBar PrintRibbonBar;
    private ButtonItem ShowToolbarButton;
    private ButtonItem highlightItem;
    private CheckBoxItem eolMarkersItem;
    private ButtonItem PrintPreviewButton;
    private CheckBoxItem lineNumbersItem;
    private ComboBoxItem ProfileCombo;
    private ButtonItem ProfileNewButton;
    private ButtonItem ProfileDeleteButton;
    private ButtonItem ProfileRenameButton;
    private ButtonItem ProfileCopyButton;
    private ButtonItem ProfileImportButton;
    private ButtonItem ProfileExportButton;
    private ButtonItem ProfileResetButton;
    private ButtonItem ProfileSaveButton;
    private ButtonItem ProfileLoadButton;
    private RibbonBar SettingsRibbonBar;
    private ButtonItem SettingsButton;
    private ButtonItem OptionsButton;
    private RibbonBar ToolsRibbonBar;
    private ButtonItem MacroButton;
    private CheckBoxItem StatusBarCheck;
    private RibbonBar StatusRibbonBar;
    private LabelItem UserNameLabel;
    private LabelItem VersionLabel;
    private LabelItem DateLabel;
    private LabelItem TimeLabel;
    private LabelItem LineCountLabel;
    private LabelItem CharCountLabel;
    private System.Windows.Forms.Timer AutoSaveTimer;
    private RibbonBar RecentRibbonBar;
    private ButtonItem RecentFilesMenu;
    private ButtonItem RecentFilesClearButton;
    private RibbonBar HelpRibbonBar;
    private ButtonItem AboutButton;
    private ButtonItem foldingItem;
    private ButtonItem HelpContentsButton;
    private ButtonItem CheckUpdatesButton;
    private ButtonItem RegisterButton;
    private System.Windows.Forms.PageSetupDialog PageSetup;
    private System.Windows.Forms.PrintDialog PrintDialog;
    private System.Drawing.Printing.PrintDocument PrintDocument;
    private PanelEx BackgroundPanel;
    private RibbonBar ExportToolsRibbonBar;
    private ButtonItem ExportHtmlButton;
    private ButtonItem ExportPdfButton;
    private ButtonItem ExportTextButton;
    private RibbonBar EncodingRibbonBar;
    private ComboBoxItem EncodingCombo;
    private ButtonItem backgroundLinesCheck;
    private ButtonItem UppercaseButton;
    private ButtonItem LowercaseButton;
    private ButtonItem TrimSpacesButton;
    private ButtonItem IndentButton;
    private ButtonItem OutdentButton;
    private ButtonItem CommentButton;
    private System.ComponentModel.BackgroundWorker worker;
    private ButtonItem UndoButton;
    private ButtonItem RedoButton;
    private RibbonBar UndoRibbonBar;
    private ButtonItem CutButton;
    private ButtonItem CopyButton;
    private RibbonBar PasteRibbonBar;
    private ButtonItem PasteSpecialButton;
    private RibbonBar DeleteRibbonBar;
    private ButtonItem DeleteButton;
    private ButtonItem DeleteLineButton;
    private RibbonBar TimeRibbonBar;
    private ItemContainer DateContainer;
    private ButtonItem InsertDateButton;
    private ButtonItem InsertTimeButton;
    private System.Windows.Forms.Timer refreshTimer;
    private System.Windows.Forms.ContextMenuStrip EditorContextMenu;
    private System.Windows.Forms.ToolStripMenuItem ContextCutItem;
    private System.Windows.Forms.ToolStripMenuItem ContextCopyItem;
    private System.Windows.Forms.ToolStripMenuItem ContextPasteItem;
    private System.Windows.Forms.ContextMenuStrip tabContextMenu;
    private System.Windows.Forms.ToolStripMenuItem TabCloseItem;
    private System.Windows.Forms.ToolStripMenuItem TabCloseOthersItem;
    private System.Windows.Forms.ToolStripMenuItem TabCloseAllItem;
    private System.Windows.Forms.ToolStripSeparator TabMenuSeparator;
    private System.Windows.Forms.ToolStripMenuItem TabPinItem;
    private DevComponents.DotNetBar.TabControl secondaryTabs;
    private TabControlPanel TabStripPanel;
    private ICSharpCode.TextEditor.TextEditorControl SecondaryEditor;
    private TabItem SecondaryTabItem;
    private System.Windows.Forms.Splitter EditorSplitter;
    private RibbonBar SplitRibbonBar;
    private ButtonItem SplitHorizontalButton;
    private ButtonItem SplitVerticalButton;
    private System.Windows.Forms.Timer SplitTimer;
    private ButtonItem CloseSplitButton;
    private ButtonItem UnsplitButton;
    private System.ComponentModel.BackgroundWorker SearchWorker;
    private ButtonItem SearchButton;
    private System.Windows.Forms.ToolTip HintToolTip;
    private ButtonItem BookmarkButton;
    private ItemContainer BookmarkContainer;
    private ButtonItem UpgradeButton;
    private ButtonItem BuyButton;
    private ButtonItem TrialButton;
    private ButtonItem ProButton;
    private RibbonBar SqlRibbonBar;
    private ButtonItem SqlConnectButton;
    private ButtonItem SqlQueryButton;
    private ButtonItem SqlDisconnectButton;
    private SuperTooltip tooltipManager;
    private System.Windows.Forms.Timer StatusTimer;
    private RibbonBar MacroRibbonBar;
    private ButtonItem RecordMacroButton;
    private ButtonItem PlayMacroButton;
    private ButtonItem StopMacroButton;
    private ButtonItem SaveMacroButton;
    private RibbonBar SnippetRibbonBar;
    private ButtonItem SnippetInsertButton;
    private ButtonItem SnippetEditButton;
    private ButtonItem SnippetDeleteButton;
    private RibbonPanel SnippetPanel;
    private RibbonTabItem SnippetTab;
    private RibbonBar ProjectRibbonBar;
    private ButtonItem ProjectNewButton;
    private System.Windows.Forms.Timer ProjectTimer;
    private ButtonItem ProjectOpenButton;
    private ButtonItem ProjectSaveButton;
    private ButtonItem ProjectCloseButton;
    private ButtonItem ProjectBuildButton;
    private ButtonItem ProjectRunButton;
    private ButtonItem DebugButton;
    private ButtonItem SqlTabButton;
    private RibbonBar SqlRibbonPanelBar;
    private ButtonItem SqlExecuteButton;
    private ButtonItem SqlExplainButton;
    private System.Windows.Forms.ToolStripMenuItem ExportMenuItem;
    private System.Windows.Forms.ToolStripSeparator ExportMenuSeparator;
    private System.Windows.Forms.ToolStripMenuItem ExportCsvItem;
    private System.Windows.Forms.ToolStripMenuItem ExportXmlItem;
    private System.Windows.Forms.ToolStripMenuItem ExportJsonItem;
    private System.Windows.Forms.ToolStripSeparator ExportMenuSeparator2;
    private System.Windows.Forms.ToolStripMenuItem ExportExcelItem;


    /// <summary>
    /// Startup sequence: any exception in the main try block skips the remaining steps of that
    /// block, but the licence, notice and SQL steps after it still run.
    /// </summary>
    public MainForm()
    {

        // Controls must exist before anything below touches tabs, ribbon items or the page setup.
        InitializeComponent();

        // This first settings store also supplies the language choice and the switch that may swap
        // in the alternate store.
        settings = new GARDENOR.cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));            

        // Drops the tab at index 0 from each tab control built by InitializeComponent, so
        // documents are added only through code.
        documentTabs.Tabs.RemoveAt(0);
        secondaryTabs.Tabs.RemoveAt(0);

        // A width of zero keeps the secondary editor pane out of view until it is needed.
        secondaryTabs.Width = 0;
        Text = StringResources.GetResourceString(-753088835) + AppPaths.GetVersionText();

        language = new GARDENOR.cLanguage.CLanguage();
        // The language file path is the startup folder plus a stored language name wrapped in
        // fixed resource text; it is read from the first settings store, before any swap.
        language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
        // The form and both context menus are translated separately because the menus are not
        // children of the form's control tree.
        language.Translate(this);
        language.Translate(tabContextMenu, this);
        language.Translate(EditorContextMenu, this);

        
        // From here on `settings` may point to the alternate data path, so window bounds, toggles
        // and profiles come from that store.
        if (settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753105371), false))
            settings = new GARDENOR.cSettings(AppPaths.GetAlternateDataPath() + StringResources.GetResourceString(-753104504));

        
        ribbon.SelectedRibbonTabItem = HomeTab;
        try
        {    
          
            // When enabled, data is synchronised from a share location before profiles and recent
            // entries are read, so those lists see the synced files.
            if (settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137513), false))
                AppPaths.SyncFromShare(settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), string.Empty), settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137416), StringResources.GetResourceString(-753100275)));
            // The same stored location drives LoadProfiles' filtering and LoadRecentFiles; when it
            // is empty, the recent bar is hidden and LoadRecentFiles returns after clearing its
            // menu.
            if (String.IsNullOrEmpty(settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), string.Empty)))
                RecentRibbonBar.Visible = false;

            // Order matters: LoadProfiles sets `fileSettings`, which LoadColorSlots reads.
            LoadProfiles();
            LoadRecentFiles();
            LoadRecentEntries();
            LoadColorSlots();
            
            
            // Each bound is read with the current restore bounds passed as the fallback value.
            Left = settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753129506), this.RestoreBounds.Left);
            Top = settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753129489), this.RestoreBounds.Top);
            Width = settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753129475), this.RestoreBounds.Width);
            Height = settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753130483), this.RestoreBounds.Height);

            // Rejects bounds that are too small or whose top-left corner is off every screen, for
            // example after a monitor was removed.
            if ((Width < 160) || (Height < 100) || (!IsPointOnScreen(Location)))
            {
                // Worked example: on a 1920 by 1080 primary screen this gives left 20, top 20,
                // width 1880 and height 1000.
                Left = Screen.PrimaryScreen.Bounds.Left + 20;
                Top = Screen.PrimaryScreen.Bounds.Top + 20;
                Width = Screen.PrimaryScreen.Bounds.Width - 40;
                Height = Screen.PrimaryScreen.Bounds.Height - 80;
            }
            // The window state is stored as an integer and cast back to FormWindowState.
            WindowState = (FormWindowState)settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753130468), (int)WindowState);

            // Restores the quick-access toolbar layout from its saved string; an empty default
            // leaves it unchanged by the stored value.
            ribbon.QatLayout = settings.ReadString(StringResources.GetResourceString(-753130452), StringResources.GetResourceString(-753130445), string.Empty);



            // When this flag is set, the background image and gradient colours are cleared; under
            // the licence fallback, text is also shown on the panel.
            if (settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136842), false))
            {
                BackgroundPanel.Style.BackgroundImage = null;
                BackgroundPanel.Style.BackColor1.Color = System.Drawing.Color.Transparent;
                BackgroundPanel.Style.BackColor2.Color = System.Drawing.Color.Transparent;
                if (Launcher.IsLicenseFallback == true)
                    BackgroundPanel.Text = StringResources.GetResourceString(-753130418);
            }
            
            

            // This runs after the clearing above, so an image file in the startup folder is shown
            // even when the flag cleared the background.
            if (System.IO.File.Exists(Application.StartupPath + StringResources.GetResourceString(-753130385)))
                BackgroundPanel.Style.BackgroundImage = new Bitmap(Application.StartupPath + StringResources.GetResourceString(-753130385));

            



            // An integer setting with default 1 picks which optional items are shown: only the
            // value 2 shows this group, and any other value hides it. A separate check for the
            // value 3 runs near the end of the constructor.
            if (settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1) == 2)
            {
                CloseSplitButton.Visible = true;
                ProButton.Visible = true;
                FontSizeButton.ShowSubItems = true;
                SqlRibbonBar.Visible = true;
            }
            else
            {
                CloseSplitButton.Visible = false;
                ProButton.Visible = false;
                FontSizeButton.ShowSubItems = false;
                SqlRibbonBar.Visible = false;
            }


            
            // Restores the checked state of the view toggles; each has its own default when no
            // value is stored.
            ShowToolbarButton.Checked = settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136773), false);
            highlightItem.Checked = settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136789), true);
            foldingItem.Checked = settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136753), true);

            backgroundLinesCheck.Checked = settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136646), false);
            LineNumbersCheck.Checked = settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753130369), true);
            WordWrapCheck.Checked = settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753130365), true);

            // Print margins are in hundredths of an inch, as PageSettings.Margins uses. The
            // defaults give 0.6 in top and bottom, 1.0 in left and 0.4 in right.
            // With no printer installed there are no page settings to set; the rest still loads.
            try
            {
                PageSetup.PageSettings.Margins.Top = settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753130345), 60);
                PageSetup.PageSettings.Margins.Left = settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753130329), 100);
                PageSetup.PageSettings.Margins.Right = settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753130314), 40);
                PageSetup.PageSettings.Margins.Bottom = settings.ReadInteger(StringResources.GetResourceString(-753136739), StringResources.GetResourceString(-753130280), 60);
            }
            catch (System.Drawing.Printing.InvalidPrinterException)
            {
            }





            // The timer is only ever enabled here, never disabled, so it keeps its designer state
            // when the flag is false.
            if (settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137561), true))
                refreshTimer.Enabled = true;
            // The stored value is in minutes and Interval is in milliseconds: the default of 10
            // gives 600000. A stored value of 0 or less makes the Windows Forms Timer Interval
            // setter throw, which skips the rest of this try block.
            refreshTimer.Interval = settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753130259), 10) * 60000;

            SplitTimer.Enabled = settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137480), false);



            RebuildGallery();
            

            // Each file matching the pattern in this startup subfolder becomes a menu entry under
            // RecentFilesButton.
            if (Directory.Exists(Application.StartupPath + StringResources.GetResourceString(-753130254)))
            {
                foreach (string s in Directory.GetFiles(Application.StartupPath + StringResources.GetResourceString(-753130254), StringResources.GetResourceString(-753130237)))
                {
                    // All entries share one Name; they are told apart by Text and Tag.
                    ButtonItem bi = new ButtonItem();
                    bi.Name = StringResources.GetResourceString(-753130209);
                    bi.SubItemsExpandWidth = 14;
                    bi.Text = Path.GetFileNameWithoutExtension(s);
                    // Tag holds the full file path, while the caption shows only the file name
                    // without its extension.
                    bi.Tag = s;
                    bi.Image = ImageResources.LoadBitmap092();
                    bi.Click += new EventHandler(


                    OnRunScriptClicked);

                    RecentFilesButton.SubItems.AddRange(new DevComponents.DotNetBar.BaseItem[] { bi });
                }
            }

            
            // GetCommandLineArgs includes the executable path at index 0, so a length of 1 means
            // no files were passed.
            if (System.Environment.GetCommandLineArgs().Length <= 1)
            {
                // With no files passed, an untitled tab is created only when this flag is set;
                // otherwise the editor starts with no document tabs.
                if (settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136805), false))
                {
                    CreateUntitledDocumentTab(language.GetText(StringResources.GetResourceString(-753103069)), documentTabs);
                }
            }

            else
            {
                // The flag skips the first argument, the executable, and opens every later
                // argument in its own tab.
                bool first = true;
                foreach (string s in System.Environment.GetCommandLineArgs())
                {
                    if (first != true)
                    {
                        // Every file opened from the command line uses the profile name stored in
                        // settings, the same key LoadProfiles uses to select a profile.
                        OpenWithTab(s, string.Empty, settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753130194), StringResources.GetResourceString(-753074321)), null, null);
                    }
                    first = false;
                }
            }
        }
        catch (Exception ex)
        {
            // The error text is a translated prefix followed by the exception message; the dialog
            // title is translated too.
            string ey = string.Format(language.GetText(StringResources.GetResourceString(-753130180)) + ex.Message, string.Empty);
            string ez = string.Format(language.GetText(StringResources.GetResourceString(-753130169)), string.Empty);
            MessageBox.Show(ey, ez, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }


        // The user label gets one of two name forms depending on web licensing, and the fallback
        // check after it overrides either form.
        if (Launcher.IsWebLicensed)
        {
            UserNameLabel.Text = LicenseChecker.GetUserName(82);
            
        }
        else
        {
            UserNameLabel.Text = LicenseChecker.GetUserName(32);
            
        }
        if (Launcher.IsLicenseFallback)
        {
            UserNameLabel.Text = StringResources.GetResourceString(-753130132);
        }




        // Notice display is on by default; it compares the notice file's byte length with the
        // length stored at its last display.
        if (settings.ReadBool(StringResources.GetResourceString(-753088822), StringResources.GetResourceString(-753075342), true))
        {
            
            
                string exeName = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) + StringResources.GetResourceString(-753130099);
                if (File.Exists(exeName))
                {
                    FileInfo mfi = new FileInfo(exeName);
                    // Worked example: stored length 0 and a 2048-byte file differ, so the notice
                    // shows and 2048 is stored; on the next start the lengths match and it stays
                    // hidden.
                    if (settings.ReadInteger(StringResources.GetResourceString(-753088822), StringResources.GetResourceString(-753130081), 0) != mfi.Length)
                    {
                        NoticeDialog notice = new NoticeDialog(settings);
                      
                        notice.NoticeText.LoadFile(exeName);
                        notice.Owner = this;
                        // The notice is modeless and owned by the form, so startup continues while
                        // it is open.
                        notice.Show(this);
                        settings.WriteInteger(StringResources.GetResourceString(-753088822), StringResources.GetResourceString(-753130081), Convert.ToInt32(mfi.Length));
                    }
                }
        }



        
        // The upgrade button stays visible only under the licence fallback without a web licence,
        // and that case also shows an information box.
        if ((Launcher.IsLicenseFallback==true)&&(Launcher.IsWebLicensed==false))
        {
            string da = string.Format(language.GetText(StringResources.GetResourceString(-753130079)), new object[] {});
            string db = string.Format(language.GetText(StringResources.GetResourceString(-753116605)), string.Empty);
            MessageBox.Show(da, db, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        else
        {
            UpgradeButton.Visible = false;
        }

        // Keeps the upgrade button hidden whenever the web licence applies.
        if (Launcher.IsWebLicensed)
        {
            UpgradeButton.Visible = false;
        }

        


        // Only the value 3 of the same integer setting shows the SQL tab items; any other value
        // hides the SQL tab and debug buttons.
        if (settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1) == 3)
        {
            SqlTabButton.Visible = true;
            SqlRibbonPanelBar.Visible = true;
            // The database file is created from embedded bytes only if it is missing, so an
            // existing file is never overwritten.
            if (!File.Exists(SQLDir.frmSQLDIR.DBPath()))
            {
                try
                {
                    // Write failures are swallowed, so startup goes on without the database file.
                    File.WriteAllBytes(SQLDir.frmSQLDIR.DBPath(), ImageResources.LoadBytes01());
                }
                catch { }
                
            }
        }
        else
        {
            SqlTabButton.Visible = false;
            DebugButton.Visible = false;
        }

    }

    /// <summary>
    /// Reads the colour slots from the profile settings chosen in LoadProfiles, so it must be
    /// called after that method.
    /// </summary>
    public void LoadColorSlots()
    {
        GARDENOR.cIni n = new GARDENOR.cIni(Application.StartupPath + StringResources.GetResourceString(-753116580) + ProfileName + StringResources.GetResourceString(-753103392));

        // A fresh array replaces any earlier slots, so slots are not carried over between
        // profiles.
        colorSlots = new ColorSlot[10];

        // Keys are numbered 1 to 9 and fill indices 0 to 8, so the tenth slot keeps its default
        // value.
        for (int i = 1; i < 10; i++)
        {
            // A missing text gives an empty string, and a missing colour gives 0, which
            // ColorTranslator.FromOle turns into black.
            colorSlots[i - 1].Text = fileSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753116561) + i.ToString(), String.Empty);
            colorSlots[i - 1].Color = ColorTranslator.FromOle(fileSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753116548) + i.ToString(), 0));
        }

    }

    /// <summary>
    /// Fills the profile and encoding combos with the same names in the same order, so their
    /// indices stay aligned, and picks the profile named in settings.
    /// </summary>
    public void LoadProfiles()
    {
        string lang = settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137408), StringResources.GetResourceString(-753100275));
        string departmentToOpen = settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), string.Empty);


        // Both lists are cleared first, so calling this again rebuilds them without duplicates.
        ProfileCombo.Items.Clear();
        EncodingCombo.Items.Clear();
        // A store with an empty path stands in until a matching profile file is found.
        fileSettings = new GARDENOR.cSettings(string.Empty);
        // Every settings file in the data folder that matches the pattern is a candidate profile,
        // and its file name without extension is its display name.
        foreach (string s in System.IO.Directory.GetFiles(AppPaths.GetDataPath(), StringResources.GetResourceString(-753104422)))
        {
            GARDENOR.cSettings profileSettings = new GARDENOR.cSettings(s);
            bool openThisFile = false;
            string fileLanguage = profileSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753077671), string.Empty);
            // With no stored location, every profile is listed.
            if (!string.IsNullOrEmpty(departmentToOpen))
            {
                // When the language setting equals its own default value, no filtering is done.
                if (lang == StringResources.GetResourceString(-753100275))
                    openThisFile = true;
                else
                {
                    // A profile that names a language is listed only if the location translated
                    // through that language equals the chosen language; the translation is also
                    // written back into that profile file.
                    if (!string.IsNullOrEmpty(fileLanguage))
                    {
                        string translation = AppPaths.TranslateLanguage(departmentToOpen, fileLanguage);
                        profileSettings.WriteString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753126983), translation);
                        openThisFile = (translation == lang);
                    }
                    else
                    {
                        // Profiles with no language of their own are always listed.
                        openThisFile = true;
                    }
                }
            }
            else
                openThisFile = true;

            // Each listed profile is appended to both combos, and selection uses Count - 1, so it
            // points at the item just added.
            if (openThisFile)
            {
                ProfileCombo.Items.Add(System.IO.Path.GetFileNameWithoutExtension(s));
                EncodingCombo.Items.Add(System.IO.Path.GetFileNameWithoutExtension(s));
                // On a match, the profile becomes active, and its path and settings store are kept
                // for later calls such as LoadColorSlots.
                if (System.IO.Path.GetFileNameWithoutExtension(s) == settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753130194), string.Empty))
                {
                    ProfileCombo.SelectedIndex = ProfileCombo.Items.Count - 1;
                    EncodingCombo.SelectedIndex = EncodingCombo.Items.Count - 1;
                    ActiveProfilePath = s;
                    fileSettings = new GARDENOR.cSettings(ActiveProfilePath);
                }
            }
        }
        // If no stored name matched, the first item is selected; this method itself does not then
        // set ActiveProfilePath or fileSettings.
        if (ProfileCombo.Text == string.Empty)
            if (ProfileCombo.Items.Count > 0)
            {
                ProfileCombo.SelectedIndex = 0;
                EncodingCombo.SelectedIndex = 0;
            }
    }

    /// <summary>
    /// Rebuilds the recent-entries menu from an INI file under the stored location, gives recently
    /// changed entries a different icon, and marks the menu when any entry has a parseable
    /// last-edit time.
    /// </summary>
    public void LoadRecentFiles()
    {
        // The menu is cleared before the early return, so an empty location leaves no stale
        // entries.
        RecentFilesMenu.SubItems.Clear();
        if (string.IsNullOrEmpty(settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), string.Empty)))
            return;
        // The INI file path is the stored location plus a fixed resource suffix.
        cIniFile.clsIniFile n = new cIniFile.clsIniFile(settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), string.Empty) + StringResources.GetResourceString(-753132034));

        // The starting maximum is a fixed early time, so any parsed last-edit time after it
        // replaces it.
        var maxDateTime = new DateTime(1974,11,1);
        var maxNcFile = string.Empty;


        // Up to 63 numbered keys, 1 to 63, are read; empty keys are skipped rather than ending the
        // loop.
        for (int i = 1; i < 64; i++)
        {
            // Each key's value names another section, which is read for an identifier and a
            // caption.
            string mc = n.GetString(StringResources.GetResourceString(-753074570), i.ToString(), String.Empty);
            if (!string.IsNullOrEmpty(mc))
            {
                string lmc = n.GetString(mc, StringResources.GetResourceString(-753074553), string.Empty);
                if (!string.IsNullOrEmpty(lmc))
                {
                    // When no caption is stored, the caption is a resource prefix followed by the
                    // identifier.
                    string bmc = n.GetString(mc, StringResources.GetResourceString(-753090029), StringResources.GetResourceString(-753074540) + lmc.ToString());

                    // The section name is both the item name and the Tag, so OpenSelectedItem can
                    // tell entries apart.
                    ButtonItem bi = new ButtonItem(mc, bmc);
                    bi.Image = ImageResources.LoadBitmap062();
                    bi.Tag = mc;
                    bi.Click += new EventHandler(OpenSelectedItem);
                    RecentFilesMenu.SubItems.Add(bi);

                    // The share location is read from one key and falls back to a second key when
                    // the first is empty.
                    string shareLocation = n.GetString(StringResources.GetResourceString(-753135104), StringResources.GetResourceString(-753135073), string.Empty);
                    if (string.IsNullOrEmpty(shareLocation))
                    {
                        shareLocation = n.GetString(StringResources.GetResourceString(-753135104), StringResources.GetResourceString(-753135068), string.Empty);
                    }

                    if (!string.IsNullOrEmpty(shareLocation))
                    {
                        //update icon if last edit was recent
                        string file = shareLocation + StringResources.GetResourceString(-753135031) + lmc.ToString() + StringResources.GetResourceString(-753135040);
                        // A marker file built from the share location and the identifier decides
                        // the icon; without that file, the entry keeps the default icon.
                        if (File.Exists(file))
                        {
                            FileInfo f = new FileInfo(file);
                            // Worked example: a file written 90 seconds ago gives 1.5 minutes,
                            // which is within the limit of 2, so the alternate icon is used; at 3
                            // minutes the default icon is kept.
                            if ((DateTime.Now - f.LastWriteTime).TotalMinutes <= 2)
                            {
                                bi.Image = ImageResources.LoadBitmap026();
                            }
                            else
                            {
                                bi.Image = ImageResources.LoadBitmap062();
                            }

                            // find last edit
                            file = shareLocation + StringResources.GetResourceString(-753134927) + lmc.ToString() + StringResources.GetResourceString(-753135040);
                            // A second file for the same identifier holds the last-edit record,
                            // whose first part must parse as a date and time.
                            if (File.Exists(file))
                            {
                                string content = AppPaths.ReadTextFile(file);
                                if (content != null)
                                {
                                    // Splits into at most two parts at the separator, so the time
                                    // is only the text before the first separator.
                                    string[] lines = content.Split(new string[] {StringResources.GetResourceString(-753134658)}, 2, StringSplitOptions.None);
                                    DateTime lastEdit;

                                    // Content with no separator gives a single part and is
                                    // skipped, even if that part is a valid date.
                                    if (lines.Length > 1 && DateTime.TryParse(lines[0],out lastEdit))
                                           {
                                                // A strict greater-than test means that of equal
                                                // times, the earlier entry in key order is kept.
                                                if (lastEdit > maxDateTime)
                                                {
                                                    maxDateTime = lastEdit;
                                                        maxNcFile = mc;
                                                }
                                           }
                                }
                                
                            }
                        }
                    }
                }
            }
        }
       
        // The menu Tag is set only when at least one entry had a parseable last-edit time;
        // otherwise it keeps whatever value it had before.
        if (maxNcFile!=string.Empty)
            RecentFilesMenu.Tag = StringResources.GetResourceString(-753116532);
    }
}
