/*
 * Wraps a SideBySideEditor in a DotNetBar tab so the rest of the program can treat it as an
 * IDocumentTab. Open builds the panel and tab item, puts the editor inside, adds the tab to the
 * given tab control and selects it; most other members forward to the editor or to the text editor
 * control it reports as active, so Open has to run before them. Files are read and written as
 * Windows code page 1252, and saving clears the unsaved flag. Handler lists for clicks and other
 * events live in private delegate fields changed by a lock-free compare-and-swap loop, and the
 * click list is raised from the editor's Click event.
 */
using System;
using System.Collections.Generic;
using System.Text;
using DevComponents.DotNetBar;
using ICSharpCode.TextEditor;
using System.Windows.Forms;
using System.Drawing.Printing;
using System.Drawing;
using GARDENOR;
using TabControl = DevComponents.DotNetBar.TabControl;

// a tab sheet with textbox
sealed class TextEditorTab : IDocumentTab {
    // tab item to identify the object
    private TabItem tabItem;
    // panel
    private TabControlPanel tabPanel;
    // tab control object
    private TabControl tabControl;

    /// <summary>
    /// Created only in Open. GetEditor, the first and second editor getters, RefreshView,
    /// FocusEditor, the undo group calls, HasUnsavedChanges, SetUnsavedChanges and DisposeControls
    /// use it without a null check, so they need Open to have run. The display options and text
    /// accessors check it for null.
    /// </summary>
    private SideBySideEditor editor;

    /// <summary>
    /// Plain metadata. Only their own getters and setters touch these fields; OpenFile and SaveFile
    /// take the path as an argument and do not read filePath or fileEncoding.
    /// </summary>
    private string filePath;
    private string fileType;
    private string fileEncoding;
    private string documentTag;

    #region

    /// <summary>
    /// Each delegate list is null while empty and is changed only by its Add and Remove pair below.
    /// </summary>
    private ICSharpCode.TextEditor.TextView.ColorLineHandler colorLineHandler;
    private ICSharpCode.TextEditor.TextView.DrawWordHandler drawWordHandler;
    private EventHandler clickHandler;
    private System.Windows.Forms.MouseEventHandler mouseClickHandler;
    private EventHandler activatedHandler;
    private EventHandler modifiedChangedHandler;

    #endregion

    /// <summary>
    /// Leaves every field null; the tab has no controls until Open.
    /// </summary>
    public TextEditorTab()
        : base() { }

    /// <summary>
    /// Returns this same instance once the tab is built and selected. The tab caption comes from
    /// text, and tabControl is the control the new tab is added to.
    /// </summary>
    public IDocumentTab Open(string text, string path, TabControl tabControl, ContextMenuStrip contextMenu, string type, cSettings settings) {
        // tabcontrol
        this.tabPanel = new TabControlPanel();
        this.tabItem = new DevComponents.DotNetBar.TabItem();

        // Dock Fill makes the editor take the whole panel, which in turn fills the tab control.
        this.editor = new SideBySideEditor();
        this.editor.Dock = System.Windows.Forms.DockStyle.Fill;
        // A click on the editor raises the handlers stored in clickHandler, with this tab as
        // sender. The null check covers the case where none are registered.
        this.editor.Click += delegate(object sender, EventArgs e) {
            if (this.clickHandler != null) {
                this.clickHandler(this, e);
            }
        };

        this.tabPanel.Controls.Add(this.editor);
        this.tabPanel.Dock = System.Windows.Forms.DockStyle.Fill;
        this.tabPanel.Location = new System.Drawing.Point(0, 26);
        // The resource string is followed by the current tick count, so panels created at
        // different moments get different names. Two panels created within the same tick would
        // share a name.
        this.tabPanel.Name = StringResources.GetResourceString(-753091459) + System.Environment.TickCount.ToString();
        this.tabPanel.Padding = new System.Windows.Forms.Padding(1);
        // With Dock set to Fill, the parent's layout decides the final bounds, so this location
        // and size only act as initial values.
        this.tabPanel.Size = new System.Drawing.Size(833, 252);
        // Two-colour gradient, turned vertical by GradientAngle 90, with a border on the left,
        // right and bottom sides only.
        this.tabPanel.Style.BackColor1.Color = System.Drawing.Color.FromArgb(142, 179, 231);
        this.tabPanel.Style.BackColor2.Color = System.Drawing.Color.FromArgb(223, 237, 254);
        this.tabPanel.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
        this.tabPanel.Style.BorderColor.Color = System.Drawing.Color.FromArgb(59, 97, 156);
        this.tabPanel.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.Left | DevComponents.DotNetBar.eBorderSide.Right | DevComponents.DotNetBar.eBorderSide.Bottom;
        this.tabPanel.Style.GradientAngle = 90;
        this.tabPanel.TabIndex = 1;
        // The panel and the item point to each other. DotNetBar uses AttachedControl to show this
        // panel when the item is selected.
        this.tabPanel.TabItem = this.tabItem;
        this.tabItem.AttachedControl = this.tabPanel;
        this.tabItem.Name = string.Empty;
        this.tabItem.Text = text;

        // The control is made visible first. RecalcLayout then lays out the new tab, and selecting
        // it brings this panel to the front.
        tabControl.Show();
        // add item to tabcontrol
        tabControl.Tabs.Add(this.tabItem);
        tabControl.RecalcLayout();
        tabControl.SelectedTab = this.tabItem;

        // Kept only after the tab has been added, so GetTabControl returns null until Open
        // completes.
        this.tabControl = tabControl;

        return this;
    }

