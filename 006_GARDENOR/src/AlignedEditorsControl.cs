/*
 * Shows up to four side-by-side text editor panes under a row of five detail boxes and a row of
 * per-pane headers, with one shared vertical scroll bar, and keeps related rows of the panes level
 * by inserting and removing blank lines. SetContent splits loaded text into a details section,
 * header-plus-text sections for the panes and a saved hash. GetContent writes the same layout
 * back, and HasUnsavedChanges compares that output with a stored baseline. Lines in the panes
 * carry per-pane marker strings; AllMarkersMatch requires their counts to mirror before
 * AlignAllPanes calls AlignFrom repeatedly and then RemoveEmptyRows. The updating flag is raised
 * around programmatic edits so the text-changed handlers, which realign from the caret after a
 * line-count change, stay quiet during loading and alignment, while scroll and wheel handlers copy
 * one editor's position through the shared bar to all panes.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

/// <summary>
/// Owns every child control; all four editors exist from construction, and fewer panes are shown
/// only by hiding editors 2 to 4 and changing the width split in OnControlResize.
/// </summary>
public sealed class AlignedEditorsControl : UserControl {
    /// <summary>
    /// Row from which the loop in AlignAllPanes calls AlignFrom next; reset to 0 at the start of
    /// each full alignment and replaced by AlignFrom's result after each call.
    /// </summary>
    private int alignPosition;
    /// <summary>
    /// True while this control edits the panes itself (LoadContent, AlignFrom, RemoveEmptyRows);
    /// the four text-changed handlers return at once while it is set, so those edits don't start
    /// another alignment of their own.
    /// </summary>
    private bool updating;
    /// <summary>
    /// Set when '!' is typed in pane 1 and cleared by the next caret move in that pane, which then
    /// recolors and, if all markers agree, runs a full alignment; markerTyped2 to markerTyped4 do
    /// the same for panes 2 to 4.
    /// </summary>
    private bool markerTyped1;
    private bool markerTyped2;
    private bool markerTyped3;
    private bool markerTyped4;
    private System.ComponentModel.IContainer components;
    private ICSharpCode.TextEditor.TextEditorControl editor4;
    private ICSharpCode.TextEditor.TextEditorControl editor3;
    private ICSharpCode.TextEditor.TextEditorControl editor2;
    private ICSharpCode.TextEditor.TextEditorControl editor1;
    private System.Windows.Forms.VScrollBar sharedScrollBar;
    private System.Windows.Forms.Panel bottomPanel;
    private System.Windows.Forms.Button alignButton;
    private System.Windows.Forms.Panel detailsPanel;
    private System.Windows.Forms.Panel detailPanel4;
    private System.Windows.Forms.Panel detailPanel3;
    private System.Windows.Forms.Panel detailPanel2;
    private System.Windows.Forms.Panel detailPanel1;
    private System.Windows.Forms.Panel detailPanel5;
    private System.Windows.Forms.TextBox detailBox5;
    private System.Windows.Forms.TextBox detailBox4;
    private System.Windows.Forms.TextBox detailBox3;
    private System.Windows.Forms.TextBox detailBox2;
    private System.Windows.Forms.TextBox detailBox1;
    private System.Windows.Forms.Panel headerPanel;
    private System.Windows.Forms.Panel headerPanel4;
    private System.Windows.Forms.TextBox headerBox4;
    private System.Windows.Forms.Panel headerPanel3;
    private System.Windows.Forms.TextBox headerBox3;
    private System.Windows.Forms.Panel headerPanel2;
    private System.Windows.Forms.TextBox headerBox2;
    private System.Windows.Forms.Panel headerPanel1;
    private System.Windows.Forms.TextBox headerBox1;
    /// <summary>
    /// Line count of pane 1 when its last edit-triggered realignment succeeded; -1 means none yet,
    /// so the first text change counts as a line-count change. lineCount2 to lineCount4 track panes
    /// 2 to 4 the same way.
    /// </summary>
    private int lineCount1 = -1;
    private int lineCount2 = -1;
    private int lineCount3 = -1;
    private int lineCount4 = -1;
    /// <summary>
    /// Text read after the hash marker on load and written back after it on save; while it is empty
    /// no hash line is saved at all.
    /// </summary>
    private string activeTextHash = string.Empty;
    /// <summary>
    /// Content snapshot that HasUnsavedChanges compares with; ResetBaseline fills or empties it,
    /// and any text change in detail boxes 1 to 4 empties it.
    /// </summary>
    private string baseline = string.Empty;
    /// <summary>
    /// Highest header digit found by the last ParseSections, 4 before any load; it decides which of
    /// panes 2 to 4 are shown and how the width is split, and it can exceed 4 when a header digit
    /// from 5 to 9 is read.
    /// </summary>
    private int paneCount = 4;

    /// <summary>Starts the line that holds the active pane's saved hash.</summary>
    private const string HashMarker = "#ACTIVETEXTHASH";

    /// <summary>
    /// Reports paneCount as it stands, so after loading content with a header such as '#7' it
    /// returns 7 even though at most four panes exist.
    /// </summary>
    public int VisiblePaneCount {
        get { return paneCount; }
    }

    /// <summary>
    /// Builds the child controls only; the text-changed, wheel and line-colouring handlers are
    /// attached later by OnControlLoad when the Load event fires.
    /// </summary>
    public AlignedEditorsControl() {
        InitializeComponent();
    }

    /// <summary>
    /// Returns a string representation of the current configuration.
    /// </summary>
    public string GetContent() {
        // Builds the text anew on every call from the current boxes and panes, so two calls with
        // nothing changed in between give equal strings, which HasUnsavedChanges depends on.
        return GetSaveString();
    }

    /// <summary>
    /// Parses a string representing a configuration and uses it to setup the configuration.
    /// </summary>
    /// <param name="content">String representation of configuration.</param>
    public void SetContent(string content) {
        // When ParseDetails changes detail boxes 1 to 4 during the load, their TextChanged handler
        // empties the baseline, so a caller that wants HasUnsavedChanges to start out false has to
        // call ResetBaseline(false) after this.
        LoadContent(content);
    }

    /// <summary>
    /// Returns whether spaces are displayed in the main TextEditorControl.
    /// </summary>
    public bool GetShowSpaces() {
        // Reads pane 1 alone; the setters below write all four panes, so the panes agree unless a
        // property is changed through an editor returned by one of the getters.
        return editor1.ShowSpaces;
    }

    /// <summary>
    /// Sets whether spaces are displayed in all TextEditorControls.
    /// </summary>
    /// <param name="value">True = display spaces.</param>
    public void SetShowSpaces(bool value) {
        // Hidden panes are updated as well, so a pane that a later load shows already carries the
        // setting.
        editor1.ShowSpaces = value;
        editor2.ShowSpaces = value;
        editor3.ShowSpaces = value;
        editor4.ShowSpaces = value;
    }

    /// <summary>
    /// Returns whether tabs are displayed in the main TextEditorControl.
    /// </summary>
    public bool GetShowTabs() {
        return editor1.ShowTabs;
    }

    /// <summary>
    /// Sets whether tabs are displayed in all TextEditorControls.
    /// </summary>
    /// <param name="value">True = display tabs.</param>
    public void SetShowTabs(bool value) {
        editor1.ShowTabs = value;
        editor2.ShowTabs = value;
        editor3.ShowTabs = value;
        editor4.ShowTabs = value;
    }

    /// <summary>
    /// Returns whether end of line markers are displayed in the main TextEditorControl.
    /// </summary>
    public bool GetShowEndOfLineMarkers() {
        return editor1.ShowEOLMarkers;
    }

    /// <summary>
    /// Sets whether EOL markers are displayed in all TextEditorControls.
    /// </summary>
    /// <param name="value">True = display EOL markers.</param>
    public void SetShowEndOfLineMarkers(bool value) {
        editor1.ShowEOLMarkers = value;
        editor2.ShowEOLMarkers = value;
        editor3.ShowEOLMarkers = value;
        editor4.ShowEOLMarkers = value;
    }

    /// <summary>
    /// Gets whether the background lines are displayed in the main TextEditorControl.
    /// </summary>
    public bool GetShowBackgroundLines() {
        return editor1.ShowBackgroundLines;
    }

    /// <summary>
    /// Sets whether background lines are shown in all TextEditorControls.
    /// </summary>
    /// <param name="value">True = display background lines.</param>
    public void SetShowBackgroundLines(bool value) {
        editor1.ShowBackgroundLines = value;
        editor2.ShowBackgroundLines = value;
        editor3.ShowBackgroundLines = value;
        editor4.ShowBackgroundLines = value;
    }

    /// <summary>
    /// Gets whether the line numbers are displayed in the main TextEditorControl.
    /// </summary>
    public bool GetShowLineNumbers() {
        return editor1.ShowLineNumbers;
    }

    /// <summary>
    /// Sets whether line numbers are shown in all TextEditorControls.
    /// </summary>
    /// <param name="value">True = display line numbers.</param>
    public void SetShowLineNumbers(bool value) {
        editor1.ShowLineNumbers = value;
        editor2.ShowLineNumbers = value;
        editor3.ShowLineNumbers = value;
        editor4.ShowLineNumbers = value;
    }

    /// <summary>
    /// Gets the currently active TextEditorControl.
    /// </summary>
    public ICSharpCode.TextEditor.TextEditorControl GetActiveEditor() {
        // Returns null when the control's active child is anything other than an editor, such as a
        // header or detail box, or when nothing is active.
        if (this.ActiveControl is ICSharpCode.TextEditor.TextEditorControl) {
            return this.ActiveControl as ICSharpCode.TextEditor.TextEditorControl;
        } else {
            return null;
        }
    }

    /// <summary>
    /// Gets the first TextEditorControl.
    /// </summary>
    public ICSharpCode.TextEditor.TextEditorControl GetFirstEditor() {
        return editor1;
    }

    public void SetFirstEditor(ICSharpCode.TextEditor.TextEditorControl editor) {
    }

    /// <summary>
    /// Gets the second TextEditorControl.
    /// </summary>
    public ICSharpCode.TextEditor.TextEditorControl GetSecondEditor() {
        return editor2;
    }

    public void SetSecondEditor(ICSharpCode.TextEditor.TextEditorControl editor) {
    }

    /// <summary>
    /// Gets the third TextEditorControl.
    /// </summary>
    public ICSharpCode.TextEditor.TextEditorControl GetThirdEditor() {
        return editor3;
    }

    public void SetThirdEditor(ICSharpCode.TextEditor.TextEditorControl editor) {
    }

    /// <summary>
    /// Gets the fourth TextEditorControl.
    /// </summary>
    public ICSharpCode.TextEditor.TextEditorControl GetFourthEditor() {
        return editor4;
    }

    public void SetFourthEditor(ICSharpCode.TextEditor.TextEditorControl editor) {
    }

    private string GetSaveString() {
        return BuildMultiTabString();
    }

    private void LoadContent(string content) {
        // Raised before any pane is touched so that clearing and filling the editors below doesn't
        // fire the realignment in the text-changed handlers; it is lowered before the resize and
        // alignment at the end, and AlignFrom and RemoveEmptyRows raise it again where they edit.
        updating = true;

        // Splits on CRLF and on a second separator from the resources, keeping empty entries so
        // blank lines inside a pane survive the load.
        string[] lines = content.Split(new string[] { "\r\n", StringResources.GetResourceString(-753093384) }, StringSplitOptions.None);

        // Panes, headers and the hash of earlier content are cleared, so none that the new content
        // lacks is kept and saved again.
        editor1.Text = editor2.Text = editor3.Text = editor4.Text = string.Empty;
        headerBox1.Text = headerBox2.Text = headerBox3.Text = headerBox4.Text = string.Empty;
        SetActiveTextHash(string.Empty);

        // paneCount becomes the highest header digit read, or 0 when no header appears, in which
        // case only pane 1 stays visible.
        paneCount = ParseSections(lines);

        // Pane 1 is never hidden here; each further pane is shown when a header with its digit or
        // a higher one was read, even if its own header is missing, e.g. headers #1 and #3 alone
        // show panes 2 and 3. Enabled is not reset, so a pane enabled by an earlier load stays
        // enabled.
        if (paneCount > 1) {
            editor2.Visible = true;
        } else {
            editor2.Visible = false;
        }

        if (paneCount > 2) {
            editor3.Visible = true;
        } else {
            editor3.Visible = false;
        }

        if (paneCount > 3) {
            editor4.Visible = true;
        } else {
            editor4.Visible = false;
        }

        updating = false;

        // The resize runs first so the new visible-pane count sets the widths before AlignAllPanes
        // pads the panes.
        OnControlResize(null, null);
        // If the loaded markers don't mirror each other, this shows the error message box and
        // recolors the panes instead of aligning them.
        AlignAllPanes();
    }

    /// <summary>
    /// Only checks that the whole file can be read as text: it returns true or lets the exception
    /// from File.ReadAllLines escape, for example for a missing file or denied access.
    /// </summary>
    public bool ValidateFile(string path) {
        System.IO.File.ReadAllLines(path);
        return true;
    }

    /// <summary>
    /// Each of four resource strings is replaced over and over until none is left, so an occurrence
    /// formed by an earlier replacement is caught as well; three become CRLF and one becomes the
    /// second separator that LoadContent splits on. Applied to each pane's text when saving, not to
    /// headers or details.
    /// </summary>
    private string NormalizeLineBreaks(string text) {
        string result = text;

        while (result.IndexOf(StringResources.GetResourceString(-753114976)) != -1) {
            result = result.Replace(StringResources.GetResourceString(-753114976), "\r\n");
        }
        while (result.IndexOf(StringResources.GetResourceString(-753114950)) != -1) {
            result = result.Replace(StringResources.GetResourceString(-753114950), "\r\n");
        }
        while (result.IndexOf(StringResources.GetResourceString(-753114953)) != -1) {
            result = result.Replace(StringResources.GetResourceString(-753114953), StringResources.GetResourceString(-753093384));
        }
        while (result.IndexOf(StringResources.GetResourceString(-753114930)) != -1) {
            result = result.Replace(StringResources.GetResourceString(-753114930), "\r\n");
        }

        return result;
    }

    private string GetActiveTextHash() {
        return activeTextHash;
    }

    private void SetActiveTextHash(string value) {
        activeTextHash = value;
    }

    /// <summary>
    /// Joins the five detail boxes with semicolons and ends with CRLF, e.g. boxes A, B, empty, D, E
    /// give 'A;B;;D;E' plus CRLF. ParseDetails reads this back, so a box holding a semicolon or
    /// whitespace does not come back as it was saved.
    /// </summary>
    private string BuildDetailsString() {
        return detailBox1.Text + ";" + detailBox2.Text + ";" + detailBox3.Text + ";" + detailBox4.Text + ";" + detailBox5.Text + "\r\n";
    }

    private void ParseDetails(string details) {
        // Five fields separated by semicolons, each captured without the whitespace around it, so
        // no field can contain whitespace or a semicolon. Match searches the whole details text,
        // and the first position where five such fields follow one another wins, e.g. 'A
        // B;C;D;E;F' fills the boxes with B, C, D, E and F.
        System.Text.RegularExpressions.Regex regex = new System.Text.RegularExpressions.Regex(@"\s*([^;\s]*)\s*;\s*([^;\s]*)\s*;\s*([^;\s]*)\s*;\s*([^;\s]*)\s*;\s*([^;\s]*)\s*");

        System.Text.RegularExpressions.Match match = regex.Match(details);

        if (match.Groups.Count > 0) {
            if (match.Groups.Count > 1) {
                detailBox1.Text = match.Groups[1].Value;
            }

            if (match.Groups.Count > 2) {
                detailBox2.Text = match.Groups[2].Value;
            }

            if (match.Groups.Count > 3) {
                detailBox3.Text = match.Groups[3].Value;
            }

            if (match.Groups.Count > 4) {
                detailBox4.Text = match.Groups[4].Value;
            }

            if (match.Groups.Count > 5) {
                detailBox5.Text = match.Groups[5].Value;
            }
        }
    }

    private string BuildMultiTabString() {
        // The same resource string opens and closes the output, and no line break is added after
        // the opening one before the details.
        System.Text.StringBuilder stringBuilder = new System.Text.StringBuilder(StringResources.GetResourceString(-753039928));

        // Stash details
        stringBuilder.Append(BuildDetailsString() + "\r\n");

        // Stash header and text of each pane
        stringBuilder.Append(headerBox1.Text + "\r\n");
        // Each pane's text is normalized and followed by CRLF, and the header line written just
        // before it is what ParseSections uses to route the text back to the same pane; hidden
        // panes are written too. A pane whose header box is empty writes an empty line instead, so
        // on reload its text has no header of its own and joins the section before it.
        stringBuilder.Append(NormalizeLineBreaks(editor1.Text) + "\r\n");
        stringBuilder.Append(headerBox2.Text + "\r\n");
        stringBuilder.Append(NormalizeLineBreaks(editor2.Text) + "\r\n");
        stringBuilder.Append(headerBox3.Text + "\r\n");
        stringBuilder.Append(NormalizeLineBreaks(editor3.Text) + "\r\n");
        stringBuilder.Append(headerBox4.Text + "\r\n");
        stringBuilder.Append(NormalizeLineBreaks(editor4.Text) + "\r\n");

        // Stash active text hash
        if (GetActiveTextHash() != string.Empty) {
            // The hash goes on the same line as the marker, directly after it, which is where
            // ParseSections takes it from.
            stringBuilder.Append(HashMarker);
            stringBuilder.Append(GetActiveTextHash());
        }

        stringBuilder.Append(StringResources.GetResourceString(-753039928));

        return stringBuilder.ToString();
    }

    /// <summary>
    /// Walks the lines once, gathering text into currentString until the next header and then
    /// handing it to the target named by currentOffset: -1 for details before any header, 0 for the
    /// hash, 1 to 4 for a pane. Returns the highest header digit seen. Example: lines 'x;y;z;u;v',
    /// '#1 Left', 'a', 'b', '#2 Right', 'c' fill the details with x to v, set header boxes '#1
    /// Left' and '#2 Right', put 'a' and 'b' each with CRLF into pane 1 and 'c' with CRLF into pane
    /// 2, and return 2.
    /// </summary>
    private int ParseSections(string[] lines) {
        string currentString = string.Empty;
        int currentOffset = -1;
        int maxOffset = 0;
        bool skipLine = false;

        foreach (string line in lines) {
            // A header is '#' and a digit, or the hash line that BuildMultiTabString writes.
            bool hashLine = line.StartsWith(HashMarker);
            if (hashLine || (line.Length > 1 && line[0] == '#' && char.IsDigit(line[1]))) {
                // Only the character after '#' is read, so '#12 x' counts as pane 1; the hash line
                // counts as 0 and so never raises maxOffset.
                int offset = hashLine ? 0 : Convert.ToInt32(line.Substring(1, 1)); // Offset is always one character

                if (offset > maxOffset) {
                    maxOffset = offset;
                }

                // The text gathered since the previous header is flushed before this header is
                // handled, so a repeated header number replaces that pane's earlier text and
                // header box with the later section.
                switch (currentOffset) {
                    case -1:
                        ParseDetails(currentString);
                        break;
                    case 1:
                        editor1.Text = currentString;
                        break;
                    case 2:
                        editor2.Text = currentString;
                        break;
                    case 3:
                        editor3.Text = currentString;
                        break;
                    case 4:
                        editor4.Text = currentString;
                        break;
                    case 0:
                        SetActiveTextHash(currentString);
                        break;
                }

                // A digit from 5 to 9 matches no case: no header box is set, skipLine stays false
                // so the header line itself is gathered, and the text under it is dropped at the
                // next flush, while maxOffset still rises to that digit.
                switch (offset) {
                    case 0:
                        skipLine = true;
                        break;
                    case 1:
                        headerBox1.Text = line;
                        skipLine = true;
                        // Panes start disabled in InitializeComponent and are enabled only here,
                        // when a header for them is read.
                        editor1.Enabled = true;
                        break;
                    case 2:
                        headerBox2.Text = line;
                        skipLine = true;
                        editor2.Enabled = true;
                        break;
                    case 3:
                        headerBox3.Text = line;
                        skipLine = true;
                        editor3.Enabled = true;
                        break;
                    case 4:
                        headerBox4.Text = line;
                        skipLine = true;
                        editor4.Enabled = true;
                        break;
                }
                // The saved hash starts on its header line, right after the marker.
                currentString = hashLine ? line.Substring(HashMarker.Length) + "\r\n" : string.Empty;
                currentOffset = offset;
            }
            // Lines starting with '#!SEC' are left out of every section. skipLine keeps the header
            // line just handled out of the section it opens and is cleared after that one line.
            if (!line.StartsWith("#!SEC")) {
                if (!skipLine) {
                    currentString = currentString + line + "\r\n";
                }
                skipLine = false;
            }
        }

        // After the last line the last pane or the hash is written out. Details have to be
        // followed by a header, or their body is dropped.
        if (currentString != string.Empty) {
            // An empty final section is not written, which leaves that pane as LoadContent cleared
            // it.
            if (currentOffset == 1) {
                editor1.Text = currentString;
            }
        }

        if (currentString != string.Empty) {
            if (currentOffset == 2) {
                editor2.Text = currentString;
            }
        }

        if (currentString != string.Empty) {
            if (currentOffset == 3) {
                editor3.Text = currentString;
            }
        }

        if (currentString != string.Empty) {
            if (currentOffset == 4) {
                editor4.Text = currentString;
            }
        }

        if (currentString != string.Empty) {
            if (currentOffset == 0) {
                SetActiveTextHash(currentString);
            }
        }
        return maxOffset;
    }

    /// <summary>
    /// Counts, for each pane, the lines holding each of four resource strings, here M1 to M4 for
    /// ids -753026536, -753039889, -753039898 and -753039887; a line counts once per string however
    /// often it appears. True only when no pane holds its own string (pane 1 no M1, and so on) and
    /// every pair mirrors, e.g. pane 1 has three lines with M2 exactly when pane 2 has three lines
    /// with M1.
    /// </summary>
    private bool AllMarkersMatch() {
        int tab1Mark1 = 0;
        int tab1Mark2 = 0;
        int tab1Mark3 = 0;
        int tab1Mark4 = 0;

        int tab2Mark1 = 0;
        int tab2Mark2 = 0;
        int tab2Mark3 = 0;
        int tab2Mark4 = 0;

        int tab3Mark1 = 0;
        int tab3Mark2 = 0;
        int tab3Mark3 = 0;
        int tab3Mark4 = 0;

        int tab4Mark1 = 0;
        int tab4Mark2 = 0;
        int tab4Mark3 = 0;
        int tab4Mark4 = 0;

        for (int i = 0; i < editor1.Document.TotalNumberOfLines; i++) {
            string lineString = string.Empty;
            if (i < editor1.Document.TotalNumberOfLines) {
                lineString = editor1.Document.GetText(editor1.Document.GetLineSegment(i));
            } else {
                lineString = string.Empty;
            }

            if (lineString.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { tab1Mark1++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { tab1Mark2++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { tab1Mark3++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { tab1Mark4++; }
        }

        for (int i = 0; i < editor2.Document.TotalNumberOfLines; i++) {
            string lineString = string.Empty;
            if (i < editor2.Document.TotalNumberOfLines) {
                lineString = editor2.Document.GetText(editor2.Document.GetLineSegment(i));
            } else {
                lineString = string.Empty;
            }

            if (lineString.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { tab2Mark1++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { tab2Mark2++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { tab2Mark3++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { tab2Mark4++; }
        }

        for (int i = 0; i < editor3.Document.TotalNumberOfLines; i++) {
            string lineString = string.Empty;
            if (i < editor3.Document.TotalNumberOfLines) {
                lineString = editor3.Document.GetText(editor3.Document.GetLineSegment(i));
            } else {
                lineString = string.Empty;
            }

            if (lineString.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { tab3Mark1++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { tab3Mark2++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { tab3Mark3++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { tab3Mark4++; }
        }

        for (int i = 0; i < editor4.Document.TotalNumberOfLines; i++) {
            string lineString = string.Empty;
            if (i < editor4.Document.TotalNumberOfLines) {
                lineString = editor4.Document.GetText(editor4.Document.GetLineSegment(i));
            } else {
                lineString = string.Empty;
            }

            if (lineString.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { tab4Mark1++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { tab4Mark2++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { tab4Mark3++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { tab4Mark4++; }
        }

        // Each pair is tested from both sides, so this result equals PaneMarkersMatch being true
        // for all four panes together.
        if (tab1Mark1 == 0 && tab1Mark2 == tab2Mark1 && tab1Mark3 == tab3Mark1 && tab1Mark4 == tab4Mark1 &&
            (tab2Mark1 == tab1Mark2 && tab2Mark2 == 0 && tab2Mark3 == tab3Mark2 && tab2Mark4 == tab4Mark2) &&
            (tab3Mark1 == tab1Mark3 && tab3Mark2 == tab2Mark3 && tab3Mark3 == 0 && tab3Mark4 == tab4Mark3) &&
            (tab4Mark1 == tab1Mark4 && tab4Mark2 == tab2Mark4 && tab4Mark3 == tab3Mark4 && tab4Mark4 == 0)) {
            return true;
        } else {
            return false;
        }
    }

    /// <summary>
    /// Recounts all four panes the same way as AllMarkersMatch but tests only the given pane's row
    /// of conditions; a pane number outside 1 to 4 gives false.
    /// </summary>
    private bool PaneMarkersMatch(int pane) {
        int tab1Mark1 = 0;
        int tab1Mark2 = 0;
        int tab1Mark3 = 0;
        int tab1Mark4 = 0;

        int tab2Mark1 = 0;
        int tab2Mark2 = 0;
        int tab2Mark3 = 0;
        int tab2Mark4 = 0;

        int tab3Mark1 = 0;
        int tab3Mark2 = 0;
        int tab3Mark3 = 0;
        int tab3Mark4 = 0;

        int tab4Mark1 = 0;
        int tab4Mark2 = 0;
        int tab4Mark3 = 0;
        int tab4Mark4 = 0;

        for (int i = 0; i < editor1.Document.TotalNumberOfLines; i++) {
            string lineString = string.Empty;
            if (i < editor1.Document.TotalNumberOfLines) {
                lineString = editor1.Document.GetText(editor1.Document.GetLineSegment(i));
            } else {
                lineString = string.Empty;
            }

            if (lineString.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { tab1Mark1++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { tab1Mark2++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { tab1Mark3++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { tab1Mark4++; }
        }

        for (int i = 0; i < editor2.Document.TotalNumberOfLines; i++) {
            string lineString = string.Empty;
            if (i < editor2.Document.TotalNumberOfLines) {
                lineString = editor2.Document.GetText(editor2.Document.GetLineSegment(i));
            } else {
                lineString = string.Empty;
            }

            if (lineString.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { tab2Mark1++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { tab2Mark2++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { tab2Mark3++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { tab2Mark4++; }
        }

        for (int i = 0; i < editor3.Document.TotalNumberOfLines; i++) {
            string lineString = string.Empty;
            if (i < editor3.Document.TotalNumberOfLines) {
                lineString = editor3.Document.GetText(editor3.Document.GetLineSegment(i));
            } else {
                lineString = string.Empty;
            }

            if (lineString.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { tab3Mark1++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { tab3Mark2++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { tab3Mark3++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { tab3Mark4++; }
        }

        for (int i = 0; i < editor4.Document.TotalNumberOfLines; i++) {
            string lineString = string.Empty;
            if (i < editor4.Document.TotalNumberOfLines) {
                lineString = editor4.Document.GetText(editor4.Document.GetLineSegment(i));
            } else {
                lineString = string.Empty;
            }

            if (lineString.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { tab4Mark1++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { tab4Mark2++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { tab4Mark3++; }
            if (lineString.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { tab4Mark4++; }
        }

        bool matches = false;

        switch (pane) {
            case 1: matches = (tab1Mark1 == 0 && tab1Mark2 == tab2Mark1 && tab1Mark3 == tab3Mark1 && tab1Mark4 == tab4Mark1); break;
            case 2: matches = (tab2Mark1 == tab1Mark2 && tab2Mark2 == 0 && tab2Mark3 == tab3Mark2 && tab2Mark4 == tab4Mark2); break;
            case 3: matches = (tab3Mark1 == tab1Mark3 && tab3Mark2 == tab2Mark3 && tab3Mark3 == 0 && tab3Mark4 == tab4Mark3); break;
            case 4: matches = (tab4Mark1 == tab1Mark4 && tab4Mark2 == tab2Mark4 && tab4Mark3 == tab3Mark4 && tab4Mark4 == 0); break;
        }

        return matches;
    }

    /// <summary>
    /// Deletes each row that is empty in all four panes, going from the largest line count down to
    /// row 1 so a removal never shifts a row still to be checked; row 0 is never examined. A pane
    /// shorter than the row index counts as empty there and is left untouched.
    /// </summary>
    private void RemoveEmptyRows() {
        updating = true;

        int max = -1;

        if (editor1.Document.TotalNumberOfLines > max) {
            max = editor1.Document.TotalNumberOfLines;
        }

        if (editor2.Document.TotalNumberOfLines > max) {
            max = editor2.Document.TotalNumberOfLines;
        }

        if (editor3.Document.TotalNumberOfLines > max) {
            max = editor3.Document.TotalNumberOfLines;
        }

        if (editor4.Document.TotalNumberOfLines > max) {
            max = editor4.Document.TotalNumberOfLines;
        }

        // i starts at the largest line count, one past every pane's last row, so the first pass
        // finds all four empty but every removal is skipped by its bound check.
        for (int i = max; i > 0; i--) {
            string lineTab0 = string.Empty;
            string lineTab1 = string.Empty;
            string lineTab2 = string.Empty;
            string lineTab3 = string.Empty;

            try {
                if (i < editor1.Document.TotalNumberOfLines) {
                    lineTab0 = editor1.Document.GetText(editor1.Document.GetLineSegment(i));
                } else {
                    lineTab0 = string.Empty;
                }

                if (i < editor2.Document.TotalNumberOfLines) {
                    lineTab1 = editor2.Document.GetText(editor2.Document.GetLineSegment(i));
                } else {
                    lineTab1 = string.Empty;
                }

                if (i < editor3.Document.TotalNumberOfLines) {
                    lineTab2 = editor3.Document.GetText(editor3.Document.GetLineSegment(i));
                } else {
                    lineTab2 = string.Empty;
                }

                if (i < editor4.Document.TotalNumberOfLines) {
                    lineTab3 = editor4.Document.GetText(editor4.Document.GetLineSegment(i));
                } else {
                    lineTab3 = string.Empty;
                }
            } catch (System.Exception) {
                // If reading any pane fails, the whole sweep stops and the rows above this one are
                // left as they are.
                break;
            }

            if (lineTab0 == string.Empty && lineTab1 == string.Empty && lineTab2 == string.Empty && lineTab3 == string.Empty) {
                // Column 0 of row i; two characters are removed from there in each pane that has
                // the row, which for an empty row ending in CRLF is just its line break, so the
                // rows below move up by one.
                ICSharpCode.TextEditor.TextLocation lineNumber = new ICSharpCode.TextEditor.TextLocation(0, i);
                // Each pane's removal has its own try, so a failure in one pane does not stop the
                // removal in the others.
                try {
                    if (i < editor1.ActiveTextAreaControl.Document.TotalNumberOfLines) {
                        editor1.ActiveTextAreaControl.Document.Remove(editor1.ActiveTextAreaControl.Document.PositionToOffset(lineNumber), 2);
                    }
                } catch (System.Exception) { }
                try {
                    if (i < editor2.ActiveTextAreaControl.Document.TotalNumberOfLines) {
                        editor2.ActiveTextAreaControl.Document.Remove(editor2.ActiveTextAreaControl.Document.PositionToOffset(lineNumber), 2);
                    }
                } catch (System.Exception) { }
                try {
                    if (i < editor3.ActiveTextAreaControl.Document.TotalNumberOfLines) {
                        editor3.ActiveTextAreaControl.Document.Remove(editor3.ActiveTextAreaControl.Document.PositionToOffset(lineNumber), 2);
                    }
                } catch (System.Exception) { }
                try {
                    if (i < editor4.ActiveTextAreaControl.Document.TotalNumberOfLines) {
                        editor4.ActiveTextAreaControl.Document.Remove(editor4.ActiveTextAreaControl.Document.PositionToOffset(lineNumber), 2);
                    }
                } catch (System.Exception) { }
            }
        }

        updating = false;
    }

    /// <summary>
    /// Pads panes with blank lines so related rows share one row index, working from startLine
    /// down. A plain line here is non-empty and holds none of '#', '!', '^', '+', '-' or '*', as
    /// the pattern used throughout requires. Sets updating and the wait cursor for the run. Returns
    /// one past the first row, within pane 1's line count, where any pane has a plain line, or
    /// startLine + 1 when there is none; AlignAllPanes continues from that value.
    /// </summary>
    private int AlignFrom(int startLine) {			// Return -1 == error
        System.Console.WriteLine("INSIDE HERE...." + startLine.ToString());
        updating = true;

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

        // Find the first unmarked line from the start line
        for (int i = startLine; i < editor1.Document.TotalNumberOfLines; i++) {
            string lineTab0 = string.Empty;
            string lineTab1 = string.Empty;
            string lineTab2 = string.Empty;
            string lineTab3 = string.Empty;

            try {
                if (i < editor1.Document.TotalNumberOfLines) {
                    lineTab0 = editor1.Document.GetText(editor1.Document.GetLineSegment(i));
                } else {
                    lineTab0 = string.Empty;
                }

                if (i < editor2.Document.TotalNumberOfLines) {
                    lineTab1 = editor2.Document.GetText(editor2.Document.GetLineSegment(i));
                } else {
                    lineTab1 = string.Empty;
                }

                if (i < editor3.Document.TotalNumberOfLines) {
                    lineTab2 = editor3.Document.GetText(editor3.Document.GetLineSegment(i));
                } else {
                    lineTab2 = string.Empty;
                }

                if (i < editor4.Document.TotalNumberOfLines) {
                    lineTab3 = editor4.Document.GetText(editor4.Document.GetLineSegment(i));
                } else {
                    lineTab3 = string.Empty;
                }
            } catch (System.Exception) {
                break;
            }

            System.Text.RegularExpressions.Match match0 = System.Text.RegularExpressions.Regex.Match(lineTab0, @"^[^#!^+\-*]+$");
            System.Text.RegularExpressions.Match match1 = System.Text.RegularExpressions.Regex.Match(lineTab1, @"^[^#!^+\-*]+$");
            System.Text.RegularExpressions.Match match2 = System.Text.RegularExpressions.Regex.Match(lineTab2, @"^[^#!^+\-*]+$");
            System.Text.RegularExpressions.Match match3 = System.Text.RegularExpressions.Regex.Match(lineTab3, @"^[^#!^+\-*]+$");

            int z1 = -1;
            int z2 = -1;
            int z3 = -1;
            int z4 = -1;

            if (match0.Success) {
                z1 = match0.Index;
            }

            if (match1.Success) {
                z2 = match1.Index;
            }

            if (match2.Success) {
                z3 = match2.Index;
            }

            if (match3.Success) {
                z4 = match3.Index;
            }

            // Any pane with a plain line at row i is enough to stop; when no row qualifies,
            // startLine keeps the value passed in.
            if (z1 != -1 || z2 != -1 || z3 != -1 || z4 != -1) {
                startLine = i;
                break;
            }
        }

        int maxLine = -1;

        // Pass p treats pane p as the source: it takes pane p's first plain row at or after
        // startLine and switches on the search in each other pane whose string (M1 to M4 as in
        // AllMarkersMatch) appears in that source line. The passes run in order 1 to 4, and each
        // one sees the blank lines inserted by the passes before it.
        for (int pass = 1; pass <= 4; pass++) {
            maxLine = -1;
            int longest = -1;
            int sourcePane = -1;

            bool search1 = false;
            bool search2 = false;
            bool search3 = false;
            bool search4 = false;

            int line1 = -1;
            int line2 = -1;
            int line3 = -1;
            int line4 = -1;

            // longest is recomputed each pass because earlier passes insert lines into the panes.
            if (editor1.Document.TotalNumberOfLines > longest) {
                longest = editor1.Document.TotalNumberOfLines;
            }

            if (editor2.Document.TotalNumberOfLines > longest) {
                longest = editor2.Document.TotalNumberOfLines;
            }

            if (editor3.Document.TotalNumberOfLines > longest) {
                longest = editor3.Document.TotalNumberOfLines;
            }

            if (editor4.Document.TotalNumberOfLines > longest) {
                longest = editor4.Document.TotalNumberOfLines;
            }

            search1 = search2 = search3 = search4 = false;

            for (int i = startLine; i < longest; i++) {
                string lineTab0 = string.Empty;
                string lineTab1 = string.Empty;
                string lineTab2 = string.Empty;
                string lineTab3 = string.Empty;

                try {
                    if (i < editor1.Document.TotalNumberOfLines) {
                        lineTab0 = editor1.Document.GetText(editor1.Document.GetLineSegment(i));
                    } else {
                        lineTab0 = string.Empty;
                    }

                    if (i < editor2.Document.TotalNumberOfLines) {
                        lineTab1 = editor2.Document.GetText(editor2.Document.GetLineSegment(i));
                    } else {
                        lineTab1 = string.Empty;
                    }

                    if (i < editor3.Document.TotalNumberOfLines) {
                        lineTab2 = editor3.Document.GetText(editor3.Document.GetLineSegment(i));
                    } else {
                        lineTab2 = string.Empty;
                    }

                    if (i < editor4.Document.TotalNumberOfLines) {
                        lineTab3 = editor4.Document.GetText(editor4.Document.GetLineSegment(i));
                    } else {
                        lineTab3 = string.Empty;
                    }
                } catch (System.Exception) {
                    break;
                }

                System.Text.RegularExpressions.Match matchtab0 = System.Text.RegularExpressions.Regex.Match(lineTab0, @"^[^#!^+\-*]+$");
                System.Text.RegularExpressions.Match matchtab1 = System.Text.RegularExpressions.Regex.Match(lineTab1, @"^[^#!^+\-*]+$");
                System.Text.RegularExpressions.Match matchtab2 = System.Text.RegularExpressions.Regex.Match(lineTab2, @"^[^#!^+\-*]+$");
                System.Text.RegularExpressions.Match matchtab3 = System.Text.RegularExpressions.Regex.Match(lineTab3, @"^[^#!^+\-*]+$");

                int index0 = -1;
                int index1 = -1;
                int index2 = -1;
                int index3 = -1;

                if (matchtab0.Success) {
                    index0 = matchtab0.Index;
                }

                if (matchtab1.Success) {
                    index1 = matchtab1.Index;
                }

                if (matchtab2.Success) {
                    index2 = matchtab2.Index;
                }

                if (matchtab3.Success) {
                    index3 = matchtab3.Index;
                }

                if (index0 != -1 || index1 != -1 || index2 != -1 || index3 != -1) {
                    // Only the pane matching the pass number can end the scan; plain lines in the
                    // other panes are passed over, so if pane p has no plain row left the scan
                    // runs to the end, sourcePane stays -1, no search is switched on and the pass
                    // changes nothing.
                    if (index0 != -1 && pass == 1) {
                        sourcePane = 1;
                        line1 = i;
                        search1 = true;

                        if (lineTab0.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { search2 = true; }
                        if (lineTab0.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { search3 = true; }
                        if (lineTab0.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { search4 = true; }

                        break;
                    }

                    if (index1 != -1 && pass == 2) {
                        sourcePane = 2;
                        line2 = i;
                        search2 = true;

                        if (lineTab1.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { search1 = true; }
                        if (lineTab1.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { search3 = true; }
                        if (lineTab1.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { search4 = true; }

                        break;
                    }

                    if (index2 != -1 && pass == 3) {
                        sourcePane = 3;
                        line3 = i;
                        search3 = true;

                        if (lineTab2.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { search1 = true; }
                        if (lineTab2.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { search2 = true; }
                        if (lineTab2.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { search4 = true; }

                        break;
                    }

                    if (index3 != -1 && pass == 4) {
                        sourcePane = 4;
                        line4 = i;
                        search4 = true;

                        if (lineTab3.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { search1 = true; }
                        if (lineTab3.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { search2 = true; }
                        if (lineTab3.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { search3 = true; }

                        break;
                    }
                }
            }

            // Look for the matching line in each pane
            if (search1) {
                for (int i = startLine; i < editor1.Document.TotalNumberOfLines; i++) {
                    string lineStringtab0 = editor1.Document.GetText(editor1.Document.GetLineSegment(i));

                    bool has1 = false;
                    bool has2 = false;
                    bool has3 = false;
                    bool has4 = false;
                    bool found = false;

                    if (lineStringtab0.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { has1 = true; }
                    if (lineStringtab0.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { has2 = true; }
                    if (lineStringtab0.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { has3 = true; }
                    if (lineStringtab0.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { has4 = true; }
                    if (lineStringtab0.IndexOf(StringResources.GetResourceString(-753129829) + sourcePane.ToString()) >= 0) { found = true; }

                    // Pane 1 also accepts a plain line holding none of M1 to M4; in pass 1 that
                    // can be the source row itself.
                    if (!has1 && !has2 && !has3 && !has4 && System.Text.RegularExpressions.Regex.Match(lineStringtab0, @"^[^#!^+\-*]+$").Success) {
                        found = true;
                    }

                    if (found) {
                        if (i > maxLine) {
                            maxLine = i;
                        }

                        line1 = i;
                        break;
                    }
                }
            }

            if (search2) {
                for (int i = startLine; i < editor2.Document.TotalNumberOfLines; i++) {
                    string lineStringtab1 = editor2.Document.GetText(editor2.Document.GetLineSegment(i));

                    bool has1 = false;
                    bool has2 = false;
                    bool has3 = false;
                    bool has4 = false;
                    bool found = false;

                    if (lineStringtab1.IndexOf(StringResources.GetResourceString(-753026536)) >= 0) { has1 = true; }
                    if (lineStringtab1.IndexOf(StringResources.GetResourceString(-753039889)) >= 0) { has2 = true; }
                    if (lineStringtab1.IndexOf(StringResources.GetResourceString(-753039898)) >= 0) { has3 = true; }
                    if (lineStringtab1.IndexOf(StringResources.GetResourceString(-753039887)) >= 0) { has4 = true; }
                    if (lineStringtab1.IndexOf(StringResources.GetResourceString(-753129829) + sourcePane.ToString()) >= 0) { found = true; }

                    // Pane 2 instead also accepts a line holding none of M1 to M4 that holds P
                    // anywhere, whatever follows it.
                    if (!has1 && !has2 && !has3 && !has4 && lineStringtab1.IndexOf(StringResources.GetResourceString(-753129829)) >= 0) {
                        found = true;
                    }

                    if (found) {
                        if (i > maxLine) {
                            maxLine = i;
                        }

                        line2 = i;
                        break;
                    }
                }
            }

            if (search3) {
                for (int i = startLine; i < editor3.Document.TotalNumberOfLines; i++) {
                    string lineStringtab2 = editor3.Document.GetText(editor3.Document.GetLineSegment(i));

                    bool found = false;

                    // Panes 3 and 4 accept only P followed by the source pane's digit.
                    if (lineStringtab2.IndexOf(StringResources.GetResourceString(-753129829) + sourcePane.ToString()) >= 0) { found = true; }

                    if (found) {
                        if (i > maxLine) {
                            maxLine = i;
                        }

                        line3 = i;
                        break;
                    }
                }
            }

            if (search4) {
                for (int i = startLine; i < editor4.Document.TotalNumberOfLines; i++) {
                    string lineStringtab3 = editor4.Document.GetText(editor4.Document.GetLineSegment(i));

                    bool found = false;

                    if (lineStringtab3.IndexOf(StringResources.GetResourceString(-753129829) + sourcePane.ToString()) >= 0) { found = true; }

                    if (found) {
                        if (i > maxLine) {
                            maxLine = i;
                        }

                        line4 = i;
                        break;
                    }
                }
            }

            // Every pane with a known row gets maxLine minus that row of line breaks inserted at
            // the row's start, pushing it down to maxLine. Example: line1 = 3, line2 = 5, line3 =
            // -1 and maxLine = 5 put two line breaks before row 3 of pane 1, leave pane 2 where it
            // sits and leave pane 3 untouched. A row already past maxLine gives a negative count
            // and stays where it is.
            if (maxLine > -1) {
                if (line1 != -1) {
                    int count = maxLine - line1;
                    if (count > 0) {
                        string temp = string.Empty;

                        for (int i = 0; i < count; i++) {
                            temp += "\r\n";
                        }

                        ICSharpCode.TextEditor.TextLocation lineNumber = new ICSharpCode.TextEditor.TextLocation(0, line1);

                        editor1.ActiveTextAreaControl.Document.Insert(editor1.ActiveTextAreaControl.Document.PositionToOffset(lineNumber), temp);
                    }
                }

                if (line2 != -1) {
                    int count = maxLine - line2;
                    if (count > 0) {
                        string temp = string.Empty;

                        for (int i = 0; i < count; i++) {
                            temp += "\r\n";
                        }

                        ICSharpCode.TextEditor.TextLocation lineNumber = new ICSharpCode.TextEditor.TextLocation(0, line2);

                        editor2.ActiveTextAreaControl.Document.Insert(editor2.ActiveTextAreaControl.Document.PositionToOffset(lineNumber), temp);
                    }
                }

                if (line3 != -1) {
                    int count = maxLine - line3;
                    if (count > 0) {
                        string temp = string.Empty;

                        for (int i = 0; i < count; i++) {
                            temp += "\r\n";
                        }

                        ICSharpCode.TextEditor.TextLocation lineNumber = new ICSharpCode.TextEditor.TextLocation(0, line3);

                        editor3.ActiveTextAreaControl.Document.Insert(editor3.ActiveTextAreaControl.Document.PositionToOffset(lineNumber), temp);
                    }
                }

                if (line4 != -1) {
                    int count = maxLine - line4;
                    if (count > 0) {
                        string temp = string.Empty;

                        for (int i = 0; i < count; i++) {
                            temp += "\r\n";
                        }

                        ICSharpCode.TextEditor.TextLocation lineNumber = new ICSharpCode.TextEditor.TextLocation(0, line4);

                        editor4.ActiveTextAreaControl.Document.Insert(editor4.ActiveTextAreaControl.Document.PositionToOffset(lineNumber), temp);
                    }
                }
            }
        }

        updating = false;

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;

        return startLine + 1;
    }

    /// <summary>
    /// Also called directly by LoadContent with null arguments, which it doesn't use.
    /// </summary>
    private void OnControlResize(object sender, EventArgs e) {
        int aWidth = this.Width;
        int tabs = 1;

        // tabs is the index of the last visible editor, not the number of visible editors. Pane 1
        // is always shown and LoadContent shows panes 2 to 4 by paneCount, which is read here
        // because an editor's Visible stays false while the control's parent is not shown.
        if (paneCount > 1) {
            tabs = 2;
        }
        if (paneCount > 2) {
            tabs = 3;
        }
        if (paneCount > 3) {
            tabs = 4;
        }

        // With a width of 709, a 17-pixel shared bar and four panes, each editor gets 709/4 - 17/4
        // = 177 - 4 = 173 pixels under integer division; hidden editors are given the same width.
        editor1.Width = (aWidth / tabs) - sharedScrollBar.Width / tabs;
        editor2.Width = (aWidth / tabs) - sharedScrollBar.Width / tabs;
        editor3.Width = (aWidth / tabs) - sharedScrollBar.Width / tabs;
        editor4.Width = (aWidth / tabs) - sharedScrollBar.Width / tabs;

        headerPanel1.Height = headerBox1.Height;
        headerPanel2.Height = headerBox2.Height;
        headerPanel3.Height = headerBox3.Height;
        headerPanel4.Height = headerBox4.Height;

        headerPanel1.Width = aWidth / tabs - sharedScrollBar.Width / tabs;
        headerPanel2.Width = aWidth / tabs - sharedScrollBar.Width / tabs;
        headerPanel3.Width = aWidth / tabs - sharedScrollBar.Width / tabs;
        headerPanel4.Width = aWidth / tabs - sharedScrollBar.Width / tabs;

        // Detail panels take the plain share plus one pixel with nothing deducted for the shared
        // bar, e.g. 709/4 + 1 = 178.
        detailPanel1.Width = aWidth / tabs + 1;
        detailPanel2.Width = aWidth / tabs + 1;
        detailPanel3.Width = aWidth / tabs + 1;
        detailPanel4.Width = aWidth / tabs + 1;
        detailPanel5.Width = aWidth / tabs + 1;

        // Header and detail boxes copy pane 1's font in regular style on every resize, so a font
        // change on pane 1 reaches them at the next resize.
        headerBox1.Font = new System.Drawing.Font(editor1.Font, FontStyle.Regular);
        headerBox2.Font = new System.Drawing.Font(editor1.Font, FontStyle.Regular);
        headerBox3.Font = new System.Drawing.Font(editor1.Font, FontStyle.Regular);
        headerBox4.Font = new System.Drawing.Font(editor1.Font, FontStyle.Regular);

        detailBox1.Font = new System.Drawing.Font(editor1.Font, FontStyle.Regular);
        detailBox2.Font = new System.Drawing.Font(editor1.Font, FontStyle.Regular);
        detailBox3.Font = new System.Drawing.Font(editor1.Font, FontStyle.Regular);
        detailBox4.Font = new System.Drawing.Font(editor1.Font, FontStyle.Regular);
        detailBox5.Font = new System.Drawing.Font(editor1.Font, FontStyle.Regular);
    }

    /// <summary>
    /// Pushes the shared bar's value into each editor's own bar, which OnControlLoad hides,
    /// skipping an editor whose maximum is not above the value, e.g. value 50 leaves a pane whose
    /// bar tops out at 40 where it was. Also called with null arguments by the wheel and scroll
    /// handlers.
    /// </summary>
    private void SharedScrollBarScroll(object sender, ScrollEventArgs e) {
        if (editor1.ActiveTextAreaControl.VScrollBar.Maximum > sharedScrollBar.Value) {
            editor1.ActiveTextAreaControl.VScrollBar.Value = sharedScrollBar.Value;
        }

        if (editor2.ActiveTextAreaControl.VScrollBar.Maximum > sharedScrollBar.Value) {
            editor2.ActiveTextAreaControl.VScrollBar.Value = sharedScrollBar.Value;
        }

        if (editor3.ActiveTextAreaControl.VScrollBar.Maximum > sharedScrollBar.Value) {
            editor3.ActiveTextAreaControl.VScrollBar.Value = sharedScrollBar.Value;
        }

        if (editor4.ActiveTextAreaControl.VScrollBar.Maximum > sharedScrollBar.Value) {
            editor4.ActiveTextAreaControl.VScrollBar.Value = sharedScrollBar.Value;
        }
    }

    private void AlignButtonClick(object sender, EventArgs e) {
        AlignAllPanes();
    }

    /// <summary>
    /// Runs a full alignment from row 0 inside BeginUpdate and EndUpdate on all four editors, so
    /// they repaint once at the end. When AllMarkersMatch fails it changes no text, shows an error
    /// and recolors the panes instead. Called from the align button, LoadContent, the caret
    /// handlers and InsertMarkers.
    /// </summary>
    internal void AlignAllPanes() {
        alignPosition = 0;

        editor1.BeginUpdate();
        editor2.BeginUpdate();
        editor3.BeginUpdate();
        editor4.BeginUpdate();

        // maxLines is taken before any padding and caps the number of AlignFrom calls below.
        int maxLines = 0;

        if (editor1.Document.TotalNumberOfLines > maxLines) {
            maxLines = editor1.Document.TotalNumberOfLines;
        }
        if (editor2.Document.TotalNumberOfLines > maxLines) {
            maxLines = editor2.Document.TotalNumberOfLines;
        }
        if (editor3.Document.TotalNumberOfLines > maxLines) {
            maxLines = editor3.Document.TotalNumberOfLines;
        }
        if (editor4.Document.TotalNumberOfLines > maxLines) {
            maxLines = editor4.Document.TotalNumberOfLines;
        }

        if (AllMarkersMatch()) {
            int index = 0;

            // The loop follows pane 1's line count, which grows as AlignFrom inserts lines;
            // AlignFrom returns a row past the one it was given, so each call moves forward. index
            // caps the calls: with maxLines = 10 the abort message shows after the twelfth call.
            while (alignPosition < editor1.Document.TotalNumberOfLines) {
                alignPosition = AlignFrom(alignPosition);

                if (index > maxLines) {
                    System.Windows.Forms.MessageBox.Show("File differencing abort", "Abort", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning);
                    break;
                }

                index++;
            }

            // Empty rows are stripped once, after the last AlignFrom call, and also after an
            // abort.
            RemoveEmptyRows();
        } else {
            System.Windows.Forms.MessageBox.Show("Please run a local file difference first before using this function.", "Abort", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
            UpdatePaneColors();
        }

        editor1.EndUpdate();
        editor2.EndUpdate();
        editor3.EndUpdate();
        editor4.EndUpdate();

        // The shared maximum follows the largest editor maximum, and this step can only raise it,
        // never lower it when the content gets shorter.
        if (editor1.ActiveTextAreaControl.VScrollBar.Maximum > sharedScrollBar.Maximum) {
            sharedScrollBar.Maximum = editor1.ActiveTextAreaControl.VScrollBar.Maximum;
        }
        if (editor2.ActiveTextAreaControl.VScrollBar.Maximum > sharedScrollBar.Maximum) {
            sharedScrollBar.Maximum = editor2.ActiveTextAreaControl.VScrollBar.Maximum;
        }
        if (editor3.ActiveTextAreaControl.VScrollBar.Maximum > sharedScrollBar.Maximum) {
            sharedScrollBar.Maximum = editor3.ActiveTextAreaControl.VScrollBar.Maximum;
        }
        if (editor4.ActiveTextAreaControl.VScrollBar.Maximum > sharedScrollBar.Maximum) {
            sharedScrollBar.Maximum = editor4.ActiveTextAreaControl.VScrollBar.Maximum;
        }

        editor1.Refresh();
        editor2.Refresh();
        editor3.Refresh();
        editor4.Refresh();
    }

    /// <summary>
    /// Attached to each pane's line colouring in OnControlLoad; sender is the TextView being drawn,
    /// so the line is read from that pane. Checks in order: a line holding P (id -753129829) is
    /// orange, an empty line silver, a line with '-', '*', '+' or '!' light blue; any other line
    /// keeps the brush passed in. A failure is written to the console and the brush is left as it
    /// was.
    /// </summary>
    private void EditorColorLine(object sender, int lineNumber, ref Brush brush) {
        try {
            string lineText = ((ICSharpCode.TextEditor.TextView)sender).Document.GetText(((ICSharpCode.TextEditor.TextView)sender).Document.GetLineSegment(lineNumber));

            if (lineText.IndexOf(StringResources.GetResourceString(-753129829)) != -1) {
                brush = new SolidBrush(Color.Orange);
            } else if (lineText == string.Empty) {
                brush = new SolidBrush(Color.Silver);
            } else if (lineText.IndexOf("-") != -1 || lineText.IndexOf("*") != -1 || lineText.IndexOf("+") != -1 || lineText.IndexOf("!") != -1) {
                brush = Brushes.LightBlue;
            }
        } catch (System.Exception exception) {
            System.Console.WriteLine(exception.Message);
        }
    }

    /// <summary>
    /// Wheel and scroll handlers take the scrolled editor's position as the shared position, then
    /// push it to all four panes. The shared maximum first grows to the scrolled editor's, which
    /// typing can have raised since the last full alignment.
    /// </summary>
    private void Editor1MouseWheel(object sender, MouseEventArgs e) {
        sharedScrollBar.Maximum = Math.Max(sharedScrollBar.Maximum, editor1.ActiveTextAreaControl.VScrollBar.Maximum);
        // Value is set only after Maximum has been raised, since a scroll bar rejects a value
        // above its maximum.
        sharedScrollBar.Value = editor1.ActiveTextAreaControl.VScrollBar.Value;

        SharedScrollBarScroll(null, null);
    }

    private void Editor2MouseWheel(object sender, MouseEventArgs e) {
        sharedScrollBar.Maximum = Math.Max(sharedScrollBar.Maximum, editor2.ActiveTextAreaControl.VScrollBar.Maximum);
        sharedScrollBar.Value = editor2.ActiveTextAreaControl.VScrollBar.Value;

        SharedScrollBarScroll(null, null);
    }

    private void Editor3MouseWheel(object sender, MouseEventArgs e) {
        sharedScrollBar.Maximum = Math.Max(sharedScrollBar.Maximum, editor3.ActiveTextAreaControl.VScrollBar.Maximum);
        sharedScrollBar.Value = editor3.ActiveTextAreaControl.VScrollBar.Value;

        SharedScrollBarScroll(null, null);
    }

    private void Editor4MouseWheel(object sender, MouseEventArgs e) {
        sharedScrollBar.Maximum = Math.Max(sharedScrollBar.Maximum, editor4.ActiveTextAreaControl.VScrollBar.Maximum);
        sharedScrollBar.Value = editor4.ActiveTextAreaControl.VScrollBar.Value;

        SharedScrollBarScroll(null, null);
    }

    /// <summary>
    /// Recolors on every edit made outside updating, but realigns only when pane 1's line count
    /// differs from the count stored after its last successful realignment; that realignment starts
    /// at the caret's row rather than row 0 and uses AlignFrom alone, without RemoveEmptyRows.
    /// </summary>
    private void Editor1TextChanged(object sender, EventArgs e) {
        if (updating) {
            return;
        }

        UpdatePaneColors();

        if (editor1.Document.TotalNumberOfLines != lineCount1) {
            if (AllMarkersMatch()) {
                AlignFrom(editor1.ActiveTextAreaControl.Caret.Line);
                editor1.Refresh();
                editor2.Refresh();
                editor3.Refresh();
                editor4.Refresh();
                lineCount1 = editor1.Document.TotalNumberOfLines;
                alignButton.Enabled = true;
            } else {
                alignButton.Enabled = false;
            }
        }
    }

    private void Editor2TextChanged(object sender, EventArgs e) {
        if (updating) {
            return;
        }

        UpdatePaneColors();

        if (editor2.Document.TotalNumberOfLines != lineCount2) {
            if (AllMarkersMatch()) {
                AlignFrom(editor2.ActiveTextAreaControl.Caret.Line);
                editor1.Refresh();
                editor2.Refresh();
                editor3.Refresh();
                editor4.Refresh();
                lineCount2 = editor2.Document.TotalNumberOfLines;
                alignButton.Enabled = true;
            } else {
                alignButton.Enabled = false;
            }
        }
    }

    private void Editor3TextChanged(object sender, EventArgs e) {
        if (updating) {
            return;
        }

        UpdatePaneColors();

        if (editor3.Document.TotalNumberOfLines != lineCount3) {
            if (AllMarkersMatch()) {
                AlignFrom(editor3.ActiveTextAreaControl.Caret.Line);
                editor1.Refresh();
                editor2.Refresh();
                editor3.Refresh();
                editor4.Refresh();
                lineCount3 = editor3.Document.TotalNumberOfLines;
                alignButton.Enabled = true;
            } else {
                alignButton.Enabled = false;
            }
        }
    }

    private void Editor4TextChanged(object sender, EventArgs e) {
        if (updating) {
            return;
        }

        UpdatePaneColors();
        if (editor4.Document.TotalNumberOfLines != lineCount4) {
            if (AllMarkersMatch()) {
                AlignFrom(editor4.ActiveTextAreaControl.Caret.Line);
                editor1.Refresh();
                editor2.Refresh();
                editor3.Refresh();
                editor4.Refresh();
                lineCount4 = editor4.Document.TotalNumberOfLines;
                alignButton.Enabled = true;
            } else {
                alignButton.Enabled = false;
            }
            // Pane 4 also stores its count when markers disagree, so unlike panes 1 to 3 it tries
            // again only after its line count changes once more.
            lineCount4 = editor4.Document.TotalNumberOfLines;
        }
    }

    /// <summary>
    /// Turns each pane red whose own row of conditions fails in PaneMarkersMatch and resets the
    /// others to the system control colour; each call recounts all four panes four times, so its
    /// cost grows with the total text.
    /// </summary>
    private void UpdatePaneColors() {
        if (PaneMarkersMatch(1) == false) {
            editor1.BackColor = Color.Red;
        } else {
            editor1.BackColor = SystemColors.Control;
        }
        if (PaneMarkersMatch(2) == false) {
            editor2.BackColor = Color.Red;
        } else {
            editor2.BackColor = SystemColors.Control;
        }
        if (PaneMarkersMatch(3) == false) {
            editor3.BackColor = Color.Red;
        } else {
            editor3.BackColor = SystemColors.Control;
        }
        if (PaneMarkersMatch(4) == false) {
            editor4.BackColor = Color.Red;
        } else {
            editor4.BackColor = SystemColors.Control;
        }
    }

    /// <summary>
    /// Recolors on every key press in pane 1; a '!' also arms the full realignment that
    /// Editor1CaretPositionChanged performs.
    /// </summary>
    private void Editor1KeyPress(object sender, KeyPressEventArgs e) {
        if (e.KeyChar == '!') {
            markerTyped1 = true;
        }

        UpdatePaneColors();
    }

    private void Editor2KeyPress(object sender, KeyPressEventArgs e) {
        if (e.KeyChar == '!') {
            markerTyped2 = true;
        }

        UpdatePaneColors();
    }

    private void Editor3KeyPress(object sender, KeyPressEventArgs e) {
        if (e.KeyChar == '!') {
            markerTyped3 = true;
        }

        UpdatePaneColors();
    }

    private void Editor4KeyPress(object sender, KeyPressEventArgs e) {
        if (e.KeyChar == '!') {
            markerTyped4 = true;
        }

        UpdatePaneColors();
    }

    /// <summary>
    /// Same test as GetActiveEditor, returning null unless the active child is an editor.
    /// </summary>
    public ICSharpCode.TextEditor.TextEditorControl GetFocusedEditor() {
        if (this.ActiveControl is ICSharpCode.TextEditor.TextEditorControl) {
            return this.ActiveControl as ICSharpCode.TextEditor.TextEditorControl;
        } else {
            return null;
        }
    }

    public void SetFocusedEditor(ICSharpCode.TextEditor.TextEditorControl editor) {
    }

    /// <summary>
    /// GetContent never returns an empty string, since BuildMultiTabString writes at least the line
    /// breaks after the details and after each header and pane, so while the baseline is empty this
    /// reports true.
    /// </summary>
    public bool HasUnsavedChanges() {
        return (baseline != GetContent());
    }

    /// <summary>
    /// clear set to true empties the baseline, making HasUnsavedChanges true; false takes the
    /// current content as the saved state.
    /// </summary>
    public void ResetBaseline(bool clear) {
        if (clear) {
            baseline = string.Empty;
        } else {
            baseline = GetContent();
        }
    }

    /// <summary>
    /// Re-raises a click on any pane as a click on this control, so handlers attached to the
    /// control's Click also see clicks inside the panes.
    /// </summary>
    private void EditorClick(object sender, EventArgs e) {
        this.OnClick(e);
    }

    private void Editor1Scroll(object sender, ScrollEventArgs e) {
        sharedScrollBar.Maximum = Math.Max(sharedScrollBar.Maximum, editor1.ActiveTextAreaControl.VScrollBar.Maximum);
        sharedScrollBar.Value = editor1.ActiveTextAreaControl.VScrollBar.Value;

        SharedScrollBarScroll(null, null);
    }

    private void Editor2Scroll(object sender, ScrollEventArgs e) {
        sharedScrollBar.Maximum = Math.Max(sharedScrollBar.Maximum, editor2.ActiveTextAreaControl.VScrollBar.Maximum);
        sharedScrollBar.Value = editor2.ActiveTextAreaControl.VScrollBar.Value;

        SharedScrollBarScroll(null, null);
    }

    private void Editor3Scroll(object sender, ScrollEventArgs e) {
        sharedScrollBar.Maximum = Math.Max(sharedScrollBar.Maximum, editor3.ActiveTextAreaControl.VScrollBar.Maximum);
        sharedScrollBar.Value = editor3.ActiveTextAreaControl.VScrollBar.Value;

        SharedScrollBarScroll(null, null);
    }

    private void Editor4Scroll(object sender, ScrollEventArgs e) {
        sharedScrollBar.Maximum = Math.Max(sharedScrollBar.Maximum, editor4.ActiveTextAreaControl.VScrollBar.Maximum);
        sharedScrollBar.Value = editor4.ActiveTextAreaControl.VScrollBar.Value;

        SharedScrollBarScroll(null, null);
    }

    /// <summary>
    /// Acts only once after a '!' was typed in pane 1: recolors, runs a full alignment including
    /// empty-row removal if all markers agree, and clears the flag whatever the outcome; no error
    /// message is shown when they disagree.
    /// </summary>
    private void Editor1CaretPositionChanged(object sender, EventArgs e) {
        if (markerTyped1) {
            UpdatePaneColors();

            if (AllMarkersMatch()) {
                AlignAllPanes();
                editor1.Refresh();
                editor2.Refresh();
                editor3.Refresh();
                editor4.Refresh();
            }

            markerTyped1 = false;
        }
    }

    private void Editor2CaretPositionChanged(object sender, EventArgs e) {
        if (markerTyped2) {
            UpdatePaneColors();

            if (AllMarkersMatch()) {
                AlignAllPanes();
                editor1.Refresh();
                editor2.Refresh();
                editor3.Refresh();
                editor4.Refresh();
            }

            markerTyped2 = false;
        }
    }

    private void Editor3CaretPositionChanged(object sender, EventArgs e) {
        if (markerTyped3) {
            UpdatePaneColors();

            if (AllMarkersMatch()) {
                AlignAllPanes();
                editor1.Refresh();
                editor2.Refresh();
                editor3.Refresh();
                editor4.Refresh();
            }

            markerTyped3 = false;
        }
    }

    private void Editor4CaretPositionChanged(object sender, EventArgs e) {
        if (markerTyped4) {
            UpdatePaneColors();

            if (AllMarkersMatch()) {
                AlignAllPanes();
                editor1.Refresh();
                editor2.Refresh();
                editor3.Refresh();
                editor4.Refresh();
            }

            markerTyped4 = false;
        }
    }

    /// <summary>
    /// Wired to detail boxes 1 to 4 only; any change, including one made by ParseDetails during a
    /// load, empties the baseline so HasUnsavedChanges turns true.
    /// </summary>
    private void DetailTextChanged(object sender, EventArgs e) {
        ResetBaseline(true);
    }

    /// <summary>
    /// Runs on the Load event, so text changes made by SetContent before the control first loads
    /// reach no text-changed handler. Each editor's own vertical bar is hidden here so the shared
    /// bar is the only one shown, and every pane shares EditorColorLine for its line colours.
    /// </summary>
    private void OnControlLoad(object sender, EventArgs e) {
        editor1.ActiveTextAreaControl.TextArea.TextView.ColorLine += new ICSharpCode.TextEditor.TextView.ColorLineHandler(EditorColorLine);
        editor2.ActiveTextAreaControl.TextArea.TextView.ColorLine += new ICSharpCode.TextEditor.TextView.ColorLineHandler(EditorColorLine);
        editor3.ActiveTextAreaControl.TextArea.TextView.ColorLine += new ICSharpCode.TextEditor.TextView.ColorLineHandler(EditorColorLine);
        editor4.ActiveTextAreaControl.TextArea.TextView.ColorLine += new ICSharpCode.TextEditor.TextView.ColorLineHandler(EditorColorLine);

        editor1.ActiveTextAreaControl.VScrollBar.Visible = false;
        editor2.ActiveTextAreaControl.VScrollBar.Visible = false;
        editor3.ActiveTextAreaControl.VScrollBar.Visible = false;
        editor4.ActiveTextAreaControl.VScrollBar.Visible = false;

        editor1.TextChanged += new EventHandler(Editor1TextChanged);
        editor2.TextChanged += new EventHandler(Editor2TextChanged);
        editor3.TextChanged += new EventHandler(Editor3TextChanged);
        editor4.TextChanged += new EventHandler(Editor4TextChanged);

        editor1.MouseWheel += new MouseEventHandler(Editor1MouseWheel);
        editor2.MouseWheel += new MouseEventHandler(Editor2MouseWheel);
        editor3.MouseWheel += new MouseEventHandler(Editor3MouseWheel);
        editor4.MouseWheel += new MouseEventHandler(Editor4MouseWheel);
    }

    /// <summary>
    /// Asks through an OptionsDialog2 which panes to link at the current caret rows, passing it
    /// each pane's visibility and caret-row text. On OK, each pane the dialog reports as checked
    /// gets a new line inserted at the start of its caret row, so above it, holding the strings of
    /// the other checked panes. Because links are added in pairs, the mirrored counts that
    /// AllMarkersMatch needs are kept; all panes are then aligned and recolored.
    /// </summary>
    public void InsertMarkers() {
        ICSharpCode.TextEditor.TextLocation startCaret = editor1.ActiveTextAreaControl.Caret.Position;
        ICSharpCode.TextEditor.TextLocation caret = editor2.ActiveTextAreaControl.Caret.Position;
        ICSharpCode.TextEditor.TextLocation caret2 = editor3.ActiveTextAreaControl.Caret.Position;
        ICSharpCode.TextEditor.TextLocation caret3 = editor4.ActiveTextAreaControl.Caret.Position;

        startCaret.Column = 0;
        caret.Column = 0;
        caret2.Column = 0;
        caret3.Column = 0;

        string lineText = editor1.Document.GetText(editor1.Document.GetLineSegment(startCaret.Line));
        string lineText2 = editor2.Document.GetText(editor2.Document.GetLineSegment(caret.Line));
        string lineText3 = editor3.Document.GetText(editor3.Document.GetLineSegment(caret2.Line));
        string lineText4 = editor4.Document.GetText(editor4.Document.GetLineSegment(caret3.Line));

        OptionsDialog2 horizontalDifferences = new OptionsDialog2();

        horizontalDifferences.SetInputVisible(false);
        horizontalDifferences.SetOptionState(1, editor1.Visible);
        horizontalDifferences.SetOptionState(2, editor2.Visible);
        horizontalDifferences.SetOptionState(3, editor3.Visible);
        horizontalDifferences.SetOptionState(4, editor4.Visible);

        horizontalDifferences.SetValueText(1, lineText);
        horizontalDifferences.SetValueText(2, lineText2);
        horizontalDifferences.SetValueText(3, lineText3);
        horizontalDifferences.SetValueText(4, lineText4);

        if (horizontalDifferences.ShowDialog() == System.Windows.Forms.DialogResult.OK) {
            string lineText1 = string.Empty;
            string lineText2a = string.Empty;
            string lineText3a = string.Empty;
            string lineText4a = string.Empty;

            // The block for pane 1 adds M1 to each other checked pane's new line, and the blocks
            // for panes 2, 3 and 4 do the same with M2, M3 and M4. Example: with panes 1 and 3
            // checked, pane 1 gets a line with M3 and pane 3 a line with M1.
            if (horizontalDifferences.IsOptionChecked(1)) {
                if (horizontalDifferences.IsOptionChecked(2)) {
                    lineText2a += StringResources.GetResourceString(-753026536);
                }

                if (horizontalDifferences.IsOptionChecked(3)) {
                    lineText3a += StringResources.GetResourceString(-753026536);
                }

                if (horizontalDifferences.IsOptionChecked(4)) {
                    lineText4a += StringResources.GetResourceString(-753026536);
                }
            }

            if (horizontalDifferences.IsOptionChecked(2)) {
                if (horizontalDifferences.IsOptionChecked(1)) {
                    lineText1 += StringResources.GetResourceString(-753039889);
                }

                if (horizontalDifferences.IsOptionChecked(3)) {
                    lineText3a += StringResources.GetResourceString(-753039889);
                }

                if (horizontalDifferences.IsOptionChecked(4)) {
                    lineText4a += StringResources.GetResourceString(-753039889);
                }
            }

            if (horizontalDifferences.IsOptionChecked(3)) {
                if (horizontalDifferences.IsOptionChecked(2)) {
                    lineText2a += StringResources.GetResourceString(-753039898);
                }

                if (horizontalDifferences.IsOptionChecked(1)) {
                    lineText1 += StringResources.GetResourceString(-753039898);
                }

                if (horizontalDifferences.IsOptionChecked(4)) {
                    lineText4a += StringResources.GetResourceString(-753039898);
                }
            }

            if (horizontalDifferences.IsOptionChecked(4)) {
                if (horizontalDifferences.IsOptionChecked(2)) {
                    lineText2a += StringResources.GetResourceString(-753039887);
                }

                if (horizontalDifferences.IsOptionChecked(3)) {
                    lineText3a += StringResources.GetResourceString(-753039887);
                }

                if (horizontalDifferences.IsOptionChecked(1)) {
                    lineText1 += StringResources.GetResourceString(-753039887);
                }
            }

            // Each new line ends in CRLF, so inserting it at column 0 pushes the caret row down by
            // one in every checked pane.
            lineText1 += "\r\n";
            lineText2a += "\r\n";
            lineText3a += "\r\n";
            lineText4a += "\r\n";

            if (horizontalDifferences.IsOptionChecked(1)) {
                editor1.ActiveTextAreaControl.Document.Insert(editor1.ActiveTextAreaControl.Document.PositionToOffset(startCaret), lineText1);
            }

            if (horizontalDifferences.IsOptionChecked(2)) {
                editor2.ActiveTextAreaControl.Document.Insert(editor2.ActiveTextAreaControl.Document.PositionToOffset(caret), lineText2a);
            }

            if (horizontalDifferences.IsOptionChecked(3)) {
                editor3.ActiveTextAreaControl.Document.Insert(editor3.ActiveTextAreaControl.Document.PositionToOffset(caret2), lineText3a);
            }

            if (horizontalDifferences.IsOptionChecked(4)) {
                editor4.ActiveTextAreaControl.Document.Insert(editor4.ActiveTextAreaControl.Document.PositionToOffset(caret3), lineText4a);
            }

            AlignAllPanes();
            UpdatePaneColors();
        }
    }

    protected override void Dispose(bool disposing) {
        if (disposing && components != null) {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    /// <summary>
    /// Creates the child controls with fixed sizes for a 709 by 507 control, and OnControlResize
    /// later replaces the widths. The order of Controls.Add decides docking: the control added last
    /// docks first, so details sit on top, headers below them, the button panel at the bottom,
    /// editor1 at the left with editors 2 to 4 to its right and the shared bar at the right edge.
    /// All editors start disabled until ParseSections reads their header, and Load and Resize are
    /// wired to OnControlLoad and OnControlResize.
    /// </summary>
    private void InitializeComponent() {
        sharedScrollBar = new System.Windows.Forms.VScrollBar();
        bottomPanel = new System.Windows.Forms.Panel();
        alignButton = new System.Windows.Forms.Button();
        detailsPanel = new System.Windows.Forms.Panel();
        detailPanel5 = new System.Windows.Forms.Panel();
        detailBox5 = new System.Windows.Forms.TextBox();
        detailPanel4 = new System.Windows.Forms.Panel();
        detailBox4 = new System.Windows.Forms.TextBox();
        detailPanel3 = new System.Windows.Forms.Panel();
        detailBox3 = new System.Windows.Forms.TextBox();
        detailPanel2 = new System.Windows.Forms.Panel();
        detailBox2 = new System.Windows.Forms.TextBox();
        detailPanel1 = new System.Windows.Forms.Panel();
        detailBox1 = new System.Windows.Forms.TextBox();
        editor4 = new ICSharpCode.TextEditor.TextEditorControl();
        editor3 = new ICSharpCode.TextEditor.TextEditorControl();
        editor2 = new ICSharpCode.TextEditor.TextEditorControl();
        editor1 = new ICSharpCode.TextEditor.TextEditorControl();
        headerPanel = new System.Windows.Forms.Panel();
        headerPanel4 = new System.Windows.Forms.Panel();
        headerBox4 = new System.Windows.Forms.TextBox();
        headerPanel3 = new System.Windows.Forms.Panel();
        headerBox3 = new System.Windows.Forms.TextBox();
        headerPanel2 = new System.Windows.Forms.Panel();
        headerBox2 = new System.Windows.Forms.TextBox();
        headerPanel1 = new System.Windows.Forms.Panel();
        headerBox1 = new System.Windows.Forms.TextBox();
        bottomPanel.SuspendLayout();
        detailsPanel.SuspendLayout();
        detailPanel5.SuspendLayout();
        detailPanel4.SuspendLayout();
        detailPanel3.SuspendLayout();
        detailPanel2.SuspendLayout();
        detailPanel1.SuspendLayout();
        headerPanel.SuspendLayout();
        headerPanel4.SuspendLayout();
        headerPanel3.SuspendLayout();
        headerPanel2.SuspendLayout();
        headerPanel1.SuspendLayout();
        this.SuspendLayout();
        // 
        // sharedScrollBar
        // 
        sharedScrollBar.Dock = System.Windows.Forms.DockStyle.Right;
        sharedScrollBar.LargeChange = 20;
        sharedScrollBar.Location = new System.Drawing.Point(692, 56);
        sharedScrollBar.Name = StringResources.GetResourceString(-753134587);
        sharedScrollBar.Size = new System.Drawing.Size(17, 399);
        sharedScrollBar.SmallChange = 5;
        sharedScrollBar.TabIndex = 8;
        sharedScrollBar.Scroll += new System.Windows.Forms.ScrollEventHandler(SharedScrollBarScroll);
        // 
        // bottomPanel
        // 
        bottomPanel.Controls.Add(alignButton);
        bottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
        bottomPanel.Location = new System.Drawing.Point(0, 455);
        bottomPanel.Name = StringResources.GetResourceString(-753106763);
        bottomPanel.Size = new System.Drawing.Size(709, 52);
        bottomPanel.TabIndex = 9;
        // 
        // alignButton
        // 
        alignButton.Location = new System.Drawing.Point(26, 15);
        alignButton.Name = StringResources.GetResourceString(-753026935);
        alignButton.Size = new System.Drawing.Size(75, 23);
        alignButton.TabIndex = 0;
        alignButton.Text = StringResources.GetResourceString(-753025937);
        alignButton.UseVisualStyleBackColor = true;
        alignButton.Click += new System.EventHandler(AlignButtonClick);
        // 
        // detailsPanel
        // 
        detailsPanel.Controls.Add(detailPanel5);
        detailsPanel.Controls.Add(detailPanel4);
        detailsPanel.Controls.Add(detailPanel3);
        detailsPanel.Controls.Add(detailPanel2);
        detailsPanel.Controls.Add(detailPanel1);
        detailsPanel.Dock = System.Windows.Forms.DockStyle.Top;
        detailsPanel.Location = new System.Drawing.Point(0, 0);
        detailsPanel.Name = StringResources.GetResourceString(-753106752);
        detailsPanel.Size = new System.Drawing.Size(709, 28);
        detailsPanel.TabIndex = 10;
        // 
        // detailPanel5
        // 
        detailPanel5.Controls.Add(detailBox5);
        detailPanel5.Dock = System.Windows.Forms.DockStyle.Left;
        detailPanel5.Location = new System.Drawing.Point(608, 0);
        detailPanel5.Name = StringResources.GetResourceString(-753025928);
        detailPanel5.Size = new System.Drawing.Size(152, 28);
        detailPanel5.TabIndex = 4;
        // 
        // detailBox5
        // 
        detailBox5.Dock = System.Windows.Forms.DockStyle.Fill;
        detailBox5.Location = new System.Drawing.Point(0, 0);
        detailBox5.Name = StringResources.GetResourceString(-753025931);
        detailBox5.Size = new System.Drawing.Size(152, 20);
        detailBox5.TabIndex = 1;
        // 
        // detailPanel4
        // 
        detailPanel4.Controls.Add(detailBox4);
        detailPanel4.Dock = System.Windows.Forms.DockStyle.Left;
        detailPanel4.Location = new System.Drawing.Point(456, 0);
        detailPanel4.Name = StringResources.GetResourceString(-753025913);
        detailPanel4.Padding = new System.Windows.Forms.Padding(0, 0, 5, 0);
        detailPanel4.Size = new System.Drawing.Size(152, 28);
        detailPanel4.TabIndex = 3;
        // 
        // detailBox4
        // 
        detailBox4.Dock = System.Windows.Forms.DockStyle.Fill;
        detailBox4.Location = new System.Drawing.Point(0, 0);
        detailBox4.Name = StringResources.GetResourceString(-753025904);
        detailBox4.Size = new System.Drawing.Size(147, 20);
        detailBox4.TabIndex = 1;
        detailBox4.TextChanged += new System.EventHandler(DetailTextChanged);
        // 
        // detailPanel3
        // 
        detailPanel3.Controls.Add(detailBox3);
        detailPanel3.Dock = System.Windows.Forms.DockStyle.Left;
        detailPanel3.Location = new System.Drawing.Point(304, 0);
        detailPanel3.Name = StringResources.GetResourceString(-753025886);
        detailPanel3.Padding = new System.Windows.Forms.Padding(0, 0, 5, 0);
        detailPanel3.Size = new System.Drawing.Size(152, 28);
        detailPanel3.TabIndex = 2;
        // 
        // detailBox3
        // 
        detailBox3.Dock = System.Windows.Forms.DockStyle.Fill;
        detailBox3.Location = new System.Drawing.Point(0, 0);
        detailBox3.Name = StringResources.GetResourceString(-753025857);
        detailBox3.Size = new System.Drawing.Size(147, 20);
        detailBox3.TabIndex = 1;
        detailBox3.TextChanged += new System.EventHandler(DetailTextChanged);
        // 
        // detailPanel2
        // 
        detailPanel2.Controls.Add(detailBox2);
        detailPanel2.Dock = System.Windows.Forms.DockStyle.Left;
        detailPanel2.Location = new System.Drawing.Point(152, 0);
        detailPanel2.Name = StringResources.GetResourceString(-753025855);
        detailPanel2.Padding = new System.Windows.Forms.Padding(0, 0, 5, 0);
        detailPanel2.Size = new System.Drawing.Size(152, 28);
        detailPanel2.TabIndex = 1;
        // 
        // detailBox2
        // 
        detailBox2.Dock = System.Windows.Forms.DockStyle.Fill;
        detailBox2.Location = new System.Drawing.Point(0, 0);
        detailBox2.Name = StringResources.GetResourceString(-753025830);
        detailBox2.Size = new System.Drawing.Size(147, 20);
        detailBox2.TabIndex = 1;
        detailBox2.TextChanged += new System.EventHandler(DetailTextChanged);
        // 
        // detailPanel1
        // 
        detailPanel1.Controls.Add(detailBox1);
        detailPanel1.Dock = System.Windows.Forms.DockStyle.Left;
        detailPanel1.Location = new System.Drawing.Point(0, 0);
        detailPanel1.Name = StringResources.GetResourceString(-753026790);
        detailPanel1.Padding = new System.Windows.Forms.Padding(0, 0, 5, 0);
        detailPanel1.Size = new System.Drawing.Size(152, 28);
        detailPanel1.TabIndex = 0;
        // 
        // detailBox1
        // 
        detailBox1.Dock = System.Windows.Forms.DockStyle.Fill;
        detailBox1.Location = new System.Drawing.Point(0, 0);
        detailBox1.Name = StringResources.GetResourceString(-753026806);
        detailBox1.Size = new System.Drawing.Size(147, 20);
        detailBox1.TabIndex = 0;
        detailBox1.TextChanged += new System.EventHandler(DetailTextChanged);
        // 
        // editor4
        // 
        editor4.BackColor = System.Drawing.Color.Silver;
        editor4.Dock = System.Windows.Forms.DockStyle.Left;
        editor4.Enabled = false;
        editor4.IsDirty = true;
        editor4.IsReadOnly = false;
        editor4.LineViewerStyle = ICSharpCode.TextEditor.Document.LineViewerStyle.FullRow;
        editor4.Location = new System.Drawing.Point(456, 56);
        editor4.Name = StringResources.GetResourceString(-753026997);
        editor4.Padding = new System.Windows.Forms.Padding(3);
        editor4.ShowBackgroundLines = false;
        editor4.Size = new System.Drawing.Size(152, 399);
        editor4.TabIndex = 7;
        editor4.CaretPositionChanged += new System.EventHandler(Editor4CaretPositionChanged);
        editor4.Scroll += new System.Windows.Forms.ScrollEventHandler(Editor4Scroll);
        editor4.Click += new System.EventHandler(EditorClick);
        editor4.KeyPress += new System.Windows.Forms.KeyPressEventHandler(Editor4KeyPress);
        // 
        // editor3
        // 
        editor3.Dock = System.Windows.Forms.DockStyle.Left;
        editor3.Enabled = false;
        editor3.IsDirty = true;
        editor3.IsReadOnly = false;
        editor3.LineViewerStyle = ICSharpCode.TextEditor.Document.LineViewerStyle.FullRow;
        editor3.Location = new System.Drawing.Point(304, 56);
        editor3.Name = StringResources.GetResourceString(-753026990);
        editor3.Padding = new System.Windows.Forms.Padding(3);
        editor3.ShowBackgroundLines = false;
        editor3.Size = new System.Drawing.Size(152, 399);
        editor3.TabIndex = 6;
        editor3.CaretPositionChanged += new System.EventHandler(Editor3CaretPositionChanged);
        editor3.Scroll += new System.Windows.Forms.ScrollEventHandler(Editor3Scroll);
        editor3.Click += new System.EventHandler(EditorClick);
        editor3.KeyPress += new System.Windows.Forms.KeyPressEventHandler(Editor3KeyPress);
        // 
        // editor2
        // 
        editor2.Dock = System.Windows.Forms.DockStyle.Left;
        editor2.Enabled = false;
        editor2.IsDirty = true;
        editor2.IsReadOnly = false;
        editor2.LineViewerStyle = ICSharpCode.TextEditor.Document.LineViewerStyle.FullRow;
        editor2.Location = new System.Drawing.Point(152, 56);
        editor2.Name = StringResources.GetResourceString(-753133600);
        editor2.Padding = new System.Windows.Forms.Padding(3);
        editor2.ShowBackgroundLines = false;
        editor2.Size = new System.Drawing.Size(152, 399);
        editor2.TabIndex = 5;
        editor2.CaretPositionChanged += new System.EventHandler(Editor2CaretPositionChanged);
        editor2.Scroll += new System.Windows.Forms.ScrollEventHandler(Editor2Scroll);
        editor2.Click += new System.EventHandler(EditorClick);
        editor2.KeyPress += new System.Windows.Forms.KeyPressEventHandler(Editor2KeyPress);
        // 
        // editor1
        // 
        editor1.Dock = System.Windows.Forms.DockStyle.Left;
        editor1.Enabled = false;
        editor1.IsDirty = true;
        editor1.IsReadOnly = false;
        editor1.LineViewerStyle = ICSharpCode.TextEditor.Document.LineViewerStyle.FullRow;
        editor1.Location = new System.Drawing.Point(0, 56);
        editor1.Name = StringResources.GetResourceString(-753106059);
        editor1.Padding = new System.Windows.Forms.Padding(3);
        editor1.ShowBackgroundLines = false;
        editor1.ShowVRuler = false;
        editor1.Size = new System.Drawing.Size(152, 399);
        editor1.TabIndex = 4;
        editor1.CaretPositionChanged += new System.EventHandler(Editor1CaretPositionChanged);
        editor1.Scroll += new System.Windows.Forms.ScrollEventHandler(Editor1Scroll);
        editor1.Click += new System.EventHandler(EditorClick);
        editor1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(Editor1KeyPress);
        // 
        // headerPanel
        // 
        headerPanel.Controls.Add(headerPanel4);
        headerPanel.Controls.Add(headerPanel3);
        headerPanel.Controls.Add(headerPanel2);
        headerPanel.Controls.Add(headerPanel1);
        headerPanel.Dock = System.Windows.Forms.DockStyle.Top;
        headerPanel.Location = new System.Drawing.Point(0, 28);
        headerPanel.Name = StringResources.GetResourceString(-753106546);
        headerPanel.Size = new System.Drawing.Size(709, 28);
        headerPanel.TabIndex = 11;
        // 
        // headerPanel4
        // 
        headerPanel4.BackColor = System.Drawing.SystemColors.Window;
        headerPanel4.Controls.Add(headerBox4);
        headerPanel4.Dock = System.Windows.Forms.DockStyle.Left;
        headerPanel4.Location = new System.Drawing.Point(456, 0);
        headerPanel4.Name = StringResources.GetResourceString(-753027009);
        headerPanel4.Padding = new System.Windows.Forms.Padding(10, 0, 10, 0);
        headerPanel4.Size = new System.Drawing.Size(152, 28);
        headerPanel4.TabIndex = 3;
        // 
        // headerBox4
        // 
        headerBox4.BackColor = System.Drawing.SystemColors.Window;
        headerBox4.BorderStyle = System.Windows.Forms.BorderStyle.None;
        headerBox4.Dock = System.Windows.Forms.DockStyle.Fill;
        headerBox4.Font = new System.Drawing.Font(StringResources.GetResourceString(-753103371), 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        headerBox4.Location = new System.Drawing.Point(10, 0);
        headerBox4.Name = StringResources.GetResourceString(-753027026);
        headerBox4.ReadOnly = true;
        headerBox4.Size = new System.Drawing.Size(132, 17);
        headerBox4.TabIndex = 1;
        headerBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
        // 
        // headerPanel3
        // 
        headerPanel3.BackColor = System.Drawing.SystemColors.Window;
        headerPanel3.Controls.Add(headerBox3);
        headerPanel3.Dock = System.Windows.Forms.DockStyle.Left;
        headerPanel3.Location = new System.Drawing.Point(304, 0);
        headerPanel3.Name = StringResources.GetResourceString(-753027054);
        headerPanel3.Padding = new System.Windows.Forms.Padding(10, 0, 10, 0);
        headerPanel3.Size = new System.Drawing.Size(152, 28);
        headerPanel3.TabIndex = 2;
        // 
        // headerBox3
        // 
        headerBox3.BackColor = System.Drawing.SystemColors.Window;
        headerBox3.BorderStyle = System.Windows.Forms.BorderStyle.None;
        headerBox3.Dock = System.Windows.Forms.DockStyle.Fill;
        headerBox3.Font = new System.Drawing.Font(StringResources.GetResourceString(-753103371), 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        headerBox3.Location = new System.Drawing.Point(10, 0);
        headerBox3.Name = StringResources.GetResourceString(-753027067);
        headerBox3.ReadOnly = true;
        headerBox3.Size = new System.Drawing.Size(132, 17);
        headerBox3.TabIndex = 1;
        headerBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
        // 
        // headerPanel2
        // 
        headerPanel2.BackColor = System.Drawing.SystemColors.Window;
        headerPanel2.Controls.Add(headerBox2);
        headerPanel2.Dock = System.Windows.Forms.DockStyle.Left;
        headerPanel2.Location = new System.Drawing.Point(152, 0);
        headerPanel2.Name = StringResources.GetResourceString(-753027063);
        headerPanel2.Padding = new System.Windows.Forms.Padding(10, 0, 10, 0);
        headerPanel2.Size = new System.Drawing.Size(152, 28);
        headerPanel2.TabIndex = 1;
        // 
        // headerBox2
        // 
        headerBox2.BackColor = System.Drawing.SystemColors.Window;
        headerBox2.BorderStyle = System.Windows.Forms.BorderStyle.None;
        headerBox2.Dock = System.Windows.Forms.DockStyle.Fill;
        headerBox2.Font = new System.Drawing.Font(StringResources.GetResourceString(-753103371), 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        headerBox2.Location = new System.Drawing.Point(10, 0);
        headerBox2.Name = StringResources.GetResourceString(-753026056);
        headerBox2.ReadOnly = true;
        headerBox2.Size = new System.Drawing.Size(132, 17);
        headerBox2.TabIndex = 1;
        headerBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
        // 
        // headerPanel1
        // 
        headerPanel1.BackColor = System.Drawing.SystemColors.Window;
        headerPanel1.Controls.Add(headerBox1);
        headerPanel1.Dock = System.Windows.Forms.DockStyle.Left;
        headerPanel1.Location = new System.Drawing.Point(0, 0);
        headerPanel1.Name = StringResources.GetResourceString(-753026947);
        headerPanel1.Padding = new System.Windows.Forms.Padding(10, 0, 10, 0);
        headerPanel1.Size = new System.Drawing.Size(152, 28);
        headerPanel1.TabIndex = 0;
        // 
        // headerBox1
        // 
        headerBox1.BackColor = System.Drawing.SystemColors.Window;
        headerBox1.BorderStyle = System.Windows.Forms.BorderStyle.None;
        headerBox1.Dock = System.Windows.Forms.DockStyle.Fill;
        headerBox1.Font = new System.Drawing.Font(StringResources.GetResourceString(-753103371), 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
        headerBox1.Location = new System.Drawing.Point(10, 0);
        headerBox1.Name = StringResources.GetResourceString(-753026069);
        headerBox1.ReadOnly = true;
        headerBox1.Size = new System.Drawing.Size(132, 17);
        headerBox1.TabIndex = 0;
        headerBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
        // 
        // AlignedEditorsControl
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.Controls.Add(sharedScrollBar);
        this.Controls.Add(editor4);
        this.Controls.Add(editor3);
        this.Controls.Add(editor2);
        this.Controls.Add(editor1);
        this.Controls.Add(bottomPanel);
        this.Controls.Add(headerPanel);
        this.Controls.Add(detailsPanel);
        this.Name = StringResources.GetResourceString(-753025812);
        this.Size = new System.Drawing.Size(709, 507);
        this.Load += new System.EventHandler(OnControlLoad);
        this.Resize += new System.EventHandler(OnControlResize);
        bottomPanel.ResumeLayout(false);
        detailsPanel.ResumeLayout(false);
        detailPanel5.ResumeLayout(false);
        detailPanel5.PerformLayout();
        detailPanel4.ResumeLayout(false);
        detailPanel4.PerformLayout();
        detailPanel3.ResumeLayout(false);
        detailPanel3.PerformLayout();
        detailPanel2.ResumeLayout(false);
        detailPanel2.PerformLayout();
        detailPanel1.ResumeLayout(false);
        detailPanel1.PerformLayout();
        headerPanel.ResumeLayout(false);
        headerPanel4.ResumeLayout(false);
        headerPanel4.PerformLayout();
        headerPanel3.ResumeLayout(false);
        headerPanel3.PerformLayout();
        headerPanel2.ResumeLayout(false);
        headerPanel2.PerformLayout();
        headerPanel1.ResumeLayout(false);
        headerPanel1.PerformLayout();
        this.ResumeLayout(false);
    }
}
