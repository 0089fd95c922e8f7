using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using ICSharpCode.TextEditor;
using MazView;

/// <summary>
/// CRC16 calculator
/// </summary>
public static class CrcCalculator {
    private static readonly ulong[] lookupTable = new ulong[256];
    private static bool inputReflected = true;
    private static bool resultReflected = true;
    private static int width = 16;
    private static UInt64 mask = 0;

    /// <summary>
    /// Calculates CRC16 based on the provided values
    /// </summary>
    /// <param name="crc">Initial CRC value</param>
    /// <param name="data">Byte array from which CRC is calculated</param>
    /// <returns>Resulting CRC</returns>
    public static UInt64 ComputeCrc(UInt64 crc, byte[] data) {
        // Recomputed on every call from width; with width 16 this is 0xFFFF, so each step of the
        // loop keeps the value to 16 bits.
        mask = UInt64.MaxValue >> (64 - width);
        // The lookup table is rebuilt from scratch on every call, so each ComputeCrc pays for 256
        // table entries before touching data. The static table and mask are shared, so concurrent
        // calls all write the same array.
        GenerateTable();

        UInt64 value = crc;

        int start = 0;
        int length = data.Length;


        // Reflected form: the low byte of the running value is combined with each input byte and
        // the value shifts right. The initial crc passed in must already be in the same reflected
        // form.
        if (inputReflected) {
            for (int i = start; i < start + length; i++) {
                value = lookupTable[(value ^ data[i]) & 0xff] ^ (value >> 8);
                value &= mask;
            }
        } else {
            // Takes the top byte of the running value; for width 16 the shift is 8. It is clamped
            // to 0 so widths under 8 do not give a negative shift.
            int Width_8 = width - 8; Width_8 = Width_8 < 0 ? 0 : Width_8;

            for (int i = start; i < start + length; i++) {
                // Unreflected form: the left shift pushes bits above the width, and the mask on
                // the next line drops them.
                value = lookupTable[(value >> Width_8 ^ data[i]) & 0xff] ^ (value << 8);
                value &= mask;
            }
        }

        return value;
    }

    /// <summary>
    /// Generates Cyclic Redundancy Check lookup table
    /// </summary>
    private static void GenerateTable() {
        for (int i = 0; i < lookupTable.Length; i++) {
            lookupTable[i] = CrcValue(i);
        }
    }
    /// <summary>
    /// Mirrors the lowest numberOfBits bits and drops any higher bits. Example with 16 bits: 0x0001
    /// becomes 0x8000.
    /// </summary>
    internal static UInt64 ReverseBits(UInt64 value, int numberOfBits) {
        UInt64 resultValue = 0;
        for (int i = numberOfBits - 1; i >= 0; i--) {
            resultValue |= ((value & 1u) << i);
            value >>= 1;
        }
        return resultValue;
    }

    /// <summary>
    /// Performs CRC
    /// </summary>
    /// <param name="value">Enter value</param>
    /// <returns>Resulting CRC value</returns>
    private static UInt64 CrcValue(int value) {
        // The table entry for one byte value is built by reflecting it into the top of the
        // register, running eight shift steps, then reflecting back. This matches the
        // right-shifting loop in ComputeCrc.
        UInt64 tempValue = (UInt64)value;
        if (resultReflected) {
            tempValue = ReverseBits(tempValue, width);
        } else {
            if (width > 8) {
                tempValue <<= width - 8;
            }
        }

        // The top bit of the register; it is 0x8000 for width 16.
        UInt64 topValueBitMask = (UInt64)1 << width - 1;

        for (int i = 0; i < 8; i++) {
            if ((tempValue & topValueBitMask) != 0) {
                // The polynomial 0x8005 is written in normal (not reflected) order. The register
                // is reflected before and after this loop so that this constant can still be used.
                tempValue = (tempValue << 1) ^ 0x8005;
            } else {
                tempValue <<= 1;
            }
        }

        if (resultReflected) {
            tempValue = ReverseBits(tempValue, width);
        }
        // Left shifts can carry bits above the width, so the mask removes them before the entry is
        // stored.
        return tempValue & mask;
    }
}

