/*
 * Implements IDocumentTab for a compare tab that wraps a DiffControl with left, right and result
 * panes. Open must run first: it builds the control, docks it in a styled panel, adds the tab to
 * the target tab control and selects it, and many members later use the control without a null
 * check. Editing commands such as cut, undo and encoding go to whichever pane GetEditor reports.
 * The text accessors map the tab's text to the result pane, its document text to the left pane and
 * its status text to the right pane. The control's Click is forwarded to the stored click handlers
 * with this tab as sender.
 */
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using static ICSharpCode.TextEditor.TextView;
using GARDENOR;



internal sealed class EditorTab3 : IDocumentTab
{
    /// <summary>
    /// The tab item and panel are created in Open and linked to each other there.
    /// </summary>
    TabItem tab;
    TabControlPanel panel;
    /// <summary>
    /// The tab control that Open added this tab to; GetTabControl returns it.
    /// </summary>
    DevComponents.DotNetBar.TabControl DefaultTarget;
    /// <summary>
    /// Null until Open runs; the view-option and text members check for null, but the others do
    /// not.
    /// </summary>
    DiffControl _editorNC;
    /// <summary>
    /// Set only through SetSourceName and SetSourcePath; Open does not assign either one.
    /// </summary>
    String _fileNC;
    String _fileNCPreview;

    /// <summary>
    /// Delegate lists that the Add and Remove methods change with += and -=.
    /// </summary>
    ColorLineHandler _ColorLine;
    DrawWordHandler _DrawWord;
    EventHandler _Click;
    MouseEventHandler _MouseDown;
    EventHandler _Activated;
    EventHandler _ModifiedChanged;
    /// <summary>
    /// Free text that SetNote stores and GetNote returns unchanged.
    /// </summary>
    String _note;

    /// <summary>
    /// pLine becomes the tab caption, and the method returns this tab so the caller can keep it as
    /// an IDocumentTab.
    /// </summary>
    public IDocumentTab Open(String pLine, String eL, DevComponents.DotNetBar.TabControl Target, ContextMenuStrip cms2, String filenameNCPreview, cSettings globalSettings)
    {
        panel = new TabControlPanel();
        tab = new TabItem();

        _editorNC = new DiffControl();
        _editorNC.Dock = DockStyle.Fill;
        // A click on the compare view raises the click handlers with this tab as the sender.
        _editorNC.Click += (sender, e) =>
                            {
                                if (_Click != null) { _Click(this, e); }
                            };
        _editorNC.ContextMenuStrip = cms2;


        panel.Controls.Add(_editorNC);
        panel.Dock = DockStyle.Fill;
        panel.Location = new System.Drawing.Point(0, 26);
        // The TickCount suffix gives panels created at different times different names.
        panel.Name = "tabControlPanel1" + System.Environment.TickCount.ToString();
        panel.Padding = new System.Windows.Forms.Padding(1);
        // Dock Fill, set above, sizes the panel to its parent at layout, so this size and location
        // only apply before that.
        panel.Size = new System.Drawing.Size(833, 252);

        // A vertical gradient (angle 90) between the two blues, with a border on the left, right
        // and bottom sides only.
        panel.Style.BackColor1.Color = System.Drawing.Color.FromArgb(142, 179, 231);
        panel.Style.BackColor2.Color = System.Drawing.Color.FromArgb(223, 237, 254);
        panel.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
        panel.Style.BorderColor.Color = System.Drawing.Color.FromArgb(59, 97, 156);
        panel.Style.BorderSide = ((DevComponents.DotNetBar.eBorderSide)((((DevComponents.DotNetBar.eBorderSide.Left | DevComponents.DotNetBar.eBorderSide.Right)
        | DevComponents.DotNetBar.eBorderSide.Bottom))));
        panel.Style.GradientAngle = 90;

        panel.TabIndex = 1;

        // The panel gets TabItem and the tab gets AttachedControl, which links the two in both
        // directions.
        panel.TabItem = tab;

        tab.AttachedControl = panel;
        tab.Name = string.Empty;
        tab.Text = pLine;

        // The tab control is shown, the tab is added and layout is recalculated before the new tab
        // is selected.
        Target.Show();
        Target.Tabs.Add(tab);
        Target.RecalcLayout();
        Target.SelectedTab = tab;

        DefaultTarget = Target;

        return this;
    }