    public void ToggleSplit() {
    }

    public void SplitVertically() {
    }

    public void Unsplit() {
    }

    //
    // Zusammenfassung:
    //     select the whole text
    public void SelectAll() {
        // Works on the active text editor only, not on both sections; it does nothing when none is
        // active.
        if (this.GetEditor() != null) {
            TextArea textArea = this.GetEditor().ActiveTextAreaControl.TextArea;
            // Turned off so that moving the caret below does not clear the selection being built.
            textArea.AutoClearSelection = false;
            TextLocation start = new TextLocation(0, 0);
            TextLocation end = textArea.Document.OffsetToPosition(textArea.Document.TextLength);

            // A second call while the first selection already spans start to end returns here,
            // leaving the caret and the selection untouched.
            if (textArea.SelectionManager.HasSomethingSelected
                && textArea.SelectionManager.SelectionCollection[0].StartPosition == start
                && textArea.SelectionManager.SelectionCollection[0].EndPosition == end) {
                return;
            }

            // The caret goes to a valid position on the last line, the line of end, before the
            // selection is extended from the start of the text.
            textArea.Caret.Position = textArea.SelectionManager.NextValidPosition(end.Y);
            textArea.SelectionManager.ExtendSelection(start, end);
            // Records the caret's column so later up and down moves keep to it.
            textArea.SetDesiredColumn();
        }
    }

    //
    // Zusammenfassung:
    //     cut selected text
    public void Cut() {
        // Cut, Copy and Paste all call the active editor's clipboard handler with null sender and
        // args, and do nothing when no editor is active.
        if (this.GetEditor() != null) {
            this.GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Cut(null, null);
        }
    }

    public void Copy() {
        if (this.GetEditor() != null) {
            this.GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Copy(null, null);
        }
    }

    public void Paste() {
        if (this.GetEditor() != null) {
            this.GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Paste(null, null);
        }
    }

    //
    // Zusammenfassung:
    //     refresh the underlying control
    public void RefreshView() {
        // Forces a redraw of the whole side-by-side editor.
        this.editor.Refresh();
    }

    public void DeleteSelection() {
    }

    #region Datei
    public void OpenFile(string path) {
        // Decodes the whole file as code page 1252 and hands the text to SetText, which does
        // nothing before Open. Exceptions from reading the file propagate to the caller.
        this.SetText(System.IO.File.ReadAllText(path, System.Text.Encoding.GetEncoding(1252)));
    }

    public void SaveFile(string path) {
        // Writes the combined text of both sections as code page 1252. If the write throws, the
        // next line is skipped and the unsaved state is left as it was.
        System.IO.File.WriteAllText(path, this.GetText(), System.Text.Encoding.GetEncoding(1252));

        //
        // Aufrufen des Setters
        //
        this.SetUnsavedChanges(false);
    }
    #endregion

    public void BeginUndoGroup() {
        // Begin and end group calls on the editor must be paired, BeginUndoGroup before EndUndoGroup.
        editor.BeginUndoGroup();
    }

    public void EndUndoGroup() {
        editor.EndUndoGroup();
    }

    public bool CanUndo() {
        // False both when no editor is active and when the active one has undo disabled.
        return this.GetEditor() != null && this.GetEditor().EnableUndo;
    }