internal sealed partial class MazFileTab : IDocumentTab {
    private MazView.ctlMazFileView mzDraw;
    // TabItem that holds the program view
    private DevComponents.DotNetBar.TabItem tbEditor;
    // TabControlPanel that holds the TabItem
    private DevComponents.DotNetBar.TabControlPanel tcpcEditor;
    // Parent TabControl of the TabItem/Control
    private DevComponents.DotNetBar.TabControl tcFiles;
    private ICSharpCode.TextEditor.TextView.ColorLineHandler colorLine;
    private ICSharpCode.TextEditor.TextView.DrawWordHandler drawWord;
    private System.EventHandler click;
    private System.Windows.Forms.MouseEventHandler mouseClick;
    private System.EventHandler activated;
    private System.EventHandler modifiedChanged;

    public MazFileTab() { }

    /// <summary>
    /// Creates a new tab - a TabItem holding a MazView.ctlMazFileView
    /// </summary>
    public IDocumentTab Open(string title
                          , string FileName
                          , DevComponents.DotNetBar.TabControl fileTabControl, ContextMenuStrip cms
                          , string workDir
                          , GARDENOR.cSettings pSettings) {
        // Create a new TabControlPanel to add TabItem to
        tcpcEditor = new DevComponents.DotNetBar.TabControlPanel();

        // Create DotNetBar TabItem which is what appears on the tab for this file
        tbEditor = new DevComponents.DotNetBar.TabItem();

        mzDraw = new MazView.ctlMazFileView();
        mzDraw.Dock = System.Windows.Forms.DockStyle.Fill;

        // Add view control to TabControlPanel
        tcpcEditor.Controls.Add(mzDraw);
        tcpcEditor.Dock = System.Windows.Forms.DockStyle.Fill;
        tcpcEditor.Location = new System.Drawing.Point(0, 26);
        // TickCount is used to make panel names different, but two tabs opened in the same tick
        // get the same name.
        tcpcEditor.Name = "tpEditor" + System.Environment.TickCount.ToString();
        tcpcEditor.Padding = new System.Windows.Forms.Padding(1);
        tcpcEditor.Size = new System.Drawing.Size(833, 252);

        tcpcEditor.Style.BackColor1.Color = Color.FromArgb(142, 179, 231);
        tcpcEditor.Style.BackColor2.Color = Color.FromArgb(223, 237, 254);
        tcpcEditor.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine;
        tcpcEditor.Style.BorderColor.Color = Color.FromArgb(59, 97, 156);
        tcpcEditor.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.Left | DevComponents.DotNetBar.eBorderSide.Right | DevComponents.DotNetBar.eBorderSide.Bottom;
        tcpcEditor.Style.GradientAngle = 90;
        tcpcEditor.TabIndex = 1;
        tcpcEditor.TabItem = tbEditor;

        // 
        // tbEditor
        //
        tbEditor.AttachedControl = tcpcEditor;
        // The tab is identified by the object reference through GetTab, not by its name.
        tbEditor.Name = "";
        tbEditor.Text = title;

        fileTabControl.Show();
        fileTabControl.Tabs.Add(tbEditor);
        fileTabControl.RecalcLayout();
        fileTabControl.SelectedTab = tbEditor;

        // The TabControl is kept only after the tab is added, so GetTabControl returns null until
        // Open has run.
        tcFiles = fileTabControl;
        return this;
    }

    public void ToggleSplit() {
    }

    public void SplitVertically() {
    }

    public void Unsplit() {
    }

