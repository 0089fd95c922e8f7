/*
 * Opens files into new editor tabs as a profile template directs, and runs the form's tool, dialog
 * and toggle commands. OpenDocument reads an integer open mode from the template settings file.
 * For that mode it creates a tab through a CreateUntitled helper, fills the selected tab's
 * DocumentTag, loads file text and template patterns into the editor, and removes any tabs it
 * replaces. The find and replace commands pass the open files to a ProfileDialog and hand an
 * accepted dialog to CreateDocument. The three tool commands build a target directory from the
 * active tab's file and pass it to StartTool. The remaining handlers toggle a side data view and
 * an anchor-to-caret selection using the activeTab and activeDocument fields.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Text;
using System.Windows.Forms;
using GARDENOR;

public sealed partial class MainForm : DevComponents.DotNetBar.Office2007RibbonForm
{
	/// <summary>
	/// Dispatches on the profile's integer open mode: 10 and 20 open one file in an aligned tab
	/// page or aligned tab, 5 opens one file with highlighting or three files in a quad tab, 6 always
	/// needs three files, and any other value opens one or two files in a diff tab. Every path
	/// returns the created editor, or null when a required path is missing.
	/// </summary>
	private IDocumentTab OpenDocument(string templatePath, string FilePath, string FilePath2, string FilePath3, object replacedTab1, object replacedTab2, object replacedTab3, object replacedTab4)
	{
		// Every ReadInteger and ReadString call in this method reads from this one settings
		// object, so all the patterns, bounds and texts a mode uses come from the chosen template
		// file.
		GARDENOR.cSettings template = new GARDENOR.cSettings(templatePath);
		template.ReadInteger(StringResources.GetResourceString(-753090037), StringResources.GetResourceString(-753089964), 4);
		int OpenMode = template.ReadInteger(StringResources.GetResourceString(-753090037), StringResources.GetResourceString(-753118459), 0);
		// The selected profile name becomes each tag's Description; the tool commands below do
		// nothing for a tab whose Description is empty.
		string profile = ProfileCombo.Text;
		// Each branch reads the new tab's DocumentTag from tabStrip.SelectedTab straight after
		// creating it, so it relies on the create helpers selecting the tab they add.
		DevComponents.DotNetBar.TabControl tabStrip = documentTabs;
		DocumentTag tag;
		// Modes 10 and 20 mark both the tag and the editor as changed, then focus the editor.
		if ((OpenMode == 10)) {
			if ((FilePath == null)) {
				return null;
			}
			// The tab title is a resource prefix plus the bare file name, while the tag keeps the
			// full path.
			string tabTitle = StringResources.GetResourceString(-753118304) + System.IO.Path.GetFileName(FilePath);
			EditorTabPage alignedTabPage = CreateUntitledAlignedTabPage(tabTitle, tabStrip);
			tag = (DocumentTag)tabStrip.SelectedTab.Tag;
			tag.FilePath = FilePath;
			tag.IsChanged = true;
			tag.Description = profile;
			// CreatedAt is the file's last write time in UTC, read through the path just stored on
			// the tag.
			tag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(tag.FilePath);
			// ReadAllText runs after the tab already exists, so a missing or locked file throws
			// here with the new tab left in the strip.
			alignedTabPage.SetText(System.IO.File.ReadAllText(FilePath));
			alignedTabPage.SetFilePath(FilePath);
			alignedTabPage.SetUnsavedChanges(true);
			tag.Document = alignedTabPage;
			documentTabs.SelectedTab.Tag = tag;
			documentTabs.Refresh();
			secondaryTabs.Refresh();
			// activeDocument and activeTab are set before the update calls at the end, so any of
			// those calls that read the active fields see the new tab.
			activeDocument = alignedTabPage;
			activeTab = documentTabs.SelectedTab;
			alignedTabPage.FocusEditor();
			documentTabs.Refresh();
			UpdateMenuState();
			RefreshCommandStates();
			UpdateTabSpecificItems();
			return alignedTabPage;
		}
		if ((OpenMode == 20)) {
			if ((FilePath == null)) {
				return null;
			}
			string tabTitle = StringResources.GetResourceString(-753118304) + System.IO.Path.GetFileName(FilePath);
			// Mode 20 repeats mode 10 with an EditorTab4 editor, and it passes the full path to
			// SetTitle instead of calling SetFilePath.
			EditorTab4 frmRichEditor = CreateUntitledAlignedTab(tabTitle, tabStrip);
			tag = (DocumentTag)tabStrip.SelectedTab.Tag;
			tag.FilePath = FilePath;
			tag.IsChanged = true;
			tag.Description = profile;
			tag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(tag.FilePath);
			frmRichEditor.SetText(System.IO.File.ReadAllText(FilePath));
			frmRichEditor.SetTitle(FilePath);
			frmRichEditor.SetUnsavedChanges(true);
			tag.Document = frmRichEditor;
			documentTabs.SelectedTab.Tag = tag;
			documentTabs.Refresh();
			secondaryTabs.Refresh();
			activeDocument = frmRichEditor;
			activeTab = documentTabs.SelectedTab;
			frmRichEditor.FocusEditor();
			documentTabs.Refresh();
			UpdateMenuState();
			RefreshCommandStates();
			UpdateTabSpecificItems();
			return frmRichEditor;
		}
		if ((OpenMode == 5)) {
			// Only a call with exactly one path takes the single-file editor. A second or third
			// path sends the call to the three-pane branch, whatever else is missing.
			if (((FilePath != null) && ((FilePath2 == null) && (FilePath3 == null)))) {
				string tabTitle = System.IO.Path.GetFileName(FilePath);
				EditorTab5 editorTab = CreateUntitledDocumentTab(tabTitle, tabStrip);
				// Code page 1252 is the Windows Western European encoding. It is set on the tab
				// before OpenFile is called.
				editorTab.SetEncoding(System.Text.Encoding.GetEncoding(1252));
				editorTab.OpenFile(FilePath);
				editorTab.SetUnsavedChanges(false);
				LoadColorSlots();
				if ((highlightItem.Checked)) {
					// The highlighter and the folding patterns load from the same path, built from
					// the startup folder, a resource string, the current ProfileName and a second
					// resource string.
					editorTab.GetDocument().HighlightingStrategy = new IniHighlighter((Application.StartupPath + StringResources.GetResourceString(-753116580) + ProfileName + StringResources.GetResourceString(-753103392)));
				}
				if ((foldingItem.Checked)) {
					IniFoldingStrategy fs = new IniFoldingStrategy();
					fs.LoadPatterns((Application.StartupPath + StringResources.GetResourceString(-753116580) + ProfileName + StringResources.GetResourceString(-753103392)));
					editorTab.GetDocument().FoldingManager.FoldingStrategy = fs;
					editorTab.GetDocument().FoldingManager.UpdateFoldings(null, null);
				} else {
					editorTab.GetDocument().FoldingManager.FoldingStrategy = null;
					editorTab.GetDocument().FoldingManager.UpdateFoldings(null);
				}
				editorTab.SetUnsavedChanges(false);
				// This branch marks the tag unchanged and clears Title, Comment and Author. It
				// removes no replaced tabs and runs none of the menu or command updates that the
				// other branches run.
				tag = (DocumentTag)tabStrip.SelectedTab.Tag;
				tag.FilePath = FilePath;
				tag.FileName = FilePath;
				tag.Title = null;
				tag.Comment = null;
				tag.Author = null;
				tag.IsChanged = false;
				tag.Description = ProfileCombo.Text;
				tag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(tag.FilePath);
				tag.Document = editorTab;
				editorTab.FocusEditor();
				return editorTab;
			} else {
				// For example, FilePath and FilePath2 set with FilePath3 null reach this check and
				// return null, because the three panes need all three paths.
				if (((FilePath == null) || ((FilePath2 == null) || (FilePath3 == null)))) {
					return null;
				}
				EditorTab2 editCon = CreateUntitledQuadTab((StringResources.GetResourceString(-753118582) + System.IO.Path.GetFileName(FilePath) + StringResources.GetResourceString(-753118134) + System.IO.Path.GetFileName(FilePath2) + StringResources.GetResourceString(-753122980) + System.IO.Path.GetFileName(FilePath3)), tabStrip);
				// Display mode 2 is one of two differences from mode 6, which uses mode 1 and also
				// loads status and note text from the template.
				editCon.SetDisplayMode(2);
				editCon.SetPaneCount(3);
				// The tag records the first path as FilePath and FileName and the second as Title.
				// The third path is stored only in the editor.
				tag = (DocumentTag)tabStrip.SelectedTab.Tag;
				tag.FilePath = FilePath;
				tag.IsChanged = true;
				tag.Description = profile;
				tag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(tag.FilePath);
				tag.FileName = FilePath;
				tag.Title = FilePath2;
				tag.Comment = null;
				tag.Author = null;
				editCon.SetHeader(System.IO.File.ReadAllText(FilePath));
				editCon.SetFirstFilePath(FilePath);
				editCon.SetFooter(System.IO.File.ReadAllText(FilePath2));
				editCon.SetSecondFilePath(FilePath2);
				editCon.SetStatus(System.IO.File.ReadAllText(FilePath3));
				editCon.SetThirdFilePath(FilePath3);
				// The replacedTab1..replacedTab4 tabs passed in are removed only after the replacement
				// tab is filled, so a failing file read leaves the originals open.
				if (replacedTab1 != null) {
					tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab1);
				}
				if (replacedTab2 != null) {
					tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab2);
				}
				if (replacedTab3 != null) {
					tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab3);
				}
				if (replacedTab4 != null) {
					tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab4);
				}
				// ReloadEditor runs once all four panes and paths are set and the replaced tabs
				// are gone, and the unsaved flag is cleared after it.
				editCon.ReloadEditor();
				editCon.SetUnsavedChanges(false);
				documentTabs.Refresh();
				UpdateMenuState();
				RefreshCommandStates();
				UpdateTabSpecificItems();
				return editCon;
			}
		} else if ((OpenMode == 6)) {
			if (((FilePath == null) || ((FilePath2 == null) || (FilePath3 == null)))) {
				return null;
			}
			// Mode 6 builds the same three-pane tab and title as the multi-file branch of mode 5.
			EditorTab2 editCon = CreateUntitledQuadTab((StringResources.GetResourceString(-753118582) + System.IO.Path.GetFileName(FilePath) + StringResources.GetResourceString(-753118134) + System.IO.Path.GetFileName(FilePath2) + StringResources.GetResourceString(-753122980) + System.IO.Path.GetFileName(FilePath3)), tabStrip);
			editCon.SetDisplayMode(1);
			editCon.SetPaneCount(3);
			tag = (DocumentTag)tabStrip.SelectedTab.Tag;
			tag.FilePath = FilePath;
			tag.IsChanged = true;
			tag.Description = profile;
			tag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(tag.FilePath);
			tag.FileName = FilePath;
			tag.Title = FilePath2;
			tag.Comment = null;
			tag.Author = null;
			editCon.SetHeader(System.IO.File.ReadAllText(FilePath));
			editCon.SetFirstFilePath(FilePath);
			editCon.SetFooter(System.IO.File.ReadAllText(FilePath2));
			editCon.SetSecondFilePath(FilePath2);
			editCon.SetStatus(System.IO.File.ReadAllText(FilePath3));
			editCon.SetThirdFilePath(FilePath3);
			// Status and note texts come from the same template section and keys that the diff
			// modes below read as left and right insert templates.
			editCon.SetStatusText(template.ReadString(StringResources.GetResourceString(-753122966), StringResources.GetResourceString(-753092737), string.Empty));
			editCon.SetNoteText(template.ReadString(StringResources.GetResourceString(-753122966), StringResources.GetResourceString(-753089972), string.Empty));
			if (replacedTab1 != null) {
				tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab1);
			}
			if (replacedTab2 != null) {
				tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab2);
			}
			if (replacedTab3 != null) {
				tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab3);
			}
			if (replacedTab4 != null) {
				tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab4);
			}
			editCon.ReloadEditor();
			editCon.SetUnsavedChanges(false);
			documentTabs.Refresh();
			UpdateMenuState();
			RefreshCommandStates();
			UpdateTabSpecificItems();
			return editCon;
		} else {
			// Every mode not handled above, including 0, lands here and gets a diff tab.
			EditorTab3 diffTab = null;
			// With no second path the title uses a single-file prefix; otherwise both file names
			// are joined with a separator resource.
			if ((FilePath2 == null)) {
				diffTab = CreateUntitledDiffTab(StringResources.GetResourceString(-753118270) + System.IO.Path.GetFileName(FilePath), tabStrip);
			} else {
				diffTab = CreateUntitledDiffTab((StringResources.GetResourceString(-753118582) + System.IO.Path.GetFileName(FilePath) + StringResources.GetResourceString(-753118634) + System.IO.Path.GetFileName(FilePath2)), tabStrip);
			}
			// Unlike the three-pane branches, this one stores the editor on the tag as its
			// Document.
			tag = (DocumentTag)tabStrip.SelectedTab.Tag;
			tag.FilePath = FilePath;
			tag.IsChanged = true;
			tag.Description = profile;
			tag.CreatedAt = System.IO.File.GetLastWriteTimeUtc(tag.FilePath);
			tag.Document = diffTab;
			tag.FileName = FilePath;
			tag.Title = FilePath2;
			tag.Comment = null;
			tag.Author = null;
			// An open mode with no branch below still gets a diff tab, but with no option,
			// lists or text set.
			if ((OpenMode == 1)) {
				// Mode 1 reads error patterns from one section and insert templates from another,
				// taking left and right values from the same pair of keys in each section.
				diffTab.SetOption(DiffControl.DiffMode.G1);
				diffTab.SetRecentFiles(new System.Collections.Generic.List<string>());
				diffTab.SetLeftFilePath(FilePath);
				diffTab.SetRightFilePath(FilePath2);
				diffTab.SetLeftErrorPattern(template.ReadString(StringResources.GetResourceString(-753122946), StringResources.GetResourceString(-753092737), string.Empty));
				diffTab.SetRightErrorPattern(template.ReadString(StringResources.GetResourceString(-753122946), StringResources.GetResourceString(-753089972), string.Empty));
				diffTab.SetLeftInsertTemplate(template.ReadString(StringResources.GetResourceString(-753122966), StringResources.GetResourceString(-753092737), string.Empty));
				diffTab.SetRightInsertTemplate(template.ReadString(StringResources.GetResourceString(-753122966), StringResources.GetResourceString(-753089972), string.Empty));
				diffTab.SetHighlightPattern(template.ReadString(StringResources.GetResourceString(-753123050), StringResources.GetResourceString(-753092737), string.Empty));
				// The first file's text goes to SetDocumentText and the second's to SetStatusText,
				// so modes 1, 2 and 4 read two files.
				diffTab.SetDocumentText(System.IO.File.ReadAllText(FilePath));
				diffTab.SetStatusText(System.IO.File.ReadAllText(FilePath2));
			} else if ((OpenMode == 2)) {
				diffTab.SetOption(DiffControl.DiffMode.G2);
				diffTab.SetRecentFiles(new System.Collections.Generic.List<string>());
				diffTab.SetLeftFilePath(FilePath);
				diffTab.SetRightFilePath(FilePath2);
				diffTab.SetLeftInsertTemplate(template.ReadString(StringResources.GetResourceString(-753122966), StringResources.GetResourceString(-753092737), string.Empty));
				diffTab.SetRightInsertTemplate(template.ReadString(StringResources.GetResourceString(-753122966), StringResources.GetResourceString(-753089972), string.Empty));
				diffTab.SetHighlightPattern(template.ReadString(StringResources.GetResourceString(-753123050), StringResources.GetResourceString(-753092737), string.Empty));
				// The block bounds come from their own template section. This loop is inclusive:
				// start 1 and end 3 add entries for 1, 2 and 3, while start 0 and end -1 add none.
				int cBlockStart = template.ReadInteger(StringResources.GetResourceString(-753123097), StringResources.GetResourceString(-753104555), 0);
				int cBlockEnd = template.ReadInteger(StringResources.GetResourceString(-753123097), StringResources.GetResourceString(-753104543), -1);
				for (int i = cBlockStart; (i <= (cBlockEnd + 0)); i++) {
					// The same template string is reread on each pass and its placeholder is
					// replaced by the loop index, so each index adds one numbered entry to the
					// recent files list.
					string tmple = template.ReadString(StringResources.GetResourceString(-753123097), StringResources.GetResourceString(-753123059), string.Empty);
					tmple = tmple.Replace(StringResources.GetResourceString(-753122943), i.ToString());
					diffTab.GetRecentFiles().Add(tmple);
				}
				// Keys 1 to 9 of the error-pattern section used by mode 1 are appended after the
				// numbered entries. Keys whose value is empty are skipped.
				for (int i = 1; (i <= 9); i++) {
					string tmpStr = template.ReadString(StringResources.GetResourceString(-753122946), i.ToString(), string.Empty);
					if ((tmpStr != string.Empty)) {
						diffTab.GetRecentFiles().Add(tmpStr);
					}
				}
				diffTab.SetHighlightPattern(template.ReadString(StringResources.GetResourceString(-753123050), StringResources.GetResourceString(-753092737), string.Empty));
				diffTab.SetDocumentText(System.IO.File.ReadAllText(FilePath));
				diffTab.SetStatusText(System.IO.File.ReadAllText(FilePath2));
			} else if ((OpenMode == 3)) {
				// Mode 3 uses only the first path. It sets a left file path and loads that file
				// alone through SetText.
				diffTab.SetOption(DiffControl.DiffMode.G3);
				diffTab.SetRecentFiles(new System.Collections.Generic.List<string>());
				diffTab.SetLeftFilePath(FilePath);
				// Left, right and common section patterns all come from one template section under
				// three separate keys.
				diffTab.SetLeftSectionPattern(template.ReadString(StringResources.GetResourceString(-753123165), StringResources.GetResourceString(-753123150), string.Empty));
				diffTab.SetRightSectionPattern(template.ReadString(StringResources.GetResourceString(-753123165), StringResources.GetResourceString(-753123131), string.Empty));
				diffTab.SetCommonSectionPattern(template.ReadString(StringResources.GetResourceString(-753123165), StringResources.GetResourceString(-753123116), string.Empty));
				diffTab.SetLeftInsertTemplate(template.ReadString(StringResources.GetResourceString(-753122966), StringResources.GetResourceString(-753092737), string.Empty));
				diffTab.SetRightInsertTemplate(template.ReadString(StringResources.GetResourceString(-753122966), StringResources.GetResourceString(-753089972), string.Empty));
				int cBlockStart = template.ReadInteger(StringResources.GetResourceString(-753123097), StringResources.GetResourceString(-753104555), 0);
				int cBlockEnd = template.ReadInteger(StringResources.GetResourceString(-753123097), StringResources.GetResourceString(-753104543), -1);
				// This loop stops before cBlockEnd, so start 1 and end 3 add entries for 1 and 2
				// only. The placeholder it replaces comes from a different resource than the one
				// mode 2 replaces.
				for (int i = cBlockStart; (i < cBlockEnd); i++) {
					string tmple = template.ReadString(StringResources.GetResourceString(-753123097), StringResources.GetResourceString(-753123059), string.Empty);
					tmple = tmple.Replace(StringResources.GetResourceString(-753123047), i.ToString());
					diffTab.GetRecentFiles().Add(tmple);
				}
				diffTab.SetHighlightPattern(template.ReadString(StringResources.GetResourceString(-753123050), StringResources.GetResourceString(-753092737), string.Empty));
				diffTab.SetText(System.IO.File.ReadAllText(FilePath));
			} else if ((OpenMode == 4)) {
				diffTab.SetOption(DiffControl.DiffMode.G4);
				diffTab.SetRecentFiles(new System.Collections.Generic.List<string>());
				diffTab.SetLeftFilePath(FilePath);
				diffTab.SetRightFilePath(FilePath2);
				diffTab.SetHighlightPattern(template.ReadString(StringResources.GetResourceString(-753123050), StringResources.GetResourceString(-753092737), string.Empty));
				diffTab.SetLeftInsertTemplate(template.ReadString(StringResources.GetResourceString(-753122966), StringResources.GetResourceString(-753092737), string.Empty));
				diffTab.SetRightInsertTemplate(template.ReadString(StringResources.GetResourceString(-753122966), StringResources.GetResourceString(-753089972), string.Empty));
				// Mode 4 reads its bounds from a section separate from the one modes 2 and 3 use,
				// though it uses the same start and end keys.
				int cBlockStart = template.ReadInteger(StringResources.GetResourceString(-753122914), StringResources.GetResourceString(-753104555), 0);
				int cBlockEnd = template.ReadInteger(StringResources.GetResourceString(-753122914), StringResources.GetResourceString(-753104543), -1);
				for (int i = cBlockStart; (i < cBlockEnd); i++) {
					// Each index yields one pair. Two template strings from the section have the
					// same placeholder replaced by the index and are added as a two-element array
					// to the token pattern pairs, so start 0 and end 2 add pairs for 0 and 1.
					string firstPattern = template.ReadString(StringResources.GetResourceString(-753122914), StringResources.GetResourceString(-753122884), string.Empty);
					string secondPattern = template.ReadString(StringResources.GetResourceString(-753122914), StringResources.GetResourceString(-753122869), string.Empty);
					firstPattern = firstPattern.Replace(StringResources.GetResourceString(-753122943), i.ToString());
					secondPattern = secondPattern.Replace(StringResources.GetResourceString(-753122943), i.ToString());
					string[] patternPair = {
						firstPattern,
						secondPattern
					};
					diffTab.GetTokenPatternPairs().Add(patternPair);
				}
				diffTab.SetHighlightPattern(template.ReadString(StringResources.GetResourceString(-753123050), StringResources.GetResourceString(-753092737), string.Empty));
				diffTab.SetDocumentText(System.IO.File.ReadAllText(FilePath));
				diffTab.SetStatusText(System.IO.File.ReadAllText(FilePath2));
			}
			// Every diff mode ends the same way. The layout is refreshed and the unsaved flag
			// cleared, replaced tabs are removed only after loading, and then menu and command
			// state is updated.
			diffTab.RefreshLayout();
			diffTab.SetUnsavedChanges(false);
			if ((replacedTab1 != null)) {
				tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab1);
			}
			if ((replacedTab2 != null)) {
				tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab2);
			}
			if ((replacedTab3 != null)) {
				tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab3);
			}
			if ((replacedTab4 != null)) {
				tabStrip.Tabs.Remove((DevComponents.DotNetBar.TabItem)replacedTab4);
			}
			documentTabs.Refresh();
			UpdateMenuState();
			RefreshCommandStates();
			UpdateTabSpecificItems();
			return diffTab;
		}
	}
	private void ShowFindDialog(object sender, System.EventArgs e)
	{
		ProfileDialog tmpOpen = new ProfileDialog();
		// Each of the four file lists gets its own CollectOpenFiles call. The settings are handed
		// over before ApplyPatternSelection runs, and the dialog is shown after that.
		tmpOpen.SetFirstFiles(CollectOpenFiles());
		tmpOpen.SetSecondFiles(CollectOpenFiles());
		tmpOpen.SetThirdFiles(CollectOpenFiles());
		tmpOpen.SetFourthFiles(CollectOpenFiles());
		tmpOpen.SetFilter(string.Empty);
		tmpOpen.appSettings = settings;
		tmpOpen.ApplyPatternSelection();
		if ((tmpOpen.ShowDialog() == DialogResult.OK)) {
			// A document is created only when the dialog returns OK. Any other result discards the
			// dialog's choices.
			CreateDocument(tmpOpen);
		}
	}
	private void ShowReplaceDialog(object sender, System.EventArgs e)
	{
		ProfileDialog tmpOpen = new ProfileDialog();
		tmpOpen.SetFirstFiles(CollectOpenFiles());
		tmpOpen.SetSecondFiles(CollectOpenFiles());
		tmpOpen.SetThirdFiles(CollectOpenFiles());
		tmpOpen.SetFourthFiles(CollectOpenFiles());
		tmpOpen.appSettings = settings;
		tmpOpen.ApplyPatternSelection();
		// This differs from the find command only in a non-empty filter resource, which here is
		// set after ApplyPatternSelection rather than before it.
		tmpOpen.SetFilter(StringResources.GetResourceString(-753078040));
		if ((tmpOpen.ShowDialog() == DialogResult.OK)) {
			CreateDocument(tmpOpen);
		}
	}
	private void HandleClosing(object sender, System.ComponentModel.CancelEventArgs e)
	{
	}
	private void RunFirstTool(object sender, System.EventArgs e)
	{
		// With no active tab nothing happens. The tag's Description holds the profile name stored
		// by OpenDocument, and an empty one stops the tool.
		if ((activeTab != null)) {
			DocumentTag tmpPage = (DocumentTag)activeTab.Tag;
			if (tmpPage.Description == string.Empty) {
				return;
			}
			// Each tool reads its base directory from fileSettings under its own key. An absent or
			// empty value means the command does nothing.
			string baseDir = fileSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753074290), string.Empty);
			if (string.IsNullOrEmpty(baseDir)) {
				return;
			}
			string filePath = tmpPage.FilePath;
			// The target joins the base directory, a separator resource and the directory that
			// FindGDBDir derives from the base and the tab's file path.
			string target = baseDir + StringResources.GetResourceString(-753104483) + DbDir.clsFunctions.FindGDBDir(baseDir, filePath, string.Empty);
			// The program path and launch mode come from an ini file under the startup folder. All
			// three tools share the mode key and differ in the program key.
			cIniFile.clsIniFile ini = new cIniFile.clsIniFile(Application.StartupPath + StringResources.GetResourceString(-753137273));
			string program = ini.GetString(StringResources.GetResourceString(-753122874), StringResources.GetResourceString(-753105290), string.Empty);
			int openMode = ini.GetInteger(StringResources.GetResourceString(-753122874), StringResources.GetResourceString(-753105255), 0);
			StartTool(openMode, program, target);
		}
	}
	/// <summary>
	/// Runs the same steps as the first tool, with its own base-directory key and program key.
	/// </summary>
	private void RunSecondTool(object sender, System.EventArgs e)
	{
		if ((activeTab != null)) {
			DocumentTag tmpPage = (DocumentTag)activeTab.Tag;
			if (tmpPage.Description == string.Empty) {
				return;
			}
			string baseDir = fileSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753074274), string.Empty);
			if (string.IsNullOrEmpty(baseDir)) {
				return;
			}
			string filePath = tmpPage.FilePath;
			string target = baseDir + StringResources.GetResourceString(-753104483) + DbDir.clsFunctions.FindGDBDir(baseDir, filePath, string.Empty);
			cIniFile.clsIniFile ini = new cIniFile.clsIniFile(Application.StartupPath + StringResources.GetResourceString(-753137273));
			int openMode = ini.GetInteger(StringResources.GetResourceString(-753122874), StringResources.GetResourceString(-753105255), 0);
			string program = ini.GetString(StringResources.GetResourceString(-753122874), StringResources.GetResourceString(-753105257), string.Empty);
			StartTool(openMode, program, target);
		}
	}
	/// <summary>
	/// Runs the same steps as the first tool, with its own base-directory key and program key.
	/// </summary>
	private void RunThirdTool(object sender, System.EventArgs e)
	{
		if ((activeTab != null)) {
			DocumentTag tmpPage = (DocumentTag)activeTab.Tag;
			if (tmpPage.Description == string.Empty) {
				return;
			}
			string baseDir = fileSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753074258), string.Empty);
			if (string.IsNullOrEmpty(baseDir)) {
				return;
			}
			string filePath = tmpPage.FilePath;
			string target = baseDir + StringResources.GetResourceString(-753104483) + DbDir.clsFunctions.FindGDBDir(baseDir, filePath, string.Empty);
			cIniFile.clsIniFile ini = new cIniFile.clsIniFile(Application.StartupPath + StringResources.GetResourceString(-753137273));
			int openMode = ini.GetInteger(StringResources.GetResourceString(-753122874), StringResources.GetResourceString(-753105255), 0);
			string program = ini.GetString(StringResources.GetResourceString(-753122874), StringResources.GetResourceString(-753105197), string.Empty);
			StartTool(openMode, program, target);
		}
	}
	private void StartTool(int openMode, string program, string target)
	{
		System.Diagnostics.Process proc;
		// Mode 0 runs the configured program with the target as its argument string. Mode 1 opens
		// the target itself through the shell with a verb from resources. Any other mode starts
		// nothing.
		switch (openMode) {
			case 0:
				proc = new System.Diagnostics.Process();
				proc.StartInfo.FileName = program;
				proc.StartInfo.Arguments = target;
				// Exceptions from Start, such as a missing program, are shown in a warning box
				// instead of leaving the handler.
				try {
					proc.Start();
				} catch (System.Exception ex) {
					MessageBox.Show(ex.Message, StringResources.GetResourceString(-753082888), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
				break;
			case 1:
				proc = new System.Diagnostics.Process();
				// UseShellExecute must be true for the Verb to take effect, because the shell
				// resolves verbs against the target's file type.
				proc.StartInfo.UseShellExecute = true;
				proc.StartInfo.FileName = target;
				proc.StartInfo.Arguments = string.Empty;
				proc.StartInfo.Verb = StringResources.GetResourceString(-753122859);
				try {
					proc.Start();
				} catch (System.Exception ex) {
					MessageBox.Show(ex.Message, StringResources.GetResourceString(-753082888), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
				break;
		}
	}
	private void ShowSqlDirectory(object sender, System.EventArgs e)
	{
		SQLDir.frmSQLDIR tmpFrm = new SQLDir.frmSQLDIR();
		// default gives the Modes enum its zero value. The dialog is modal and owned by this form.
		tmpFrm.Mode = default(SQLDir.frmSQLDIR.Modes);
		tmpFrm.ShowDialog(this);
	}
	private void ShowLicenseDialog(object sender, System.EventArgs e)
	{
		InputDialog tmpInput = new InputDialog();
		tmpInput.SetPasswordMasked(true);
		// The dialog opens only when the lowercased input matches the resource string.
		// A cancelled prompt gives null, which is refused like a wrong password.
		if (((tmpInput.Prompt(StringResources.GetResourceString(-753122834), StringResources.GetResourceString(-753122830), StringResources.GetResourceString(-753121789), StringResources.GetResourceString(-753121706)) ?? string.Empty).ToLower() == StringResources.GetResourceString(-753121694))) {
			DatabaseSettingsForm frmSettings = new DatabaseSettingsForm();
			frmSettings.ShowDialog(this);
		}
	}
	private void ToggleDataView(object sender, System.EventArgs e)
	{
		// Each call toggles the view. The first call for a tab adds one, and the next call saves
		// and removes it. Both paths expect activeTab and activeDocument to be set.
		GARDENOR.SqlDataView view = FindDataView(activeTab);
		if ((view == null)) {
			// The new view gets the active tab's file path and the selected profile name. Setting
			// Parent places it in the active document's panel, docked right at 520 pixels wide.
			GARDENOR.SqlDataView newView = new GARDENOR.SqlDataView(((DocumentTag)activeTab.Tag).FilePath, ProfileCombo.Text);
			newView.Parent = activeDocument.GetTabPanel();
			newView.Dock = DockStyle.Right;
			newView.Width = 520;
			return;
		}
		// Pending edits are saved before the view is removed, so closing the view keeps them.
		if (view.HasChanges()) {
			view.SaveChanges();
		}
		view.RemoveFromParent();
	}
	private void ToggleBookmark(object sender, System.EventArgs e)
	{
		// A Column of -1 is the sentinel for no pending anchor. The first press records the caret
		// as the anchor, and the second selects from the anchor to the caret.
		if (bookmarkLocation.Column != -1) {
			ICSharpCode.TextEditor.TextLocation p1 = activeDocument.GetEditor().ActiveTextAreaControl.Caret.Position;
			if (bookmarkLocation > p1) {
				ICSharpCode.TextEditor.TextLocation temp = new ICSharpCode.TextEditor.TextLocation(bookmarkLocation.Column, bookmarkLocation.Line);
				bookmarkLocation = p1;
				p1 = temp;
			}
			activeDocument.GetEditor().ActiveTextAreaControl.SelectionManager.SetSelection(bookmarkLocation, p1);
			// The sentinel is restored, and every bookmark in the document is cleared, not only
			// LastBookmark.
			bookmarkLocation = new ICSharpCode.TextEditor.TextLocation(-1, -1);
			activeDocument.GetEditor().Document.BookmarkManager.Clear();
		} else {
			// The anchor is marked with a visible bookmark at the caret so the user can see where
			// the selection will start.
			bookmarkLocation = activeDocument.GetEditor().ActiveTextAreaControl.Caret.Position;
			LastBookmark = new ICSharpCode.TextEditor.Document.Bookmark(activeDocument.GetEditor().Document, bookmarkLocation);
			activeDocument.GetEditor().Document.BookmarkManager.AddMark(LastBookmark);
		}
		// Both checked items mirror whether an anchor is pending: checked after the first press,
		// unchecked after the second.
		SqlExplainButton.Checked = (bookmarkLocation.Column != -1);
		ExportJsonItem.Checked = (SqlExplainButton.Checked);
		activeDocument.RefreshView();
	}
	protected override void Dispose(bool disposing)
	{
		// Designer components are disposed only on an explicit Dispose; during finalization only
		// the base class runs.
		if (disposing && (Components != null)) {
			Components.Dispose();
		}
		base.Dispose(disposing);
	}
}