    public void FocusEditor() {
        this.editor.Focus();
    }

    public bool GetShowSpaces() {
        // Each display getter and setter below forwards to the editor option it names. The null
        // checks make them return false or do nothing before Open.
        return this.editor != null && this.editor.GetShowSpaces();
    }

    public void SetShowSpaces(bool value) {
        if (this.editor != null) {
            this.editor.SetShowSpaces(value);
        }
    }

    public bool GetShowLineNumbers() {
        return this.editor != null && this.editor.GetShowLineNumbers();
    }

    public void SetShowLineNumbers(bool value) {
        if (this.editor != null) {
            this.editor.SetShowLineNumbers(value);
        }
    }

    public bool GetShowTabs() {
        return this.editor != null && this.editor.GetShowTabs();
    }

    public void SetShowTabs(bool value) {
        if (this.editor != null) {
            this.editor.SetShowTabs(value);
        }
    }

    public bool GetShowEolMarkers() {
        return this.editor != null && this.editor.GetShowEolMarkers();
    }

    public void SetShowEolMarkers(bool value) {
        if (this.editor != null) {
            this.editor.SetShowEolMarkers(value);
        }
    }

    public bool GetShowBackgroundLines() {
        return this.editor != null && this.editor.GetShowBackgroundLines();
    }

    public void SetShowBackgroundLines(bool value) {
        if (this.editor != null) {
            this.editor.SetShowBackgroundLines(value);
        }
    }

    public bool HasUnsavedChanges() {
        // The unsaved state lives in the editor, not in this class.
        return this.editor.HasUnsavedChanges();
    }

    public void SetUnsavedChanges(bool value) {
        // The value is passed straight to MarkSaved; SaveFile calls this with false after writing.
        this.editor.MarkSaved(value);
    }

    public bool GetIsReadOnly() {
        // Read-only is never supported; the setter ignores its value.
        return false;
    }

    public void SetIsReadOnly(bool value) {
    }

    public string GetText() {
        if (this.editor != null) {
            // The text comes from both sections through GetCombinedText. Before Open this returns
            // null rather than an empty string.
            return this.editor.GetCombinedText();
        }

        return null;
    }

    public void SetText(string value) {
        if (this.editor != null) {
            this.editor.SetCombinedText(value);
        }
    }

    public string GetFilePath() {
        return filePath;
    }

    public void SetFilePath(string value) {
        filePath = value;
    }

    public string GetFileType() {
        return fileType;
    }

    public void SetFileType(string value) {
        fileType = value;
    }

    public string GetFileEncoding() {
        return fileEncoding;
    }

    public void SetFileEncoding(string value) {
        fileEncoding = value;
    }

    public string GetDocumentTag() {
        return documentTag;
    }

    public void SetDocumentTag(string value) {
        documentTag = value;
    }

    /// <summary>
    /// Always null, so callers that print have to handle a missing print document.
    /// </summary>
    public PrintDocument GetPrintDocument() {
        return null;
    }

    public void SetPrintDocument(PrintDocument value) {
    }

    public ICSharpCode.TextEditor.TextEditorControl GetEditor() {
        // Whichever control FindActiveEditor reports. It may be null, which is why callers above
        // check it.
        return editor.FindActiveEditor();
    }

    public void SetEditor(ICSharpCode.TextEditor.TextEditorControl value) {
    }

    public ICSharpCode.TextEditor.TextEditorControl GetFirstEditor() {
        // The first editor is the left section of the side-by-side editor, and the second is the
        // right one.
        return editor.GetLeftEditor();
    }

    public void SetFirstEditor(ICSharpCode.TextEditor.TextEditorControl value) {
    }

    public ICSharpCode.TextEditor.TextEditorControl GetSecondEditor() {
        return editor.GetRightEditor();
    }

    public void SetSecondEditor(ICSharpCode.TextEditor.TextEditorControl value) {
    }

    public ICSharpCode.TextEditor.TextEditorControl GetThirdEditor() {
        // Only two sections exist, so the third and fourth editors are always null.
        return null;
    }

    public void SetThirdEditor(ICSharpCode.TextEditor.TextEditorControl value) {
    }

    public ICSharpCode.TextEditor.TextEditorControl GetFourthEditor() {
        return null;
    }

    public void SetFourthEditor(ICSharpCode.TextEditor.TextEditorControl value) {
    }