    public void OpenFile(string ncfilename) {
        // SHOPTURN and SMOOTH files are not converted or shown; the view keeps whatever it showed
        // before.
        MazView.clsMazak.cMazFormat format = MazView.clsMazak.CheckFileFormat(ncfilename); // Check file format
        switch (format) {
            case clsMazak.cMazFormat.SHOPTURN:
            case clsMazak.cMazFormat.SMOOTH:
                break;
            default:
                // GetTempFileName creates an empty file in the temp folder. ConvertMazakProg then
                // writes the converted program into it, and the view reads that file rather than
                // the source. Nothing here deletes it.
                string tmpfile = System.IO.Path.GetTempFileName();
                // convert program
                MazView.clsMazak.ConvertMazakProg(ncfilename, tmpfile);
                // Check the type
                MazView.clsMazak.cMazTypes iMazType = MazView.clsMazak.GetMachineType(tmpfile);

                mzDraw.Filename = tmpfile;
                // The machine type is read from the converted file, not the original, so
                // conversion must finish first.
                mzDraw.MazakType = clsMazak.MazTypeToStr(iMazType);
                // The view is only loaded after Filename and MazakType are both set, because
                // ShowFile uses both.
                mzDraw.ShowFile(false);

                break;
        }


    }

    public bool CanUndo() {
        // The view is read-only, so there is never anything to undo, even though Undo returns true.
        return false;
    }

    public void SetReadOnly(bool readOnly) {
    }

    /// <summary>
    /// Nothing can be modified here, so this call only moves focus back to the view.
    /// </summary>
    public void FocusEditor() {
        mzDraw.Focus();
    }

    #region Editor properties

    public bool GetShowSpaces() {
        return false;
    }

    public void SetShowSpaces(bool value) {
    }

    public bool GetShowLineNumbers() {
        return false;
    }

    public void SetShowLineNumbers(bool value) {
    }

    public bool GetShowTabs() {
        return false;
    }

    public void SetShowTabs(bool value) {
    }

    public bool GetShowEolMarkers() {
        return false;
    }

    public void SetShowEolMarkers(bool value) {
    }

    public bool GetShowBackgroundLines() {
        return false;
    }

    public void SetShowBackgroundLines(bool value) {
    }

    public bool HasUnsavedChanges() {
        return false;
    }

    public void SetUnsavedChanges(bool value) {
    }

    public bool GetIsReadOnly() {
        return true;
    }

    public void SetIsReadOnly(bool value) {
    }

    #endregion

    #region Editors

    /// <summary>
    /// Gets the TextEditor of the tab; this view has none
    /// </summary>
    public ICSharpCode.TextEditor.TextEditorControl GetEditor() {
        // Callers must check for null, since this tab has no text editor of any kind.
        return null;
    }

    /// <summary>
    /// Gets and sets the TabItem of the tab
    /// </summary>
    public DevComponents.DotNetBar.TabItem GetTab() {
        return tbEditor;
    }

    public void SetTab(DevComponents.DotNetBar.TabItem value) {
        tbEditor = value;
    }

    /// <summary>
    /// Gets and sets the TabControlPanel of the tab.
    /// </summary>
    public DevComponents.DotNetBar.TabControlPanel GetTabPanel() {
        return tcpcEditor;
    }

    public void SetTabPanel(DevComponents.DotNetBar.TabControlPanel value) {
        tcpcEditor = value;
    }

    /// <summary>
    /// The TabControl the tab lives in
    /// </summary>
    public DevComponents.DotNetBar.TabControl GetTabControl() {
        return tcFiles;
    }

    public void SetTabControl(DevComponents.DotNetBar.TabControl value) {
        tcFiles = value;
    }

    public ICSharpCode.TextEditor.TextEditorControl GetFirstEditor() {
        return null;
    }

    public void SetFirstEditor(ICSharpCode.TextEditor.TextEditorControl value) {
    }

    public ICSharpCode.TextEditor.TextEditorControl GetSecondEditor() {
        return null;
    }

    public void SetSecondEditor(ICSharpCode.TextEditor.TextEditorControl value) {
    }

    public ICSharpCode.TextEditor.TextEditorControl GetThirdEditor() {
        return null;
    }

    public void SetThirdEditor(ICSharpCode.TextEditor.TextEditorControl value) {
    }

    public ICSharpCode.TextEditor.TextEditorControl GetFourthEditor() {
        return null;
    }

    public void SetFourthEditor(ICSharpCode.TextEditor.TextEditorControl value) {
    }
    #endregion

