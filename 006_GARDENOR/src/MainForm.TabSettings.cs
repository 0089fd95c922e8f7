/*
 * Applies per-profile syntax colors, font and folding to text editors in document tabs, finds the
 * editor and helper controls inside tab panels, and creates new programs from profile templates.
 * The settings path goes from ApplyDocumentSettings through GetTabItem to ApplyEditorSettings.
 * Both ApplyEditorSettings and ApplyTabSettings reload the shared fileSettings and ProfileName
 * from the tab's DocumentTag before recoloring the editor. CreateNewProgram reads the user type
 * and the profile's file count, writes template text to files named in an ExportForm dialog, opens
 * them as a document tab and sets its tooltip; for user type 2 it creates a database-directory
 * document instead. activeDocument and activeTab hold the current-document state that the
 * toggle-split and close handlers read.
 */
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;
using GARDENOR;
using GARDENOR.cLanguage;
using ICSharpCode.SharpZipLib.Zip;
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;

/// <summary>
/// NcEdit - CNC 프로그램 변경
/// </summary>
public sealed partial class MainForm : DevComponents.DotNetBar.Office2007RibbonForm
{
    /// <summary>
    /// 하일라이트 및 폰트설정 하기
    /// </summary>
    private void ApplyEditorSettings(TextEditorControl editor, DocumentTag documentTag)
    {
        // Both arguments must be non-null or nothing is changed.
        Console.WriteLine(StringResources.GetResourceString(-753118869));

        if (editor == null)
        {
            return;
        }
        if (documentTag == null)
        {
            return;
        }

        // The same section name is used for every read below, from both the per-profile
        // fileSettings and the application-wide settings.
        string section = StringResources.GetResourceString(-753104491);

        // fileSettings is replaced on each call with the file for the tab's profile, built from
        // the settings folder, the tag's Description and a fixed suffix; any later reader of
        // this.fileSettings sees this profile.
        this.fileSettings = new cSettings(AppPaths.GetSettingsFolder() + documentTag.Description + StringResources.GetResourceString(-753103138));

        // ProfileName is shared state that selects the highlighting and folding pattern file
        // below, so it must be read before either is built.
        this.ProfileName = this.fileSettings.ReadString(section, StringResources.GetResourceString(-753092959), StringResources.GetResourceString(-753092943));

        // BeginUpdate and EndUpdate bracket the strategy, color, font and folding changes so the
        // editor is not redrawn after each one.
        editor.BeginUpdate();

        if (this.highlightItem.Checked)
        {
            // The profile's pattern file lies under the application startup folder and is named
            // from ProfileName; the folding branch below loads the same file.
            editor.Document.HighlightingStrategy = new IniHighlighter(System.Windows.Forms.Application.StartupPath + StringResources.GetResourceString(-753116580) + this.ProfileName + StringResources.GetResourceString(-753103392));
        }
        else
        {
            // With highlighting off, an IniHighlighter built from an empty path carries only a
            // plain text color. That color is read from the profile file, not the application
            // settings, with default 0x808080, which FromOle turns into gray R=G=B=128.
            IniHighlighter providers = new IniHighlighter(string.Empty);
            providers.SetTextColor(ColorTranslator.FromOle(this.fileSettings.ReadInteger(section, StringResources.GetResourceString(-753092915), 0x808080)));
            editor.Document.HighlightingStrategy = providers;
        }

        // FromOle reads the integer as 0x00BBGGRR, so the default 0 gives black; AccentColor comes
        // from the same key as the foreground of the first color group.
        this.AccentColor = ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103637), 0));

        // Each HighlightColor here takes a foreground, a background and two false flags for bold
        // and italic; this group is applied to three token names.
        HighlightColor highlightColors = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103637), 0)), ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103617), 0xffffff)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753103982), highlightColors);
        editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104823), highlightColors);
        editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753103613), highlightColors);

        // Same white default background as the first group, with a gray foreground defaulting to
        // 0x808080; shared by two token names.
        HighlightColor highlightColors1 = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103598), 0x808080)), ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103617), 0xffffff)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104774), highlightColors1);
        editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104755), highlightColors1);

        // Foreground and background both come from the same key, so tokens with this name are
        // drawn in one color on a background of that same color.
        HighlightColor highlightColors2 = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103598), 0x808080)), ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103598), 0x808080)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104787), highlightColors2);

        // Default 0xC08000 in OLE byte order is B=0xC0, G=0x80, R=0x00, which gives the Color R0
        // G128 B192.
        HighlightColor highlightColors3 = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103577), 0xC08000)), ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103617), 0xffffff)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753103552), highlightColors3);

        // This constructor sets only a foreground; default 0xC0C0C0 gives R=G=B=192.
        HighlightColor highlightColors4 = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103530), 0xC0C0C0)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104857), highlightColors4);

        // Default 0x40 sets only the red byte, giving R64 G0 B0; one color object is shared by the
        // three token names below.
        HighlightColor highlightColors5 = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103493), 0x40)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104731), highlightColors5);
        editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104750), highlightColors5);
        editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104714), highlightColors5);

        // The font is recreated only when the stored family name or point size differs from the
        // current one, each defaulting as shown. Font.Size is a float, so a stored 12 matches a
        // 12.0 font. Unlike ApplyTabSettings, an unchanged font is left in place.
        if (editor.Font.Name != settings.ReadString(section, StringResources.GetResourceString(-753103478), StringResources.GetResourceString(-753103461)) || editor.Font.Size != settings.ReadInteger(section, StringResources.GetResourceString(-753103442), 12))
        {
            editor.Font = new Font(settings.ReadString(section, StringResources.GetResourceString(-753103478), StringResources.GetResourceString(-753103461)), settings.ReadInteger(section, StringResources.GetResourceString(-753103442), 12));
        }

        // Folding patterns come from the same profile file as highlighting; UpdateFoldings is
        // called right after the strategy is set so the document's fold markers are computed with
        // it.
        if (this.foldingItem.Checked)
        {
            IniFoldingStrategy foldings = new IniFoldingStrategy();
            foldings.LoadPatterns(System.Windows.Forms.Application.StartupPath + StringResources.GetResourceString(-753116580) + this.ProfileName + StringResources.GetResourceString(-753103392));
            editor.Document.FoldingManager.FoldingStrategy = foldings;
            editor.Document.FoldingManager.UpdateFoldings(null, null);
        }
        else
        {
            // The strategy is removed before the foldings are updated, so the profile patterns no
            // longer drive folding in this editor.
            editor.Document.FoldingManager.FoldingStrategy = null;
            editor.Document.FoldingManager.UpdateFoldings(null);
        }

        // MarkTokens runs after every strategy and color change so the whole document is tokenized
        // with the final colors before the update ends.
        editor.Document.HighlightingStrategy.MarkTokens(editor.Document);

        editor.EndUpdate();

        Console.WriteLine(StringResources.GetResourceString(-753092898));

        // Refresh repaints after EndUpdate so the new colors, font and foldings appear.
        editor.Refresh();
    }

    /// <summary>
    /// 설정 적용하기
    /// </summary>
    private void ApplyDocumentSettings(IDocumentTab document)
    {
        // Documents without a TextEditorControl are skipped.
        if (document.GetEditor() == null)
        {
            return;
        }

        TextEditorControl editor = document.GetEditor();

        // A document with no tab item leaves its editor unchanged.
        TabItem tabItem = this.GetTabItem(document);
        if (tabItem != null)
        {
            // The tab's Tag must be a DocumentTag or null: a null Tag reaches ApplyEditorSettings
            // and changes nothing there, and any other type throws on the cast.
            DocumentTag documentTag = (DocumentTag)tabItem.Tag;
            this.ApplyEditorSettings(editor, documentTag);
        }
    }

    /// <summary>
    /// 설정 적용하기
    /// </summary>
    private void ApplyTabSettings(TextEditorControl editor, TabItem tabItem)
    {
        // Repeats the ApplyEditorSettings steps for a given tab item instead of a document, and
        // returns without changes when the editor, the tab item or its tag is null.
        if (editor == null)
        {
            return;
        }

        if (tabItem != null)
        {
            DocumentTag documentTag = (DocumentTag)tabItem.Tag;

            if (documentTag == null)
            {
                return;
            }

            string section = StringResources.GetResourceString(-753104491);

            // As in ApplyEditorSettings, this overwrites the shared fileSettings and ProfileName
            // with the tab's profile.
            this.fileSettings = new cSettings(AppPaths.GetSettingsFolder() + documentTag.Description + StringResources.GetResourceString(-753103138));

            this.ProfileName = this.fileSettings.ReadString(section, StringResources.GetResourceString(-753092959), StringResources.GetResourceString(-753092943));

            editor.BeginUpdate();

            if (highlightItem.Checked)
            {
                editor.Document.HighlightingStrategy = new IniHighlighter(System.Windows.Forms.Application.StartupPath + StringResources.GetResourceString(-753116580) + this.ProfileName + StringResources.GetResourceString(-753103392));
            }
            else
            {
                IniHighlighter providers = new IniHighlighter(string.Empty);
                providers.SetTextColor(ColorTranslator.FromOle(this.fileSettings.ReadInteger(section, StringResources.GetResourceString(-753092915), 0x808080)));
                editor.Document.HighlightingStrategy = providers;
            }

            this.AccentColor = ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103637), 0));

            HighlightColor highlightColors = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103637), 0)), ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103617), 0xffffff)), false, false);
            editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753103982), highlightColors);
            editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104823), highlightColors);
            editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753103613), highlightColors);

            HighlightColor highlightColors1 = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103598), 0x808080)), ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103617), 0xffffff)), false, false);
            editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104774), highlightColors1);
            editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104755), highlightColors1);

            HighlightColor highlightColors2 = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103598), 0x808080)), ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103598), 0x808080)), false, false);
            editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104787), highlightColors2);

            HighlightColor highlightColors3 = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103577), 0xC08000)), ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103617), 0xffffff)), false, false);
            editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753103552), highlightColors3);

            HighlightColor highlightColors4 = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103530), 0xC0C0C0)), false, false);
            editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104857), highlightColors4);

            HighlightColor highlightColors5 = new HighlightColor(ColorTranslator.FromOle(this.settings.ReadInteger(section, StringResources.GetResourceString(-753103493), 0x40)), false, false);
            editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104731), highlightColors5);
            editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104750), highlightColors5);
            editor.Document.HighlightingStrategy.SetColorFor(StringResources.GetResourceString(-753104714), highlightColors5);

            // Here the font is always replaced, even when family and size match the current font.
            editor.Font = new Font(settings.ReadString(section, StringResources.GetResourceString(-753103478), StringResources.GetResourceString(-753103461)), settings.ReadInteger(section, StringResources.GetResourceString(-753103442), 12));

            if (this.foldingItem.Checked)
            {
                IniFoldingStrategy foldings = new IniFoldingStrategy();
                foldings.LoadPatterns(System.Windows.Forms.Application.StartupPath + StringResources.GetResourceString(-753116580) + this.ProfileName + StringResources.GetResourceString(-753103392));
                editor.Document.FoldingManager.FoldingStrategy = foldings;
                editor.Document.FoldingManager.UpdateFoldings(null, null);
            }
            else
            {
                editor.Document.FoldingManager.FoldingStrategy = null;
                editor.Document.FoldingManager.UpdateFoldings(null);
            }

            editor.Document.HighlightingStrategy.MarkTokens(editor.Document);

            editor.EndUpdate();
            editor.Refresh();
        }
    }

    private void RefreshLabels(object sender, EventArgs e)
    {
        // Label texts come from the current language; for the date and time formats both format
        // arguments receive the same resource string.
        this.VersionLabel.Text = this.language.GetText(StringResources.GetResourceString(-753090274));
        this.DateLabel.Text = string.Format(this.language.GetText(StringResources.GetResourceString(-753116889)), StringResources.GetResourceString(-753095291), StringResources.GetResourceString(-753095291));
        this.TimeLabel.Text = string.Format(this.language.GetText(StringResources.GetResourceString(-753116849)), StringResources.GetResourceString(-753095291), StringResources.GetResourceString(-753095291));
    }

    /// <summary>
    /// 선택된 탭의 TextEditorControl 찾기
    /// </summary>
    private TextEditorControl FindEditorControl(TabItem tabItem)
    {
        // Only a null tab item is checked. The search itself runs over the selected tab of
        // documentTabs and then of secondaryTabs, so both need a selected tab and the result
        // follows the current selections. Only direct children of each attached panel are
        // examined, and the first TextEditorControl found is returned.
        if (tabItem == null)
        {
            return null;
        }

        foreach (Control control in this.documentTabs.SelectedTab.AttachedControl.Controls)
        {
            if (control is TextEditorControl)
            {
                return (TextEditorControl)control;
            }
        }

        // Reached only when the document tab's panel holds no editor as a direct child.
        foreach (Control control in this.secondaryTabs.SelectedTab.AttachedControl.Controls)
        {
            if (control is TextEditorControl)
            {
                return (TextEditorControl)control;
            }
        }

        return null;
    }

    /// <summary>
    /// 탭의 문서 가져오기
    /// </summary>
    private IDocumentTab GetDocumentFromTab(TabItem tabItem)
    {
        if (tabItem == null)
        {
            return null;
        }

        // A tab without a tag yields null; a non-null tag must be a DocumentTag or the cast
        // throws.
        if (tabItem.Tag == null)
        {
            return null;
        }

        return ((DocumentTag)tabItem.Tag).Document;
    }

    /// <summary>
    /// 문서의 탭 아이템
    /// </summary>
    private TabItem GetTabItem(IDocumentTab document)
    {
        if (document == null)
        {
            return null;
        }

        // The tab item is reached through the document's own panel.
        return document.GetTabPanel().TabItem;
    }

    /// <summary>
    /// Control 's tabcontrol
    /// </summary>
    private DevComponents.DotNetBar.TabControl GetTabControl(IDocumentTab document)
    {
        // No null check here, so the document must be non-null.
        return document.GetTabControl();
    }

    /// <summary>
    /// EditorScroller 컨트롤 찾기
    /// </summary>
    private EditorScroller FindResultPanel(TabItem tabItem)
    {
        if (tabItem == null)
        {
            return null;
        }

        // AttachedControl must be a TabControlPanel or the cast throws; only direct children are
        // searched and the first EditorScroller is returned.
        foreach (Control control in ((TabControlPanel)tabItem.AttachedControl).Controls)
        {
            if (control is EditorScroller)
            {
                return (EditorScroller)control;
            }
        }

        return null;
    }

    /// <summary>
    /// SqlDataView 컨트롤 찾기
    /// </summary>
    private SqlDataView FindDataView(TabItem tabItem)
    {
        if (tabItem == null)
        {
            return null;
        }

        // Same search as FindResultPanel, returning the first SqlDataView, such as the one
        // CreateNewProgram docks for user type 3.
        foreach (Control control in ((TabControlPanel)tabItem.AttachedControl).Controls)
        {
            if (control is SqlDataView)
            {
                return (SqlDataView)control;
            }
        }

        return null;
    }

    /// <summary>
    /// Tab Control Panel
    /// </summary>
    private TabControlPanel GetTabPanel(TabItem tabItem)
    {
        return null;
    }

    /// <summary>
    /// 활성 문서 활성화
    /// </summary>
    private void OnToggleSplitClicked(object sender, EventArgs e)
    {
        // Both the active document and its tab must be set before the split is toggled; otherwise
        // the click does nothing.
        if (this.activeDocument == null || this.activeTab == null)
        {
            return;
        }

        this.activeDocument.ToggleSplit();
    }

    private void OnTabStripAction(object sender, TabStripActionEventArgs e)
    {
        // Every tab-strip action is routed to ResetCurrentTab, which closes the active tab.
        ResetCurrentTab(sender, e);
    }

    /// <summary>
    /// New File
    /// </summary>
    private void CreateNewProgram(object sender, EventArgs e)
    {
        // The user type comes from application settings with default 1. Type 2 takes the
        // database-directory path at the end and every other value the template path; type 3 also
        // adds a data view.
        int userType = this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1);
        if (userType != 2)
        {
            // Per-profile settings are chosen by the profile combo text, not by a document tag.
            this.fileSettings = new cSettings(AppPaths.GetSettingsFolder() + this.ProfileCombo.Text + StringResources.GetResourceString(-753103138));

            string fileSection = StringResources.GetResourceString(-753076176);

            // fileCount, default 1, decides between a blank tab (1) and files on disk (more than
            // 1); with 0 or less neither is created.
            int fileCount = this.fileSettings.ReadInteger(fileSection, StringResources.GetResourceString(-753077697), 1);

            string templatePath = this.fileSettings.ReadString(fileSection, StringResources.GetResourceString(-753077713), string.Empty);

            // templatePath, default empty, names the template settings file whose data type and
            // text blocks are used below; the same path is later handed to OpenDocument.
            cSettings template = new cSettings(templatePath);
            int dataType = template.ReadInteger(StringResources.GetResourceString(-753090037), StringResources.GetResourceString(-753118459), 0);

            string textSection = StringResources.GetResourceString(-753115588);
            string search1 = StringResources.GetResourceString(-753118651);
            string replace1 = StringResources.GetResourceString(-753093384);
            string search2 = StringResources.GetResourceString(-753118843);
            string replace2 = StringResources.GetResourceString(-753083719);

            // Each text block gets both replacements in order, so the second Replace also sees
            // text produced by the first.
            string singleText = template.ReadString(textSection, StringResources.GetResourceString(-753118862), string.Empty).Replace(search1, replace1).Replace(search2, replace2);
            string baseText = template.ReadString(textSection, StringResources.GetResourceString(-753092737), string.Empty).Replace(search1, replace1).Replace(search2, replace2);
            string textText = template.ReadString(textSection, StringResources.GetResourceString(-753089972), string.Empty).Replace(search1, replace1).Replace(search2, replace2);
            string dataText = template.ReadString(textSection, StringResources.GetResourceString(-753089980), string.Empty).Replace(search1, replace1).Replace(search2, replace2);
            string imageText = template.ReadString(textSection, StringResources.GetResourceString(-753089956), string.Empty).Replace(search1, replace1).Replace(search2, replace2);

            // Each suffix is appended to the matching name from the dialog to form a file name.
            string baseSuffix = this.fileSettings.ReadString(fileSection, StringResources.GetResourceString(-753076146), StringResources.GetResourceString(-753076130));
            string textSuffix = this.fileSettings.ReadString(fileSection, StringResources.GetResourceString(-753076065), StringResources.GetResourceString(-753076049));
            string dataSuffix = this.fileSettings.ReadString(fileSection, StringResources.GetResourceString(-753076022), StringResources.GetResourceString(-753076006));
            string imageSuffix = this.fileSettings.ReadString(fileSection, StringResources.GetResourceString(-753074767), StringResources.GetResourceString(-753074751));

            string basePath = string.Empty;
            string textPath = string.Empty;
            string dataPath = string.Empty;
            string imagePath = string.Empty;

            if (fileCount == 1)
            {
                this.activeDocument = this.CreateUntitledDocumentTab(this.language.GetText(StringResources.GetResourceString(-753103069)), this.documentTabs);
                this.activeDocument.SetUnsavedChanges(false);
                this.ApplyDocumentSettings(this.activeDocument);
                // The new blank document was marked unmodified above, so closing it at once asks
                // no question.
                this.activeDocument.FocusEditor();
            }
            else if (fileCount > 1)
            {
                // Data types 3, 10 and 20 create a single file holding the single-file template
                // text, not the base text, whatever fileCount says. Data types outside both lists
                // get no dialog: nothing is written and empty paths are opened below.
                if (dataType == 3 || dataType == 10 || dataType == 20)
                {
                    ExportForm exportForm = new ExportForm(1);
                    exportForm.SourcePath = this.ProfileCombo.Text;
                    exportForm.AppSettings = this.settings;

                    // The default folder is read before the dialog so a bare file name can be
                    // placed in it.
                    string defaultFolder = this.fileSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753104392), StringResources.GetResourceString(-753103360));

                    // Cancelling returns before anything is written or opened, which also skips
                    // RefreshCommandStates.
                    if (exportForm.ShowDialog() != DialogResult.OK)
                    {
                        return;
                    }

                    basePath = exportForm.GetBaseName() + baseSuffix;
                    // Text and data paths are null here, so OpenDocument receives only the base
                    // path.
                    textPath = null;
                    dataPath = null;

                    // Path.GetDirectoryName returns an empty string for a name with no folder
                    // part, so the default folder is prefixed; a name that already has a folder is
                    // kept.
                    if (Path.GetDirectoryName(basePath) == string.Empty)
                    {
                        basePath = AppPaths.AppendDirectorySeparator(defaultFolder) + basePath;
                    }

                    // The file is written with code page 1252, and characters it cannot encode are
                    // replaced. An existing file is overwritten without the prompt that the
                    // multi-file branch shows.
                    File.WriteAllText(basePath, singleText, Encoding.GetEncoding(1252));
                }
                else if (dataType == 5 || dataType == 6 || dataType == 1 || dataType == 2 || dataType == 4)
                {
                    // The profile name is captured before the dialog and written back to the combo
                    // after the files are written.
                    string profileName = this.ProfileCombo.Text;

                    // The dialog is created with fileCount and given the four suffixes.
                    ExportForm exportForm = new ExportForm(fileCount);
                    exportForm.SourcePath = profileName;
                    exportForm.AppSettings = this.settings;

                    exportForm.SetBaseExtension(baseSuffix);
                    exportForm.SetTextExtension(textSuffix);
                    exportForm.SetDataExtension(dataSuffix);
                    exportForm.SetSourceName(imageSuffix);

                    if (exportForm.ShowDialog() == DialogResult.OK)
                    {
                        basePath = exportForm.GetBaseName() + baseSuffix;
                        textPath = exportForm.GetTextName() + textSuffix;
                        dataPath = exportForm.GetDataName() + dataSuffix;
                        imagePath = exportForm.GetImageName() + imageSuffix;

                        string baseFolder = exportForm.GetBaseFolder();
                        string textFolder = exportForm.GetTextFolder();
                        string dataFolder = exportForm.GetDataFolder();
                        string imageFolder = exportForm.GetImageFolder();

                        string defaultFolder = this.fileSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753104392), StringResources.GetResourceString(-753103360));

                        // Any folder the dialog leaves empty falls back to the profile's default
                        // folder.
                        if (string.IsNullOrEmpty(baseFolder))
                        {
                            baseFolder = defaultFolder;
                        }

                        if (string.IsNullOrEmpty(textFolder))
                        {
                            textFolder = defaultFolder;
                        }

                        if (string.IsNullOrEmpty(dataFolder))
                        {
                            dataFolder = defaultFolder;
                        }

                        if (string.IsNullOrEmpty(imageFolder))
                        {
                            imageFolder = defaultFolder;
                        }

                        if (Path.GetDirectoryName(basePath) == string.Empty)
                        {
                            basePath = AppPaths.AppendDirectorySeparator(baseFolder) + basePath;
                        }

                        // Folder prefixes follow fileCount: the text path for more than one file,
                        // the data path for more than two and the image path for more than three.
                        // For example, with fileCount 3 the base, text and data paths get folders
                        // and the image path stays a bare name.
                        if (fileCount > 1)
                        {
                            if (Path.GetDirectoryName(textPath) == string.Empty)
                            {
                                textPath = AppPaths.AppendDirectorySeparator(textFolder) + textPath;
                            }
                        }

                        if (fileCount > 2)
                        {
                            if (Path.GetDirectoryName(dataPath) == string.Empty)
                            {
                                dataPath = AppPaths.AppendDirectorySeparator(dataFolder) + dataPath;
                            }
                        }

                        if (fileCount > 3)
                        {
                            if (Path.GetDirectoryName(imagePath) == string.Empty)
                            {
                                imagePath = AppPaths.AppendDirectorySeparator(imageFolder) + imagePath;
                            }
                        }

                        // If any target exists, only Yes continues; No and Cancel both return
                        // before writing. File.Exists gives false for a null or empty path.
                        if (File.Exists(basePath) || File.Exists(textPath) || File.Exists(dataPath) || File.Exists(imagePath))
                        {
                            string message = StringResources.GetResourceString(-753118820);
                            string caption = StringResources.GetResourceString(-753118764);
                            if (MessageBox.Show(message, caption, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation) != DialogResult.Yes)
                            {
                                return;
                            }
                        }

                        // Files are written with the same count rule, so fileCount 2 writes base
                        // and text only.
                        File.WriteAllText(basePath, baseText, Encoding.GetEncoding(1252));

                        if (fileCount > 1)
                        {
                            File.WriteAllText(textPath, textText, Encoding.GetEncoding(1252));
                        }

                        if (fileCount > 2)
                        {
                            File.WriteAllText(dataPath, dataText, Encoding.GetEncoding(1252));
                        }

                        if (fileCount > 3)
                        {
                            File.WriteAllText(imagePath, imageText, Encoding.GetEncoding(1252));
                        }
                    }
                    else
                    {
                        return;
                    }

                    // Restores the combo text captured before the dialog.
                    this.ProfileCombo.Text = profileName;
                }
            }

            if (fileCount > 1)
            {
                // Only the base, text and data paths are passed, so an image file is written but
                // not opened. For data types that got no dialog, these paths are still empty.
                IDocumentTab document = this.OpenDocument(templatePath, basePath, textPath, dataPath, (object)null, null, null, null);
                string toolTipText = string.Empty;

                // The tooltip lists the document's file paths: EditorTab2 adds the second to
                // fourth paths only when non-empty, while EditorTab3 always lists both left and
                // right paths.
                if (document is EditorTab2)
                {
                    EditorTab2 editorTab = (EditorTab2)document;
                    toolTipText = StringResources.GetResourceString(-753118582) + editorTab.GetFirstFilePath();
                    if (!string.IsNullOrEmpty(editorTab.GetSecondFilePath()))
                    {
                        toolTipText = toolTipText + StringResources.GetResourceString(-753118732) + editorTab.GetSecondFilePath();
                    }
                    if (!string.IsNullOrEmpty(editorTab.GetThirdFilePath()))
                    {
                        toolTipText = toolTipText + StringResources.GetResourceString(-753117693) + editorTab.GetThirdFilePath();
                    }
                    if (!string.IsNullOrEmpty(editorTab.GetFourthFilePath()))
                    {
                        toolTipText = toolTipText + StringResources.GetResourceString(-753117666) + editorTab.GetFourthFilePath();
                    }
                }
                else if (document is EditorTab3)
                {
                    EditorTab3 editorTab = (EditorTab3)document;
                    toolTipText = StringResources.GetResourceString(-753118582) + editorTab.GetLeftFilePath();
                    toolTipText = toolTipText + StringResources.GetResourceString(-753118732) + editorTab.GetRightFilePath();
                }

                // The tooltip is attached to whatever activeTab holds at this point.
                this.tooltipManager.SetSuperTooltip(this.activeTab, new DevComponents.DotNetBar.SuperTooltipInfo(StringResources.GetResourceString(-753119147), string.Empty, DbDir.clsFunctions.MakeToolTip(toolTipText), null, null, DevComponents.DotNetBar.eTooltipColor.Lemon));
            }

            if (userType == 3)
            {
                // User type 3 adds a SqlDataView 520 pixels wide, docked to the right of the
                // active document's panel; it uses activeDocument, which the single-file branch
                // above sets.
                SqlDataView dataView = new SqlDataView(this.language.GetText(StringResources.GetResourceString(-753103069)), this.ProfileCombo.Text);
                dataView.Parent = this.activeDocument.GetTabPanel();
                dataView.Dock = DockStyle.Right;
                dataView.Width = 520;
            }
        }
        else
        {
            this.fileSettings = new cSettings(AppPaths.GetSettingsFolder() + this.ProfileCombo.Text + StringResources.GetResourceString(-753103138));

            // The database-directory dialog creates the document from the profile's settings file.
            // A null result opens nothing, though RefreshCommandStates still runs.
            string dbDirName = new DbDir.frmDBDIR().AddnewDoc(AppPaths.GetSettingsFolder() + this.ProfileCombo.Text + StringResources.GetResourceString(-753103138));

            if (dbDirName != null)
            {
                // The tab title is the file-name part of the name converted from the returned
                // value.
                EditorTab5 editorTab = this.CreateUntitledDocumentTab(Path.GetFileName(DbDir.clsFunctions.GDBDIRNametoName(dbDirName)), this.documentTabs);
                // This tab starts marked as unsaved, unlike the template path, which clears the
                // mark.
                editorTab.SetUnsavedChanges(true);
                editorTab.FocusEditor();

                DocumentTag documentTag = (DocumentTag)this.GetTabItem(editorTab).Tag;
                // The tag is marked changed as well, so it records a change even though the
                // editor holds no edits.
                documentTag.IsChanged = true;
                documentTag.FilePath = dbDirName;
                // CreatedAt records the file's last write time in UTC as it stands right after
                // creation.
                documentTag.CreatedAt = File.GetLastWriteTimeUtc(documentTag.FilePath);

                // activeTab becomes this new tab so later handlers such as ResetCurrentTab act on
                // it; the tag is reassigned to the same object.
                this.activeTab = this.GetTabItem(editorTab);
                this.activeTab.Tag = documentTag;

                this.tooltipManager.SetSuperTooltip(this.activeTab, new DevComponents.DotNetBar.SuperTooltipInfo(StringResources.GetResourceString(-753119147), string.Empty, DbDir.clsFunctions.MakeToolTip(dbDirName), null, null, DevComponents.DotNetBar.eTooltipColor.Lemon));

                // The new document is added to the recent entries with the false flag passed
                // through.
                AddRecentEntry(documentTag, false);
            }
        }

        // Runs after both paths unless one of the early returns above was taken.
        RefreshCommandStates();
    }

    private void ResetCurrentTab(object sender, EventArgs e)
    {
        // Closes the active tab, if there is one, passing false to CloseTab.
        if (this.activeTab != null)
        {
            CloseTab(this.activeTab, false);
        }
    }
}