    /// <summary>
    /// The split commands do nothing for this tab.
    /// </summary>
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
    /// Selects the focused pane's whole text and does nothing when GetEditor returns null.
    /// </summary>
    public void SelectAll()
    {
        if (GetEditor() != null)
        {
            // This is turned off before the caret moves below, so that moving the caret does not
            // clear the selection being built.
            GetEditor().ActiveTextAreaControl.TextArea.AutoClearSelection = false;
            TextLocation sel_start = new TextLocation(0, 0);
            TextLocation sel_end = GetEditor().ActiveTextAreaControl.TextArea.Document.OffsetToPosition(GetEditor().ActiveTextAreaControl.TextArea.Document.TextLength);

            // Returns early when the first selection already spans exactly start to end, so
            // repeated calls leave the caret where it is.
            if (GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.HasSomethingSelected == true &&
                GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.SelectionCollection[0].StartPosition == sel_start &&
                GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.SelectionCollection[0].EndPosition == sel_end)
                return;

            // The caret goes to the next valid position on the last line, then the selection is
            // extended over the whole range.
            GetEditor().ActiveTextAreaControl.TextArea.Caret.Position = GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.NextValidPosition(sel_end.Y);
            GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.ExtendSelection(sel_start, sel_end);
            // Stores the caret's column so that later up and down moves keep to it.
            GetEditor().ActiveTextAreaControl.TextArea.SetDesiredColumn();
        }
    }
    /// <summary>
    /// Clipboard commands act on the pane GetEditor returns and are skipped when it returns null.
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
    /// Only repaints the control; RefreshLayout is the method that recomputes the diff.
    /// </summary>
    public void RefreshView()
    {
        _editorNC.Refresh();
    }

    public void OpenFile(String FilenameNC)
    {
        // The file is read as Windows-1252 and the text goes into the result pane through
        // SetText.
        SetText(File.ReadAllText(FilenameNC, Encoding.GetEncoding(1252)));
    }
    public void SaveFile(String FilenameNC)
    {
        // After saving, the unsaved-changes flag is cleared through SetUnsavedChanges(false).
        _editorNC.SaveFiles(FilenameNC);
        SetUnsavedChanges(false);
    }

    /// <summary>
    /// Must be paired with EndUndoGroup, which closes the undo group opened here.
    /// </summary>
    public void BeginUndoGroup()
    {
        _editorNC.BeginUndoGroup();
    }
    public void EndUndoGroup()
    {
        _editorNC.EndUndoGroup();
    }

    /// <summary>
    /// Reports the focused pane's EnableUndo, or false when GetEditor returns null.
    /// </summary>
    public bool CanUndo()
    {
        return GetEditor() == null ? false : GetEditor().EnableUndo;
    }
    public void FocusEditor()
    {
        _editorNC.Focus();
    }

