/*
 * Shows four text editors side by side, with one shared highlighting strategy and one shared
 * vertical scrollbar, and keeps their numbered marker lines consistent and aligned row by row. The
 * integer display mode chooses which resource-defined regex patterns and number ranges the checks
 * use. Edits, key presses and caret moves call ShowCountGreen, which compares the panes and colors
 * them, the button and the status label. The button runs RefreshAll, which inserts blank lines to
 * line markers up, deletes rows that are blank in every pane, and checks again. While
 * _pauseChecker is set, the text-change handlers and the checker return early, so a bulk edit does
 * not re-run the checks on every inserted line.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;

public sealed partial class QuadEditorControl : UserControl
{
    // VARIABLE DEFINITIONS ///////////////////////////////////////////////
    private int _DisplayMode;
    /// <summary>
    /// Reset to 0 at the start of RefreshAll, then overwritten with the return value of each
    /// alignment call that RefreshAll makes.
    /// </summary>
    private int _lineCount;
    /// <summary>
    /// True while RefreshAll or RemoveEmptyLines edits the documents. ShowCountGreen, the
    /// TextChanged handlers and the wheel handlers of teEdit and teNormal return at once while it
    /// is set. RemoveEmptyLines clears it at its own end, so inside RefreshAll the flag is already
    /// false during the EndUpdate and Refresh calls that follow.
    /// </summary>
    private bool _pauseChecker = false;
    /// <summary>
    /// Read by teEdit's CaretPositionChanged handler set up in InitializeComponent: while it is
    /// true, the next caret move runs ShowCountGreen and sets the flag back to false.
    /// </summary>
    private bool _IsDirty = false;

    public string HeaderText = string.Empty;
    public string FooterText = string.Empty;
    public string NoteText = string.Empty;
    public string SourceText = string.Empty;

    /// <summary>
    /// InitializeComponent must run first, because it creates the four editor fields. After that
    /// one IniHighlighter instance is built and the same object is assigned to all four documents,
    /// so a color rule set on it applies to every pane at once.
    /// </summary>
    public QuadEditorControl()
    {
        InitializeComponent();

        // Create the highlighting strategy shared by all editors.
        IniHighlighter tms = new IniHighlighter(string.Empty);

        // Create the highlight color.
        HighlightColor hcFSM = new HighlightColor(Color.Yellow, false, false);

        // Set the default text color.
        tms.SetTextColor(ColorTranslator.FromOle(0x808080));

        // Registers one keyword taken from the resource table, to be drawn in the yellow
        // HighlightColor. Other text uses the grey default set just above, where 0x808080 is read
        // as an OLE color.
        tms.SetColorFor(StringResources.GetResourceString(-753104857), hcFSM);

        // Assign the highlighting strategy to each TextEditorControl.
        this.teEdit.Document.HighlightingStrategy = tms;
        this.teNormal.Document.HighlightingStrategy = tms;
        this.teComplete.Document.HighlightingStrategy = tms;
        this.teHot.Document.HighlightingStrategy = tms;
    }

    // METHODS //////////////////////////////////////////////////
    public int GetMode()
    {
        // Returns the value last passed to SetMode. An int field starts at 0, so before any
        // SetMode call every mode switch in this class takes its mode-0 branch.
        return _DisplayMode;
    }
    public void SetMode(int value)
    {
        // The value is not checked. Values other than 0 to 3 make the checks, RefreshAll and the
        // row coloring skip every mode-specific branch. Changing the mode does not re-run the
        // checker or RefreshAll, so the colors stay stale until the next edit or refresh.
        _DisplayMode = value;
    }

    // CONTROL ACCESS
    #region Control Access
    public string GetActiveText()
    {
        // ActiveControl is the focused child of this control. If it is one of the four editors,
        // that editor's text is returned. If focus is on the button, the scrollbar or nothing, the
        // first pane (teEdit) is used instead.
        if (this.ActiveControl is TextEditorControl)
            return ((TextEditorControl)this.ActiveControl).Text;
        else
            return teEdit.Text;
    }
    /// <summary>
    /// Writes the same target that GetActiveText reads, using the same fallback to teEdit.
    /// </summary>
    public void SetActiveText(string value)
    {
        if (this.ActiveControl is TextEditorControl)
            ((TextEditorControl)this.ActiveControl).Text = value;
        else
            teEdit.Text = value;

        // After the text changes, scrMemory.Maximum is raised to the largest of the four internal
        // scrollbar maxima. It only ever grows here, so shorter text never lowers it, and
        // scrMemory can still scroll past the end of a document that has shrunk.
        if (teHot.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teHot.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teNormal.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teNormal.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teComplete.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teComplete.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teEdit.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teEdit.ActiveTextAreaControl.VScrollBar.Maximum;
    }

    /// <summary>
    /// Panes are numbered from left to right as InitializeComponent places them: first is teEdit,
    /// second teNormal, third teComplete, fourth teHot. GetEditorByIndex uses the same 1 to 4
    /// mapping.
    /// </summary>
    public string GetFirstText()
    {
        return teEdit.Text;
    }
    /// <summary>
    /// Always writes teEdit, whatever has focus, then widens scrMemory the same way SetActiveText
    /// does.
    /// </summary>
    public void SetFirstText(string value)
    {
        teEdit.Text = value;

        if (teHot.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teHot.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teNormal.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teNormal.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teComplete.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teComplete.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teEdit.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teEdit.ActiveTextAreaControl.VScrollBar.Maximum;
    }

    public string GetThirdText()
    {
        return teComplete.Text;
    }
    /// <summary>
    /// Writes teComplete, the third pane, then widens the shared scrollbar.
    /// </summary>
    public void SetThirdText(string value)
    {
        teComplete.Text = value;

        if (teHot.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teHot.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teNormal.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teNormal.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teComplete.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teComplete.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teEdit.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teEdit.ActiveTextAreaControl.VScrollBar.Maximum;
    }

    public string GetSecondText()
    {
        return teNormal.Text;
    }
    /// <summary>
    /// Writes teNormal, the second pane, then widens the shared scrollbar.
    /// </summary>
    public void SetSecondText(string value)
    {
        teNormal.Text = value;

        if (teHot.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teHot.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teNormal.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teNormal.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teComplete.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teComplete.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teEdit.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teEdit.ActiveTextAreaControl.VScrollBar.Maximum;
    }

    public string GetFourthText()
    {
        return teHot.Text;
    }
    /// <summary>
    /// Writes teHot, the fourth pane, then widens the shared scrollbar.
    /// </summary>
    public void SetFourthText(string value)
    {
        teHot.Text = value;

        if(teHot.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teHot.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teNormal.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teNormal.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teComplete.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teComplete.ActiveTextAreaControl.VScrollBar.Maximum;
        if(teEdit.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teEdit.ActiveTextAreaControl.VScrollBar.Maximum;

    }

    /// <summary>
    /// Takes the count from the rightmost visible pane instead of counting each Visible flag. This
    /// works because SetPaneLayout always shows a run of panes starting from the left.
    /// Control.Visible reads false while this control or any of its parents is not shown, so the
    /// result can be 0 before the host form is displayed, even after SetPaneLayout has run.
    /// </summary>
    public int GetVisiblePaneCount()
    {
        if (teHot.Visible == true)
            return 4;
        if (teComplete.Visible == true)
            return 3;
        if (teNormal.Visible == true)
            return 2;
        if (teEdit.Visible == true)
            return 1;
        return 0;
    }
    /// <summary>
    /// A value from 1 to 4 shows that many panes, counted from the left, and hides the rest. Any
    /// other value leaves visibility as it was but still recomputes the widths.
    /// </summary>
    public void SetPaneLayout(int value)
    {
        switch (value)
        {
            case 1: //edit
                teEdit.Visible = true;
                teNormal.Visible = false;
                teComplete.Visible = false;
                teHot.Visible = false;
                break;
            case 2: //normal
                teNormal.Visible = true;
                teEdit.Visible = true;
                teComplete.Visible = false;
                teHot.Visible = false;
                break;
            case 3: //normal + common
                teComplete.Visible = true;
                teNormal.Visible = true;
                teEdit.Visible = true;
                teHot.Visible = false;
                break;
            case 4: //all
                teHot.Visible = true;
                teComplete.Visible = true;
                teNormal.Visible = true;
                teEdit.Visible = true;
                break;
        }

        // The width split depends on the visible count that was just changed, so the resize logic
        // runs directly here.
        QuadEditorControl_Resize(this, null);
    }

    /// <summary>
    /// The getters in this group read teEdit only. The matching setters change all four panes
    /// together, so the panes stay in step as long as they are changed only through these setters.
    /// </summary>
    public bool GetShowSpaces()
    {
        return teEdit.ShowSpaces;
    }
    public void SetShowSpaces(bool value)
    {
        teEdit.ShowSpaces = value;
        teNormal.ShowSpaces = value;
        teComplete.ShowSpaces = value;
        teHot.ShowSpaces = value;
    }

    public bool GetShowTabs()
    {
        return teEdit.ShowTabs;
    }
    public void SetShowTabs(bool value)
    {
        teEdit.ShowTabs = value;
        teNormal.ShowTabs = value;
        teComplete.ShowTabs = value;
        teHot.ShowTabs = value;
    }

    public bool GetShowEolMarkers()
    {
        return teEdit.ShowEOLMarkers;
    }
    public void SetShowEolMarkers(bool value)
    {
        teEdit.ShowEOLMarkers = value;
        teNormal.ShowEOLMarkers = value;
        teComplete.ShowEOLMarkers = value;
        teHot.ShowEOLMarkers = value;
    }

    /// <summary>
    /// InitializeComponent starts every pane with ShowBackgroundLines off, so this returns false
    /// until SetShowBackgroundLines(true) is called.
    /// </summary>
    public bool GetShowBackgroundLines()
    {
        return teEdit.ShowBackgroundLines;
    }
    public void SetShowBackgroundLines(bool value)
    {
        teEdit.ShowBackgroundLines = value;
        teNormal.ShowBackgroundLines = value;
        teComplete.ShowBackgroundLines = value;
        teHot.ShowBackgroundLines = value;
    }

    public bool GetShowLineNumbers()
    {
        return teEdit.ShowLineNumbers;
    }
    public void SetShowLineNumbers(bool value)
    {
        teEdit.ShowLineNumbers = value;
        teNormal.ShowLineNumbers = value;
        teComplete.ShowLineNumbers = value;
        teHot.ShowLineNumbers = value;
    }

    // gibt das aktuelle TextEditorControl zurück
    public TextEditorControl GetActiveEditor()
    {
        // Returns null when focus is outside the four editors, unlike GetActiveText, which falls
        // back to teEdit.
        if (this.ActiveControl is TextEditorControl)
            return (TextEditorControl)this.ActiveControl;
        else
            return null;
    }

    public TextEditorControl GetFirstEditor()
    {
        return teEdit;
    }
    public void SetFirstEditor(TextEditorControl value)
    {
    }

    public TextEditorControl GetSecondEditor()
    {
        return teNormal;
    }
    public void SetSecondEditor(TextEditorControl value)
    {
    }

    public TextEditorControl GetThirdEditor()
    {
        return teComplete;
    }
    public void SetThirdEditor(TextEditorControl value)
    {
    }

    public TextEditorControl GetFourthEditor()
    {
        return teHot;
    }
    public void SetFourthEditor(TextEditorControl value)
    {
    }
    #endregion


    // NC ALGORITHM ///////////////////////////////////////////////////////
    private string MakeFileString()
    {
        return MakeFileStringASCII();
    }

    private string MakeFileStringASCII()
    {
        System.Text.StringBuilder sb = new System.Text.StringBuilder();

        sb.Append(StringResources.GetResourceString(-753039928));
        sb.Append(AddStandardHeaderString() + StringResources.GetResourceString(-753094808));
        sb.Append(RemoveEOL(teEdit.Text));
        sb.Append(RemoveEOL(teNormal.Text));
        sb.Append(RemoveEOL(teComplete.Text));
        sb.Append(RemoveEOL(teHot.Text));
        sb.Append(StringResources.GetResourceString(-753039928));

        return sb.ToString();
    }

    private string RemoveEOL(string Value)
    {
        string ret = Value;

        while (ret.IndexOf(StringResources.GetResourceString(-753114976)) != -1)
        {
            ret = ret.Replace(StringResources.GetResourceString(-753114976), StringResources.GetResourceString(-753094808));
        }
        while (ret.IndexOf(StringResources.GetResourceString(-753114950)) != -1)
        {
            ret = ret.Replace(StringResources.GetResourceString(-753114950), StringResources.GetResourceString(-753094808));
        }
        while (ret.IndexOf(StringResources.GetResourceString(-753114953)) != -1)
        {
            ret = ret.Replace(StringResources.GetResourceString(-753114953), StringResources.GetResourceString(-753093384));
        }
        while (ret.IndexOf(StringResources.GetResourceString(-753114930)) != -1)
        {
            ret = ret.Replace(StringResources.GetResourceString(-753114930), StringResources.GetResourceString(-753094808));
        }

        return ret;
    }

    /// <summary>
    /// Reads the whole file and discards its contents. It returns true when the read succeeds; a
    /// missing file, denied access or any other I/O error surfaces as the exception from
    /// File.ReadAllLines, not as false.
    /// </summary>
    public bool CanReadFile(string InFile)
    {
        File.ReadAllLines(InFile);

        return true;
    }

    private string AddStandardHeaderString()
    {
        return string.Empty;  // keine Kopfzeile mehr
    }

    private int CountMatchingLines(TextEditorControl tec, Regex r)
    {
        int count = 0;
        for (int l = 0; l < tec.Document.TotalNumberOfLines; l++)
        {
            string szLine = string.Empty;
            if (l < tec.Document.TotalNumberOfLines)
                szLine = tec.Document.GetText(tec.Document.GetLineSegment(l));
            else
                szLine = string.Empty;
            if (r.Match(szLine).Success)
                count++;
        }
        return count;
    }

    private bool CheckCompare()
    {
        int i = 0;
        int j = 0;

        if (_DisplayMode == 0)
        {
            // zählen Meta
            for (int mc = 100; mc < 199; mc++)
            {
                Regex r = new Regex(StringResources.GetResourceString(-753026681) + mc.ToString() + StringResources.GetResourceString(-753026658));
                i += CountMatchingLines(teEdit, r);
                j += CountMatchingLines(teNormal, r);
            }
        }
        else if (_DisplayMode == 2)
        {
            int mc = 20;
            while (mc < 999)
            {
                Regex r = new Regex(StringResources.GetResourceString(-753026681) + mc.ToString() + StringResources.GetResourceString(-753026658));
                i += CountMatchingLines(teEdit, r);
                j += CountMatchingLines(teNormal, r);
                if (mc >= 200)
                    mc++;
                if (mc == 82)
                    mc = 200;
                if (mc == 20)
                    mc = 82;
            }
        }
        else if (_DisplayMode == 3)
        {
            // zählen Meta
            for (int mc = 500; mc < 599; mc++)
            {
                Regex r = new Regex(StringResources.GetResourceString(-753026681) + mc.ToString() + StringResources.GetResourceString(-753026658));
                i += CountMatchingLines(teEdit, r);
                j += CountMatchingLines(teNormal, r);
            }
        }

        return i == j;
    }

    /// <summary>
    /// Adds one to counts at the index given by capture group 1 of the first match on each line.
    /// The array is indexed directly by that number, so every number the pattern captures must fall
    /// within the array; CheckNumbers passes 999 slots, that is 0 to 998. Text in the group that is
    /// not numeric makes Convert.ToInt32 throw.
    /// </summary>
    private void CountMetaNumbers(TextEditorControl tec, Regex r, int[] counts)
    {
        for (int l = 0; l < tec.Document.TotalNumberOfLines; l++)
        {
            string szLine = tec.Document.GetText(tec.Document.GetLineSegment(l));

            Match m = r.Match(szLine);
            if (m.Success)
            {
                int MetaNo = Convert.ToInt32(m.Groups[1].Value);
                counts[MetaNo]++;
            }
        }
    }

    /// <summary>
    /// Used for patterns with alternative capture groups. Groups 1 to 4 are checked in order and
    /// the last non-empty one wins. For example, if group 2 holds "42" and groups 1, 3 and 4 are
    /// empty, counts[42] is incremented. A matching line with all four groups empty is counted at
    /// index 0.
    /// </summary>
    private void CountMetaNumbersAnyGroup(TextEditorControl tec, Regex r, int[] counts)
    {
        for (int l = 0; l < tec.Document.TotalNumberOfLines; l++)
        {
            string szLine = tec.Document.GetText(tec.Document.GetLineSegment(l));

            Match m = r.Match(szLine);
            if (m.Success)
            {
                int MetaNo = 0;
                for (int g = 1; g <= 4; g++)
                {
                    if (m.Groups[g].Value != string.Empty)
                        MetaNo = Convert.ToInt32(m.Groups[g].Value);
                }
                counts[MetaNo]++;
            }
        }
    }

    /// <summary>
    /// Returns the first marker number whose occurrences differ between panes, or -1 if there is
    /// none. editorNumber is only written to the console; the result depends only on the mode, the
    /// visible pane count and the document contents. The four calls in ShowCountGreen therefore all
    /// get the same value.
    /// </summary>
    private int CheckNumbers(int editorNumber)
    {
        Console.WriteLine(StringResources.GetResourceString(-753026647) + editorNumber.ToString());

        // Index equals marker number. Slots 0 to 998 exist, so a captured number of 999 or more
        // would index past the end and throw.
        int[] mcountFirst = new int[999];
        int[] mcountSecond = new int[999];

        // Mode 0 counts the pattern's group-1 numbers in teEdit and teNormal and compares the
        // counts for 100 through 198. The first number whose counts differ is returned.
        if (_DisplayMode == 0)
        {
            // zählen Meta
            Regex r = new Regex(StringResources.GetResourceString(-753026629));
            CountMetaNumbers(teEdit, r, mcountFirst);
            CountMetaNumbers(teNormal, r, mcountSecond);

            // Abweichungen pruefen
            for (int mc = 100; mc < 199; mc++)
            {
                if (mcountFirst[mc] != mcountSecond[mc]) {
                    return mc;
                }
            }
        }
        else if (_DisplayMode == 2)
        {
            // With two panes in mode 2, the whole range 0 to 998 is compared. Index 0 also
            // collects matching lines whose groups were all empty.
            if (this.GetVisiblePaneCount() == 2)
            {
                // zählen Meta
                Regex r = new Regex(StringResources.GetResourceString(-753026624));
                CountMetaNumbersAnyGroup(teEdit, r, mcountFirst);
                CountMetaNumbersAnyGroup(teNormal, r, mcountSecond);

                //Abweichungen pruefen
                for (int mc = 0; mc < 999; mc++)
                {
                    if (mcountFirst[mc] != mcountSecond[mc])
                    {
                        return mc;
                    }
                }
            }
            else if (this.GetVisiblePaneCount() == 3)
            {
                // Three tag strings from the resources. The text after a marker's number is
                // compared against them to decide which panes should carry that marker.
                string markFirst = StringResources.GetResourceString(-753092737);
                string markSecond = StringResources.GetResourceString(-753089972);
                string markThird = StringResources.GetResourceString(-753089980);

                // Each list holds one MarkerEntry (number, tag text, row) per matching line of the
                // first, second and third pane.
                List<MarkerEntry> NumbersFirst = GetAllMeckmalNumbers(1);
                List<MarkerEntry> NumbersSecond = GetAllMeckmalNumbers(2);
                List<MarkerEntry> NumbersThird = GetAllMeckmalNumbers(3);

                // A marker whose tag does not contain its own pane's tag makes the method return
                // 0, and ShowCountGreen treats 0 as an error because 0 > -1. A marker tagged for
                // another pane must appear there with the same number and the same text. If
                // CheckNumbersNEU finds no such entry, this marker's number is returned. Position
                // is not checked here; CompareMarkerLists does that.
                foreach (MarkerEntry item in NumbersFirst)
                {
                    if (!item.Text.Contains(markFirst))
                        return 0;
                    if (item.Text.Contains(markSecond) && this.CheckNumbersNEU(NumbersSecond, item) == -1)
                        return item.Number;
                    if (item.Text.Contains(markThird) && this.CheckNumbersNEU(NumbersThird, item) == -1)
                        return item.Number;
                }

                foreach (MarkerEntry item in NumbersSecond)
                {
                    if (!item.Text.Contains(markSecond))
                        return 0;
                    if (item.Text.Contains(markFirst) && this.CheckNumbersNEU(NumbersFirst, item) == -1)
                        return item.Number;
                    if (item.Text.Contains(markThird) && this.CheckNumbersNEU(NumbersThird, item) == -1)
                        return item.Number;
                }

                foreach (MarkerEntry item in NumbersThird)
                {
                    if (!item.Text.Contains(markThird))
                        return 0;
                    if (item.Text.Contains(markFirst) && this.CheckNumbersNEU(NumbersFirst, item) == -1)
                        return item.Number;
                    if (item.Text.Contains(markSecond) && this.CheckNumbersNEU(NumbersSecond, item) == -1)
                        return item.Number;
                }

                // All three lists agree. In mode 2 with a visible count other than 2 or 3, control
                // instead falls through to the final -1.
                return -1;
            }
        }
        else if (_DisplayMode == 3)
        {
            // zählen Meta
            Regex r = new Regex(StringResources.GetResourceString(-753026585));
            // Mode 3 uses its own pattern and compares counts for 500 through 598.
            CountMetaNumbers(teEdit, r, mcountFirst);
            CountMetaNumbers(teNormal, r, mcountSecond);

            // Abweichungen pruefen
            for (int mc = 500; mc < 599; mc++)
            {
                if (mcountFirst[mc] != mcountSecond[mc])
                {
                    return mc;
                }
            }
        }

        return -1;
    }

    /// <summary>
    /// Walks the first i rows of teEdit and teNormal together. Every teEdit row that matches r
    /// needs a matching row at the same index in teNormal with the same group-1 text. For example,
    /// if group 1 is "120" in teEdit and "121" in teNormal on the same row, the result is false. A
    /// teNormal row that matches while the teEdit row does not is not checked. i must not exceed
    /// either document's line count.
    /// </summary>
    private bool CompareLineNumbers(Regex r, int i)
    {
        for (int l = 0; l < i; l++)
        {
            String szLine1 = teEdit.Document.GetText(teEdit.Document.GetLineSegment(l));
            String szLine2 = teNormal.Document.GetText(teNormal.Document.GetLineSegment(l));

            Match m1 = r.Match(szLine1);
            if (m1.Success)
            {
                Match m2 = r.Match(szLine2);
                if (m2.Success)
                {
                    if (m1.Groups[1].Value != m2.Groups[1].Value)
                    {
                        return false;
                    }
                }
                else
                {
                    return false;
                }
            }
        }
        return true;
    }

    /// <summary>
    /// Same tag rules as the three-pane branch of CheckNumbers, but a shared marker must also sit
    /// on the same row. CheckNumbersNEU returns the counterpart's LineIndex, which must equal this
    /// entry's own LineIndex. If no counterpart exists, the search returns -1, which never equals a
    /// real row index, so that case fails too.
    /// </summary>
    private bool CompareMarkerLists()
    {
        string markFirst = StringResources.GetResourceString(-753092737);
        string markSecond = StringResources.GetResourceString(-753089972);
        string markThird = StringResources.GetResourceString(-753089980);

        List<MarkerEntry> NumbersFirst = GetAllMeckmalNumbers(1);
        List<MarkerEntry> NumbersSecond = GetAllMeckmalNumbers(2);
        List<MarkerEntry> NumbersThird = GetAllMeckmalNumbers(3);

        foreach (MarkerEntry item in NumbersFirst)
        {
            if (!item.Text.Contains(markFirst))
                return false;
            if (item.Text.Contains(markSecond) && item.LineIndex != this.CheckNumbersNEU(NumbersSecond, item))
                return false;
            if (item.Text.Contains(markThird) && item.LineIndex != this.CheckNumbersNEU(NumbersThird, item))
                return false;
        }

        foreach (MarkerEntry item in NumbersSecond)
        {
            if (!item.Text.Contains(markSecond))
                return false;
            if (item.Text.Contains(markFirst) && item.LineIndex != this.CheckNumbersNEU(NumbersFirst, item))
                return false;
            if (item.Text.Contains(markThird) && item.LineIndex != this.CheckNumbersNEU(NumbersThird, item))
                return false;
        }

        foreach (MarkerEntry item in NumbersThird)
        {
            if (!item.Text.Contains(markThird))
                return false;
            if (item.Text.Contains(markFirst) && item.LineIndex != this.CheckNumbersNEU(NumbersFirst, item))
                return false;
            if (item.Text.Contains(markSecond) && item.LineIndex != this.CheckNumbersNEU(NumbersSecond, item))
                return false;
        }

        return true;
    }

    /// <summary>
    /// Answers whether markers line up row by row, while CheckNumbers checks whether they occur
    /// equally often. ShowCountGreen uses the two results to choose between orange (misaligned) and
    /// red (count error).
    /// </summary>
    private bool CheckNumbersEQUAL()
    {
        Console.WriteLine(StringResources.GetResourceString(-753026457));

        int i = 0;

        // i becomes the shorter of the two documents' line counts, so CompareLineNumbers never
        // asks for a row beyond the end of either document.
        if (teEdit.Document.TotalNumberOfLines < teNormal.Document.TotalNumberOfLines)
        {
            i = teEdit.Document.TotalNumberOfLines;
        }
        else
        {
            i = teNormal.Document.TotalNumberOfLines;
        }

        // Modes 0 and 1 share the mode-0 pattern. With three panes, the tag-based list comparison
        // is used instead of a direct row comparison.
        if (_DisplayMode == 0 || _DisplayMode == 1)
        {
            if (this.GetVisiblePaneCount() == 2)
            {
                Regex r = new Regex(StringResources.GetResourceString(-753026629));
                if (!CompareLineNumbers(r, i))
                    return false;
            }
            else if (this.GetVisiblePaneCount() == 3)
            {
                return CompareMarkerLists();
            }
        }
        else if (_DisplayMode == 2)
        {
            if (this.GetVisiblePaneCount() == 2)
            {
                Regex r = new Regex(StringResources.GetResourceString(-753025524));
                if (!CompareLineNumbers(r, i))
                    return false;
            }
            else if (this.GetVisiblePaneCount() == 3)
            {
                return CompareMarkerLists();
            }
        }
        // This is a separate if, not an else-if, and mode 3 does not depend on the visible pane
        // count. In modes 0 to 2 with any visible count other than 2 or 3, nothing is compared and
        // the result is true.
        if (_DisplayMode == 3)
        {
            Regex r = new Regex(StringResources.GetResourceString(-753026585));
            if (!CompareLineNumbers(r, i))
                return false;
        }

        return true;
    }
    /// <summary>
    /// Linear search for an entry with the same Number and the same Text. It returns that entry's
    /// zero-based row, or -1 if none is found. If a pane holds duplicates, the first one in row
    /// order wins.
    /// </summary>
    private int CheckNumbersNEU(List<MarkerEntry> Flist, MarkerEntry Ftaken)
    {
        foreach (MarkerEntry Fitem in Flist)
        {
            if (Fitem.Number == Ftaken.Number && Fitem.Text == Ftaken.Text)
            {
                return Fitem.LineIndex;
            }
        }

        return -1;
    }

    /// <summary>
    /// Deletes every row that is blank in all four panes at the same index, so the panes stay
    /// aligned with each other. Rows are visited from the bottom up, so a removal never shifts rows
    /// that have not yet been visited.
    /// </summary>
    private void RemoveEmptyLines()
    {
        _pauseChecker = true;

        // l becomes the longest document's line count.
        int l = -1;

        if (teEdit.Document.TotalNumberOfLines > l)
            l = teEdit.Document.TotalNumberOfLines;
        if (teNormal.Document.TotalNumberOfLines > l)
            l = teNormal.Document.TotalNumberOfLines;
        if (teComplete.Document.TotalNumberOfLines > l)
            l = teComplete.Document.TotalNumberOfLines;
        if (teHot.Document.TotalNumberOfLines > l)
            l = teHot.Document.TotalNumberOfLines;

        // Starts at the longest line count, one past the last valid row, and stops before 0, so
        // row 0 is never removed. On the first pass every guard fails, so nothing is removed.
        for (int i = l; i > 0; i--)
        {
            string szHot = string.Empty;
            string szNormal = string.Empty;
            string szMemory = string.Empty;
            string szDetail = string.Empty;
            // If reading a row fails, the whole scan stops, not just this row.
            try
            {
                if (i < teHot.Document.TotalNumberOfLines)
                    szHot = teHot.Document.GetText(teHot.Document.GetLineSegment(i));
                else
                    szHot = string.Empty;

                if (i < teNormal.Document.TotalNumberOfLines)
                    szNormal = teNormal.Document.GetText(teNormal.Document.GetLineSegment(i));
                else
                    szNormal = string.Empty;

                if (i < teComplete.Document.TotalNumberOfLines)
                    szMemory = teComplete.Document.GetText(teComplete.Document.GetLineSegment(i));
                else
                    szMemory = string.Empty;

                if (i < teEdit.Document.TotalNumberOfLines)
                    szDetail = teEdit.Document.GetText(teEdit.Document.GetLineSegment(i));
                else
                    szDetail = string.Empty;
            }
            catch (Exception) { break; }

            // A row past the end of a document counts as empty, so a row that exists in only some
            // panes is removed from those panes when it is blank there.
            if (szHot == string.Empty && szNormal == string.Empty && szMemory == string.Empty && szDetail == string.Empty)
            {
                TextLocation loc = new TextLocation(0, i);
                try
                {
                    // Removes two characters starting at the row's first offset, that is, the
                    // empty row plus a two-character line break such as CR LF. Each pane's removal
                    // has its own try block, so an exception in one pane does not stop the others.
                    if (i < teEdit.ActiveTextAreaControl.Document.TotalNumberOfLines)
                        teEdit.ActiveTextAreaControl.Document.Remove(teEdit.ActiveTextAreaControl.Document.PositionToOffset(loc), 2);
                }
                catch (Exception) { ; }
                try
                {
                    if (i < teNormal.ActiveTextAreaControl.Document.TotalNumberOfLines)
                        teNormal.ActiveTextAreaControl.Document.Remove(teNormal.ActiveTextAreaControl.Document.PositionToOffset(loc), 2);
                }
                catch (Exception) { ; }
                try
                {
                    if (i < teComplete.ActiveTextAreaControl.Document.TotalNumberOfLines)
                        teComplete.ActiveTextAreaControl.Document.Remove(teComplete.ActiveTextAreaControl.Document.PositionToOffset(loc), 2);
                }
                catch (Exception) { ; }
                try
                {
                    if (i < teHot.ActiveTextAreaControl.Document.TotalNumberOfLines)
                        teHot.ActiveTextAreaControl.Document.Remove(teHot.ActiveTextAreaControl.Document.PositionToOffset(loc), 2);
                }
                catch (Exception) { ; }
            }
        }

        // Re-enables the checker and the TextChanged handlers.
        _pauseChecker = false;
    }

    /// <summary>
    /// Turns the row/column location into a document offset and inserts there. At column 0 this
    /// puts the text before the row's content, so text ending in a line break pushes the existing
    /// row down by one.
    /// </summary>
    private static void InsertTextAt(TextEditorControl tec, TextLocation loc, string text)
    {
        tec.ActiveTextAreaControl.Document.Insert(tec.ActiveTextAreaControl.Document.PositionToOffset(loc), text);
    }

    /// <summary>
    /// A row past the end reads as empty, so callers can walk all panes up to the length of the
    /// longest document.
    /// </summary>
    private static string GetLineOrEmpty(TextEditorControl tec, int line)
    {
        if (line < tec.Document.TotalNumberOfLines)
            return tec.Document.GetText(tec.Document.GetLineSegment(line));
        else
            return string.Empty;
    }

    /// <summary>
    /// Aligns one marker number across the first three panes. It finds the first row where the
    /// number appears, reads that line's tag to see which panes should carry it, then inserts blank
    /// lines until the copies sit on the same row. Both return paths give -1.
    /// </summary>
    private int InsertMissingLines(int insertedNumber)
    {
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

        string szFirstPart = string.Empty;
        bool blnFoundFirst = false;
        bool blnFoundSecond = false;
        bool blnFoundThird = false;
        int iLine = 0;
        int y = 0;

        string markFirst = StringResources.GetResourceString(-753092737);
        string markSecond = StringResources.GetResourceString(-753089972);
        string markThird = StringResources.GetResourceString(-753089980);
        string szNewLine = StringResources.GetResourceString(-753094808);

        // take the max line count
        if (this.teEdit.Document.TotalNumberOfLines > y)
            y = this.teEdit.Document.TotalNumberOfLines;
        if (this.teNormal.Document.TotalNumberOfLines > y)
            y = this.teNormal.Document.TotalNumberOfLines;
        if (this.teComplete.Document.TotalNumberOfLines > y)
            y = this.teComplete.Document.TotalNumberOfLines;
        if (this.teHot.Document.TotalNumberOfLines > y)
            y = this.teHot.Document.TotalNumberOfLines;

        // find the first line holding the number and the pane it belongs to
        for (int l = 0; l < y; l++)
        {
            string szFirst = string.Empty;
            string szSecond = string.Empty;
            string szThird = string.Empty;
            string szFourth = string.Empty;
            try
            {
                szFirst = GetLineOrEmpty(teEdit, l);
                szSecond = GetLineOrEmpty(teNormal, l);
                szThird = GetLineOrEmpty(teComplete, l);
                szFourth = GetLineOrEmpty(teHot, l);
            }
            catch (Exception) { break; }

            // The number is placed into the pattern text between two resource fragments; digits
            // need no regex escaping.
            Regex r = new Regex(StringResources.GetResourceString(-753026681) + insertedNumber.ToString() + StringResources.GetResourceString(-753104660));
            // A failed match has only group 0, so Count - 2 is -1. A successful match of a pattern
            // with at least one capture group gives 0 or more. So -1 means the number is absent on
            // that row.
            int fg = r.Match(szFirst).Groups.Count - 2;
            int sg = r.Match(szSecond).Groups.Count - 2;
            int tg = r.Match(szThird).Groups.Count - 2;
            int qg = r.Match(szFourth).Groups.Count - 2;

            // t takes the tag part (group 1) of the line where the number was found. The three
            // IndexOf tests below read it.
            Regex t = new Regex(StringResources.GetResourceString(-753025513));
            // If the number appears in several panes on the same row, teEdit wins, then teNormal,
            // then teComplete. A hit only in teHot also ends the search but sets no flag, so the
            // method returns -1 without changing anything.
            if (fg != -1 || sg != -1 || tg != -1 || qg != -1)
            {
                if (fg != -1)
                {
                    blnFoundFirst = true;
                    iLine = l;
                    Match m1 = t.Match(szFirst);
                    if (m1.Success)
                        szFirstPart = m1.Groups[1].Value;
                }
                else if (sg != -1)
                {
                    blnFoundSecond = true;
                    iLine = l;
                    Match m1 = t.Match(szSecond);
                    if (m1.Success)
                        szFirstPart = m1.Groups[1].Value;
                }
                else if (tg != -1)
                {
                    blnFoundThird = true;
                    iLine = l;
                    Match m1 = t.Match(szThird);
                    if (m1.Success)
                        szFirstPart = m1.Groups[1].Value;
                }
                break;
            }
        }

        // no inserted meta number found
        if (!blnFoundFirst && !blnFoundSecond && !blnFoundThird)
        {
            return -1;
        }

        // The tag decides which other panes must carry the same number. For example, a tag holding
        // markFirst and markSecond but not markThird aligns teEdit with teNormal only.
        bool hasFirst = szFirstPart.IndexOf(markFirst) >= 0;
        bool hasSecond = szFirstPart.IndexOf(markSecond) >= 0;
        bool hasThird = szFirstPart.IndexOf(markThird) >= 0;

        // pad the other panes until the numbers are aligned
        for (int l = iLine; l < y; l++)
        {
            string szFirst = GetLineOrEmpty(teEdit, l);
            string szSecond = GetLineOrEmpty(teNormal, l);
            string szThird = GetLineOrEmpty(teComplete, l);

            Regex r = new Regex(StringResources.GetResourceString(-753026681) + insertedNumber.ToString() + StringResources.GetResourceString(-753104660));
            int fg = r.Match(szFirst).Groups.Count - 2;
            int sg = r.Match(szSecond).Groups.Count - 2;
            int tg = r.Match(szThird).Groups.Count - 2;

            TextLocation loc = new TextLocation(0, l);
            if (blnFoundFirst)
            {
                if (hasFirst && hasSecond && hasThird)
                {
                    if (sg != -1 && tg != -1)
                        break;
                }
                else if (hasFirst && hasSecond)
                {
                    if (sg != -1)
                        break;
                }
                else if (hasFirst && hasThird && tg != -1)
                    break;

                if (sg != -1 && hasSecond)
                    InsertTextAt(teNormal, loc, szNewLine);
                if (tg != -1 && hasThird)
                    InsertTextAt(teComplete, loc, szNewLine);
                InsertTextAt(teEdit, loc, szNewLine);
            }
            else if (blnFoundSecond)
            {
                if (hasFirst && hasSecond && hasThird)
                {
                    if (fg != -1 && tg != -1)
                        break;
                }
                else if (hasSecond && hasFirst)
                {
                    if (fg != -1)
                        break;
                }
                else if (hasSecond && hasThird && tg != -1)
                    break;

                if (fg != -1 && hasFirst)
                    InsertTextAt(teEdit, loc, szNewLine);
                if (tg != -1 && hasThird)
                    InsertTextAt(teComplete, loc, szNewLine);
                InsertTextAt(teNormal, loc, szNewLine);
            }
            else if (blnFoundThird)
            {
                if (hasFirst && hasSecond && hasThird)
                {
                    if (fg != -1 && sg != -1)
                        break;
                }
                else if (hasThird && hasFirst)
                {
                    if (fg != -1)
                        break;
                }
                else if (hasThird && hasSecond && sg != -1)
                    break;

                if (fg != -1 && hasFirst)
                    InsertTextAt(teEdit, loc, szNewLine);
                if (sg != -1 && hasSecond)
                    InsertTextAt(teNormal, loc, szNewLine);
                InsertTextAt(teComplete, loc, szNewLine);
            }
        }

        // Only the first two panes are checked here; RefreshAll widens the scrollbar for all four
        // afterwards.
        if (teEdit.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teEdit.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teNormal.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teNormal.ActiveTextAreaControl.VScrollBar.Maximum;

        return -1;
    }

    /// <summary>
    /// Works like InsertMissingLines but for teEdit and teNormal only, and it does not stop early.
    /// From the first row holding the number until y, every row gets a blank line in the pane that
    /// holds the first hit. The other pane also gets one on each row where its copy of the number
    /// currently sits. Example with teEdit's copy at row 3, teNormal's at row 6 and y = 10: rows 3
    /// to 5 move only teEdit's copy to row 6, then rows 6 to 9 move both copies, which end side by
    /// side at row 10.
    /// </summary>
    private int DeleteMissingLines(int deleteNumber)
    {
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

        // Quick check on the whole text of teEdit before the row-by-row scan. If the resource
        // prefix followed by the number does not occur there, nothing is done.
        if (teEdit.Text.IndexOf(StringResources.GetResourceString(-753093596) + deleteNumber.ToString()) == -1)
            return -1;

        bool blnDeletedNeededOnPosition = false;
        bool blnDeletedNeededOnPositionNormal = false;
        int iLine = 0;

        int y = 0;

        if (teEdit.Document.TotalNumberOfLines > y)
            y = teEdit.Document.TotalNumberOfLines;
        if (teNormal.Document.TotalNumberOfLines > y)
            y = teNormal.Document.TotalNumberOfLines;

        for (int i = 0; i < y; i++)
        {
            string szFirst = string.Empty;
            string szNormal = string.Empty;
            try
            {
                szFirst = GetLineOrEmpty(teEdit, i);
                szNormal = GetLineOrEmpty(teNormal, i);
            }
            catch (Exception) { break; }

            Regex r = new Regex(StringResources.GetResourceString(-753026681) + deleteNumber.ToString() + StringResources.GetResourceString(-753104660));
            Match hm = r.Match(szFirst);
            Match nm = r.Match(szNormal);
            // Same Count - 2 test as in InsertMissingLines: -1 means the number is absent on this
            // row.
            int hg = hm.Groups.Count - 2;
            int ng = nm.Groups.Count - 2;

            if (hg != -1 || ng != -1)
            {
                if (hg != -1)
                {
                    blnDeletedNeededOnPosition = true;
                    iLine = i;
                }
                else if (ng != -1)
                {
                    blnDeletedNeededOnPositionNormal = true;
                    iLine = i;
                }

                break;
            }
        }

        if (!blnDeletedNeededOnPosition && !blnDeletedNeededOnPositionNormal)
        {
            return -1;
        }

        string szNewLine = StringResources.GetResourceString(-753094808);
        for (int i = iLine; i < y; i++)
        {
            string szFirst = GetLineOrEmpty(teEdit, i);
            string szNormal = GetLineOrEmpty(teNormal, i);

            Regex r = new Regex(StringResources.GetResourceString(-753026681) + deleteNumber.ToString() + StringResources.GetResourceString(-753104660));
            int hg = r.Match(szFirst).Groups.Count - 2;
            int ng = r.Match(szNormal).Groups.Count - 2;

            TextLocation loc = new TextLocation(0, i);
            if (blnDeletedNeededOnPosition)
            {
                if (ng != -1)
                    InsertTextAt(teNormal, loc, szNewLine);
                InsertTextAt(teEdit, loc, szNewLine);
            }
            else if (blnDeletedNeededOnPositionNormal)
            {
                if (hg != -1)
                    InsertTextAt(teEdit, loc, szNewLine);
                InsertTextAt(teNormal, loc, szNewLine);
            }
        }

        if (teEdit.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teEdit.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teNormal.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teNormal.ActiveTextAreaControl.VScrollBar.Maximum;

        return -1;
    }

    /// <summary>
    /// ColorLine handler attached to every pane in QuadEditorControl_Load; it sets the background
    /// brush for one row. A pattern match paints the row orange, or light blue when isGroup is set.
    /// Otherwise an empty row turns silver, and any other row keeps the brush it was given. An
    /// exception, for example for a row index past the end, is written to the console and leaves
    /// the brush unchanged.
    /// </summary>
    private void GroupColorStrategy(object sender, int lineNumber, ref Brush singlelineColor)
    {
        bool isGroup = false;

        try
        {
            // sender is the TextView that raised the event, so one method serves all four panes.
            string szLine = ((TextView)sender).Document.GetText(((TextView)sender).Document.GetLineSegment(lineNumber));

            Match m = null;
            if (_DisplayMode == 0)
            {
                Regex p = new Regex(StringResources.GetResourceString(-753093008));
                m = p.Match(szLine);
            }
            else if (_DisplayMode == 1)
            {
                Regex p = new Regex(StringResources.GetResourceString(-753025382));
                m = p.Match(szLine);
            }
            else if (_DisplayMode == 2)
            {
                // Mode 2 tries up to four patterns in turn. A match on the first or second pattern
                // sets isGroup (light blue); a match found only by the third or fourth leaves it
                // false (orange).
                Regex p = new Regex(StringResources.GetResourceString(-753025350));
                m = p.Match(szLine);
                if (!m.Success)
                {
                    Regex q = new Regex(StringResources.GetResourceString(-753025335));
                    m = q.Match(szLine);
                }
                else
                {
                    isGroup = true;
                }

                if (!m.Success)
                {
                    Regex r = new Regex(StringResources.GetResourceString(-753025340));
                    m = r.Match(szLine);
                }
                else
                {
                    isGroup = true;
                }

                if (!m.Success)
                {
                    Regex r1 = new Regex(StringResources.GetResourceString(-753025297));
                    m = r1.Match(szLine);
                }
            }
            else if (_DisplayMode == 3)
            {
                Regex p = new Regex(StringResources.GetResourceString(-753025282));
                m = p.Match(szLine);
            }

            // Each match allocates a new SolidBrush.
            if (m != null && m.Success)
            {
                if (isGroup)
                    singlelineColor = new SolidBrush(Color.LightBlue);
                else
                    singlelineColor = new SolidBrush(Color.Orange);
                return;
            }

            if (szLine == string.Empty)
                singlelineColor = new SolidBrush(Color.Silver);
        }
        catch (System.Exception ex)
        {
            Console.WriteLine(ex.Message);
        }
    }

    /// <summary>
    /// Values 1 to 4 map to the panes from left to right. Any other value falls back to teEdit.
    /// </summary>
    private TextEditorControl GetEditorByIndex(int inFromEditor)
    {
        TextEditorControl tec = teEdit;
        switch (inFromEditor)
        {
            case 1: tec = teEdit; break;
            case 2: tec = teNormal; break;
            case 3: tec = teComplete; break;
            case 4: tec = teHot; break;
        }
        return tec;
    }

    /// <summary>
    /// Collects, in row order, every successful capture group on each matching line, so one line
    /// can add several numbers. Duplicates are kept, and RefreshAll runs InsertMissingLines once
    /// for each entry.
    /// </summary>
    private List<int> GetMeckmalNumbers(int inFromEditor)
    {
        TextEditorControl tec = GetEditorByIndex(inFromEditor);

        // Liste der Nummern
        List<int> MeckmalNummern = new List<int>();

        string szLine = string.Empty;

        for (int i = 0; i < tec.Document.TotalNumberOfLines; i++)
        {
            szLine = tec.Document.GetText(tec.Document.GetLineSegment(i));

            Regex r1 = new Regex(StringResources.GetResourceString(-753025459));
            Match m = r1.Match(szLine);
            if (m.Success)
            {
                for (int j = 1; j < m.Groups.Count; j++)
                {
                    Group g1 = m.Groups[j];
                    if (g1.Success)
                    {
                        // Convert.ToInt32 throws if a captured group is not numeric; the resource
                        // pattern decides what a group can contain.
                        MeckmalNummern.Add(Convert.ToInt32(g1.Value));
                    }
                }
            }
        }

        return MeckmalNummern;
    }

    /// <summary>
    /// Builds one MarkerEntry per matching line: group 1 parsed as the number, group 2 kept as the
    /// tag text, and the zero-based row. Only the first match on each line is used.
    /// </summary>
    private List<MarkerEntry> GetAllMeckmalNumbers(int inFromEditor)
    {
        TextEditorControl tec = GetEditorByIndex(inFromEditor);

        // Liste der Nummern
        List<MarkerEntry> MeckmalNummern = new List<MarkerEntry>();

        string szLine = string.Empty;
        int iNumber = 0;
        string szText = string.Empty;

        for (int i = 0; i < tec.Document.TotalNumberOfLines; i++)
        {
            szLine = tec.Document.GetText(tec.Document.GetLineSegment(i));

            Regex r1 = new Regex(StringResources.GetResourceString(-753025438));
            Match m = r1.Match(szLine);
            if (m.Success)
            {
                iNumber = Convert.ToInt32(m.Groups[1].Value);
                szText = Convert.ToString(m.Groups[2].Value);
                MeckmalNummern.Add(new MarkerEntry(iNumber, szText, i));
            }
        }

        return MeckmalNummern;
    }

    // EVENTS ///////////////////////////////////////////////////////////////
    private void QuadEditorControl_Resize(object sender, EventArgs e)
    {
        // Splits the control's width evenly over the visible panes and subtracts an equal share of
        // the shared scrollbar's width. Hidden panes get the same width. Example: width 709, three
        // panes, scrollbar width 17 gives 709/3 - 17/3 = 236 - 5 = 231 pixels per pane, using
        // integer division.
        int width = this.Width;

        // Avoids dividing by zero when no pane counts as visible, including before the control is
        // shown.
        if (this.GetVisiblePaneCount() == 0)
            return;

        teEdit.Width = width / this.GetVisiblePaneCount() - scrMemory.Width / this.GetVisiblePaneCount();
        teNormal.Width = width / this.GetVisiblePaneCount() - scrMemory.Width / this.GetVisiblePaneCount();
        teComplete.Width = width / this.GetVisiblePaneCount() - scrMemory.Width / this.GetVisiblePaneCount();
        teHot.Width = width / this.GetVisiblePaneCount() - scrMemory.Width / this.GetVisiblePaneCount();	
    }

    // Global scrollbar for all editors.
    private void scrMemory_Scroll(object sender, ScrollEventArgs e)
    {
        try
        {
             // Copies the shared position into each editor's hidden internal scrollbar, so all
             // panes show the same top row. A pane whose own Maximum is not above the value, such
             // as a shorter document, keeps its position. Any exception from setting Value is
             // swallowed. The per-pane scroll and wheel handlers call this with null arguments
             // after copying their own position into scrMemory.
             if (teEdit.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Value)
                teEdit.ActiveTextAreaControl.VScrollBar.Value = scrMemory.Value;
            if (teNormal.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Value)
                teNormal.ActiveTextAreaControl.VScrollBar.Value = scrMemory.Value;
            if (teComplete.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Value)
                teComplete.ActiveTextAreaControl.VScrollBar.Value = scrMemory.Value;
            if (teHot.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Value)
                teHot.ActiveTextAreaControl.VScrollBar.Value = scrMemory.Value;
        }
        catch (Exception) { ; }
    }

    /// <summary>
    /// RefreshAll already ends with ShowCountGreen, so this second call checks the same state
    /// again.
    /// </summary>
    private void buttonENhot_Click(object sender, EventArgs e)
    {
        RefreshAll();
        ShowCountGreen();
    }

    /// <summary>
    /// Aligns markers across the panes for the current mode, deletes rows blank in every pane,
    /// widens the shared scrollbar and checks again. BeginUpdate and EndUpdate wrap all the edits
    /// so each editor repaints once at the end.
    /// </summary>
    public void RefreshAll()
    {
        Console.WriteLine(StringResources.GetResourceString(-753025477));
        _pauseChecker = true;
        _lineCount = 0;

        teEdit.BeginUpdate();
        teNormal.BeginUpdate();
        teComplete.BeginUpdate();
        teHot.BeginUpdate();

        if (_DisplayMode == 0)
        {
            // Mode 0 runs the two-pane alignment for 100 through 199 inclusive. The checks only
            // compare up to 198.
            for (int mc = 100; mc <= 199; mc++)
            {
                _lineCount = DeleteMissingLines(mc);
            }
        }
        else if (_DisplayMode == 1)
        {
            // Mode 1 runs the three-pane alignment for 100 through 199.
            for (int mc = 100; mc <= 199; mc++)
            {
                _lineCount = InsertMissingLines(mc);
            }
        }
        else if (_DisplayMode == 2)
        {
            // Mode 2 aligns only when exactly three panes are visible. It takes the numbers found
            // in teEdit, then those in teNormal, so a number present in both lists is aligned
            // twice.
            if (this.GetVisiblePaneCount() == 3)
            {
                List<int> MeckmalNummern = GetMeckmalNumbers(1);
                List<int> MeckmalNummernNM = GetMeckmalNumbers(2);

                foreach (int MeckmalNo in MeckmalNummern)
                {
                    _lineCount = InsertMissingLines(MeckmalNo);
                }
                foreach (int MeckmalNo in MeckmalNummernNM)
                {
                    _lineCount = InsertMissingLines(MeckmalNo);
                }
            }
        }
        else if (_DisplayMode == 3)
        {
            // Mode 3 runs the two-pane alignment for 500 through 599.
            for (int mc = 500; mc <= 599; mc++)
            {
                _lineCount = DeleteMissingLines(mc);
            }
        }

        // Runs after the alignment, so rows that padding left blank in every pane are removed
        // again.
        this.RemoveEmptyLines();

        teEdit.EndUpdate();
        teNormal.EndUpdate();
        teComplete.EndUpdate();
        teHot.EndUpdate();

        // Skips the scrollbar update if teEdit's text area or its internal scrollbar is missing.
        if (teEdit.ActiveTextAreaControl != null && teEdit.ActiveTextAreaControl.VScrollBar != null)
        {
            if (teEdit.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
                scrMemory.Maximum = teEdit.ActiveTextAreaControl.VScrollBar.Maximum;
            if (teNormal.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
                scrMemory.Maximum = teNormal.ActiveTextAreaControl.VScrollBar.Maximum;
            if (teComplete.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
                scrMemory.Maximum = teComplete.ActiveTextAreaControl.VScrollBar.Maximum;
            if (teHot.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
                scrMemory.Maximum = teHot.ActiveTextAreaControl.VScrollBar.Maximum;
        }

        teEdit.Refresh();
        teNormal.Refresh();
        teComplete.Refresh();
        teHot.Refresh();

        // Clears the pause and then checks the final state, so the colors reflect the aligned
        // documents.
        _pauseChecker = false;
        ShowCountGreen();
    }

    private void teEdit_Leave(object sender, EventArgs e)
    {
        _lineCount = 0;
    }

    /// <summary>
    /// Uses the same grow-only widening as the text setters, but does nothing until all four
    /// editors and their internal scrollbars exist.
    /// </summary>
    private void UpdateScrollMaximum()
    {
        if (this.teEdit == null)
            return;
        if (this.teNormal == null)
            return;
        if (this.teComplete == null)
            return;
        if (this.teHot == null)
            return;

        if (teEdit.ActiveTextAreaControl.VScrollBar == null)
            return;
        if (teNormal.ActiveTextAreaControl.VScrollBar == null)
            return;
        if (teComplete.ActiveTextAreaControl.VScrollBar == null)
            return;
        if (teHot.ActiveTextAreaControl.VScrollBar == null)
            return;

        if (teEdit.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teEdit.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teNormal.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teNormal.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teComplete.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teComplete.ActiveTextAreaControl.VScrollBar.Maximum;
        if (teHot.ActiveTextAreaControl.VScrollBar.Maximum > scrMemory.Maximum)
            scrMemory.Maximum = teHot.ActiveTextAreaControl.VScrollBar.Maximum;
    }

    /// <summary>
    /// The mouse wheel moves teEdit's internal scrollbar; its value is copied into scrMemory and
    /// then to the other panes. Maximum is raised first, because setting a ScrollBar Value above
    /// its Maximum throws ArgumentOutOfRangeException.
    /// </summary>
    private void teEdit_MouseWheel(object sender, MouseEventArgs e)
    {
        if (_pauseChecker)
            return;

        if (scrMemory.Maximum <= teEdit.ActiveTextAreaControl.VScrollBar.Value)
            scrMemory.Maximum = teEdit.ActiveTextAreaControl.VScrollBar.Value;
        scrMemory.Value = teEdit.ActiveTextAreaControl.VScrollBar.Value;
        scrMemory_Scroll(null, null);
    }

    /// <summary>
    /// Hooked up in QuadEditorControl_Load. After each edit it checks again and widens the
    /// scrollbar, unless a bulk edit has set _pauseChecker.
    /// </summary>
    private void teNormal_TextChanged(object sender, EventArgs e)
    {
        if (_pauseChecker)
            return;

        ShowCountGreen();
        UpdateScrollMaximum();
    }

    private void teHot_TextChanged(object sender, EventArgs e)
    {
        if (_pauseChecker)
            return;

        ShowCountGreen();
        UpdateScrollMaximum();
    }

    /// <summary>
    /// There are three states. If iError &gt; -1, the pane turns red, the button is disabled and
    /// the label shows the offending number in red. If the markers are not aligned but no number is
    /// wrong, the pane and button turn orange and the button is enabled so RefreshAll can be run.
    /// Otherwise default colors return and the button is disabled. The button and label are shared,
    /// so the last call decides what they show.
    /// </summary>
    private void SetPaneState(TextEditorControl tec, int iError, bool blnEqual)
    {
        if (iError > -1)
        {
            tec.BackColor = Color.Red;
            buttonENhot.Enabled = false;
            label1.Text = StringResources.GetResourceString(-753026896) + iError.ToString() + StringResources.GetResourceString(-753104660);
            label1.ForeColor = Color.Red;
        }
        else if (!blnEqual)
        {
            tec.BackColor = Color.Orange;
            buttonENhot.Enabled = true;
            buttonENhot.BackColor = Color.Orange;
            label1.Text = StringResources.GetResourceString(-753026209);
            label1.ForeColor = Color.Orange;
        }
        else
        {
            tec.BackColor = SystemColors.Control;
            buttonENhot.BackColor = SystemColors.ButtonFace;
            buttonENhot.Enabled = false;
            label1.Text = StringResources.GetResourceString(-753026204);
            label1.ForeColor = SystemColors.ControlText;
        }
    }

    private void ShowCountGreen()
    {
        // The trace is written before the pause check, so it logs even when the check is skipped.
        Console.WriteLine(StringResources.GetResourceString(-753025273));
        if (_pauseChecker)
            return;

        // The alignment result is computed once and applied to the first two panes only. The third
        // and fourth panes turn red or back to default, never orange. Example in mode 0: if a
        // line's group captures 120 twice in teEdit but once in teNormal, each CheckNumbers call
        // returns 120, so all four panes turn red and the label reports 120.
        bool blnEqual = CheckNumbersEQUAL();

        int iError = CheckNumbers(1);
        SetPaneState(teEdit, iError, blnEqual);

        iError = CheckNumbers(2);
        SetPaneState(teNormal, iError, blnEqual);

        iError = CheckNumbers(3);
        if (iError > -1)
            teComplete.BackColor = Color.Red;
        else
            teComplete.BackColor = SystemColors.Control;

        iError = CheckNumbers(4);
        if (iError > -1)
            teHot.BackColor = Color.Red;
        else
            teHot.BackColor = SystemColors.Control;
    }

    /// <summary>
    /// Hooked up in InitializeComponent. It mirrors this pane's position into scrMemory and from
    /// there to the other panes.
    /// </summary>
    private void teNormal_Scroll(object sender, ScrollEventArgs e)
    {
        scrMemory.Value = teNormal.ActiveTextAreaControl.VScrollBar.Value;
        scrMemory_Scroll(null, null);
    }

    private void teComplete_Scroll(object sender, ScrollEventArgs e)
    {
        scrMemory.Value = teComplete.ActiveTextAreaControl.VScrollBar.Value;
        scrMemory_Scroll(null, null);
    }

    private void teHot_Scroll(object sender, ScrollEventArgs e)
    {
        scrMemory.Value = teHot.ActiveTextAreaControl.VScrollBar.Value;
        scrMemory_Scroll(null, null);
    }

    /// <summary>
    /// Same test as GetActiveEditor: null when focus is outside the four editors.
    /// </summary>
    public ICSharpCode.TextEditor.TextEditorControl FindActiveEditor()
    {
        if (this.ActiveControl is ICSharpCode.TextEditor.TextEditorControl)
            return (ICSharpCode.TextEditor.TextEditorControl)this.ActiveControl;
        return null;
    }
    public void SetActiveEditor(ICSharpCode.TextEditor.TextEditorControl Value)
    {
    }

    /// <summary>
    /// True if any pane has unsaved changes. InitializeComponent starts all four with IsDirty set
    /// to true.
    /// </summary>
    public bool HasUnsavedChanges()
    {
        return (teEdit.IsDirty || teNormal.IsDirty || teComplete.IsDirty || teHot.IsDirty);
    }
    /// <summary>
    /// Sets the same flag on all four panes, so HasUnsavedChanges reports exactly Value afterwards.
    /// </summary>
    public void SetUnsavedChanges(bool Value)
    {
        teEdit.IsDirty = Value;
        teNormal.IsDirty = Value;
        teComplete.IsDirty = Value;
        teHot.IsDirty = Value;
    }

    // EVENTS ///////////////////////////////////////////////////////////////
    private void QuadEditorControl_MouseClick(object sender, MouseEventArgs e)
    {
        this.OnMouseClick(e);
    }

    private void QuadEditorControl_Click(object sender, EventArgs e)
    {
        // InitializeComponent routes each editor's Click here, so a host subscribed to this
        // control's Click also sees clicks inside any pane.
        this.OnClick(e);
    }

    /// <summary>
    /// The mode picks where the suggested number comes from. Mode 1 uses the first free number in
    /// 100 to 199 and mode 2 the first free in 200 to 999, both through the three-pane dialog. Mode
    /// 3 uses the first free number in 500 to 598 in teEdit with a two-pane dialog. Mode 0 does
    /// nothing.
    /// </summary>
    public void InsertFromDialog()
    {
        if (_DisplayMode == 1)
        {
            InsertFromDialogThreePanes(GetFreeNumber(100, 200));
        }
        else if (_DisplayMode == 2)
        {
            InsertFromDialogThreePanes(GetFreeNumber(200, 1000));
        }
        else if (_DisplayMode == 3)
        {
            string szNumber = GetFreeMetaNumber();

            // TextLocation is a value type, so setting Column on these copies moves nothing in the
            // editors. The new marker goes in at the start of the caret's row, not at the caret
            // column.
            TextLocation PositionFirst = teEdit.ActiveTextAreaControl.Caret.Position;
            TextLocation PositionSecond = teNormal.ActiveTextAreaControl.Caret.Position;

            PositionFirst.Column = 0;
            PositionSecond.Column = 0;

            string szLineFirst = teEdit.Document.GetText(teEdit.Document.GetLineSegment(PositionFirst.Line));
            string szLineSecond = teNormal.Document.GetText(teNormal.Document.GetLineSegment(PositionSecond.Line));

            OptionsDialog2 form = new OptionsDialog2();
            form.SetInputText(szNumber);
            form.SetOptionState(1, teEdit.Visible);
            form.SetOptionState(2, teNormal.Visible);
            form.SetOptionState(3, false);
            form.SetOptionState(4, false);
            form.SetValueText(1, szLineFirst);
            form.SetValueText(2, szLineSecond);

            if (form.ShowDialog() == DialogResult.OK)
            {
                // Only the exact choice of first and second checked, with third and fourth
                // unchecked, is accepted. Any other choice shows a warning and inserts nothing.
                if (form.IsOptionChecked(1) && form.IsOptionChecked(2) && !form.IsOptionChecked(3) && !form.IsOptionChecked(4))
                {
                    // Prefix, number, then the same resource string that the padding code inserts
                    // as a blank line. Both panes get identical text, which CheckNumbersNEU needs
                    // to pair them.
                    string Result1 = StringResources.GetResourceString(-753093596) + form.GetInputText() + StringResources.GetResourceString(-753094808);
                    string Result2 = StringResources.GetResourceString(-753093596) + form.GetInputText() + StringResources.GetResourceString(-753094808);

                    InsertTextAt(teEdit, PositionFirst, Result1);
                    InsertTextAt(teNormal, PositionSecond, Result2);

                    // RefreshAll pads the two inserts onto the same row and already ends with
                    // ShowCountGreen.
                    this.RefreshAll();
                    this.ShowCountGreen();
                    return;
                }

                MessageBox.Show(StringResources.GetResourceString(-753026153),
                    StringResources.GetResourceString(-753112897),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Exclamation
                    );
            }
        }
    }

    /// <summary>
    /// Offers the first three panes that are visible; option 4 is always off. Four choices are
    /// accepted: 1+2, 1+3, 2+3 and 1+2+3. Each choice uses its own suffix resource, and every
    /// chosen pane gets the same string, so the copies have equal Number and Text. Any other choice
    /// inserts nothing, but RefreshAll still runs.
    /// </summary>
    private void InsertFromDialogThreePanes(string szNumber)
    {
        // Each pane is read at its own caret row, so the copies can land on different rows;
        // RefreshAll then pads them onto the same row.
        TextLocation PositionFirst = teEdit.ActiveTextAreaControl.Caret.Position;
        TextLocation PositionSecond = teNormal.ActiveTextAreaControl.Caret.Position;
        TextLocation PositionThird = teComplete.ActiveTextAreaControl.Caret.Position;

        PositionFirst.Column = 0;
        PositionSecond.Column = 0;
        PositionThird.Column = 0;

        string szLineFirst = teEdit.Document.GetText(teEdit.Document.GetLineSegment(PositionFirst.Line));
        string szLineSecond = teNormal.Document.GetText(teNormal.Document.GetLineSegment(PositionSecond.Line));
        string szLineThird = teComplete.Document.GetText(teComplete.Document.GetLineSegment(PositionThird.Line));

        OptionsDialog2 form = new OptionsDialog2();
        form.SetInputText(szNumber);

        form.SetOptionState(1, teEdit.Visible);
        form.SetOptionState(2, teNormal.Visible);
        form.SetOptionState(3, teComplete.Visible);
        form.SetOptionState(4, false);

        form.SetValueText(1, szLineFirst);
        form.SetValueText(2, szLineSecond);
        form.SetValueText(3, szLineThird);

        if (form.ShowDialog() == DialogResult.OK)
        {
            string Result1 = string.Empty;
            string Result2 = string.Empty;
            string Result3 = string.Empty;
            string szPrefix = StringResources.GetResourceString(-753093596);

            if (form.IsOptionChecked(1) && form.IsOptionChecked(2) && !form.IsOptionChecked(3) && !form.IsOptionChecked(4))
            {
                Result1 = szPrefix + form.GetInputText() + StringResources.GetResourceString(-753025239);
                Result2 = szPrefix + form.GetInputText() + StringResources.GetResourceString(-753025239);

                InsertTextAt(teEdit, PositionFirst, Result1);
                InsertTextAt(teNormal, PositionSecond, Result2);
            }
            else if (form.IsOptionChecked(1) && !form.IsOptionChecked(2) && form.IsOptionChecked(3) && !form.IsOptionChecked(4))
            {
                Result1 = szPrefix + form.GetInputText() + StringResources.GetResourceString(-753025244);
                Result3 = szPrefix + form.GetInputText() + StringResources.GetResourceString(-753025244);

                InsertTextAt(teEdit, PositionFirst, Result1);
                InsertTextAt(teComplete, PositionThird, Result3);
            }
            else if (!form.IsOptionChecked(1) && form.IsOptionChecked(2) && form.IsOptionChecked(3) && !form.IsOptionChecked(4))
            {
                Result2 = szPrefix + form.GetInputText() + StringResources.GetResourceString(-753025229);
                Result3 = szPrefix + form.GetInputText() + StringResources.GetResourceString(-753025229);

                InsertTextAt(teNormal, PositionSecond, Result2);
                InsertTextAt(teComplete, PositionThird, Result3);
            }
            else if (form.IsOptionChecked(1) && form.IsOptionChecked(2) && form.IsOptionChecked(3) && !form.IsOptionChecked(4))
            {
                Result1 = szPrefix + form.GetInputText() + StringResources.GetResourceString(-753025202);
                Result2 = szPrefix + form.GetInputText() + StringResources.GetResourceString(-753025202);
                Result3 = szPrefix + form.GetInputText() + StringResources.GetResourceString(-753025202);

                InsertTextAt(teEdit, PositionFirst, Result1);
                InsertTextAt(teNormal, PositionSecond, Result2);
                InsertTextAt(teComplete, PositionThird, Result3);
            }

            this.RefreshAll();
            this.ShowCountGreen();
        }
    }

    // first number in [from, to) that appears in neither the first nor the second pane
    private string GetFreeNumber(int from, int to)
    {
        // Scans up to the longest of the first three documents; GetLineOrEmpty covers the shorter
        // ones. Only teEdit and teNormal are searched for the number.
        int i = teEdit.Document.TotalNumberOfLines;
        if (teNormal.Document.TotalNumberOfLines > i)
            i = teNormal.Document.TotalNumberOfLines;
        if (teComplete.Document.TotalNumberOfLines > i)
            i = teComplete.Document.TotalNumberOfLines;

        for (int n = from; n < to; n++)
        {
            bool blnUsed = false;
            for (int l = 0; l < i; l++)
            {
                Regex r = new Regex(StringResources.GetResourceString(-753026681) + n.ToString() + StringResources.GetResourceString(-753025188));
                string szFirst = GetLineOrEmpty(teEdit, l);
                string szSecond = GetLineOrEmpty(teNormal, l);
                if (r.Match(szFirst).Success || r.Match(szSecond).Success)
                {
                    blnUsed = true;
                    break;
                }
            }
            if (!blnUsed)
                return n.ToString();
        }

        // Every number in the range is taken, so the dialog opens with an empty number.
        return string.Empty;
    }

    /// <summary>
    /// Mode-3 variant: it checks teEdit only, uses the range 500 to 598, and uses a different
    /// suffix fragment in the pattern than GetFreeNumber. It returns an empty string when every
    /// number is used.
    /// </summary>
    private string GetFreeMetaNumber()
    {
        int i = teEdit.Document.TotalNumberOfLines;

        for (int n = 500; n < 599; n++)
        {
            bool blnUsed = false;
            for (int l = 0; l < i; l++)
            {
                Regex r = new Regex(StringResources.GetResourceString(-753026681) + n.ToString() + StringResources.GetResourceString(-753104660));
                string szLine = teEdit.Document.GetText(teEdit.Document.GetLineSegment(l));
                if (r.Match(szLine).Success)
                {
                    blnUsed = true;
                    break;
                }
            }
            if (!blnUsed)
                return n.ToString();
        }

        return string.Empty;
    }

    private void QuadEditorControl_Load(object sender, EventArgs e)
    {
        // line coloring for all editors
        this.teEdit.ActiveTextAreaControl.TextArea.TextView.ColorLine += new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.GroupColorStrategy);
        // The same handler is attached to all four panes; it reads the row from whichever TextView
        // raised the event.
        this.teNormal.ActiveTextAreaControl.TextArea.TextView.ColorLine += new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.GroupColorStrategy);
        this.teComplete.ActiveTextAreaControl.TextArea.TextView.ColorLine += new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.GroupColorStrategy);
        this.teHot.ActiveTextAreaControl.TextArea.TextView.ColorLine += new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.GroupColorStrategy);

        // hide the vertical scrollbars
        teEdit.ActiveTextAreaControl.VScrollBar.Visible = false;
        // The internal scrollbars are hidden but their values are still set by scrMemory_Scroll
        // and read by the scroll and wheel handlers. They keep setting each pane's position while
        // scrMemory is the only vertical scrollbar the user sees.
        teNormal.ActiveTextAreaControl.VScrollBar.Visible = false;
        teComplete.ActiveTextAreaControl.VScrollBar.Visible = false;
        teHot.ActiveTextAreaControl.VScrollBar.Visible = false;

        // text changed events
        this.teEdit.TextChanged += delegate
        {
            // Inline copy of teNormal_TextChanged for teEdit: check again and widen the scrollbar
            // unless a bulk edit has paused the checker.
            if (_pauseChecker)
                return;

            ShowCountGreen();
            UpdateScrollMaximum();
        };
        this.teNormal.TextChanged += new EventHandler(teNormal_TextChanged);
        this.teComplete.TextChanged += delegate
        {
            // Same pause-aware handler for teComplete.
            if (_pauseChecker)
                return;

            ShowCountGreen();
            UpdateScrollMaximum();
        };
        this.teHot.TextChanged += new EventHandler(this.teHot_TextChanged);

        // the mousewheel events for synchronized scrolling
        this.teEdit.MouseWheel += new MouseEventHandler(teEdit_MouseWheel);
        // teNormal's wheel handler respects _pauseChecker and raises scrMemory.Maximum first, like
        // teEdit_MouseWheel. The handlers for teComplete and teHot below copy the value directly
        // and do neither.
        this.teNormal.MouseWheel += new MouseEventHandler(delegate
        {
            if (_pauseChecker)
                return;

            if (scrMemory.Maximum <= this.teNormal.ActiveTextAreaControl.VScrollBar.Value)
                scrMemory.Maximum = this.teNormal.ActiveTextAreaControl.VScrollBar.Value;
            scrMemory.Value = this.teNormal.ActiveTextAreaControl.VScrollBar.Value;
            this.scrMemory_Scroll(null, null);
        });
        this.teComplete.MouseWheel += new MouseEventHandler(delegate
        {
            scrMemory.Value = this.teComplete.ActiveTextAreaControl.VScrollBar.Value;
            this.scrMemory_Scroll(null, null);
        });
        this.teHot.MouseWheel += new MouseEventHandler(delegate
        {
            scrMemory.Value = this.teHot.ActiveTextAreaControl.VScrollBar.Value;
            this.scrMemory_Scroll(null, null);
        });
    }

    /// <summary>
    /// One marker line: its parsed number, the tag text after it, and its zero-based row in its
    /// pane. CheckNumbersNEU matches entries by Number and Text, and CompareMarkerLists also
    /// requires equal LineIndex.
    /// </summary>
    private sealed class MarkerEntry
    {
        public int Number;
        public string Text;
        public int LineIndex;

        public MarkerEntry(int number, string text, int lineIndex)
        {
            Number = number;
            Text = text;
            LineIndex = lineIndex;
        }
    }
}