    #region Events

    public void AddColorLineHandler(ICSharpCode.TextEditor.TextView.ColorLineHandler handler) {
        // These handlers are stored but never raised inside this class; they exist to satisfy
        // IDocumentTab.
        colorLine += handler;
    }

    public void RemoveColorLineHandler(ICSharpCode.TextEditor.TextView.ColorLineHandler handler) {
        colorLine -= handler;
    }

    public void AddDrawWordHandler(ICSharpCode.TextEditor.TextView.DrawWordHandler handler) {
        drawWord += handler;
    }

    public void RemoveDrawWordHandler(ICSharpCode.TextEditor.TextView.DrawWordHandler handler) {
        drawWord -= handler;
    }

    public void AddClickHandler(System.EventHandler handler) {
        click += handler;
    }

    public void RemoveClickHandler(System.EventHandler handler) {
        click -= handler;
    }

    public void AddMouseClickHandler(System.Windows.Forms.MouseEventHandler handler) {
        mouseClick += handler;
    }

    public void RemoveMouseClickHandler(System.Windows.Forms.MouseEventHandler handler) {
        mouseClick -= handler;
    }

    public void AddActivatedHandler(System.EventHandler handler) {
        activated += handler;
    }

    public void RemoveActivatedHandler(System.EventHandler handler) {
        activated -= handler;
    }

    public void AddModifiedChangedHandler(System.EventHandler handler) {
        modifiedChanged += handler;
    }

    public void RemoveModifiedChangedHandler(System.EventHandler handler) {
        modifiedChanged -= handler;
    }

    #endregion

    #region Encoding
    public System.Text.Encoding GetEncoding() {
        // GetEditor always returns null here, so this always takes the code page 1252 branch.
        if (this.GetEditor() != null)
            return GetEditor().Encoding;
        else
            return System.Text.Encoding.GetEncoding(1252); //it's a safe option
    }

    public void SetEncoding(System.Text.Encoding value) {
        if (this.GetEditor() != null)
            this.GetEditor().Encoding = value;
    }
    #endregion

    public bool Undo() {
        return true;
    }

    #region Read-only view
    // The view holds no editable text, so the edit commands (select all, cut, copy, paste,
    // delete), undo grouping, saving and taking over another tab do nothing here.

    public void SelectAll() {
    }

    public void Cut() {
    }

    public void Copy() {
    }

    public void Paste() {
    }

    public void DeleteSelection() {
    }

    public void BeginUndoGroup() {
    }

    public void EndUndoGroup() {
    }

    public void SaveFile(string filename) {
    }

    public string GetText() {
        return string.Empty;
    }

    public void SetText(string value) {
    }

    public System.Drawing.Printing.PrintDocument GetPrintDocument() {
        return null;
    }

    public void SetPrintDocument(System.Drawing.Printing.PrintDocument value) {
    }

    public void SetEditor(ICSharpCode.TextEditor.TextEditorControl value) {
    }

    public void CopyOptionsFrom(IDocumentTab other) {
    }

    public void CopyStateFrom(IDocumentTab other) {
    }

    public bool NeedsDataView() {
        return false;
    }

    public void SetSmartIndent(bool value) {
    }

    public void SetIndentOption(bool value) {
    }
    #endregion

    public void RefreshView() {
        mzDraw.Refresh();
    }

    public void DisposeControls() {
        if (mzDraw != null && !mzDraw.IsDisposed)
            mzDraw.Dispose();
        if (tbEditor != null)
            tbEditor.Dispose();
        if (tcpcEditor != null && !tcpcEditor.IsDisposed)
            tcpcEditor.Dispose();
    }

    public void InsertSharedEntry() {
    }

    public bool CanInsertSharedEntry() {
        return false;
    }
}

/// <summary>
/// Compares ListView Items differently based on the value
/// in the column which was clicked
/// </summary>
public sealed class ListViewItemComparer : System.Collections.IComparer {
    private int col;
    private System.Windows.Forms.SortOrder order;
    private System.Collections.CaseInsensitiveComparer ObjectCompare;
    /// <summary>
    /// Set true to sort by the numbers inside strings
    /// 12.3, as ex. 
    /// </summary>
    public bool numericSort;


