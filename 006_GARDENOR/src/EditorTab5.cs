/*
 * Builds one text-editor tab, attaches it to a tab control and exposes it through the IDocumentTab
 * operations. Open must run first: it creates the editor, panel and tab item, applies highlighting
 * colors and font from settings, and stores the tab control. Nearly every other member checks that
 * the editor field is non-null and does nothing, or returns a default, when it is null. Editor
 * events pass through private forwarding methods into delegate fields that callers fill with the
 * Add and Remove pairs. DisposeControls removes the event wiring made in Open before disposing the
 * controls, and CopySettingsFrom moves text, display flags and highlighting from another tab into
 * this one.
 */
using global::GARDENOR;
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;
using DevComponents.DotNetBar;
using global::System;
using global::System.Runtime.CompilerServices;
using global::System.Text;
using global::System.Windows.Forms;

/// <summary>
/// One editor tab. CopySettingsFrom relies on each getter and setter pair using the same property,
/// so change any pair together with CopySettingsFrom.
/// </summary>
internal sealed class EditorTab5 : IDocumentTab
{
    /// <summary>
    /// Created in Open and null until then; the guarded members treat null as having no editor,
    /// while GetDocument and CopySettingsFrom use it unchecked.
    /// </summary>
    private ICSharpCode.TextEditor.TextEditorControl editor;
    /// <summary>
    /// The tab header that Open adds to the tab control; SetTab replaces only this field and does
    /// not touch the tab control.
    /// </summary>
    private TabItem tabItem;
    private TabControlPanel tabPanel;
    private DevComponents.DotNetBar.TabControl tabControl;
    /// <summary>
    /// Combined subscriber lists for the tab's events. The editor's events are never bound to these
    /// fields directly: the On methods below read them each time an event fires, so handlers added
    /// after Open still receive events.
    /// </summary>
    private EventHandler clickHandler;
    private EventHandler activatedHandler;
    private EventHandler modifiedChangedHandler;
    private MouseEventHandler mouseClickHandler;
    private TextView.ColorLineHandler colorLineHandler;
    private TextView.DrawWordHandler drawWordHandler;
    /// <summary>
    /// Runs in a fixed order: configure the editor, subscribe to its events, apply colors and font
    /// between BeginUpdate and EndUpdate, place the editor in the panel, link panel and tab item,
    /// then add and select the tab. Text becomes the initial content and ContextMenu the editor's
    /// context menu. The return value is this same object, so a call can be chained.
    /// </summary>
    public IDocumentTab Open(string TabText, string Text, DevComponents.DotNetBar.TabControl TabControl, ContextMenuStrip ContextMenu, string CurrentDir, cSettings Settings)
    {
        this.tabPanel = new TabControlPanel();
        this.tabItem = new TabItem();
        this.editor = new TextEditorControl();
        editor.Dock = DockStyle.Fill;
        editor.IsIconBarVisible = true;
        editor.IsReadOnly = false;
        editor.IsDirty = false;
        editor.LineViewerStyle = LineViewerStyle.FullRow;
        editor.Location = new System.Drawing.Point(1, 1);
        // The tick count suffix gives editors opened at different ticks different names; two
        // opened in the same tick get the same name.
        editor.Name = global::StringResources.GetResourceString(-753092967) + Environment.TickCount.ToString();
        editor.ShowHRuler = false;
        editor.Size = new System.Drawing.Size(831, 250);
        editor.TabIndex = 0;
        editor.Text = Text;
        // These five subscriptions are exactly the ones DisposeControls removes, so a new one
        // added here needs a matching removal there.
        editor.ActiveTextAreaControl.Click += new EventHandler(this.OnEditorClicked);
        editor.ActiveTextAreaControl.MouseDown += new MouseEventHandler(this.OnEditorMouseDown);
        editor.ActiveTextAreaControl.TextArea.TextView.DrawWord += new TextView.DrawWordHandler(this.OnDrawWord);
        editor.ActiveTextAreaControl.TextArea.TextView.ColorLine += new TextView.ColorLineHandler(this.OnColorLine);
        editor.ActiveTextAreaControl.Caret.PositionChanged += new EventHandler(this.OnEditorClicked);
        editor.ContextMenuStrip = ContextMenu;
        // The vertical scroll bar of the active text area is hidden from the start.
        editor.ActiveTextAreaControl.VerticalScroll.Visible = false;
        // A second settings object, read from a file found by joining the data path, CurrentDir
        // and a resource string; below, only its integer text color is used, with default 0.
        cSettings highlightSettings = new cSettings(global::AppPaths.GetDataPath() + CurrentDir + global::StringResources.GetResourceString(-753103138));
        highlightSettings.ReadString(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753092959), global::StringResources.GetResourceString(-753092943));
        // Pairs with EndUpdate further down, so the strategy swap, color entries, font change and
        // token marking are applied as one update of the control.
        editor.BeginUpdate();
        // The text color comes from the per-directory settings file, while every HighlightColor
        // entry below comes from the Settings argument.
        global::IniHighlighter highlighter = new global::IniHighlighter(string.Empty);
        highlighter.SetTextColor(System.Drawing.ColorTranslator.FromOle(highlightSettings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753092915), 0)));
        editor.Document.HighlightingStrategy = highlighter;
        // ColorTranslator.FromOle reads each integer as an OLE color with red in the low byte; the
        // background default 16777215 is 0xFFFFFF, white. The same HighlightColor object is set
        // for all three names that follow.
        HighlightColor highlightColor = new HighlightColor(System.Drawing.ColorTranslator.FromOle(Settings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103637), 0)), System.Drawing.ColorTranslator.FromOle(Settings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103617), 16777215)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(global::StringResources.GetResourceString(-753103982), highlightColor);
        editor.Document.HighlightingStrategy.SetColorFor(global::StringResources.GetResourceString(-753104823), highlightColor);
        editor.Document.HighlightingStrategy.SetColorFor(global::StringResources.GetResourceString(-753103613), highlightColor);
        // The foreground default 8421504 is 0x808080, a mid gray; the background uses the same key
        // and white default as the entry above.
        HighlightColor highlightColor2 = new HighlightColor(System.Drawing.ColorTranslator.FromOle(Settings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103598), 8421504)), System.Drawing.ColorTranslator.FromOle(Settings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103617), 16777215)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(global::StringResources.GetResourceString(-753104774), highlightColor2);
        editor.Document.HighlightingStrategy.SetColorFor(global::StringResources.GetResourceString(-753104755), highlightColor2);
        // Foreground and background read the same key with the same default, so both colors of
        // this entry are always equal.
        HighlightColor highlightColor3 = new HighlightColor(System.Drawing.ColorTranslator.FromOle(Settings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103598), 8421504)), System.Drawing.ColorTranslator.FromOle(Settings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103598), 8421504)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(global::StringResources.GetResourceString(-753104787), highlightColor3);
        HighlightColor highlightColor4 = new HighlightColor(System.Drawing.ColorTranslator.FromOle(Settings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103577), 12615680)), System.Drawing.ColorTranslator.FromOle(Settings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103617), 16777215)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(global::StringResources.GetResourceString(-753103552), highlightColor4);
        // This constructor takes a single color, so unlike the entries above no background color
        // is passed.
        HighlightColor highlightColor5 = new HighlightColor(System.Drawing.ColorTranslator.FromOle(Settings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103530), 12632256)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(global::StringResources.GetResourceString(-753104857), highlightColor5);
        // One color object is shared by the three names set below, so all three are drawn alike.
        HighlightColor highlightColor6 = new HighlightColor(System.Drawing.ColorTranslator.FromOle(Settings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103493), 64)), false, false);
        editor.Document.HighlightingStrategy.SetColorFor(global::StringResources.GetResourceString(-753104731), highlightColor6);
        editor.Document.HighlightingStrategy.SetColorFor(global::StringResources.GetResourceString(-753104750), highlightColor6);
        editor.Document.HighlightingStrategy.SetColorFor(global::StringResources.GetResourceString(-753104714), highlightColor6);
        // The font family and size both come from Settings; when the size key is absent the size
        // is 12.
        editor.Font = new System.Drawing.Font(Settings.ReadString(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103478), global::StringResources.GetResourceString(-753103461)), Settings.ReadInteger(global::StringResources.GetResourceString(-753104491), global::StringResources.GetResourceString(-753103442), 12));
        // With the folding strategy set to null, UpdateFoldings(null) leaves the document with no
        // folds.
        editor.Document.FoldingManager.FoldingStrategy = null;
        editor.Document.FoldingManager.UpdateFoldings(null);
        // Tokens are marked across the whole document after every color is set, so the initial
        // text is colored with them before EndUpdate lets the control repaint.
        editor.Document.HighlightingStrategy.MarkTokens(editor.Document);
        editor.EndUpdate();
        global::System.Console.WriteLine(global::StringResources.GetResourceString(-753092898));
        ((Control)this.editor).Refresh();
        ((Control)this.tabPanel).Controls.Add(this.editor);
        ((Control)this.tabPanel).Dock = DockStyle.Fill;
        ((Control)this.tabPanel).Location = new System.Drawing.Point(0, 26);
        ((Control)this.tabPanel).Name = global::StringResources.GetResourceString(-753091459) + Environment.TickCount.ToString();
        ((Control)this.tabPanel).Padding = new System.Windows.Forms.Padding(1);
        ((Control)this.tabPanel).Size = new System.Drawing.Size(833, 252);
        ((PanelEx)this.tabPanel).Style.BackColor1.Color = System.Drawing.Color.FromArgb(142, 179, 231);
        ((PanelEx)this.tabPanel).Style.BackColor2.Color = System.Drawing.Color.FromArgb(223, 237, 254);
        ((PanelEx)this.tabPanel).Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
        ((PanelEx)this.tabPanel).Style.BorderColor.Color = System.Drawing.Color.FromArgb(59, 97, 156);
        ((PanelEx)this.tabPanel).Style.BorderSide = eBorderSide.Left | eBorderSide.Right | eBorderSide.Bottom;
        ((PanelEx)this.tabPanel).Style.GradientAngle = 90;
        ((Control)this.tabPanel).TabIndex = 1;
        // The panel and the tab item hold references to each other, which ties this panel to this
        // tab header.
        this.tabPanel.TabItem = this.tabItem;
        this.tabItem.AttachedControl = this.tabPanel;
        tabItem.Name = string.Empty;
        this.tabItem.Text = TabText;
        // The tab control is shown before the tab is added; RecalcLayout then lays out the new
        // header before it becomes the selected tab.
        TabControl.Show();
        TabControl.Tabs.Add(this.tabItem);
        TabControl.RecalcLayout();
        TabControl.SelectedTab = this.tabItem;
        // Stored last, so GetTabControl returns null until Open has finished.
        this.tabControl = TabControl;
        return this;
    }
    /// <summary>
    /// Calls the editor's Split method; does nothing before Open.
    /// </summary>
    public void ToggleSplit()
    {
        if (this.editor != null)
        {
            this.editor.Split();
        }
    }
    public void SplitVertically()
    {
        if (this.editor != null)
        {
            this.editor.Divide();
        }
    }
    /// <summary>
    /// Not guarded: with no editor the member access throws a NullReferenceException. Returns the
    /// document of the active text area.
    /// </summary>
    public IDocument GetDocument()
    {
        return editor.ActiveTextAreaControl.Document;
    }
    [SpecialName]
    public bool GetShowSpaces()
    {
        // Reads ShowSpaces. CopySettingsFrom copies this value into ShowSpaces, so the pairing
        // must stay symmetric.
        return this.editor != null && editor.ShowSpaces;
    }
    [SpecialName]
    public void SetShowSpaces(bool value)
    {
        if (this.editor != null)
        {
            editor.ShowSpaces = value;
        }
    }
    /// <summary>
    /// The flag pairs share one shape: the getter reports false when there is no editor and the
    /// setter ignores the value. GetIsReadOnly is the one exception.
    /// </summary>
    [SpecialName]
    public bool GetShowLineNumbers()
    {
        return this.editor != null && editor.ShowLineNumbers;
    }
    [SpecialName]
    public void SetShowLineNumbers(bool value)
    {
        if (this.editor != null)
        {
            editor.ShowLineNumbers = value;
        }
    }
    [SpecialName]
    public bool GetShowTabs()
    {
        return this.editor != null && editor.ShowTabs;
    }
    [SpecialName]
    public void SetShowTabs(bool value)
    {
        if (this.editor != null)
        {
            editor.ShowTabs = value;
        }
    }
    /// <summary>
    /// The loop avoids a lock: it reads the current list, builds a combined list, and stores it
    /// only if the field still holds what was read. Otherwise CompareExchange returns the newer
    /// value and the loop retries with it. Example: if another thread adds handler B while this
    /// call adds A, the first exchange fails, the retry combines A with the list that already holds
    /// B, and both handlers are kept.
    /// </summary>
    [SpecialName]
    public void AddClickHandler(EventHandler value)
    {
        EventHandler eventHandler = this.clickHandler;
        EventHandler eventHandler2;
        do
        {
            eventHandler2 = eventHandler;
            EventHandler value2 = (EventHandler)System.Delegate.Combine(eventHandler2, value);
            eventHandler = System.Threading.Interlocked.CompareExchange<EventHandler>(ref this.clickHandler, value2, eventHandler2);
        }
        while (eventHandler != eventHandler2);
    }
    /// <summary>
    /// Mirrors the add loop with Delegate.Remove, which removes the last matching entry. Removing a
    /// handler that is not present leaves the list unchanged, and removing the only handler stores
    /// null, which the forwarding methods check.
    /// </summary>
    [SpecialName]
    public void RemoveClickHandler(EventHandler value)
    {
        EventHandler eventHandler = this.clickHandler;
        EventHandler eventHandler2;
        do
        {
            eventHandler2 = eventHandler;
            EventHandler value2 = (EventHandler)System.Delegate.Remove(eventHandler2, value);
            eventHandler = System.Threading.Interlocked.CompareExchange<EventHandler>(ref this.clickHandler, value2, eventHandler2);
        }
        while (eventHandler != eventHandler2);
    }
    /// <summary>
    /// Same compare-and-retry loop as AddClickHandler, applied to activatedHandler.
    /// </summary>
    [SpecialName]
    public void AddActivatedHandler(EventHandler value)
    {
        EventHandler eventHandler = this.activatedHandler;
        EventHandler eventHandler2;
        do
        {
            eventHandler2 = eventHandler;
            EventHandler value2 = (EventHandler)System.Delegate.Combine(eventHandler2, value);
            eventHandler = System.Threading.Interlocked.CompareExchange<EventHandler>(ref this.activatedHandler, value2, eventHandler2);
        }
        while (eventHandler != eventHandler2);
    }
    [SpecialName]
    public void RemoveActivatedHandler(EventHandler value)
    {
        EventHandler eventHandler = this.activatedHandler;
        EventHandler eventHandler2;
        do
        {
            eventHandler2 = eventHandler;
            EventHandler value2 = (EventHandler)System.Delegate.Remove(eventHandler2, value);
            eventHandler = System.Threading.Interlocked.CompareExchange<EventHandler>(ref this.activatedHandler, value2, eventHandler2);
        }
        while (eventHandler != eventHandler2);
    }
    /// <summary>
    /// Same compare-and-retry loop, applied to modifiedChangedHandler.
    /// </summary>
    [SpecialName]
    public void AddModifiedChangedHandler(EventHandler value)
    {
        EventHandler eventHandler = this.modifiedChangedHandler;
        EventHandler eventHandler2;
        do
        {
            eventHandler2 = eventHandler;
            EventHandler value2 = (EventHandler)System.Delegate.Combine(eventHandler2, value);
            eventHandler = System.Threading.Interlocked.CompareExchange<EventHandler>(ref this.modifiedChangedHandler, value2, eventHandler2);
        }
        while (eventHandler != eventHandler2);
    }
    [SpecialName]
    public void RemoveModifiedChangedHandler(EventHandler value)
    {
        EventHandler eventHandler = this.modifiedChangedHandler;
        EventHandler eventHandler2;
        do
        {
            eventHandler2 = eventHandler;
            EventHandler value2 = (EventHandler)System.Delegate.Remove(eventHandler2, value);
            eventHandler = System.Threading.Interlocked.CompareExchange<EventHandler>(ref this.modifiedChangedHandler, value2, eventHandler2);
        }
        while (eventHandler != eventHandler2);
    }
    private void OnEditorClicked(object sender, EventArgs e)
    {
        // Click and caret moves raise the handler stored in clickHandler, with this tab as
        // sender.
        if (this.clickHandler != null)
        {
            this.clickHandler(this, e);
        }
    }
    /// <summary>
    /// Unlike OnEditorClicked, this forwards the original sender, which is the editor's active text
    /// area control, not this tab.
    /// </summary>
    private void OnEditorMouseDown(object sender, MouseEventArgs e)
    {
        if (this.mouseClickHandler != null)
        {
            this.mouseClickHandler(sender, e);
        }
    }
    /// <summary>
    /// Color and brush are passed by ref, so a subscriber can change how a word is painted. With
    /// several subscribers, each one sees the values left by the one before.
    /// </summary>
    private void OnDrawWord(object sender, string word, ref System.Drawing.Color foreColor, ref System.Drawing.Brush backGround)
    {
        if (this.drawWordHandler != null)
        {
            this.drawWordHandler(sender, word, ref foreColor, ref backGround);
        }
    }
    /// <summary>
    /// The brush is passed by ref for the same reason, so subscribers can change the color of the
    /// line with the given number.
    /// </summary>
    private void OnColorLine(object sender, int lineNumber, ref System.Drawing.Brush brush)
    {
        if (this.colorLineHandler != null)
        {
            this.colorLineHandler(sender, lineNumber, ref brush);
        }
    }
    public void SelectAll()
    {
        if (this.editor != null)
        {
            // Turned off before the caret is moved and the selection extended below, and left off
            // afterwards.
            editor.ActiveTextAreaControl.TextArea.AutoClearSelection = false;
            TextLocation textLocation = new TextLocation(0, 0);
            TextLocation textLocation2 = editor.ActiveTextAreaControl.TextArea.Document.OffsetToPosition(editor.ActiveTextAreaControl.TextArea.Document.TextLength);
            if (editor.ActiveTextAreaControl.TextArea.SelectionManager.HasSomethingSelected && editor.ActiveTextAreaControl.TextArea.SelectionManager.SelectionCollection[0].StartPosition == textLocation && editor.ActiveTextAreaControl.TextArea.SelectionManager.SelectionCollection[0].EndPosition == textLocation2)
            {
                return;
            }
            // The caret goes to NextValidPosition for the last line's number; GetEditor returns
            // this same editor field.
            editor.ActiveTextAreaControl.TextArea.Caret.Position = this.GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.NextValidPosition(textLocation2.Y);
            editor.ActiveTextAreaControl.TextArea.SelectionManager.ExtendSelection(textLocation, textLocation2);
            // Records the caret's new column as the desired column.
            editor.ActiveTextAreaControl.TextArea.SetDesiredColumn();
        }
    }
    /// <summary>
    /// Cut, Copy, Paste and DeleteSelection call the active text area's clipboard handler with null
    /// sender and arguments, so they act on that area's current selection.
    /// </summary>
    public void Cut()
    {
        if (this.editor != null)
        {
            editor.ActiveTextAreaControl.TextArea.ClipboardHandler.Cut(null, null);
        }
    }
    public void Copy()
    {
        if (this.editor != null)
        {
            editor.ActiveTextAreaControl.TextArea.ClipboardHandler.Copy(null, null);
        }
    }
    public void Paste()
    {
        if (this.editor != null)
        {
            editor.ActiveTextAreaControl.TextArea.ClipboardHandler.Paste(null, null);
        }
    }
    /// <summary>
    /// Reports the editor's IsDirty flag, or false with no editor; CopySettingsFrom reads this
    /// through the interface.
    /// </summary>
    [SpecialName]
    public bool HasUnsavedChanges()
    {
        return this.editor != null && editor.IsDirty;
    }
    [SpecialName]
    public void SetUnsavedChanges(bool value)
    {
        if (this.editor != null)
        {
            editor.IsDirty = value;
        }
    }
    /// <summary>
    /// With highlighting auto-load turned off and encoding detection on, the file's text replaces
    /// the content while the highlighting strategy set in Open stays in place.
    /// </summary>
    public void OpenFile(string filename)
    {
        if (this.editor != null)
        {
            editor.LoadFile(filename, false, true);
        }
    }
    public void RefreshView()
    {
        if (this.editor != null)
        {
            editor.Refresh();
        }
    }
    [SpecialName]
    public bool GetShowEolMarkers()
    {
        return this.editor != null && editor.ShowEOLMarkers;
    }
    [SpecialName]
    public void SetShowEolMarkers(bool value)
    {
        if (this.editor != null)
        {
            editor.ShowEOLMarkers = value;
        }
    }
    [SpecialName]
    public TabItem GetTab()
    {
        return this.tabItem;
    }
    /// <summary>
    /// Only the field changes: the old header stays in the tab control, and DisposeControls then
    /// disposes the new one.
    /// </summary>
    [SpecialName]
    public void SetTab(TabItem value)
    {
        this.tabItem = value;
    }
    [SpecialName]
    public string GetText()
    {
        if (this.editor != null)
        {
            return editor.Text;
        }
        return string.Empty;
    }
    [SpecialName]
    public void SetText(string value)
    {
        if (this.editor != null)
        {
            editor.Text = value;
        }
    }
    /// <summary>
    /// Both members are empty, so grouping edits into one undo step has no effect on this tab.
    /// </summary>
    public void BeginUndoGroup()
    {
    }
    public void EndUndoGroup()
    {
    }
    public void Unsplit()
    {
        if (this.editor != null)
        {
            this.editor.NoSplit();
        }
    }
    [SpecialName]
    public TabControlPanel GetTabPanel()
    {
        return this.tabPanel;
    }
    [SpecialName]
    public void SetTabPanel(TabControlPanel value)
    {
        this.tabPanel = value;
    }
    [SpecialName]
    public TextEditorControl GetEditor()
    {
        return this.editor;
    }
    [SpecialName]
    public void SetEditor(TextEditorControl value)
    {
        this.editor = value;
    }
    /// <summary>
    /// The encoding is set to code page 1252 before every save, replacing any value given through
    /// SetEncoding.
    /// </summary>
    public void SaveFile(string filename)
    {
        if (this.editor != null)
        {
            editor.Encoding = System.Text.Encoding.GetEncoding(1252);
            editor.SaveFile(filename);
        }
    }
    [SpecialName]
    public DevComponents.DotNetBar.TabControl GetTabControl()
    {
        return this.tabControl;
    }
    [SpecialName]
    public void SetTabControl(DevComponents.DotNetBar.TabControl value)
    {
        this.tabControl = value;
    }
    [SpecialName]
    public global::System.Drawing.Printing.PrintDocument GetPrintDocument()
    {
        if (this.editor != null)
        {
            return this.editor.PrintDocument;
        }
        return null;
    }
    /// <summary>
    /// The value is ignored; GetPrintDocument always reads the editor's own print document.
    /// </summary>
    [SpecialName]
    public void SetPrintDocument(global::System.Drawing.Printing.PrintDocument value)
    {
    }
    public void FocusEditor()
    {
        if (this.editor != null)
        {
            editor.Focus();
        }
    }
    [SpecialName]
    public bool GetShowBackgroundLines()
    {
        return this.editor != null && editor.ShowBackgroundLines;
    }
    [SpecialName]
    public void SetShowBackgroundLines(bool value)
    {
        if (this.editor != null)
        {
            editor.ShowBackgroundLines = value;
        }
    }
    /// <summary>
    /// Reports the editor's EnableUndo setting, not whether there are any steps left to undo.
    /// </summary>
    [SpecialName]
    public bool CanUndo()
    {
        return this.editor != null && this.editor.EnableUndo;
    }
    /// <summary>
    /// Unlike the other flag getters, this returns true when there is no editor, so a tab without
    /// an editor reads as read-only.
    /// </summary>
    [SpecialName]
    public bool GetIsReadOnly()
    {
        return this.editor == null || editor.IsReadOnly;
    }
    [SpecialName]
    public void SetIsReadOnly(bool value)
    {
        if (this.editor != null)
        {
            editor.IsReadOnly = value;
        }
    }
    /// <summary>
    /// Same compare-and-retry loop, applied to mouseClickHandler, which OnEditorMouseDown raises.
    /// </summary>
    [SpecialName]
    public void AddMouseClickHandler(MouseEventHandler value)
    {
        MouseEventHandler mouseEventHandler = this.mouseClickHandler;
        MouseEventHandler mouseEventHandler2;
        do
        {
            mouseEventHandler2 = mouseEventHandler;
            MouseEventHandler value2 = (MouseEventHandler)System.Delegate.Combine(mouseEventHandler2, value);
            mouseEventHandler = System.Threading.Interlocked.CompareExchange<MouseEventHandler>(ref this.mouseClickHandler, value2, mouseEventHandler2);
        }
        while (mouseEventHandler != mouseEventHandler2);
    }
    [SpecialName]
    public void RemoveMouseClickHandler(MouseEventHandler value)
    {
        MouseEventHandler mouseEventHandler = this.mouseClickHandler;
        MouseEventHandler mouseEventHandler2;
        do
        {
            mouseEventHandler2 = mouseEventHandler;
            MouseEventHandler value2 = (MouseEventHandler)System.Delegate.Remove(mouseEventHandler2, value);
            mouseEventHandler = System.Threading.Interlocked.CompareExchange<MouseEventHandler>(ref this.mouseClickHandler, value2, mouseEventHandler2);
        }
        while (mouseEventHandler != mouseEventHandler2);
    }
    /// <summary>
    /// Same compare-and-retry loop, applied to colorLineHandler, which OnColorLine raises while
    /// lines are painted.
    /// </summary>
    [SpecialName]
    public void AddColorLineHandler(TextView.ColorLineHandler value)
    {
        TextView.ColorLineHandler colorLineHandler = this.colorLineHandler;
        TextView.ColorLineHandler colorLineHandler2;
        do
        {
            colorLineHandler2 = colorLineHandler;
            TextView.ColorLineHandler value2 = (TextView.ColorLineHandler)System.Delegate.Combine(colorLineHandler2, value);
            colorLineHandler = System.Threading.Interlocked.CompareExchange<TextView.ColorLineHandler>(ref this.colorLineHandler, value2, colorLineHandler2);
        }
        while (colorLineHandler != colorLineHandler2);
    }
    [SpecialName]
    public void RemoveColorLineHandler(TextView.ColorLineHandler value)
    {
        TextView.ColorLineHandler colorLineHandler = this.colorLineHandler;
        TextView.ColorLineHandler colorLineHandler2;
        do
        {
            colorLineHandler2 = colorLineHandler;
            TextView.ColorLineHandler value2 = (TextView.ColorLineHandler)System.Delegate.Remove(colorLineHandler2, value);
            colorLineHandler = System.Threading.Interlocked.CompareExchange<TextView.ColorLineHandler>(ref this.colorLineHandler, value2, colorLineHandler2);
        }
        while (colorLineHandler != colorLineHandler2);
    }
    /// <summary>
    /// Same compare-and-retry loop, applied to drawWordHandler, which OnDrawWord raises for each
    /// word painted.
    /// </summary>
    [SpecialName]
    public void AddDrawWordHandler(TextView.DrawWordHandler value)
    {
        TextView.DrawWordHandler drawWordHandler = this.drawWordHandler;
        TextView.DrawWordHandler drawWordHandler2;
        do
        {
            drawWordHandler2 = drawWordHandler;
            TextView.DrawWordHandler value2 = (TextView.DrawWordHandler)System.Delegate.Combine(drawWordHandler2, value);
            drawWordHandler = System.Threading.Interlocked.CompareExchange<TextView.DrawWordHandler>(ref this.drawWordHandler, value2, drawWordHandler2);
        }
        while (drawWordHandler != drawWordHandler2);
    }
    [SpecialName]
    public void RemoveDrawWordHandler(TextView.DrawWordHandler value)
    {
        TextView.DrawWordHandler drawWordHandler = this.drawWordHandler;
        TextView.DrawWordHandler drawWordHandler2;
        do
        {
            drawWordHandler2 = drawWordHandler;
            TextView.DrawWordHandler value2 = (TextView.DrawWordHandler)System.Delegate.Remove(drawWordHandler2, value);
            drawWordHandler = System.Threading.Interlocked.CompareExchange<TextView.DrawWordHandler>(ref this.drawWordHandler, value2, drawWordHandler2);
        }
        while (drawWordHandler != drawWordHandler2);
    }
    public void DeleteSelection()
    {
        if (this.editor != null)
        {
            editor.ActiveTextAreaControl.TextArea.ClipboardHandler.Delete(null, null);
        }
    }
    [SpecialName]
    public Encoding GetEncoding()
    {
        if (this.editor != null)
        {
            return editor.Encoding;
        }
        // With no editor, code page 1252 is reported, matching what SaveFile writes.
        return Encoding.GetEncoding(1252);
    }
    [SpecialName]
    public void SetEncoding(Encoding value)
    {
        if (this.editor != null)
        {
            editor.Encoding = value;
        }
    }
    /// <summary>
    /// Returns true whenever an editor exists, whether or not any step was undone; false only
    /// before Open.
    /// </summary>
    public bool Undo()
    {
        if (this.editor != null)
        {
            this.editor.Undo();
            return true;
        }
        return false;
    }
    /// <summary>
    /// The first editor is the single editor field. Its setter ignores the value, so SetEditor is
    /// the only way to replace the editor.
    /// </summary>
    [SpecialName]
    public TextEditorControl GetFirstEditor()
    {
        return this.editor;
    }
    [SpecialName]
    public void SetFirstEditor(TextEditorControl value)
    {
    }
    [SpecialName]
    public TextEditorControl GetSecondEditor()
    {
        // No second, third or fourth editor exists. These getters always return null and the
        // setters ignore the value.
        return null;
    }
    [SpecialName]
    public void SetSecondEditor(TextEditorControl value)
    {
    }
    [SpecialName]
    public TextEditorControl GetThirdEditor()
    {
        return null;
    }
    [SpecialName]
    public void SetThirdEditor(TextEditorControl value)
    {
    }
    [SpecialName]
    public TextEditorControl GetFourthEditor()
    {
        return null;
    }
    [SpecialName]
    public void SetFourthEditor(TextEditorControl value)
    {
    }
    /// <summary>
    /// The IsDisposed checks skip an editor or panel that is already disposed, so a second call
    /// does not dispose them again; the tab item is disposed whenever the field is non-null.
    /// </summary>
    public void DisposeControls()
    {
        if (this.editor != null && !editor.IsDisposed)
        {
            // Each removal uses a new delegate, which compares equal to the one added in Open
            // because both have the same target and method.
            editor.ActiveTextAreaControl.Click -= new EventHandler(this.OnEditorClicked);
            editor.ActiveTextAreaControl.MouseDown -= new MouseEventHandler(this.OnEditorMouseDown);
            editor.ActiveTextAreaControl.TextArea.TextView.DrawWord -= new TextView.DrawWordHandler(this.OnDrawWord);
            editor.ActiveTextAreaControl.TextArea.TextView.ColorLine -= new TextView.ColorLineHandler(this.OnColorLine);
            editor.ActiveTextAreaControl.Caret.PositionChanged -= new EventHandler(this.OnEditorClicked);
            // Only this document's reference is cleared; a strategy shared with another tab
            // through CopySettingsFrom stays on that tab.
            editor.Document.HighlightingStrategy = null;
            this.editor.Dispose();
        }
        if (this.tabItem != null)
        {
            this.tabItem.Dispose();
        }
        if (this.tabPanel != null && !tabPanel.IsDisposed)
        {
            this.tabPanel.Dispose();
        }
    }
    /// <summary>
    /// Has no null checks: both this editor and the source's GetEditor() must exist. The text is
    /// copied first and IsDirty last. The source's highlighting strategy object is assigned, not
    /// duplicated, so a later SetColorFor through either tab changes both tabs.
    /// </summary>
    public void CopySettingsFrom(IDocumentTab aOrgWindow)
    {
        editor.Text = aOrgWindow.GetText();
        editor.ShowBackgroundLines = aOrgWindow.GetShowBackgroundLines();
        editor.ShowEOLMarkers = aOrgWindow.GetShowEolMarkers();
        editor.ShowSpaces = aOrgWindow.GetShowSpaces();
        editor.ShowTabs = aOrgWindow.GetShowTabs();
        editor.ShowLineNumbers = aOrgWindow.GetShowLineNumbers();
        // The same strategy instance now serves both documents.
        editor.Document.HighlightingStrategy = aOrgWindow.GetEditor().Document.HighlightingStrategy;
        editor.Cursor = aOrgWindow.GetEditor().Cursor;
        // Assigned last, so the source's flag is the value left after the text and display
        // settings above have been assigned.
        editor.IsDirty = aOrgWindow.HasUnsavedChanges();
    }
    /// <summary>
    /// Both CopyOptionsFrom and CopyStateFrom only call CopySettingsFrom, so all three copy the
    /// same things.
    /// </summary>
    public void CopyOptionsFrom(IDocumentTab aOrgWindow)
    {
        this.CopySettingsFrom(aOrgWindow);
    }
    public void CopyStateFrom(IDocumentTab aOrgWindow)
    {
        this.CopySettingsFrom(aOrgWindow);
    }
    /// <summary>
    /// Always false for this tab.
    /// </summary>
    public bool NeedsDataView()
    {
        return false;
    }
    /// <summary>
    /// True selects smart indenting and false selects auto indenting; this method never sets the
    /// None style.
    /// </summary>
    public void SetSmartIndent(bool value)
    {
        if (this.editor != null)
        {
            editor.IndentStyle = value ? IndentStyle.Smart : IndentStyle.Auto;
        }
    }
    /// <summary>
    /// Forwards the flag unchanged to SetSmartIndent.
    /// </summary>
    public void SetIndentOption(bool value)
    {
        this.SetSmartIndent(value);
    }
    /// <summary>
    /// Has an empty body; CanInsertSharedEntry below always returns false.
    /// </summary>
    public void InsertSharedEntry()
    {
    }
    public bool CanInsertSharedEntry()
    {
        return false;
    }
}
