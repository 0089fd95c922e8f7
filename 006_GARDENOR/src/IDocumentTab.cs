using System;
using System.Text;
using System.Windows.Forms;
using System.Drawing.Printing;
using GARDENOR;
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;
using static ICSharpCode.TextEditor.TextView;
using DevComponents.DotNetBar;


public interface IDocumentTab
{
	/// <summary>
	/// Returns an IDocumentTab rather than void, so callers use the returned instance as the open
	/// tab.
	/// </summary>
	IDocumentTab Open(string title, string text, DevComponents.DotNetBar.TabControl tabControl, System.Windows.Forms.ContextMenuStrip contextMenu, string profile, GARDENOR.cSettings settings);
	void ToggleSplit();

	void SplitVertically();

	void Unsplit();

	void SelectAll();

	void Cut();

	void Copy();

	void Paste();

	void DeleteSelection();

	void RefreshView();

	 void OpenFile(string fileName);

	 void SaveFile(string fileName);

	void BeginUndoGroup();

	void EndUndoGroup();

	bool CanUndo();

	void FocusEditor();

	System.Text.Encoding GetEncoding();

	 void SetEncoding(System.Text.Encoding encoding);

	bool GetShowSpaces();

	 void SetShowSpaces(bool value);

	bool GetShowLineNumbers();

	 void SetShowLineNumbers(bool value);

	 bool GetShowTabs();

	 void SetShowTabs(bool value);

	 bool GetShowEolMarkers();

	 void SetShowEolMarkers(bool value);

	 bool GetShowBackgroundLines();

	 void SetShowBackgroundLines(bool value);

	 bool HasUnsavedChanges();

	 void SetUnsavedChanges(bool value);

	 bool GetIsReadOnly();

	 void SetIsReadOnly(bool value);

	 string GetText();


	 void SetText(string text);

	PrintDocument GetPrintDocument();

	 void SetPrintDocument(PrintDocument printDocument);

	 TextEditorControl GetEditor();

	 void SetEditor(TextEditorControl editor);

	/// <summary>
	/// The editors of the tab's panes, first to fourth; a tab with fewer panes returns null for the
	/// rest. Edit commands act on GetEditor, the one that has focus.
	/// </summary>
	TextEditorControl GetFirstEditor();

	void SetFirstEditor(TextEditorControl editor);

	TextEditorControl GetSecondEditor();

	void SetSecondEditor(TextEditorControl editor);

	TextEditorControl GetThirdEditor();

	 void SetThirdEditor(TextEditorControl editor);

	TextEditorControl GetFourthEditor();

	void SetFourthEditor(TextEditorControl editor);

	 TabItem GetTab();

	 void SetTab(TabItem tab);

	 TabControlPanel GetTabPanel();

	void SetTabPanel(TabControlPanel panel);

	DevComponents.DotNetBar.TabControl GetTabControl();

	void SetTabControl(DevComponents.DotNetBar.TabControl tabControl);

	/// <summary>
	/// Each Add call has a matching Remove. Remove must receive the same delegate instance that was
	/// added, or the handler stays attached.
	/// </summary>
	void AddColorLineHandler(ColorLineHandler handler);

	 void RemoveColorLineHandler(ColorLineHandler handler);

	void AddDrawWordHandler(DrawWordHandler handler);

	 void RemoveDrawWordHandler(DrawWordHandler handler);

	void AddClickHandler(EventHandler handler);

	void RemoveClickHandler(EventHandler handler);

	void AddMouseClickHandler(MouseEventHandler handler);

	void RemoveMouseClickHandler(MouseEventHandler handler);

	 void AddActivatedHandler(EventHandler handler);

	 void RemoveActivatedHandler(EventHandler handler);

	 void AddModifiedChangedHandler(EventHandler handler);

	 void RemoveModifiedChangedHandler(EventHandler handler);

	/// <summary>
	/// This is a separate member from CanUndo. Keep both if the interface changes.
	/// </summary>
	bool Undo();

	void DisposeControls();

	 void CopyOptionsFrom(IDocumentTab other);

	/// <summary>
	/// Takes over the text and options of another tab (moving a tab between panes).
	/// </summary>
	void CopyStateFrom(IDocumentTab other);

	/// <summary>
	/// True when the document is not saved without an attached data view.
	/// </summary>
	bool NeedsDataView();

	void SetIndentOption(bool smartIndent);

	 void InsertSharedEntry();

	bool CanInsertSharedEntry();
}

/// <summary>
/// The IDocumentTab work that several tab kinds do alike.
/// </summary>
internal static class DocumentTabs
{
	/// <summary>
	/// Takes over the text, the options and the unsaved-changes flag of another tab.
	/// </summary>
	public static void CopyOptions(IDocumentTab tab, IDocumentTab other)
	{
		tab.SetText(other.GetText());
		tab.SetShowBackgroundLines(other.GetShowBackgroundLines());
		tab.SetShowEolMarkers(other.GetShowEolMarkers());
		tab.SetShowSpaces(other.GetShowSpaces());
		tab.SetShowTabs(other.GetShowTabs());
		tab.SetShowLineNumbers(other.GetShowLineNumbers());
		tab.SetUnsavedChanges(other.HasUnsavedChanges());
	}
}
