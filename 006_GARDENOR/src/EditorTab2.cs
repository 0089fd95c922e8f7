/*
 * Shows a four-pane text editor (QuadEditorControl) in a DotNetBar tab and serves it through
 * IDocumentTab. Open must run first: it creates the pane control, panel and tab item, hooks the
 * editor's Click to the stored click handlers, and adds and selects the tab in the given tab
 * control. Most members then forward either to editorControl or to the active pane returned by
 * GetEditor. Text is read into the active pane, while saving writes the panes one by one to up to
 * four paths that are kept in fields between saves. The handler fields are changed through
 * lock-free compare-and-swap loops.
 */
using DevComponents.DotNetBar;
using System;
using System.Windows.Forms;

internal sealed class EditorTab2 : IDocumentTab
{
    private TabItem tab;
    private TabControlPanel tabPanel;
    private DevComponents.DotNetBar.TabControl tabControl;
    private QuadEditorControl editorControl;
    /// <summary>
    /// Paths used by SaveFile when its argument holds no '|'. They are null until a save or a
    /// setter fills them, and every SaveFile overwrites all four, empty strings included.
    /// </summary>
    private string firstFilePath;
    private string secondFilePath;
    private string thirdFilePath;
    private string fourthFilePath;
    /// <summary>
    /// Handler chains, each changed only through the matching Add/Remove method below. clickHandler
    /// is raised by the Click hook that Open installs.
    /// </summary>
    private ICSharpCode.TextEditor.TextView.ColorLineHandler colorLineHandler;
    private ICSharpCode.TextEditor.TextView.DrawWordHandler drawWordHandler;
    private EventHandler clickHandler;
    private MouseEventHandler mouseClickHandler;
    private EventHandler activatedHandler;
    private EventHandler modifiedChangedHandler;

    /// <summary>
    /// Builds the pane control, panel and tab item, links them, adds the tab to targetTabControl
    /// and selects it. It then stores the tab control and returns this, so the call can be chained.
    /// </summary>
    public IDocumentTab Open(string title, string text, DevComponents.DotNetBar.TabControl targetTabControl, ContextMenuStrip menu, string projectExtension,
        GARDENOR.cSettings settings)
    {
        this.tabPanel = new TabControlPanel();
        this.tab = new TabItem();
        this.editorControl = new QuadEditorControl();
        this.editorControl.Dock = DockStyle.Fill;
        // A click on the editor raises the click handlers, with this tab as sender. A null check
        // guards the case where no handler is attached.
        this.editorControl.Click += delegate (object sender, EventArgs e)
        {
            if (this.clickHandler != null)
            {
                this.clickHandler(this, e);
            }
        };
        this.editorControl.ContextMenuStrip = menu;
        this.tabPanel.Controls.Add(this.editorControl);
        this.tabPanel.Dock = DockStyle.Fill;
        this.tabPanel.Location = new System.Drawing.Point(0, 0x1a);
        // Environment.TickCount is appended to the resource name, so panels opened at different
        // ticks get different names.
        this.tabPanel.Name = StringResources.GetResourceString(-753091459) + Environment.TickCount.ToString();
        this.tabPanel.Padding = new Padding(1);
        this.tabPanel.Size = new System.Drawing.Size(0x339, 0xfc);
        this.tabPanel.Style.BackColor1.Color = System.Drawing.Color.FromArgb(0x8e, 0xb3, 0xe7);
        this.tabPanel.Style.BackColor2.Color = System.Drawing.Color.FromArgb(0xdf, 0xed, 0xfe);
        this.tabPanel.Style.Border = eBorderType.SingleLine;
        this.tabPanel.Style.BorderColor.Color = System.Drawing.Color.FromArgb(0x3b, 0x61, 0x9c);
        this.tabPanel.Style.BorderSide = eBorderSide.Bottom | eBorderSide.Left | eBorderSide.Right;
        this.tabPanel.Style.GradientAngle = 90;
        this.tabPanel.TabIndex = 1;
        // The panel and the tab item are linked both ways before the tab is added to the control.
        this.tabPanel.TabItem = this.tab;
        this.tab.AttachedControl = this.tabPanel;
        this.tab.Name = string.Empty;
        this.tab.Text = title;
        // The control is shown and the tab added before RecalcLayout, so the layout includes the
        // new tab when it is selected.
        targetTabControl.Show();
        targetTabControl.Tabs.Add(this.tab);
        targetTabControl.RecalcLayout();
        targetTabControl.SelectedTab = this.tab;
        this.tabControl = targetTabControl;
        return this;
    }