    // the actual tab item
    public TabItem GetTab() {
        return this.tabItem;
    }

    public void SetTab(TabItem value) {
        this.tabItem = value;
    }

    public TabControlPanel GetTabPanel() {
        return this.tabPanel;
    }

    public void SetTabPanel(TabControlPanel value) {
        this.tabPanel = value;
    }

    public TabControl GetTabControl() {
        return this.tabControl;
    }

    public void SetTabControl(TabControl value) {
        this.tabControl = value;
    }

    /// <summary>
    /// Lock-free update: read the field, build a combined list, and store it with CompareExchange
    /// only if the field still holds the list just read. If another thread changed it in between,
    /// CompareExchange returns the newer list, and the loop combines again from that one. Adding
    /// the same handler twice puts it in the list twice.
    /// </summary>
    public void AddColorLineHandler(ICSharpCode.TextEditor.TextView.ColorLineHandler value) {
        ICSharpCode.TextEditor.TextView.ColorLineHandler current = this.colorLineHandler;
        ICSharpCode.TextEditor.TextView.ColorLineHandler previous;
        do {
            previous = current;
            ICSharpCode.TextEditor.TextView.ColorLineHandler combined = (ICSharpCode.TextEditor.TextView.ColorLineHandler)System.Delegate.Combine(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.colorLineHandler, combined, previous);
        } while (current != previous);
    }

    /// <summary>
    /// Delegate.Remove takes out the last matching entry. Removing a handler not in the list leaves
    /// the list unchanged, and removing the only one leaves the field null.
    /// </summary>
    public void RemoveColorLineHandler(ICSharpCode.TextEditor.TextView.ColorLineHandler value) {
        ICSharpCode.TextEditor.TextView.ColorLineHandler current = this.colorLineHandler;
        ICSharpCode.TextEditor.TextView.ColorLineHandler previous;
        do {
            previous = current;
            ICSharpCode.TextEditor.TextView.ColorLineHandler combined = (ICSharpCode.TextEditor.TextView.ColorLineHandler)System.Delegate.Remove(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.colorLineHandler, combined, previous);
        } while (current != previous);
    }

    /// <summary>
    /// Uses the same compare-and-swap loop as AddColorLineHandler, on drawWordHandler.
    /// </summary>
    public void AddDrawWordHandler(ICSharpCode.TextEditor.TextView.DrawWordHandler value) {
        ICSharpCode.TextEditor.TextView.DrawWordHandler current = this.drawWordHandler;
        ICSharpCode.TextEditor.TextView.DrawWordHandler previous;
        do {
            previous = current;
            ICSharpCode.TextEditor.TextView.DrawWordHandler combined = (ICSharpCode.TextEditor.TextView.DrawWordHandler)System.Delegate.Combine(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.drawWordHandler, combined, previous);
        } while (current != previous);
    }

    /// <summary>
    /// Uses the same loop as RemoveColorLineHandler, on drawWordHandler.
    /// </summary>
    public void RemoveDrawWordHandler(ICSharpCode.TextEditor.TextView.DrawWordHandler value) {
        ICSharpCode.TextEditor.TextView.DrawWordHandler current = this.drawWordHandler;
        ICSharpCode.TextEditor.TextView.DrawWordHandler previous;
        do {
            previous = current;
            ICSharpCode.TextEditor.TextView.DrawWordHandler combined = (ICSharpCode.TextEditor.TextView.DrawWordHandler)System.Delegate.Remove(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.drawWordHandler, combined, previous);
        } while (current != previous);
    }

    /// <summary>
    /// Handlers added here are raised by the editor Click delegate that Open attaches.
    /// </summary>
    public void AddClickHandler(EventHandler value) {
        System.EventHandler current = this.clickHandler;
        System.EventHandler previous;
        do {
            previous = current;
            System.EventHandler combined = (System.EventHandler)System.Delegate.Combine(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.clickHandler, combined, previous);
        } while (current != previous);
    }

    /// <summary>
    /// Once the last click handler is removed, the field is null and the null check in Open skips
    /// the call.
    /// </summary>
    public void RemoveClickHandler(EventHandler value) {
        System.EventHandler current = this.clickHandler;
        System.EventHandler previous;
        do {
            previous = current;
            System.EventHandler combined = (System.EventHandler)System.Delegate.Remove(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.clickHandler, combined, previous);
        } while (current != previous);
    }

