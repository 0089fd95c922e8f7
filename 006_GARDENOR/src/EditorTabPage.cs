/*
 * Hosts a multi-pane text editor control inside a DotNetBar tab and exposes it through
 * IDocumentTab. Open must run first: it builds the tab, its panel and the pane control, adds the
 * tab to the given tab control and selects it. Several members read the pane control without a
 * null check and throw if called before Open; the others return false, null or a default. Editing
 * commands act only on the pane that has focus, while text, display options and the
 * unsaved-changes baseline go to the pane control as a whole. Handler lists are changed with a
 * compare-and-swap loop, so adds and removes from different threads don't lose each other's
 * updates.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Text;
using DevComponents.DotNetBar;
using ICSharpCode.TextEditor;
using static ICSharpCode.TextEditor.TextView;

using TabControl = DevComponents.DotNetBar.TabControl;

internal sealed class EditorTabPage : IDocumentTab
{
	/// <summary>
	/// The tab item; after Open its AttachedControl is tabPanel and the panel's TabItem points back
	/// to it.
	/// </summary>
	private TabItem tab;
	private TabControlPanel tabPanel;
	/// <summary>
	/// The tab control that hosts the tab; Open sets it.
	/// </summary>
	private TabControl tabControl;
	private AlignedEditorsControl editors;
	/// <summary>
	/// Null until SetFilePath is called; OpenFile and SaveFile take their own path and leave this
	/// unchanged.
	/// </summary>
	private string filePath = null;
	/// <summary>
	/// Handler chains that change only through the matching Add and Remove methods; clickHandlers
	/// is raised by the click hook installed in Open.
	/// </summary>
	private ColorLineHandler colorLineHandlers;
	private DrawWordHandler drawWordHandlers;
	private EventHandler clickHandlers;
	private MouseEventHandler mouseClickHandlers;
	private EventHandler activatedHandlers;
	private EventHandler modifiedChangedHandlers;

	#region Constructor

	public EditorTabPage()
	{
	}

	#endregion
	/// <summary>
	/// Builds a new panel, tab item and pane control on each call, replacing any held before, and
	/// returns this tab so the call can be chained.
	/// </summary>
	public IDocumentTab Open(string title, string fileName, TabControl tabs, ContextMenuStrip contextMenu, string option,
				GARDENOR.cSettings settings)
	{
		tabPanel = new TabControlPanel();

		this.tab = new TabItem();

		editors = new AlignedEditorsControl();

		this.editors.Dock = DockStyle.Fill;
		// A click on the panel raises the click handlers with the click's EventArgs; nothing is
		// raised when none are attached.
		this.editors.Click += delegate(object sender, EventArgs e)
		{
			if(clickHandlers != null)
			{
				this.clickHandlers(this, e);
			}
		};

		this.tabPanel.Controls.Add(this.editors );
		this.tabPanel.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tabPanel.Location = new System.Drawing.Point(0, 26);
		// The resource string plus the current tick count gives panels created on different ticks
		// different names.
		this.tabPanel.Name = StringResources.GetResourceString(-753091459) + Environment.TickCount;
		this.tabPanel.Padding = new System.Windows.Forms.Padding(1);
		this.tabPanel.Size = new System.Drawing.Size(833, 252);
		this.tabPanel.Style.BackColor1.Color = System.Drawing.Color.FromArgb(142, 179, 231);
		this.tabPanel.Style.BackColor2.Color = System.Drawing.Color.FromArgb(223, 237, 254);
		this.tabPanel.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
		this.tabPanel.Style.BorderColor.Color = System.Drawing.Color.FromArgb(59, 97, 156);
		this.tabPanel.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.Left | DevComponents.DotNetBar.eBorderSide.Right | DevComponents.DotNetBar.eBorderSide.Bottom;
		this.tabPanel.Style.GradientAngle = 90;
		this.tabPanel.TabIndex = 1;
		// The panel and the tab item are linked both ways so the tab control shows this panel when
		// the tab is selected.
		this.tabPanel.TabItem = this.tab;
		this.tab.AttachedControl = this.tabPanel;
		this.tab.Name = string.Empty;
		this.tab.Text = title;

		// The tab control is shown, the tab added and the layout recalculated before selection, so
		// the new tab appears and becomes the active one.
		tabs.Show();
		tabs.Tabs.Add(this.tab);
		tabs.RecalcLayout();
		tabs.SelectedTab = this.tab;
		this.tabControl = tabs;

		return this;
	}

	public string GetFilePath( )
	{
		return filePath;
	}

	public void SetFilePath( string path )
	{
		filePath = path;
	}

	internal void AlignAllPanes( )
	{
		if (editors != null)
		{
			editors.AlignAllPanes();
		}
	}

	public void ToggleSplit( )
	{
	}

	public void SplitVertically( )
	{
	}

	public void Unsplit( )
	{
	}

	/// <summary>
	/// Selects the whole text of the focused pane; nothing happens when no pane has focus or the
	/// whole text is already selected.
	/// </summary>
	public void SelectAll( )
	{
		if(GetEditor() != null)
		{
			// Turned off so that moving the caret below does not clear the selection being made.
			GetEditor().ActiveTextAreaControl.TextArea.AutoClearSelection = false;

			ICSharpCode.TextEditor.TextLocation startPosition = new ICSharpCode.TextEditor.TextLocation(0, 0);
			ICSharpCode.TextEditor.TextLocation endPosition = GetEditor().ActiveTextAreaControl.TextArea.Document.OffsetToPosition(GetEditor( ).ActiveTextAreaControl.TextArea.Document.TextLength);

			// Returns early when the first selection already runs from the start to this end, so a
			// repeated select-all leaves caret and selection as they are.
			if( GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.HasSomethingSelected &&
				GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.SelectionCollection[0].StartPosition == startPosition &&
				GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.SelectionCollection[0].EndPosition == endPosition )
			{
				return;
			}

			// The caret goes to a valid position on the last line before the selection is extended
			// from the start to the end.
			GetEditor().ActiveTextAreaControl.TextArea.Caret.Position = GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.NextValidPosition(endPosition.Y);
			GetEditor().ActiveTextAreaControl.TextArea.SelectionManager.ExtendSelection(startPosition, endPosition);
			// Stores the caret's column as the one that up and down movement keeps.
			GetEditor().ActiveTextAreaControl.TextArea.SetDesiredColumn();
		}
	}

	/// <summary>
	/// Cut, Copy, Paste and DeleteSelection call the focused pane's clipboard handler with null
	/// sender and arguments, and do nothing when no pane has focus.
	/// </summary>
	public void Cut( )
	{
		if(GetEditor() != null)
		{
			GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Cut(null, null);
		}
	}

	public void Copy( )
	{
		if(GetEditor() != null)
		{
			GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Copy(null, null);
		}
	}

	public void Paste( )
	{
		if(GetEditor() != null)
		{
			GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Paste(null, null);
		}
	}

	public void RefreshView( )
	{
		editors.Refresh( );
	}

	/// <summary>
	/// Reads the whole file as Windows-1252 into every pane, then resets the baseline so the loaded
	/// text counts as unchanged; resetting first would let the new text count as an edit.
	/// </summary>
	public void OpenFile(string path)
	{
		SetText(System.IO.File.ReadAllText(path, System.Text.Encoding.GetEncoding(1252)));
		SetUnsavedChanges(false);
	}

	/// <summary>
	/// Overwrites the file with all text as Windows-1252; if the write throws, the baseline reset
	/// is not reached and the unsaved state stays as it was.
	/// </summary>
	public void SaveFile(string path)
	{
		System.IO.File.WriteAllText(path, GetText(), System.Text.Encoding.GetEncoding(1252));
		SetUnsavedChanges(false);
	}

	public bool CanUndo()
	{
		// False when no pane has focus; otherwise the focused pane's EnableUndo value.
		return GetEditor() != null ? GetEditor().EnableUndo : false;
	}

	public void FocusEditor( )
	{
		this.editors.Focus( );
	}

	public bool GetShowSpaces()
	{
		// Reads the show-spaces flag of the panes.
		return this.editors != null ? this.editors.GetShowSpaces() : false;
	}

	public void SetShowSpaces( bool value )
	{
		if(this.editors != null)
		{
			this.editors.SetShowSpaces(value);
		}
	}

	/// <summary>
	/// Each display-option getter returns false before Open, and each setter does nothing before
	/// Open.
	/// </summary>
	public bool GetShowLineNumbers()
	{
		return editors != null ? editors.GetShowLineNumbers() : false;
	}

	public void SetShowLineNumbers(bool value)
	{
		if (editors != null)
		{
			editors.SetShowLineNumbers(value);
		}
	}

	public bool GetShowTabs( )
	{
		return editors != null ? editors.GetShowTabs() : false;
	}

	public void SetShowTabs( bool value )
	{
		if (editors != null)
		{
			editors.SetShowTabs(value);
		}
	}

	public bool GetShowEolMarkers( )
	{
		return editors != null ? editors.GetShowEndOfLineMarkers() : false;
	}

	public void SetShowEolMarkers( bool value )
	{
		if (editors != null)
		{
			editors.SetShowEndOfLineMarkers(value);
		}
	}

	public bool GetShowBackgroundLines( )
	{
		return editors != null ? editors.GetShowBackgroundLines() : false;
	}

	public void SetShowBackgroundLines( bool value )
	{
		if (editors != null)
		{
			editors.SetShowBackgroundLines(value);
		}
	}

	public bool HasUnsavedChanges( )
	{
		// Reports whether the panes hold changes since the last baseline reset.
		return editors.HasUnsavedChanges();
	}

	public void SetUnsavedChanges( bool value )
	{
		// Resets the panes' change baseline with the given flag; OpenFile and SaveFile both call
		// this with false.
		editors.ResetBaseline(value);
	}

	public bool GetIsReadOnly( )
	{
		return false;
	}

	public void SetIsReadOnly( bool value )
	{
	}

	#region Helpers

	/// <summary>
	/// Null before Open; SetText below ignores calls made before Open.
	/// </summary>
	public string GetText( )
	{
		return editors != null ? this.editors.GetContent() : null;
	}

	public void SetText( string value )
	{
		if (editors != null)
		{
			this.editors.SetContent(value);
		}
	}

	#endregion

	/// <summary>
	/// Throws before Open; after it, returns the focused pane, which may be null, and every editing
	/// command here checks for that.
	/// </summary>
	public ICSharpCode.TextEditor.TextEditorControl GetEditor( )
	{
		return this.editors.GetFocusedEditor( );
	}

	public void SetEditor( ICSharpCode.TextEditor.TextEditorControl editor )
	{
		;
	}

	public TabItem GetTab( )
	{
		return this.tab;
	}

	public void SetTab( TabItem value )
	{
		this.tab = value;
	}

	public TabControlPanel GetTabPanel( )
	{
		return this.tabPanel;
	}

	public void SetTabPanel( TabControlPanel panel )
	{
		this.tabPanel = panel;
	}

	public TabControl GetTabControl( )
	{
		return this.tabControl;
	}

	public void SetTabControl( TabControl tabs )
	{
		this.tabControl = tabs;
	}

	/// <summary>
	/// Reads the current chain, builds a new one with the handler added, and CompareExchange stores
	/// it only if the field still holds the chain that was read. CompareExchange returns the value
	/// it found, so a change made by another thread in between makes the loop read again and retry.
	/// Combining with a null chain yields the handler alone.
	/// </summary>
	public void AddColorLineHandler( ColorLineHandler handler )
	{
		ColorLineHandler previous;
		ColorLineHandler current = this.colorLineHandlers;
		do
		{
			previous = current;
			ColorLineHandler combined = (ColorLineHandler)Delegate.Combine(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<ColorLineHandler>(
					ref this.colorLineHandlers, combined, previous);
		} while(current != (object)previous);
	}

	/// <summary>
	/// Same retry loop as the add; Delegate.Remove drops the last occurrence of the handler,
	/// returns the chain unchanged when it is absent, and yields null when nothing is left.
	/// </summary>
	public void RemoveColorLineHandler( ColorLineHandler handler )
	{
		ColorLineHandler previous;
		ColorLineHandler current = this.colorLineHandlers;
		do
		{
			previous = current;
			ColorLineHandler combined = (ColorLineHandler)Delegate.Remove(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<ColorLineHandler>(
					ref this.colorLineHandlers, combined, previous);
		} while(current != (object)previous);
	}

	/// <summary>
	/// The remaining Add and Remove pairs use the same compare-and-swap loop on their own fields.
	/// </summary>
	public void AddDrawWordHandler( DrawWordHandler handler )
	{
		DrawWordHandler previous;
		DrawWordHandler current = this.drawWordHandlers;
		do
		{
			previous = current;
			DrawWordHandler combined = (DrawWordHandler)Delegate.Combine(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<DrawWordHandler>(
					ref this.drawWordHandlers, combined, previous);
		} while(current != (object)previous);
	}

	public void RemoveDrawWordHandler( DrawWordHandler handler )
	{
		DrawWordHandler previous;
		DrawWordHandler current = this.drawWordHandlers;
		do
		{
			previous = current;
			DrawWordHandler combined = (DrawWordHandler)Delegate.Remove(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<DrawWordHandler>(
					ref this.drawWordHandlers, combined, previous);
		} while(current != (object)previous);
	}

	public void AddClickHandler( EventHandler handler )
	{
		EventHandler previous;
		EventHandler current = this.clickHandlers;
		do
		{
			previous = current;
			EventHandler combined = (EventHandler)Delegate.Combine(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<EventHandler>(
					ref this.clickHandlers, combined, previous);
		} while(current != (object)previous);
	}

	public void RemoveClickHandler( EventHandler handler )
	{
		EventHandler previous;
		EventHandler current = this.clickHandlers;
		do
		{
			previous = current;
			EventHandler combined = (EventHandler)Delegate.Remove(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<EventHandler>(
					ref this.clickHandlers, combined, previous);
		} while(current != (object)previous);
	}

	public void AddMouseClickHandler( MouseEventHandler handler )
	{
		MouseEventHandler previous;
		MouseEventHandler current = mouseClickHandlers;
		do
		{
			previous = current;
			MouseEventHandler combined = (MouseEventHandler)Delegate.Combine(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<MouseEventHandler>(
					ref mouseClickHandlers, combined, previous);
		} while(current != (object)previous);
	}

	public void RemoveMouseClickHandler( MouseEventHandler handler )
	{
		MouseEventHandler previous;
		MouseEventHandler current = mouseClickHandlers;
		do
		{
			previous = current;
			MouseEventHandler combined = (MouseEventHandler)Delegate.Remove(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<MouseEventHandler>(
					ref mouseClickHandlers, combined, previous);
		} while(current != (object)previous);
	}

	public void AddActivatedHandler( EventHandler handler )
	{
		EventHandler previous;
		EventHandler current = activatedHandlers;
		do
		{
			previous = current;
			EventHandler combined = (EventHandler)Delegate.Combine(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<EventHandler>(
					ref activatedHandlers, combined, previous);
		} while(current != (object)previous);
	}

	public void RemoveActivatedHandler( EventHandler handler )
	{
		EventHandler previous;
		EventHandler current = activatedHandlers;
		do
		{
			previous = current;
			EventHandler combined = (EventHandler)Delegate.Remove(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<EventHandler>(
					ref activatedHandlers, combined, previous);
		} while(current != (object)previous);
	}

	public void AddModifiedChangedHandler( EventHandler handler )
	{
		EventHandler previous;
		EventHandler current = modifiedChangedHandlers;
		do
		{
			previous = current;
			EventHandler combined = (EventHandler)Delegate.Combine(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<EventHandler>(
					ref modifiedChangedHandlers, combined, previous);
		} while(current != (object)previous);
	}

	public void RemoveModifiedChangedHandler( EventHandler handler )
	{
		EventHandler previous;
		EventHandler current = modifiedChangedHandlers;
		do
		{
			previous = current;
			EventHandler combined = (EventHandler)Delegate.Remove(previous, handler);
			current = System.Threading.Interlocked.CompareExchange<EventHandler>(
					ref modifiedChangedHandlers, combined, previous);
		} while(current != (object)previous);
	}


	public void DeleteSelection( )
	{
		if(GetEditor() != null)
		{
			GetEditor().ActiveTextAreaControl.TextArea.ClipboardHandler.Delete(null, null);
		}
	}


	/// <summary>
	/// The focused pane's encoding, or Windows-1252, the same code page OpenFile and SaveFile use,
	/// when no pane has focus.
	/// </summary>
	public Encoding GetEncoding( )
	{
		if(GetEditor() != null)
		{
			return GetEditor().Encoding;
		}

		return System.Text.Encoding.GetEncoding(1252);
	}

	public void SetEncoding( Encoding encoding )
	{
		if(GetEditor() != null)
		{
			GetEditor().Encoding = encoding;
		}
	}

	/// <summary>
	/// Undoes in the focused pane only and reports true in either case.
	/// </summary>
	public bool Undo( )
	{
		if(GetEditor( ) != null)
		{
			GetEditor( ).Undo( );
		}

		return true;
	}

	/// <summary>
	/// The four pane getters read the pane control directly and throw before Open.
	/// </summary>
	public ICSharpCode.TextEditor.TextEditorControl GetFirstEditor()
	{
		return editors.GetFirstEditor();
	}

	public void SetFirstEditor(ICSharpCode.TextEditor.TextEditorControl editor)
	{
		;
	}

	public ICSharpCode.TextEditor.TextEditorControl GetSecondEditor()
	{
		return editors.GetSecondEditor();
	}

	public void SetSecondEditor(ICSharpCode.TextEditor.TextEditorControl editor)
	{
		;
	}

	public ICSharpCode.TextEditor.TextEditorControl GetThirdEditor()
	{
		return editors.GetThirdEditor();
	}

	public void SetThirdEditor(ICSharpCode.TextEditor.TextEditorControl editor)
	{
		;
	}

	public ICSharpCode.TextEditor.TextEditorControl GetFourthEditor()
	{
		return editors.GetFourthEditor();
	}

	public void SetFourthEditor(ICSharpCode.TextEditor.TextEditorControl editor)
	{
		;
	}

	/// <summary>
	/// Disposes each pane that exists and is not already disposed, then the tab item, then the
	/// panel last.
	/// </summary>
	public void DisposeControls()
	{
		if (editors.GetFirstEditor() != null && !editors.GetFirstEditor().IsDisposed)
		{
			editors.GetFirstEditor().Dispose();
		}

		if (editors.GetSecondEditor() != null && !editors.GetSecondEditor().IsDisposed)
		{
			editors.GetSecondEditor().Dispose();
		}

		if (editors.GetThirdEditor() != null && !editors.GetThirdEditor().IsDisposed)
		{
			editors.GetThirdEditor().Dispose();
		}

		if (editors.GetFourthEditor() != null && !editors.GetFourthEditor().IsDisposed)
		{
			editors.GetFourthEditor().Dispose();
		}

		if (tab != null)
		{
			tab.Dispose();
		}

		if (tabPanel != null && !tabPanel.IsDisposed)
		{
			tabPanel.Dispose();
		}
	}

	public void BeginUndoGroup()
	{
	}

	public void EndUndoGroup()
	{
	}

	public System.Drawing.Printing.PrintDocument GetPrintDocument()
	{
		return null;
	}

	public void SetPrintDocument(System.Drawing.Printing.PrintDocument value)
	{
	}

	public void CopyOptionsFrom(IDocumentTab other)
	{
		DocumentTabs.CopyOptions(this, other);
	}

	/// <summary>
	/// Copies nothing beyond what CopyOptionsFrom copies.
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

	public void SetIndentOption(bool value)
	{
		this.SetSmartIndent(value);
	}

	public void InsertSharedEntry()
	{
		// Inserts markers into the panes; CanInsertSharedEntry below always reports true regardless.
		editors.InsertMarkers();
	}

	public bool CanInsertSharedEntry()
	{
		return true;
	}
}