    public ListViewItemComparer() {
        col = 0;
        order = System.Windows.Forms.SortOrder.None;
        ObjectCompare = new System.Collections.CaseInsensitiveComparer();
    }

    public int Compare(object x, object y) {
        int compareResult;
        System.Windows.Forms.ListViewItem listviewX, listviewY;


        // Cast the objects to be compared to ListViewItem objects
        listviewX = (System.Windows.Forms.ListViewItem)x;
        listviewY = (System.Windows.Forms.ListViewItem)y;



        //
        // Check Columns string value
        //
        if (col == 0) {
            // Numeric mode only applies to column 0. The first run of digits and dots is taken, so
            // "item12.3b" yields "12.3".
            if (numericSort) {
                // strip the numbers 
                // gen string [0-9][.]   
                string NumsInX = System.Text.RegularExpressions.Regex.Match(listviewX.SubItems[col].Text, @"([0-9.])+").Value;
                string NumsInY = System.Text.RegularExpressions.Regex.Match(listviewY.SubItems[col].Text, @"([0-9.])+").Value;

                // If either side has no digits, both sides are compared as plain text, so mixed
                // lists still sort.
                if (NumsInX == string.Empty || NumsInY == string.Empty) {
                    compareResult = ObjectCompare.Compare(listviewX.SubItems[col].Text, listviewY.SubItems[col].Text);
                } else {
                    compareResult = 0;
                    try {
                        // AllowThousands lets a comma group separator through, but not a decimal
                        // point. Any value containing "." (or one that overflows Int64) throws and
                        // falls back to the text compare in the catch.
                        Int64 vx = Int64.Parse(NumsInX, System.Globalization.NumberStyles.AllowThousands);
                        Int64 vy = Int64.Parse(NumsInY, System.Globalization.NumberStyles.AllowThousands);

                        if (vx > vy) {
                            compareResult = 1;
                        }
                        if (vx < vy) {
                            compareResult = -1;
                        }
                        if(vx==vy){
                            compareResult = 0;
                        }
                    } catch(Exception) {
                        compareResult = ObjectCompare.Compare(listviewX.SubItems[col].Text, listviewY.SubItems[col].Text);
                    }

                }
            }else{
                compareResult = ObjectCompare.Compare(listviewX.SubItems[col].Text, listviewY.SubItems[col].Text);
            }

        }
        //
        // Check Columns numeric values
        //
        else if (col == 2) {
            int ix, iy;

            // Column 2 must hold integers; text that cannot be parsed throws out of Compare
            // instead of falling back to a text compare.
            ix = Int32.Parse(listviewX.SubItems[col].Text, System.Globalization.NumberStyles.AllowThousands);
            iy = Int32.Parse(listviewY.SubItems[col].Text, System.Globalization.NumberStyles.AllowThousands);
            // The subtraction can overflow for operands far apart, which flips the sign.
            compareResult = ix - iy;
        }
        //
        // If an item lacks the column, it sorts first
        //
        else {

            // Items missing the column sort ahead of items that have it, and two such items count
            // as equal.
            if (col > listviewX.SubItems.Count - 1 &&
                col > listviewY.SubItems.Count - 1) return 0;

            if (col > listviewX.SubItems.Count - 1) return -1;
            if (col > listviewY.SubItems.Count - 1) return 1;

            // Compare as text
            //
            compareResult = ObjectCompare.Compare(listviewX.SubItems[col].Text, listviewY.SubItems[col].Text);
        }

        //
        // Caclulate correct return value based on object comparison
        //
        if (order == System.Windows.Forms.SortOrder.Ascending) {
            // Ascending sort is selected,
            // return normal result of compare operation
            return compareResult;
        } else if (order == System.Windows.Forms.SortOrder.Descending) {
            // Descending sort is selected,
            // return negative result of compare operation
            return (-compareResult);
        } else {
            // Return '0' to indicate they are equal
            return 0;
        }
    }
    /// <summary>
    /// Sets the number of the column to which to
    /// apply the sorting operation (Defaults to '0').
    /// </summary>
    public void SetSortColumn(int column) {
        // The column number is not range-checked here. Columns 0 and 2 index SubItems directly, so
        // those columns must exist on every item.
        col = column;
    }