    public void ToggleSplit()
    {
    }

    public void SplitVertically()
    {
    }

    public void Unsplit()
    {
    }

    /// <summary>
    /// The mode value is passed to and from the pane control unchanged.
    /// </summary>
    public int GetDisplayMode()
    {
        return this.editorControl.GetMode();
    }

    public void SetDisplayMode(int value)
    {
        this.editorControl.SetMode(value);
    }

    public void SelectAll()
    {
        if (this.GetEditor() != null)
        {
            // Turned off before the caret and selection change, and not turned back on here.
            this.GetEditor().ActiveTextAreaControl.TextArea.AutoClearSelection = false;
            ICSharpCode.TextEditor.TextLocation startPosition = new ICSharpCode.TextEditor.TextLocation(0, 0);
            ICSharpCode.TextEditor.TextLocation endPosition = this.GetEditor().ActiveTextAreaControl.
                TextArea.Document.OffsetToPosition(this.GetEditor().ActiveTextAreaControl.TextArea.Document.TextLength);
            // Returns early when the first selection already spans start to end, so a repeated
            // call leaves the caret and selection as they are.
            if (this.GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.HasSomethingSelected &&
                this.GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.SelectionCollection[0].StartPosition == startPosition &&
                this.GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.SelectionCollection[0].EndPosition == endPosition)
            {
                return;
            }
            // The caret goes to a valid position on the last line, and the selection is then
            // extended over the full range.
            this.GetEditor().ActiveTextAreaControl.TextArea.Caret.Position =
                this.GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.NextValidPosition(endPosition.Y);
            this.GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.ExtendSelection(startPosition, endPosition);
            // Records the caret's column so later up/down moves start from it.
            this.GetEditor().ActiveTextAreaControl.TextArea.SetDesiredColumn();
        }
    }

    /// <summary>
    /// Acts only on the active pane's clipboard handler; null is passed for the event-style sender
    /// and arguments.
    /// </summary>
    public void Cut()
    {
        if (this.GetEditor() != null)
        {
            this.GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Cut(null, null);
        }
    }

    public void Copy()
    {
        if (this.GetEditor() != null)
        {
            this.GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Copy(null, null);
        }
    }

    public void Paste()
    {
        if (this.GetEditor() != null)
        {
            this.GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Paste(null, null);
        }
    }

    public void RefreshView()
    {
        this.editorControl.Refresh();
    }

    /// <summary>
    /// Reads the whole file with code page 0x4e4 into the active pane only. None of the four path
    /// fields is set here.
    /// </summary>
    public void OpenFile(string fileName)
    {
        this.SetText(System.IO.File.ReadAllText(fileName, System.Text.Encoding.GetEncoding(0x4e4)));
    }