    /// <summary>
    /// Before Open, the view-option getters return false and the setters do nothing.
    /// </summary>
    public bool GetShowSpaces()
    {
        return _editorNC != null && _editorNC.GetShowSpaces();
    }
    public void SetShowSpaces(bool value)
    {
        if (_editorNC != null)
            _editorNC.SetShowSpaces(value);
    }
    public bool GetShowLineNumbers()
    {
        return _editorNC != null && _editorNC.GetShowLineNumbers();
    }
    public void SetShowLineNumbers(bool value)
    {
        if (_editorNC != null)
            _editorNC.SetShowLineNumbers(value);
    }
    public bool GetShowTabs()
    {
        return _editorNC != null && _editorNC.GetShowTabs();
    }
    public void SetShowTabs(bool value)
    {
        if (_editorNC != null)
            _editorNC.SetShowTabs(value);
    }
    public bool GetShowEolMarkers()
    {
        return _editorNC != null && _editorNC.GetShowEolMarkers();
    }
    public void SetShowEolMarkers(bool value)
    {
        if (_editorNC != null)
            _editorNC.SetShowEolMarkers(value);
    }
    public bool GetShowBackgroundLines()
    {
        return _editorNC != null && _editorNC.GetShowBackgroundLines();
    }
    public void SetShowBackgroundLines(bool value)
    {
        if (_editorNC != null)
            _editorNC.SetShowBackgroundLines(value);
    }
    /// <summary>
    /// Unlike the view options, the unsaved-changes members throw a NullReferenceException if
    /// called before Open.
    /// </summary>
    public bool HasUnsavedChanges()
    {
        return _editorNC.HasUnsavedChanges();
    }
    public void SetUnsavedChanges(bool value)
    {
        _editorNC.SetUnsavedChanges(value);
    }
    /// <summary>
    /// The tab is never read-only and the setter ignores its value.
    /// </summary>
    public bool GetIsReadOnly()
    {
        return false;
    }
    public void SetIsReadOnly(bool value)
    {
    }

    /// <summary>
    /// Returns the result pane's text, or null before Open.
    /// </summary>
    public String GetText()
    {
        if (_editorNC != null)
            return _editorNC.GetResultText();
        return null;
    }
    public void SetText(String value)
    {
        if (_editorNC != null)
            _editorNC.SetResultText(value);
    }
    /// <summary>
    /// The document text is the left pane's text.
    /// </summary>
    public String GetDocumentText()
    {
        if (_editorNC != null)
            return _editorNC.GetLeftText();
        return null;
    }
    public void SetDocumentText(String value)
    {
        if (_editorNC != null)
            _editorNC.SetLeftText(value);
    }
    /// <summary>
    /// The status text is the right pane's text, not a status-bar string.
    /// </summary>
    public String GetStatusText()
    {
        if (_editorNC != null)
            return _editorNC.GetRightText();
        return null;
    }
    public void SetStatusText(String value)
    {
        if (_editorNC != null)
            _editorNC.SetRightText(value);
    }
    /// <summary>
    /// The file paths of the two sides are kept on the compare control, not in this tab.
    /// </summary>
    public String GetLeftFilePath()
    {
        return _editorNC.LeftFilePath;
    }
    public void SetLeftFilePath(String value)
    {
        _editorNC.LeftFilePath = value;
    }
    public String GetRightFilePath()
    {
        return _editorNC.RightFilePath;
    }
    public void SetRightFilePath(String value)
    {
        _editorNC.RightFilePath = value;
    }
    public String GetSourceName()
    {
        return _fileNC;
    }
    public void SetSourceName(String value)
    {
        _fileNC = value;
    }
    public String GetSourcePath()
    {
        return _fileNCPreview;
    }
    public void SetSourcePath(String value)
    {
        _fileNCPreview = value;
    }

    /// <summary>
    /// Returns whichever pane the compare control reports as focused, so the editing members depend
    /// on focus at the time of the call.
    /// </summary>
    public TextEditorControl GetEditor()
    {
        return _editorNC.GetFocusedEditor();
    }
    /// <summary>
    /// The editor setters ignore their value because the panes belong to the compare control.
    /// </summary>
    public void SetEditor(TextEditorControl value)
    {
    }
    /// <summary>
    /// The first and second editors are the left and right panes.
    /// </summary>
    public TextEditorControl GetFirstEditor()
    {
        return _editorNC.GetLeftEditor();
    }
    public void SetFirstEditor(TextEditorControl value)
    {
    }
    public TextEditorControl GetSecondEditor()
    {
        return _editorNC.GetRightEditor();
    }
    public void SetSecondEditor(TextEditorControl value)
    {
    }
    /// <summary>
    /// This tab has no third or fourth editor, so both getters return null.
    /// </summary>
    public TextEditorControl GetThirdEditor()
    {
        return null;
    }
    public void SetThirdEditor(TextEditorControl value)
    {
    }
    public TextEditorControl GetFourthEditor()
    {
        return null;
    }
    public void SetFourthEditor(TextEditorControl value)
    {
    }

