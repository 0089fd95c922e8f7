/*
 * Keeps the ribbon form's commands, status labels and tab captions in step with the active
 * document, and handles file requests that arrive from outside the editor. RefreshCommandStates is
 * the hub: tab selection, key events and the external-change check all end by calling it, and it
 * reads the shared activeTab and activeDocument fields that OnTabSelected sets.
 * CheckExternalChanges compares each tab's stored timestamp with the file on disk, while
 * OpenRequestedFile and ProcessTempOpenRequest read a request file in the temp folder and open the
 * file it names. Other helpers build a 16-character-per-row hex dump and compute G-code values,
 * angles and distances.
 */
using System;
using System.Data;
using System.IO;
using System.Reflection.Emit;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;

using DevComponents.DotNetBar;
using ICSharpCode.SharpZipLib.Zip;
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;

using ICSharpCode.SharpZipLib.GZip;

using GARDENOR;
using GARDENOR.cLanguage;


public sealed partial class MainForm : DevComponents.DotNetBar.Office2007RibbonForm
{
    #region Command State

    /// <summary>
    /// Recomputes every command's enabled state and the status labels from the current tabs and the
    /// active document. It is cheap enough to run on each key press, and it writes its own running
    /// time in ticks to the console at the end.
    /// </summary>
    private void RefreshCommandStates()
    {
        int elapsedTicks = Environment.TickCount;
        // A document only counts when a tab exists and activeDocument is set, so an empty strip or
        // a cleared field both disable the document commands.
        bool hasDocument = documentTabs.Tabs.Count != 0 && activeDocument != null;

        ButtonItem[] documentItems = new ButtonItem[]
        {
            UnderlineButton, ColorButton, AlignButton, ItalicButton, ClearRecentButton, NewWindowButton,
            CutButton, SaveButton, OutdentButton, TrimSpacesButton, IndentButton, SaveAsButton,
            CommentButton, ProjectRunButton, SqlDisconnectButton, SqlConnectButton, SqlLinkButton, ProfileRenameButton,
            ProfileDeleteButton, ProfileImportButton, SnippetDeleteButton, ProfileCopyButton, ShowToolbarButton, SelectAllButton,
            ZoomInButton, ZoomOutButton, ZoomMenuButton, ZoomResetButton, FindButton, SqlExplainButton,
            BulletButton, NumberingButton, ExportPdfButton, ExportHtmlButton, ExportTextButton, highlightItem,
            foldingItem, backgroundLinesCheck, AboutButton, SqlExecuteButton
        };
        // Each button in the list is enabled exactly when a document is open, and disabled
        // otherwise.
        foreach (ButtonItem item in documentItems)
        {
            item.Enabled = hasDocument;
        }

        if (hasDocument)
        {
            // These buttons are only switched on here and never switched off by this method, so
            // once enabled they stay enabled after the last document closes.
            ButtonItem[] enableOnlyItems = new ButtonItem[]
            {
                PrintPreviewButton, ProfileExportButton, ProfileResetButton, BookmarkButton,
                ProfileNewButton, ProfileSaveButton, ProfileLoadButton, CheckUpdatesButton
            };
            foreach (ButtonItem item in enableOnlyItems)
            {
                item.Enabled = true;
            }

            // Needs two or more document tabs, or one document tab together with at least one tab
            // in the secondary strip.
            RecentFilesClearButton.Enabled = documentTabs.Tabs.Count >= 2 || (documentTabs.Tabs.Count >= 1 && secondaryTabs.Tabs.Count >= 1);
        }
        else
        {
            RecentFilesClearButton.Enabled = false;
        }

        // These items copy the state of buttons set in the loop above, so they must be assigned
        // after it; moving them earlier would copy stale states.
        TabCloseAllItem.Enabled = ZoomInButton.Enabled;
        TabCloseItem.Enabled = ZoomOutButton.Enabled;
        ExportCsvItem.Enabled = ZoomMenuButton.Enabled;
        TabCloseOthersItem.Enabled = ZoomResetButton.Enabled;
        ExportXmlItem.Enabled = FindButton.Enabled;
        ExportJsonItem.Enabled = SqlExplainButton.Enabled;
        TabPinItem.Enabled = BulletButton.Enabled;
        ExportExcelItem.Enabled = NumberingButton.Enabled;

        // The recent-files menu is enabled only when the stored settings value is non-empty,
        // whether or not a document is open.
        RecentFilesMenu.Enabled = !string.IsNullOrEmpty(settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), string.Empty));

        // The NumLock label and the clock label are set before the early return, so they update
        // even when no document is active.
        if (System.Windows.Forms.Control.IsKeyLocked(Keys.NumLock))
        {
            LineCountLabel.Text = StringResources.GetResourceString(-753117717);
        }
        else
        {
            LineCountLabel.Text = string.Empty;
        }
        CharCountLabel.Text = DateTime.Now.ToString();

        if (activeDocument == null)
        {
            return;
        }

        // Overrides the value set in the document loop: with a document open, this button follows
        // whether the document can undo.
        SelectAllButton.Enabled = activeDocument.CanUndo();

        TextEditorControlBase editor = activeDocument.GetEditor();
        if (editor != null)
        {
            // Shows one text in insert mode and another in overwrite mode, both passed through the
            // language table.
            if (editor.ActiveTextAreaControl.Caret.CaretMode == CaretMode.InsertMode)
            {
                VersionLabel.Text = language.GetText(StringResources.GetResourceString(-753090274));
            }
            else
            {
                VersionLabel.Text = language.GetText(StringResources.GetResourceString(-753116908));
            }
        }
        else
        {
            VersionLabel.Text = string.Empty;
        }

        // When a result panel belongs to the tab, the caret line is highlighted in it on every
        // refresh, and the tick count is logged.
        EditorScroller resultPanel = FindResultPanel(activeTab);
        if (editor != null)
        {
            if (resultPanel != null)
            {
                Console.WriteLine(StringResources.GetResourceString(-753117723) + Environment.TickCount.ToString());
                resultPanel.MarkLine(editor.ActiveTextAreaControl.Caret.Line, true, resultPanel.GetPixelsPerLine());
            }
            // Caret line and column are zero-based, so one is added; a caret on the first line,
            // first column shows as 1 and 1.
            DateLabel.Text = string.Format(language.GetText(StringResources.GetResourceString(-753116889)),
                (editor.ActiveTextAreaControl.Caret.Line + 1).ToString(),
                (editor.ActiveTextAreaControl.Caret.Column + 1).ToString());
            // Shows the editor's line count and the length of the whole document text.
            TimeLabel.Text = string.Format(language.GetText(StringResources.GetResourceString(-753116849)),
                editor.Document.TotalNumberOfLines.ToString(),
                activeDocument.GetText().Length.ToString());
        }
        else
        {
            DateLabel.Text = StringResources.GetResourceString(-753100275);
            TimeLabel.Text = StringResources.GetResourceString(-753100275);
        }

        // The marker is appended to the caption while there are unsaved changes and cut off once
        // they are saved. Both the position test and the Substring call treat it as two characters
        // long.
        string eolMarker = StringResources.GetResourceString(-753117700);
        if (activeDocument.HasUnsavedChanges())
        {
            // Appends only when the marker is not already the last two characters, so repeated
            // refreshes never stack it.
            if (activeTab != null && activeTab.Text != null && activeTab.Text.LastIndexOf(eolMarker) != activeTab.Text.Length - 2)
            {
                activeTab.Text += eolMarker;
            }
        }
        else if (activeTab != null && activeTab.Text != null && activeTab.Text.EndsWith(eolMarker))
        {
            activeTab.Text = activeTab.Text.Substring(0, activeTab.Text.Length - 2);
        }

        // The tab's description is copied into both combo boxes.
        if (activeTab != null && activeTab.Tag != null)
        {
            DocumentTag tag = (DocumentTag)activeTab.Tag;
            ProfileCombo.Text = tag.Description;
            EncodingCombo.Text = tag.Description;
        }

        elapsedTicks = Environment.TickCount - elapsedTicks;
        Console.WriteLine(StringResources.GetResourceString(-753117705) + elapsedTicks);
    }

    #endregion

    #region External Files

    /// <summary>
    /// Looks for files that changed or vanished on disk while open in a tab, and asks the user what
    /// to do with each. It does nothing while IsDirty is set.
    /// </summary>
    private void CheckExternalChanges()
    {
        if (IsDirty)
        {
            return;
        }

        // Walks from the last tab down because CloseTab can remove a tab; going backwards keeps
        // the indices of the tabs still to be checked valid.
        for (int index = documentTabs.Tabs.Count - 1; index >= 0; index--)
        {
            if (documentTabs.Tabs[index].Tag == null)
            {
                continue;
            }

            DocumentTag tag = (DocumentTag)documentTabs.Tabs[index].Tag;
            // Only tabs whose tag is flagged as changed are checked; others are skipped.
            if (!tag.IsChanged)
            {
                continue;
            }

            if (File.Exists(tag.FilePath))
            {
                // A differing UTC write time means another program wrote the file since the
                // timestamp was stored.
                if (tag.CreatedAt != File.GetLastWriteTimeUtc(tag.FilePath))
                {
                    string message = string.Format(language.GetText(StringResources.GetResourceString(-753116827)), tag.FilePath);
                    string caption = string.Format(language.GetText(StringResources.GetResourceString(-753116695)), string.Empty);
                    DialogResult answer = MessageBox.Show(this, message, caption, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation);
                    // Yes reloads from disk and clears the unsaved flag; No keeps the text but
                    // stores the new time so the same write is not asked about again; Cancel
                    // leaves at once, skipping the other tabs and the final refresh.
                    if (answer == DialogResult.Yes)
                    {
                        IDocumentTab document = GetDocumentFromTab(documentTabs.Tabs[index]);
                        document.OpenFile(tag.FilePath);
                        document.SetUnsavedChanges(false);
                        tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
                        // The tag is written back to the tab after each change.
                        documentTabs.Tabs[index].Tag = tag;
                    }
                    else if (answer == DialogResult.No)
                    {
                        tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
                        documentTabs.Tabs[index].Tag = tag;
                    }
                    else
                    {
                        return;
                    }
                }
            }
            else
            {
                string message = string.Format(language.GetText(StringResources.GetResourceString(-753120767)), tag.FilePath);
                string caption = string.Format(language.GetText(StringResources.GetResourceString(-753120702)), string.Empty);
                // A zero-tick CreatedAt marks a tab already handled as deleted, so it is not asked
                // about again.
                if (tag.CreatedAt != new DateTime(0L))
                {
                    DialogResult answer = MessageBox.Show(this, message, caption, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation);
                    // Yes keeps the text as an unsaved document and resets the tag so no further
                    // prompts appear; No closes the tab; Cancel does nothing here and the loop
                    // goes on with the next tab.
                    if (answer == DialogResult.Yes)
                    {
                        GetDocumentFromTab(documentTabs.Tabs[index]).SetUnsavedChanges(true);
                        tag.CreatedAt = new DateTime(0L);
                        tag.IsChanged = false;
                        documentTabs.Tabs[index].Tag = tag;
                    }
                    else if (answer == DialogResult.No)
                    {
                        CloseTab(documentTabs.Tabs[index], false);
                    }
                }
            }
        }

        RefreshCommandStates();
    }

    /// <summary>
    /// Opens the file named in a request file in the temp folder, unless the same write of that
    /// file was already opened. The request file is read but not deleted here.
    /// </summary>
    private void OpenRequestedFile()
    {
        long lastRequestTime;
        try
        {
            // Unreadable or non-numeric stored times fall back to 0, so the next request is
            // treated as new.
            lastRequestTime = Convert.ToInt64(settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753120661), StringResources.GetResourceString(-753092830)));
        }
        catch (Exception)
        {
            lastRequestTime = 0L;
        }

        try
        {
            string requestFile = Path.GetTempPath() + StringResources.GetResourceString(-753120641);
            if (File.Exists(requestFile))
            {
                // Group 1 of the pattern holds the path; if the text does not match, nothing is
                // opened.
                Match match = Regex.Match(File.ReadAllText(requestFile), StringResources.GetResourceString(-753120637));
                if (match.Success)
                {
                    string fileName = match.Groups[1].Value;
                    long writeTime = File.GetLastWriteTime(fileName).ToFileTime();
                    // The file's write time, as a file-time number, serves as the request key: an
                    // equal stored value means this write was already opened.
                    if (writeTime != lastRequestTime && File.Exists(fileName))
                    {
                        string tempPath = Path.GetTempPath();
                        // The new time is stored before opening, so a failure while opening still
                        // keeps the same request from repeating.
                        settings.WriteString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753120661), writeTime.ToString());
                        // A path under the temp folder is opened with a language-table title and
                        // marked unsaved, so the user has to save it to a real location. The
                        // prefix test is an exact, case-sensitive string comparison.
                        if (fileName.Length > tempPath.Length && fileName.Substring(0, tempPath.Length) == tempPath)
                        {
                            OpenWithTab(fileName, language.GetText(StringResources.GetResourceString(-753103219)), string.Empty, null, null);
                            DocumentTag tag = (DocumentTag)activeTab.Tag;
                            tag.IsChanged = false;
                            tag.Description = ProfileCombo.Text;
                            activeTab.Tag = tag;
                            activeDocument.SetUnsavedChanges(true);
                        }
                        else
                        {
                            OpenWithTab(fileName, string.Empty, string.Empty, null, null);
                        }
                    }
                }
            }
        }
        catch (Exception ex)
        {
            // Any failure while reading, matching or opening is shown in a message box instead of
            // being passed up.
            MessageBox.Show(ex.Message, StringResources.GetResourceString(-753120594), MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }
    }

    /// <summary>
    /// Handles a second request file whose whole text is the path to open. It deletes that file
    /// before opening, so each request is handled only once.
    /// </summary>
    private void ProcessTempOpenRequest()
    {
        try
        {
            string requestFile = Path.GetTempPath() + StringResources.GetResourceString(-753120556);
            if (File.Exists(requestFile))
            {
                string fileName = File.ReadAllText(requestFile);
                File.Delete(requestFile);
                if (File.Exists(fileName))
                {
                    // The write time is stored under its own settings key, apart from the one
                    // OpenRequestedFile uses.
                    long writeTime = File.GetLastWriteTime(fileName).ToFileTime();
                    string tempPath = Path.GetTempPath();
                    settings.WriteString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753120573), writeTime.ToString());
                    if (fileName.Length > tempPath.Length && fileName.Substring(0, tempPath.Length) == tempPath)
                    {
                        OpenWithTab(fileName, language.GetText(StringResources.GetResourceString(-753103219)), string.Empty, null, null);
                        DocumentTag tag = (DocumentTag)activeTab.Tag;
                        tag.IsChanged = false;
                        tag.Description = ProfileCombo.Text;
                        activeTab.Tag = tag;
                        activeDocument.SetUnsavedChanges(true);
                    }
                    else
                    {
                        // For files outside the temp folder, the window is also restored from
                        // minimized and brought to the front, so the opened file is visible.
                        OpenWithTab(fileName, string.Empty, string.Empty, null, null);
                        if (WindowState == FormWindowState.Minimized)
                        {
                            WindowState = FormWindowState.Normal;
                        }
                        BringToFront();
                        Focus();
                    }
                }
            }
        }
        catch (Exception ex)
        {
            MessageBox.Show(ex.Message, StringResources.GetResourceString(-753120538), MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }
    }

    #endregion

    #region Tabs and Keys

    /// <summary>
    /// Makes the newly selected tab the active one and then refreshes the general commands, the
    /// menu and the tab-type-specific items, in that order.
    /// </summary>
    private void OnTabSelected(object sender, TabStripTabChangedEventArgs e)
    {
        if (documentTabs.SelectedTab != null)
        {
            activeTab = documentTabs.SelectedTab;
            activeDocument = GetDocumentFromTab(documentTabs.SelectedTab);
            if (documentTabs.SelectedTab.Tag != null)
            {
                DocumentTag tag = (DocumentTag)documentTabs.SelectedTab.Tag;
                ProfileCombo.Text = tag.Description;
            }
        }
        RefreshCommandStates();
        UpdateMenuState();
        UpdateTabSpecificItems();
    }

    /// <summary>
    /// Switches the ribbon between the controls for EditorTab5 documents and those for every other
    /// document kind. It does nothing without an active tab and document.
    /// </summary>
    private void UpdateTabSpecificItems()
    {
        if (activeTab == null || activeDocument == null)
        {
            return;
        }

        if (activeDocument is EditorTab5)
        {
            // If the snippet tab is selected, Home is selected before hiding it, so a hidden tab
            // is never left as the current one.
            if (SnippetTab.Checked)
            {
                HomeTab.Select();
            }
            SnippetTab.Visible = false;
            ribbon.Refresh();

            string content = activeDocument.GetText();
            // Save is allowed only when all three markers appear somewhere in the text.
            SaveMacroButton.Enabled = content.Contains(StringResources.GetResourceString(-753120486))
                && content.Contains(StringResources.GetResourceString(-753120489))
                && content.Contains(StringResources.GetResourceString(-753120479));

            string first = StringResources.GetResourceString(-753118422);
            string second = StringResources.GetResourceString(-753118427);
            string third = StringResources.GetResourceString(-753118404);
            string fourth = StringResources.GetResourceString(-753118409);
            // True when at least two of the four markers are present; the six terms cover every
            // pair. For example, text with only the second and fourth markers matches the fifth
            // term.
            bool hasTwoMarkers = (content.Contains(first) && content.Contains(second))
                || (content.Contains(first) && content.Contains(third))
                || (content.Contains(first) && content.Contains(fourth))
                || (content.Contains(second) && content.Contains(third))
                || (content.Contains(second) && content.Contains(fourth))
                || (content.Contains(third) && content.Contains(fourth));

            // Play and convert are mutually exclusive: when the extra marker is present only
            // convert is enabled, otherwise only play.
            if (content.Contains(StringResources.GetResourceString(-753129829)) && hasTwoMarkers)
            {
                if (content.Contains(StringResources.GetResourceString(-753120453)))
                {
                    ConvertAlternateButton.Enabled = true;
                    PlayMacroButton.Enabled = false;
                }
                else
                {
                    PlayMacroButton.Enabled = true;
                    ConvertAlternateButton.Enabled = false;
                }
            }
            else
            {
                PlayMacroButton.Enabled = false;
                ConvertAlternateButton.Enabled = false;
            }

            // Stop needs at least two document tabs. In this branch ProjectNewButton is not
            // touched and keeps its previous state.
            StopMacroButton.Enabled = documentTabs.Tabs.Count >= 2;
            RecordMacroButton.Enabled = false;
            return;
        }

        SnippetTab.Visible = true;
        ribbon.Refresh();
        // For every other document kind, the macro buttons are reset so that only record stays
        // enabled.
        ProjectNewButton.Enabled = activeDocument.CanInsertSharedEntry();
        RecordMacroButton.Enabled = true;
        SaveMacroButton.Enabled = false;
        StopMacroButton.Enabled = false;
        PlayMacroButton.Enabled = false;
        ConvertAlternateButton.Enabled = false;
    }

    private void OnSelectedTabClicked(object sender, EventArgs e)
    {
        if (documentTabs.SelectedTab != null)
        {
            RefreshCommandStates();
        }
    }

    /// <summary>
    /// Rewrites typed characters according to two settings, then refreshes the command states.
    /// </summary>
    private void OnKeyPressed(object sender, KeyPressEventArgs e)
    {
        if (e.KeyChar >= 'a' && e.KeyChar <= 'z' && settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136878), false))
        {
            // Lowercase ASCII letters become uppercase by subtracting 32; for example 'a' (97)
            // becomes 'A' (65). Letters outside a to z are left as they are.
            e.KeyChar = (char)(e.KeyChar - 32);
        }
        // The comma-to-dot replacement applies only while decimalKeyPressed is set, and the flag is
        // cleared after one key.
        if (decimalKeyPressed)
        {
            if (e.KeyChar == ',' && settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136894), false))
            {
                e.KeyChar = '.';
            }
            decimalKeyPressed = false;
        }
        RefreshCommandStates();
    }

    private void OnKeyDown(object sender, KeyEventArgs e)
    {
        // Ctrl+Alt+H opens a new untitled tab in the same tab control as the current document,
        // holding a hex dump of its text. The new tab's name is a resource prefix followed by the
        // current caption.
        if (e.Alt && e.Control && e.KeyCode == Keys.H && activeDocument != null)
        {
            IDocumentTab document = activeDocument;
            TabItem tab = activeTab;
            CreateUntitledDocumentTab(StringResources.GetResourceString(-753120462) + tab.Text, GetTabControl(document))
                .SetText(ToHexDump(document.GetText()));
        }
        RefreshCommandStates();
    }

    #endregion

    #region Hex Dump

    /// <summary>
    /// Left-pads the decimal form of value with a resource string until it reaches width. Width is
    /// a minimum, so longer numbers are never cut.
    /// </summary>
    private string PadNumber(int value, int width)
    {
        string text = value.ToString();
        while (text.Length < width)
        {
            text = StringResources.GetResourceString(-753092830) + text;
        }
        return text;
    }

    /// <summary>
    /// Same padding as PadNumber, but formats the value with a resource format string first.
    /// </summary>
    private string PadHexNumber(int value, int width)
    {
        string text = value.ToString(StringResources.GetResourceString(-753085176));
        while (text.Length < width)
        {
            text = StringResources.GetResourceString(-753092830) + text;
        }
        return text;
    }

    /// <summary>
    /// Codes 8, 10 and 13 are replaced by a fixed resource string; every other character, including
    /// tab, passes through as it is.
    /// </summary>
    private string GetPrintableChar(char value)
    {
        int code = value;
        if (code == 8 || code == 10 || code == 13)
        {
            return StringResources.GetResourceString(-753093529);
        }
        return value.ToString();
    }

    /// <summary>
    /// Builds a text dump with rows of 16 characters: a five-digit decimal offset, the hex codes,
    /// then the characters themselves.
    /// </summary>
    private string ToHexDump(string text)
    {
        string hexPart = string.Empty;
        string charPart = string.Empty;
        string result = string.Empty;
        int column = 1;

        for (int index = 0; index < text.Length; index++)
        {
            char current = text[index];
            // Each character's code is padded to at least two digits; codes above two digits stay
            // longer, so rows with such characters get wider.
            hexPart = hexPart + PadHexNumber(current, 2) + StringResources.GetResourceString(-753093541);
            charPart += GetPrintableChar(current);
            column++;
            // column has just been incremented, so 9 means eight characters are in the row and the
            // middle separator goes between the two halves.
            if (column == 9)
            {
                hexPart += StringResources.GetResourceString(-753120448);
            }
            // Seventeen means sixteen characters are in the row; its offset is index minus 15, so
            // the row ending at index 15 starts at 0.
            if (column == 17)
            {
                int lineStart = index - 15;
                column = 1;
                result = result + PadNumber(lineStart, 5) + StringResources.GetResourceString(-753120421) + hexPart + StringResources.GetResourceString(-753120421) + charPart + StringResources.GetResourceString(-753094808);
                hexPart = string.Empty;
                charPart = string.Empty;
            }
        }

        // Flushes a final partial row. For a 20-character text, column is 5 after the loop, so the
        // offset is 20 - 4 = 16. Empty text gives an empty result.
        if (column != 1)
        {
            int lineStart = text.Length - (column - 1);
            result = result + PadNumber(lineStart, 5) + StringResources.GetResourceString(-753120421) + hexPart + StringResources.GetResourceString(-753120421) + charPart + StringResources.GetResourceString(-753094808);
        }

        return result;
    }

    #endregion

    #region Compare

    //  Raw GCode에서 FEED 값 추출.
    //  eg) G1X12.3Y12.3E12.3F666.6 에서 666.6을 추출.
    private float ParseFloatAfterKey(string addresValue, string addressBuffer)
    {
        // Returns the number that follows the first match of the key, or 999999 when the key is
        // missing or no digits follow it.
        float val = 0f;
        int loopCnt = 0;
        string valStr = string.Empty;

        if (addressBuffer.IndexOf(addresValue) == -1)
        {
            val = 999999f;
            return val;
        }

        // Reading starts one character after where the key begins, so the key is treated as a
        // single character.
        addressBuffer = addressBuffer.Substring(addressBuffer.IndexOf(addresValue) + 1);

        // Gathers signs, digits, dots and commas until the first other character; in
        // G1X12.3Y12.3E12.3F666.6 with key F this gives "666.6".
        for (loopCnt = 0; loopCnt < addressBuffer.Length; loopCnt++)
        {
            bool isBreak = false;

            switch (addressBuffer[loopCnt])
            {
                case '+':
                case ',':
                case '-':
                case '.':
                case '0':
                case '1':
                case '2':
                case '3':
                case '4':
                case '5':
                case '6':
                case '7':
                case '8':
                case '9':
                    valStr += addressBuffer[loopCnt].ToString();
                    break;
                default:
                    isBreak = true;
                    break;
            }

            if (isBreak) { break; }
        }
        // Commas become dots, so "1,5" and "1.5" both parse as 1.5 under the culture named by the
        // resource string.
        valStr = valStr.Replace(',', '.');

        if (valStr != string.Empty)
        {
            val = Convert.ToSingle((valStr), System.Globalization.CultureInfo.CreateSpecificCulture(StringResources.GetResourceString(-753097564)));
        }
        else
        {
            val = 999999f;
        }

        return val;
    }

    /// <summary>
    /// Returns the direction from start to end in degrees, from 0 up to 360, counterclockwise from
    /// the positive X axis with Y increasing upward. Equal points give 0.
    /// </summary>
    public static double CalculateAngle(double ptStartX, double ptStartY, double ptEndX, double ptEndY)
    {
        double xx = 0.0;
        double yy = 0;
        double angle = 0.0;

        if (ptStartX > ptEndX) { xx = ptStartX - ptEndX; }
        else if (ptStartX < ptEndX) { xx = ptEndX - ptStartX; }
        else if (ptStartX == ptEndX) { xx = 0; }

        if (ptStartY > ptEndY) { yy = ptStartY - ptEndY; }
        else if (ptStartY < ptEndY) { yy = ptEndY - ptStartY; }
        else if (ptStartY == ptEndY) { yy = 0; }

        // Points on the same vertical or horizontal line get fixed angles here, since the quadrant
        // tests below need both coordinates to differ.
        if (ptStartX == ptEndX)
        {
            if (ptStartY < ptEndY) { angle = 90; }
            if (ptStartY > ptEndY) { angle = 270; }
        }
        if (ptStartY == ptEndY)
        {
            if (ptStartX < ptEndX) { angle = 0; }
            if (ptStartX > ptEndX) { angle = 180; }
        }

        // Dividing by π/180 turns radians into degrees. From (0,0) to (1,1), atan(1) gives 45.
        if (ptEndX > ptStartX && ptEndY > ptStartY)
        {
            angle = Math.Atan(yy / xx);
            angle = angle / 0.017453292519943295d;
        }
        // In the second quadrant the ratio is taken the other way and 90 is added: from (0,0) to
        // (-1,2), atan(0.5) is about 26.57, giving about 116.57.
        if (ptEndX < ptStartX && ptEndY > ptStartY)
        {
            angle = Math.Atan(xx / yy);
            angle = angle / 0.017453292519943295d;
            angle += 90;

        }
        if (ptEndX < ptStartX && ptEndY < ptStartY)
        {
            angle = Math.Atan(yy / xx);
            angle = angle / 0.017453292519943295d;
            angle += 180;

        }
        // Fourth quadrant: from (0,0) to (1,-2), atan(0.5) plus 270 is about 296.57.
        if (ptEndX > ptStartX && ptEndY < ptStartY)
        {
            angle = Math.Atan(xx / yy);
            angle = angle / 0.017453292519943295d;
            angle += 270;
        }

        return angle;
    }

    /// <summary>
    /// Straight-line distance between the two points; from (0,0) to (3,4) it is 5.
    /// </summary>
    public static double CalculateDistance(double ptStartX, double ptStartY, double ptEndX, double ptEndY)
    {
        double xx = 0.0;
        double yy = 0.0;
        if (ptStartX > ptEndX) { xx = ptStartX - ptEndX; }
        else if (ptStartX < ptEndX) { xx = ptEndX - ptStartX; }
        else if (ptStartX == ptEndX) { xx = 0; }

        if (ptStartY > ptEndY) { yy = ptStartY - ptEndY; }
        else if (ptStartY < ptEndY) { yy = ptEndY - ptStartY; }
        else if (ptStartY == ptEndY) { yy = 0; }

        return Math.Sqrt(xx * xx + yy * yy);
    }

    /// <summary>
    /// Forwards the text to the panel's ShowText.
    /// </summary>
    public void PassStringTo(EditorScroller target, string text)
    {
        target.ShowText(text);
    }

    #endregion
}