    public int GetSortColumn() {
        return col;
    }

    /// <summary>
    /// Sets the order of sorting to apply
    /// (for example, 'Ascending' or 'Descending').
    /// </summary>
    public void SetSortOrder(System.Windows.Forms.SortOrder aorder) {
        order = aorder;
    }

    public System.Windows.Forms.SortOrder GetSortOrder() {
        return order;
    }
}

public sealed class FontPicker : System.Windows.Forms.UserControl {
    private string _Text;
    private Font _Font;
    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.ComboBox cmbFonts;
    private System.Windows.Forms.ComboBox cmbFontSize;
    private System.Windows.Forms.Panel pnlCombos;
    private System.Windows.Forms.Panel pnlLabel;
    private System.Windows.Forms.Label lblText;
    public FontPicker() {
        // Fields are always null at this point in construction, so these defaults always apply.
        if (_Text == null)
            _Text = "UCFontComboBox";
        if (_Font == null)
            _Font = new System.Drawing.Font("Calibri", 10);
        InitializeComponent();
        lblText.Font = _Font;
        lblText.Text = _Text;
        // The label panel is resized to fit the label, so larger fonts do not clip the caption.
        pnlLabel.Height = lblText.Height;
        System.Drawing.Text.InstalledFontCollection fc = new System.Drawing.Text.InstalledFontCollection();
        int count = fc.Families.Length;
        for (int i = 0; i < count; ++i) {
            string fnt = fc.Families[i].Name;
            cmbFonts.Items.Add(fnt);
        }
    }

    private static bool IsNumeric(string val) {
        int result;
        if (int.TryParse(val, out result))
            return true;
        else
            return false;
    }

