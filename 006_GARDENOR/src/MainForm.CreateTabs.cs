/*
 * Opens, saves and builds editor tabs for the main form. Files come in through two directory
 * dialogs. Each dialog hands the chosen path to OpenWithTab or SendFile, makes the tab read-only
 * when the path hits a settings filter list, and copies the dialog's chosen machine into the
 * profile and encoding combos. A family of creator methods builds each editor tab kind the same
 * way: open it with the shared context menu, current profile text and settings, apply display
 * options, hook the form's handlers, then store a fresh DocumentTag in the tab's Tag and register
 * the document. Companion and related files are found from settings, either by swapping the file's
 * extension or by a regex over the file's text.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DbDir;
using DevComponents.DotNetBar;
using MazView;
using GARDENOR;
using TabControl = DevComponents.DotNetBar.TabControl;

public sealed partial class MainForm : Office2007RibbonForm
{
  /// <summary>
  /// Returns one companion path for filename, or an empty string when none is found. Search method
  /// 0 returns at once. Method 1 swaps the extension. Method 2 reads the file and builds a name
  /// from a regex capture. Any other value falls through to the empty result.
  /// </summary>
  private string FindCompanionFile(string filename)
  {
    // The search method, pattern, prefix and suffix come from a second cSettings store whose path
    // is read from fileSettings. fileSettings itself supplies the extensions used by method 1.
    cSettings companionSettings = new cSettings(this.fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753077713), string.Empty));
    // 0 is the fallback passed for the method, and 0 is the case that returns nothing.
    int searchMethod = companionSettings.ReadInteger(StringResources.GetResourceString(-753090037), StringResources.GetResourceString(-753119051), 0);
    // Pattern, prefix and suffix are read on every call, though only method 2 uses them.
    string pattern = companionSettings.ReadString(StringResources.GetResourceString(-753119011), StringResources.GetResourceString(-753092737), string.Empty);
    string prefix = companionSettings.ReadString(StringResources.GetResourceString(-753119011), StringResources.GetResourceString(-753119005), string.Empty);
    string suffix = companionSettings.ReadString(StringResources.GetResourceString(-753119011), StringResources.GetResourceString(-753118978), string.Empty);
    switch (searchMethod)
    {
      case 0:
        return string.Empty;
      case 1:
        // Each extension key has its own fallback resource string. The header file is tried before
        // the helper file, so when both exist the header wins.
        string helperExtension = this.fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076146), StringResources.GetResourceString(-753093529));
        string headerExtension = this.fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076065), StringResources.GetResourceString(-753118963));
        // Path.ChangeExtension replaces only the last extension: C:\jobs\part.src with extension
        // .h gives C:\jobs\part.h. If filename already has that extension, the result equals
        // filename. The != checks below then skip it, so a file is never returned as its own
        // companion.
        string headerFile = Path.ChangeExtension(filename, headerExtension);
        string helperFile = Path.ChangeExtension(filename, helperExtension);
        if (File.Exists(headerFile) && headerFile != filename)
          return headerFile;
        if (File.Exists(helperFile) && helperFile != filename)
          return helperFile;
        break;
      case 2:
        // The whole file is read into memory and only the first match is used. File.ReadAllText
        // throws if filename cannot be read, and nothing in this method catches that, so the
        // exception reaches the caller.
        Match match = Regex.Match(File.ReadAllText(filename), pattern);
        if (match.Success)
        {
          // Capture group 1 supplies the middle of the name. Example: prefix "T", capture "100"
          // and suffix ".nc" give "T100.nc". If the pattern has no group 1, Groups[1].Value is an
          // empty string and the name is just prefix plus suffix.
          string relativeFile = prefix + match.Groups[1].Value + suffix;
          // The name is joined to the directory of filename with a separator resource string, not
          // with Path.Combine. The candidate is therefore always looked for in the opened file's
          // own folder.
          relativeFile = Path.GetDirectoryName(filename) + StringResources.GetResourceString(-753104483) + relativeFile;
          if (File.Exists(relativeFile) && relativeFile != filename)
            return relativeFile;
        }
        break;
    }
    // Reached by methods 1 and 2 when no candidate exists, and by any method value other than 0, 1
    // or 2.
    return string.Empty;
  }

  /// <summary>
  /// Lists filename and those of its siblings that exist and differ only by extension, in the fixed
  /// order header, helper, source, language. Only search method 1 fills the list. Every other
  /// method returns it empty, without even filename in it.
  /// </summary>
  private List<string> GetRelatedFiles(string filename)
  {
    cSettings companionSettings = new cSettings(this.fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753077713), string.Empty));
    int searchMethod = companionSettings.ReadInteger(StringResources.GetResourceString(-753090037), StringResources.GetResourceString(-753119051), 0);
    List<string> list = new List<string>();
    if (searchMethod != 0 && searchMethod == 1)
    {
      // filename always comes first and is added without checking that it exists.
      list.Add(filename);
      string helperExtension = this.fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076146), StringResources.GetResourceString(-753093529));
      string headerExtension = this.fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076065), StringResources.GetResourceString(-753118963));
      string sourceExtension = this.fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076022), StringResources.GetResourceString(-753118970));
      string languageExtension = this.fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753074767), StringResources.GetResourceString(-753074751));
      string headerFile = Path.ChangeExtension(filename, headerExtension);
      string helperFile = Path.ChangeExtension(filename, helperExtension);
      string sourceFile = Path.ChangeExtension(filename, sourceExtension);
      string languageFile = Path.ChangeExtension(filename, languageExtension);
      // Each candidate is added only if it exists and differs from filename. Two extension
      // settings with the same value produce the same path, and that path is then added twice.
      if (File.Exists(headerFile) && headerFile != filename)
        list.Add(headerFile);
      if (File.Exists(helperFile) && helperFile != filename)
        list.Add(helperFile);
      if (File.Exists(sourceFile) && sourceFile != filename)
        list.Add(sourceFile);
      if (File.Exists(languageFile) && languageFile != filename)
        list.Add(languageFile);
    }
    return list;
  }

  /// <summary>
  /// The first argument goes to RegexFactory.Create and the second is the text passed to IsMatch.
  /// Callers must pass the pattern first, as MatchesExcludedPattern does.
  /// </summary>
  public bool MatchesPattern(string targetfile, string regstring)
  {
    return RegexFactory.Create(targetfile).IsMatch(regstring);
  }

  private bool MatchesExcludedPattern(string targetfile)
  {
    // The filter list is a single settings string with its own fallback resource.
    // NormalizeExtensions turns it into the sequence of patterns iterated below.
    string filter = this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137467), StringResources.GetResourceString(-753137430));
    foreach (string regstring in this.NormalizeExtensions(filter))
    {
      // Each filter entry is passed first, as the pattern, and the file name second. The loop
      // stops at the first hit. An empty sequence returns false, so the file opens writable.
      if (this.MatchesPattern(regstring, targetfile))
        return true;
    }
    return false;
  }

  /// <summary>
  /// Opens a file chosen in the database directory dialog. OK opens it in a new main tab. Retry
  /// sends the chosen file through SendFile with fileSettings instead. Any other result does
  /// nothing.
  /// </summary>
  private void OpenDbDirFile()
  {
    try
    {
      frmDBDIR dialog = new frmDBDIR();
      dialog.Mode = frmDBDIR.Modes.Open;
      dialog.DefaultMachine = this.ProfileCombo.Text;
      // SelectedFile preselects the file last opened through either directory dialog, since both
      // share lastSelectedFile.
      dialog.SelectedFile = this.lastSelectedFile;
      DialogResult dialogResult = dialog.ShowDialog(this);
      if (dialogResult == DialogResult.OK)
      {
        // The tab title is the file-name part of what clsFunctions.GDBDIRNametoName returns for
        // the chosen path, while the full path still goes to OpenWithTab. A null result means no
        // document was opened, and then neither read-only nor lastSelectedFile is touched.
        IDocumentTab document = this.OpenWithTab(dialog.Filename, Path.GetFileName(clsFunctions.GDBDIRNametoName(dialog.Filename)), dialog.SelectedMachine, this.documentTabs, null);
        if (document != null)
        {
          // Read-only is switched by whether the file name matches the filter list.
          document.SetIsReadOnly(this.MatchesExcludedPattern(dialog.Filename));
          this.lastSelectedFile = dialog.Filename;
        }
        // The dialog's machine becomes the current profile, and EncodingCombo gets the same text.
        // This runs even when OpenWithTab returned null.
        if (this.ProfileCombo.Text != dialog.SelectedMachine)
        {
          this.ProfileCombo.Text = dialog.SelectedMachine;
          this.EncodingCombo.Text = dialog.SelectedMachine;
        }
      }
      else if (dialogResult == DialogResult.Retry)
      {
        // The same profile sync as the OK branch, done first so the new profile is in place before
        // SendFile runs.
        if (this.ProfileCombo.Text != dialog.SelectedMachine)
        {
          this.ProfileCombo.Text = dialog.SelectedMachine;
          this.EncodingCombo.Text = dialog.SelectedMachine;
        }
        string projFileName = dialog.Filename;
        this.SendFile(this.fileSettings, Path.GetFileName(projFileName), projFileName);
      }
    }
    catch (Exception ex)
    {
      // Any exception from the dialog, the open or the send ends here. The localized prefix text
      // and the exception message form the body of an error box, and the method then returns
      // normally.
      string message = string.Format(this.language.GetText(StringResources.GetResourceString(-753093310)) + ex.Message, string.Empty);
      string caption = string.Format(this.language.GetText(StringResources.GetResourceString(-753093277)), string.Empty);
      MessageBox.Show(message, caption, MessageBoxButtons.OK, MessageBoxIcon.Hand);
    }
  }

  /// <summary>
  /// The same flow as OpenDbDirFile, but with the SQL directory dialog. Here the tab title is the
  /// plain file name of the chosen path, with no name conversion. This dialog shares
  /// lastSelectedFile and the profile sync with the database dialog.
  /// </summary>
  private void OpenSqlDirFile()
  {
    try
    {
      SQLDir.frmSQLDIR dialog = new SQLDir.frmSQLDIR();
      dialog.Mode = SQLDir.frmSQLDIR.Modes.Open;
      dialog.DefaultMachine = this.ProfileCombo.Text;
      dialog.SelectedFile = this.lastSelectedFile;
      DialogResult dialogResult = dialog.ShowDialog(this);
      if (dialogResult == DialogResult.OK)
      {
        IDocumentTab document = this.OpenWithTab(dialog.Filename, Path.GetFileName(dialog.Filename), dialog.SelectedMachine, this.documentTabs, null);
        if (document != null)
        {
          // Read-only follows the same filter list as the database dialog.
          document.SetIsReadOnly(this.MatchesExcludedPattern(dialog.Filename));
          this.lastSelectedFile = dialog.Filename;
        }
        if (this.ProfileCombo.Text != dialog.SelectedMachine)
        {
          this.ProfileCombo.Text = dialog.SelectedMachine;
          this.EncodingCombo.Text = dialog.SelectedMachine;
        }
      }
      else if (dialogResult == DialogResult.Retry)
      {
        if (this.ProfileCombo.Text != dialog.SelectedMachine)
        {
          this.ProfileCombo.Text = dialog.SelectedMachine;
          this.EncodingCombo.Text = dialog.SelectedMachine;
        }
        string projFileName = dialog.Filename;
        this.SendFile(this.fileSettings, Path.GetFileName(projFileName), projFileName);
      }
    }
    catch (Exception ex)
    {
      string message = string.Format(this.language.GetText(StringResources.GetResourceString(-753093310)) + ex.Message, string.Empty);
      string caption = string.Format(this.language.GetText(StringResources.GetResourceString(-753093277)), string.Empty);
      MessageBox.Show(message, caption, MessageBoxButtons.OK, MessageBoxIcon.Hand);
    }
  }

  /// <summary>
  /// Save-as for the active tab into a path chosen in the database directory dialog. Returns the
  /// chosen path after saving. Returns an empty string when the dialog is cancelled, when the
  /// target folder does not exist, or when an exception is raised.
  /// </summary>
  private string EditDbDirFile(IDocumentTab document, string client_filename)
  {
    try
    {
      frmDBDIR fo = new frmDBDIR();
      fo.Mode = frmDBDIR.Modes.Save;
      fo.DefaultMachine = this.ProfileCombo.Text;
      // The current client file name preselects the save target.
      fo.Filename = client_filename;
      if (fo.ShowDialog(this) == DialogResult.OK)
      {
        // Only the folder is checked, not the file itself.
        if (Directory.Exists(Path.GetDirectoryName(fo.Filename)))
        {
          // Tab state is taken from activeTab, while the save goes through document. Both must
          // belong to the same tab for the title, tooltip and tag to match what was written. A tab
          // with no tag gets a fresh one.
          DocumentTag tag = (DocumentTag) this.activeTab.Tag;
          if (tag == null)
            tag = new DocumentTag();
          // The path, description, title and tooltip are updated before SaveFile. If SaveFile
          // throws, the tab already shows the new name when the catch below reports the error.
          tag.IsChanged = true;
          tag.FilePath = fo.Filename;
          tag.Description = fo.SelectedMachine;
          this.activeTab.Text = Path.GetFileName(fo.Filename);
          // The tooltip text is built from the full new path by clsFunctions.MakeToolTip.
          this.tooltipManager.SetSuperTooltip(activeTab, new SuperTooltipInfo(StringResources.GetResourceString(-753119147), string.Empty, clsFunctions.MakeToolTip(fo.Filename), null, null, (eTooltipColor) 17));
          document.SaveFile(fo.Filename);
          document.SetUnsavedChanges(false);
          // The timestamp is read after SaveFile, so it holds the write time of the file just
          // saved. Later comparisons against the file on disk start from this value.
          tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
          // Reassigning Tag matters when a new DocumentTag was created above. For an existing tag
          // it stores the same object again.
          this.activeTab.Tag = tag;
          return fo.Filename;
        }
        // Reached only when the chosen folder does not exist. An error box is shown and the method
        // falls through to return an empty string.
        string message = string.Format(this.language.GetText(StringResources.GetResourceString(-753118957)), string.Empty);
        string caption = string.Format(this.language.GetText(StringResources.GetResourceString(-753091945)), string.Empty);
        MessageBox.Show(message, caption, MessageBoxButtons.OK, MessageBoxIcon.Hand);
      }
    }
    catch (Exception ex)
    {
      string message = string.Format(this.language.GetText(StringResources.GetResourceString(-753093310)) + ex.Message, string.Empty);
      string caption = string.Format(this.language.GetText(StringResources.GetResourceString(-753093277)), string.Empty);
      MessageBox.Show(message, caption, MessageBoxButtons.OK, MessageBoxIcon.Hand);
    }
    return string.Empty;
  }

  /// <summary>
  /// Passes the tab's document to ApplyDocumentSettings. Nothing else is done with the tab here.
  /// </summary>
  private void CloseTab(TabItem tab)
  {
    this.ApplyDocumentSettings(this.GetDocumentFromTab(tab));
  }

  private void CloseAllTabs()
  {
    // Walks from the last index down to 0, so each index still points at a tab if the collection
    // shrinks during the loop. All main tabs are handled before any secondary tab.
    for (int index = this.documentTabs.Tabs.Count - 1; index >= 0; index--)
    {
      IDocumentTab tabState = this.GetDocumentFromTab(this.documentTabs.Tabs[index]);
      this.ApplyDocumentSettings(tabState);
    }
    for (int index = this.secondaryTabs.Tabs.Count - 1; index >= 0; index--)
    {
      IDocumentTab tabState = this.GetDocumentFromTab(this.secondaryTabs.Tabs[index]);
      this.ApplyDocumentSettings(tabState);
    }
  }

  /// <summary>
  /// Builds a tab directly around a ctlMazFileView control, with no editor tab object. Unlike the
  /// other creators, it drives the refresh timer. It also leaves the tag's Document unset and calls
  /// neither RegisterDocument nor ApplyDocumentSettings.
  /// </summary>
  private ctlMazFileView CreateMazFileTab(
    string filename,
    string tabName,
    TabControl has_ref_tabcontrol)
  {
    // The timer is only switched on here, never off. When the setting is false the timer keeps
    // whatever state it had. The setting's default is true.
    if (this.settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137561), true))
      this.refreshTimer.Enabled = true;
    // The setting is in minutes. The default 10 gives 10 * 60000 = 600000 ms, and 1 gives 60000
    // ms. The interval is written even when the timer stays off.
    this.refreshTimer.Interval = this.settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753130259), 10) * 60000;
    TabControlPanel tabControlPanel = new TabControlPanel();
    TabItem tabItem = new TabItem();
    ctlMazFileView ctlMazFileView = new ctlMazFileView();
    ctlMazFileView.Dock = DockStyle.Fill;
    tabControlPanel.Controls.Add(ctlMazFileView);
    tabControlPanel.Dock = DockStyle.Fill;
    tabControlPanel.Location = new Point(0, 26);
    // The Environment.TickCount suffix varies the panel name between panels built at different
    // moments.
    tabControlPanel.Name = StringResources.GetResourceString(-753091459) + Environment.TickCount.ToString();
    tabControlPanel.Padding = new Padding(1);
    // Location and Size are starting values. With Dock set to Fill, the panel is laid out to fill
    // its parent.
    tabControlPanel.Size = new Size(833, 252);
    tabControlPanel.Style.BackColor1.Color = Color.FromArgb(142, 179, 231);
    tabControlPanel.Style.BackColor2.Color = Color.FromArgb(223, 237, 254);
    tabControlPanel.Style.Border = eBorderType.SingleLine;
    tabControlPanel.Style.BorderColor.Color = Color.FromArgb(59, 97, 156);
    tabControlPanel.Style.BorderSide = (eBorderSide.Left | eBorderSide.Right | eBorderSide.Bottom);
    tabControlPanel.Style.GradientAngle = 90;
    tabControlPanel.TabIndex = 1;
    tabControlPanel.TabItem = tabItem;
    tabItem.AttachedControl = tabControlPanel;
    tabItem.Name = string.Empty;
    tabItem.Text = filename;
    // Tabs in the control whose name equals this resource string report clicks to
    // OnMainTabSelected. Any other control routes them to OnSecondaryTabSelected. Every creator
    // below makes the same choice.
    if (has_ref_tabcontrol.Name == StringResources.GetResourceString(-753092891))
      tabItem.Click += new EventHandler(this.OnMainTabSelected);
    else
      tabItem.Click += new EventHandler(this.OnSecondaryTabSelected);
    DocumentTag documentState = new DocumentTag();
    documentState.FilePath = string.Empty;
    documentState.IsChanged = false;
    documentState.Description = this.ProfileCombo.Text;
    // A zero-tick DateTime, equal to DateTime.MinValue, marks that no save time is known yet.
    // EditDbDirFile replaces it with the file's write time after a save.
    documentState.CreatedAt = new DateTime(0L);
    tabItem.Tag = documentState;
    // The control is shown, the tab added, the layout recalculated and the new tab selected, in
    // that order. The new tab is therefore the visible one when the method returns.
    has_ref_tabcontrol.Show();
    has_ref_tabcontrol.Tabs.Add(tabItem);
    has_ref_tabcontrol.RecalcLayout();
    has_ref_tabcontrol.SelectedTab = tabItem;
    return ctlMazFileView;
  }

  /// <summary>
  /// The tab kind carries the fullest setup. It is the only one here that sets background lines
  /// and refreshes menu state, and it does not go through ApplyDocumentSettings.
  /// </summary>
  private EditorTab5 CreateDocumentTab(
    string filename,
    string tabName,
    TabControl has_ref_tabcontrol)
  {
    EditorTab5 o = new EditorTab5();
    // Open receives the file, title, target control, shared context menu, current profile text and
    // settings. The display options below are applied after it returns.
    o.Open(filename, tabName, has_ref_tabcontrol, this.tabContextMenu, this.ProfileCombo.Text, this.settings);
    // Show spaces and smart indent read the same key, so they are always on or off together. The
    // same holds for every creator below.
    o.SetShowSpaces(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    o.SetSmartIndent(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    o.SetShowLineNumbers(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118907), false));
    // Background lines are read from a different settings section than the three options above.
    o.SetShowBackgroundLines(this.settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136646), false));
    // Click, mouse click, word drawing and line coloring are all routed to form methods. This ties
    // the editor's painting to OnFormatColor and ColorizeLine.
    o.AddClickHandler(new EventHandler(this.OnDocumentClicked));
    o.AddMouseClickHandler(new MouseEventHandler(this.OnDocumentMouseClick));
    o.AddDrawWordHandler(new ICSharpCode.TextEditor.TextView.DrawWordHandler(this.OnFormatColor));
    o.AddColorLineHandler(new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.ColorizeLine));
    if (has_ref_tabcontrol.Name == StringResources.GetResourceString(-753092891))
      o.GetTab().Click += new EventHandler(this.OnMainTabSelected);
    else
      o.GetTab().Click += new EventHandler(this.OnSecondaryTabSelected);
    DocumentTag documentState = new DocumentTag();
    documentState.FilePath = string.Empty;
    documentState.IsChanged = false;
    documentState.Description = this.ProfileCombo.Text;
    documentState.CreatedAt = new DateTime(0L);
    // The tag keeps a reference to the editor, so the tab's Tag leads back to this EditorTab5
    // instance.
    documentState.Document = o;
    o.GetTab().Tag = documentState;
    // Registration happens after the tag is attached. UpdateMenuState runs last, so the menu
    // reflects the newly registered document.
    this.RegisterDocument(o);
    this.UpdateMenuState();
    return o;
  }

  /// <summary>
  /// The same build as CreateDocumentTab, for the EditorTab kind, but without background lines and
  /// without refreshing menu state. ApplyDocumentSettings is not called either, so the document
  /// keeps only the options set here.
  /// </summary>
  private EditorTab CreatePlainDocumentTab(
    string filename,
    string tabName,
    TabControl has_ref_tabcontrol)
  {
    EditorTab o = new EditorTab();
    o.Open(filename, tabName, has_ref_tabcontrol, this.tabContextMenu, this.ProfileCombo.Text, this.settings);
    o.SetShowSpaces(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    o.SetSmartIndent(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    o.SetShowLineNumbers(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118907), false));
    o.AddClickHandler(new EventHandler(this.OnDocumentClicked));
    o.AddMouseClickHandler(new MouseEventHandler(this.OnDocumentMouseClick));
    o.AddDrawWordHandler(new ICSharpCode.TextEditor.TextView.DrawWordHandler(this.OnFormatColor));
    o.AddColorLineHandler(new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.ColorizeLine));
    if (has_ref_tabcontrol.Name == StringResources.GetResourceString(-753092891))
      o.GetTab().Click += new EventHandler(this.OnMainTabSelected);
    else
      o.GetTab().Click += new EventHandler(this.OnSecondaryTabSelected);
    DocumentTag documentState = new DocumentTag();
    documentState.FilePath = string.Empty;
    documentState.IsChanged = false;
    documentState.Description = this.ProfileCombo.Text;
    documentState.CreatedAt = new DateTime(0L);
    documentState.Document = o;
    o.GetTab().Tag = documentState;
    this.RegisterDocument(o);
    return o;
  }

  /// <summary>
  /// Untitled variant: passes an empty string as tabName, while filename still goes to Open.
  /// </summary>
  private EditorTab5 CreateUntitledDocumentTab(
    string filename,
    TabControl tab_ref_control)
  {
    return this.CreateDocumentTab(filename, string.Empty, tab_ref_control);
  }

  /// <summary>
  /// Builds an EditorTabPage with the common setup. ApplyDocumentSettings then runs on it after the
  /// tag is in place and before RegisterDocument.
  /// </summary>
  private EditorTabPage CreateAlignedTabPage(
    string filename,
    string tabName,
    TabControl tab_ref_control)
  {
    EditorTabPage new_view_type = new EditorTabPage();
    new_view_type.Open(filename, tabName, tab_ref_control, this.tabContextMenu, this.ProfileCombo.Text, this.settings);
    new_view_type.SetShowSpaces(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetSmartIndent(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetShowLineNumbers(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118907), false));
    new_view_type.AddClickHandler(new EventHandler(this.OnDocumentClicked));
    new_view_type.AddMouseClickHandler(new MouseEventHandler(this.OnDocumentMouseClick));
    new_view_type.AddDrawWordHandler(new ICSharpCode.TextEditor.TextView.DrawWordHandler(this.OnFormatColor));
    new_view_type.AddColorLineHandler(new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.ColorizeLine));
    if (tab_ref_control.Name == StringResources.GetResourceString(-753092891))
      new_view_type.GetTab().Click += new EventHandler(this.OnMainTabSelected);
    else
      new_view_type.GetTab().Click += new EventHandler(this.OnSecondaryTabSelected);
    DocumentTag documentState = new DocumentTag();
    documentState.FilePath = string.Empty;
    documentState.IsChanged = false;
    documentState.Description = this.ProfileCombo.Text;
    documentState.CreatedAt = new DateTime(0L);
    documentState.Document = new_view_type;
    new_view_type.GetTab().Tag = documentState;
    // ApplyDocumentSettings sees the document with its tag already attached, and runs before
    // RegisterDocument adds it.
    this.ApplyDocumentSettings(new_view_type);
    this.RegisterDocument(new_view_type);
    return new_view_type;
  }

  /// <summary>
  /// Empty-title wrapper around CreateAlignedTab.
  /// </summary>
  private EditorTab4 CreateUntitledAlignedTab(
    string filename,
    TabControl tab_ref_control)
  {
    return this.CreateAlignedTab(filename, string.Empty, tab_ref_control);
  }

  /// <summary>
  /// The same build sequence as CreateAlignedTabPage, for the EditorTab4 kind: Open, display
  /// options, handlers, tag, then ApplyDocumentSettings and RegisterDocument.
  /// </summary>
  private EditorTab4 CreateAlignedTab(
    string filename,
    string tabName,
    TabControl tab_ref_control)
  {
    EditorTab4 new_view_type = new EditorTab4();
    new_view_type.Open(filename, tabName, tab_ref_control, this.tabContextMenu, this.ProfileCombo.Text, this.settings);
    new_view_type.SetShowSpaces(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetSmartIndent(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetShowLineNumbers(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118907), false));
    new_view_type.AddClickHandler(new EventHandler(this.OnDocumentClicked));
    new_view_type.AddMouseClickHandler(new MouseEventHandler(this.OnDocumentMouseClick));
    new_view_type.AddDrawWordHandler(new ICSharpCode.TextEditor.TextView.DrawWordHandler(this.OnFormatColor));
    new_view_type.AddColorLineHandler(new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.ColorizeLine));
    if (tab_ref_control.Name == StringResources.GetResourceString(-753092891))
      new_view_type.GetTab().Click += new EventHandler(this.OnMainTabSelected);
    else
      new_view_type.GetTab().Click += new EventHandler(this.OnSecondaryTabSelected);
    DocumentTag documentState = new DocumentTag();
    documentState.FilePath = string.Empty;
    documentState.IsChanged = false;
    documentState.Description = this.ProfileCombo.Text;
    documentState.CreatedAt = new DateTime(0L);
    documentState.Document = new_view_type;
    new_view_type.GetTab().Tag = documentState;
    this.ApplyDocumentSettings(new_view_type);
    this.RegisterDocument(new_view_type);
    return new_view_type;
  }

  /// <summary>
  /// Empty-title wrapper around CreateDiffTab.
  /// </summary>
  private EditorTab3 CreateUntitledDiffTab(
    string filename,
    TabControl tab_ref_control)
  {
    return this.CreateDiffTab(filename, string.Empty, tab_ref_control);
  }

  /// <summary>
  /// The same build sequence for the EditorTab3 kind. Only the type created differs from the other
  /// creators that apply document settings.
  /// </summary>
  private EditorTab3 CreateDiffTab(
    string filename,
    string tabName,
    TabControl tab_ref_control)
  {
    EditorTab3 new_view_type = new EditorTab3();
    new_view_type.Open(filename, tabName, tab_ref_control, this.tabContextMenu, this.ProfileCombo.Text, this.settings);
    new_view_type.SetShowSpaces(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetSmartIndent(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetShowLineNumbers(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118907), false));
    new_view_type.AddClickHandler(new EventHandler(this.OnDocumentClicked));
    new_view_type.AddMouseClickHandler(new MouseEventHandler(this.OnDocumentMouseClick));
    new_view_type.AddDrawWordHandler(new ICSharpCode.TextEditor.TextView.DrawWordHandler(this.OnFormatColor));
    new_view_type.AddColorLineHandler(new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.ColorizeLine));
    if (tab_ref_control.Name == StringResources.GetResourceString(-753092891))
      new_view_type.GetTab().Click += new EventHandler(this.OnMainTabSelected);
    else
      new_view_type.GetTab().Click += new EventHandler(this.OnSecondaryTabSelected);
    DocumentTag documentState = new DocumentTag();
    documentState.FilePath = string.Empty;
    documentState.IsChanged = false;
    documentState.Description = this.ProfileCombo.Text;
    documentState.CreatedAt = new DateTime(0L);
    documentState.Document = new_view_type;
    new_view_type.GetTab().Tag = documentState;
    this.ApplyDocumentSettings(new_view_type);
    this.RegisterDocument(new_view_type);
    return new_view_type;
  }

  /// <summary>
  /// Empty-title wrapper around CreateAlignedTabPage.
  /// </summary>
  private EditorTabPage CreateUntitledAlignedTabPage(
    string filename,
    TabControl tab_ref_control)
  {
    return this.CreateAlignedTabPage(filename, string.Empty, tab_ref_control);
  }

  /// <summary>
  /// The same build sequence for the EditorTab2 kind, with document settings applied before
  /// registration.
  /// </summary>
  private EditorTab2 CreateQuadTab(
    string filename,
    string tabName,
    TabControl tab_ref_control)
  {
    EditorTab2 new_view_type = new EditorTab2();
    new_view_type.Open(filename, tabName, tab_ref_control, this.tabContextMenu, this.ProfileCombo.Text, this.settings);
    new_view_type.SetShowSpaces(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetSmartIndent(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetShowLineNumbers(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118907), false));
    new_view_type.AddClickHandler(new EventHandler(this.OnDocumentClicked));
    new_view_type.AddMouseClickHandler(new MouseEventHandler(this.OnDocumentMouseClick));
    new_view_type.AddDrawWordHandler(new ICSharpCode.TextEditor.TextView.DrawWordHandler(this.OnFormatColor));
    new_view_type.AddColorLineHandler(new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.ColorizeLine));
    if (tab_ref_control.Name == StringResources.GetResourceString(-753092891))
      new_view_type.GetTab().Click += new EventHandler(this.OnMainTabSelected);
    else
      new_view_type.GetTab().Click += new EventHandler(this.OnSecondaryTabSelected);
    DocumentTag documentState = new DocumentTag();
    documentState.FilePath = string.Empty;
    documentState.IsChanged = false;
    documentState.Description = this.ProfileCombo.Text;
    documentState.CreatedAt = new DateTime(0L);
    documentState.Document = new_view_type;
    new_view_type.GetTab().Tag = documentState;
    this.ApplyDocumentSettings(new_view_type);
    this.RegisterDocument(new_view_type);
    return new_view_type;
  }

  /// <summary>
  /// Empty-title wrapper around CreateQuadTab.
  /// </summary>
  private EditorTab2 CreateUntitledQuadTab(
    string filename,
    TabControl tab_ref_control)
  {
    return this.CreateQuadTab(filename, string.Empty, tab_ref_control);
  }

  /// <summary>
  /// The same build sequence for the TextEditorTab kind, with document settings applied before
  /// registration.
  /// </summary>
  private TextEditorTab CreateSideBySideTab(
    string filename,
    string tabName,
    TabControl tab_ref_control)
  {
    TextEditorTab new_view_type = new TextEditorTab();
    new_view_type.Open(filename, tabName, tab_ref_control, this.tabContextMenu, this.ProfileCombo.Text, this.settings);
    new_view_type.SetShowSpaces(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetSmartIndent(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetShowLineNumbers(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118907), false));
    new_view_type.AddClickHandler(new EventHandler(this.OnDocumentClicked));
    new_view_type.AddMouseClickHandler(new MouseEventHandler(this.OnDocumentMouseClick));
    new_view_type.AddDrawWordHandler(new ICSharpCode.TextEditor.TextView.DrawWordHandler(this.OnFormatColor));
    new_view_type.AddColorLineHandler(new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.ColorizeLine));
    if (tab_ref_control.Name == StringResources.GetResourceString(-753092891))
      new_view_type.GetTab().Click += new EventHandler(this.OnMainTabSelected);
    else
      new_view_type.GetTab().Click += new EventHandler(this.OnSecondaryTabSelected);
    DocumentTag documentState = new DocumentTag();
    documentState.FilePath = string.Empty;
    documentState.IsChanged = false;
    documentState.Description = this.ProfileCombo.Text;
    documentState.CreatedAt = new DateTime(0L);
    documentState.Document = new_view_type;
    new_view_type.GetTab().Tag = documentState;
    this.ApplyDocumentSettings(new_view_type);
    this.RegisterDocument(new_view_type);
    return new_view_type;
  }

  /// <summary>
  /// Empty-title wrapper around CreateSideBySideTab.
  /// </summary>
  private TextEditorTab CreateUntitledSideBySideTab(
    string filename,
    TabControl tab_ref_control)
  {
    return this.CreateSideBySideTab(filename, string.Empty, tab_ref_control);
  }

  /// <summary>
  /// The same build sequence for MazFileTab. This differs from CreateMazFileTab, which wraps a
  /// ctlMazFileView panel, touches the refresh timer and skips registration.
  /// </summary>
  private MazFileTab CreateMazakTab(
    string filename,
    string tabName,
    TabControl tab_ref_control)
  {
    MazFileTab new_view_type = new MazFileTab();
    new_view_type.Open(filename, tabName, tab_ref_control, this.tabContextMenu, this.ProfileCombo.Text, this.settings);
    new_view_type.SetShowSpaces(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetSmartIndent(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118926), false));
    new_view_type.SetShowLineNumbers(this.settings.ReadBool(StringResources.GetResourceString(-753137866), StringResources.GetResourceString(-753118907), false));
    new_view_type.AddClickHandler(new EventHandler(this.OnDocumentClicked));
    new_view_type.AddMouseClickHandler(new MouseEventHandler(this.OnDocumentMouseClick));
    new_view_type.AddDrawWordHandler(new ICSharpCode.TextEditor.TextView.DrawWordHandler(this.OnFormatColor));
    new_view_type.AddColorLineHandler(new ICSharpCode.TextEditor.TextView.ColorLineHandler(this.ColorizeLine));
    if (tab_ref_control.Name == StringResources.GetResourceString(-753092891))
      new_view_type.GetTab().Click += new EventHandler(this.OnMainTabSelected);
    else
      new_view_type.GetTab().Click += new EventHandler(this.OnSecondaryTabSelected);
    DocumentTag documentState = new DocumentTag();
    documentState.FilePath = string.Empty;
    documentState.IsChanged = false;
    documentState.Description = this.ProfileCombo.Text;
    documentState.CreatedAt = new DateTime(0L);
    documentState.Document = new_view_type;
    new_view_type.GetTab().Tag = documentState;
    this.ApplyDocumentSettings(new_view_type);
    this.RegisterDocument(new_view_type);
    return new_view_type;
  }

  /// <summary>
  /// Empty-title wrapper around CreateMazakTab.
  /// </summary>
  private MazFileTab CreateUntitledMazakTab(
    string filename,
    TabControl tab_ref_control)
  {
    return this.CreateMazakTab(filename, string.Empty, tab_ref_control);
  }
}
