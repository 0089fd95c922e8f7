/*
 * Builds one tab inside a DotNetBar tab control. The tab holds an AlignedEditorsControl merge view
 * and serves it through IDocumentTab. Open must run first: it creates the panel, the merge view
 * and the tab item, links the panel and item to each other, adds the item to the given tab
 * control, selects it and keeps the control. Editing commands act on whichever pane GetEditor
 * reports as focused, while text, view options and saved state act on the merge view as a whole.
 * Handler lists live in delegate fields updated by compare-and-swap loops, and the click list is
 * raised from the merge view's Click event.
 */
using System;
using System.IO;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using GARDENOR;
using ICSharpCode.TextEditor;
using ColorLineHandler = ICSharpCode.TextEditor.TextView.ColorLineHandler;
using DrawWordHandler = ICSharpCode.TextEditor.TextView.DrawWordHandler;

/// <summary>
/// One tab of the tabbed editor. It wraps an AlignedEditorsControl, and most IDocumentTab members
/// forward to it or to its active pane under names that differ from what the member does.
/// </summary>
internal sealed class EditorTab4 : IDocumentTab
    {
    // a text file edit tab
    private DevComponents.DotNetBar.TabItem tabItem;
    /// <summary>
    /// Panel that holds the merge view; it is the tab item's AttachedControl, and DisposeControls
    /// disposes it last.
    /// </summary>
    private DevComponents.DotNetBar.TabControlPanel tabControlPanel;
    /// <summary>
    /// The tab control passed to Open; null until Open finishes.
    /// </summary>
    private DevComponents.DotNetBar.TabControl tabControl;
    /// <summary>
    /// The merge view, assigned only in Open, so members that use it without a null check need Open
    /// to have run.
    /// </summary>
    private AlignedEditorsControl editor;
    /// <summary>
    /// Read and written only by GetTitle/SetTitle; Open puts TabTitle on the tab item but not here,
    /// so GetTitle returns null until SetTitle is called.
    /// </summary>
    private string _title;

    // event handlers
    private ColorLineHandler ColorLine;
    private DrawWordHandler DrawWord;
    /// <summary>
    /// Filled by AddClickHandler and raised by the Click delegate attached in Open, with this tab
    /// as the sender.
    /// </summary>
    private EventHandler EditorClicked;
    private MouseEventHandler EditorMouseDown;
    private EventHandler EditorSelectionChanged;
    private EventHandler EditorTextChanged;

    public EditorTab4()
        {
        }

    #region Public Methods
    /// <summary>
    /// Returns this same instance, so the caller can keep the result as the tab.
    /// </summary>
    public IDocumentTab Open(string TabTitle, string TabTooltip, DevComponents.DotNetBar.TabControl tabControl, ContextMenuStrip CMS,
        string tabName, cSettings settings)
        {
        #region " TabControlPanel tabControlPanel "

        this.tabControlPanel = new DevComponents.DotNetBar.TabControlPanel();
        this.tabItem = new DevComponents.DotNetBar.TabItem();
        this.editor = new AlignedEditorsControl();
        // Fill docking makes the merge view take the whole panel, and the panel is set to fill the
        // tab area below.
        this.editor.Dock = System.Windows.Forms.DockStyle.Fill;
        // A click on the merge view raises the EditorClicked handlers, which are the ones
        // registered through AddClickHandler.
        this.editor.Click += delegate(object sender, EventArgs e)
        {
            if (this.EditorClicked != null)
                this.EditorClicked(this, e);
        };
        this.tabControlPanel.Controls.Add(this.editor);
        this.tabControlPanel.Dock = System.Windows.Forms.DockStyle.Fill;
        this.tabControlPanel.Location = new System.Drawing.Point(0, 26);
        // The TickCount suffix gives panels created at different times different names.
        this.tabControlPanel.Name = "tabControlPanel" + System.Environment.TickCount.ToString();
        this.tabControlPanel.Padding = new System.Windows.Forms.Padding(1);
        this.tabControlPanel.Size = new System.Drawing.Size(833, 252);
        this.tabControlPanel.Style.BackColor1.Color = System.Drawing.Color.FromArgb(((int)(((byte)(142)))), ((int)(((byte)(179)))), ((int)(((byte)(231)))));
        this.tabControlPanel.Style.BackColor2.Color = System.Drawing.Color.FromArgb(((int)(((byte)(223)))), ((int)(((byte)(237)))), ((int)(((byte)(254)))));
        this.tabControlPanel.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
        this.tabControlPanel.Style.BorderColor.Color = System.Drawing.Color.FromArgb(((int)(((byte)(59)))), ((int)(((byte)(97)))), ((int)(((byte)(156)))));
        this.tabControlPanel.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.Left | DevComponents.DotNetBar.eBorderSide.Right
            | DevComponents.DotNetBar.eBorderSide.Bottom;
        this.tabControlPanel.Style.GradientAngle = 90;
        this.tabControlPanel.TabIndex = 1;

        #endregion

        // Panel and tab item point at each other, so the item knows which control is its content
        // and the panel knows its item.
        this.tabControlPanel.TabItem = this.tabItem;

        this.tabItem.AttachedControl = this.tabControlPanel;
        this.tabItem.Name = String.Empty;
        this.tabItem.Text = TabTitle;

        tabControl.Show();
        tabControl.Tabs.Add(this.tabItem);

        // The item is added before RecalcLayout and selection, so the layout already includes it
        // when it becomes the selected tab.
        tabControl.RecalcLayout();
        tabControl.SelectedTab = this.tabItem;

        // Stored last, after the tab is shown and selected.
        this.tabControl = tabControl;

        return this;
        }

    public string GetTitle()
        {
        return _title;
        }

    public void SetTitle(string value)
        {
        _title = value;
        }

    /// <summary>
    /// Reports how many panes of the merge view are visible, or 0 before Open.
    /// </summary>
    public int GetRevision()
        {
        if (this.editor == null)
            return 0;
        return this.editor.VisiblePaneCount;
        }
    #endregion

    #region Necessary but not implemented

    public void ToggleSplit() { }

    public void SplitVertically() { }

    public void Unsplit() { }

    #endregion

    #region " Editing "

    public void SelectAll()
        {
        if (GetEditor() != null)
            {
            // Turning off AutoClearSelection keeps the caret move below from dropping the
            // selection.
            GetEditor().ActiveTextAreaControl.TextArea.AutoClearSelection = false;

            TextLocation StartSelect = new TextLocation(0, 0);
            TextLocation EndSelect = GetEditor().ActiveTextAreaControl.TextArea.Document.OffsetToPosition(
                GetEditor().ActiveTextAreaControl.TextArea.Document.TextLength);

            // Work is skipped when the first selection already spans exactly start to end, so a
            // repeated Select All changes nothing; with nothing selected, the short-circuit stops
            // before SelectionCollection[0] is read.
            if (GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.HasSomethingSelected == false
            || GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.SelectionCollection[0].StartPosition != StartSelect
            || GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.SelectionCollection[0].EndPosition != EndSelect)
                {
                // The caret is placed on the last line first. The selection is then extended, and
                // the desired column is reset from the caret so later up and down moves start
                // there.
                GetEditor().ActiveTextAreaControl.TextArea.Caret.Position =
                    GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.NextValidPosition(EndSelect.Y);
                GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.ExtendSelection(StartSelect, EndSelect);
                GetEditor().ActiveTextAreaControl.TextArea.SetDesiredColumn();
                }
            }
        }

    /// <summary>
    /// Clipboard commands go to the focused pane's ClipboardHandler, whose methods take a sender
    /// and event args, here both null.
    /// </summary>
    public void Cut()
        {
        if (GetEditor() != null)
            GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Cut(null, null);
        }

    public void Copy()
        {
        if (GetEditor() != null)
            GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Copy(null, null);
        }

    public void Paste()
        {
        if (GetEditor() != null)
            GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Paste(null, null);
        }

    /// <summary>
    /// Only repaints the view.
    /// </summary>
    public void RefreshView()
        {
        this.editor.Refresh();
        }

    public void OpenFile(string fileName)
        {
        // Code page 1252 is used both for reading here and for writing in SaveFile, so files load
        // and save with the same byte mapping whatever GetEncoding reports.
        SetText(File.ReadAllText(fileName, Encoding.GetEncoding(1252)));
        // SetUnsavedChanges(false) sets the merge view's saved state, and HasUnsavedChanges reads
        // it back.
        SetUnsavedChanges(false);
        }

    public void SaveFile(string fileName)
        {
        // Writes the merge view's whole text, not only the focused pane, and then marks that text
        // as saved.
        File.WriteAllText(fileName, GetText(), Encoding.GetEncoding(1252));
        SetUnsavedChanges(false);
        }

    public bool CanUndo()
        {
        // False when GetEditor returns null, otherwise the focused pane's EnableUndo.
        return GetEditor() != null && GetEditor().EnableUndo;
        }

    public void FocusEditor()
        {
        // Focuses the merge view itself, not a particular pane.
        this.editor.Focus();
        }

    public void DeleteSelection()
        {
        if (GetEditor() != null)
            GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Delete(null, null);
        }

    /// <summary>
    /// Performs an Undo Action on the active editor
    /// </summary>
    public bool Undo()
        {
        // Undoes in the focused pane only; the result is true in every case, even when there was
        // no pane to undo in.
        if (GetEditor() != null)
            GetEditor().Undo();
        return true;
        }
    #endregion

    #region " Handle Toolstrip Item Properties "

    /// <summary>
    /// Each Get/Set pair below forwards to the merge-view option it names.
    /// </summary>
    public bool GetShowSpaces()
        {
        return this.editor != null && this.editor.GetShowSpaces();
        }

    public void SetShowSpaces(bool value)
        {
        if (this.editor != null) this.editor.SetShowSpaces(value);
        }

    public bool GetShowLineNumbers()
        {
        return this.editor != null && this.editor.GetShowLineNumbers();
        }

    public void SetShowLineNumbers(bool value)
        {
        if (this.editor != null) this.editor.SetShowLineNumbers(value);
        }

    public bool GetShowTabs()
        {
        return this.editor != null && this.editor.GetShowTabs();
        }

    public void SetShowTabs(bool value)
        {
        if (this.editor != null) this.editor.SetShowTabs(value);
        }

    public bool GetShowEolMarkers()
        {
        return this.editor != null && this.editor.GetShowEndOfLineMarkers();
        }

    public void SetShowEolMarkers(bool value)
        {
        if (this.editor != null) this.editor.SetShowEndOfLineMarkers(value);
        }

    public bool GetShowBackgroundLines()
        {
        return this.editor != null && this.editor.GetShowBackgroundLines();
        }

    public void SetShowBackgroundLines(bool value)
        {
        if (this.editor != null) this.editor.SetShowBackgroundLines(value);
        }

    /// <summary>
    /// Read from the merge view, whose baseline SetUnsavedChanges resets.
    /// </summary>
    public bool HasUnsavedChanges()
        {
        return this.editor.HasUnsavedChanges();
        }

    public void SetUnsavedChanges(bool value)
        {
        // The flag goes straight to ResetBaseline; OpenFile and SaveFile call this with false once
        // the text is loaded or written.
        this.editor.ResetBaseline(value);
        }

    public bool GetIsReadOnly()
        {
        // The tab always reports itself as editable, and SetIsReadOnly ignores its value.
        return false;
        }

    public void SetIsReadOnly(bool value)
        {
        }

    /// <summary>
    /// Returns or replaces the whole text of the merge view. It returns null before Open.
    /// </summary>
    public string GetText()
        {
        return this.editor == null ? null : this.editor.GetContent();
        }

    public void SetText(string value)
        {
        if (this.editor != null)
            this.editor.SetContent(value);
        }

    /// <summary>
    /// This is an ICsharpCode Text Editor Control
    /// </summary>
    public TextEditorControl GetEditor()
        {
        // Returns the merge view's focused pane. Editing commands, CanUndo and the encoding
        // methods all act on this pane, so their effect follows keyboard focus.
        return this.editor.GetFocusedEditor();
        }

    public void SetEditor(TextEditorControl value)
        {
        }

    public DevComponents.DotNetBar.TabItem GetTab()
        {
        return this.tabItem;
        }

    public void SetTab(DevComponents.DotNetBar.TabItem value)
        {
        // Only the stored reference changes; the links that Open set between the panel and the
        // item stay as they were.
        this.tabItem = value;
        }

    public DevComponents.DotNetBar.TabControlPanel GetTabPanel()
        {
        return this.tabControlPanel;
        }

    public void SetTabPanel(DevComponents.DotNetBar.TabControlPanel value)
        {
        this.tabControlPanel = value;
        }

    public DevComponents.DotNetBar.TabControl GetTabControl()
        {
        return this.tabControl;
        }

    public void SetTabControl(DevComponents.DotNetBar.TabControl value)
        {
        this.tabControl = value;
        }

    #region " ICSharpCode Event Handler Overrides "

    public void AddColorLineHandler(ColorLineHandler value)
        {
            // Add Remove Events as they past to and fro
            ColorLineHandler prev = this.ColorLine;
            ColorLineHandler curr;
            // Lock-free add: combine the handler into a snapshot of the list, then publish it only
            // if the field still holds that snapshot. CompareExchange returns the value it found,
            // so if another thread changed the field, the loop retries with the newer list.
            do
                {
                curr = prev;
                ColorLineHandler next = (ColorLineHandler)Delegate.Combine(curr, value);
                prev = Interlocked.CompareExchange<ColorLineHandler>(ref ColorLine, next, curr);
                }
            while (prev != curr);
        }

    public void RemoveColorLineHandler(ColorLineHandler value)
        {
            // Add Remove Events as they past to and fro
            ColorLineHandler prev = this.ColorLine;
            ColorLineHandler curr;
            do
                {
                curr = prev;
                // Delegate.Remove drops the last occurrence of value. If the handler is absent the
                // list comes back unchanged, and removing the only handler leaves null.
                ColorLineHandler next = (ColorLineHandler)Delegate.Remove(curr, value);
                prev = Interlocked.CompareExchange<ColorLineHandler>(ref ColorLine, next, curr);
                }
            while (prev != curr);
        }

    /// <summary>
    /// Same compare-and-swap add as AddColorLineHandler, applied to the DrawWord list.
    /// </summary>
    public void AddDrawWordHandler(DrawWordHandler value)
        {
            // Add Remove Events as they past to and fro
            DrawWordHandler prev = this.DrawWord;
            DrawWordHandler curr;
            do
                {
                curr = prev;
                DrawWordHandler next = (DrawWordHandler)Delegate.Combine(curr, value);
                prev = Interlocked.CompareExchange<DrawWordHandler>(ref DrawWord, next, curr);
                }
            while (prev != curr);
        }

    /// <summary>
    /// Same compare-and-swap remove as RemoveColorLineHandler, applied to the DrawWord list.
    /// </summary>
    public void RemoveDrawWordHandler(DrawWordHandler value)
        {
            // Add Remove Events as they past to and fro
            DrawWordHandler prev = this.DrawWord;
            DrawWordHandler curr;
            do
                {
                curr = prev;
                DrawWordHandler next = (DrawWordHandler)Delegate.Remove(curr, value);
                prev = Interlocked.CompareExchange<DrawWordHandler>(ref DrawWord, next, curr);
                }
            while (prev != curr);
        }

    /// <summary>
    /// These methods fill EditorClicked, which is raised on a click on the merge view.
    /// </summary>
    public void AddClickHandler(EventHandler value)
        {
            // Add Remove Events as they past to and fro
            EventHandler prev = this.EditorClicked;
            EventHandler curr;
            do
                {
                curr = prev;
                EventHandler next = (EventHandler)Delegate.Combine(curr, value);
                prev = Interlocked.CompareExchange<EventHandler>(ref EditorClicked, next, curr);
                }
            while (prev != curr);
        }

    public void RemoveClickHandler(EventHandler value)
        {
            // Add Remove Events as they past to and fro
            EventHandler prev = this.EditorClicked;
            EventHandler curr;
            do
                {
                curr = prev;
                EventHandler next = (EventHandler)Delegate.Remove(curr, value);
                prev = Interlocked.CompareExchange<EventHandler>(ref EditorClicked, next, curr);
                }
            while (prev != curr);
        }

    /// <summary>
    /// Stores into the EditorMouseDown list with the same compare-and-swap add.
    /// </summary>
    public void AddMouseClickHandler(MouseEventHandler value)
        {
            // Add Remove Events as they past to and fro
            MouseEventHandler prev = this.EditorMouseDown;
            MouseEventHandler curr;
            do
                {
                curr = prev;
                MouseEventHandler next = (MouseEventHandler)Delegate.Combine(curr, value);
                prev = Interlocked.CompareExchange<MouseEventHandler>(ref EditorMouseDown, next, curr);
                }
            while (prev != curr);
        }

    public void RemoveMouseClickHandler(MouseEventHandler value)
        {
            // Add Remove Events as they past to and fro
            MouseEventHandler prev = this.EditorMouseDown;
            MouseEventHandler curr;
            do
                {
                curr = prev;
                MouseEventHandler next = (MouseEventHandler)Delegate.Remove(curr, value);
                prev = Interlocked.CompareExchange<MouseEventHandler>(ref EditorMouseDown, next, curr);
                }
            while (prev != curr);
        }

    /// <summary>
    /// Stores into the EditorSelectionChanged list with the same compare-and-swap add.
    /// </summary>
    public void AddActivatedHandler(EventHandler value)
        {
            // Add Remove Events as they past to and fro
            EventHandler prev = this.EditorSelectionChanged;
            EventHandler curr;
            do
                {
                curr = prev;
                EventHandler next = (EventHandler)Delegate.Combine(curr, value);
                prev = Interlocked.CompareExchange<EventHandler>(ref EditorSelectionChanged, next, curr);
                }
            while (prev != curr);
        }

    /// <summary>
    /// Removes from the EditorSelectionChanged list.
    /// </summary>
    public void RemoveActivatedHandler(EventHandler value)
        {
            // Add Remove Events as they past to and fro
            EventHandler prev = this.EditorSelectionChanged;
            EventHandler curr;
            do
                {
                curr = prev;
                EventHandler next = (EventHandler)Delegate.Remove(curr, value);
                prev = Interlocked.CompareExchange<EventHandler>(ref EditorSelectionChanged, next, curr);
                }
            while (prev != curr);
        }

    /// <summary>
    /// Stores into the EditorTextChanged list with the same compare-and-swap add.
    /// </summary>
    public void AddModifiedChangedHandler(EventHandler value)
        {
            // Add Remove Events as they past to and fro
            EventHandler prev = this.EditorTextChanged;
            EventHandler curr;
            do
                {
                curr = prev;
                EventHandler next = (EventHandler)Delegate.Combine(curr, value);
                prev = Interlocked.CompareExchange<EventHandler>(ref EditorTextChanged, next, curr);
                }
            while (prev != curr);
        }

    /// <summary>
    /// Removes from the EditorTextChanged list.
    /// </summary>
    public void RemoveModifiedChangedHandler(EventHandler value)
        {
            // Add Remove Events as they past to and fro
            EventHandler prev = this.EditorTextChanged;
            EventHandler curr;
            do
                {
                curr = prev;
                EventHandler next = (EventHandler)Delegate.Remove(curr, value);
                prev = Interlocked.CompareExchange<EventHandler>(ref EditorTextChanged, next, curr);
                }
            while (prev != curr);
        }
    #endregion

    /// <summary>
    /// Based on Settings - Encode the File Bytes with be one of the Windows-1252 Encodings
    /// </summary>
    public Encoding GetEncoding()
        {
        // Reports the focused pane's Encoding, or code page 1252 when there is no focused pane.
        return (GetEditor() != null) ? GetEditor().Encoding : Encoding.GetEncoding(1252);
        }

    public void SetEncoding(Encoding value)
        {
        // Changes only the focused pane's Encoding; with no focused pane nothing happens.
        if (GetEditor() != null) GetEditor().Encoding = value;
        }

    #region DocumentPart
    /// <summary>
    /// Returns the merge view's panes 1 to 4 in order. The setters do nothing because the panes
    /// belong to the merge view.
    /// </summary>
    public TextEditorControl GetFirstEditor()
        {
        return this.editor.GetFirstEditor();
        }

    public void SetFirstEditor(TextEditorControl value)
        {
        }

    public TextEditorControl GetSecondEditor()
        {
        return this.editor.GetSecondEditor();
        }

    public void SetSecondEditor(TextEditorControl value)
        {
        }

    public TextEditorControl GetThirdEditor()
        {
        return this.editor.GetThirdEditor();
        }

    public void SetThirdEditor(TextEditorControl value)
        {
        }

    public TextEditorControl GetFourthEditor()
        {
        return this.editor.GetFourthEditor();
        }

    public void SetFourthEditor(TextEditorControl value)
        {
        }
    #endregion

    /// <summary>
    /// Clean Up the editors and controls of the tab
    /// </summary>
    public void DisposeControls()
        {
        // Each pane is disposed only if it exists and is not yet disposed, so calling this twice
        // leaves the panes alone the second time.
        if (this.editor.GetFirstEditor() != null && !this.editor.GetFirstEditor().IsDisposed)
            this.editor.GetFirstEditor().Dispose();
        if (this.editor.GetSecondEditor() != null && !this.editor.GetSecondEditor().IsDisposed)
            this.editor.GetSecondEditor().Dispose();
        if (this.editor.GetThirdEditor() != null && !this.editor.GetThirdEditor().IsDisposed)
            this.editor.GetThirdEditor().Dispose();
        if (this.editor.GetFourthEditor() != null && !this.editor.GetFourthEditor().IsDisposed)
            this.editor.GetFourthEditor().Dispose();
        // The tab item is disposed without an IsDisposed check.
        if (this.tabItem != null)
            this.tabItem.Dispose();
        // The panel goes last; disposing a WinForms control also disposes its child controls,
        // which includes the merge view.
        if (this.tabControlPanel != null && !this.tabControlPanel.IsDisposed)
            this.tabControlPanel.Dispose();
        }

    /// <summary>
    /// Both undo-group calls do nothing, so no edits are grouped here.
    /// </summary>
    public void BeginUndoGroup()
    {
    }

    public void EndUndoGroup()
    {
    }

    public System.Drawing.Printing.PrintDocument GetPrintDocument()
    {
        // No print document is provided; callers always get null.
        return null;
    }

    public void SetPrintDocument(System.Drawing.Printing.PrintDocument value)
    {
    }

    public void CopyOptionsFrom(IDocumentTab other)
    {
        // Option copying is handed to DocumentTabs.CopyOptions, with this tab as the first
        // argument and the other as the second.
        DocumentTabs.CopyOptions(this, other);
    }

    public void CopyStateFrom(IDocumentTab other)
    {
        // Copies options only; text and saved state are not taken from the other tab.
        this.CopyOptionsFrom(other);
    }

    public bool NeedsDataView()
    {
        return false;
    }

    /// <summary>
    /// The panes have no indent option; the pane control sets the options of all panes.
    /// </summary>
    public void SetSmartIndent(bool value)
    {
    }

    public void SetIndentOption(bool value)
    {
        // Goes to SetSmartIndent, which does nothing, so the value has no effect.
        this.SetSmartIndent(value);
    }

    public void InsertSharedEntry()
        {
        // Asks the merge view to insert its markers; CanInsertSharedEntry allows this in every
        // state.
        this.editor.InsertMarkers();
        }

    public bool CanInsertSharedEntry()
        {
        return true;
        }
    #endregion
    }