    /// <summary>
    /// Uses the same compare-and-swap loop, on mouseClickHandler.
    /// </summary>
    public void AddMouseClickHandler(MouseEventHandler value) {
        System.Windows.Forms.MouseEventHandler current = this.mouseClickHandler;
        System.Windows.Forms.MouseEventHandler previous;
        do {
            previous = current;
            System.Windows.Forms.MouseEventHandler combined = (System.Windows.Forms.MouseEventHandler)System.Delegate.Combine(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.mouseClickHandler, combined, previous);
        } while (current != previous);
    }

    public void RemoveMouseClickHandler(MouseEventHandler value) {
        System.Windows.Forms.MouseEventHandler current = this.mouseClickHandler;
        System.Windows.Forms.MouseEventHandler previous;
        do {
            previous = current;
            System.Windows.Forms.MouseEventHandler combined = (System.Windows.Forms.MouseEventHandler)System.Delegate.Remove(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.mouseClickHandler, combined, previous);
        } while (current != previous);
    }

    /// <summary>
    /// Uses the same compare-and-swap loop, on activatedHandler.
    /// </summary>
    public void AddActivatedHandler(EventHandler value) {
        System.EventHandler current = this.activatedHandler;
        System.EventHandler previous;
        do {
            previous = current;
            System.EventHandler combined = (System.EventHandler)System.Delegate.Combine(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.activatedHandler, combined, previous);
        } while (current != previous);
    }

    public void RemoveActivatedHandler(EventHandler value) {
        System.EventHandler current = this.activatedHandler;
        System.EventHandler previous;
        do {
            previous = current;
            System.EventHandler combined = (System.EventHandler)System.Delegate.Remove(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.activatedHandler, combined, previous);
        } while (current != previous);
    }

    /// <summary>
    /// Uses the same compare-and-swap loop, on modifiedChangedHandler.
    /// </summary>
    public void AddModifiedChangedHandler(EventHandler value) {
        System.EventHandler current = this.modifiedChangedHandler;
        System.EventHandler previous;
        do {
            previous = current;
            System.EventHandler combined = (System.EventHandler)System.Delegate.Combine(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.modifiedChangedHandler, combined, previous);
        } while (current != previous);
    }

    public void RemoveModifiedChangedHandler(EventHandler value) {
        System.EventHandler current = this.modifiedChangedHandler;
        System.EventHandler previous;
        do {
            previous = current;
            System.EventHandler combined = (System.EventHandler)System.Delegate.Remove(previous, value);
            current = System.Threading.Interlocked.CompareExchange(
                    ref this.modifiedChangedHandler, combined, previous);
        } while (current != previous);
    }

    /// <summary>
    /// Re-aligns both sections after options change; it does nothing before Open.
    /// </summary>
    internal void ApplyOptions() {
        if (this.editor != null) {
            this.editor.RealignBothEditors();
        }
    }

    public System.Text.Encoding GetEncoding() {
        if (this.GetEditor() != null) {
            return this.GetEditor().Encoding;
        }

        // Falls back to code page 1252 when no editor is active, matching OpenFile and SaveFile.
        return System.Text.Encoding.GetEncoding(1252);
    }

    public void SetEncoding(System.Text.Encoding value) {
        // Unlike GetEncoding there is no fallback, so this needs an active editor. OpenFile and
        // SaveFile keep using code page 1252 whatever is set here.
        this.GetEditor().Encoding = value;
    }

    public bool Undo() {
        return true;
    }

    public void DisposeControls() {
        // Only the editor is disposed; the tab item and panel stay in the tab control.
        editor.Dispose();
    }

    public void CopyOptionsFrom(IDocumentTab other) {
        // Option copying is handed to DocumentTabs.CopyOptions, given this tab and the source tab.
        DocumentTabs.CopyOptions(this, other);
    }

    public void CopyStateFrom(IDocumentTab other) {
        // State copying here consists only of the option copy.
        this.CopyOptionsFrom(other);
    }

    public bool NeedsDataView() {
        return false;
    }

    // The two-section editor has no indent option.
    public void SetSmartIndent(bool value) { }

    public void SetIndentOption(bool value) {
        // Forwards to SetSmartIndent, which is empty, so the indent setting has no effect on this
        // tab.
        this.SetSmartIndent(value);
    }

    public void InsertSharedEntry() { }

    public bool CanInsertSharedEntry() {
        return false;
    }
}