    [EditorBrowsable(EditorBrowsableState.Always)]
    [Browsable(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Bindable(true)]
    public override Font Font {
        get { return _Font; }
        set {
            _Font = value;
            // The property can be set before InitializeComponent has created the label, for
            // example from the base constructor. This null check covers that case.
            if (this.lblText != null) {
                lblText.Font = value;
                pnlLabel.Height = lblText.Height;
            }
        }
    }

    [EditorBrowsable(EditorBrowsableState.Always)]
    [Bindable(true)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
    [Browsable(true)]
    public override string Text {
        get { return this._Text; }
        set {
            _Text = value;
            if (lblText != null) {
                lblText.Text = value;
                pnlLabel.Height = lblText.Height;
            }
        }
    }

    public string GetSelectedFontName() {
        return cmbFonts.Text;
    }

    public void SelectFont(string value) {
        System.Drawing.Text.InstalledFontCollection fc = new System.Drawing.Text.InstalledFontCollection();
        int count = cmbFonts.Items.Count;
        // Only an exact, case-sensitive match to a listed family name selects it; otherwise the
        // selection stays as it was.
        for (int i = 0; i < count; ++i)
            if (value == cmbFonts.Items[i].ToString()) {
                cmbFonts.SelectedIndex = i;
                return;
            }
    }

    public int GetFontSize() {
        // Returns 0 when nothing is selected, because the empty text fails the parse.
        if (IsNumeric(cmbFontSize.Text))
            return Convert.ToInt32(cmbFontSize.Text);
        else
            return 0;
    }

    public void SetFontSize(int value) {
        // cmbFontSize is a DropDownList, so a size not in its list does not change the text.
        cmbFontSize.Text = value.ToString();
    }

    private void UCFontComboBox_Load(object sender, EventArgs e) {

    }

    private void UCFontComboBox_Click(object sender, EventArgs e) {
    }

    private void cmbFontSize_SelectedIndexChanged(object sender, EventArgs e) {
        // A selection change in either combo box is raised as Click, so users of the control can
        // handle both through one event.
        OnClick(new EventArgs());
    }

    /// <summary> 
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose(bool disposing) {
        if (disposing && (components != null)) {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    #region Component Designer generated code

    /// <summary> 
    /// Required method for Designer support - do not modify 
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent() {
        this.cmbFonts = new System.Windows.Forms.ComboBox();
        this.cmbFontSize = new System.Windows.Forms.ComboBox();
        this.pnlCombos = new System.Windows.Forms.Panel();
        this.pnlLabel = new System.Windows.Forms.Panel();
        this.lblText = new System.Windows.Forms.Label();
        this.pnlLabel.SuspendLayout();
        this.SuspendLayout();
        // 
        // cmbFonts
        // 
        this.cmbFonts.Dock = System.Windows.Forms.DockStyle.Fill;
        this.cmbFonts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.cmbFonts.FormattingEnabled = true;
        this.cmbFonts.Location = new System.Drawing.Point(0, 21);
        this.cmbFonts.Name = "cmbFonts";
        this.cmbFonts.Size = new System.Drawing.Size(305, 21);
        this.cmbFonts.TabIndex = 0;
        this.cmbFonts.SelectedIndexChanged += new System.EventHandler(this.cmbFontSize_SelectedIndexChanged);
        // 
        // cmbFontSize
        // 
        this.cmbFontSize.Dock = System.Windows.Forms.DockStyle.Right;
        this.cmbFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.cmbFontSize.FormattingEnabled = true;
        this.cmbFontSize.Items.AddRange(new object[] {
            "8",
            "9",
            "10",
            "11",
            "12",
            "14",
            "16",
            "18",
            "20",
            "22",
            "24",
            "26",
            "28",
            "36",
            "48",
            "72"});
        this.cmbFontSize.Location = new System.Drawing.Point(315, 21);
        this.cmbFontSize.Name = "cmbFontSize";
        this.cmbFontSize.Size = new System.Drawing.Size(56, 21);
        this.cmbFontSize.TabIndex = 1;
        this.cmbFontSize.SelectedIndexChanged += new System.EventHandler(this.cmbFontSize_SelectedIndexChanged);
        // 
        // pnlCombos
        // 
        this.pnlCombos.Dock = System.Windows.Forms.DockStyle.Right;
        this.pnlCombos.Location = new System.Drawing.Point(305, 21);
        this.pnlCombos.Name = "pnlCombos";
        this.pnlCombos.Size = new System.Drawing.Size(10, 28);
        this.pnlCombos.TabIndex = 2;
        // 
        // pnlLabel
        // 
        this.pnlLabel.Controls.Add(this.lblText);
        this.pnlLabel.Dock = System.Windows.Forms.DockStyle.Top;
        this.pnlLabel.Location = new System.Drawing.Point(0, 0);
        this.pnlLabel.Name = "pnlLabel";
        this.pnlLabel.Size = new System.Drawing.Size(371, 21);
        this.pnlLabel.TabIndex = 3;
        // 
        // lblText
        // 
        this.lblText.AutoSize = true;
        this.lblText.Dock = System.Windows.Forms.DockStyle.Fill;
        this.lblText.Location = new System.Drawing.Point(0, 0);
        this.lblText.Name = "lblText";
        this.lblText.Size = new System.Drawing.Size(35, 13);
        this.lblText.TabIndex = 0;
        this.lblText.Text = "lblText";
        // 
        // UCFontComboBox
        // 
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.Controls.Add(this.cmbFonts);
        this.Controls.Add(this.pnlCombos);
        this.Controls.Add(this.cmbFontSize);
        this.Controls.Add(this.pnlLabel);
        this.Name = "UCFontComboBox";
        this.Size = new System.Drawing.Size(371, 49);
        this.Load += new System.EventHandler(this.UCFontComboBox_Load);
        this.Click += new System.EventHandler(this.UCFontComboBox_Click);
        this.pnlLabel.ResumeLayout(false);
        this.pnlLabel.PerformLayout();
        this.ResumeLayout(false);

    }

    #endregion


}