    public void SaveFile(string fileName)
    {
        string path = string.Empty;
        string secondPath = string.Empty;
        string thirdPath = string.Empty;
        string fourthPath = string.Empty;
        // A '|' in fileName means it is an explicit path list. For example, "a.nc|b.nc" gives path
        // a.nc and secondPath b.nc, and leaves thirdPath and fourthPath empty. Parts after the fourth are ignored.
        if (fileName.IndexOf('|') != -1)
        {
            // A '|' is present, so Split yields at least two parts and the first branch always
            // runs. For example, "a|b|c" also sets thirdPath to c.
            string[] parts = fileName.Split(new char[] { '|' });
            if (parts.Length > 1)
            {
                path = parts[0];
                secondPath = parts[1];
            }
            if (parts.Length > 2)
            {
                path = parts[0];
                secondPath = parts[1];
                thirdPath = parts[2];
            }
            if (parts.Length > 3)
            {
                path = parts[0];
                secondPath = parts[1];
                thirdPath = parts[2];
                fourthPath = parts[3];
            }
        }
        else
        {
            // Without a '|' the fileName argument itself is not used, and the four stored paths
            // are written instead.
            path = this.GetFirstFilePath();
            secondPath = this.GetSecondFilePath();
            thirdPath = this.GetThirdFilePath();
            fourthPath = this.GetFourthFilePath();
        }
        // Pane n is written only when GetPaneCount() is above n-1. With 2 visible panes, only path
        // and secondPath are written, and each written pane needs a usable path.
        System.IO.File.WriteAllText(path, this.GetFirstEditor().Text, System.Text.Encoding.GetEncoding(0x4e4));
        // The first file is written before this check, whatever GetPaneCount returns, even -1.
        if (this.GetPaneCount() > 1)
        {
            System.IO.File.WriteAllText(secondPath, this.GetSecondEditor().Text, System.Text.Encoding.GetEncoding(0x4e4));
        }
        if (this.GetPaneCount() > 2)
        {
            System.IO.File.WriteAllText(thirdPath, this.GetThirdEditor().Text, System.Text.Encoding.GetEncoding(0x4e4));
        }
        if (this.GetPaneCount() > 3)
        {
            System.IO.File.WriteAllText(fourthPath, this.GetFourthEditor().Text, System.Text.Encoding.GetEncoding(0x4e4));
        }
        // All four panes are marked clean and all four paths stored, whichever panes were written.
        // With '|' input the parsed paths, empty ones included, replace the stored ones.
        this.GetFirstEditor().IsDirty = false;
        this.GetSecondEditor().IsDirty = false;
        this.GetThirdEditor().IsDirty = false;
        this.GetFourthEditor().IsDirty = false;
        this.SetFirstFilePath(path);
        this.SetSecondFilePath(secondPath);
        this.SetThirdFilePath(thirdPath);
        this.SetFourthFilePath(fourthPath);
    }

    /// <summary>
    /// True only when there is an active pane and its EnableUndo is set.
    /// </summary>
    public bool CanUndo()
    {
        return ((this.GetEditor() != null) && this.GetEditor().EnableUndo);
    }

    public void FocusEditor()
    {
        this.editorControl.Focus();
    }

    /// <summary>
    /// The Show* getters return false before Open, and the setters then do nothing. Otherwise each
    /// call forwards to the pane control.
    /// </summary>
    public bool GetShowSpaces()
    {
        return ((this.editorControl != null) && this.editorControl.GetShowSpaces());
    }

    public void SetShowSpaces(bool value)
    {
        if (this.editorControl != null)
        {
            this.editorControl.SetShowSpaces(value);
        }
    }

    public bool GetShowLineNumbers()
    {
        return ((this.editorControl != null) && this.editorControl.GetShowLineNumbers());
    }

    public void SetShowLineNumbers(bool value)
    {
        if (this.editorControl != null)
        {
            this.editorControl.SetShowLineNumbers(value);
        }
    }

    public bool GetShowTabs()
    {
        return ((this.editorControl != null) && this.editorControl.GetShowTabs());
    }

    public void SetShowTabs(bool value)
    {
        if (this.editorControl != null)
        {
            this.editorControl.SetShowTabs(value);
        }
    }

    public bool GetShowEolMarkers()
    {
        return ((this.editorControl != null) && this.editorControl.GetShowEolMarkers());
    }

    public void SetShowEolMarkers(bool value)
    {
        if (this.editorControl != null)
        {
            this.editorControl.SetShowEolMarkers(value);
        }
    }

