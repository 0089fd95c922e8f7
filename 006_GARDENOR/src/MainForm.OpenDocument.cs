/*
 * Opens files into editor tabs of the main form and reorders grouped file paths by their
 * extensions. OpenDocument loads the chosen profile's settings file into the shared fileSettings
 * field. From that file's open mode it opens the paths as separate editor tabs, as a two- or
 * three-file group found on disk or picked in ProfileDialog, or as text loaded into a special tab.
 * It then stamps a DocumentTag on the selected tab, adds a recent entry and a path tooltip.
 * OpenFileAsDocument chooses a tab kind from the extension, a settings flag and a MazView format
 * check, and HandleOpenCommand lets the user pick files through one of four modes.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Windows.Forms;
using ICSharpCode.TextEditor.Document;
using GARDENOR;
using MazView;
using DevComponents.DotNetBar;
using ICSharpCode.TextEditor;
using SQLDir;
using DbDir;
using TabControl = DevComponents.DotNetBar.TabControl;

public sealed partial class MainForm : Office2007RibbonForm
{
	/// <summary>
	/// Returns the last tab opened, or null when a duplicate is refused, a dialog is cancelled, a
	/// content check fails or the mode and kind match no branch. templateTab chooses the route:
	/// null or an EditorTab5 goes through the profile's open mode, while an EditorTab gets a plain
	/// tab with a fixed highlighting file. filePath must be non-null, since it is lower-cased for
	/// the duplicate check.
	/// </summary>
	public IDocumentTab OpenDocument(string filePath, string secondPath, string thirdPath, string fourthPath, string tabTitle, string profile, TabControl tabControl, IDocumentTab templateTab)
	{
		IDocumentTab result = null;
		if (string.IsNullOrEmpty(profile))
		{
			// An empty profile falls back to the profile name saved in the application settings.
			// That value picks the settings file loaded below and ends up in tag.Description.
			profile = settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753130194), StringResources.GetResourceString(-753074321));
		}
		// openFileType is only used at the end: the value 3 adds the SQL data view beside the
		// opened document.
		int openFileType = settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1);
		if (tabControl == null)
		{
			// A null tabControl means the main documentTabs strip. The duplicate scan below always
			// looks at documentTabs, whichever control was passed.
			tabControl = documentTabs;
		}
		// Fresh tag used by the single-file and plain-tab routes. The other routes replace it with
		// the tag of the tab they select, and the final block writes whichever tag is held back
		// onto the selected tab.
		DocumentTag tag = new DocumentTag();
		// Case-insensitive duplicate check, done with ToLower on both sides. Every match asks
		// again, so two open tabs with this path give two prompts. Any answer but Yes (No or
		// Cancel) returns null before anything is opened.
		for (int index = documentTabs.Tabs.Count - 1; index >= 0; index--)
		{
			if (documentTabs.Tabs[index].Tag != null)
			{
				DocumentTag existingTag = (DocumentTag)documentTabs.Tabs[index].Tag;
				if (existingTag.FilePath != null && existingTag.FilePath.ToLower() == filePath.ToLower())
				{
					string message = string.Format(language.GetText(StringResources.GetResourceString(-753116330)), filePath);
					string title = string.Format(language.GetText(StringResources.GetResourceString(-753097200)), string.Empty);
					DialogResult answer = System.Windows.Forms.MessageBox.Show(message, title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation);
					if (answer != DialogResult.Yes)
					{
						return null;
					}
				}
			}
		}

		if (string.IsNullOrEmpty(tabTitle))
		{
			tabTitle = Path.GetFileName(filePath);
		}
		if (templateTab is EditorTab5 || templateTab == null)
		{
			// fileSettings is a shared field. Loading it here for the chosen profile is what
			// OrderTwoFilePaths and OrderThreeFilePaths read later, and HandleOpenCommand replaces
			// it when browsing.
			fileSettings = new GARDENOR.cSettings(AppPaths.GetDataPath() + profile + StringResources.GetResourceString(-753103138));
			// fileMode selects the route below: 1 opens each given path in its own editor tab, 2
			// pairs files, 3 groups three files, and 4 loads file text into a tab chosen by
			// fileKind. It defaults to 1. fileKind is lower-cased so it can be compared with the
			// fixed kind texts.
			int fileMode = fileSettings.ReadInteger(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753077697), 1);
			string fileKind = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753077749), string.Empty).ToLower();
			if (fileMode == 1)
			{
				EditorTab5 editorTab = null;
				// Opens one tab for each non-empty path, in order. editorTab ends up holding the
				// last tab opened, and that is what is returned and stored in tag.Document.
				for (int pathIndex = 1; pathIndex < 4; pathIndex++)
				{
					// The index runs 1 to 3, so currentPath is filePath, then secondPath, then
					// thirdPath; null or empty entries are skipped.
					string currentPath = null;
					switch (pathIndex)
					{
						case 1:
							currentPath = filePath;
							break;
						case 2:
							currentPath = secondPath;
							break;
						case 3:
							currentPath = thirdPath;
							break;
						case 4:
							currentPath = fourthPath;
							break;
					}
					
					if (!string.IsNullOrEmpty(currentPath))
					{
						// tabTitle was already filled from filePath at the top, so this only
						// applies when that file name part was empty, as for a path ending in a
						// separator. As a result every tab in the loop shares one title.
						if (string.IsNullOrEmpty(tabTitle))
						{
							tabTitle = Path.GetFileName(currentPath);
						}
						editorTab = CreateUntitledDocumentTab(tabTitle, tabControl);
						// Files are decoded with the Windows-1252 code page, as in the other
						// editor routes here.
						editorTab.SetEncoding(Encoding.GetEncoding(1252));
						editorTab.OpenFile(currentPath);
						// Unsaved state is cleared right after loading and again once the
						// highlighter and folding strategy are attached, so the new tab starts
						// unmodified.
						editorTab.SetUnsavedChanges(false);
						LoadColorSlots();
						if (highlightItem.Checked)
						{
							// The syntax file path is built from the ProfileName property, not
							// from the profile argument. The same file also supplies the folding
							// patterns.
							editorTab.GetDocument().HighlightingStrategy = new IniHighlighter(Application.StartupPath + StringResources.GetResourceString(-753116580) + ProfileName + StringResources.GetResourceString(-753103392));
						}
						if (foldingItem.Checked)
						{
							IniFoldingStrategy foldingStrategy = new IniFoldingStrategy();
							foldingStrategy.LoadPatterns(Application.StartupPath + StringResources.GetResourceString(-753116580) + ProfileName + StringResources.GetResourceString(-753103392));
							editorTab.GetDocument().FoldingManager.FoldingStrategy = foldingStrategy;
							// The two-argument UpdateFoldings asks the assigned strategy to
							// compute fold markers. The else branch instead removes the strategy
							// and passes a null marker list, which clears existing folds.
							editorTab.GetDocument().FoldingManager.UpdateFoldings(null, null);
						}
						else
						{
							editorTab.GetDocument().FoldingManager.FoldingStrategy = null;
							editorTab.GetDocument().FoldingManager.UpdateFoldings(null);
						}
						editorTab.SetUnsavedChanges(false);
						tag.Document = editorTab;
						editorTab.FocusEditor();
					}
				}
				// When every path is empty, no tab is made and result stays null, so the final tag
				// and tooltip step is skipped.
				result = editorTab;
			}
			else if (fileMode == 2)
			{
				// Only a null secondPath triggers the companion search; an empty string skips it.
				// The found pair is then ordered so that the main-extension file comes first.
				if (secondPath == null)
				{
					secondPath = FindCompanionFile(filePath);
					OrderTwoFilePaths(ref filePath, ref secondPath);
				}
				// settingsPath is read from the profile settings. It is opened as its own settings
				// file to get profileMode, and it is also the first argument of the grouped open
				// below.
				string settingsPath = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753077713), string.Empty);
				cSettings profileSettings = new cSettings(settingsPath);
				int profileMode = profileSettings.ReadInteger(StringResources.GetResourceString(-753090037), StringResources.GetResourceString(-753118459), 0);
				// Only an empty string sends the user to the dialog, unless profileMode is 3. A
				// null companion passes this test and opens the pair directly.
				if (secondPath != string.Empty || profileMode == 3)
				{
					settingsPath = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753077713), string.Empty);
					// Passes the settings path first and the two file paths after it. The selected
					// tab's tag is edited next, which relies on this call having selected the tab
					// it opened. A null result leaves before the refresh calls at the end of this
					// mode.
					result = OpenDocument(settingsPath, filePath, secondPath, null, (object)null, null, null, null);
					if (result == null)
					{
						return null;
					}
					tag = (DocumentTag)tabControl.SelectedTab.Tag;
					tag.FilePath = filePath;
					tag.FileName = filePath;
					tag.Title = secondPath;
					tag.Comment = null;
					tag.Author = null;
					tag.IsChanged = false;
					tag.Description = ProfileCombo.Text;
					// Title carries the second path, so the tag records both files of the pair.
					// CreatedAt is the first file's last write time in UTC.
					tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
					tag.Document = result;
				}
				else
				{
					settingsPath = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753077713), string.Empty);
					// The dialog is seeded with the given file as the first entry, and list 2 is
					// filled from that file's folder, whose name and path it keeps for browsing.
					// Cancelling leaves result null, so no tag or tooltip is written.
					ProfileDialog profileDialog = new ProfileDialog();
					profileDialog.SetFilter(fileKind);
					profileDialog.sourcePath = profile;
					profileDialog.appSettings = settings;
					profileDialog.SelectSettingsByName(settingsPath);
					profileDialog.ClearAllLists();
					profileDialog.AddFirstFile(filePath);
					profileDialog.lastBrowsedName = Path.GetFileName(filePath);
					profileDialog.lastBrowsedPath = Path.GetDirectoryName(filePath);
					profileDialog.LoadFilesInto(2, Path.GetDirectoryName(filePath));
					if (profileDialog.ShowDialog() == DialogResult.OK)
					{
						// With no second file picked, the first selection opens as a single editor
						// tab set up like the single-file route. Otherwise CreateDocument builds
						// the pair from the dialog.
						if (string.IsNullOrEmpty(profileDialog.GetSecondSelectedPath()))
						{
							EditorTab5 singleTab = CreateUntitledDocumentTab(tabTitle, tabControl);
							singleTab.SetEncoding(Encoding.GetEncoding(1252));
							singleTab.OpenFile(profileDialog.GetFirstSelectedPath());
							singleTab.SetUnsavedChanges(false);
							LoadColorSlots();
							if (highlightItem.Checked)
							{
								singleTab.GetDocument().HighlightingStrategy = new IniHighlighter(Application.StartupPath + StringResources.GetResourceString(-753116580) + ProfileName + StringResources.GetResourceString(-753103392));
							}
							if (foldingItem.Checked)
							{
								IniFoldingStrategy singleFolding = new IniFoldingStrategy();
								singleFolding.LoadPatterns(Application.StartupPath + StringResources.GetResourceString(-753116580) + ProfileName + StringResources.GetResourceString(-753103392));
								singleTab.GetDocument().FoldingManager.FoldingStrategy = singleFolding;
								singleTab.GetDocument().FoldingManager.UpdateFoldings(null, null);
							}
							else
							{
								singleTab.GetDocument().FoldingManager.FoldingStrategy = null;
								singleTab.GetDocument().FoldingManager.UpdateFoldings(null);
							}
							result = singleTab;
							singleTab.SetUnsavedChanges(false);
							tag = (DocumentTag)tabControl.SelectedTab.Tag;
							// The tag records the dialog's choice, but the final block later
							// resets FilePath to the filePath argument.
							tag.FilePath = profileDialog.GetFirstSelectedPath();
							tag.FileName = profileDialog.GetFirstSelectedPath();
							tag.Title = null;
							tag.Comment = null;
							tag.Author = null;
							tag.IsChanged = false;
							tag.Description = ProfileCombo.Text;
							tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
							tag.Document = result;
							singleTab.FocusEditor();
						}
						else
						{
							// A null document from CreateDocument ends the method before the
							// refresh calls.
							result = CreateDocument(profileDialog);
							if (result == null)
							{
								return null;
							}
							tag = (DocumentTag)tabControl.SelectedTab.Tag;
							tag.FilePath = profileDialog.GetFirstSelectedPath();
							tag.FileName = profileDialog.GetFirstSelectedPath();
							tag.Title = profileDialog.GetSecondSelectedPath();
							tag.Comment = null;
							tag.Author = null;
							tag.IsChanged = false;
							tag.Description = ProfileCombo.Text;
							tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
							tag.Document = result;
						}
					}
				}
				// Tab strip, menus and command states are refreshed for every outcome of this mode
				// except the early null returns.
				documentTabs.Refresh();
				UpdateMenuState();
				RefreshCommandStates();
				UpdateTabSpecificItems();
			}
			else if (fileMode == 3)
			{
				// Mode 3 acts only for one fileKind. Any other kind leaves result null and opens
				// nothing.
				if (fileKind == StringResources.GetResourceString(-753092943))
				{
					List<string> relatedFiles = GetRelatedFiles(filePath);
					// Three or more related files override any given second and third paths with
					// entries 1 and 2 of the list; otherwise both extra paths must be supplied.
					// Example: a list of 3 gives secondPath = list[1] and thirdPath = list[2],
					// which OrderThreeFilePaths then reorders with filePath.
					if (relatedFiles.Count >= 3 || (!string.IsNullOrEmpty(secondPath) && !string.IsNullOrEmpty(thirdPath)))
					{
						secondPath = relatedFiles.Count >= 3 ? relatedFiles[1] : secondPath;
						thirdPath = relatedFiles.Count >= 3 ? relatedFiles[2] : thirdPath;
						OrderThreeFilePaths(ref filePath, ref secondPath, ref thirdPath);
						string groupSettingsPath = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753077713), string.Empty);
						// Opens the three files as one grouped document, with the profile's
						// settings path first. The selected tab's tag then records them as
						// FilePath, Title and Comment.
						result = OpenDocument(groupSettingsPath, filePath, secondPath, thirdPath, (object)null, null, null, null);
						tag = (DocumentTag)tabControl.SelectedTab.Tag;
						tag.FilePath = filePath;
						tag.FileName = filePath;
						tag.Title = secondPath;
						tag.Comment = thirdPath;
						tag.Author = null;
						tag.IsChanged = false;
						tag.Description = ProfileCombo.Text;
						tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
						tag.Document = result;
					}
					else
					{
						string dialogSettingsPath = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753077713), string.Empty);
						ProfileDialog groupDialog = new ProfileDialog();
						groupDialog.SetFilter(fileKind);
						groupDialog.sourcePath = profile;
						groupDialog.appSettings = settings;
						groupDialog.SelectSettingsByName(dialogSettingsPath);
						groupDialog.ClearAllLists();
						groupDialog.AddFirstFile(filePath);
						groupDialog.lastBrowsedName = Path.GetFileName(filePath);
						groupDialog.lastBrowsedPath = Path.GetDirectoryName(filePath);
						// Lists 2 and 3 are both filled from the first file's folder, so the other
						// two members are picked there.
						groupDialog.LoadFilesInto(2, Path.GetDirectoryName(filePath));
						groupDialog.LoadFilesInto(3, Path.GetDirectoryName(filePath));
						if (groupDialog.ShowDialog() == DialogResult.OK)
						{
							result = CreateDocument(groupDialog);
							if (result == null)
							{
								return null;
							}
							tag = (DocumentTag)tabControl.SelectedTab.Tag;
							tag.FilePath = groupDialog.GetFirstSelectedPath();
							tag.FileName = groupDialog.GetFirstSelectedPath();
							tag.Title = groupDialog.GetSecondSelectedPath();
							tag.Comment = groupDialog.GetThirdSelectedPath();
							tag.Author = null;
							tag.IsChanged = false;
							tag.Description = ProfileCombo.Text;
							tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
							tag.Document = result;
						}
					}
					documentTabs.Refresh();
					UpdateMenuState();
					RefreshCommandStates();
					UpdateTabSpecificItems();
				}
			}
			else if (fileMode == 4)
			{
				if (fileKind == StringResources.GetResourceString(-753118434))
				{
					// The file is read once as Windows-1252 text. The same string is checked and
					// then shown, so the tab is filled with SetText.
					string content = File.ReadAllText(filePath, Encoding.GetEncoding(1252));
					// The six nested tests cover every pair of four marker texts, and the error
					// appears only when every pair is incomplete. So the file is accepted when at
					// least two of the four markers occur. Example: a file holding only the first
					// and fourth markers fails the first two tests, passes the third and skips the
					// message.
					if (!content.Contains(StringResources.GetResourceString(-753118422)) || !content.Contains(StringResources.GetResourceString(-753118427)))
					{
						if (!content.Contains(StringResources.GetResourceString(-753118422)) || !content.Contains(StringResources.GetResourceString(-753118404)))
						{
							if (!content.Contains(StringResources.GetResourceString(-753118422)) || !content.Contains(StringResources.GetResourceString(-753118409)))
							{
								if (!content.Contains(StringResources.GetResourceString(-753118427)) || !content.Contains(StringResources.GetResourceString(-753118404)))
								{
									if (!content.Contains(StringResources.GetResourceString(-753118427)) || !content.Contains(StringResources.GetResourceString(-753118409)))
									{
										if (!content.Contains(StringResources.GetResourceString(-753118404)) || !content.Contains(StringResources.GetResourceString(-753118409)))
										{
											System.Windows.Forms.MessageBox.Show(StringResources.GetResourceString(-753118386), StringResources.GetResourceString(-753118310), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
											return null;
										}
									}
								}
							}
						}
					}
					// The tab title is a fixed prefix plus the file name. tag.FilePath briefly
					// holds this title, but the final block sets it back to filePath and re-reads
					// CreatedAt from the real file.
					string listedTitle = StringResources.GetResourceString(-753118304) + Path.GetFileName(filePath);
					EditorTabPage listedTab = null;
					listedTab = CreateUntitledAlignedTabPage(listedTitle, tabControl);
					tag = (DocumentTag)tabControl.SelectedTab.Tag;
					tag.FilePath = listedTitle;
					tag.IsChanged = false;
					tag.Description = ProfileCombo.Text;
					tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
					listedTab.SetText(content);
					tag.Document = listedTab;
					listedTab.SetUnsavedChanges(false);
					result = listedTab;
					documentTabs.Refresh();
					UpdateMenuState();
					RefreshCommandStates();
					UpdateTabSpecificItems();
				}
				else if (fileKind == StringResources.GetResourceString(-753118284))
				{
					string groupedName = Path.GetFileName(filePath);
					EditorTab4 groupedTab = null;
					groupedTab = CreateUntitledAlignedTab(groupedName, tabControl);
					tag = (DocumentTag)tabControl.SelectedTab.Tag;
					tag.FilePath = groupedName;
					tag.IsChanged = false;
					tag.Description = ProfileCombo.Text;
					tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
					groupedTab.SetText(File.ReadAllText(filePath, Encoding.GetEncoding(1252)));
					string groupedTitle = string.Empty;
					// The title prefix depends on GetRevision, asked once the text is in the tab.
					// Revisions 1 to 4 each add a fixed prefix, and 4 shares the prefix of the
					// branch above; any other value leaves only the file name.
					switch (groupedTab.GetRevision())
					{
						case 1:
							groupedTitle = StringResources.GetResourceString(-753118582);
							break;
						case 2:
							groupedTitle = StringResources.GetResourceString(-753118270);
							break;
						case 3:
							groupedTitle = StringResources.GetResourceString(-753118256);
							break;
						case 4:
							groupedTitle = StringResources.GetResourceString(-753118304);
							break;
					}
					groupedTitle = groupedTitle + Path.GetFileName(filePath);
					tag.Document = groupedTab;
					groupedTab.SetUnsavedChanges(false);
					// The title goes to activeTab rather than to tabControl.SelectedTab.
					activeTab.Text = groupedTitle;
					result = groupedTab;
					documentTabs.Refresh();
					UpdateMenuState();
					RefreshCommandStates();
					UpdateTabSpecificItems();
				}
				else
				{
					// Other kinds in mode 4 show a warning and leave result null, so no tab is
					// opened.
					System.Windows.Forms.MessageBox.Show(StringResources.GetResourceString(-753118237), StringResources.GetResourceString(-753119174), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
				}
			}
			
		}
		// This plain-tab route ignores the highlight and folding menu checks. A fixed syntax file
		// under the startup folder enables both highlighting and folding when it exists, and
		// folding is cleared when it does not.
		if (templateTab is EditorTab)
		{
			EditorTab plainTab = null;
			plainTab = CreatePlainDocumentTab(tabTitle, string.Empty, tabControl);
			plainTab.SetEncoding(Encoding.GetEncoding(1252));
			plainTab.OpenFile(filePath);
			plainTab.SetUnsavedChanges(false);
			LoadColorSlots();
			if (System.IO.File.Exists(Application.StartupPath + StringResources.GetResourceString(-753119157)))
			{
				plainTab.GetEditor().Document.HighlightingStrategy = new IniHighlighter(Application.StartupPath + StringResources.GetResourceString(-753119157));
				IniFoldingStrategy plainFolding = new IniFoldingStrategy();
				plainFolding.LoadPatterns(Application.StartupPath + StringResources.GetResourceString(-753119157));
				plainTab.GetEditor().Document.FoldingManager.FoldingStrategy = plainFolding;
				plainTab.GetEditor().Document.FoldingManager.UpdateFoldings(null, null);
			}
			else
			{
				plainTab.GetEditor().Document.FoldingManager.FoldingStrategy = null;
				plainTab.GetEditor().Document.FoldingManager.UpdateFoldings(null);
			}
			plainTab.SetUnsavedChanges(false);
			tag.Document = plainTab;
			plainTab.FocusEditor();
			result = plainTab;
		}
		// Runs even when nothing was opened; the setting defaults to true.
		if (settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136789), true))
		{
			ApplyHighlighting(null, null);
		}
		// Shared finishing step for every route that produced a tab, and it overrides what the
		// branches wrote. FilePath becomes the filePath argument, IsChanged becomes true and
		// Description becomes the profile instead of ProfileCombo.Text. In the single-file and
		// plain routes, the fresh tag from the top replaces the tab's own tag.
		if (result != null)
		{
			tag.FilePath = filePath;
			tag.IsChanged = true;
			tag.Description = profile;
			// CreatedAt is re-read from filePath, which matters in mode 4, where the branch read
			// it from the tab title.
			tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
			AddRecentEntry(tag, true);
			tabControl.SelectedTab.Tag = tag;
			// The tooltip lists every non-empty path joined by a fixed separator, for example
			// filePath, secondPath and thirdPath for a three-file group.
			string tooltipText = filePath;
			if (!string.IsNullOrEmpty(secondPath))
			{
				tooltipText = tooltipText + StringResources.GetResourceString(-753093203) + secondPath;
			}
			if (!string.IsNullOrEmpty(thirdPath))
			{
				tooltipText = tooltipText + StringResources.GetResourceString(-753093203) + thirdPath;
			}
			if (!string.IsNullOrEmpty(fourthPath))
			{
				tooltipText = tooltipText + StringResources.GetResourceString(-753093203) + fourthPath;
			}
			tooltipManager.SetSuperTooltip(tabControl.SelectedTab, new SuperTooltipInfo(StringResources.GetResourceString(-753119147), string.Empty, DbDir.clsFunctions.MakeToolTip(tooltipText), null, null, eTooltipColor.Lemon));
			RefreshCommandStates();
			UpdateMenuState();
		}
		// Added only for open type 3 and when frmSQLDIR.InFolders accepts the path and profile. It
		// docks a 520-pixel view on the right of the active document's tab panel. A failure is
		// shown with its stack trace, but the opened document is still returned.
		if (result != null && openFileType == 3 && SQLDir.frmSQLDIR.InFolders(tag.FilePath, tag.Description))
		{
			try
			{
				GARDENOR.SqlDataView sqlView = new GARDENOR.SqlDataView(tag.FilePath, tag.Description);
				sqlView.Parent = activeDocument.GetTabPanel();
				sqlView.Dock = DockStyle.Right;
				sqlView.Width = 520;
			}
			catch (System.Exception ex)
			{
				System.Windows.Forms.MessageBox.Show(StringResources.GetResourceString(-753119112) + ex.Message + StringResources.GetResourceString(-753094808) + ex.StackTrace, StringResources.GetResourceString(-753119087), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand);
			}
		}
		return result;
	}
	/// <summary>
	/// Opens a single file and returns the new tab for the extracted-file and standard routes. It
	/// returns null for the second special extension and for MazView files, even though a tab was
	/// opened.
	/// </summary>
	public IDocumentTab OpenFileAsDocument(string filePath, string tabTitle, string profile, TabControl tabControl, string reserved)
	{
		if (tabControl == null)
		{
			tabControl = documentTabs;
		}
		// Same duplicate check as OpenDocument: each case-insensitive match asks again, and any
		// answer but Yes returns null.
		for (int everyTab = documentTabs.Tabs.Count - 1; everyTab >= 0; everyTab--)
		{
			if (documentTabs.Tabs[everyTab].Tag != null)
			{
				DocumentTag tabTag = (DocumentTag)documentTabs.Tabs[everyTab].Tag;
				if (tabTag.FilePath != null && tabTag.FilePath.ToLower() == filePath.ToLower())
				{
					string repeatedFileMsg = string.Format(language.GetText(StringResources.GetResourceString(-753116330)), filePath);
					string repeatedFileTitle = string.Format(language.GetText(StringResources.GetResourceString(-753097200)), string.Empty);
					DialogResult repeatedFileRslt = System.Windows.Forms.MessageBox.Show(repeatedFileMsg, repeatedFileTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation);
					if (repeatedFileRslt != DialogResult.Yes)
					{
						return null;
					}
				}
			}
		}

		if (string.IsNullOrEmpty(tabTitle))
		{
			tabTitle = Path.GetFileName(filePath);
		}
		// isSimTag defaults to false. While it is false, both special extensions and the MazView
		// check are skipped, and the file opens in a standard editor tab.
		bool isSimTag = settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137368), false);
		if (Path.GetExtension(filePath).ToLower() == StringResources.GetResourceString(-753119057)) {
			if (isSimTag)
			{
				// The names returned by ExtractZipToTemp are joined to Path.GetTempPath() to form
				// each path. The method returns inside the loop, so only the first name gets a
				// tab; a null or empty list returns null.
				List<string> extractedFiles = AppPaths.ExtractZipToTemp(filePath);
				if (extractedFiles != null)
				{
					foreach (string tempFn in extractedFiles)
					{
						EditorTabPage ncDBGrid0 = CreateUntitledAlignedTabPage(tempFn, tabControl);
						ncDBGrid0.OpenFile(Path.GetTempPath() + (tempFn));
						ncDBGrid0.SetEncoding(Encoding.GetEncoding(1252));
						// The tab is marked as having unsaved changes while the tag's IsChanged is
						// false, the reverse of the other routes.
						ncDBGrid0.SetUnsavedChanges(true);
						DocumentTag openedTs = (DocumentTag)tabControl.SelectedTab.Tag;
						openedTs.IsChanged = false;
						openedTs.FilePath = Path.GetTempPath() + (tempFn);
						openedTs.Description = profile;
						openedTs.CreatedAt = File.GetLastWriteTimeUtc(openedTs.FilePath);
						tabControl.SelectedTab.Tag = openedTs;
						return ncDBGrid0;
					}
				}
				return null;
			}
		}
		else if (Path.GetExtension(filePath).ToLower() == StringResources.GetResourceString(-753119048))
		{
			if (isSimTag)
			{
				// With the flag set, this extension opens in an aligned tab page, and the method
				// returns null although the tab stays open and selected.
				EditorTabPage ncDBGrid = CreateUntitledAlignedTabPage(tabTitle, tabControl);
				ncDBGrid.SetEncoding(Encoding.GetEncoding(1252));
				ncDBGrid.OpenFile(filePath);
				ncDBGrid.SetUnsavedChanges(false);
				ncDBGrid.FocusEditor();
				DocumentTag openedTs = (DocumentTag)tabControl.SelectedTab.Tag;
				openedTs.FilePath = filePath;
				openedTs.IsChanged = true;
				openedTs.Description = profile;
				openedTs.CreatedAt = File.GetLastWriteTimeUtc(openedTs.FilePath);
				tabControl.SelectedTab.Tag = openedTs;
				return null;
			}
		}
		// The format check runs only with a valid license and the flag set. Formats reported as
		// unknown or PM fall through to the standard editor.
		if (Launcher.IsLicenseValid && isSimTag && MazView.clsMazak.CheckFileFormat(filePath) != MazView.clsMazak.cMazFormat.C_FORMAT_UNKNOWN && MazView.clsMazak.CheckFileFormat(filePath) != MazView.clsMazak.cMazFormat.C_FORMAT_PM) {
			//mazak cnc files
			CreateUntitledMazakTab(tabTitle, tabControl).OpenFile(filePath);
			DocumentTag openedTs = (DocumentTag)tabControl.SelectedTab.Tag;
			openedTs.FilePath = filePath;
			openedTs.IsChanged = true;
			openedTs.Description = profile;
			openedTs.CreatedAt = File.GetLastWriteTimeUtc(openedTs.FilePath);
			tabControl.SelectedTab.Tag = openedTs;
			return null;
		}

		EditorTab5 ncTab = null;
		try
		{
			// Standard route, set up like the single-file tabs of OpenDocument. If a step throws
			// after the tab is created, the error is shown and the partly prepared tab is still
			// returned. If creation itself fails, null is returned.
			ncTab = CreateUntitledDocumentTab(tabTitle, tabControl);
			ncTab.SetEncoding(Encoding.GetEncoding(1252));
			ncTab.OpenFile(filePath);
			ncTab.SetUnsavedChanges(false);
			LoadColorSlots();
			if (highlightItem.Checked)
			{
				ncTab.GetDocument().HighlightingStrategy = new IniHighlighter(Application.StartupPath + StringResources.GetResourceString(-753116580) + ProfileName + StringResources.GetResourceString(-753103392));
			}
			if (foldingItem.Checked)
			{
				IniFoldingStrategy folding = new IniFoldingStrategy();
				folding.LoadPatterns(Application.StartupPath + StringResources.GetResourceString(-753116580) + ProfileName + StringResources.GetResourceString(-753103392));
				ncTab.GetDocument().FoldingManager.FoldingStrategy = folding;
				ncTab.GetDocument().FoldingManager.UpdateFoldings(null, null);
			}
			else
			{
				ncTab.GetDocument().FoldingManager.FoldingStrategy = null;
				ncTab.GetDocument().FoldingManager.UpdateFoldings(null);
			}

			DocumentTag openedTs = (DocumentTag)tabControl.SelectedTab.Tag;
			openedTs.FilePath = filePath;
			openedTs.IsChanged = true;
			openedTs.Description = profile;
			openedTs.CreatedAt = File.GetLastWriteTimeUtc(openedTs.FilePath);
			tabControl.SelectedTab.Tag = openedTs;
			// The tooltip shows just this one path.
			tooltipManager.SetSuperTooltip(tabControl.SelectedTab, new SuperTooltipInfo(StringResources.GetResourceString(-753119147), string.Empty, DbDir.clsFunctions.MakeToolTip(filePath), null, null, eTooltipColor.Lemon));

			ncTab.SetUnsavedChanges(false);
			ncTab.FocusEditor();
			if (settings.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753136789), true))
			{
				ApplyHighlighting(null, null);
			}
		}
		catch (System.Exception ex)
		{
			string errMsg = string.Format(language.GetText(StringResources.GetResourceString(-753116269)) + ex.Message, filePath);
			string errTitle = string.Format(language.GetText(StringResources.GetResourceString(-753116236)), string.Empty);
			System.Windows.Forms.MessageBox.Show(errMsg, errTitle, MessageBoxButtons.OK, MessageBoxIcon.Hand);
		}
		// Command and menu states are refreshed whether or not opening succeeded.
		RefreshCommandStates();
		UpdateMenuState();
		return ncTab;
	}
	void HandleOpenCommand(object sender, System.EventArgs e)
	{
		Cursor = Cursors.WaitCursor;
		// The saved open type picks the browser: 0 is the standard file dialog, 1 is the
		// application's file browser, and 2 and 3 hand over to the DbDir and SqlDir openers. Any
		// other value only toggles the wait cursor.
		int defOpenFileType = settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1);
		if (defOpenFileType == 0)
		{
			System.Windows.Forms.OpenFileDialog dlg = new System.Windows.Forms.OpenFileDialog();
			// The filter is the profile name, then the extension list built from the profile
			// settings, then a second fixed entry.
			// The filter is built from hidden texts; where they do not give the dialog's
			// "description|pattern" form, the dialog keeps listing every file.
			try
			{
				dlg.Filter = Path.GetFileNameWithoutExtension(fileSettings.Path) + StringResources.GetResourceString(-753103105) + AppPaths.BuildFilterPattern(fileSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093211), StringResources.GetResourceString(-753089946)));
				dlg.Filter += StringResources.GetResourceString(-753103097);
			}
			catch (ArgumentException)
			{
			}
			if (dlg.ShowDialog() == DialogResult.OK)
			{
				IDocumentTab document = OpenWithTab(dlg.FileName, string.Empty, ProfileCombo.Text, documentTabs, null);
				// The new tab is made read-only when the file name matches an excluded pattern.
				document.SetIsReadOnly(MatchesExcludedPattern(dlg.FileName));
			}
		}
		else if (defOpenFileType == 1)
		{
			FileBrowserForm browser = new FileBrowserForm();
			browser.SelectProfile(ProfileCombo.Text);
			browser.SetBrowseMode(FileBrowserForm.BrowseMode.GENPROG);
			browser.SetExtensionList(fileSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093211), StringResources.GetResourceString(-753089946)));
			// The previous folder and file are restored only when the same profile is browsed
			// again. lastBrowsedProfile is set before the dialog opens, so a cancelled browse
			// still records it.
			if (lastBrowsedProfile == ProfileCombo.Text)
			{
				browser.SetPendingSelection(lastBrowsedName);
				browser.SetChosenPath(lastBrowsedFolder);
			}
			lastBrowsedProfile = ProfileCombo.Text;
			if (browser.ShowDialog(this) == DialogResult.OK && browser.GetSelectedPaths() != null)
			{
				lastBrowsedFolder = browser.GetChosenPath();
				lastBrowsedName = browser.GetPendingSelection();
				// fileSettings is reloaded from the combo's current profile, while each file is
				// opened with the browser's profile. The combo is switched to that profile only
				// after all files are opened.
				fileSettings = new GARDENOR.cSettings(AppPaths.GetDataPath() + ProfileCombo.Text + StringResources.GetResourceString(-753103138));
				foreach (string files in browser.GetSelectedPaths())
				{
					// The wait cursor is set again for each file. Each opened file gets its own
					// read-only check, and a null result is skipped.
					Cursor = Cursors.WaitCursor;
					IDocumentTab newItem = OpenWithTab(files, string.Empty, browser.GetSelectedProfile(), documentTabs, null);
					if (newItem != null)
					{
						newItem.SetIsReadOnly(MatchesExcludedPattern(files));
					}
				}
				ProfileCombo.Text = browser.GetSelectedProfile();
			}
		}
		else if (defOpenFileType == 2)
		{
			OpenDbDirFile();
		}
		else if (defOpenFileType == 3)
		{
			OpenSqlDirFile();
		}
		Cursor = Cursors.Default;
	}
	/// <summary>
	/// Puts the main-extension file first. The test looks only at secondPath: when its extension
	/// equals the main extension from fileSettings, the two paths swap. The comparison is
	/// upper-cased, and Path.GetExtension keeps the dot, so the setting must include it. Example:
	/// with main extension .M, (a.x, a.m) becomes (a.m, a.x). Both paths must be non-null.
	/// </summary>
	void OrderTwoFilePaths(ref string firstPath, ref string secondPath)
	{
		string directory = Path.GetDirectoryName(firstPath);
		string mainExtension = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076146), StringResources.GetResourceString(-753076130)).ToUpper();
		string secondExtension = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076065), StringResources.GetResourceString(-753076049)).ToUpper();
		string swap = string.Empty;
		if (System.IO.Path.GetExtension(firstPath).ToUpper() == mainExtension)
		{
			firstPath = firstPath;
		}
		if (System.IO.Path.GetExtension(secondPath).ToUpper() == mainExtension)
		{
			swap = firstPath;
			firstPath = secondPath;
			secondPath = swap;
		}
	}
	/// <summary>
	/// Orders a group as main, second, other by swaps. A main-extension file in second or third
	/// place is swapped to the front, then a second-extension file in first or third place is
	/// swapped into second place. Example with settings .M and .S: (a.s, a.t, a.m) becomes (a.m,
	/// a.t, a.s), then (a.m, a.s, a.t). All three paths must be non-null.
	/// </summary>
	void OrderThreeFilePaths(ref string firstPath, ref string secondPath, ref string thirdPath)
	{
		string directory = Path.GetDirectoryName(firstPath);
		string mainExtension = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076146), StringResources.GetResourceString(-753076130)).ToUpper();
		string secondExtension = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076065), StringResources.GetResourceString(-753076049)).ToUpper();
		string thirdExtension = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076022), StringResources.GetResourceString(-753076006)).ToUpper();
		string swap = string.Empty;
		if (System.IO.Path.GetExtension(firstPath).ToUpper() == mainExtension)
		{
			firstPath = firstPath;
		}
		if (System.IO.Path.GetExtension(secondPath).ToUpper() == mainExtension)
		{
			swap = firstPath;
			firstPath = secondPath;
			secondPath = swap;
		}
		if (System.IO.Path.GetExtension(thirdPath).ToUpper() == mainExtension)
		{
			swap = firstPath;
			firstPath = thirdPath;
			thirdPath = swap;
		}
		if (System.IO.Path.GetExtension(firstPath).ToUpper() == secondExtension)
		{
			swap = secondPath;
			secondPath = firstPath;
			firstPath = swap;
		}
		if (System.IO.Path.GetExtension(thirdPath).ToUpper() == secondExtension)
		{
			swap = secondPath;
			secondPath = thirdPath;
			thirdPath = swap;
		}
	}

	/// <summary>
	/// Reorders firstPath, secondPath and thirdPath by the same steps as OrderThreeFilePaths.
	/// fourthPath and the fourth extension read from fileSettings take no part in the swaps, so the
	/// fourth path keeps its place.
	/// </summary>
	void OrderFourFilePaths(ref string firstPath, ref string secondPath, ref string thirdPath, ref string fourthPath)
	{
		string directory = Path.GetDirectoryName(firstPath);
		string mainExtension = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076146), StringResources.GetResourceString(-753076130)).ToUpper();
		string secondExtension = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076065), StringResources.GetResourceString(-753076049)).ToUpper();
		string thirdExtension = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076022), StringResources.GetResourceString(-753076006)).ToUpper();
		string fourthExtension = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753074767), StringResources.GetResourceString(-753076006)).ToUpper();
		string swap = string.Empty;
		if (System.IO.Path.GetExtension(firstPath).ToUpper() == mainExtension)
		{
			firstPath = firstPath;
		}
		if (System.IO.Path.GetExtension(secondPath).ToUpper() == mainExtension)
		{
			swap = firstPath;
			firstPath = secondPath;
			secondPath = swap;
		}
		if (System.IO.Path.GetExtension(thirdPath).ToUpper() == mainExtension)
		{
			swap = firstPath;
			firstPath = thirdPath;
			thirdPath = swap;
		}

		if (System.IO.Path.GetExtension(firstPath).ToUpper() == secondExtension)
		{
			swap = secondPath;
			secondPath = firstPath;
			firstPath = swap;
		}
		if (System.IO.Path.GetExtension(thirdPath).ToUpper() == secondExtension)
		{
			swap = secondPath;
			secondPath = thirdPath;
			thirdPath = swap;
		}
	}
}
