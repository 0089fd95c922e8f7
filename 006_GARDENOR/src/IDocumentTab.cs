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
	IDocumentTab Open(string p0, string p1, DevComponents.DotNetBar.TabControl p2, System.Windows.Forms.ContextMenuStrip p3, string p4, GARDENOR.cSettings p5);
	void ToggleSplit();

	void SplitVertically();

	void Unsplit();

	void SelectAll();

	void Cut();

	void Copy();

	void Paste();

	void DeleteSelection();

	void RefreshView();

	 void OpenFile(string p0);

	 void SaveFile(string p0);

	void BeginUndoGroup();

	void EndUndoGroup();

	bool CanUndo();

	void FocusEditor();

	System.Text.Encoding GetEncoding();

	 void SetEncoding(System.Text.Encoding p0);

	bool GetShowSpaces();

	 void SetShowSpaces(bool p0);

	bool GetShowLineNumbers();

	 void SetShowLineNumbers(bool p0);

	 bool GetShowTabs();

	 void SetShowTabs(bool p0);

	 bool GetShowEolMarkers();

	 void SetShowEolMarkers(bool p0);

	 bool GetShowBackgroundLines();

	 void SetShowBackgroundLines(bool p0);

	 bool HasUnsavedChanges();

	 void SetUnsavedChanges(bool p0);

	 bool GetIsReadOnly();

	 void SetIsReadOnly(bool p0);

	 string GetText();


	 void SetText(string p0);

	PrintDocument GetPrintDocument();

	 void SetPrintDocument(PrintDocument p0);

	 TextEditorControl GetEditor();

	 void SetEditor(TextEditorControl p0);

	/// <summary>
	/// The editors of the tab's panes, first to fourth; a tab with fewer panes returns null for the
	/// rest. Edit commands act on GetEditor, the one that has focus.
	/// </summary>
	TextEditorControl GetFirstEditor();

	void SetFirstEditor(TextEditorControl p0);

	TextEditorControl GetSecondEditor();

	void SetSecondEditor(TextEditorControl p0);

	TextEditorControl GetThirdEditor();

	 void SetThirdEditor(TextEditorControl p0);

	TextEditorControl GetFourthEditor();

	void SetFourthEditor(TextEditorControl p0);

	 TabItem GetTab();

	 void SetTab(TabItem p0);

	 TabControlPanel GetTabPanel();

	void SetTabPanel(TabControlPanel p0);

	DevComponents.DotNetBar.TabControl GetTabControl();

	void SetTabControl(DevComponents.DotNetBar.TabControl p0);

	/// <summary>
	/// Each Add call has a matching Remove. Remove must receive the same delegate instance that was
	/// added, or the handler stays attached.
	/// </summary>
	void AddColorLineHandler(ColorLineHandler p0);

	 void RemoveColorLineHandler(ColorLineHandler p0);

	void AddDrawWordHandler(DrawWordHandler p0);

	 void RemoveDrawWordHandler(DrawWordHandler p0);

	void AddClickHandler(EventHandler p0);

	void RemoveClickHandler(EventHandler p0);

	void AddMouseClickHandler(MouseEventHandler p0);

	void RemoveMouseClickHandler(MouseEventHandler p0);

	 void AddActivatedHandler(EventHandler p0);

	 void RemoveActivatedHandler(EventHandler p0);

	 void AddModifiedChangedHandler(EventHandler p0);

	 void RemoveModifiedChangedHandler(EventHandler p0);

	/// <summary>
	/// This is a separate member from CanUndo. Keep both if the interface changes.
	/// </summary>
	bool Undo();

	void DisposeControls();

	 void SetLinkedTab(IDocumentTab p0);

	/// <summary>
	/// Takes over the text and options of another tab (moving a tab between panes).
	/// </summary>
	void CopyStateFrom(IDocumentTab p0);

	/// <summary>
	/// True when the document is not saved without an attached data view.
	/// </summary>
	bool NeedsDataView();

	void SetIndentOption(bool p0);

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
