/*
 * Loads two files into side-by-side text editors and marks where their lines differ, line by line.
 * The caller fills the two path combo boxes through the public setters, and the compare button
 * runs MarkDiffPairwise. That method loads cbFile2 into the left editor and cbFile1 into the right
 * one, then walks both documents by line index, using TNCLineCodeequals with the option checkboxes
 * to test each pair. Differences get colored markers, "//---" separator lines and bookmarks in the
 * left document. One shared vScrollBar1 drives the hidden scrollbars of both editors, and
 * btn_Click_next walks the bookmarks starting from IntLastScroll.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;

public sealed class CompareForm : DevComponents.DotNetBar.Office2007Form
{
    #region Private Variables
    /// <summary>
    /// Language object: it translates the form's controls and supplies every message, title and
    /// status text shown here.
    /// </summary>
    GARDENOR.cLanguage.CLanguage _LS;
    /// <summary>
    /// Line number from which btn_Click_next searches for the next bookmark; it moves past each
    /// bookmark shown and falls back to 0 once it runs beyond the left document's end.
    /// </summary>
    int IntLastScroll = 0;

    private System.ComponentModel.IContainer components = null;
    private ICSharpCode.TextEditor.TextEditorControl tbxTNCCompare;
    private ICSharpCode.TextEditor.TextEditorControl rchtbxTNCOriginal;
    private System.Windows.Forms.Panel panel3;
    private System.Windows.Forms.VScrollBar vScrollBar1;
    private DevComponents.DotNetBar.TabControl tabControl1;
    private DevComponents.DotNetBar.TabControlPanel tabControlPanel1;
    private DevComponents.DotNetBar.TabItem tabItem2;
    private DevComponents.DotNetBar.TabControlPanel tabControlPanel2;
    private DevComponents.DotNetBar.TabItem tabItem1;
    private DevComponents.DotNetBar.PanelEx panelEx3;
    private DevComponents.DotNetBar.ExpandablePanel messageExp;
    private System.Windows.Forms.Panel panel2;
    private System.Windows.Forms.Button btnStartVergleich;
    private DevComponents.DotNetBar.ExpandablePanel hideExpandablePanel1;
    private DevComponents.DotNetBar.Controls.ComboBoxEx cbFile1;
    private DevComponents.DotNetBar.Controls.ComboBoxEx cbFile2;
    private DevComponents.DotNetBar.LabelX labelX3;
    private DevComponents.DotNetBar.LabelX labelX1;
    private DevComponents.DotNetBar.Controls.CheckBoxX cbxleerkommentar;
    private DevComponents.DotNetBar.Controls.TextBoxX txtSearchPattern;
    private DevComponents.DotNetBar.LabelX labelX7;
    private DevComponents.DotNetBar.Controls.CheckBoxX checkBoxX1;
    private DevComponents.DotNetBar.Controls.CheckBoxX expandChar;
    private StatusStrip statusStrip1;
    private ToolStripStatusLabel lblCount;
    private DevComponents.DotNetBar.LabelX lblFile2;
    private DevComponents.DotNetBar.LabelX lblFile1;
    private DevComponents.DotNetBar.PanelEx panelEx2;
    private ToolStripProgressBar progressBar1;
    private Panel panel1;
    private Button button1;
    #endregion Private Variables

    /// <summary>
    /// Builds the controls first, because both the translation and the wheel wiring below need the
    /// editor and scrollbar instances to exist.
    /// </summary>
    public CompareForm()
    {
        InitializeComponent();

        // Programmsprache laden

        GARDENOR.cSettings Einstellungen = new GARDENOR.cSettings(AppPaths.GetDataPath() + @"\settings.ini");
        _LS = new GARDENOR.cLanguage.CLanguage();
        // The language file path is the startup folder, a language subfolder and the name read
        // from settings.ini in the data path, plus ".txt".
        _LS.LanguageFile = Application.StartupPath + @"\language\" + Einstellungen.ReadString("PCProgrammsprache", "Deutsch", "Deutsch") + ".txt";

        _LS.Translate(this);

        // Mausrad-Event beider Editoren an den Scrollbar anhängen

        this.rchtbxTNCOriginal.MouseWheel += new System.Windows.Forms.MouseEventHandler(this.rchtbxTNCOriginal_MouseWheel);
        // Right-editor counterpart of rchtbxTNCOriginal_MouseWheel: it takes the position from the
        // right editor instead of the left one.
        this.tbxTNCCompare.MouseWheel += (object sender, MouseEventArgs e) =>
        {
            // The shared maximum only ever grows to the larger editor maximum, so the shared bar
            // can reach the end of the longer document.
            if (rchtbxTNCOriginal.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Maximum)
                vScrollBar1.Maximum = rchtbxTNCOriginal.ActiveTextAreaControl.VScrollBar.Maximum;

            if (tbxTNCCompare.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Maximum)
                vScrollBar1.Maximum = tbxTNCCompare.ActiveTextAreaControl.VScrollBar.Maximum;

            // Value is copied only after Maximum is raised, because a WinForms scrollbar rejects a
            // Value above its Maximum. The handler is called by hand because setting Value in code
            // does not raise Scroll.
            vScrollBar1.Value = tbxTNCCompare.ActiveTextAreaControl.VScrollBar.Value;
            vScrollBar1_Scroll(null,null);
        };

        // Die eigenen Scrollbars der Editoren ausblenden, gescrollt wird über den gemeinsamen Scrollbar

        rchtbxTNCOriginal.ActiveTextAreaControl.VScrollBar.Visible = false;
        // Both editors scroll only through vScrollBar1, so their own bars stay hidden.
        tbxTNCCompare.ActiveTextAreaControl.VScrollBar.Visible = false;
    }

    #region Public Methods
    /// <summary>
    /// The path set here ends up in cbFile2, and MarkDiffPairwise loads cbFile2 into
    /// rchtbxTNCOriginal, which is docked on the left.
    /// </summary>
    public void SetRightFile(string file)
    {
        this.cbFile2.Text = file;
    }
    /// <summary>
    /// The path set here ends up in cbFile1, which MarkDiffPairwise loads into tbxTNCCompare on the
    /// right.
    /// </summary>
    public void SetLeftFile(string file)
    {
        this.cbFile1.Text = file;
    }
    /// <summary>
    /// Replaces the drop-down list of cbFile2 and leaves its current Text as it is.
    /// </summary>
    public void SetRightItems(string[] files)
    {
        this.cbFile2.Items.Clear();
        this.cbFile2.Items.AddRange(files);
    }
    public void SetLeftItems(string[] files)
    {
        this.cbFile1.Items.Clear();
        this.cbFile1.Items.AddRange(files);
    }
    /// <summary>
    /// Gives both combo boxes the same list, replacing what they held before; neither Text is
    /// changed.
    /// </summary>
    public void SetFileItems(string[] files)
    {
        this.cbFile2.Items.Clear();
        this.cbFile1.Items.Clear();

        this.cbFile2.Items.AddRange(files);
        this.cbFile1.Items.AddRange(files);
    }
    #endregion Public Methods

    #region Methoden

    /// <summary>
    /// Left-editor wheel handler: it raises the shared maximum if needed, copies the left editor's
    /// scroll position into vScrollBar1 and then pushes that position to both editors.
    /// </summary>
    private void rchtbxTNCOriginal_MouseWheel(object sender, MouseEventArgs e)
    {
        if (rchtbxTNCOriginal.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Maximum)
            vScrollBar1.Maximum = rchtbxTNCOriginal.ActiveTextAreaControl.VScrollBar.Maximum;

        if (tbxTNCCompare.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Maximum)
            vScrollBar1.Maximum = tbxTNCCompare.ActiveTextAreaControl.VScrollBar.Maximum;

        vScrollBar1.Value = rchtbxTNCOriginal.ActiveTextAreaControl.VScrollBar.Value;
        vScrollBar1_Scroll(null, null);
    }

    /// <summary>
    /// Compares two lines, depending on the selected options
    /// after removing markers and converting the text.
    /// </summary>
    private bool TNCLineCodeequals(string s1, string s2)
    {
        // With this option on, the "//---" separators that MarkDiffPairwise inserts become empty
        // text, so a separator line equals an empty line. For example, "//---" and "" compare
        // equal.
        if (expandChar.Checked)
        {
            s1 = s1.Replace("//---", String.Empty);
            s1 = s1.Replace("$M127", String.Empty);
            s1 = s1.Replace("$M128", String.Empty);
            s2 = s2.Replace("//---", String.Empty);
            s2 = s2.Replace("$M127", String.Empty);
            s2 = s2.Replace("$M128", String.Empty);
        }
        
        if (checkBoxX1.Checked)
        {
            // Both strings pass through the same helper, so this option only affects the result
            // through whatever it removes from each line.
            s1 = AppPaths.StripBlockNumber(s1);
            s2 = AppPaths.StripBlockNumber(s2);
        }

        if (cbxleerkommentar.Checked)
        {
            // This replacement is applied to both arguments, so identical lines still compare equal.
            s1 = s1.Replace("%QL%", String.Empty);
            s2 = s2.Replace("%QL%", String.Empty);
        }

        // Plain ordinal comparison: it is case-sensitive, and whitespace counts unless one of the
        // options above removed it.
        if (s1 == s2)
            return true;
        else
            return false;
    }


    /// <summary>
    /// This method loads both files and marks the differences by coloring
    /// the Marker Background of each Editor.
    /// </summary>
    private void MarkDiffPairwise(object sender, System.EventArgs e)
    {
        // idx1 walks both documents in step, idx2 is the match position found by a forward search,
        // diffs counts marked differences, and lines caps the loop.
        int idx1, idx2, diffs, lines;

        // Beide Dateien müssen vorhanden sein

        if (!File.Exists(cbFile2.Text) || !File.Exists(cbFile1.Text))
        {
            // Both the text and the title come from the language file; the empty argument fills
            // any placeholder they contain.
            System.String meldung = string.Format(this._LS.GetText("DateiZugriffsverletzung"), String.Empty);
            System.String fehlertitel = string.Format(this._LS.GetText("DateiZugriffsverletzungstitel"), String.Empty);

            System.Windows.Forms.MessageBox.Show(meldung,
                fehlertitel, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
            return;
        }

        // Dateien in die Editoren laden

        tabItem2.Visible = true;
        // cbFile2 goes to the left editor and cbFile1 to the right, and the labels below follow
        // the same sides, so lblFile1, docked left, shows the cbFile2 path.
        rchtbxTNCOriginal.LoadFile(cbFile2.Text);
        tbxTNCCompare.LoadFile(cbFile1.Text);
        lblFile1.Text = cbFile2.Text;
        lblFile2.Text = cbFile1.Text;

        rchtbxTNCOriginal.ActiveTextAreaControl.VerticalScroll.Visible = false;
        rchtbxTNCOriginal.ActiveTextAreaControl.HorizontalScroll.Visible = false;
        tbxTNCCompare.ActiveTextAreaControl.VerticalScroll.Visible = false;
        tbxTNCCompare.ActiveTextAreaControl.HorizontalScroll.Visible = false;
        rchtbxTNCOriginal.ActiveTextAreaControl.VScrollBar.Visible = false;
        tbxTNCCompare.ActiveTextAreaControl.VScrollBar.Visible = false;
        // The editors are refreshed before their scroll maxima are read below.
        this.Refresh();

        // The shared bar takes its maximum from whichever editor holds more lines.
        if (rchtbxTNCOriginal.Document.TotalNumberOfLines > tbxTNCCompare.Document.TotalNumberOfLines)
            vScrollBar1.Maximum = rchtbxTNCOriginal.ActiveTextAreaControl.VScrollBar.Maximum;
        else
            vScrollBar1.Maximum = tbxTNCCompare.ActiveTextAreaControl.VScrollBar.Maximum;

        tabControl1.SelectedTab = tabItem2;
        progressBar1.Value = 0;
        // The progress range is the left line count only, so the loop clamps with Math.Min once
        // idx1 runs past it.
        progressBar1.Maximum = rchtbxTNCOriginal.Document.TotalNumberOfLines;

        // Anfangswerte der Dialog-Parameter setzen

        idx2 = -1;
        idx1 = 0;
        diffs = 0;
        // The combined original line count caps the loop, because padding lines and "//---"
        // separators keep growing both documents while it runs. For example, files of 3 and 5
        // lines stop at idx1 = 8.
        lines = rchtbxTNCOriginal.Document.TotalNumberOfLines + tbxTNCCompare.Document.TotalNumberOfLines;

        try
        {
            for (; (idx1 < rchtbxTNCOriginal.Document.TotalNumberOfLines || idx1 < tbxTNCCompare.Document.TotalNumberOfLines) && idx1 < lines; idx1++)
            {
                progressBar1.Value = Math.Min(idx1, progressBar1.Maximum);

                // A file that has run out of lines gets an empty one, so the other file's
                // remaining lines are compared and counted too.
                if (idx1 >= rchtbxTNCOriginal.Document.TotalNumberOfLines)
                    rchtbxTNCOriginal.Document.Insert(rchtbxTNCOriginal.Document.TextLength, "\n");
                if (idx1 >= tbxTNCCompare.Document.TotalNumberOfLines)
                    tbxTNCCompare.Document.Insert(tbxTNCCompare.Document.TextLength, "\n");

                // Pairs that are equal under the selected options need no marking.
                if (this.TNCLineCodeequals(rchtbxTNCOriginal.Document.GetText(rchtbxTNCOriginal.Document.GetLineSegment(idx1)), tbxTNCCompare.Document.GetText(tbxTNCCompare.Document.GetLineSegment(idx1))))
                    continue;

                // Gleicheli in der zweiten Datei suchen
                idx2 = -1;
                // Looks forward in the right document for a later line equal to the current left
                // line.
                for (int y = idx1; y < tbxTNCCompare.Document.TotalNumberOfLines; y++)
                {
                    if (this.TNCLineCodeequals(rchtbxTNCOriginal.Document.GetText(rchtbxTNCOriginal.Document.GetLineSegment(idx1)), tbxTNCCompare.Document.GetText(tbxTNCCompare.Document.GetLineSegment(y))))
                    {
                        idx2 = y;
                        break;
                    }
                }

                // The left line reappears further down on the right. A "//---" line is inserted
                // above it so the left side shifts down one line, and the next pass compares it
                // against the following right line.
                if (idx2 != -1)
                {
                    LineSegment seg1 = rchtbxTNCOriginal.Document.GetLineSegment(idx1);
                    LineSegment seg2 = tbxTNCCompare.Document.GetLineSegment(idx1);

                    Color left = Color.Red;
                    // XOR with 0xffffff inverts the RGB part and keeps alpha: Red 0xFFFF0000 gives
                    // 0xFFFF00FF ^ ... that is 0xFF00FFFF, cyan. TextMarker uses this second color
                    // for the text on the red block.
                    Color right = Color.FromArgb(left.ToArgb() ^ 0xffffff);

                    rchtbxTNCOriginal.Document.Insert(seg1.Offset, "//---\n");
                    TextMarker marker = new TextMarker(seg1.Offset, seg1.Length, TextMarkerType.SolidBlock, Color.Silver);
                    rchtbxTNCOriginal.Document.MarkerStrategy.AddMarker(marker);

                    // Lesezeichen auf die gefundene Abweichung setzen. Position immer bei 0.

                    Bookmark bookmark = new Bookmark(rchtbxTNCOriginal.Document, new TextLocation(0, seg1.LineNumber));
                    rchtbxTNCOriginal.Document.BookmarkManager.AddMark(bookmark);

                    marker = new TextMarker(seg2.Offset, seg2.Length, TextMarkerType.SolidBlock, left, right);
                    tbxTNCCompare.Document.MarkerStrategy.AddMarker(marker);
                    
                    // Gefundene Abweichungen aufsummieren und in der Statusleiste anzeigen.

                    diffs++;
                    // The status text is updated inside the loop, so the count also shows partial
                    // progress.
                    lblCount.Text = diffs.ToString() + this._LS.GetText("Zeile(n) unterschiedlich");
                }
                else
                {
                    // Gleicheli in der ersten Datei suchen
                    idx2 = -1;
                    // The reverse search looks forward in the left document for a later line equal
                    // to the current right line.
                    for (int y = idx1; y < rchtbxTNCOriginal.Document.TotalNumberOfLines; y++)
                    {
                        if (this.TNCLineCodeequals(tbxTNCCompare.Document.GetText(tbxTNCCompare.Document.GetLineSegment(idx1)), rchtbxTNCOriginal.Document.GetText(rchtbxTNCOriginal.Document.GetLineSegment(y))))
                        {
                            idx2 = y;
                            break;
                        }
                    }

                    // The right line reappears further down on the left, so the separator goes
                    // into the right document instead, and the left line is marked green with
                    // inverted text (0xFF008000 gives 0xFFFF7FFF).
                    if (idx2 != -1)
                    {
                        LineSegment seg1 = rchtbxTNCOriginal.Document.GetLineSegment(idx1);
                        LineSegment seg2 = tbxTNCCompare.Document.GetLineSegment(idx1);

                        Color left = Color.Green;
                        Color right = Color.FromArgb(left.ToArgb() ^ 0xffffff);

                        tbxTNCCompare.Document.Insert(seg2.Offset, "//---\n");
                        TextMarker marker = new TextMarker(seg2.Offset, seg2.Length, TextMarkerType.SolidBlock, Color.Silver);
                        tbxTNCCompare.Document.MarkerStrategy.AddMarker(marker);

                        marker = new TextMarker(seg1.Offset, seg1.Length, TextMarkerType.SolidBlock, left, right);
                        rchtbxTNCOriginal.Document.MarkerStrategy.AddMarker(marker);

                        // Lesezeichen auf die gefundene Abweichung setzen. Position immer bei 0.

                        Bookmark bookmark = new Bookmark(rchtbxTNCOriginal.Document, new TextLocation(0, seg1.LineNumber));
                        // The bookmark again goes into the left document; btn_Click_next only
                        // reads bookmarks from there.
                        rchtbxTNCOriginal.Document.BookmarkManager.AddMark(bookmark);

                        // Gefundene Abweichungen aufsummieren und in der Statusleiste anzeigen.
                        diffs++;
                        lblCount.Text = diffs.ToString() + this._LS.GetText("Zeile(n) unterschiedlich");
                    }
                    // no solution, so mark the single different lines
                    else
                    {
                        //get both segments
                        LineSegment seg1 = rchtbxTNCOriginal.Document.GetLineSegment(idx1);
                        // Neither line has a later match, so both are marked as a changed pair at
                        // the same index.
                        LineSegment seg2 = tbxTNCCompare.Document.GetLineSegment(idx1);

                        // set bookmark on the first line
                        Bookmark bookmark = new Bookmark(rchtbxTNCOriginal.Document, new TextLocation(0, idx1));
                        rchtbxTNCOriginal.Document.BookmarkManager.AddMark(bookmark);
                        // Pale yellow (231,231,152), whose XOR inverse (24,24,103) is used as the
                        // text color.
                        Color left = Color.FromArgb(255, 231, 231, 152);
                        Color right = Color.FromArgb(left.ToArgb() ^ 0xffffff);
                        TextMarker marker = new TextMarker(seg1.Offset, seg1.Length, TextMarkerType.SolidBlock, left, right); ;
                        rchtbxTNCOriginal.Document.MarkerStrategy.AddMarker(marker);
                        marker = new TextMarker(seg2.Offset, seg2.Length, TextMarkerType.SolidBlock, left, right); ;
                        tbxTNCCompare.Document.MarkerStrategy.AddMarker(marker);

                        // make redline under changed chars
                        string s1 = tbxTNCCompare.Document.GetText(tbxTNCCompare.Document.GetLineSegment(idx1));
                        // s1 is taken from the right editor and s2 from the left one; each
                        // differing index gets a wave marker at that offset in both editors.
                        string s2 = rchtbxTNCOriginal.Document.GetText(rchtbxTNCOriginal.Document.GetLineSegment(idx1));

                        // Only the length of the shorter line is checked, so extra characters at
                        // the end of the longer line get no wave. For example, "G01 X10" vs "G01
                        // X12" marks index 6 alone.
                        int toiterate = s2.Length;
                        if (s1.Length < toiterate)
                            toiterate = s1.Length;
                        for (int t = 0; t < toiterate; t++)
                        {
                            if (s1.Substring(t, 1) != s2.ToString().Substring(t, 1))
                            {
                                marker = new TextMarker(seg1.Offset + t, 1, TextMarkerType.WaveLine, Color.Red);
                                rchtbxTNCOriginal.Document.MarkerStrategy.AddMarker(marker);
                                marker = new TextMarker(seg2.Offset + t, 1, TextMarkerType.WaveLine, Color.Red);
                                tbxTNCCompare.Document.MarkerStrategy.AddMarker(marker);
                            }
                        }
                        // Gefundene Abweichungen aufsummieren und in der Statusleiste anzeigen.
                        diffs++;
                        lblCount.Text = diffs.ToString() + this._LS.GetText("Zeile(n) unterschiedlich");
                    }
                }
            }
        }
        catch (System.Exception)
        {
            // Any exception ends the walk quietly; the markers and count reached so far stay and
            // are shown below.
            ; //muss man nicht anzeigen
        }

        // Redraws both editors so the markers added above become visible.
        rchtbxTNCOriginal.Refresh();
        tbxTNCCompare.Refresh();

        // Anzahl Abweichungen anzeigen.

        lblCount.Text = diffs.ToString() + this._LS.GetText("Zeile(n) unterschiedlich");

        // Wenn keine Unterschiede zu ermitteln waren, dann die Information anzeigen.

        if (diffs == 0)
        {
            // With no differences, a message box tells the user so, after the status text above is
            // set.
            System.String zusammenfassung = string.Format(this._LS.GetText("OriginalBenachr"), String.Empty);
            System.String titel = string.Format(this._LS.GetText("OriginalProt"), String.Empty);

            System.Windows.Forms.MessageBox.Show(zusammenfassung,
                titel, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information);
        }
    }

    /// <summary>
    /// Pushes the shared position to each editor, but only when that editor's maximum is larger
    /// than it. For example, with a left maximum of 50 and a shared value of 80, the left editor
    /// stays where it is.
    /// </summary>
    private void vScrollBar1_Scroll(object sender, ScrollEventArgs e)
    {
        if (rchtbxTNCOriginal.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Value)
            rchtbxTNCOriginal.ActiveTextAreaControl.VScrollBar.Value = vScrollBar1.Value;

        if (tbxTNCCompare.ActiveTextAreaControl.VScrollBar.Maximum > vScrollBar1.Value)
            tbxTNCCompare.ActiveTextAreaControl.VScrollBar.Value = vScrollBar1.Value;
    }

    #region Eventhandling

    private void CompareForm_Resize(object sender, EventArgs e)
    {
        // Each editor and label gets half the form width. The right editor is docked Fill, so it
        // takes whatever space the left one leaves.
        rchtbxTNCOriginal.Width = this.Width / 2;
        tbxTNCCompare.Width = this.Width / 2;
        lblFile1.Width = this.Width / 2;
        lblFile2.Width = this.Width / 2;
    }
    /// <summary>
    /// KeyPreview is set in InitializeComponent, so the form sees F1 even when an editor has the
    /// focus.
    /// </summary>
    private void CompareForm_KeyDown(object sender, KeyEventArgs e)
    {
        if (e.KeyCode == Keys.F1)
        {
            DWHelp.Help.ShowHelp(_LS.GetText("Hilfedatei", "ncedit.chm"), "VersandverzeichnisPath" + "MyDesks.dll", "vergleich zweier Dateien", Launcher.IsWebLicensed);
        }

    }

    private void btn_Click_next(object sender, EventArgs e)
    {
        // The search runs over the left document's bookmarks from IntLastScroll; with none found
        // the click does nothing.
        Bookmark TextBookmark = rchtbxTNCOriginal.Document.BookmarkManager.GetNextMark(IntLastScroll);
        if (TextBookmark == null)
            return;

        rchtbxTNCOriginal.ActiveTextAreaControl.ScrollTo(TextBookmark.LineNumber);
        // Copies the scroll position the left editor reached into the shared bar, then the handler
        // call below aligns the right editor to it.
        vScrollBar1.Value = rchtbxTNCOriginal.ActiveTextAreaControl.VScrollBar.Value;

        vScrollBar1_Scroll(null, null);

        // The next click searches from the line after the one just shown, and returns to the start
        // once past the last line.
        IntLastScroll = TextBookmark.LineNumber + 1;
        if (IntLastScroll > (rchtbxTNCOriginal.Document.TotalNumberOfLines))
            IntLastScroll = 0;
    }


    /// <summary>
    /// Clean up ressources
    /// </summary>
    /// <param name="disposing">True to release the managed resources</param>
    protected override void Dispose(bool disposing)
    {
        if (disposing && (components != null))
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    #endregion Eventhandlig

    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
        this.components = new System.ComponentModel.Container();
        this.panel3 = new System.Windows.Forms.Panel();
        this.tbxTNCCompare = new ICSharpCode.TextEditor.TextEditorControl();
        this.rchtbxTNCOriginal = new ICSharpCode.TextEditor.TextEditorControl();
        this.vScrollBar1 = new System.Windows.Forms.VScrollBar();
        this.tabControl1 = new DevComponents.DotNetBar.TabControl();
        this.tabControlPanel1 = new DevComponents.DotNetBar.TabControlPanel();
        this.panelEx3 = new DevComponents.DotNetBar.PanelEx();
        this.lblFile2 = new DevComponents.DotNetBar.LabelX();
        this.lblFile1 = new DevComponents.DotNetBar.LabelX();
        this.tabItem2 = new DevComponents.DotNetBar.TabItem(this.components);
        this.tabControlPanel2 = new DevComponents.DotNetBar.TabControlPanel();
        this.hideExpandablePanel1 = new DevComponents.DotNetBar.ExpandablePanel();
        this.cbxleerkommentar = new DevComponents.DotNetBar.Controls.CheckBoxX();
        this.txtSearchPattern = new DevComponents.DotNetBar.Controls.TextBoxX();
        this.labelX7 = new DevComponents.DotNetBar.LabelX();
        this.checkBoxX1 = new DevComponents.DotNetBar.Controls.CheckBoxX();
        this.expandChar = new DevComponents.DotNetBar.Controls.CheckBoxX();
        this.panelEx2 = new DevComponents.DotNetBar.PanelEx();
        this.panel2 = new System.Windows.Forms.Panel();
        this.btnStartVergleich = new System.Windows.Forms.Button();
        this.messageExp = new DevComponents.DotNetBar.ExpandablePanel();
        this.cbFile1 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
        this.cbFile2 = new DevComponents.DotNetBar.Controls.ComboBoxEx();
        this.labelX3 = new DevComponents.DotNetBar.LabelX();
        this.labelX1 = new DevComponents.DotNetBar.LabelX();
        this.tabItem1 = new DevComponents.DotNetBar.TabItem(this.components);
        this.statusStrip1 = new System.Windows.Forms.StatusStrip();
        this.lblCount = new System.Windows.Forms.ToolStripStatusLabel();
        this.progressBar1 = new System.Windows.Forms.ToolStripProgressBar();
        this.panel1 = new System.Windows.Forms.Panel();
        this.button1 = new System.Windows.Forms.Button();
        this.panel3.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.tabControl1)).BeginInit();
        this.tabControl1.SuspendLayout();
        this.tabControlPanel1.SuspendLayout();
        this.panelEx3.SuspendLayout();
        this.tabControlPanel2.SuspendLayout();
        this.hideExpandablePanel1.SuspendLayout();
        this.panelEx2.SuspendLayout();
        this.panel2.SuspendLayout();
        this.messageExp.SuspendLayout();
        this.statusStrip1.SuspendLayout();
        this.panel1.SuspendLayout();
        this.SuspendLayout();
        // 
        // panel3
        // 
        this.panel3.Controls.Add(this.tbxTNCCompare);
        this.panel3.Controls.Add(this.rchtbxTNCOriginal);
        this.panel3.Controls.Add(this.vScrollBar1);
        this.panel3.Dock = System.Windows.Forms.DockStyle.Fill;
        this.panel3.Location = new System.Drawing.Point(1, 72);
        this.panel3.Name = "panel3";
        this.panel3.Size = new System.Drawing.Size(942, 380);
        this.panel3.TabIndex = 0;
        // 
        // tbxTNCCompare
        // 
        this.tbxTNCCompare.Dock = System.Windows.Forms.DockStyle.Fill;
        this.tbxTNCCompare.IsDirty = true;
        this.tbxTNCCompare.IsReadOnly = false;
        this.tbxTNCCompare.Location = new System.Drawing.Point(392, 0);
        this.tbxTNCCompare.Name = "editorTNC2";
        this.tbxTNCCompare.ShowBackgroundLines = false;
        this.tbxTNCCompare.ShowSpaces = true;
        this.tbxTNCCompare.ShowTabs = true;
        this.tbxTNCCompare.Size = new System.Drawing.Size(533, 380);
        this.tbxTNCCompare.TabIndex = 1;
        this.tbxTNCCompare.Text = "textEditorControl2";
        // 
        // rchtbxTNCOriginal
        // 
        this.rchtbxTNCOriginal.Dock = System.Windows.Forms.DockStyle.Left;
        this.rchtbxTNCOriginal.IsDirty = true;
        this.rchtbxTNCOriginal.IsReadOnly = false;
        this.rchtbxTNCOriginal.Location = new System.Drawing.Point(0, 0);
        this.rchtbxTNCOriginal.Name = "editorTNC";
        this.rchtbxTNCOriginal.ShowBackgroundLines = false;
        this.rchtbxTNCOriginal.Size = new System.Drawing.Size(392, 380);
        this.rchtbxTNCOriginal.TabIndex = 0;
        this.rchtbxTNCOriginal.Text = "textEditorControl1";
        // 
        // vScrollBar1
        // 
        this.vScrollBar1.Dock = System.Windows.Forms.DockStyle.Right;
        this.vScrollBar1.LargeChange = 20;
        this.vScrollBar1.Location = new System.Drawing.Point(925, 0);
        this.vScrollBar1.Name = "vScrollBar1";
        this.vScrollBar1.Size = new System.Drawing.Size(17, 380);
        this.vScrollBar1.SmallChange = 5;
        this.vScrollBar1.TabIndex = 2;
        this.vScrollBar1.Scroll += new System.Windows.Forms.ScrollEventHandler(this.vScrollBar1_Scroll);
        // 
        // tabControl1
        // 
        this.tabControl1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
        this.tabControl1.CanReorderTabs = true;
        this.tabControl1.Controls.Add(this.tabControlPanel1);
        this.tabControl1.Controls.Add(this.tabControlPanel2);
        this.tabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
        this.tabControl1.ForeColor = System.Drawing.Color.Black;
        this.tabControl1.Location = new System.Drawing.Point(0, 0);
        this.tabControl1.Name = "tabControl1";
        this.tabControl1.SelectedTabFont = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Bold);
        this.tabControl1.SelectedTabIndex = 0;
        this.tabControl1.Size = new System.Drawing.Size(944, 480);
        this.tabControl1.TabIndex = 1;
        this.tabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.MultilineWithNavigationBox;
        this.tabControl1.Tabs.Add(this.tabItem1);
        this.tabControl1.Tabs.Add(this.tabItem2);
        this.tabControl1.Text = "...";
        this.tabControl1.ThemeAware = true;
        // 
        // tabControlPanel1
        // 
        this.tabControlPanel1.Controls.Add(this.panel3);
        this.tabControlPanel1.Controls.Add(this.panelEx3);
        this.tabControlPanel1.DisabledBackColor = System.Drawing.Color.Empty;
        this.tabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
        this.tabControlPanel1.Location = new System.Drawing.Point(0, 27);
        this.tabControlPanel1.Name = "tabControlPanel1";
        this.tabControlPanel1.Padding = new System.Windows.Forms.Padding(1);
        this.tabControlPanel1.Size = new System.Drawing.Size(944, 453);
        this.tabControlPanel1.Style.BackColor1.Color = System.Drawing.SystemColors.Control;
        this.tabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
        this.tabControlPanel1.Style.BorderSide = ((DevComponents.DotNetBar.eBorderSide)(((DevComponents.DotNetBar.eBorderSide.Left | DevComponents.DotNetBar.eBorderSide.Right) 
        | DevComponents.DotNetBar.eBorderSide.Bottom)));
        this.tabControlPanel1.Style.GradientAngle = 90;
        this.tabControlPanel1.TabIndex = 2;
        this.tabControlPanel1.TabItem = this.tabItem2;
        this.tabControlPanel1.ThemeAware = true;
        // 
        // panelEx3
        // 
        this.panelEx3.CanvasColor = System.Drawing.SystemColors.Control;
        this.panelEx3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.panelEx3.Controls.Add(this.lblFile2);
        this.panelEx3.Controls.Add(this.lblFile1);
        this.panelEx3.Controls.Add(this.panel1);
        this.panelEx3.DisabledBackColor = System.Drawing.Color.Empty;
        this.panelEx3.Dock = System.Windows.Forms.DockStyle.Top;
        this.panelEx3.Location = new System.Drawing.Point(1, 1);
        this.panelEx3.Name = "panelEx3";
        this.panelEx3.Size = new System.Drawing.Size(942, 71);
        this.panelEx3.Style.Alignment = System.Drawing.StringAlignment.Center;
        this.panelEx3.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
        this.panelEx3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
        this.panelEx3.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
        this.panelEx3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
        this.panelEx3.Style.GradientAngle = 90;
        this.panelEx3.TabIndex = 0;
        // 
        // lblFile2
        // 
        // 
        // 
        // 
        this.lblFile2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.lblFile2.Dock = System.Windows.Forms.DockStyle.Fill;
        this.lblFile2.Location = new System.Drawing.Point(374, 40);
        this.lblFile2.Name = "lblFile2";
        this.lblFile2.Size = new System.Drawing.Size(568, 31);
        this.lblFile2.TabIndex = 1;
        this.lblFile2.Text = "";
        this.lblFile2.TextAlignment = System.Drawing.StringAlignment.Center;
        // 
        // lblFile1
        // 
        // 
        // 
        // 
        this.lblFile1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.lblFile1.Dock = System.Windows.Forms.DockStyle.Left;
        this.lblFile1.Location = new System.Drawing.Point(0, 40);
        this.lblFile1.Name = "lblFile1";
        this.lblFile1.Size = new System.Drawing.Size(374, 31);
        this.lblFile1.TabIndex = 0;
        this.lblFile1.Text = "";
        this.lblFile1.TextAlignment = System.Drawing.StringAlignment.Center;
        // 
        // tabItem2
        // 
        this.tabItem2.AttachedControl = this.tabControlPanel1;
        this.tabItem2.Name = "tabItem2";
        this.tabItem2.Text = "Datei1";
        this.tabItem2.Visible = false;
        // 
        // tabControlPanel2
        // 
        this.tabControlPanel2.Controls.Add(this.hideExpandablePanel1);
        this.tabControlPanel2.Controls.Add(this.panelEx2);
        this.tabControlPanel2.Controls.Add(this.messageExp);
        this.tabControlPanel2.DisabledBackColor = System.Drawing.Color.Empty;
        this.tabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
        this.tabControlPanel2.Location = new System.Drawing.Point(0, 27);
        this.tabControlPanel2.Name = "tabControlPanel2";
        this.tabControlPanel2.Padding = new System.Windows.Forms.Padding(1);
        this.tabControlPanel2.Size = new System.Drawing.Size(944, 453);
        this.tabControlPanel2.Style.BackColor1.Color = System.Drawing.SystemColors.Control;
        this.tabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
        this.tabControlPanel2.Style.BorderSide = ((DevComponents.DotNetBar.eBorderSide)(((DevComponents.DotNetBar.eBorderSide.Left | DevComponents.DotNetBar.eBorderSide.Right) 
        | DevComponents.DotNetBar.eBorderSide.Bottom)));
        this.tabControlPanel2.Style.GradientAngle = 90;
        this.tabControlPanel2.TabIndex = 1;
        this.tabControlPanel2.TabItem = this.tabItem1;
        this.tabControlPanel2.ThemeAware = true;
        // 
        // hideExpandablePanel1
        // 
        this.hideExpandablePanel1.CanvasColor = System.Drawing.SystemColors.Control;
        this.hideExpandablePanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.hideExpandablePanel1.Controls.Add(this.cbxleerkommentar);
        this.hideExpandablePanel1.Controls.Add(this.txtSearchPattern);
        this.hideExpandablePanel1.Controls.Add(this.labelX7);
        this.hideExpandablePanel1.Controls.Add(this.checkBoxX1);
        this.hideExpandablePanel1.Controls.Add(this.expandChar);
        this.hideExpandablePanel1.DisabledBackColor = System.Drawing.Color.Empty;
        this.hideExpandablePanel1.Dock = System.Windows.Forms.DockStyle.Top;
        this.hideExpandablePanel1.Location = new System.Drawing.Point(1, 156);
        this.hideExpandablePanel1.Name = "hideExpandablePanel1";
        this.hideExpandablePanel1.Size = new System.Drawing.Size(942, 133);
        this.hideExpandablePanel1.Style.Alignment = System.Drawing.StringAlignment.Center;
        this.hideExpandablePanel1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
        this.hideExpandablePanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
        this.hideExpandablePanel1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
        this.hideExpandablePanel1.Style.GradientAngle = 90;
        this.hideExpandablePanel1.TabIndex = 5;
        this.hideExpandablePanel1.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
        this.hideExpandablePanel1.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
        this.hideExpandablePanel1.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
        this.hideExpandablePanel1.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
        this.hideExpandablePanel1.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
        this.hideExpandablePanel1.TitleStyle.GradientAngle = 90;
        this.hideExpandablePanel1.TitleText = "";
        // 
        // cbxleerkommentar
        // 
        this.cbxleerkommentar.BackColor = System.Drawing.Color.Transparent;
        // 
        // 
        // 
        this.cbxleerkommentar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.cbxleerkommentar.Location = new System.Drawing.Point(43, 105);
        this.cbxleerkommentar.Name = "cbxYOptimieren";
        this.cbxleerkommentar.Size = new System.Drawing.Size(161, 23);
        this.cbxleerkommentar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.cbxleerkommentar.TabIndex = 15;
        this.cbxleerkommentar.Text = "leerzeilen+kommentar";
        // 
        // txtSearchPattern
        // 
        this.txtSearchPattern.BackColor = System.Drawing.Color.White;
        // 
        // 
        // 
        this.txtSearchPattern.Border.Class = "TextBoxBorder";
        this.txtSearchPattern.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.txtSearchPattern.DisabledBackColor = System.Drawing.Color.White;
        this.txtSearchPattern.ForeColor = System.Drawing.Color.Black;
        this.txtSearchPattern.Location = new System.Drawing.Point(432, 50);
        this.txtSearchPattern.Name = "txtSearchPattern";
        this.txtSearchPattern.Size = new System.Drawing.Size(100, 21);
        this.txtSearchPattern.TabIndex = 4;
        // 
        // labelX7
        // 
        this.labelX7.AutoSize = true;
        this.labelX7.BackColor = System.Drawing.Color.Transparent;
        // 
        // 
        // 
        this.labelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.labelX7.Location = new System.Drawing.Point(282, 51);
        this.labelX7.Name = "labelX7";
        this.labelX7.Size = new System.Drawing.Size(131, 16);
        this.labelX7.TabIndex = 3;
        this.labelX7.Text = "auf diese Zeile setzen:";
        // 
        // checkBoxX1
        // 
        this.checkBoxX1.BackColor = System.Drawing.Color.Transparent;
        // 
        // 
        // 
        this.checkBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.checkBoxX1.Location = new System.Drawing.Point(43, 76);
        this.checkBoxX1.Name = "checkBoxX1";
        this.checkBoxX1.Size = new System.Drawing.Size(143, 23);
        this.checkBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.checkBoxX1.TabIndex = 2;
        this.checkBoxX1.Text = "von Zeile:";
        // 
        // expandChar
        // 
        this.expandChar.BackColor = System.Drawing.Color.Transparent;
        // 
        // 
        // 
        this.expandChar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.expandChar.Location = new System.Drawing.Point(43, 47);
        this.expandChar.Name = "expandChar";
        this.expandChar.Size = new System.Drawing.Size(161, 23);
        this.expandChar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.expandChar.TabIndex = 1;
        this.expandChar.Text = "nur folgende Zeilen:";
        // 
        // panelEx2
        // 
        this.panelEx2.CanvasColor = System.Drawing.SystemColors.Control;
        this.panelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.panelEx2.Controls.Add(this.panel2);
        this.panelEx2.DisabledBackColor = System.Drawing.Color.Empty;
        this.panelEx2.Dock = System.Windows.Forms.DockStyle.Bottom;
        this.panelEx2.Location = new System.Drawing.Point(1, 397);
        this.panelEx2.Name = "panelEx2";
        this.panelEx2.Size = new System.Drawing.Size(942, 55);
        this.panelEx2.Style.Alignment = System.Drawing.StringAlignment.Center;
        this.panelEx2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
        this.panelEx2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
        this.panelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
        this.panelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
        this.panelEx2.Style.GradientAngle = 90;
        this.panelEx2.TabIndex = 4;
        // 
        // panel2
        // 
        this.panel2.Controls.Add(this.btnStartVergleich);
        this.panel2.Dock = System.Windows.Forms.DockStyle.Right;
        this.panel2.Location = new System.Drawing.Point(826, 0);
        this.panel2.Name = "panel2";
        this.panel2.Size = new System.Drawing.Size(116, 55);
        this.panel2.TabIndex = 3;
        // 
        // btnStartVergleich
        // 
        this.btnStartVergleich.Location = new System.Drawing.Point(21, 18);
        this.btnStartVergleich.Name = "btnStartVergleich";
        this.btnStartVergleich.Size = new System.Drawing.Size(75, 23);
        this.btnStartVergleich.TabIndex = 0;
        this.btnStartVergleich.Text = "Vergleich";
        this.btnStartVergleich.UseVisualStyleBackColor = true;
        this.btnStartVergleich.Click += new System.EventHandler(this.MarkDiffPairwise);
        // 
        // messageExp
        // 
        this.messageExp.CanvasColor = System.Drawing.SystemColors.Control;
        this.messageExp.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.messageExp.Controls.Add(this.cbFile1);
        this.messageExp.Controls.Add(this.cbFile2);
        this.messageExp.Controls.Add(this.labelX3);
        this.messageExp.Controls.Add(this.labelX1);
        this.messageExp.DisabledBackColor = System.Drawing.Color.Empty;
        this.messageExp.Dock = System.Windows.Forms.DockStyle.Top;
        this.messageExp.Location = new System.Drawing.Point(1, 1);
        this.messageExp.Name = "messageExp";
        this.messageExp.Size = new System.Drawing.Size(942, 155);
        this.messageExp.Style.Alignment = System.Drawing.StringAlignment.Center;
        this.messageExp.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
        this.messageExp.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
        this.messageExp.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText;
        this.messageExp.Style.GradientAngle = 90;
        this.messageExp.TabIndex = 0;
        this.messageExp.TitleStyle.Alignment = System.Drawing.StringAlignment.Center;
        this.messageExp.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground;
        this.messageExp.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner;
        this.messageExp.TitleStyle.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder;
        this.messageExp.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText;
        this.messageExp.TitleStyle.GradientAngle = 90;
        this.messageExp.TitleText = "Vergleich";
        // 
        // cbFile1
        // 
        this.cbFile1.DisplayMember = "Text";
        this.cbFile1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
        this.cbFile1.ForeColor = System.Drawing.Color.Black;
        this.cbFile1.FormattingEnabled = true;
        this.cbFile1.ItemHeight = 16;
        this.cbFile1.Location = new System.Drawing.Point(124, 103);
        this.cbFile1.Name = "cbFile1";
        this.cbFile1.Size = new System.Drawing.Size(362, 22);
        this.cbFile1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.cbFile1.TabIndex = 4;
        // 
        // cbFile2
        // 
        this.cbFile2.DisplayMember = "Text";
        this.cbFile2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
        this.cbFile2.ForeColor = System.Drawing.Color.Black;
        this.cbFile2.FormattingEnabled = true;
        this.cbFile2.ItemHeight = 16;
        this.cbFile2.Location = new System.Drawing.Point(124, 57);
        this.cbFile2.Name = "cbFile2";
        this.cbFile2.Size = new System.Drawing.Size(362, 22);
        this.cbFile2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled;
        this.cbFile2.TabIndex = 3;
        this.cbFile2.SelectedIndexChanged += new System.EventHandler((sender , ev) => {
            if (this.cbFile2.Text == String.Empty || this.cbFile1.Text == String.Empty)
                this.btnStartVergleich.Enabled = false;
            else
                this.btnStartVergleich.Enabled = true;
        });
        // 
        // labelX3
        // 
        this.labelX3.BackColor = System.Drawing.Color.Transparent;
        // 
        // 
        // 
        this.labelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.labelX3.Location = new System.Drawing.Point(43, 100);
        this.labelX3.Name = "labelX3";
        this.labelX3.Size = new System.Drawing.Size(75, 23);
        this.labelX3.TabIndex = 2;
        this.labelX3.Text = "Datei2:";
        // 
        // labelX1
        // 
        this.labelX1.BackColor = System.Drawing.Color.Transparent;
        // 
        // 
        // 
        this.labelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
        this.labelX1.Location = new System.Drawing.Point(43, 54);
        this.labelX1.Name = "labelX1";
        this.labelX1.Size = new System.Drawing.Size(75, 23);
        this.labelX1.TabIndex = 1;
        this.labelX1.Text = "Datei1:";
        // 
        // tabItem1
        // 
        this.tabItem1.AttachedControl = this.tabControlPanel2;
        this.tabItem1.Name = "tabItem1";
        this.tabItem1.Text = "Vergleich";
        // 
        // statusStrip1
        // 
        this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.lblCount,
        this.progressBar1});
        this.statusStrip1.Location = new System.Drawing.Point(0, 480);
        this.statusStrip1.Name = "statusStrip1";
        this.statusStrip1.Size = new System.Drawing.Size(944, 22);
        this.statusStrip1.TabIndex = 2;
        this.statusStrip1.Text = " ";
        // 
        // lblCount
        // 
        this.lblCount.Name = "lblCount";
        this.lblCount.Size = new System.Drawing.Size(0, 17);
        // 
        // progressBar1
        // 
        this.progressBar1.Name = "progressBar1";
        this.progressBar1.Size = new System.Drawing.Size(100, 16);
        // 
        // panel1
        // 
        this.panel1.Controls.Add(this.button1);
        this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
        this.panel1.Location = new System.Drawing.Point(0, 0);
        this.panel1.Name = "panel1";
        this.panel1.Size = new System.Drawing.Size(942, 40);
        this.panel1.TabIndex = 3;
        // 
        // button1
        // 
        this.button1.Location = new System.Drawing.Point(11, 8);
        this.button1.Name = "button1";
        this.button1.Size = new System.Drawing.Size(115, 24);
        this.button1.TabIndex = 0;
        this.button1.Text = "erste Abweichung";
        this.button1.UseVisualStyleBackColor = true;
        this.button1.Click += new System.EventHandler(this.btn_Click_next);
        // 
        // CompareForm
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.ClientSize = new System.Drawing.Size(944, 502);
        this.Controls.Add(this.tabControl1);
        this.Controls.Add(this.statusStrip1);
        this.DoubleBuffered = true;
        this.Font = new System.Drawing.Font("Segoe UI", 8.25F);
        this.KeyPreview = true;
        this.Name = "Compare";
        this.ShowIcon = false;
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
        this.Text = "Vergleich";
        this.Load += new System.EventHandler(delegate(System.Object o, System.EventArgs e)
        {

        });
        this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.CompareForm_KeyDown);
        this.Resize += new System.EventHandler(this.CompareForm_Resize);
        this.panel3.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)(this.tabControl1)).EndInit();
        this.tabControl1.ResumeLayout(false);
        this.tabControlPanel1.ResumeLayout(false);
        this.panelEx3.ResumeLayout(false);
        this.tabControlPanel2.ResumeLayout(false);
        this.hideExpandablePanel1.ResumeLayout(false);
        this.hideExpandablePanel1.PerformLayout();
        this.panelEx2.ResumeLayout(false);
        this.panel2.ResumeLayout(false);
        this.messageExp.ResumeLayout(false);
        this.statusStrip1.ResumeLayout(false);
        this.statusStrip1.PerformLayout();
        this.panel1.ResumeLayout(false);
        this.ResumeLayout(false);
        this.PerformLayout();

    }
    #endregion Windows Form Designer generated code
    #endregion Methoden
}