    public bool GetShowBackgroundLines()
    {
        return ((this.editorControl != null) && this.editorControl.GetShowBackgroundLines());
    }

    public void SetShowBackgroundLines(bool value)
    {
        if (this.editorControl != null)
        {
            this.editorControl.SetShowBackgroundLines(value);
        }
    }

    /// <summary>
    /// Forwards without a null check, so it needs Open to have run.
    /// </summary>
    public bool HasUnsavedChanges()
    {
        return this.editorControl.HasUnsavedChanges();
    }

    public void SetUnsavedChanges(bool value)
    {
        this.editorControl.SetUnsavedChanges(value);
    }

    /// <summary>
    /// Always reports false, and SetIsReadOnly ignores its value.
    /// </summary>
    public bool GetIsReadOnly()
    {
        return false;
    }

    public void SetIsReadOnly(bool value)
    {
    }

    /// <summary>
    /// Reads the active pane, the same one SetText and OpenFile write to. Returns null before Open.
    /// </summary>
    public string GetText()
    {
        if (this.editorControl != null)
        {
            return this.editorControl.GetActiveText();
        }
        return null;
    }

    public void SetText(string value)
    {
        if (this.editorControl != null)
        {
            this.editorControl.SetActiveText(value);
        }
    }

    /// <summary>
    /// Header, Footer, Status and Source map in that order to the first, second, third and fourth
    /// pane texts. Each returns null before Open.
    /// </summary>
    public string GetHeader()
    {
        if (this.editorControl != null)
        {
            return this.editorControl.GetFirstText();
        }
        return null;
    }

    public void SetHeader(string value)
    {
        if (this.editorControl != null)
        {
            this.editorControl.SetFirstText(value);
        }
    }

    public string GetFooter()
    {
        if (this.editorControl != null)
        {
            return this.editorControl.GetSecondText();
        }
        return null;
    }

    public void SetFooter(string value)
    {
        if (this.editorControl != null)
        {
            this.editorControl.SetSecondText(value);
        }
    }

    public string GetStatus()
    {
        if (this.editorControl != null)
        {
            return this.editorControl.GetThirdText();
        }
        return null;
    }

    public void SetStatus(string value)
    {
        if (this.editorControl != null)
        {
            this.editorControl.SetThirdText(value);
        }
    }

    public string GetSource()
    {
        if (this.editorControl != null)
        {
            return this.editorControl.GetFourthText();
        }
        return null;
    }

    public void SetSource(string value)
    {
        if (this.editorControl != null)
        {
            this.editorControl.SetFourthText(value);
        }
    }

    /// <summary>
    /// Plain accessors for the fields SaveFile reads and overwrites.
    /// </summary>
    public string GetFirstFilePath()
    {
        return this.firstFilePath;
    }

    public void SetFirstFilePath(string value)
    {
        this.firstFilePath = value;
    }

    public string GetSecondFilePath()
    {
        return this.secondFilePath;
    }

    public void SetSecondFilePath(string value)
    {
        this.secondFilePath = value;
    }

    public string GetThirdFilePath()
    {
        return this.thirdFilePath;
    }

    public void SetThirdFilePath(string value)
    {
        this.thirdFilePath = value;
    }

    public string GetFourthFilePath()
    {
        return this.fourthFilePath;
    }

    public void SetFourthFilePath(string value)
    {
        this.fourthFilePath = value;
    }

    /// <summary>
    /// Returns -1 when there is no control, so callers can tell that apart from zero visible panes.
    /// SaveFile then writes only the first file.
    /// </summary>
    public int GetPaneCount()
    {
        if (this.editorControl != null)
        {
            return this.editorControl.GetVisiblePaneCount();
        }
        return -1;
    }

    /// <summary>
    /// The count is passed on as a pane layout. GetPaneCount reports the panes that are then
    /// visible.
    /// </summary>
    public void SetPaneCount(int value)
    {
        if (this.editorControl != null)
        {
            this.editorControl.SetPaneLayout(value);
        }
    }