    public TabItem GetTab()
    {
        return tab;
    }
    /// <summary>
    /// Replaces only the stored reference; panel.TabItem and tab.AttachedControl are not changed.
    /// </summary>
    public void SetTab(TabItem value)
    {
        tab = value;
    }
    public TabControlPanel GetTabPanel()
    {
        return panel;
    }
    public void SetTabPanel(TabControlPanel value)
    {
        panel = value;
    }
    public DevComponents.DotNetBar.TabControl GetTabControl()
    {
        return DefaultTarget;
    }
    public void SetTabControl(DevComponents.DotNetBar.TabControl value)
    {
        DefaultTarget = value;
    }

    /// <summary>
    /// Removing a handler that was never added leaves the delegate list unchanged.
    /// </summary>
    public void AddColorLineHandler(ColorLineHandler value)
    {
        _ColorLine += value;
    }
    public void RemoveColorLineHandler(ColorLineHandler value)
    {
        _ColorLine -= value;
    }
    public void AddDrawWordHandler(DrawWordHandler value)
    {
        _DrawWord += value;
    }
    public void RemoveDrawWordHandler(DrawWordHandler value)
    {
        _DrawWord -= value;
    }
    public void AddClickHandler(EventHandler value)
    {
        _Click += value;
    }
    public void RemoveClickHandler(EventHandler value)
    {
        _Click -= value;
    }
    /// <summary>
    /// Mouse-click handlers are kept in the _MouseDown field.
    /// </summary>
    public void AddMouseClickHandler(MouseEventHandler value)
    {
        _MouseDown += value;
    }
    public void RemoveMouseClickHandler(MouseEventHandler value)
    {
        _MouseDown -= value;
    }
    public void AddActivatedHandler(EventHandler value)
    {
        _Activated += value;
    }
    public void RemoveActivatedHandler(EventHandler value)
    {
        _Activated -= value;
    }
    public void AddModifiedChangedHandler(EventHandler value)
    {
        _ModifiedChanged += value;
    }
    public void RemoveModifiedChangedHandler(EventHandler value)
    {
        _ModifiedChanged -= value;
    }

    /// <summary>
    /// Recomputes the diff, then updates the status; it is skipped before Open.
    /// </summary>
    internal void RefreshLayout()
    {
        if (_editorNC != null)
        {
            _editorNC.RefreshDiff();
            _editorNC.UpdateStatus();
        }
    }

    /// <summary>
    /// Falls back to Windows-1252, the same code page OpenFile reads with, when GetEditor returns
    /// null.
    /// </summary>
    public Encoding GetEncoding()
    {
        if (GetEditor() != null)
        {
            return GetEditor().Encoding;
        }
        else
        {
            return Encoding.GetEncoding(1252);
        }
    }
    /// <summary>
    /// Changes only the focused pane's encoding, and GetEditor must not return null.
    /// </summary>
    public void SetEncoding(Encoding value)
    {
        GetEditor().Encoding = value;
    }

    /// <summary>
    /// Undoes in the focused pane and returns true whatever happened; GetEditor must not return
    /// null.
    /// </summary>
    public bool Undo()
    {
        GetEditor().Undo();
        return true;
    }

    /// <summary>
    /// Disposes only the compare control; the tab and panel stay in the tab control.
    /// </summary>
    public void DisposeControls()
    {
        _editorNC.Dispose();
    }

