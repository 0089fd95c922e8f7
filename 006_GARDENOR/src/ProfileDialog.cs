/*
 * Modal WinForms dialog that picks a configuration file (any *.ncext in the Ext folder under the
 * startup path) and up to four related files, each in its own drop-down row. The caller fills the
 * four file lists through the Set...Files or LoadFilesInto methods. appSettings must be assigned
 * before any Load button is clicked. Choosing a configuration reads its "shorttyp" count to show
 * or hide rows and records its path in contentName. It then runs ApplyPatternSelection, which
 * preselects files whose names match regular expressions stored in that configuration. After the
 * dialog closes, the caller reads the results through the Get...Path, Get...Value and
 * CountSelectedFiles methods.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using GARDENOR;
using GARDENOR.cLanguage;

public sealed class ProfileDialog : Form
{
    /// <summary>
    /// Path of the chosen configuration file, set only through SelectSettingsByName and read by
    /// ApplyPatternSelection. It is null until a selection is made and an empty string after the
    /// selection is cleared.
    /// </summary>
    private string contentName;
    /// <summary>
    /// Rebuilt on every BrowseInto call from the data folder, sourcePath's file name and a resource
    /// suffix; it supplies the extension list for both browse modes.
    /// </summary>
    private cSettings profileSettings;
    /// <summary>
    /// BrowseInto reads the browse mode from these settings, so the caller must assign them before
    /// any Load button is clicked.
    /// </summary>
    public cSettings appSettings;
    public string sourcePath;
    private CLanguage language;
    private cSettings iniSettings;
    private IContainer components;

    private Label label1;
    private Label label2;
    private ComboBox cmb_G;
    private ComboBox cmb_SC;
    private ComboBox cmb_SG;
    private Label label3;
    private ComboBox cmb_G_Replace;
    private Label label4;
    private Button btn_G_Load;
    private Button btn_SC_Load;
    private Button btn_G_Save_As;
    private Button btn_SG_Load;
    private Button btn_GR_Save_as;
    private Button btn_GR_Load;
    private Label label5;
    private ComboBox cmb_Con_Setting;
    private string pendingFilter = string.Empty;
    /// <summary>
    /// Extension that PopulateSettings compares against each configuration's "extension" key; an
    /// empty value lists every configuration.
    /// </summary>
    private string filterList = string.Empty;
    /// <summary>
    /// In browse mode 1, these two fields let a row with no current file reopen at the last folder
    /// and name. They are public, so they can be read or preset from outside the dialog.
    /// </summary>
    public string lastBrowsedName = string.Empty;
    public string lastBrowsedPath = string.Empty;

    public ProfileDialog()
    {
        // InitializeComponent runs first because the translation and PopulateSettings below work
        // on the controls it creates.
        InitializeComponent();
        this.iniSettings = new cSettings(AppPaths.GetDataPath() + @"\NcEdit.ini");
        this.language = new CLanguage();
        // The language file is Language\<name>.lng under the startup path, where name comes from
        // the NcEdit.ini "Language" key, or "English" when the key is absent.
        this.language.LanguageFile = Application.StartupPath + @"\Language\" + iniSettings.ReadString("NcEdit", "Language", "English") + @".lng";
        this.language.Translate(this);
        // SetFilter already repopulates the list, and the next call repeats it with the same empty
        // filter. PopulateSettings clears the list first, so no entries are duplicated.
        SetFilter(string.Empty);
        PopulateSettings(GetFilter());
    }

    public void PopulateSettings(string ext)
    {
        // The list is cleared before the folder check, so the designer's plain string items are
        // removed even when no configurations exist. Every remaining item is then a NamedValue,
        // which the selection handler casts to.
        cmb_Con_Setting.Items.Clear();
        // Without the configuration folder there is nothing to list.
        if (!Directory.Exists(Application.StartupPath + @"\Ext"))
            return;

        foreach (string file in Directory.GetFiles(Application.StartupPath + @"\Ext", "*.ncext"))
        {
            cSettings iniFil = new cSettings(file);

            // The comparison ignores case through ToLower: with filter "NC", a file whose
            // extension key is "nc" is listed. A file without the key reads as empty and is listed
            // only when the filter is empty.
            if (ext == string.Empty || (iniFil.ReadString("NcEdit", "extension", string.Empty)).ToLower() == ext.ToLower())
            {
                MainForm.NamedValue sComboBoxItem = new MainForm.NamedValue();
                // The display name is the file's "caption" key, or the file name without extension
                // when the key is absent, followed by " ()". The full path is stored as the item
                // value, which SelectSettingsByName later matches.
                sComboBoxItem.SetName(iniFil.ReadString("NcEdit", "caption", Path.GetFileNameWithoutExtension(file)) + " ()");
                sComboBoxItem.SetValue(file);
                cmb_Con_Setting.Items.Add(sComboBoxItem);
            }
        }
    }

    /// <summary>
    /// Storing the filter and repopulating at once keeps the list in step with GetFilter.
    /// </summary>
    public void SetFilter(string ext)
    {
        filterList = ext;
        PopulateSettings(GetFilter());
    }

    public string GetFilter()
    {
        return filterList;
    }

    public void SelectIndex(int ind)
    {
        cmb_Con_Setting.SelectedIndex = ind;
    }

    public int GetSelectedIndex()
    {
        return cmb_Con_Setting.SelectedIndex;
    }

    /// <summary>
    /// The path is recorded even when no item matches, so GetSelectedSettingsPath returns it either
    /// way. Items are matched by exact string equality with their stored path, and the last match
    /// wins.
    /// </summary>
    public void SelectSettingsByName(string fileName)
    {
        contentName = fileName;
        foreach (MainForm.NamedValue li in cmb_Con_Setting.Items)
            if (li.GetValue().ToString() == fileName)
                cmb_Con_Setting.SelectedItem = li;
    }

    /// <summary>
    /// Returns the stored path rather than looking up the current item, so it is null before any
    /// selection and empty after the list loses its selection.
    /// </summary>
    public string GetSelectedSettingsPath()
    {
        return contentName;
    }

    public void SetFirstFiles(MainForm.NamedValue[] data1)
    {
        cmb_G.Items.Clear();
        cmb_G.Items.AddRange(data1);
    }

    public void SetSecondFiles(MainForm.NamedValue[] data2)
    {
        cmb_SC.Items.Clear();
        cmb_SC.Items.AddRange(data2);
    }

    /// <summary>
    /// The "&lt;&lt;None&gt;&gt;" entry at index 0 is what GetThirdSelectedPath and
    /// CountSelectedFiles treat as no choice; SetFourthFiles uses the same layout.
    /// </summary>
    public void SetThirdFiles(MainForm.NamedValue[] data3)
    {
        cmb_SG.Items.Clear();
        cmb_SG.Items.Add(@"<<None>>");
        cmb_SG.Items.AddRange(data3);
    }

    public void SetFourthFiles(MainForm.NamedValue[] data4)
    {
        cmb_G_Replace.Items.Clear();
        cmb_G_Replace.Items.Add(@"<<None>>");
        cmb_G_Replace.Items.AddRange(data4);
    }

    public void SetPendingFilter(string filter)
    {
        pendingFilter = filter;
    }

    /// <summary>
    /// Clears only the four file lists; the configuration list and the remembered browse folder and
    /// name are kept.
    /// </summary>
    public void ClearAllLists()
    {
        cmb_G.Items.Clear();
        cmb_SC.Items.Clear();
        cmb_SG.Items.Clear();
        cmb_G_Replace.Items.Clear();
    }

    /// <summary>
    /// Iselect1 picks the target box, 1 to 4 in the order first, second, third, fourth. The
    /// folder's files replace that box's items, each named by its file name with the full path as
    /// value. Unlike SetThirdFiles and SetFourthFiles, no "&lt;&lt;None&gt;&gt;" entry is inserted.
    /// </summary>
    public void LoadFilesInto(int Iselect1, string file)
    {
        ComboBox ctrl = null;
        switch (Iselect1)
        {
            case 1:
                ctrl = cmb_G;
                break;
            case 2:
                ctrl = cmb_SC;
                break;
            case 3:
                ctrl = cmb_SG;
                break;
            case 4:
                ctrl = cmb_G_Replace;
                break;
        }
        string[] files = Directory.GetFiles(file);
        ctrl.Items.Clear();
        foreach (var file1 in files)
        {
            var rts = new MainForm.NamedValue();
            rts.SetName(Path.GetFileName(file1));
            rts.SetValue(file1);
            ctrl.Items.Add(rts);
        }
    }

    /// <summary>
    /// Returns the full path stored as the item value, or null when nothing is selected. The cast
    /// expects every item in this box to be a NamedValue, which is what every adder in this class
    /// produces.
    /// </summary>
    public string GetFirstSelectedPath()
    {
        if (cmb_G.SelectedItem != null)
            return ((MainForm.NamedValue)cmb_G.SelectedItem).GetValue().ToString();
        return null;
    }

    public void AddFirstFile(string fileName)
    {
        var sComboBoxItem = new MainForm.NamedValue();
        sComboBoxItem.SetName(Path.GetFileName(fileName));
        sComboBoxItem.SetValue(fileName);
        this.cmb_G.Items.Add(sComboBoxItem);
        this.cmb_G.Text = Path.GetFileName(fileName);
    }

    public string GetSecondSelectedPath()
    {
        if (cmb_SC.SelectedItem != null)
            return ((MainForm.NamedValue)cmb_SC.SelectedItem).GetValue().ToString();
        return null;
    }

    /// <summary>
    /// Index 0 is the "&lt;&lt;None&gt;&gt;" placeholder, so it and an empty box text both yield
    /// null; otherwise the selected item's value is returned.
    /// </summary>
    public string GetThirdSelectedPath()
    {
        if (cmb_SG.SelectedIndex == 0 ||
             string.IsNullOrEmpty(cmb_SG.Text))
            return null;
        if (cmb_SG.SelectedItem != null)
            return ((MainForm.NamedValue)cmb_SG.SelectedItem).GetValue().ToString();
        return null;
    }

    public string GetFourthSelectedPath()
    {
        if (cmb_G_Replace.SelectedIndex == 0 ||
               string.IsNullOrEmpty(cmb_G_Replace.Text))
            return null;
        if (cmb_G_Replace.SelectedItem != null)
            return ((MainForm.NamedValue)cmb_G_Replace.SelectedItem).GetValue().ToString();
        return null;
    }

    /// <summary>
    /// Returns the item's tag rather than its path, or null when nothing is selected.
    /// </summary>
    public object GetFirstSelectedValue()
    {
        if (cmb_G.SelectedItem != null)
            return ((MainForm.NamedValue)cmb_G.SelectedItem).GetTag();
        return null;
    }

    public object GetSecondSelectedValue()
    {
        if (cmb_SC.SelectedItem != null)
            return ((MainForm.NamedValue)cmb_SC.SelectedItem).GetTag();
        return null;
    }

    /// <summary>
    /// The type test skips the "&lt;&lt;None&gt;&gt;" string, which would fail the cast.
    /// </summary>
    public object GetThirdSelectedValue()
    {
        if (cmb_SG.SelectedItem is MainForm.NamedValue)
            return ((MainForm.NamedValue)cmb_SG.SelectedItem).GetTag();
        return null;
    }

    public object GetFourthSelectedValue()
    {
        if (cmb_G_Replace.SelectedItem is MainForm.NamedValue)
            return ((MainForm.NamedValue)cmb_G_Replace.SelectedItem).GetTag();
        return null;
    }

    /// <summary>
    /// The first two boxes count from index 0; the last two count only above 0, because index 0
    /// holds "&lt;&lt;None&gt;&gt;". Example: first at 0, second at -1, third at 0, fourth at 2
    /// gives 1+0+0+1 = 2.
    /// </summary>
    public int CountSelectedFiles()
    {
        int selectedItemCount = 0;
        if (this.cmb_G.SelectedIndex >= 0)
            selectedItemCount++;
        if (this.cmb_SC.SelectedIndex >= 0)
            selectedItemCount++;
        if (this.cmb_G_Replace.SelectedIndex > 0)
            selectedItemCount++;
        if (this.cmb_SG.SelectedIndex > 0)
            selectedItemCount++;
        return selectedItemCount;
    }

    internal void ApplyPatternSelection()
    {
        if (contentName == null)
            return;
        var extfilename = new cSettings(contentName);
        // The g1expr, scexpr and sexpr keys drive the first, second and third boxes; the fourth
        // box is not pattern-matched here.
        var gexpr = extfilename.ReadString("NcEdit", "g1expr", string.Empty);
        var scexpr = extfilename.ReadString("NcEdit", "scexpr", string.Empty);
        var greexpr = extfilename.ReadString("NcEdit", "gr1expr", string.Empty);
        var cgexpr = extfilename.ReadString("NcEdit", "sexpr", string.Empty);

        foreach (var items in this.cmb_G.Items)
            if (items is MainForm.NamedValue)
            {
                var citms = (MainForm.NamedValue)items;
                string ext = citms.GetName();
                // A name without an extension gets ".tmp" appended before matching, so "PART1" is
                // tested as "PART1.tmp" while "a.drl" stays as it is.
                if (Path.GetExtension(citms.GetName()) == string.Empty)
                    ext = ext + @".tmp";

                // An invalid pattern in the configuration makes the Regex constructor throw
                // ArgumentException, which is not caught here. An empty pattern matches every
                // name.
                System.Text.RegularExpressions.Regex reg = new System.Text.RegularExpressions.Regex(gexpr);
                System.Text.RegularExpressions.Match mat = reg.Match(ext);
                // The item is selected when the match reports more than one group. Later items
                // overwrite earlier ones, so the last qualifying item stays selected, and a box
                // with no qualifying item keeps its previous selection.
                if (mat.Groups.Count > 0)
                    if (mat.Groups.Count > 1)
                        this.cmb_G.SelectedItem = items;
            }
        foreach (var items in this.cmb_SC.Items)
            if (items is MainForm.NamedValue)
            {
                var citms = (MainForm.NamedValue)items;
                string ext = citms.GetName();
                if (Path.GetExtension(citms.GetName()) == string.Empty)
                    ext = ext + @".tmp";

                System.Text.RegularExpressions.Regex reg = new System.Text.RegularExpressions.Regex(scexpr);
                System.Text.RegularExpressions.Match mat = reg.Match(ext);
                if (mat.Groups.Count > 0)
                    if (mat.Groups.Count > 1)
                        this.cmb_SC.SelectedItem = items;
            }
        foreach (var items in this.cmb_SG.Items)
            if (items is MainForm.NamedValue)
            {
                var citms = (MainForm.NamedValue)items;
                string ext = citms.GetName();
                if (Path.GetExtension(citms.GetName()) == string.Empty)
                    ext = ext + @".tmp";

                System.Text.RegularExpressions.Regex reg = new System.Text.RegularExpressions.Regex(cgexpr);
                System.Text.RegularExpressions.Match mat = reg.Match(ext);
                if (mat.Groups.Count > 0)
                    if (mat.Groups.Count > 1)
                        this.cmb_SG.SelectedItem = items;
            }
        // Falls back to the first file of the first box only when no box has any selection.
        if (cmb_G.SelectedIndex == -1 && cmb_SC.SelectedIndex == -1 && cmb_G_Replace.SelectedIndex == -1 &&
            cmb_SG.SelectedIndex == -1)
            if (cmb_G.Items.Count > 0)
            {
                cmb_G.SelectedIndex = 0;
            }
    }

    /// <summary>
    /// Opens a file picker for one row and appends the picked file to target. browseMode 0 uses the
    /// standard OpenFileDialog, 1 (the default) uses FileBrowserForm, and any other value does
    /// nothing.
    /// </summary>
    private void BrowseInto(ComboBox target, string currentFile)
    {
        int browseMode = appSettings.ReadInteger("NcEdit", StringResources.GetResourceString(-753093144), 1);
        profileSettings = new cSettings(AppPaths.GetDataPath() + Path.GetFileName(sourcePath) + StringResources.GetResourceString(-753103138));
        if (browseMode == 0)
        {
            OpenFileDialog openDialog = new OpenFileDialog();
            try
            {
                // The filter is built from the settings file name and the extension list through
                // AppPaths.BuildFilterPattern. An ArgumentException from a malformed filter string
                // is caught, so the dialog still opens.
                openDialog.Filter = Path.GetFileNameWithoutExtension(profileSettings.Path) + StringResources.GetResourceString(-753103105)
                    + AppPaths.BuildFilterPattern(profileSettings.ReadString("NcEdit", StringResources.GetResourceString(-753093211), StringResources.GetResourceString(-753089946)));
                openDialog.Filter += StringResources.GetResourceString(-753103097);
            }
            catch (ArgumentException)
            {
            }
            if (openDialog.ShowDialog() == DialogResult.OK)
            {
                // The new item shows the file name and keeps the full path as its value; it is
                // appended without removing earlier entries.
                var item = new MainForm.NamedValue();
                item.SetName(Path.GetFileName(openDialog.FileName));
                item.SetValue(openDialog.FileName);
                target.Items.Add(item);
                target.Text = Path.GetFileName(openDialog.FileName);
            }
        }
        else if (browseMode == 1)
        {
            FileBrowserForm browser = new FileBrowserForm();
            browser.SelectProfile(sourcePath);
            browser.SetBrowseMode(FileBrowserForm.BrowseMode.SingleFile);
            browser.SetExtensionList(profileSettings.ReadString("NcEdit", StringResources.GetResourceString(-753093211), StringResources.GetResourceString(-753089946)));
            // With no current file, the browser reopens at the folder and name from the last
            // browse. Otherwise it starts in the current file's folder, with that file's extension
            // passed as the pending selection.
            if (string.IsNullOrEmpty(currentFile))
            {
                if (!string.IsNullOrEmpty(lastBrowsedPath))
                    browser.SetChosenPath(lastBrowsedPath);
                if (!string.IsNullOrEmpty(lastBrowsedName))
                    browser.SetPendingSelection(lastBrowsedName);
            }
            else
            {
                browser.SetChosenPath(Path.GetDirectoryName(currentFile));
                browser.SetPendingSelection(Path.GetExtension(currentFile));
            }
            // The remembered folder and name are updated only after OK with a non-null selection.
            // The stored value joins the browser's tree path with the chosen name.
            if (browser.ShowDialog(this) == DialogResult.OK && browser.GetSelectedPaths() != null)
            {
                lastBrowsedPath = browser.GetChosenPath();
                lastBrowsedName = browser.GetPendingSelection();
                var item = new MainForm.NamedValue();
                item.SetName(browser.GetPendingSelection());
                item.SetValue(Path.Combine(browser.GetTreePath(), browser.GetPendingSelection()));
                target.Items.Add(item);
                target.Text = browser.GetPendingSelection();
            }
        }
    }

    #region events

    private void btnok_Click(object sender, EventArgs e)
    {
    }

    private void ProfileDialog_Load(object sender, EventArgs e)
    {
    }

    /// <summary>
    /// Each Load button browses into its own row, starting from the file currently selected there.
    /// </summary>
    private void btn_G_Load_Click(object sender, EventArgs e)
    {
        BrowseInto(cmb_G, GetFirstSelectedPath());
    }

    private void btn_SC_Load_Click(object sender, EventArgs e)
    {
        BrowseInto(cmb_SC, GetSecondSelectedPath());
    }

    /// <summary>
    /// This handler fills the third box, and btn_SG_Load fills the fourth.
    /// </summary>
    private void btn_G_Save_As_Click(object sender, EventArgs e)
    {
        BrowseInto(cmb_SG, GetThirdSelectedPath());
    }

    private void btn_SG_Load_Click(object sender, EventArgs e)
    {
        BrowseInto(cmb_G_Replace, GetFourthSelectedPath());
    }

    private void cmb_Con_Setting_SelectedIndexChanged(object sender, EventArgs e)
    {
        int i = cmb_Con_Setting.SelectedIndex;
        if (i >= 0)
        {
            string file = ((MainForm.NamedValue)cmb_Con_Setting.SelectedItem).GetValue().ToString();
            // "shorttyp" sets how many file rows are shown, with a default of 4; the first row is
            // always visible. Example: a value of 2 shows rows one and two and hides three and
            // four. Hidden rows keep their items and selection, so CountSelectedFiles still counts
            // them.
            int countshow = new cSettings(file).ReadInteger("NcEdit", "shorttyp", 4);
            if (countshow < 2)
            {
                this.cmb_SC.Visible = false;
                this.label2.Visible = false;
                this.btn_SC_Load.Visible = false;
            }
            else
            {
                this.cmb_SC.Visible = true;
                this.label2.Visible = true;
                this.btn_SC_Load.Visible = true;
            }
            if (countshow < 3)
            {
                this.cmb_SG.Visible = false;
                this.label3.Visible = false;
                this.btn_G_Save_As.Visible = false;
            }
            else
            {
                this.cmb_SG.Visible = true;
                this.label3.Visible = true;
                this.btn_G_Save_As.Visible = true;
            }
            if (countshow < 4)
            {
                this.cmb_G_Replace.Visible = false;
                this.label4.Visible = false;
                this.btn_SG_Load.Visible = false;
            }
            else
            {
                this.cmb_G_Replace.Visible = true;
                this.label4.Visible = true;
                this.btn_SG_Load.Visible = true;
            }
            // Stores the path first, so the pattern pass below reads this configuration's
            // expressions.
            SelectSettingsByName(file);
        }
        else
            SelectSettingsByName("");
        ApplyPatternSelection();
    }

    private void ProfileDialog_Shown(object sender, EventArgs e)
    {
    }

    #endregion events

    protected override void Dispose(bool disposing)
    {
        if (disposing && (components != null))
            components.Dispose();
        base.Dispose(disposing);
    }

    #region Windows Form Designer generated code

    /// <summary>
    /// The OK and Cancel buttons carry DialogResult values and are the form's Accept and Cancel
    /// buttons, so Enter and Esc close the dialog. The configuration list's initial strings are
    /// replaced when the constructor runs PopulateSettings.
    /// </summary>
    private void InitializeComponent()
    {
        this.label1 = new System.Windows.Forms.Label();
        this.label2 = new System.Windows.Forms.Label();
        this.cmb_G = new System.Windows.Forms.ComboBox();
        this.cmb_SC = new System.Windows.Forms.ComboBox();
        this.cmb_SG = new System.Windows.Forms.ComboBox();
        this.label3 = new System.Windows.Forms.Label();
        this.cmb_G_Replace = new System.Windows.Forms.ComboBox();
        this.label4 = new System.Windows.Forms.Label();
        this.btn_G_Load = new System.Windows.Forms.Button();
        this.btn_SC_Load = new System.Windows.Forms.Button();
        this.btn_G_Save_As = new System.Windows.Forms.Button();
        this.btn_SG_Load = new System.Windows.Forms.Button();
        this.btn_GR_Save_as = new System.Windows.Forms.Button();
        this.btn_GR_Load = new System.Windows.Forms.Button();
        this.label5 = new System.Windows.Forms.Label();
        this.cmb_Con_Setting = new System.Windows.Forms.ComboBox();
        this.SuspendLayout();
        // 
        // label1
        // 
        this.label1.AutoSize = true;
        this.label1.Location = new System.Drawing.Point(34, 89);
        this.label1.Name = "label1";
        this.label1.Size = new System.Drawing.Size(46, 13);
        this.label1.TabIndex = 0;
        this.label1.Text = "Program";
        // 
        // label2
        // 
        this.label2.AutoSize = true;
        this.label2.Location = new System.Drawing.Point(34, 130);
        this.label2.Name = "label2";
        this.label2.Size = new System.Drawing.Size(46, 13);
        this.label2.TabIndex = 1;
        this.label2.Text = "Shortcut";
        // 
        // cmb_G
        // 
        this.cmb_G.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.cmb_G.FormattingEnabled = true;
        this.cmb_G.Location = new System.Drawing.Point(113, 86);
        this.cmb_G.Name = "cmb_G";
        this.cmb_G.Size = new System.Drawing.Size(287, 21);
        this.cmb_G.TabIndex = 2;
        // 
        // cmb_SC
        // 
        this.cmb_SC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.cmb_SC.FormattingEnabled = true;
        this.cmb_SC.Location = new System.Drawing.Point(113, 127);
        this.cmb_SC.Name = "cmb_SC";
        this.cmb_SC.Size = new System.Drawing.Size(287, 21);
        this.cmb_SC.TabIndex = 3;
        // 
        // cmb_SG
        // 
        this.cmb_SG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.cmb_SG.FormattingEnabled = true;
        this.cmb_SG.Location = new System.Drawing.Point(113, 168);
        this.cmb_SG.Name = "cmb_SG";
        this.cmb_SG.Size = new System.Drawing.Size(287, 21);
        this.cmb_SG.TabIndex = 5;
        // 
        // label3
        // 
        this.label3.AutoSize = true;
        this.label3.Location = new System.Drawing.Point(34, 171);
        this.label3.Name = "label3";
        this.label3.Size = new System.Drawing.Size(46, 13);
        this.label3.TabIndex = 4;
        this.label3.Text = "Processor";
        // 
        // cmb_G_Replace
        // 
        this.cmb_G_Replace.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.cmb_G_Replace.FormattingEnabled = true;
        this.cmb_G_Replace.Location = new System.Drawing.Point(113, 209);
        this.cmb_G_Replace.Name = "cmb_G_Replace";
        this.cmb_G_Replace.Size = new System.Drawing.Size(287, 21);
        this.cmb_G_Replace.TabIndex = 7;
        // 
        // label4
        // 
        this.label4.AutoSize = true;
        this.label4.Location = new System.Drawing.Point(34, 212);
        this.label4.Name = "label4";
        this.label4.Size = new System.Drawing.Size(46, 13);
        this.label4.TabIndex = 6;
        this.label4.Text = "PreProcess";
        // 
        // btn_G_Load
        // 
        this.btn_G_Load.Location = new System.Drawing.Point(406, 84);
        this.btn_G_Load.Name = "btn_G_Load";
        this.btn_G_Load.Size = new System.Drawing.Size(75, 23);
        this.btn_G_Load.TabIndex = 8;
        this.btn_G_Load.Text = "Load";
        this.btn_G_Load.UseVisualStyleBackColor = true;
        this.btn_G_Load.Click += new System.EventHandler(this.btn_G_Load_Click);
        // 
        // btn_SC_Load
        // 
        this.btn_SC_Load.Location = new System.Drawing.Point(406, 125);
        this.btn_SC_Load.Name = "btn_SC_Load";
        this.btn_SC_Load.Size = new System.Drawing.Size(75, 23);
        this.btn_SC_Load.TabIndex = 9;
        this.btn_SC_Load.Text = "Load";
        this.btn_SC_Load.UseVisualStyleBackColor = true;
        this.btn_SC_Load.Click += new System.EventHandler(this.btn_SC_Load_Click);
        // 
        // btn_G_Save_As
        // 
        this.btn_G_Save_As.Location = new System.Drawing.Point(406, 166);
        this.btn_G_Save_As.Name = "btn_G_Save_As";
        this.btn_G_Save_As.Size = new System.Drawing.Size(75, 23);
        this.btn_G_Save_As.TabIndex = 10;
        this.btn_G_Save_As.Text = "Load";
        this.btn_G_Save_As.UseVisualStyleBackColor = true;
        this.btn_G_Save_As.Click += new System.EventHandler(this.btn_G_Save_As_Click);
        // 
        // btn_SG_Load
        // 
        this.btn_SG_Load.Location = new System.Drawing.Point(406, 207);
        this.btn_SG_Load.Name = "btn_SG_Load";
        this.btn_SG_Load.Size = new System.Drawing.Size(75, 23);
        this.btn_SG_Load.TabIndex = 11;
        this.btn_SG_Load.Text = "Load";
        this.btn_SG_Load.UseVisualStyleBackColor = true;
        this.btn_SG_Load.Click += new System.EventHandler(this.btn_SG_Load_Click);
        // 
        // btn_GR_Save_as
        // 
        this.btn_GR_Save_as.DialogResult = System.Windows.Forms.DialogResult.OK;
        this.btn_GR_Save_as.Location = new System.Drawing.Point(325, 263);
        this.btn_GR_Save_as.Name = "btn_GR_Save_as";
        this.btn_GR_Save_as.Size = new System.Drawing.Size(75, 23);
        this.btn_GR_Save_as.TabIndex = 12;
        this.btn_GR_Save_as.Text = "&OK";
        this.btn_GR_Save_as.UseVisualStyleBackColor = true;
        this.btn_GR_Save_as.Click += new System.EventHandler(this.btnok_Click);
        // 
        // btn_GR_Load
        // 
        this.btn_GR_Load.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.btn_GR_Load.Location = new System.Drawing.Point(406, 263);
        this.btn_GR_Load.Name = "btn_GR_Load";
        this.btn_GR_Load.Size = new System.Drawing.Size(75, 23);
        this.btn_GR_Load.TabIndex = 13;
        this.btn_GR_Load.Text = "&Cancel";
        this.btn_GR_Load.UseVisualStyleBackColor = true;
        // 
        // label5
        // 
        this.label5.AutoSize = true;
        this.label5.Location = new System.Drawing.Point(34, 33);
        this.label5.Name = "label5";
        this.label5.Size = new System.Drawing.Size(73, 13);
        this.label5.TabIndex = 14;
        this.label5.Text = "Configuration";
        // 
        // cmb_Con_Setting
        // 
        this.cmb_Con_Setting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
        this.cmb_Con_Setting.FormattingEnabled = true;
        this.cmb_Con_Setting.Items.AddRange(new object[] {
        "<<None>>",
        "Drilling",
        "Gerber",
        "Other"});
        this.cmb_Con_Setting.Location = new System.Drawing.Point(119, 30);
        this.cmb_Con_Setting.Name = "cmb_Con_Setting";
        this.cmb_Con_Setting.Size = new System.Drawing.Size(281, 21);
        this.cmb_Con_Setting.TabIndex = 15;
        this.cmb_Con_Setting.SelectedIndexChanged += new System.EventHandler(this.cmb_Con_Setting_SelectedIndexChanged);
        // 
        // ProfileDialog
        // 
        this.AcceptButton = this.btn_GR_Save_as;
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.CancelButton = this.btn_GR_Load;
        this.ClientSize = new System.Drawing.Size(522, 311);
        this.Controls.Add(this.cmb_Con_Setting);
        this.Controls.Add(this.label5);
        this.Controls.Add(this.btn_GR_Load);
        this.Controls.Add(this.btn_GR_Save_as);
        this.Controls.Add(this.btn_SG_Load);
        this.Controls.Add(this.btn_G_Save_As);
        this.Controls.Add(this.btn_SC_Load);
        this.Controls.Add(this.btn_G_Load);
        this.Controls.Add(this.cmb_G_Replace);
        this.Controls.Add(this.label4);
        this.Controls.Add(this.cmb_SG);
        this.Controls.Add(this.label3);
        this.Controls.Add(this.cmb_SC);
        this.Controls.Add(this.cmb_G);
        this.Controls.Add(this.label2);
        this.Controls.Add(this.label1);
        this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
        this.Name = "ProfileDialog";
        this.ShowIcon = false;
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
        this.Text = "Create NcFileView";
        this.Load += new System.EventHandler(this.ProfileDialog_Load);
        this.Shown += new System.EventHandler(this.ProfileDialog_Shown);
        this.ResumeLayout(false);
        this.PerformLayout();

    }

    #endregion Windows Form Designer generated code
}