    /// <summary>
    /// The pane control decides which pane is active. Most callers here check the result for null
    /// before use.
    /// </summary>
    public ICSharpCode.TextEditor.TextEditorControl GetEditor()
    {
        return this.editorControl.FindActiveEditor();
    }

    public void SetEditor(ICSharpCode.TextEditor.TextEditorControl value)
    {
    }

    /// <summary>
    /// The setters replace the stored references only, with no change to what the tab control
    /// shows.
    /// </summary>
    public TabItem GetTab()
    {
        return this.tab;
    }

    public void SetTab(TabItem value)
    {
        this.tab = value;
    }

    public TabControlPanel GetTabPanel()
    {
        return this.tabPanel;
    }

    public void SetTabPanel(TabControlPanel value)
    {
        this.tabPanel = value;
    }

    public DevComponents.DotNetBar.TabControl GetTabControl()
    {
        return this.tabControl;
    }

    public void SetTabControl(DevComponents.DotNetBar.TabControl value)
    {
        this.tabControl = value;
    }

    /// <summary>
    /// Adds handler without a lock. It reads the chain, builds a combined copy, and CompareExchange
    /// stores it only if the field still holds the value read. If another thread changed it in
    /// between, the exchange returns that other value and the loop retries. Delegates are
    /// immutable, so a failed attempt leaves nothing behind.
    /// </summary>
    public void AddColorLineHandler(ICSharpCode.TextEditor.TextView.ColorLineHandler handler)
    {
        while (true)
        {
            var oldValue = this.colorLineHandler;
            var newValue = (ICSharpCode.TextEditor.TextView.ColorLineHandler)Delegate.Combine(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.colorLineHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    /// <summary>
    /// Same loop as AddColorLineHandler. Delegate.Remove drops the last matching entry. A handler
    /// not in the chain leaves it unchanged, and removing the only entry leaves null.
    /// </summary>
    public void RemoveColorLineHandler(ICSharpCode.TextEditor.TextView.ColorLineHandler handler)
    {
        while (true)
        {
            var oldValue = this.colorLineHandler;
            var newValue = (ICSharpCode.TextEditor.TextView.ColorLineHandler)Delegate.Remove(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.colorLineHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    /// <summary>
    /// Same compare-and-swap loop as AddColorLineHandler, on drawWordHandler.
    /// </summary>
    public void AddDrawWordHandler(ICSharpCode.TextEditor.TextView.DrawWordHandler handler)
    {
        while (true)
        {
            var oldValue = this.drawWordHandler;
            var newValue = (ICSharpCode.TextEditor.TextView.DrawWordHandler)Delegate.Combine(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.drawWordHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    /// <summary>
    /// Same loop as RemoveColorLineHandler, on drawWordHandler.
    /// </summary>
    public void RemoveDrawWordHandler(ICSharpCode.TextEditor.TextView.DrawWordHandler handler)
    {
        while (true)
        {
            var oldValue = this.drawWordHandler;
            var newValue = (ICSharpCode.TextEditor.TextView.DrawWordHandler)Delegate.Remove(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.drawWordHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    /// <summary>
    /// Handlers added here are the ones the Click hook from Open invokes, with this tab as sender.
    /// </summary>
    public void AddClickHandler(EventHandler handler)
    {
        while (true)
        {
            var oldValue = this.clickHandler;
            var newValue = (EventHandler)Delegate.Combine(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.clickHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    /// <summary>
    /// Same loop as RemoveColorLineHandler, on clickHandler. Once the chain is null, editor clicks
    /// raise nothing.
    /// </summary>
    public void RemoveClickHandler(EventHandler handler)
    {
        while (true)
        {
            var oldValue = this.clickHandler;
            var newValue = (EventHandler)Delegate.Remove(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.clickHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    /// <summary>
    /// Same compare-and-swap loops, on mouseClickHandler, activatedHandler and
    /// modifiedChangedHandler below.
    /// </summary>
    public void AddMouseClickHandler(MouseEventHandler handler)
    {
        while (true)
        {
            var oldValue = this.mouseClickHandler;
            var newValue = (MouseEventHandler)Delegate.Combine(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.mouseClickHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    public void RemoveMouseClickHandler(MouseEventHandler handler)
    {
        while (true)
        {
            var oldValue = this.mouseClickHandler;
            var newValue = (MouseEventHandler)Delegate.Remove(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.mouseClickHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    public void AddActivatedHandler(EventHandler handler)
    {
        while (true)
        {
            var oldValue = this.activatedHandler;
            var newValue = (EventHandler)Delegate.Combine(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.activatedHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    public void RemoveActivatedHandler(EventHandler handler)
    {
        while (true)
        {
            var oldValue = this.activatedHandler;
            var newValue = (EventHandler)Delegate.Remove(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.activatedHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    public void AddModifiedChangedHandler(EventHandler handler)
    {
        while (true)
        {
            var oldValue = this.modifiedChangedHandler;
            var newValue = (EventHandler)Delegate.Combine(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.modifiedChangedHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    public void RemoveModifiedChangedHandler(EventHandler handler)
    {
        while (true)
        {
            var oldValue = this.modifiedChangedHandler;
            var newValue = (EventHandler)Delegate.Remove(oldValue, handler);
            var compareValue = System.Threading.Interlocked.CompareExchange(ref this.modifiedChangedHandler, newValue, oldValue);
            if (ReferenceEquals(compareValue, oldValue))
            {
                return;
            }
        }
    }

    /// <summary>
    /// Asks the pane control to refresh everything. This differs from RefreshView, which calls the
    /// WinForms Refresh on the control.
    /// </summary>
    internal void ReloadEditor()
    {
        if (this.editorControl != null)
        {
            this.editorControl.RefreshAll();
        }
    }

    /// <summary>
    /// Falls back to code page 0x4e4 when there is no active pane. OpenFile and SaveFile use that
    /// code page directly, not a pane's Encoding.
    /// </summary>
    public System.Text.Encoding GetEncoding()
    {
        if (this.GetEditor() != null)
        {
            return this.GetEditor().Encoding;
        }
        return System.Text.Encoding.GetEncoding(0x4e4);
    }

    /// <summary>
    /// Sets the encoding of the active pane only.
    /// </summary>
    public void SetEncoding(System.Text.Encoding value)
    {
        this.GetEditor().Encoding = value;
    }

    /// <summary>
    /// Undoes in the active pane and returns true whether or not anything was undone.
    /// </summary>
    public bool Undo()
    {
        this.GetEditor().Undo();
        return true;
    }

    /// <summary>
    /// The pane editors are fetched from the control on each call. SetFirstEditor and the other
    /// pane setters have empty bodies, so panes cannot be replaced through this class.
    /// </summary>
    public ICSharpCode.TextEditor.TextEditorControl GetFirstEditor()
    {
        return this.editorControl.GetFirstEditor();
    }

    public void SetFirstEditor(ICSharpCode.TextEditor.TextEditorControl value)
    {
    }

    public ICSharpCode.TextEditor.TextEditorControl GetSecondEditor()
    {
        return this.editorControl.GetSecondEditor();
    }

    public void SetSecondEditor(ICSharpCode.TextEditor.TextEditorControl value)
    {
    }

    public ICSharpCode.TextEditor.TextEditorControl GetThirdEditor()
    {
        return this.editorControl.GetThirdEditor();
    }

    public void SetThirdEditor(ICSharpCode.TextEditor.TextEditorControl value)
    {
    }

    public ICSharpCode.TextEditor.TextEditorControl GetFourthEditor()
    {
        return this.editorControl.GetFourthEditor();
    }

    public void SetFourthEditor(ICSharpCode.TextEditor.TextEditorControl value)
    {
    }

    /// <summary>
    /// Disposes each pane that exists and is not yet disposed, then the tab item, then the panel.
    /// Disposing the panel also disposes its child controls, the pane control among them.
    /// </summary>
    public void DisposeControls()
    {
        if ((this.editorControl.GetFirstEditor() != null) && !this.editorControl.GetFirstEditor().IsDisposed)
        {
            this.editorControl.GetFirstEditor().Dispose();
        }
        if ((this.editorControl.GetSecondEditor() != null) && !this.editorControl.GetSecondEditor().IsDisposed)
        {
            this.editorControl.GetSecondEditor().Dispose();
        }
        if ((this.editorControl.GetThirdEditor() != null) && !this.editorControl.GetThirdEditor().IsDisposed)
        {
            this.editorControl.GetThirdEditor().Dispose();
        }
        if ((this.editorControl.GetFourthEditor() != null) && !this.editorControl.GetFourthEditor().IsDisposed)
        {
            this.editorControl.GetFourthEditor().Dispose();
        }
        if (this.tab != null)
        {
            this.tab.Dispose();
        }
        if ((this.tabPanel != null) && !this.tabPanel.IsDisposed)
        {
            this.tabPanel.Dispose();
        }
    }

    /// <summary>
    /// Deletes the active pane's selection. Does nothing when there is no active editor.
    /// </summary>
    public void DeleteSelection()
    {
        if (this.GetEditor() != null)
        {
            this.GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Delete(null, null);
        }
    }

    /// <summary>
    /// The undo group calls do nothing, so each edit stays a separate undo step.
    /// </summary>
    public void BeginUndoGroup()
    {
    }

    public void EndUndoGroup()
    {
    }

    /// <summary>
    /// Callers always get null here, and the setter ignores its value.
    /// </summary>
    public System.Drawing.Printing.PrintDocument GetPrintDocument()
    {
        return null;
    }

    public void SetPrintDocument(System.Drawing.Printing.PrintDocument value)
    {
    }

    /// <summary>
    /// Both tabs are passed to DocumentTabs.CopyOptions, this one first.
    /// </summary>
    public void CopyOptionsFrom(IDocumentTab other)
    {
        DocumentTabs.CopyOptions(this, other);
    }

    /// <summary>
    /// Copies options only. No text, paths or pane state are copied.
    /// </summary>
    public void CopyStateFrom(IDocumentTab other)
    {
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

    /// <summary>
    /// Forwards to SetSmartIndent, which has an empty body.
    /// </summary>
    public void SetIndentOption(bool value)
    {
        this.SetSmartIndent(value);
    }

    /// <summary>
    /// The pane control opens its own insert dialog. CanInsertSharedEntry always returns true.
    /// </summary>
    public void InsertSharedEntry()
    {
        this.editorControl.InsertFromDialog();
    }

    public bool CanInsertSharedEntry()
    {
        return true;
    }

    /// <summary>
    /// Unlike GetStatus, which reads the third pane, this reads the control's HeaderText. NoteText
    /// and TooltipText below map in the same way to FooterText and NoteText.
    /// </summary>
    public string GetStatusText()
    {
        return this.editorControl.HeaderText;
    }

    public void SetStatusText(string value)
    {
        this.editorControl.HeaderText = value;
    }

    public string GetNoteText()
    {
        return this.editorControl.FooterText;
    }

    /// <summary>
    /// Writes the control's FooterText, the same value GetNoteText reads.
    /// </summary>
    public void SetNoteText(string value)
    {
        this.editorControl.FooterText = value;
    }

    public string GetTooltipText()
    {
        return this.editorControl.NoteText;
    }

    /// <summary>
    /// Writes the control's NoteText, the same value GetTooltipText reads.
    /// </summary>
    public void SetTooltipText(string value)
    {
        this.editorControl.NoteText = value;
    }
}
