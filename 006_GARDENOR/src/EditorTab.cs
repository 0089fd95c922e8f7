/*
 * Builds and drives one editor tab: Open creates a tab page that holds a text editor and, docked
 * to its right, a list of snippet labels with descriptions, then adds and selects the tab in the
 * given tab control. All controls are created in Open, so it must run before any other member that
 * touches the editor. Double-clicking a list row inserts that row's label at the caret and selects
 * it, and the editor's line-painting hook colours lines that match a resource-held pattern or are
 * empty. The remaining members forward settings, text, clipboard and file operations to the editor
 * control.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

using DevComponents.DotNetBar;

using ICSharpCode.TextEditor;

using GARDENOR;

sealed class EditorTab : IDocumentTab
{
	/// <summary>
	/// Tab header placed in the host tab control; Open attaches it to the panel so that selecting
	/// it shows the panel.
	/// </summary>
	private TabItem tabItem;
	/// <summary>
	/// Page panel that holds the editor and the snippet list; SetTabPanel replaces only this
	/// reference and leaves the controls it holds unchanged.
	/// </summary>
	private TabControlPanel tabPanelBlock2Main;
	/// <summary>
	/// Host tab control, stored as the last step of Open or set through SetTabControl.
	/// </summary>
	private DevComponents.DotNetBar.TabControl tabControl;
	/// <summary>
	/// Editor control, null until Open runs; OpenFile and SaveFile check for null, while the other
	/// forwarding methods use it without a check.
	/// </summary>
	private ICSharpCode.TextEditor.TextEditorControl textEditorControl1_Main;
	/// <summary>
	/// Snippet list docked on the right of the panel; each row holds a label and its description.
	/// </summary>
	private System.Windows.Forms.ListView lsvPbNotT;
	private System.Windows.Forms.ColumnHeader lsvNotT_Verb;
	private System.Windows.Forms.ColumnHeader lsvNotT_Desc;

	private event TextView.ColorLineHandler ColorLine;
	private event TextView.DrawWordHandler DrawWord;
	/// <summary>
	/// Raised from the editor's Click handler set up in Open, with this tab as sender; handlers are
	/// added through AddClickHandler.
	/// </summary>
	private event EventHandler EditorClicked;
	private event MouseEventHandler EditorMouseClick;
	private event EventHandler Activated;
	private event EventHandler ModifiedChanged;

	/// <summary>
	/// Creates no controls; Open builds them all.
	/// </summary>
	public EditorTab()
	{
	}
	
	public static List<string[]> GetSnippetPairs()
	{
		List<string[]> dict = new List<string[]>();
		dict.Add(new string[]{StringResources.GetResourceString(-753091453), ""});
		dict.Add(new string[]{StringResources.GetResourceString(-753091416), StringResources.GetResourceString(-753091408)});
		dict.Add(new string[]{StringResources.GetResourceString(-753091361), StringResources.GetResourceString(-753091358)});
		dict.Add(new string[]{StringResources.GetResourceString(-753091320), StringResources.GetResourceString(-753091265)});
		dict.Add(new string[]{StringResources.GetResourceString(-753091260), ""});
		dict.Add(new string[]{StringResources.GetResourceString(-753091222), StringResources.GetResourceString(-753091203)});
		dict.Add(new string[]{StringResources.GetResourceString(-753091170), StringResources.GetResourceString(-753091167)});
		dict.Add(new string[]{StringResources.GetResourceString(-753091134), StringResources.GetResourceString(-753091115)});
		dict.Add(new string[]{StringResources.GetResourceString(-753091082), StringResources.GetResourceString(-753094119)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094086), StringResources.GetResourceString(-753094071)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094002), StringResources.GetResourceString(-753093985)});
		dict.Add(new string[]{StringResources.GetResourceString(-753093962), StringResources.GetResourceString(-753093925)});
		dict.Add(new string[]{StringResources.GetResourceString(-753093895), StringResources.GetResourceString(-753093880)});
		dict.Add(new string[]{StringResources.GetResourceString(-753093846), StringResources.GetResourceString(-753093826)});
		dict.Add(new string[]{StringResources.GetResourceString(-753093789), StringResources.GetResourceString(-753093771)});
		dict.Add(new string[]{StringResources.GetResourceString(-753093698), StringResources.GetResourceString(-753093684)});
		dict.Add(new string[]{StringResources.GetResourceString(-753093652), StringResources.GetResourceString(-753093640)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094649), StringResources.GetResourceString(-753094640)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094593), StringResources.GetResourceString(-753094579)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094550), StringResources.GetResourceString(-753094554)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094497), StringResources.GetResourceString(-753094491)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094442), StringResources.GetResourceString(-753094403)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094363), StringResources.GetResourceString(-753094328)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094281), StringResources.GetResourceString(-753094271)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094227), StringResources.GetResourceString(-753094233)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094205), StringResources.GetResourceString(-753094179)});
		dict.Add(new string[]{StringResources.GetResourceString(-753094151), StringResources.GetResourceString(-753094157)});
		dict.Add(new string[]{StringResources.GetResourceString(-753093089), StringResources.GetResourceString(-753093079)});
		dict.Add(new string[]{StringResources.GetResourceString(-753093067), StringResources.GetResourceString(-753093079)});
		dict.Add(new string[]{StringResources.GetResourceString(-753093044), StringResources.GetResourceString(-753094179)});
		dict.Add(new string[]{StringResources.GetResourceString(-753093049), StringResources.GetResourceString(-753094157)});
		return dict;
	}
	
	/// <summary>
	/// Creates the panel, editor, list and tab item, wires their events, then adds the tab to
	/// TabControl1, selects it and returns this tab; the file name, menu, refresh text and settings
	/// arguments are not read here.
	/// </summary>
	public IDocumentTab Open(
		string caption ,
		string fileName  ,
		DevComponents.DotNetBar.TabControl TabControl1  ,
		ContextMenuStrip ContextMenuStrip1 ,
		string RefreshViewMenu ,
		cSettings settings)
	{
		tabPanelBlock2Main = new DevComponents.DotNetBar.TabControlPanel();
		tabItem = new DevComponents.DotNetBar.TabItem();
		lsvPbNotT = new System.Windows.Forms.ListView();
        // Double-clicking a row inserts its label into the editor, see lsvPbNotT_DoubleClick.
        this.lsvPbNotT.DoubleClick += new EventHandler(lsvPbNotT_DoubleClick);
		lsvNotT_Verb = new System.Windows.Forms.ColumnHeader();
		lsvNotT_Verb.Width = 100;
		lsvNotT_Desc = new System.Windows.Forms.ColumnHeader();
		lsvNotT_Desc.Width = 200;
		
		textEditorControl1_Main = new ICSharpCode.TextEditor.TextEditorControl();
		textEditorControl1_Main.Dock = System.Windows.Forms.DockStyle.Fill;
		// Forwards editor clicks to handlers added through AddClickHandler.
		textEditorControl1_Main.Click += new System.EventHandler((sedr,a) => {
		                	if(EditorClicked != null)EditorClicked(this,a);
		                                  });
		// Hooks the painting of the active text area so TextView_ColorLine can choose each line's
		// brush.
		textEditorControl1_Main.ActiveTextAreaControl.TextArea.TextView.ColorLine += TextView_ColorLine;
		
		lsvPbNotT.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
				lsvNotT_Verb,
				lsvNotT_Desc
			});
		lsvPbNotT.Dock = System.Windows.Forms.DockStyle.Right;
		lsvPbNotT.Location = new System.Drawing.Point(568, 0);
		lsvPbNotT.Name = StringResources.GetResourceString(-753093026);
		lsvPbNotT.Size = new System.Drawing.Size(300, 413);
		lsvPbNotT.TabIndex = 2;
		lsvPbNotT.UseCompatibleStateImageBehavior = false;
		lsvPbNotT.View = System.Windows.Forms.View.Details;
		lsvPbNotT.FullRowSelect = true;
		// Each pair becomes one row: the first element is the item text under the first column,
		// the second is the subitem under the description column.
		foreach(string[] pair in GetSnippetPairs())
		{
		    lsvPbNotT.Items.Add(new System.Windows.Forms.ListViewItem(pair[0]))
		    	.SubItems.Add(pair[1]);
		}
		lsvNotT_Verb.Text = StringResources.GetResourceString(-753106361);
		lsvNotT_Desc.Text = StringResources.GetResourceString(-753093010);
		//
		// tabPanelBlock2Main
		//
		this.tabPanelBlock2Main.Controls.Add(this.textEditorControl1_Main);
		this.tabPanelBlock2Main.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tabPanelBlock2Main.Location = new System.Drawing.Point(0, 26);
		// The tick count is appended so that panels created at different moments get different
		// names; two created within the same tick would share a name.
		this.tabPanelBlock2Main.Name = StringResources.GetResourceString(-753091459) + Environment.TickCount;
		this.tabPanelBlock2Main.Padding = new System.Windows.Forms.Padding(1);
		this.tabPanelBlock2Main.Size = new System.Drawing.Size(833, 252);
		// The panel background is a gradient from BackColor1 to BackColor2, drawn at the 90-degree
		// angle set below.
		this.tabPanelBlock2Main.Style.BackColor1.Color = System.Drawing.Color.FromArgb(((int)(((byte)(142)))), ((int)(((byte)(179)))), ((int)(((byte)(231)))));
		this.tabPanelBlock2Main.Style.BackColor2.Color = System.Drawing.Color.FromArgb(((int)(((byte)(223)))), ((int)(((byte)(237)))), ((int)(((byte)(254)))));
		this.tabPanelBlock2Main.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.tabPanelBlock2Main.Style.BorderColor.Color = System.Drawing.Color.FromArgb(((int)(((byte)(59)))), ((int)(((byte)(97)))), ((int)(((byte)(156)))));
		// A border line is drawn on the left, top and bottom sides only.
		this.tabPanelBlock2Main.Style.BorderSide = ((DevComponents.DotNetBar.eBorderSide)(((DevComponents.DotNetBar.eBorderSide.Left | DevComponents.DotNetBar.eBorderSide.Top)
					| DevComponents.DotNetBar.eBorderSide.Bottom)));
		this.tabPanelBlock2Main.Style.GradientAngle = 90;
		this.tabPanelBlock2Main.TabIndex = 1;
		this.tabPanelBlock2Main.TabItem = this.tabItem;
		// The list is added after the editor; WinForms docks the most recently added control
		// first, so the list takes its 300-pixel strip on the right and the Fill editor gets the
		// rest.
		this.tabPanelBlock2Main.Controls.Add(lsvPbNotT);
		// 
		// tabItem
		// 
		this.tabItem.AttachedControl = this.tabPanelBlock2Main;
		this.tabItem.Name = string.Empty;
		this.tabItem.Text = caption;
		    
		// The tab control is shown, the tab is added, the layout is recalculated, and then the new
		// tab is selected so that it comes to the front.
		TabControl1.Show();
		TabControl1.Tabs.Add(this.tabItem);
		TabControl1.RecalcLayout();
		TabControl1.SelectedTab = this.tabItem;
		
		this.tabControl = TabControl1;
		return this;
	}
	
	public void RefreshView()
	{
		textEditorControl1_Main.Refresh();
	}
	
	/// <summary>
	/// Loads the file into the editor; the two flags are passed through to the editor's LoadFile
	/// overload.
	/// </summary>
	public void OpenFile(string file)
	{
		if(textEditorControl1_Main != null)
		{
			this.textEditorControl1_Main.LoadFile(file, false, true);
		}
	}
	
	/// <summary>
	/// Sets the editor's encoding to Windows code page 1252 before saving, so the file is written
	/// in that code page whatever encoding was set before, and the editor keeps that encoding
	/// afterwards.
	/// </summary>
	public void SaveFile(string FileName)
	{
		if (this.textEditorControl1_Main != null)
		{
		this.textEditorControl1_Main.Encoding = System.Text.Encoding.GetEncoding(1252);
		this.textEditorControl1_Main.SaveFile(FileName);
		}
	}
	
	public void BeginUndoGroup()
	{
	}
	
	public bool CanUndo()
	{
		// Reports the editor's EnableUndo property.
		return textEditorControl1_Main.EnableUndo;
	}
	
	public void FocusEditor()
	{
		textEditorControl1_Main.Focus();
	}
	
	public Encoding GetEncoding()
	{
		return textEditorControl1_Main.Encoding;
	}
	
	public void SetEncoding(Encoding encoding)
	{
		textEditorControl1_Main.Encoding = encoding;
	}
	
	public bool GetShowSpaces()
	{
		return textEditorControl1_Main.ShowSpaces;
	}
	
	public void SetShowSpaces(bool value)
	{
		textEditorControl1_Main.ShowSpaces = value;
	}
	
	public bool GetShowLineNumbers()
	{
		return textEditorControl1_Main.ShowLineNumbers;
	}
	
	public void SetShowLineNumbers(bool value)
	{
		textEditorControl1_Main.ShowLineNumbers = value;
	}
	
	public bool GetShowTabs()
	{
		return textEditorControl1_Main.ShowTabs;
	}
	
	public void SetShowTabs(bool value)
	{
		textEditorControl1_Main.ShowTabs = value;
	}
	
	public bool GetShowEolMarkers()
	{
		return textEditorControl1_Main.ShowEOLMarkers;
	}
	
	public void SetShowEolMarkers(bool value)
	{
		textEditorControl1_Main.ShowEOLMarkers = value;
	}
	
	public bool GetShowBackgroundLines()
	{
		return textEditorControl1_Main.ShowBackgroundLines;
	}
	
	public void SetShowBackgroundLines(bool value)
	{
		textEditorControl1_Main.ShowBackgroundLines = value;
	}
	
	public bool HasUnsavedChanges()
	{
		return textEditorControl1_Main.IsDirty;
	}
	
	public void SetUnsavedChanges(bool value)
	{
		textEditorControl1_Main.IsDirty = value;
	}
	
	public bool GetIsReadOnly()
	{
		return textEditorControl1_Main.IsReadOnly;
	}
	
	public void SetIsReadOnly(bool value)
	{
		textEditorControl1_Main.IsReadOnly = value;
	}
	
	public string GetText()
	{
		return textEditorControl1_Main.Text;
	}
	
	public void SetText(string text)
	{
		textEditorControl1_Main.Text = text;
	}
	
	public TextEditorControl GetEditor()
	{
		return textEditorControl1_Main;
	}
	
	public void SetEditor(TextEditorControl editor)
	{
	}
	
	public TabItem GetTab()
	{
		return tabItem;
	}
	
	public void SetTab(TabItem tab)
	{
		tabItem = tab;
	}
	
	public TabControlPanel GetTabPanel()
	{
		return tabPanelBlock2Main;
	}
	
	public void SetTabPanel(TabControlPanel panel)
	{
		tabPanelBlock2Main = panel;
	}
	
	public DevComponents.DotNetBar.TabControl GetTabControl()
	{
		return tabControl;
	}
	
	public void SetTabControl(DevComponents.DotNetBar.TabControl control)
	{
		tabControl = control;
	}
	
	public void AddColorLineHandler(TextView.ColorLineHandler handler)
	{
		ColorLine += handler;
	}
	
	public void RemoveColorLineHandler(TextView.ColorLineHandler handler)
	{
		ColorLine -= handler;
	}
	
	public void AddDrawWordHandler(TextView.DrawWordHandler handler)
	{
		DrawWord += handler;
	}
	
	public void RemoveDrawWordHandler(TextView.DrawWordHandler handler)
	{
		DrawWord -= handler;
	}
	
	public void AddClickHandler(EventHandler handler)
	{
		EditorClicked += handler;
	}
	
	public void RemoveClickHandler(EventHandler handler)
	{
		EditorClicked -= handler;
	}
	
	public void AddMouseClickHandler(MouseEventHandler handler)
	{
		EditorMouseClick += handler;
	}
	
	public void RemoveMouseClickHandler(MouseEventHandler handler)
	{
		EditorMouseClick -= handler;
	}
	
	public void AddActivatedHandler(EventHandler handler)
	{
		Activated += handler;
	}
	
	public void RemoveActivatedHandler(EventHandler handler)
	{
		Activated -= handler;
	}
	
	public void AddModifiedChangedHandler(EventHandler handler)
	{
		ModifiedChanged += handler;
	}
	
	public void RemoveModifiedChangedHandler(EventHandler handler)
	{
		ModifiedChanged -= handler;
	}
	
	public bool Undo()
	{
		this.textEditorControl1_Main.Undo();
		return true;
	}
	
	public void DisposeControls()
	{
		textEditorControl1_Main.Dispose();
	}
	
	public void SyncWith(IDocumentTab other)
	{
	}
	
	public void CopyOptionsFrom(IDocumentTab other)
	{
		SyncWith(other);
	}
	
	public void CopyStateFrom(IDocumentTab other)
	{
		SyncWith(other);
	}
	
	public bool NeedsDataView()
	{
		return false;
	}
	
	public void SetSmartIndent(bool value)
	{
		// true selects smart indentation and false selects auto indentation; there is no path to
		// the editor's other indent styles.
		textEditorControl1_Main.IndentStyle = value ? ICSharpCode.TextEditor.Document.IndentStyle.Smart : ICSharpCode.TextEditor.Document.IndentStyle.Auto;
	}
	
	public void SetIndentOption(bool value)
	{
		SetSmartIndent(value);
	}
	
	// Split views exist only in EditorTab5.
	public void ToggleSplit()
	{
	}
	
	public void SplitVertically()
	{
	}
	
	public void Unsplit()
	{
	}
	
	public void SelectAll()
	{
		TextArea area = textEditorControl1_Main.ActiveTextAreaControl.TextArea;
		// TextLocation takes the column first and the line second; the end point is found by
		// converting the text length into a line and column.
		area.SelectionManager.SetSelection(new TextLocation(0, 0), area.Document.OffsetToPosition(area.Document.TextLength));
	}
	
	public void Cut()
	{
		// Passes null sender and arguments; the clipboard handler acts on the active text area's
		// current selection.
		textEditorControl1_Main.ActiveTextAreaControl.TextArea.ClipboardHandler.Cut(null, null);
	}
	
	public void Copy()
	{
		textEditorControl1_Main.ActiveTextAreaControl.TextArea.ClipboardHandler.Copy(null, null);
	}
	
	public void Paste()
	{
		textEditorControl1_Main.ActiveTextAreaControl.TextArea.ClipboardHandler.Paste(null, null);
	}
	
	public void DeleteSelection()
	{
		textEditorControl1_Main.ActiveTextAreaControl.TextArea.ClipboardHandler.Delete(null, null);
	}
	
	public void EndUndoGroup()
	{
	}
	
	public System.Drawing.Printing.PrintDocument GetPrintDocument()
	{
		return textEditorControl1_Main.PrintDocument;
	}
	
	public void SetPrintDocument(System.Drawing.Printing.PrintDocument value)
	{
	}
	
	// The tab has one editor: it is the first one, and there is no second, third or fourth editor.
	public TextEditorControl GetFirstEditor()
	{
		return textEditorControl1_Main;
	}
	
	public void SetFirstEditor(TextEditorControl value)
	{
	}
	
	public TextEditorControl GetSecondEditor()
	{
		return null;
	}
	
	public void SetSecondEditor(TextEditorControl value)
	{
	}
	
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
	
	/// <summary>
	/// Inserts the first selected row's label, not its description, at the caret as one undo step,
	/// selects the inserted text, puts the caret after it and scrolls it into view.
	/// </summary>
	private void lsvPbNotT_DoubleClick(object sender, EventArgs e)
	{
		// Returns without changes when no row is selected, for example after a double-click on
		// empty space in the list.
		if (lsvPbNotT.SelectedItems == null || lsvPbNotT.SelectedItems.Count == 0)
		{
			return;
		}
		string label = lsvPbNotT.SelectedItems[0].Text;
		TextAreaControl area = textEditorControl1_Main.ActiveTextAreaControl;
		
		// The insertion is wrapped in an undo group so one Undo removes the whole label.
		area.Document.UndoStack.StartUndoGroup();
		TextLocation start = new TextLocation(area.Caret.Column, area.Caret.Line);
		// The label is inserted at the caret's offset; text before that offset is not shifted, so
		// start still marks the first inserted character afterwards.
		area.Document.Insert(area.Document.PositionToOffset(start), label);
		area.Document.UndoStack.EndUndoGroup();
		
		// Works out the end of the inserted text: if start is at offset 40 and the label has 6
		// characters, the selection runs from offset 40 to the position of offset 46.
		int offset = textEditorControl1_Main.Document.PositionToOffset(start);
		TextLocation end = textEditorControl1_Main.Document.OffsetToPosition(offset + label.Length);
		area.SelectionManager.SetSelection(start, end);
		// The caret is moved to the end of the selection so that further typing follows the label.
		area.Caret.Position = textEditorControl1_Main.Document.OffsetToPosition(offset + label.Length);
		area.ScrollToCaret();
		
		// Focus returns to the editor, since the double-click left it on the list.
		textEditorControl1_Main.Focus();
		textEditorControl1_Main.Refresh();
	}
	
	/// <summary>
	/// Called for each painted line; it may replace the line's brush, and leaves it unchanged when
	/// neither case applies.
	/// </summary>
	private void TextView_ColorLine(object sender, int lineNumber, ref Brush brush)
	{
		try
		{
			TextView view = (TextView)sender;
			// Reads the full text of the line numbered by lineNumber from the view's document.
			string line = view.Document.GetText(view.Document.GetLineSegment(lineNumber));
			// A new Regex is built from the resource pattern on every call, so painting a line
			// always recompiles the pattern.
			Regex regex = new Regex(StringResources.GetResourceString(-753093008));
			Match match = regex.Match(line);
			// A matching line is painted orange, and the method returns so the empty-line check is
			// skipped.
			if (match != null && match.Success)
			{
				brush = new SolidBrush(Color.Orange);
				return;
			}
			// An empty line gets a silver brush; a line that holds only spaces is not empty and
			// keeps the brush it had.
			if (line == string.Empty)
			{
				brush = new SolidBrush(Color.Silver);
			}
		}
		catch (Exception ex)
		{
			Console.WriteLine(ex.Message);
		}
	}
	
	public void InsertSharedEntry()
	{
	}
	
	/// <summary>
	/// Always false.
	/// </summary>
	public bool CanInsertSharedEntry()
	{
		return false;
	}
	
}//class