    public String GetNote()
    {
        return _note;
    }
    public void SetNote(String value)
    {
        _note = value;
    }
    /// <summary>
    /// The tab's option is the compare control's DiffMode.
    /// </summary>
    public DiffControl.DiffMode GetOption()
    {
        return _editorNC.Mode;
    }
    public void SetOption(DiffControl.DiffMode value)
    {
        _editorNC.Mode = value;
    }
    /// <summary>
    /// The pattern and template accessors read and write the compare control's properties directly.
    /// </summary>
    public String GetLeftErrorPattern()
    {
        return _editorNC.LeftErrorPattern;
    }
    public void SetLeftErrorPattern(String value)
    {
        _editorNC.LeftErrorPattern = value;
    }
    public String GetRightErrorPattern()
    {
        return _editorNC.RightErrorPattern;
    }
    public void SetRightErrorPattern(String value)
    {
        _editorNC.RightErrorPattern = value;
    }
    public String GetLeftInsertTemplate()
    {
        return _editorNC.LeftInsertTemplate;
    }
    public void SetLeftInsertTemplate(String value)
    {
        _editorNC.LeftInsertTemplate = value;
    }
    public String GetRightInsertTemplate()
    {
        return _editorNC.RightInsertTemplate;
    }
    public void SetRightInsertTemplate(String value)
    {
        _editorNC.RightInsertTemplate = value;
    }
    /// <summary>
    /// The recent-files list is the compare control's MatchPatterns list, not a file history.
    /// </summary>
    public List<string> GetRecentFiles()
    {
        return _editorNC.MatchPatterns;
    }
    public void SetRecentFiles(List<string> value)
    {
        _editorNC.MatchPatterns = value;
    }
    public List<string[]> GetTokenPatternPairs()
    {
        return _editorNC.TokenPatternPairs;
    }
    public void SetTokenPatternPairs(List<string[]> value)
    {
        _editorNC.TokenPatternPairs = value;
    }
    public String GetHighlightPattern()
    {
        return _editorNC.HighlightPattern;
    }
    public void SetHighlightPattern(String value)
    {
        _editorNC.HighlightPattern = value;
    }
    public String GetLeftSectionPattern()
    {
        return _editorNC.LeftSectionPattern;
    }
    public void SetLeftSectionPattern(String value)
    {
        _editorNC.LeftSectionPattern = value;
    }
    public String GetRightSectionPattern()
    {
        return _editorNC.RightSectionPattern;
    }
    public void SetRightSectionPattern(String value)
    {
        _editorNC.RightSectionPattern = value;
    }
    public String GetCommonSectionPattern()
    {
        return _editorNC.CommonSectionPattern;
    }
    public void SetCommonSectionPattern(String value)
    {
        _editorNC.CommonSectionPattern = value;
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
    /// Returns null because this tab has no print document, and the setter ignores its value.
    /// </summary>
    public System.Drawing.Printing.PrintDocument GetPrintDocument()
    {
        return null;
    }

    public void SetPrintDocument(System.Drawing.Printing.PrintDocument value)
    {
    }

    /// <summary>
    /// Passes this tab first and other second to DocumentTabs.CopyOptions.
    /// </summary>
    public void CopyOptionsFrom(IDocumentTab other)
    {
        DocumentTabs.CopyOptions(this, other);
    }

    /// <summary>
    /// Copying state for this tab copies the options and nothing more.
    /// </summary>
    public void CopyStateFrom(IDocumentTab other)
    {
        this.CopyOptionsFrom(other);
    }

    /// <summary>
    /// This tab never asks for a data view.
    /// </summary>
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
    /// Forwards to SetSmartIndent, which ignores the value.
    /// </summary>
    public void SetIndentOption(bool value)
    {
        this.SetSmartIndent(value);
    }

    /// <summary>
    /// Inserts the compare control's snippet without checking CanInsertSharedEntry.
    /// </summary>
    public void InsertSharedEntry()
    {
        _editorNC.InsertSnippet();
    }
    /// <summary>
    /// True only when both the left and right insert templates are non-null and non-empty.
    /// </summary>
    public bool CanInsertSharedEntry()
    {
        return !string.IsNullOrEmpty(_editorNC.LeftInsertTemplate) && !string.IsNullOrEmpty(_editorNC.RightInsertTemplate);
    }
}
