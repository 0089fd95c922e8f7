/*
 * Hosts two text editors side by side for a combined document made of a header and two numbered
 * sections. LoadCombinedText splits the text, SplitSections routes each line by the section number
 * it derives from ReadAddressInt('G', …), and RealignBothEditors then calls AlignFrom repeatedly.
 * Each AlignFrom call inserts separator strings so that lines with the same 'P' marker number sit
 * on the same row in both editors. Edits re-run the marker balance check and a partial realign
 * through the TextChanged handlers, and the isUpdating flag keeps the control's own insertions
 * from re-entering those handlers. A single external scrollbar drives both editors' hidden
 * scrollbars, and GetCombinedText rebuilds the document from the header, the tailer boxes and both
 * editors.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Text;
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;
using System.IO;
using System.Text.RegularExpressions;

public sealed class SideBySideEditor : UserControl {
	#region Private Variables
	#region Program
	/// <summary>
	/// Progress cursor for RealignBothEditors: the line index from which the next AlignFrom call
	/// starts.
	/// </summary>
	private int syncLine;
	/// <summary>
	/// Marker number of the pair that AlignFrom is currently aligning, set while it scans for the
	/// first marker at or after its start line.
	/// </summary>
	private int matchNumber;
	/// <summary>
	/// Accumulated header section text, built line by line in SplitSections and written back first
	/// by BuildCombinedText.
	/// </summary>
	private string headerText = string.Empty;
	/// <summary>
	/// Snapshot used by HasUnsavedChanges; MarkSaved either clears it or sets it to the current
	/// composed text.
	/// </summary>
	private string savedText = string.Empty;
	/// <summary>
	/// Highest section number found by SplitSections; Control_Resize uses two columns only when it
	/// is above 1.
	/// </summary>
	private int sectionCount = 4;
	#endregion
	#region Private
	private bool hadError;
	/// <summary>
	/// Set while the control changes editor text itself, so that OnLeftTextChanged and
	/// OnRightTextChanged return at once instead of realigning on every programmatic insert.
	/// </summary>
	private bool isUpdating;
	/// <summary>
	/// Start at -1 so the first text change always counts as a changed line count and triggers a
	/// realign.
	/// </summary>
	private int lastLeftLineCount = -1;
	private int lastRightLineCount = -1;
	#endregion
	private IContainer components = null;
	private ICSharpCode.TextEditor.TextEditorControl parseTextEditor;
	private System.Windows.Forms.TextBox header1;
	private System.Windows.Forms.Panel panel1;
	private System.Windows.Forms.Panel panel3;
	private System.Windows.Forms.Button generateButton;
	private System.Windows.Forms.VScrollBar vScrollBar1;
	private ICSharpCode.TextEditor.TextEditorControl generateTextEditor;
	private System.Windows.Forms.Panel panel2;
	/// <summary>
	/// Despite its name this is a TextEditorControl; it starts hidden and SplitSections writes the
	/// header text into it.
	/// </summary>
	private ICSharpCode.TextEditor.TextEditorControl panel5;
	private System.Windows.Forms.Panel panel4;
	private System.Windows.Forms.Panel panel7;
	private System.Windows.Forms.Panel panel6;
	private System.Windows.Forms.TextBox tailer0;
	private System.Windows.Forms.TextBox tailer1;
	private System.Windows.Forms.Label label2;
	private System.Windows.Forms.Splitter splitter1;
	#endregion 

	#region Controller
	public SideBySideEditor() {
		InitializeComponent();
	}
	#endregion

	#region Assign Data to Controls
	public string GetCombinedText() {
		return ComposeText();
	}
	#endregion

	#region Assign Data to parseTextEditor
	public void SetCombinedText(string text) {
		LoadCombinedText(text);
	}
	#endregion

	public bool GetShowSpaces() {
		return parseTextEditor.ShowSpaces;
	}

	public void SetShowSpaces(bool val) {
		parseTextEditor.ShowSpaces = val;
		generateTextEditor.ShowSpaces = val;
	}

	public bool GetShowTabs() {
		return parseTextEditor.ShowTabs;
	}

	public void SetShowTabs(bool val) {
		parseTextEditor.ShowTabs = val;
		generateTextEditor.ShowTabs = val;
	}

	public bool GetShowEolMarkers() {
		return parseTextEditor.ShowEOLMarkers;
	}

	public void SetShowEolMarkers(bool val) {
		parseTextEditor.ShowEOLMarkers = val;
		generateTextEditor.ShowEOLMarkers = val;
	}

	public bool GetShowBackgroundLines() {
		return parseTextEditor.ShowBackgroundLines;
	}

	public void SetShowBackgroundLines(bool val) {
		parseTextEditor.ShowBackgroundLines = val;
		generateTextEditor.ShowBackgroundLines = val;
	}

	public bool GetShowLineNumbers() {
		return parseTextEditor.ShowLineNumbers;
	}

	public void SetShowLineNumbers(bool val) {
		parseTextEditor.ShowLineNumbers = val;
		generateTextEditor.ShowLineNumbers = val;
	}

	/// <summary>
	/// Returns null when focus is on any other child control, such as the header box or the button.
	/// </summary>
	public TextEditorControl GetActiveEditor() {
		if(ActiveControl is TextEditorControl) {
			return (TextEditorControl)ActiveControl;
		} else {
			return null;
		}
	}

	public TextEditorControl GetLeftEditor() {
		return parseTextEditor;
	}

	public TextEditorControl GetRightEditor() {
		return generateTextEditor;
	}

	private string ComposeText() {
		return BuildCombinedText();
	}

	#region Loading
	private void LoadCombinedText(string text) {
		isUpdating = true;
		// StringSplitOptions.None keeps empty entries, so blank lines survive as empty strings and
		// still count as lines in the editors.
		string[] contained = text.Split(new string[]{StringResources.GetResourceString(-753094808), StringResources.GetResourceString(-753093384)}, StringSplitOptions.None);
		// The return value is the highest section number seen: 0 with no section markers, 1 when
		// only the value 13 occurs, 2 once 14 occurs.
		sectionCount = SplitSections(contained);
		if(sectionCount > 1) {
			generateTextEditor.Visible = true;
		} else {
			generateTextEditor.Visible = false;
		}

		// Cleared before the resize and realign steps; AlignFrom sets and clears the flag itself
		// around its own edits.
		isUpdating = false;
		
		// Recomputes the column widths now that sectionCount may have changed between one and two
		// columns.
		Control_Resize(null, null);

		RealignBothEditors();
	}

	/// <summary>
	/// Reports failure only by letting File.ReadAllLines throw, for example on a missing or
	/// unreadable file; otherwise the lines are discarded and the result is true.
	/// </summary>
	public bool ValidateFile(string path) {
		File.ReadAllLines(path);
		return true;
	}

	/// <summary>
	/// Each loop repeats Replace until no occurrence is left, which also catches occurrences formed
	/// by a previous replacement. Three of the four resource strings map to the -753094808 resource
	/// and one maps to -753093384, the two delimiters that LoadCombinedText splits on.
	/// </summary>
	private string NormalizeText(string fText) {
		string iText = fText;
		while (iText.IndexOf(StringResources.GetResourceString(-753114976)) != -1) {
			iText = iText.Replace(StringResources.GetResourceString(-753114976), StringResources.GetResourceString(-753094808));
		}
		while (iText.IndexOf(StringResources.GetResourceString(-753114950)) != -1) {
			iText = iText.Replace(StringResources.GetResourceString(-753114950), StringResources.GetResourceString(-753094808));
		}
		while (iText.IndexOf(StringResources.GetResourceString(-753114953)) != -1) {
			iText = iText.Replace(StringResources.GetResourceString(-753114953), StringResources.GetResourceString(-753093384));
		}
		while (iText.IndexOf(StringResources.GetResourceString(-753114930)) != -1) {
			iText = iText.Replace(StringResources.GetResourceString(-753114930), StringResources.GetResourceString(-753094808));
		}
		return iText;
	}

	private string GetHeaderText() {
		return headerText;
	}

	private void SetHeaderText(string conProg) {
		headerText = conProg;
		// The pattern comes from a resource and is rebuilt on every call, and SplitSections calls
		// this once per header line.
		Match regularMatch = new Regex(StringResources.GetResourceString(-753025154)).Match(conProg);
		// A failed Match still reports the pattern's group count, and a failed group's Value is
		// empty, so text that does not match clears header1 whenever the pattern has a capture
		// group.
		if(regularMatch.Groups.Count > 0 && 
		   regularMatch.Groups.Count > 1) {
			header1.Text = regularMatch.Groups[1].Value;
		}
	}

	/// <summary>
	/// Writes the parts in this fixed order: header, tailer1, left editor, tailer0, right editor,
	/// then a closing resource string. Both editor texts pass through NormalizeText first.
	/// </summary>
	private string BuildCombinedText() {
		StringBuilder htmlBuilder = new StringBuilder();
		htmlBuilder.Append(GetHeaderText() + StringResources.GetResourceString(-753094808));
		htmlBuilder.Append(tailer1.Text + StringResources.GetResourceString(-753094808));
		htmlBuilder.Append(NormalizeText(parseTextEditor.Text));
		htmlBuilder.Append(tailer0.Text + StringResources.GetResourceString(-753094808));
		htmlBuilder.Append(NormalizeText(generateTextEditor.Text));
		htmlBuilder.Append(StringResources.GetResourceString(-753039928));
		return htmlBuilder.ToString();
	}

	/// <summary>
	/// Splits an array of lines and stores the sections in the matching editors.
	/// </summary>
	/// <param name="lines"></param>
	/// <returns></returns>
	private int FillEditors(string[] lines) {
		// Walks the lines once. Each line where ReadAddressInt('G', …) is 13 or 14 closes the
		// section collected so far (0 header, 1 left, 2 right) and opens section 13-12=1 or
		// 14-12=2. The marker line is stored in tailer1 or tailer0 instead of in the text.
		string sInfo = string.Empty;
		int edit = 0;
		bool fInfo = false;
		foreach (String str in lines) {
			if(AppPaths.ReadAddressInt('G', str) == 13 || 
			   AppPaths.ReadAddressInt('G', str) == 14) {
				// Maps 13 to section 1 and 14 to section 2.
				int nDit = AppPaths.ReadAddressInt('G', str) - 12;
				
				switch (edit) {
					case 0:
						SetHeaderText(sInfo);
						break;
					case 1:
						parseTextEditor.Text = sInfo;
						break;
					case 2:
						generateTextEditor.Text = sInfo;
						break;
				}

				switch (nDit) {
					case 1:
						tailer1.Text = str;
						// fInfo keeps the marker line itself out of sInfo; it is reset after the
						// next line that does not start with the -753106389 prefix.
						fInfo = true;
						parseTextEditor.Enabled = true;
						break;
					case 2:
						tailer0.Text = str;
						fInfo = true;
						generateTextEditor.Enabled = true;
						break;
				}
				sInfo = string.Empty;
				edit = nDit;
			}
			if (!str.StartsWith(StringResources.GetResourceString(-753106389))) {
				if (!fInfo) {
					sInfo = sInfo + str + StringResources.GetResourceString(-753094808);
				}
				fInfo = false;
			}
		}
		// Text left over after the last marker is written here only when that marker opened
		// section 2.
		if (sInfo != string.Empty && edit == 2) {
			generateTextEditor.Text = sInfo;
		}
		return edit;
	}
	#endregion

	private int SplitSections(string[] lines) {
		string sInfo = string.Empty;
		string eInfo = string.Empty;
		int edit = 0;
		int multEdit = 0;
		SetHeaderText(string.Empty);
		
		foreach (String str in lines) {
			// The section switch happens before the line is routed, so a marker line belongs to
			// the section it opens unless it starts with the -753106389 prefix.
			if (AppPaths.ReadAddressInt('G', str) == 13 || 
			    AppPaths.ReadAddressInt('G', str) == 14) {
				int nDit = 0; 
				nDit = AppPaths.ReadAddressInt('G', str) - 12;
				
				// Records the highest section opened, not the last one, so the order 14 then 13
				// still returns 2.
				if (nDit > multEdit) {
				   multEdit = nDit;
				}
				
				edit = nDit;
			} 
			
			switch (edit) {
				case 0:   
					// Header lines are appended through SetHeaderText, which rereads header1 from
					// the regex on every line.
					SetHeaderText(GetHeaderText() + str + StringResources.GetResourceString(-753094808));
					break;
				case 1: //1: parse; 2: generate
					// Lines starting with the -753106389 resource string are left out of both
					// editor sections; the header keeps them.
					if(!str.StartsWith(StringResources.GetResourceString(-753106389))) {
						sInfo = sInfo + str + StringResources.GetResourceString(-753094808);
					}
					break;
				case 2: 
					if(!str.StartsWith(StringResources.GetResourceString(-753106389))) {
						eInfo = eInfo + str + StringResources.GetResourceString(-753094808);
					}
					break;
				default:
					break;
			}
		}

		// Results are assigned once after the loop rather than per line, because every assignment
		// replaces the editor's whole text.
		panel5.Text = GetHeaderText();
		parseTextEditor.Text = sInfo; 
		generateTextEditor.Text = eInfo;  
		return multEdit;
	}
	
	/// <summary>
	/// A marker number counts as balanced when it occurs an even number of times across both
	/// editors together. The list acts as a toggle set: the first occurrence adds the number, the
	/// next removes it. For example, P5 on the left and P5 on the right leave the set empty, so the
	/// result is true. P5 three times leaves 5 behind, so the result is false. Lines where ReadAddressInt
	/// returns int.MaxValue carry no marker and are ignored.
	/// </summary>
	private bool AreMarkersBalanced() {
		// Works as a toggle set; Contains and Remove scan the list, so the cost grows with the
		// number of open markers.
		List<int> pDicValue = new List<int>(); 
		
		for(int i=0;i<parseTextEditor.Document.TotalNumberOfLines;i++) {
			string line = string.Empty;
			if(i < parseTextEditor.Document.TotalNumberOfLines) {
				line = parseTextEditor.Document.GetText(parseTextEditor.Document.GetLineSegment(i));
				
			} else {
				line = string.Empty;
			}
			
			int bsInfo = AppPaths.ReadAddressInt('P', line);
			if(bsInfo != int.MaxValue) {
				if(pDicValue.Contains(bsInfo)) {
					pDicValue.Remove(bsInfo);
				} else {
					pDicValue.Add(bsInfo);
				}
			}
		}

		for(int i=0;i<generateTextEditor.Document.TotalNumberOfLines;i++) {
			string line = string.Empty;
			if(i < generateTextEditor.Document.TotalNumberOfLines) {
				line = generateTextEditor.Document.GetText(generateTextEditor.Document.GetLineSegment(i));
			} else {
				line = string.Empty;
			}
			
			int bsInfo = AppPaths.ReadAddressInt('P', line);
			if(bsInfo != int.MaxValue) {
				if(pDicValue.Contains(bsInfo)) {
					pDicValue.Remove(bsInfo);
				} else {
					pDicValue.Add(bsInfo);
				}
			}
		}
		
		return pDicValue.Count == 0;
	}
	
	/// <summary>
	/// Both calls in UpdateErrorState receive the combined balance of both editors, whatever id is
	/// passed.
	/// </summary>
	private bool CheckMarkers(int id) {
		return AreMarkersBalanced();
	}

	private void RemoveBlankLines() {
		isUpdating = true;
		int maxLine = -1;

		if(parseTextEditor.Document.TotalNumberOfLines > maxLine) {
			maxLine = parseTextEditor.Document.TotalNumberOfLines;
		}

		if(generateTextEditor.Document.TotalNumberOfLines > maxLine) {
			maxLine = generateTextEditor.Document.TotalNumberOfLines;
		}
		
		for(int i=maxLine; i>0;i--) 		{
			string pString = string.Empty;
			string gString = string.Empty;
			string pStringZh = string.Empty;
			string gStringZh = string.Empty;
			try {
				// An index at or past an editor's line count reads as empty, so a row that exists
				// in only one editor counts as blank on the other side.
				if(i < parseTextEditor.Document.TotalNumberOfLines) {
					pString = parseTextEditor.Document.GetText(parseTextEditor.Document.GetLineSegment(i));
				} else {
					pString = string.Empty;
				}

				if(i < generateTextEditor.Document.TotalNumberOfLines) {
					gString = generateTextEditor.Document.GetText(generateTextEditor.Document.GetLineSegment(i));
				} else {
					gString = string.Empty;
				}
			} catch (Exception) {
				break;
			}
			
			// pStringZh and gStringZh stay empty here, so the test rests on pString and gString.
			if (pString == string.Empty &&
			    gString == string.Empty &&
			    pStringZh == string.Empty &&
			    gStringZh == string.Empty) {
				// The same location is applied to both documents, and each removal is guarded by
				// that document's own line count.
				TextLocation startLocation = new TextLocation(0, i);
				try {
					if (i < parseTextEditor.ActiveTextAreaControl.Document.TotalNumberOfLines) {
						parseTextEditor.ActiveTextAreaControl.Document.Remove(parseTextEditor.ActiveTextAreaControl.Document.PositionToOffset(startLocation), 2);
					}
				} catch (Exception) {
				}
				try {
					if (i < generateTextEditor.ActiveTextAreaControl.Document.TotalNumberOfLines) {
						generateTextEditor.ActiveTextAreaControl.Document.Remove(generateTextEditor.ActiveTextAreaControl.Document.PositionToOffset(startLocation), 2);
					}
				} catch (Exception) {
				}				
			}					
		}
		isUpdating = false;
	}

	/// <summary>
	/// Aligns one marker pair per call. The first loop moves startLine to the first row at or after
	/// it where either editor has a 'P' marker, and the return value startLine + 1 lets the next
	/// call continue past that row.
	/// </summary>
	private int AlignFrom(int startLine) {
		isUpdating = true;
		Cursor.Current = Cursors.WaitCursor;

		for(int i=startLine; i < parseTextEditor.Document.TotalNumberOfLines; i++) {
			string pString = string.Empty;
			string gString = string.Empty;
			try {
				if(i < parseTextEditor.Document.TotalNumberOfLines) {
					pString = parseTextEditor.Document.GetText(parseTextEditor.Document.GetLineSegment(i));
				}
				if(i < generateTextEditor.Document.TotalNumberOfLines) {
					gString = generateTextEditor.Document.GetText(generateTextEditor.Document.GetLineSegment(i));
				}
			} catch (Exception) {
				break;
			}
			int pMark = AppPaths.ReadAddressInt('P', pString);
			int gMark = AppPaths.ReadAddressInt('P', gString);
			if (pMark != int.MaxValue || gMark != int.MaxValue) {
				startLine = i;
				Console.WriteLine(StringResources.GetResourceString(-753026411) + i.ToString() + StringResources.GetResourceString(-753026394) + pMark.ToString() + StringResources.GetResourceString(-753026377) + gMark.ToString());
				break;
			}
		}

		// Each pass finds the first marker row at or after startLine, preferring the left editor
		// when both sides have one, then searches the other editor from startLine for the same
		// number. Since that search starts at startLine, a match is found at or after the marker
		// row. The second pass rescans after the first pass's insertions.
		for(int pass = 1; pass <= 2; pass++) {
			int targetLine = -1;
			int maxLine = -1;
			bool foundInGenerate = false;
			bool foundInParse = false;
			int parseLine = -1;
			int generateLine = -1;

			if(parseTextEditor.Document.TotalNumberOfLines > maxLine) {
				maxLine = parseTextEditor.Document.TotalNumberOfLines;
			}
			if(generateTextEditor.Document.TotalNumberOfLines > maxLine) {
				maxLine = generateTextEditor.Document.TotalNumberOfLines;
			}

			for(int i=startLine; i < maxLine; i++) {
				string pString = string.Empty;
				string gString = string.Empty;
				try {
					if(i < parseTextEditor.Document.TotalNumberOfLines) {
						pString = parseTextEditor.Document.GetText(parseTextEditor.Document.GetLineSegment(i));
					}
					if(i < generateTextEditor.Document.TotalNumberOfLines) {
						gString = generateTextEditor.Document.GetText(generateTextEditor.Document.GetLineSegment(i));
					}
				} catch (Exception) {
					break;
				}
				int pMark = AppPaths.ReadAddressInt('P', pString);
				int gMark = AppPaths.ReadAddressInt('P', gString);
				if (pMark != int.MaxValue) {
					parseLine = i;
					foundInParse = true;
					matchNumber = pMark;
					break;
				}
				if (gMark != int.MaxValue) {
					generateLine = i;
					foundInGenerate = true;
					matchNumber = gMark;
					break;
				}
			}

			// Example: the right editor has P5 on row 3 and the left has P5 on row 7, so
			// targetLine is 7 and 7-3=4 breaks are inserted before row 3 on the right.
			if (foundInGenerate) {
				for(int i=startLine; i < parseTextEditor.Document.TotalNumberOfLines; i++) {
					string line = parseTextEditor.Document.GetText(parseTextEditor.Document.GetLineSegment(i));
					if (AppPaths.ReadAddressInt('P', line) == matchNumber) {
						if (i > targetLine) {
							targetLine = i;
						}
						parseLine = i;
						break;
					}
				}
			}

			if (foundInParse) {
				for(int i=startLine; i < generateTextEditor.Document.TotalNumberOfLines; i++) {
					string line = generateTextEditor.Document.GetText(generateTextEditor.Document.GetLineSegment(i));
					if (AppPaths.ReadAddressInt('P', line) == matchNumber) {
						if (i > targetLine) {
							targetLine = i;
						}
						generateLine = i;
						break;
					}
				}
			}

			// The side already at targetLine gets a count of 0, which InsertBreaks ignores. With
			// no match in the other editor, targetLine stays -1 and nothing is inserted.
			if (targetLine > -1) {
				if (parseLine != -1) {
					InsertBreaks(parseTextEditor, parseLine, targetLine - parseLine);
				}
				if (generateLine != -1) {
					InsertBreaks(generateTextEditor, generateLine, targetLine - generateLine);
				}
			}
		}

		isUpdating = false;
		Cursor.Current = Cursors.Default;
		return startLine + 1;
	}

	private void InsertBreaks(TextEditorControl editor, int line, int count) {
		if (count <= 0) {
			return;
		}
		string breaks = string.Empty;
		for(int i=0; i < count; i++) {
			breaks += StringResources.GetResourceString(-753094808);
		}
		TextLocation location = new TextLocation(0, line);
		editor.ActiveTextAreaControl.Document.Insert(editor.ActiveTextAreaControl.Document.PositionToOffset(location), breaks);
	}

	/// <summary>
	/// columns is 1 or 2 depending on which editors are visible. The scrollbar width is shared equally,
	/// so with 816 px, a 17 px bar and two editors, each editor gets 408 - 8 = 400 px.
	/// </summary>
	private void Control_Resize(object sender, EventArgs e) {
		int width = this.Width;
		int columns = 1;
		if(parseTextEditor.Visible) columns = 1;
		if(sectionCount > 1) columns = 2;
		// Tailer boxes take the editor font so the boxes above each column match the editor text.
		tailer1.Font = new System.Drawing.Font( parseTextEditor.Font.Name, parseTextEditor.Font.Size);
		tailer0.Font = new System.Drawing.Font( parseTextEditor.Font.Name, parseTextEditor.Font.Size);
		// Integer division: the width and the scrollbar width are each divided by the column count
		// before subtracting.
		parseTextEditor.Width = width/columns-vScrollBar1.Width/columns;
		generateTextEditor.Width = width/columns-vScrollBar1.Width/columns;
		// panel6 and panel7 hold tailer1 and tailer0, sized to the editor widths so each box sits
		// above its column.
		panel6.Width = width/columns - vScrollBar1.Width/columns;
		panel7.Width = width/columns - vScrollBar1.Width/columns;
		panel6.Height = tailer1.Height;
		panel7.Height = tailer0.Height;
		panel1.Width = width/columns + 1;
	}

	/// <summary>
	/// Copies the shared scrollbar value into each editor's own scrollbar only while that value is
	/// below the editor's Maximum. The editors' bars are hidden in LoadHandel, so vScrollBar1 is
	/// the only visible one.
	/// </summary>
	private void Win_Scroll(object sender, System.Windows.Forms.ScrollEventArgs e) {
		if (parseTextEditor.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Value) {	
			parseTextEditor.ActiveTextAreaControl.VScrollBar.Value = vScrollBar1.Value;	
		}
		if (generateTextEditor.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Value) {	
			generateTextEditor.ActiveTextAreaControl.VScrollBar.Value = vScrollBar1.Value;	
		}
	}
	
	/// <summary>
	/// Starts from row 0 and calls AlignFrom until the cursor passes the left editor's line count.
	/// Each call returns at least its start + 1, so the loop moves forward, and the 100000 cap
	/// bounds it. BeginUpdate/EndUpdate batch the repaints around the many inserts.
	/// </summary>
	public void RealignBothEditors() {
		syncLine = 0 ;
		parseTextEditor.BeginUpdate();
		generateTextEditor.BeginUpdate();
		while(syncLine < parseTextEditor.Document.TotalNumberOfLines) {
			syncLine = AlignFrom(syncLine);
			if (syncLine > 100000) {
				break;
			}
		}
		parseTextEditor.EndUpdate();
		generateTextEditor.EndUpdate();
		
		// vScrollBar1.Maximum only grows, to cover the taller of the two editors after padding.
		if(parseTextEditor.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Maximum) {
			vScrollBar1.Maximum = parseTextEditor.ActiveTextAreaControl.VScrollBar.Maximum;
		}
		if(generateTextEditor.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Maximum) {	
			vScrollBar1.Maximum = generateTextEditor.ActiveTextAreaControl.VScrollBar.Maximum;
		}
		
		parseTextEditor.Refresh();
		generateTextEditor.Refresh();
	}
	
	/// <summary>
	/// Runs on Load, after InitializeComponent, so the editors' text areas exist when the
	/// colouring, text-change and wheel handlers are attached.
	/// </summary>
	private void LoadHandel(object sender, EventArgs e) {		
		parseTextEditor.ActiveTextAreaControl.TextArea.TextView.ColorLine += new TextView.ColorLineHandler(ColorEditorLine);
		generateTextEditor.ActiveTextAreaControl.TextArea.TextView.ColorLine += new TextView.ColorLineHandler(ColorEditorLine);
		
		//refresh scroller
		parseTextEditor.ActiveTextAreaControl.VScrollBar.Visible = false;
		generateTextEditor.ActiveTextAreaControl.VScrollBar.Visible = false;
		parseTextEditor.TextChanged += new EventHandler(OnLeftTextChanged);
		generateTextEditor.TextChanged += new EventHandler(OnRightTextChanged);
		parseTextEditor.MouseWheel += delegate {
			// Maximum is raised before Value is set because a ScrollBar rejects a Value above its
			// Maximum; Win_Scroll then applies the value to the other editor.
			if (parseTextEditor.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Maximum) {
				vScrollBar1.Maximum = parseTextEditor.ActiveTextAreaControl.VScrollBar.Maximum;
			}
			if (generateTextEditor.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Maximum) {	
				vScrollBar1.Maximum = generateTextEditor.ActiveTextAreaControl.VScrollBar.Maximum;
			}
			vScrollBar1.Value = parseTextEditor.ActiveTextAreaControl.VScrollBar.Value;
			Win_Scroll(null, null);
		};
		generateTextEditor.MouseWheel += new MouseEventHandler(OnRightEditorMouseWheel);
	}

	/// <summary>
	/// Checks in order of priority: 'P' marker lines are orange, empty lines silver, and lines
	/// whose 'G' value is 13 or 14 light blue; other lines keep their brush. A line index past the
	/// document end throws, and the catch writes the message to the console.
	/// </summary>
	private void ColorEditorLine(object s, int line, ref System.Drawing.Brush color) {
		try {
			string oneLine = ((TextView)s).Document.GetText(((TextView)s).Document.GetLineSegment(line));
			
			if (AppPaths.ReadAddressInt('P', oneLine) != int.MaxValue) { //Error
				color = new SolidBrush(System.Drawing.Color.Orange);
				return;
			}
			
			if(oneLine == string.Empty) {
				color = new SolidBrush(Color.Silver);
				return;
			}
			
			if (AppPaths.ReadAddressInt('G', oneLine) == 13 ||
			    AppPaths.ReadAddressInt('G', oneLine) == 14) {
				 color = System.Drawing.Brushes.LightBlue;
			}
		}  catch(Exception e1) {
			Console.WriteLine(e1.Message);
		}
	}

	private void ResetSyncLine(object sender, EventArgs e) {
		syncLine = 0;
	}
	
	//scroll event when the mouse wheel pages the text.
	private void OnRightEditorMouseWheel(object sender, MouseEventArgs e) {
			// Mirror of the left editor's wheel handler: the right editor's position becomes the
			// shared value, which Win_Scroll passes back to both editors.
			if (parseTextEditor.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Maximum) 
				vScrollBar1.Maximum = parseTextEditor.ActiveTextAreaControl.VScrollBar.Maximum;
			if (generateTextEditor.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Maximum) 
				vScrollBar1.Maximum = generateTextEditor.ActiveTextAreaControl.VScrollBar.Maximum;
			vScrollBar1.Value = generateTextEditor.ActiveTextAreaControl.VScrollBar.Value;
			Win_Scroll(null, null);
	}

	/// <summary>
	/// To listen text changed or typed event of parse textarea.
	/// </summary>
	/// <param name="sender"></param>
	/// <param name="e"></param>
	private void OnLeftTextChanged(object sender, EventArgs e) {
		// Programmatic edits set isUpdating, so their own inserts do not trigger another realign
		// here.
		if (isUpdating) {
			return;
		} 
		bool oErr = UpdateErrorState();
		
		// Realigns only when the line count changed or when the previous change had an error that
		// is now gone. lastLeftLineCount is stored only on success, so an unbalanced state is
		// retried on the next change.
		if (parseTextEditor.Document.TotalNumberOfLines != lastLeftLineCount || hadError && !oErr) {
			if (AreMarkersBalanced()) {
				// Aligns from the caret row, so only the first marker pair at or after the edit is
				// realigned.
				AlignFrom(parseTextEditor.ActiveTextAreaControl.Caret.Line);
				parseTextEditor.Refresh();
				generateTextEditor.Refresh();
				lastLeftLineCount = parseTextEditor.Document.TotalNumberOfLines;
				this.generateButton.Enabled = true;
			} else {
				this.generateButton.Enabled = false;
			}
		}
		hadError = oErr;

	}
	
	/// <summary>
	/// To listen text changed or typed event of generate textarea.
	/// </summary>
	/// <param name="sender"></param>
	/// <param name="e"></param>
	private void OnRightTextChanged(object sender, EventArgs e) {
		if (isUpdating) {
			return;
		}
		UpdateErrorState();
		// Unlike the left handler, this one realigns only on a changed line count and ignores the
		// previous error state.
		if (generateTextEditor.Document.TotalNumberOfLines != lastRightLineCount) {
			if (AreMarkersBalanced()) {
				AlignFrom(generateTextEditor.ActiveTextAreaControl.Caret.Line);
				parseTextEditor.Refresh();
				generateTextEditor.Refresh();
				lastRightLineCount = generateTextEditor.Document.TotalNumberOfLines;
				this.generateButton.Enabled = true;
			} else {
				this.generateButton.Enabled = false;
			}
		}
	}

	#region color the display if error.
	/// <summary>
	/// This function is used to display the background color as red if any error occurs.
	/// </summary>
	private bool UpdateErrorState() {
		bool gErr = false;

		// Both blocks test the same combined balance, so both editors turn red together, and the
		// label text set by the second block is the one that stays.
		if (!CheckMarkers(1)) {
			parseTextEditor.BackColor = Color.Red;
			label2.Text = StringResources.GetResourceString(-753026256);
			label2.ForeColor = Color.Red;
			gErr = true;
		} else {
			parseTextEditor.BackColor = SystemColors.Control;
			label2.Text = StringResources.GetResourceString(-753025140);
			label2.ForeColor = Color.Black;
			gErr = false;
		}

		if (!CheckMarkers(2)) {
			generateTextEditor.BackColor = Color.Red;
			label2.Text = StringResources.GetResourceString(-753026256);
			label2.ForeColor = Color.Red;
			gErr = true;
		} else {
			generateTextEditor.BackColor = SystemColors.Control;
			gErr = false;
			label2.Text = StringResources.GetResourceString(-753025140);
			label2.ForeColor = Color.Black;
		}
		return gErr;
	}
	#endregion

	#region Add Event

	/// <summary>
	/// To listen TextEditor_KeyPress event, the event is fired when keypress event fires on textAreaControl.
	/// </summary>
	/// <param name="sender"></param>
	/// <param name="e"></param>
	private void OnLeftEditorKeyPress(object sender, KeyPressEventArgs e) {
	}
	#endregion

	public TextEditorControl FindActiveEditor() {
		if(ActiveControl is TextEditorControl) {
			return (TextEditorControl)ActiveControl;
		} else {
			return null;
		}
	}

	public void SetActiveEditor(TextEditorControl editor) {
		
	}

	/// <summary>
	/// Recomposes the full text on each call and compares it with the snapshot.
	/// </summary>
	public bool HasUnsavedChanges() {
		return savedText != GetCombinedText();
	}

	/// <summary>
	/// true clears the snapshot; false stores the current composed text as saved.
	/// </summary>
	public void MarkSaved(bool fInfo) {
		if (fInfo) {
			savedText = string.Empty;
		} else {
			savedText = GetCombinedText();
		}
	}

	private void OnEditorMouseClick(object sender, MouseEventArgs e) {
		this.OnMouseClick(e);
	}

	private void OnEditorClick(object sender, EventArgs e) {
		this.OnClick(e);
	}

	/// <summary>
	/// Raises the shared Maximum when the editor's value exceeds it, so the following Value
	/// assignment stays in range.
	/// </summary>
	private void OnLeftEditorScroll(object sender, ScrollEventArgs e) {
		if (parseTextEditor.ActiveTextAreaControl.VScrollBar.Value > vScrollBar1.Maximum) {
			vScrollBar1.Maximum = parseTextEditor.ActiveTextAreaControl.VScrollBar.Value;
		}
		vScrollBar1.Value = parseTextEditor.ActiveTextAreaControl.VScrollBar.Value;
		Win_Scroll(null, null);
	}
	
	#region Editor Support
	/// <summary>
	/// Opens a separate group on each document's own undo stack; every call must be paired with
	/// EndUndoGroup.
	/// </summary>
	public void BeginUndoGroup() {
		parseTextEditor.ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
		generateTextEditor.ActiveTextAreaControl.Document.UndoStack.StartUndoGroup();
	}

	public void EndUndoGroup() {
		parseTextEditor.ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
		generateTextEditor.ActiveTextAreaControl.Document.UndoStack.EndUndoGroup();
	}
	
	#endregion

	protected override void Dispose(bool disposing) {
		if (disposing && (components != null)) {
			components.Dispose();
		}
		base.Dispose(disposing);
	}


	/// <summary>
	/// Builds the fixed layout: header box, tailer boxes, a hidden header editor (panel5), the two
	/// docked editors, the shared scrollbar and the bottom panel with the button and status label.
	/// It wires the scrollbar to Win_Scroll, each editor's Scroll event to the shared-bar update,
	/// Load to LoadHandel and Resize to Control_Resize.
	/// </summary>
	private void InitializeComponent() {
		parseTextEditor = new ICSharpCode.TextEditor.TextEditorControl();
		header1 = new System.Windows.Forms.TextBox();
		panel1 = new System.Windows.Forms.Panel();
		panel3 = new System.Windows.Forms.Panel();
		generateButton = new System.Windows.Forms.Button();
		vScrollBar1 = new System.Windows.Forms.VScrollBar();
		generateTextEditor = new ICSharpCode.TextEditor.TextEditorControl();
		panel2 = new System.Windows.Forms.Panel();
		label2 = new System.Windows.Forms.Label();
		panel5 = new ICSharpCode.TextEditor.TextEditorControl();
		panel4 = new System.Windows.Forms.Panel();
		panel7 = new System.Windows.Forms.Panel();
		tailer0 = new System.Windows.Forms.TextBox();
		panel6 = new System.Windows.Forms.Panel();
		tailer1 = new System.Windows.Forms.TextBox();
		splitter1 = new System.Windows.Forms.Splitter();
		panel1.SuspendLayout();
		panel3.SuspendLayout();
		panel2.SuspendLayout();
		panel4.SuspendLayout();
		panel7.SuspendLayout();
		panel6.SuspendLayout();
		this.SuspendLayout();
		// 
		// parseTextEditor
		// 
		this.parseTextEditor.Dock = System.Windows.Forms.DockStyle.Left;
		this.parseTextEditor.IsDirty = true;
		this.parseTextEditor.IsReadOnly = false;
		this.parseTextEditor.Location = new System.Drawing.Point(0, 166);
		this.parseTextEditor.Name = "parseTextEditor";
		this.parseTextEditor.Padding = new System.Windows.Forms.Padding(3);
		this.parseTextEditor.ShowBackgroundLines = false;
		this.parseTextEditor.ShowVRuler = false;
		this.parseTextEditor.Size = new System.Drawing.Size(152, 267);
		this.parseTextEditor.TabIndex = 11;
		this.parseTextEditor.Scroll += new System.Windows.Forms.ScrollEventHandler(this.OnLeftEditorScroll);
		this.parseTextEditor.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.OnLeftEditorKeyPress);
		this.parseTextEditor.MouseClick += new System.Windows.Forms.MouseEventHandler(this.OnEditorMouseClick);
		// 
		// header1
		// 
		this.header1.Dock = System.Windows.Forms.DockStyle.Fill;
		this.header1.Location = new System.Drawing.Point(0, 0);
		this.header1.Name = "header1";
		this.header1.ReadOnly = true;
		this.header1.Size = new System.Drawing.Size(147, 20);
		this.header1.TabIndex = 0;
		// 
		// panel1
		// 
		this.panel1.Controls.Add(this.header1);
		this.panel1.Dock = System.Windows.Forms.DockStyle.Left;
		this.panel1.Location = new System.Drawing.Point(0, 0);
		this.panel1.Name = "panel1";
		this.panel1.Padding = new System.Windows.Forms.Padding(0, 0, 5, 0);
		this.panel1.Size = new System.Drawing.Size(152, 31);
		this.panel1.TabIndex = 0;
		// 
		// panel3
		// 
		this.panel3.Controls.Add(this.panel1);
		this.panel3.Dock = System.Windows.Forms.DockStyle.Top;
		this.panel3.Location = new System.Drawing.Point(0, 0);
		this.panel3.Name = "panel3";
		this.panel3.Size = new System.Drawing.Size(816, 31);
		this.panel3.TabIndex = 17;
		// 
		// generateButton
		// 
		this.generateButton.Location = new System.Drawing.Point(26, 15);
		this.generateButton.Name = "generateButton";
		this.generateButton.Size = new System.Drawing.Size(85, 23);
		this.generateButton.TabIndex = 0;
		this.generateButton.Text = "Sync";
		this.generateButton.UseVisualStyleBackColor = true;
		// 
		// vScrollBar1
		// 
		this.vScrollBar1.Dock = System.Windows.Forms.DockStyle.Right;
		this.vScrollBar1.LargeChange = 20;
		this.vScrollBar1.Location = new System.Drawing.Point(799, 166);
		this.vScrollBar1.Name = StringResources.GetResourceString(-753134587);
		this.vScrollBar1.Size = new System.Drawing.Size(17, 267);
		this.vScrollBar1.SmallChange = 5;
		this.vScrollBar1.TabIndex = 15;
		this.vScrollBar1.Scroll += new System.Windows.Forms.ScrollEventHandler(this.Win_Scroll);
		// 
		// generateTextEditor
		// 
		this.generateTextEditor.Dock = System.Windows.Forms.DockStyle.Left;
		this.generateTextEditor.IsDirty = true;
		this.generateTextEditor.IsReadOnly = false;
		this.generateTextEditor.Location = new System.Drawing.Point(152, 166);
		this.generateTextEditor.Name = "generateTextEditor";
		this.generateTextEditor.Padding = new System.Windows.Forms.Padding(3);
		this.generateTextEditor.ShowBackgroundLines = false;
		this.generateTextEditor.Size = new System.Drawing.Size(152, 267);
		this.generateTextEditor.TabIndex = 12;
		this.generateTextEditor.Scroll += new System.Windows.Forms.ScrollEventHandler(delegate {
			if (generateTextEditor.ActiveTextAreaControl.VScrollBar.Value > vScrollBar1.Maximum) {
				vScrollBar1.Maximum = generateTextEditor.ActiveTextAreaControl.VScrollBar.Value;
			}
			vScrollBar1.Value = generateTextEditor.ActiveTextAreaControl.VScrollBar.Value;
			Win_Scroll(null, null);
		});
		generateTextEditor.KeyPress += new KeyPressEventHandler(delegate {});
		this.generateTextEditor.MouseClick += new System.Windows.Forms.MouseEventHandler(this.OnEditorMouseClick);
		// 
		// panel2
		// 
		this.panel2.Controls.Add(this.label2);
		this.panel2.Controls.Add(this.generateButton);
		this.panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
		this.panel2.Location = new System.Drawing.Point(0, 433);
		this.panel2.Name = "panel2";
		this.panel2.Size = new System.Drawing.Size(816, 52);
		this.panel2.TabIndex = 16;
		// 
		// label2
		// 
		this.label2.AutoSize = true;
		this.label2.Location = new System.Drawing.Point(117, 20);
		this.label2.Name = "label2";
		this.label2.Size = new System.Drawing.Size(13, 13);
		this.label2.TabIndex = 1;
		this.label2.Text = "2";
		// 
		// panel5
		// 
		this.panel5.Dock = System.Windows.Forms.DockStyle.Top;
		this.panel5.IsDirty = true;
		this.panel5.IsReadOnly = false;
		this.panel5.Location = new System.Drawing.Point(0, 65);
		this.panel5.Name = "panel5";
		this.panel5.Padding = new System.Windows.Forms.Padding(3);
		this.panel5.ShowBackgroundLines = false;
		this.panel5.ShowVRuler = false;
		this.panel5.Size = new System.Drawing.Size(816, 101);
		this.panel5.TabIndex = 18;
		this.panel5.Visible = false;
		// 
		// panel4
		// 
		this.panel4.BackColor = System.Drawing.SystemColors.Window;
		this.panel4.Controls.Add(this.panel7);
		this.panel4.Controls.Add(this.panel6);
		this.panel4.Dock = System.Windows.Forms.DockStyle.Top;
		this.panel4.Location = new System.Drawing.Point(0, 34);
		this.panel4.Name = "panel4";
		this.panel4.Padding = new System.Windows.Forms.Padding(10, 0, 10, 0);
		this.panel4.Size = new System.Drawing.Size(816, 31);
		this.panel4.TabIndex = 19;
		// 
		// panel7
		// 
		this.panel7.Controls.Add(this.tailer0);
		this.panel7.Dock = System.Windows.Forms.DockStyle.Left;
		this.panel7.Location = new System.Drawing.Point(162, 0);
		this.panel7.Name = "panel7";
		this.panel7.Padding = new System.Windows.Forms.Padding(0, 0, 5, 0);
		this.panel7.Size = new System.Drawing.Size(152, 31);
		this.panel7.TabIndex = 1;
		// 
		// tailer0
		// 
		this.tailer0.BackColor = System.Drawing.SystemColors.Window;
		this.tailer0.BorderStyle = System.Windows.Forms.BorderStyle.None;
		this.tailer0.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tailer0.Location = new System.Drawing.Point(0, 0);
		this.tailer0.Name = "tailer0";
		this.tailer0.ReadOnly = true;
		this.tailer0.Size = new System.Drawing.Size(147, 13);
		this.tailer0.TabIndex = 0;
		// 
		// panel6
		// 
		this.panel6.Controls.Add(this.tailer1);
		this.panel6.Dock = System.Windows.Forms.DockStyle.Left;
		this.panel6.Location = new System.Drawing.Point(10, 0);
		this.panel6.Name = "panel6";
		this.panel6.Padding = new System.Windows.Forms.Padding(0, 0, 5, 0);
		this.panel6.Size = new System.Drawing.Size(152, 31);
		this.panel6.TabIndex = 0;
		// 
		// tailer1
		// 
		this.tailer1.BackColor = System.Drawing.SystemColors.Window;
		this.tailer1.BorderStyle = System.Windows.Forms.BorderStyle.None;
		this.tailer1.Dock = System.Windows.Forms.DockStyle.Fill;
		this.tailer1.Location = new System.Drawing.Point(0, 0);
		this.tailer1.Name = "tailer1";
		this.tailer1.ReadOnly = true;
		this.tailer1.Size = new System.Drawing.Size(147, 13);
		this.tailer1.TabIndex = 0;
		// 
		// splitter1
		// 
		this.splitter1.Dock = System.Windows.Forms.DockStyle.Top;
		this.splitter1.Location = new System.Drawing.Point(0, 31);
		this.splitter1.Name = "splitter1";
		this.splitter1.Size = new System.Drawing.Size(816, 3);
		this.splitter1.TabIndex = 20;
		this.splitter1.TabStop = false;
		// 
		// ng
		// 
		this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		this.Controls.Add(this.generateTextEditor);
		this.Controls.Add(this.vScrollBar1);
		this.Controls.Add(this.parseTextEditor);
		this.Controls.Add(this.panel2);
		this.Controls.Add(this.panel5);
		this.Controls.Add(this.panel4);
		this.Controls.Add(this.splitter1);
		this.Controls.Add(this.panel3);
		this.Name = "ng";
		this.Size = new System.Drawing.Size(816, 485);
		this.Load += new System.EventHandler(this.LoadHandel);
		this.Resize += new System.EventHandler(this.Control_Resize);
		this.panel1.ResumeLayout(false);
		this.panel1.PerformLayout();
		this.panel3.ResumeLayout(false);
		this.panel2.ResumeLayout(false);
		this.panel2.PerformLayout();
		this.panel4.ResumeLayout(false);
		this.panel7.ResumeLayout(false);
		this.panel7.PerformLayout();
		this.panel6.ResumeLayout(false);
		this.panel6.PerformLayout();
		this.ResumeLayout(false);

	}

	#region TypeDefinition
	public sealed class SectionLists  {
		public List<string> FirstLines;
		public List<string> SecondLines;
	}
	#endregion
}
