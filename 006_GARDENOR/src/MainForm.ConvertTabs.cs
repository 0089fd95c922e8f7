/*
 * Event handlers for the main form that act on the active document tab. They link a document under
 * a description, apply pattern-based folding, convert an editor tab into one or more untitled,
 * aligned or comparison tabs, gather open files for a profile dialog, and strip invalid characters
 * through a background worker. Most handlers do nothing unless both activeTab and activeDocument
 * are set, and they read the DocumentTag stored on the selected tab. Every conversion creates its
 * new tab before touching the tag and relies on that new tab being the selected one afterwards.
 * The tag is then written back, the old tab removed, and both tab controls refreshed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;

using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;

using GARDENOR;

using DevComponents.DotNetBar;

using DbDir;

using TabControl = DevComponents.DotNetBar.TabControl;

    public sealed partial class MainForm : DevComponents.DotNetBar.Office2007RibbonForm
    {

        /// <summary>
        /// Requires a description on the active tab's tag before linking. If the tag has none, a
        /// naming dialog is shown, and cancelling it ends the handler without linking anything.
        /// </summary>
        private void LinkDocument(object sender, EventArgs e)
        {
            if (this.activeTab != null)
            {
                // Changes are written back through Tag after editing, so the update holds whether
                // the cast yields a copy or a shared object.
                MainForm.DocumentTag tag = (MainForm.DocumentTag)this.activeTab.Tag;
                if (tag.Description == string.Empty)
                {
                    NamedItemDialog dialog = new NamedItemDialog(NamedItemDialog.DocumentKind.RevisionDiff, string.Empty, false);
                    if (dialog.ShowDialog() == DialogResult.OK)
                    {
                        tag.Description = dialog.GetEnteredText();
                        this.activeTab.Tag = tag;
                    }
                    else
                    {
                        return;
                    }
                }
                DbDir.frmDBDIR fr = new DbDir.frmDBDIR();
                // The confirmation message, with the file path appended, appears only when
                // LinkDocFile returns true. A false result is silent.
                if (fr.LinkDocFile(tag.FilePath, tag.Description) == true)
                {
                    MessageBox.Show(StringResources.GetResourceString(-753123292) + tag.FilePath, StringResources.GetResourceString(-753122396), MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
            }
        }

        /// <summary>
        /// The status timer is switched off on entry whether or not folding is applied, so each
        /// enable of that timer leads to at most one folding pass.
        /// </summary>
        private void ApplyFolding(object sender, EventArgs e)
        {
            this.StatusTimer.Enabled = false;
            // Folding runs only when there is an active document with an editor and the folding
            // menu item is checked.
            if (this.activeDocument != null && this.activeDocument.GetEditor() != null && this.foldingItem.Checked)
            {
                IniFoldingStrategy strategy = new IniFoldingStrategy();
                // The pattern file path is the application startup folder joined with the current
                // ProfileName between two resource strings, so each profile can carry its own
                // folding patterns.
                strategy.LoadPatterns(Application.StartupPath + StringResources.GetResourceString(-753116580) + this.ProfileName + StringResources.GetResourceString(-753103392));
                this.activeDocument.GetEditor().Document.FoldingManager.FoldingStrategy = strategy;
                // The strategy is installed first and the foldings are then recomputed with null
                // arguments, so the markers match the patterns just loaded. RefreshView then
                // redraws them.
                this.activeDocument.GetEditor().Document.FoldingManager.UpdateFoldings(null, null);
                this.activeDocument.RefreshView();
            }
        }

        private void OnSplitterMoved(object sender, SplitterEventArgs e)
        {
        }

        private void OnSplitterMoving(object sender, SplitterEventArgs e)
        {
        }

        /// <summary>
        /// Replaces the active document with a plain untitled document tab holding the same content
        /// and unsaved-changes state, then removes the old tab. The order matters: the replacement is
        /// created and its tag updated before the old tab is removed, so the selection moves onto
        /// the new tab.
        /// </summary>
        private void ConvertTabDocument(object sender, EventArgs e)
        {
            if (this.activeTab != null && this.activeDocument != null)
            {
                // EditorTabPage branch: the untitled tab is named after the page's file path
                // rather than the current tab text.
                if (this.activeDocument is EditorTabPage)
                {
                    this.documentTabs.SelectedTab.Text.IndexOf('*');
                    EditorTabPage page = (EditorTabPage)this.activeDocument;
                    MainForm.DocumentTag pageTag = (MainForm.DocumentTag)this.documentTabs.SelectedTab.Tag;
                    // The new tab becomes the selected tab, so from here on SelectedTab refers to
                    // the replacement and no longer to the page being converted.
                    IDocumentTab newDocument = this.CreateUntitledDocumentTab(page.GetFilePath(), this.documentTabs);
                    newDocument.SetText(page.GetText());
                    newDocument.SetUnsavedChanges(page.HasUnsavedChanges());
                    // The tag taken from the old tab keeps its file path and description, and now
                    // points at the new document.
                    pageTag.Document = newDocument;
                    this.documentTabs.SelectedTab.Tag = pageTag;
                    // The old tab is found through the page itself, not through SelectedTab,
                    // because the selection has already moved to the new tab.
                    this.documentTabs.Tabs.Remove(page.GetTab());
                    this.documentTabs.Refresh();
                    this.secondaryTabs.Refresh();
                    // The active fields are updated only after removal and refresh, and the new
                    // document is focused and registered last.
                    this.activeDocument = newDocument;
                    this.activeTab = this.documentTabs.SelectedTab;
                    newDocument.FocusEditor();
                    this.RegisterDocument(newDocument);
                    return;
                }
                // TextEditorTab branch: the same steps as above, except the new tab reuses the
                // visible tab text as its title.
                if (this.activeDocument is TextEditorTab)
                {
                    string tabText = this.documentTabs.SelectedTab.Text;
                    IDocumentTab textDocument = this.activeDocument;
                    MainForm.DocumentTag textTag = (MainForm.DocumentTag)this.documentTabs.SelectedTab.Tag;
                    IDocumentTab newDocument = this.CreateUntitledDocumentTab(tabText, this.documentTabs);
                    newDocument.SetText(textDocument.GetText());
                    newDocument.SetUnsavedChanges(textDocument.HasUnsavedChanges());
                    textTag.Document = newDocument;
                    this.documentTabs.SelectedTab.Tag = textTag;
                    this.documentTabs.Tabs.Remove(textDocument.GetTab());
                    this.documentTabs.Refresh();
                    this.secondaryTabs.Refresh();
                    this.activeDocument = newDocument;
                    this.activeTab = this.documentTabs.SelectedTab;
                    newDocument.FocusEditor();
                    this.RegisterDocument(newDocument);
                    return;
                }
                // EditorTab2 branch: the grouped document is split into separate untitled tabs.
                // Header, footer, status and source text go to the first, second, third and fourth
                // file paths, and the last two tabs are created only when their paths are
                // non-null.
                if (this.activeDocument is EditorTab2)
                {
                    EditorTab2 multiDocument = (EditorTab2)this.activeDocument;
                    IDocumentTab newDocument;
                    TabControl tabControl = this.documentTabs;
                    MainForm.DocumentTag multiTag = (MainForm.DocumentTag)tabControl.SelectedTab.Tag;
                    // Each tab title is only the file name of its path, while the full path is
                    // kept in the tag's FilePath.
                    newDocument = this.CreateUntitledDocumentTab(System.IO.Path.GetFileName(multiDocument.GetFirstFilePath()), this.documentTabs);
                    newDocument.SetText(multiDocument.GetHeader());
                    newDocument.SetUnsavedChanges(multiDocument.HasUnsavedChanges());
                    // Each split tab is flagged as changed, gets the current profile text as its
                    // description, and takes its creation time from the file's last write time in
                    // UTC. That call does not throw for a missing file but returns a fixed
                    // placeholder time.
                    multiTag.FilePath = multiDocument.GetFirstFilePath();
                    multiTag.IsChanged = true;
                    multiTag.Description = this.ProfileCombo.Text;
                    multiTag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(multiTag.FilePath);
                    multiTag.Document = newDocument;
                    tabControl.SelectedTab.Tag = multiTag;
                    newDocument = this.CreateUntitledDocumentTab(System.IO.Path.GetFileName(multiDocument.GetSecondFilePath()), this.documentTabs);
                    newDocument.SetText(multiDocument.GetFooter());
                    newDocument.SetUnsavedChanges(multiDocument.HasUnsavedChanges());
                    // The tag is read again from the newly selected tab, so each split tab starts
                    // from the tag its own creation produced, not from a copy of the previous one.
                    multiTag = (MainForm.DocumentTag)tabControl.SelectedTab.Tag;
                    multiTag.FilePath = multiDocument.GetSecondFilePath();
                    multiTag.IsChanged = true;
                    multiTag.Description = this.ProfileCombo.Text;
                    multiTag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(multiTag.FilePath);
                    multiTag.Document = newDocument;
                    tabControl.SelectedTab.Tag = multiTag;

                    // For example, with a null third path and a set fourth path, three tabs are
                    // created (first, second, fourth), and the fourth becomes the active document.
                    if (multiDocument.GetThirdFilePath() != null)
                    {
                        newDocument = this.CreateUntitledDocumentTab(System.IO.Path.GetFileName(multiDocument.GetThirdFilePath()), this.documentTabs);
                        newDocument.SetText(multiDocument.GetStatus());
                        newDocument.SetUnsavedChanges(multiDocument.HasUnsavedChanges());
                        multiTag = (MainForm.DocumentTag)tabControl.SelectedTab.Tag;
                        multiTag.FilePath = multiDocument.GetThirdFilePath();
                        multiTag.IsChanged = true;
                        multiTag.Description = this.ProfileCombo.Text;
                        multiTag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(multiTag.FilePath);
                        tabControl.SelectedTab.Tag = multiTag;
                    }
                    if (multiDocument.GetFourthFilePath() != null)
                    {
                        newDocument = this.CreateUntitledDocumentTab(System.IO.Path.GetFileName(multiDocument.GetFourthFilePath()), this.documentTabs);
                        newDocument.SetText(multiDocument.GetSource());
                        newDocument.SetUnsavedChanges(multiDocument.HasUnsavedChanges());
                        multiTag = (MainForm.DocumentTag)tabControl.SelectedTab.Tag;
                        multiTag.FilePath = multiDocument.GetFourthFilePath();
                        multiTag.IsChanged = true;
                        multiTag.Description = this.ProfileCombo.Text;
                        multiTag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(multiTag.FilePath);
                        tabControl.SelectedTab.Tag = multiTag;
                    }
                    // Only the original grouped tab is removed, and the split tabs remain.
                    this.documentTabs.Tabs.Remove(multiDocument.GetTab());
                    // newDocument holds the last tab created, so the active document becomes the
                    // final file of the group, which is the second, third or fourth depending on
                    // which paths were present.
                    this.activeDocument = newDocument;
                    this.activeTab = this.documentTabs.SelectedTab;
                    this.documentTabs.Refresh();
                    this.secondaryTabs.Refresh();
                    newDocument.FocusEditor();
                    this.RegisterDocument(newDocument);
                    return;
                }
                // EditorTab4 branch: identical to the TextEditorTab branch.
                if (this.activeDocument is EditorTab4)
                {
                    string tabText = this.documentTabs.SelectedTab.Text;
                    IDocumentTab oldDocument = this.activeDocument;
                    MainForm.DocumentTag oldTag = (MainForm.DocumentTag)this.documentTabs.SelectedTab.Tag;
                    IDocumentTab newDocument = this.CreateUntitledDocumentTab(tabText, this.documentTabs);
                    newDocument.SetText(oldDocument.GetText());
                    newDocument.SetUnsavedChanges(oldDocument.HasUnsavedChanges());
                    oldTag.Document = newDocument;
                    this.documentTabs.SelectedTab.Tag = oldTag;
                    this.documentTabs.Tabs.Remove(oldDocument.GetTab());
                    this.documentTabs.Refresh();
                    this.secondaryTabs.Refresh();
                    this.activeDocument = newDocument;
                    this.activeTab = this.documentTabs.SelectedTab;
                    newDocument.FocusEditor();
                    this.RegisterDocument(newDocument);
                    return;
                }
                // EditorTab3 branch: the result depends on the comparison mode. LIBRARY yields one
                // tab, MULTIMODE and TWOMODE yield two, and any other mode falls through to the
                // final return with nothing changed.
                if (this.activeDocument is EditorTab3)
                {
                    EditorTab3 diffDocument = (EditorTab3)this.activeDocument;

                    TabControl tabControl = this.documentTabs;
                    if (diffDocument.GetOption() == DiffControl.DiffMode.LIBRARY)
                    {
                        MainForm.DocumentTag libraryTag = (MainForm.DocumentTag)tabControl.SelectedTab.Tag;
                        // In LIBRARY mode the single tab is named after the left file and holds
                        // the comparison's whole text.
                        IDocumentTab newDocument = this.CreateUntitledDocumentTab(System.IO.Path.GetFileName(diffDocument.GetLeftFilePath()), this.documentTabs);
                        newDocument.SetText(diffDocument.GetText());
                        newDocument.SetUnsavedChanges(diffDocument.HasUnsavedChanges());
                        libraryTag.FilePath = diffDocument.GetLeftFilePath();
                        libraryTag.IsChanged = true;
                        libraryTag.Description = this.ProfileCombo.Text;
                        libraryTag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(libraryTag.FilePath);
                        libraryTag.Document = newDocument;
                        tabControl.SelectedTab.Tag = libraryTag;
                        // In these branches the active document and active tab are not reassigned
                        // and RegisterDocument is not called, unlike the other conversions.
                        this.documentTabs.Tabs.Remove(diffDocument.GetTab());
                        this.documentTabs.Refresh();
                        this.secondaryTabs.Refresh();
                        return;
                    }
                    if (diffDocument.GetOption() == DiffControl.DiffMode.MULTIMODE || diffDocument.GetOption() == DiffControl.DiffMode.TWOMODE)
                    {
                        MainForm.DocumentTag modeTag = (MainForm.DocumentTag)tabControl.SelectedTab.Tag;
                        IDocumentTab newDocument = this.CreateUntitledDocumentTab(System.IO.Path.GetFileName(diffDocument.GetLeftFilePath()), this.documentTabs);
                        // In the two-tab modes, the left file's tab receives the document text and
                        // the right file's tab receives the status text.
                        newDocument.SetText(diffDocument.GetDocumentText());
                        newDocument.SetUnsavedChanges(diffDocument.HasUnsavedChanges());
                        modeTag.FilePath = diffDocument.GetLeftFilePath();
                        modeTag.IsChanged = true;
                        modeTag.Description = this.ProfileCombo.Text;
                        modeTag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(modeTag.FilePath);
                        modeTag.Document = newDocument;
                        tabControl.SelectedTab.Tag = modeTag;
                        newDocument = this.CreateUntitledDocumentTab(System.IO.Path.GetFileName(diffDocument.GetRightFilePath()), this.documentTabs);
                        newDocument.SetText(diffDocument.GetStatusText());
                        newDocument.SetUnsavedChanges(diffDocument.HasUnsavedChanges());
                        modeTag = (MainForm.DocumentTag)tabControl.SelectedTab.Tag;
                        modeTag.FilePath = diffDocument.GetRightFilePath();
                        modeTag.IsChanged = true;
                        modeTag.Description = this.ProfileCombo.Text;
                        modeTag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(modeTag.FilePath);
                        modeTag.Document = newDocument;
                        tabControl.SelectedTab.Tag = modeTag;
                        this.documentTabs.Tabs.Remove(diffDocument.GetTab());
                        this.documentTabs.Refresh();
                        this.secondaryTabs.Refresh();
                        return;
                    }

                    return;
                }
            }
        }

        /// <summary>
        /// Converts an EditorTab5 document into an aligned tab page. Any other type returns before
        /// any tab is touched.
        /// </summary>
        private void ConvertActiveDocument(object sender, EventArgs e)
        {
            if (this.activeTab != null && this.activeDocument != null)
            {
                string tabText = this.documentTabs.SelectedTab.Text;
                // The title wraps the file-name part of the current tab text between two resource
                // strings. Path.GetFileName strips any folder, so a tab titled with a full path
                // such as a\b.txt contributes only b.txt.
                tabText = StringResources.GetResourceString(-753118582) + System.IO.Path.GetFileName(this.documentTabs.SelectedTab.Text) + StringResources.GetResourceString(-753123260);
                IDocumentTab oldDocument = this.activeDocument;
                IDocumentTab newDocument;
                MainForm.DocumentTag tag = (MainForm.DocumentTag)this.documentTabs.SelectedTab.Tag;
                // Only EditorTab5 documents are converted. The check follows the title
                // computation, so other types leave with nothing but a local string built.
                if (this.activeDocument is EditorTab5)
                {
                    newDocument = this.CreateUntitledAlignedTabPage(tabText, this.documentTabs);
                }
                else
                    return;
                newDocument.SetText(oldDocument.GetText());
                newDocument.SetUnsavedChanges(oldDocument.HasUnsavedChanges());
                tag.Document = newDocument;
                this.documentTabs.SelectedTab.Tag = tag;
                this.documentTabs.Tabs.Remove(oldDocument.GetTab());
                this.documentTabs.Refresh();
                this.secondaryTabs.Refresh();
                this.activeDocument = newDocument;
                this.activeTab = this.documentTabs.SelectedTab;
                newDocument.FocusEditor();
                this.RegisterDocument(newDocument);
                // After the swap, menus, command states and tab-specific items are refreshed so
                // they reflect the new document type.
                this.UpdateMenuState();
                this.RefreshCommandStates();
                this.UpdateTabSpecificItems();
            }
        }

        /// <summary>
        /// Builds the list of open EditorTab5 files from both tab controls, each entry naming the
        /// file by its file name and carrying its full path as the value.
        /// </summary>
        private MainForm.NamedValue[] CollectOpenFiles()
        {
            List<MainForm.NamedValue> list = new List<MainForm.NamedValue>();
            // Both loops walk from the last tab to the first. With primary tabs A, B and C where
            // only B and C are EditorTab5, the primary part of the result is C then B.
            for (int i = this.documentTabs.Tabs.Count - 1; i >= 0; i--)
            {
                TabItem tabItem = this.documentTabs.Tabs[i];
                object document = this.GetDocumentFromTab(tabItem);
                if (document is EditorTab5)
                {
                    MainForm.NamedValue item = new MainForm.NamedValue();
                    MainForm.DocumentTag tag = (MainForm.DocumentTag)tabItem.Tag;
                    item.SetValue(tag.FilePath);
                    item.SetName(System.IO.Path.GetFileName(tag.FilePath));
                    // Only entries from the primary tab control carry their TabItem as a tag.
                    // Secondary entries have none.
                    item.SetTag(tabItem);
                    list.Add(item);
                }
            }
            for (int j = this.secondaryTabs.Tabs.Count - 1; j >= 0; j--)
            {
                TabItem secondaryItem = this.secondaryTabs.Tabs[j];
                object document = this.GetDocumentFromTab(secondaryItem);
                if (document is EditorTab5)
                {
                    MainForm.NamedValue secondaryEntry = new MainForm.NamedValue();
                    MainForm.DocumentTag secondaryTag = (MainForm.DocumentTag)secondaryItem.Tag;
                    secondaryEntry.SetValue(secondaryTag.FilePath);
                    secondaryEntry.SetName(System.IO.Path.GetFileName(secondaryTag.FilePath));
                    list.Add(secondaryEntry);
                }
            }
            return list.ToArray();
        }

        /// <summary>
        /// Builds the profile dialog with four independent lists of open files, each from a
        /// separate call over the same tab state. It opens a document from the selections only when
        /// the dialog returns OK.
        /// </summary>
        private void ShowFileListDialog(object sender, EventArgs e)
        {
            ProfileDialog dialog = new ProfileDialog();
            dialog.SetFirstFiles(this.CollectOpenFiles());
            dialog.SetSecondFiles(this.CollectOpenFiles());
            dialog.SetThirdFiles(this.CollectOpenFiles());
            dialog.SetFourthFiles(this.CollectOpenFiles());
            // Pattern selection is applied after the four lists are set, and the filter and source
            // path follow before the dialog is shown.
            dialog.ApplyPatternSelection();
            dialog.SetFilter(StringResources.GetResourceString(-753078094));
            dialog.sourcePath = this.ProfileCombo.Text;
            dialog.appSettings = this.settings;
            if (dialog.ShowDialog() == DialogResult.OK)
            {
                // The document returned by CreateDocument is not used here.
                this.CreateDocument(dialog);
            }
        }

        /// <summary>
        /// Replaces the active tab with a new comparison tab built from the tag's file. Settings
        /// decide through openMode whether the comparison is set up in LIBRARY mode from
        /// configuration.
        /// </summary>
        private void ReopenDocument(object sender, EventArgs e)
        {
            if (this.activeTab != null && this.activeDocument != null)
            {
                string tabText = this.documentTabs.SelectedTab.Text;
                MainForm.DocumentTag tag = (MainForm.DocumentTag)this.documentTabs.SelectedTab.Tag;
                IDocumentTab oldDocument = this.activeDocument;
                GARDENOR.cSettings config = new GARDENOR.cSettings(StringResources.GetResourceString(-753123192));
                // This call's result is discarded. Only the second read, stored in openMode, affects
                // the behaviour.
                config.ReadInteger(StringResources.GetResourceString(-753090037), StringResources.GetResourceString(-753089964), 4);
                int openMode = config.ReadInteger(StringResources.GetResourceString(-753090037), StringResources.GetResourceString(-753118459), 0);
                EditorTab3 diffDocument = null;
                TabControl tabControl = this.documentTabs;
                // The comparison tab is created before the tag is changed. The updated copy is then
                // assigned to the new tab, which is the selected tab after creation.
                diffDocument = this.CreateUntitledDiffTab(StringResources.GetResourceString(-753118582) + System.IO.Path.GetFileName(tag.FilePath) + StringResources.GetResourceString(-753123180), tabControl);
                // The tag is marked changed, given the current profile text as its description and
                // the file's last write time, and pointed at the comparison tab before being
                // stored on it.
                tag.IsChanged = true;
                tag.Description = this.ProfileCombo.Text;
                tag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(tag.FilePath);
                tag.Document = diffDocument;
                tabControl.SelectedTab.Tag = tag;
                // Only an openMode of 3 fills the comparison from configuration. Any other value
                // leaves a comparison tab with no file, patterns or text loaded, which is still
                // laid out and swapped in.
                if (openMode == 3)
                {
                    diffDocument.SetOption(DiffControl.DiffMode.LIBRARY);
                    // The settings file path is passed as the note, and an empty recent-files list
                    // is installed before the loop appends to it.
                    diffDocument.SetNote(config.Path);
                    diffDocument.SetRecentFiles(new List<string>());
                    diffDocument.SetLeftFilePath(tag.FilePath);
                    diffDocument.SetLeftSectionPattern(config.ReadString(StringResources.GetResourceString(-753123165), StringResources.GetResourceString(-753123150), string.Empty));
                    diffDocument.SetRightSectionPattern(config.ReadString(StringResources.GetResourceString(-753123165), StringResources.GetResourceString(-753123131), string.Empty));
                    diffDocument.SetCommonSectionPattern(config.ReadString(StringResources.GetResourceString(-753123165), StringResources.GetResourceString(-753123116), string.Empty));
                    int recentStart = config.ReadInteger(StringResources.GetResourceString(-753123097), StringResources.GetResourceString(-753104555), 0);
                    int recentEnd = config.ReadInteger(StringResources.GetResourceString(-753123097), StringResources.GetResourceString(-753104543), -1);
                    // The loop adds one entry per index from recentStart up to recentEnd minus
                    // one, each made by replacing a placeholder in the same template with the
                    // index. A start of 0 and an end of 3 give three entries for 0, 1 and 2, while
                    // the defaults 0 and -1 give none.
                    for (int i = recentStart; i < recentEnd; i++)
                    {
                        string recentFile = config.ReadString(StringResources.GetResourceString(-753123097), StringResources.GetResourceString(-753123059), string.Empty);
                        recentFile = recentFile.Replace(StringResources.GetResourceString(-753123047), i.ToString());
                        diffDocument.GetRecentFiles().Add(recentFile);
                    }
                    diffDocument.SetHighlightPattern(config.ReadString(StringResources.GetResourceString(-753123050), StringResources.GetResourceString(-753092737), string.Empty));
                    // The whole file is read from disk as the comparison text, so a missing or
                    // unreadable path throws here, after the new tab already exists.
                    diffDocument.SetText(System.IO.File.ReadAllText(tag.FilePath));
                }
                diffDocument.RefreshLayout();
                // The comparison is laid out and marked as unchanged before editor settings from
                // the tag are applied to both of its editors.
                diffDocument.SetUnsavedChanges(false);
                this.ApplyEditorSettings(diffDocument.GetFirstEditor(), tag);
                this.ApplyEditorSettings(diffDocument.GetSecondEditor(), tag);
                // The old tab is located through GetTabItem rather than through the selection,
                // since the new comparison tab is now selected.
                tabControl.Tabs.Remove(this.GetTabItem(oldDocument));
                tabControl.Refresh();
                this.UpdateMenuState();
                this.RefreshCommandStates();
                this.UpdateTabSpecificItems();
            }
        }

        /// <summary>
        /// Forces a full garbage collection and then blocks until pending finalizers have run.
        /// </summary>
        private void CollectGarbage(object sender, EventArgs e)
        {
            GC.Collect();
            GC.WaitForPendingFinalizers();
        }

        /// <summary>
        /// Calls ShowHelp with null event arguments and then cancels the event every time, so the
        /// action it guards never proceeds from this handler.
        /// </summary>
        private void OnFormClosing(object sender, CancelEventArgs e)
        {
            this.ShowHelp(sender, null);
            e.Cancel = true;
        }

        /// <summary>
        /// Opens the options dialog modally, owned by this form and preset to a specific page.
        /// </summary>
        private void ShowOptions2(object sender, EventArgs e)
        {
            OptionsDialog dialog = new OptionsDialog();
            dialog.SetPage(OptionsDialog.OptionsPage.NCEDIT_ANA);
            dialog.ShowDialog(this);
        }

        /// <summary>
        /// Sends the active text to the background worker with the ClearInvalid command. It then
        /// reads processedText and errorCount as the result and reports either the error count or
        /// success.
        /// </summary>
        private void ClearInvalidCharacters(object sender, EventArgs e)
        {
            if (this.activeDocument != null && this.activeTab != null)
            {
                string source = this.activeDocument.GetText();
                // The error count is reset before the worker starts so the message afterwards
                // reflects only this run.
                this.errorCount = 0;
                this.BeginProcessing(this);
                this.worker.RunWorkerAsync(new object[] 
                {
                MainForm.EditCommand.ClearInvalid,source
                });
                // The handler waits for the worker while pumping window messages with DoEvents, so
                // the interface keeps repainting even though this method does not return until
                // processing ends.
                while (this.worker.IsBusy)
                {
                    Application.DoEvents();
                }
                // Documents without an editor get the new text directly.
                if (this.activeDocument.GetEditor() == null)
                {
                    this.activeDocument.SetText(this.processedText);
                }
                else if (this.activeDocument is EditorTab5)
                {
                    // For EditorTab5 the whole content is removed and the result inserted inside
                    // one undo group, so a single undo restores the text as it was before
                    // cleaning.
                    this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
                    this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Remove(0, this.activeDocument.GetText().Length);
                    this.activeDocument.GetEditor().ActiveTextAreaControl.Document.Insert(0, this.processedText);
                    this.activeDocument.GetEditor().ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
                }
                else
                {
                    this.activeDocument.SetText(this.processedText);
                }
                this.EndProcessing();
                // When errors were counted, the count is formatted into the message and the method
                // returns before the success message.
                if (this.errorCount > 0)
                {
                    string errorMessage = string.Format(this.language.GetText(StringResources.GetResourceString(-753117122)), this.errorCount.ToString());
                    string caption = string.Format(this.language.GetText(StringResources.GetResourceString(-753123011)), string.Empty);
                    MessageBox.Show(errorMessage, caption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    return;
                }
                string successMessage = string.Format(this.language.GetText(StringResources.GetResourceString(-753117085)), string.Empty);
                string successCaption = string.Format(this.language.GetText(StringResources.GetResourceString(-753123011)), string.Empty);
                MessageBox.Show(successMessage, successCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }

        }

        private void OnInsertSharedEntryClicked(object sender, EventArgs e)
        {
            this.activeDocument.InsertSharedEntry();
        }

        /// <summary>
        /// Restarts the project timer with an interval based on the platform: 500 ms when not on
        /// Windows and 2000 ms on Windows. It then handles any pending temporary open request.
        /// </summary>
        private void OnStatusTimerTick(object sender, EventArgs e)
        {
            // Disabling and re-enabling the timer around the interval change restarts its
            // countdown from the new value.
            this.ProjectTimer.Enabled = false;
            
            if (!AppPaths.IsRunningOnWindows())
            {
                this.ProjectTimer.Interval = 500;
            }
            else
            {
                this.ProjectTimer.Interval = 2000;
            }
            this.ProjectTimer.Enabled = true;
            this.ProcessTempOpenRequest();
        }

        /// <summary>
        /// Same as ConvertActiveDocument, but the target is an aligned tab that keeps the original
        /// tab text.
        /// </summary>
        private void ConvertToAlternateDocument(object sender, EventArgs e)
        {
            if (this.activeTab != null && this.activeDocument != null)
            {
                string tabText = this.documentTabs.SelectedTab.Text;
                IDocumentTab oldDocument = this.activeDocument;
                IDocumentTab newDocument;
                MainForm.DocumentTag tag = (MainForm.DocumentTag)this.documentTabs.SelectedTab.Tag;
                if (this.activeDocument is EditorTab5)
                {
                    // The aligned tab keeps the exact tab text, where ConvertActiveDocument builds
                    // a new title from the file name.
                    newDocument = this.CreateUntitledAlignedTab(tabText, this.documentTabs);
                }
                else
                    return;
                newDocument.SetText(oldDocument.GetText());
                newDocument.SetUnsavedChanges(oldDocument.HasUnsavedChanges());
                tag.Document = newDocument;
                this.documentTabs.SelectedTab.Tag = tag;
                this.documentTabs.Tabs.Remove(oldDocument.GetTab());
                this.documentTabs.Refresh();
                this.secondaryTabs.Refresh();
                this.activeDocument = newDocument;
                this.activeTab = this.documentTabs.SelectedTab;
                newDocument.FocusEditor();
                this.RegisterDocument(newDocument);
                // As in ConvertActiveDocument, the menus and command states are refreshed only
                // after the new document is active and registered.
                this.UpdateMenuState();
                this.RefreshCommandStates();
                this.UpdateTabSpecificItems();
            }
        }

        /// <summary>
        /// Forwards the dialog's selections to OpenDocument and returns what it opens: the settings
        /// path, three selected paths and four selected values, in that order.
        /// </summary>
        private IDocumentTab CreateDocument(ProfileDialog dialog)
        {
            return this.OpenDocument(dialog.GetSelectedSettingsPath(), dialog.GetFirstSelectedPath(), dialog.GetSecondSelectedPath(), dialog.GetThirdSelectedPath(), dialog.GetFirstSelectedValue(), dialog.GetSecondSelectedValue(), dialog.GetThirdSelectedValue(), dialog.GetFourthSelectedValue());
        }
    }
