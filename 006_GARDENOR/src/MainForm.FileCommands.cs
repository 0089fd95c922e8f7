/*
 * Implements the document commands of the main form: closing tabs, saving and save-as, the edit
 * and clipboard buttons, the find dialog, view toggles and switching the active profile. Each tab
 * carries a DocumentTag in its Tag, holding the path, the IsChanged flag, the profile and the
 * write time. GetDocumentFromTab and FindDataView map a tab to its editor and its optional
 * SqlDataView. SaveTab writes to the stored path once IsChanged is set, and otherwise goes through
 * SaveDocumentAs, which picks a single-file dialog or a multi-file ExportForm by editor type. The
 * handlers share activeTab, activeDocument, settings, fileSettings and ProfileCombo's text.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using SQLDir;
using cIniFile;
using DevComponents.DotNetBar;
using ExpTreeLib;
using AlderiaUpdater;
using ICSharpCode.SharpZipLib.Zip;
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;
using ICSharpCode.TextEditor.Util;
using DbDir;

public sealed partial class MainForm : Office2007RibbonForm
	{
		#region Tab Handlers

		/// <summary>
		/// Returns false only when the user picks Cancel in an unsaved-changes prompt, and true in
		/// every other case, including a null tab. In the EditorTab5 branch, noasking only skips
		/// the prompt for dirty text: the &amp;&amp; binds first, so pending data-view changes
		/// still ask. The other branches ignore noasking when deciding whether to prompt. After the
		/// editor branches, the editor, its panel and the tab item are disposed in that order.
		/// </summary>
		private bool CloseTab(TabItem tab, bool noasking)
		{
			if (tab != null) {
				TabControlPanel tabp = (TabControlPanel) tab.AttachedControl;
				// The owning TabControl is two parents up from the TabItem. It is kept so the
				// strip's selection can be refreshed after this tab is gone.
				DevComponents.DotNetBar.TabControl tc = (DevComponents.DotNetBar.TabControl) tab.Parent.Parent;
				// The tab is selected before any prompt, so the dialog refers to the document the
				// user can see.
				tc.SelectedTab = tab;

				GARDENOR.SqlDataView sv = FindDataView(tab);

				IDocumentTab textEditor = GetDocumentFromTab(tab);

				if (textEditor is EditorTab5) {
					TextEditorControl ctb = textEditor.GetEditor();
					// Reads IsDirty straight from the TextEditorControl instead of
					// HasUnsavedChanges. The test is (IsDirty and not noasking) or the data view
					// has changes.
					if (ctb.IsDirty && (noasking == false) || (sv != null && sv.HasChanges() == true)) {
						string msg = string.Format(language.GetText(StringResources.GetResourceString(-753116193)), GetTabFilePath(tab));
						string title = string.Format(language.GetText(StringResources.GetResourceString(-753117161)), string.Empty);
						DialogResult dr = MessageBox.Show(msg, title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
						// Yes saves and then goes on to close. No closes without saving. If
						// SaveTab opens a save-as dialog and it is dismissed, the close still goes
						// ahead.
						if (dr == DialogResult.Yes) {
							SaveTab(tab);
						}
						if (dr == DialogResult.Cancel) {
							return false;
						}
					}
					// Only this editor type has its TextEditorControl disposed here;
					// DisposeControls further down runs for every editor type.
					ctb.Dispose();
					ctb = null;
				}
				else if (textEditor is EditorTab2) {
					if (textEditor.HasUnsavedChanges() || (sv != null && sv.HasChanges() == true)) {
						string msg = string.Format(language.GetText(StringResources.GetResourceString(-753116193)), GetTabFilePath(tab));
						string title = string.Format(language.GetText(StringResources.GetResourceString(-753117161)), string.Empty);
						DialogResult dr = MessageBox.Show(msg, title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
						if (dr == DialogResult.Yes) {
							SaveTab(tab);
						}
						if (dr == DialogResult.Cancel) {
							return false;
						}
					}
				}
				else if (textEditor is TextEditorTab)
				{
					if (textEditor.HasUnsavedChanges() || (sv != null && sv.HasChanges() == true))
					{
						string msg = string.Format(language.GetText(StringResources.GetResourceString(-753116193)), GetTabFilePath(tab));
						string title = string.Format(language.GetText(StringResources.GetResourceString(-753117161)), string.Empty);
						DialogResult dr = MessageBox.Show(msg, title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
						if (dr == DialogResult.Yes)
						{
							SaveTab(tab);
						}
						if (dr == DialogResult.Cancel)
						{
							return false;
						}
					}
				}
				else if (textEditor is EditorTabPage || (sv != null && sv.HasChanges() == true))
				{
					if (textEditor.HasUnsavedChanges() || (sv != null && sv.HasChanges() == true))
					{
						string msg = string.Format(language.GetText(StringResources.GetResourceString(-753116193)), GetTabFilePath(tab));
						string title = string.Format(language.GetText(StringResources.GetResourceString(-753117161)), string.Empty);
						DialogResult dr = MessageBox.Show(msg, title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
						if (dr == DialogResult.Yes)
						{
							SaveTab(tab);
						}
						if (dr == DialogResult.Cancel)
						{
							return false;
						}
					}
				}
				else if (textEditor is EditorTab3 || (sv != null && sv.HasChanges() == true)) {
					if (textEditor.HasUnsavedChanges()) {
						string msg = string.Format(language.GetText(StringResources.GetResourceString(-753116193)), GetTabFilePath(tab));
						string title = string.Format(language.GetText(StringResources.GetResourceString(-753117161)), string.Empty);
						DialogResult dr = MessageBox.Show(msg, title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
						if (dr == DialogResult.Yes) {
							SaveTab(tab);
						}
						if (dr == DialogResult.Cancel) {
							return false;
						}
					}
				}

				if (textEditor != null) {
					textEditor.DisposeControls();
					textEditor = null;
				}
				tabp.Dispose();
				tabp = null;
				tab.Dispose();
				tab = null;

				// The strip rebalancing runs only when noasking is false; CloseAllTabs passes
				// false, so it runs after each single close.
				if (noasking == false) {
					// An empty secondary strip is collapsed to zero width, and focus plus
					// activeTab/activeDocument move to the main strip's selected tab, if there is
					// one.
					if (secondaryTabs.Tabs.Count == 0) {
						secondaryTabs.Width = 0;
						if (documentTabs.Tabs.Count > 0) {
							documentTabs.Focus();
							activeTab = documentTabs.SelectedTab;
							activeDocument = GetDocumentFromTab(activeTab);
						}
					}
					// When the main strip is empty but the secondary one is not, its selected tab
					// becomes active and MoveTabToLeft is called with null sender and arguments.
					if (documentTabs.Tabs.Count == 0 && secondaryTabs.Tabs.Count > 0) {
						secondaryTabs.Focus();
						activeTab = secondaryTabs.SelectedTab;
						activeDocument = GetDocumentFromTab(activeTab);
						MoveTabToLeft(null, null);
					}
					// With no document tabs left, the main strip is hidden and refreshTimer is
					// stopped.
					if (documentTabs.Tabs.Count == 0) {
						documentTabs.Hide();
						refreshTimer.Enabled = false;
					}
					if (tc.Tabs.Count > 0) {
						DisplaySQLButtons(tc.SelectedTab);
					}
				}
				RefreshCommandStates();
				// Forces a full collection and waits for finalizers, so the controls disposed
				// above are finalized before the method returns.
				GC.Collect();
				GC.WaitForPendingFinalizers();
				return true;
			}

			return true;
		}

		/// <summary>
		/// Returns an empty string for a tab without a Tag; any other Tag must be a DocumentTag or
		/// the cast throws.
		/// </summary>
		private string GetTabFilePath(TabItem tab)
		{
			if(tab.Tag == null)
				return string.Empty;

			DocumentTag at = (DocumentTag)tab.Tag;
			return at.FilePath;
		}

		/// <summary>
		/// Tabs are visited from the last index down, so a tab leaving the collection does not
		/// shift the ones still to visit. CloseTab's result is ignored, so a Cancel skips only that
		/// tab and the loop moves on.
		/// </summary>
		private void CloseAllTabs(object sender, EventArgs e)
		{
			for (int ix = documentTabs.Tabs.Count - 1; ix >= 0; ix--) {
				documentTabs.SelectedTab = documentTabs.Tabs[ix];
				CloseTab(documentTabs.Tabs[ix], false);
			}
			for (int ix = secondaryTabs.Tabs.Count - 1; ix >= 0; ix--) {
				secondaryTabs.SelectedTab = secondaryTabs.Tabs[ix];
				CloseTab(secondaryTabs.Tabs[ix], false);
			}
		}

		/// <summary>
		/// Gives the active document a new path and updates its tag, caption and tooltip. A
		/// settings integer (default 1) equal to 2 uses EditDbDirFile; any other value uses
		/// SaveDocumentAs. Nothing happens under license fallback or with no active document or
		/// tab.
		/// </summary>
		private void OpenFile(object sender, EventArgs e)
		{
			if (Launcher.IsLicenseFallback) {
				string msg = string.Format(language.GetText(StringResources.GetResourceString(-753117651), StringResources.GetResourceString(-753117646)), string.Empty);
				string title = string.Format(language.GetText(StringResources.GetResourceString(-753117490)), string.Empty);
				MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return;
			}
			if(activeDocument == null || activeTab == null)return;

			int TabCFG = settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1);

			DocumentTag at = (DocumentTag)activeTab.Tag;
			// A tab without a tag gets a fresh DocumentTag. It is stored back on the tab only when
			// a path is returned.
			if(at == null) at = new DocumentTag();
			string oldFile = at.FilePath;

			if (TabCFG == 2) {
				string newFile = EditDbDirFile(activeDocument, oldFile);
				// An empty result leaves the tab untouched. This branch updates the caption and
				// tooltip but adds no recent-files entry.
				if (newFile != string.Empty) {
					at.IsChanged = true;
					at.FilePath = newFile;
					at.CreatedAt = File.GetLastWriteTimeUtc(at.FilePath);
					activeTab.Tag = at;
					activeTab.Text = Path.GetFileName(newFile);
					tooltipManager.SetSuperTooltip(activeTab, new SuperTooltipInfo(StringResources.GetResourceString(-753119147), string.Empty, DbDir.clsFunctions.MakeToolTip(newFile), null, null, eTooltipColor.Office2007));
					return;
				}
			} else {
				string savedFiles = SaveDocumentAs(activeDocument, oldFile);
				if (savedFiles != string.Empty) {
					// The joined result is split on '|'. Split always yields at least one element,
					// so the Length != 0 test always passes. Example: "a.x|b.y|c.z" gives FilePath
					// and FileName "a.x", Title "b.y" and Comment "c.z", and the caption becomes
					// prefix + "a.x" + separator + "b.y" + separator + "c.z".
					string[] parts = savedFiles.Split('|');
					at.IsChanged = true;
					at.FilePath = parts[0];
					if (parts.Length != 0) {
						at.FileName = parts[0];
					}
					if (parts.Length > 1) {
						at.Title = parts[1];
					}
					if (parts.Length > 2) {
						at.Comment = parts[2];
					}
					if (parts.Length > 3) {
						at.Author = parts[3];
					}
					// The timestamp is read from disk after the save, so it matches the file just
					// written.
					at.CreatedAt = File.GetLastWriteTimeUtc(at.FilePath);
					activeTab.Tag = at;
					// A single path gives a plain file-name caption. Two or more parts build a
					// caption from a resource prefix and a resource separator before each extra
					// part.
					if (parts.Length < 2) {
						activeTab.Text = Path.GetFileName(at.FilePath);
					} else {
						activeTab.Text = StringResources.GetResourceString(-753118582) + Path.GetFileName(at.FileName);
						if (parts.Length > 1) {
							activeTab.Text = activeTab.Text + StringResources.GetResourceString(-753118634) + Path.GetFileName(at.Title);
						}
						if (parts.Length > 2) {
							activeTab.Text = activeTab.Text + StringResources.GetResourceString(-753118622) + Path.GetFileName(at.Comment);
						}
						if (parts.Length > 3) {
							activeTab.Text = activeTab.Text + StringResources.GetResourceString(-753118594) + Path.GetFileName(at.Author);
						}
					}
					tooltipManager.SetSuperTooltip(activeTab, new SuperTooltipInfo(StringResources.GetResourceString(-753119147), string.Empty, DbDir.clsFunctions.MakeToolTip(savedFiles), null, null, eTooltipColor.Office2007));
					AddRecentEntry(at, true);
				}
			}
		}

		/// <summary>
		/// Splits a comma list and gives each entry a prefix picked by resource-string tests. An
		/// entry starting with the first string gets the second prepended. An entry that starts
		/// with the second string and is longer than one character is kept as is. Any other entry
		/// gets a third string prepended.
		/// </summary>
		private string[] NormalizeExtensions(string extensions)
		{
			string[] result = new string[] { string.Empty };
			// Input without a comma becomes a one-element array. Entries are not trimmed, so a
			// space after a comma stays at the start of the next entry.
			if (extensions.IndexOf(',') >= 0) {
				result = extensions.Split(',');
			} else {
				result[0] = extensions;
			}
			for (int ix = 0; ix < result.Length; ix++) {
				string ext = result[ix];
				if (ext.StartsWith(StringResources.GetResourceString(-753093529))) {
					result[ix] = StringResources.GetResourceString(-753100275) + ext;
				} else if (ext.StartsWith(StringResources.GetResourceString(-753100275)) && ext.Length > 1) {
					result[ix] = ext;
				} else {
					result[ix] = StringResources.GetResourceString(-753117477) + ext;
				}
			}
			return result;
		}

		/// <summary>
		/// Returns the saved path, the joined paths, or an empty string on license fallback,
		/// cancel, an error or an unhandled editor type. EditorTab3 in Text, Binary or Hex mode and
		/// EditorTab5 use a SaveFileDialog. EditorTab2 uses a three-file ExportForm, but only when
		/// a profile setting equals 3. EditorTab3 in TwoWay, ThreeWay or Merge mode uses a two-file
		/// ExportForm.
		/// </summary>
		private string SaveDocumentAs(IDocumentTab doc, string currentFile)
		{
			if (Launcher.IsLicenseFallback) {
				string msg = string.Format(language.GetText(StringResources.GetResourceString(-753117486)), string.Empty);
				string title = string.Format(language.GetText(StringResources.GetResourceString(-753117490)), string.Empty);
				MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return string.Empty;
			}

			// By precedence this reads (EditorTab3 in one of three modes) or EditorTab5.
			if (doc is EditorTab3 &&
				(((EditorTab3)doc).GetOption() == DiffControl.DiffMode.Text || ((EditorTab3)doc).GetOption() == DiffControl.DiffMode.Binary || ((EditorTab3)doc).GetOption() == DiffControl.DiffMode.Hex)
				|| doc is EditorTab5)
			{
				SaveFileDialog saveFileDlg = new SaveFileDialog();

				// The first filter entry is labelled with the profile file's name and uses the
				// extension pattern stored in the profile. A second filter entry from a resource
				// string is appended after it.
				saveFileDlg.Filter = Path.GetFileNameWithoutExtension(fileSettings.Path) + StringResources.GetResourceString(-753103105) + AppPaths.BuildFilterPattern(fileSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103125), StringResources.GetResourceString(-753103091)));
				saveFileDlg.Filter += StringResources.GetResourceString(-753103097);

				// The tag updated here belongs to activeTab, not to a tab found from doc, so
				// callers must pass the active tab's document.
				DocumentTag at = (DocumentTag)activeTab.Tag;
				if(at == null) at = new DocumentTag();

				saveFileDlg.FileName = Path.GetFileName(currentFile);

				// A new dialog starts with an empty InitialDirectory, so this test is true here.
				// It then uses the profile's default folder when there is no current file, the
				// file has no directory part, or a profile flag forces it; otherwise it uses the
				// current file's folder.
				if (String.IsNullOrEmpty(saveFileDlg.InitialDirectory)) {
					if (String.IsNullOrEmpty(currentFile)
					    || String.IsNullOrEmpty(Path.GetDirectoryName(currentFile))
					    || fileSettings.ReadBool(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753074789), false)) {
						saveFileDlg.InitialDirectory = fileSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753104392), StringResources.GetResourceString(-753105287));
					} else {
						saveFileDlg.InitialDirectory = Path.GetDirectoryName(currentFile);
					}
				} else {
					saveFileDlg.InitialDirectory = Path.GetDirectoryName(currentFile);
				}
				// Cancelling returns empty before any tag, caption or file changes.
				if (saveFileDlg.ShowDialog() != DialogResult.OK) return string.Empty;
				this.Cursor = Cursors.WaitCursor;

				try {
					int cfg = settings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1);
					string newFile = saveFileDlg.FileName;
					GARDENOR.SqlDataView savequeryview;

					// When the setting is 3 and the target lies outside the profile's folders,
					// anything but Yes aborts. Yes closes the tab's data view before the save.
					if (cfg == 3 && SQLDir.frmSQLDIR.InFolders(newFile, ProfileCombo.Text) == false) {
						if (MessageBox.Show(StringResources.GetResourceString(-753117329), StringResources.GetResourceString(-753117201), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning) != DialogResult.Yes) {
							this.Cursor = Cursors.Default;
							return string.Empty;
						}
						savequeryview = FindDataView(activeTab);
						if (savequeryview != null) savequeryview.CloseFromParent();
					}

					// The file is written first, and only then are the tag, caption, tooltip,
					// recent list and unsaved flag updated. The data view is found again
					// afterwards, pointed at the new path and profile, and its changes are saved.
					doc.SaveFile(newFile);
					at.IsChanged = true;
					at.FilePath = newFile;
					at.Description = ProfileCombo.Text;
					activeTab.Text = Path.GetFileName(newFile);
					tooltipManager.SetSuperTooltip(activeTab, new SuperTooltipInfo(StringResources.GetResourceString(-753119147), string.Empty, DbDir.clsFunctions.MakeToolTip(saveFileDlg.FileName), null, null, eTooltipColor.Office2007));
					AddRecentEntry(at, true);
					doc.SetUnsavedChanges(false);
					at.CreatedAt = File.GetLastWriteTimeUtc(at.FilePath);
					activeTab.Tag = at;

					savequeryview = FindDataView(activeTab);
					if (savequeryview != null) {
						savequeryview.SetBasePath(newFile);
						savequeryview.OwnerKey = ProfileCombo.Text;
						savequeryview.SaveChanges();
					}
					this.Cursor = Cursors.Default;
					return newFile;
				} catch (Exception saveFileEx) {
					this.Cursor = Cursors.Default;
					MessageBox.Show(StringResources.GetResourceString(-753118206) + saveFileEx.Message, StringResources.GetResourceString(-753118171), MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
				return string.Empty;
			}
			if (doc is EditorTab2) {
				// For any other value of this setting, EditorTab2 falls through to the final empty
				// return.
				if (fileSettings.ReadInteger(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753077697), 1) == 3) {
					string DTCSourceFile = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076146), StringResources.GetResourceString(-753076130));
					string DefaultValueDTCSourceFile = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076065), StringResources.GetResourceString(-753076049));
					string CalibDataDTCSourceFile = fileSettings.ReadString(StringResources.GetResourceString(-753076176), StringResources.GetResourceString(-753076022), StringResources.GetResourceString(-753076006));
					// The three-file export dialog takes the base, text and data extensions from
					// the profile and the editor's current three paths.
					ExportForm dtcSaveDlg = new ExportForm(3);
					dtcSaveDlg.Text = language.GetText(StringResources.GetResourceString(-753087047));
					dtcSaveDlg.SourcePath = ProfileCombo.Text;
					dtcSaveDlg.AppSettings = settings;
					dtcSaveDlg.SetBaseExtension(DTCSourceFile);
					dtcSaveDlg.SetTextExtension(DefaultValueDTCSourceFile);
					dtcSaveDlg.SetDataExtension(CalibDataDTCSourceFile);
					dtcSaveDlg.SetBasePath(((EditorTab2) doc).GetFirstFilePath());
					dtcSaveDlg.SetTextPath(((EditorTab2) doc).GetSecondFilePath());
					dtcSaveDlg.SetDataPath(((EditorTab2) doc).GetThirdFilePath());
					if (dtcSaveDlg.ShowDialog() == DialogResult.OK) {
						// Each name gets its fixed extension. An empty folder falls back to
						// DefProjPath, and a name without a directory gets its folder and a
						// separator prepended. Example: base name "job", extension ".a" and an
						// empty folder give DefProjPath + separator + "job.a".
						string newFile = dtcSaveDlg.GetBaseName() + DTCSourceFile;
						string newDefaultDTCFile = dtcSaveDlg.GetTextName() + DefaultValueDTCSourceFile;
						string newCalibDTCFile = dtcSaveDlg.GetDataName() + CalibDataDTCSourceFile;
						string mainFolder = dtcSaveDlg.GetBaseFolder();
						string defaultFolder = dtcSaveDlg.GetTextFolder();
						string calibFolder = dtcSaveDlg.GetDataFolder();
						string DefProjPath = fileSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753104392), StringResources.GetResourceString(-753103360));
						if (string.IsNullOrEmpty(mainFolder)) {
							mainFolder = DefProjPath;
						}
						if (string.IsNullOrEmpty(defaultFolder)) {
							defaultFolder = DefProjPath;
						}
						if (string.IsNullOrEmpty(calibFolder)) {
							calibFolder = DefProjPath;
						}
						if (Path.GetDirectoryName(newFile) == string.Empty) {
							newFile = AppPaths.AppendSeparator(mainFolder) + newFile;
						}
						if (Path.GetDirectoryName(newDefaultDTCFile) == string.Empty) {
							newDefaultDTCFile = AppPaths.AppendSeparator(defaultFolder) + newDefaultDTCFile;
						}
						if (Path.GetDirectoryName(newCalibDTCFile) == string.Empty) {
							newCalibDTCFile = AppPaths.AppendSeparator(calibFolder) + newCalibDTCFile;
						}

						// If any of the three targets exists, the user is asked. Only Yes goes
						// on and overwrites; No and Cancel both abort.
						if (File.Exists(newFile) || File.Exists(newDefaultDTCFile) || File.Exists(newCalibDTCFile)) {
							string msg = StringResources.GetResourceString(-753118820);
							string title = StringResources.GetResourceString(-753118764);
							if (MessageBox.Show(msg, title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation) != DialogResult.Yes) {
								return string.Empty;
							}
						}
						((EditorTab2) doc).SetFirstFilePath(newFile);
						((EditorTab2) doc).SetSecondFilePath(newDefaultDTCFile);
						((EditorTab2) doc).SetThirdFilePath(newCalibDTCFile);
						// The three new paths are set on the editor first; SaveFile is then called
						// with an empty string.
						doc.SaveFile(string.Empty);

						activeTab.Text = StringResources.GetResourceString(-753118582) + Path.GetFileName(newFile) + StringResources.GetResourceString(-753118634) + Path.GetFileName(newDefaultDTCFile) + StringResources.GetResourceString(-753118622) + Path.GetFileName(newCalibDTCFile);

						// Here activeTab.Tag must already be a DocumentTag; there is no null
						// fallback in this branch.
						DocumentTag tag = (DocumentTag)activeTab.Tag;
						tag.FilePath = newFile;
						tag.IsChanged = true;
						tag.Description = ProfileCombo.Text;
						tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);
						// The three paths are joined with a resource separator string.
						return newFile + StringResources.GetResourceString(-753093203) + newDefaultDTCFile + StringResources.GetResourceString(-753093203) + newCalibDTCFile;
					}
				}
			}
			else if (doc is EditorTab3) {
				// Loads the current profile's settings file; DefProjPath is read from it instead
				// of from fileSettings.
				GARDENOR.cSettings profileSettings = new GARDENOR.cSettings(AppPaths.GetSettingsFolder() + ProfileCombo.Text + StringResources.GetResourceString(-753103138));
				// fileCount is fixed at 2, so the blocks guarded by > 2 and > 3 never run. The
				// data and image paths are still passed to the dialog, but only the left and right
				// files get folder fallback and are joined into the result.
				int fileCount = 2;
				string headerExt = Path.GetExtension(((EditorTab3) doc).GetLeftFilePath());
				string footerExt = Path.GetExtension(((EditorTab3) doc).GetRightFilePath());
				string sourceNameExt = Path.GetExtension(((EditorTab3) doc).GetSourceName());
				string sourcePathExt = Path.GetExtension(((EditorTab3) doc).GetSourcePath());
				if (((EditorTab3) doc).GetOption() == DiffControl.DiffMode.TwoWay || ((EditorTab3) doc).GetOption() == DiffControl.DiffMode.ThreeWay || ((EditorTab3) doc).GetOption() == DiffControl.DiffMode.Merge) {
					ExportForm exportDlg = new ExportForm(fileCount);
					exportDlg.Text = language.GetText(StringResources.GetResourceString(-753087047));
					exportDlg.SourcePath = ProfileCombo.Text;
					exportDlg.AppSettings = settings;
					exportDlg.SetBaseExtension(headerExt);
					if (fileCount > 1) {
						exportDlg.SetTextExtension(footerExt);
					}
					if (fileCount > 2) {
						exportDlg.SetDataExtension(sourceNameExt);
					}
					if (fileCount > 3) {
						exportDlg.SetSourceName(sourcePathExt);
					}
					exportDlg.SetBasePath(((EditorTab3) doc).GetLeftFilePath());
					exportDlg.SetTextPath(((EditorTab3) doc).GetRightFilePath());
					exportDlg.SetDataPath(((EditorTab3) doc).GetSourceName());
					exportDlg.SetImagePath(((EditorTab3) doc).GetSourcePath());
					if (exportDlg.ShowDialog() == DialogResult.OK) {
						string headerFile = exportDlg.GetBaseName() + headerExt;
						string footerFile = exportDlg.GetTextName() + footerExt;
						string sourceNameFile = exportDlg.GetDataName() + sourceNameExt;
						string sourcePathFile = exportDlg.GetImageName() + sourcePathExt;
						string headerFolder = exportDlg.GetBaseFolder();
						string footerFolder = exportDlg.GetTextFolder();
						string sourceNameFolder = exportDlg.GetDataFolder();
						string sourcePathFolder = exportDlg.GetImageFolder();
						// Empty folders from the dialog fall back to this profile default.
						string DefProjPath = profileSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753104392), StringResources.GetResourceString(-753103360));
						if (string.IsNullOrEmpty(headerFolder)) {
							headerFolder = DefProjPath;
						}
						if (string.IsNullOrEmpty(footerFolder)) {
							footerFolder = DefProjPath;
						}
						if (string.IsNullOrEmpty(sourceNameFolder)) {
							sourceNameFolder = DefProjPath;
						}
						if (string.IsNullOrEmpty(sourcePathFolder)) {
							sourcePathFolder = DefProjPath;
						}
						if (Path.GetDirectoryName(headerFile) == string.Empty) {
							headerFile = AppPaths.AppendSeparator(headerFolder) + headerFile;
						}
						if (fileCount > 1 && Path.GetDirectoryName(footerFile) == string.Empty) {
							footerFile = AppPaths.AppendSeparator(footerFolder) + footerFile;
						}
						if (fileCount > 2 && Path.GetDirectoryName(sourceNameFile) == string.Empty) {
							sourceNameFile = AppPaths.AppendSeparator(sourceNameFolder) + sourceNameFile;
						}
						if (fileCount > 3 && Path.GetDirectoryName(sourcePathFile) == string.Empty) {
							sourcePathFile = AppPaths.AppendSeparator(sourcePathFolder) + sourcePathFile;
						}

						// As above, only Yes allows an overwrite of existing targets.
						if (File.Exists(headerFile) || File.Exists(footerFile) || File.Exists(sourceNameFile) || File.Exists(sourcePathFile)) {
							string msg = StringResources.GetResourceString(-753118820);
							string title = StringResources.GetResourceString(-753118764);
							if (MessageBox.Show(msg, title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation) != DialogResult.Yes) {
								return string.Empty;
							}
						}
						((EditorTab3) doc).SetLeftFilePath(headerFile);
						((EditorTab3) doc).SetRightFilePath(footerFile);
						((EditorTab3) doc).SetSourceName(sourceNameFile);
						((EditorTab3) doc).SetSourcePath(sourcePathFile);
						doc.SaveFile(string.Empty);

						// The caption shows only the header and footer file names, joined by
						// resource strings.
						activeTab.Text = StringResources.GetResourceString(-753118582) + Path.GetFileName(headerFile) + StringResources.GetResourceString(-753118134) + Path.GetFileName(footerFile);

						DocumentTag tag = (DocumentTag)activeTab.Tag;
						tag.FilePath = headerFile;
						tag.IsChanged = true;
						tag.Description = ProfileCombo.Text;
						tag.CreatedAt = File.GetLastWriteTimeUtc(tag.FilePath);

						// With fileCount 2 this returns header + separator + footer, for example
						// "p/h.l" + separator + "p/f.r".
						string savedFiles = headerFile;
						if (fileCount > 1) {
							savedFiles = savedFiles + StringResources.GetResourceString(-753093203) + footerFile;
						}
						if (fileCount > 2) {
							savedFiles = savedFiles + StringResources.GetResourceString(-753093203) + sourceNameFile;
						}
						if (fileCount > 3) {
							savedFiles = savedFiles + StringResources.GetResourceString(-753093203) + sourcePathFile;
						}
						return savedFiles;
					}
				}
			}
			return string.Empty;
		}

		/// <summary>
		/// Under license fallback only a message is shown; otherwise the active tab is saved
		/// through SaveTab.
		/// </summary>
		private void OnSaveClicked(object sender, EventArgs e)
		{
			if (Launcher.IsLicenseFallback) {
				string msg = string.Format(language.GetText(StringResources.GetResourceString(-753117646)), string.Empty);
				string title = string.Format(language.GetText(StringResources.GetResourceString(-753117490)), string.Empty);
				MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return;
			}
			SaveTab(activeTab);
		}

		/// <summary>
		/// Show save as dialog or save tab to existing filename
		/// </summary>
		/// <param name="tab"></param>
		private void SaveTab(TabItem tab)
		{
			// A tab without a tag is silently not saved.
			if(tab.Tag == null) return;
			DocumentTag at = (DocumentTag)tab.Tag;
			IDocumentTab filedoc = GetDocumentFromTab(tab);
			GARDENOR.SqlDataView view = FindDataView(tab);
			// An editor that needs a data view and has none gets a warning and no file save. An
			// existing view with changes is saved first.
			if (filedoc.NeedsDataView()) {
				if(view != null) {
					if (view.HasChanges()) {
						view.SaveChanges();
					}
				} else {
					string msg = string.Format(language.GetText(StringResources.GetResourceString(-753118120)), string.Empty);
					string title = string.Format(language.GetText(StringResources.GetResourceString(-753118054)), string.Empty);
					MessageBox.Show(msg, title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
					return;
				}
			}
			// IsChanged means a path has been assigned, so the file is written to FilePath
			// directly, the unsaved flag is cleared and the timestamp refreshed. Errors are shown
			// in a message box and not rethrown.
			if (at.IsChanged) {
				try {
					if (view != null && view.HasChanges()) {
						view.SaveChanges();
					}
					filedoc.SaveFile(at.FilePath);
					filedoc.SetUnsavedChanges(false);
					at.CreatedAt = File.GetLastWriteTimeUtc(at.FilePath);
					tab.Tag = at;
				} catch (Exception ex) {
					MessageBox.Show(StringResources.GetResourceString(-753118206) + ex.Message, StringResources.GetResourceString(-753118171), MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			} else {
				//show save as dialog
				if (at.FilePath == string.Empty) {
					// With no path yet, save-as starts from a default file name taken from a
					// resource string.
					SaveDocumentAs(filedoc, StringResources.GetResourceString(-753103069));
				} else {
					SaveDocumentAs(filedoc, at.FilePath);
				}
			}
			RefreshCommandStates();
		}

		/// <summary>
		/// Undo needs only an active document and tab. The clipboard and selection commands below
		/// also require the active tab to have a tag.
		/// </summary>
		private void OnUndoClicked(object sender, EventArgs e)
		{
			if (activeDocument == null || activeTab == null) return;
			activeDocument.Undo();
			RefreshCommandStates();
		}

		private void OnCutClicked(object sender, EventArgs e)
		{
			if (activeDocument == null || activeTab == null) return;
			if (activeTab.Tag != null) {
				activeDocument.Cut();
				RefreshCommandStates();
			}
		}

		private void OnCopyClicked(object sender, EventArgs e)
		{
			if (activeDocument == null || activeTab == null) return;
			if (activeTab.Tag != null) {
				activeDocument.Copy();
				RefreshCommandStates();
			}
		}

		private void OnPasteClicked(object sender, EventArgs e)
		{
			if (activeDocument == null || activeTab == null) return;
			if (activeTab.Tag != null) {
				activeDocument.Paste();
				RefreshCommandStates();
			}
		}

		private void OnDeleteSelectionClicked(object sender, EventArgs e)
		{
			if (activeDocument == null || activeTab == null) return;
			if (activeTab.Tag != null) {
				activeDocument.DeleteSelection();
				RefreshCommandStates();
			}
		}

		private void OnSelectAllClicked(object sender, EventArgs e)
		{
			if (activeDocument == null || activeTab == null) return;
			if (activeTab.Tag != null) {
				activeDocument.SelectAll();
				RefreshCommandStates();
			}
		}

		/// <summary>
		/// Keeps one SearchDialog in findForm. It is recreated when missing, disposed or in another
		/// mode. Each call seeds it with the active editor's selected text, so activeDocument must
		/// be set and GetEditor must return an editor.
		/// </summary>
		private void OnFindClicked(object sender, EventArgs e)
		{
			if(findForm == null) {
				findForm = new SearchDialog();
				findForm.SetMode(SearchDialog.DialogMode.Find);
				findForm.Show(this);
				findForm.SetSearchText(activeDocument.GetEditor().ActiveTextAreaControl.SelectionManager.SelectedText);
				return;
			}
			// A dialog recreated here has not been shown, so the Visible check below shows it.
			if (findForm.IsDisposed == true) {
				findForm = new SearchDialog();
				findForm.SetMode(SearchDialog.DialogMode.Find);
			}

			if (findForm.GetMode() != SearchDialog.DialogMode.Find) {
				findForm = new SearchDialog();
				findForm.SetMode(SearchDialog.DialogMode.Find);
			}
			if(findForm.Visible == false) {
				findForm.Show(this);
				findForm.SetSearchText(activeDocument.GetEditor().ActiveTextAreaControl.SelectionManager.SelectedText);
				return;
			}
			findForm.SetSearchText(activeDocument.GetEditor().ActiveTextAreaControl.SelectionManager.SelectedText);
		}

		/// <summary>
		/// Copies WordWrapCheck's state onto ribbon.Expanded.
		/// </summary>
		private void OnRibbonExpandChanged(object sender, EventArgs e)
		{
			ribbon.Expanded = WordWrapCheck.Checked;
		}

		/// <summary>
		/// Copies LineNumbersCheck's state onto ClipboardRibbonBar's visibility.
		/// </summary>
		private void OnToolbarVisibleChanged(object sender, EventArgs e)
		{
			ClipboardRibbonBar.Visible = LineNumbersCheck.Checked;
		}

		/// <summary>
		/// Applies eolMarkersItem's checked state to the active document's end-of-line marker
		/// display.
		/// </summary>
		private void OnWordWrapChanged(object sender, EventArgs e)
		{
			if(activeDocument == null || activeTab == null)return;

			if (activeTab.Tag != null) {
				activeDocument.SetShowEolMarkers(eolMarkersItem.Checked);
			}
		}

		private void OnLineNumbersChanged(object sender, EventArgs e)
		{
			if(activeDocument == null || activeTab == null)return;
			if (activeTab.Tag != null) {
				activeDocument.SetShowLineNumbers(lineNumbersItem.Checked);
			}
		}

		private void OnDocumentReloaded(object sender, EventArgs e)
		{
			if(activeDocument == null || activeTab == null)return;
			if (activeTab.Tag != null) {
				activeDocument.RefreshView();
			}
		}

		/// <summary>
		/// Keeps ProfileCombo and EncodingCombo showing the same text and reloads the profile. The
		/// reload is skipped while a non-EditorTab5 document is active; it runs when there is no
		/// document or an EditorTab5.
		/// </summary>
		private void OnProfileChanged(object sender, EventArgs e)
		{
			// If the sender has the name from this resource string, its text is copied to
			// EncodingCombo; otherwise EncodingCombo's text is copied back to ProfileCombo.
			if(((ComboBoxItem)sender).Name == StringResources.GetResourceString(-753103030)) {
				EncodingCombo.Text = ProfileCombo.Text;
			} else {
				ProfileCombo.Text = EncodingCombo.Text;
			}

			// A running SplitTimer is restarted with a 5000 ms interval; a stopped one stays
			// stopped.
			if(SplitTimer.Enabled){
				SplitTimer.Enabled = false;
				SplitTimer.Interval = 5000;
				SplitTimer.Enabled = true;
			}

			if (activeDocument != null && activeDocument is EditorTab5 == false) {
				return;
			}

			// The profile file path is the settings folder plus the profile name plus a resource
			// suffix. It is loaded, normalized and stored as the last used profile before the name
			// and color slots are read.
			ActiveProfilePath = AppPaths.GetSettingsFolder() + ProfileCombo.Text + StringResources.GetResourceString(-753103138);
			fileSettings = new GARDENOR.cSettings(ActiveProfilePath);
			NormalizeSettings(fileSettings);
			settings.WriteString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753130194), ProfileCombo.Text);
			ProfileName = fileSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753092959), StringResources.GetResourceString(-753092943));
			LoadColorSlots();

			if (activeTab != null) {
				// activeTab.Tag must be a DocumentTag here; its Description records the new
				// profile.
				DocumentTag at = (DocumentTag)activeTab.Tag;
				at.Description = ProfileCombo.Text;
				activeTab.Tag = at;
				if (activeDocument != null) {
					activeDocument.RefreshView();
				}
			}

			RebuildGallery();

			if (RecentRibbonBar.Visible) {
				// The stamp folder is read from an ini file whose location comes from settings.
				// The stamp file name is built from the profile's integer id, which defaults to
				// -1.
				string stampFolder = new cIniFile.clsIniFile(settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137625), string.Empty) + StringResources.GetResourceString(-753132034)).GetString(StringResources.GetResourceString(-753135104), StringResources.GetResourceString(-753135073), string.Empty);
				int profileId = fileSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753077671), -1);
				string stampFile = stampFolder + StringResources.GetResourceString(-753135031) + profileId.ToString() + StringResources.GetResourceString(-753135040);
				if (File.Exists(stampFile)) {
					FileInfo stampInfo = new FileInfo(stampFile);
					// A stamp written within the last two minutes gets one bitmap; an older one
					// gets the other. For example, 90 seconds is 1.5 minutes, which is ≤ 2. If the
					// stamp file is missing, the image is left as it is.
					if ((DateTime.Now - stampInfo.LastWriteTime).TotalMinutes <= 2d) {
						RecentFilesMenu.Image = ImageResources.LoadBitmap020();
						return;
					}
					RecentFilesMenu.Image = ImageResources.LoadBitmap021();
				}
			}
		}

		#endregion
	}
