/*
 * A Windows Forms dialog that lists saved files grouped by machine and lets the user preview one,
 * move it to a chosen path, or send it to the recycle bin. Each machine is a settings file in the
 * data folder, and its group holds the names AppPaths.GetSortedFileNames returns for the folder
 * stored in that file. The constructor fills the machine drop-down and loads the list. Choosing a
 * machine reloads the list for that name. Selecting a row previews the file and updates the
 * drop-down caption. Each action that changes files ends by rebuilding the list with
 * LoadBackupList(string.Empty).
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using ICSharpCode.TextEditor;
using Microsoft.VisualBasic.FileIO;
using DbDir;
using GARDENOR;

public sealed class FileBrowserForm3 : Form
{
	/// <summary>
	/// InitializeComponent must run first, because both later calls use the controls it creates.
	/// </summary>
	public FileBrowserForm3()
	{
		InitializeComponent();
		// The data folder itself is scanned, so each matching settings file there becomes one menu
		// entry.
		PopulateMachineMenu(categoryBtn, AppPaths.GetDataPath(), null, string.Empty);
		LoadBackupList(string.Empty);
	}

	/// <summary>
	/// True only when AppPaths.GetSortedFileNames returns a non-empty array for the folder stored in this backup's
	/// settings file; null counts as no entries.
	/// </summary>
	public static bool HasEntries(string backupName)
	{
		// Reads the same section and key that LoadBackupList uses for a machine's folder, with an
		// empty-string fallback.
		string[] fileNames = AppPaths.GetSortedFileNames(new cSettings(AppPaths.GetDataPath() + backupName + StringResources.GetResourceString(-753103138)).ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753104392), string.Empty));
		if (fileNames == null)
		{
			return false;
		}
		return fileNames.Length != 0;
	}

	/// <summary>
	/// Rebuilds the list from scratch. Clearing the groups also removes the designer's placeholder
	/// group and item on the first call. The editor is hidden because the file it shows may belong
	/// to a row that no longer exists.
	/// </summary>
	private void LoadBackupList(string category)
	{
		lv_backups.Groups.Clear();
		lv_backups.Items.Clear();
		textEditorControl1.Visible = false;
		if (String.IsNullOrEmpty(category))
		{
			category = StringResources.GetResourceString(-753100275);
		}
		// An empty category falls back to a default pattern resource. A category taken from the
		// menu is a file name without extension, so with the suffix appended it matches that one
		// settings file.
		string[] files = Directory.GetFiles(AppPaths.GetDataPath(), category + StringResources.GetResourceString(-753103138));
		foreach (string path in files)
		{
			cSettings machineSettings = new cSettings(path);
			ListViewGroup listViewGroup = lv_backups.Groups.Add(Path.GetFileNameWithoutExtension(path), Path.GetFileNameWithoutExtension(path));
			string folder = machineSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753104392), string.Empty);
			// A machine with no folder value, or one for which AppPaths.GetSortedFileNames returns null, still
			// gets an empty group header.
			if (!String.IsNullOrEmpty(folder))
			{
				string[] fileNames = AppPaths.GetSortedFileNames(folder);
				if (fileNames != null)
				{
					foreach (string item in fileNames)
					{
						// The first column is the file's last-write time as DateTime.ToString()
						// text. The full path built here is also stored in Tag, and selection,
						// save and delete all read it back from there.
						ListViewItem listViewItem = lv_backups.Items.Add(File.GetLastWriteTime(folder + StringResources.GetResourceString(-753104483) + item).ToString());
						listViewItem.Group = listViewGroup;
						listViewItem.SubItems.Add(item);
						listViewItem.SubItems.Add(AppPaths.FormatFileSize(folder + StringResources.GetResourceString(-753104483) + item, true));
						listViewItem.Tag = folder + StringResources.GetResourceString(-753104483) + item;
					}
				}
			}
		}
		lv_backups.Sort();
	}

	/// <summary>
	/// Returns the picker's filename on OK. On cancel, or on any exception (which is shown in a
	/// message box), it returns string.Empty, and the caller treats that as "do nothing".
	/// </summary>
	private string SelectDbDirFile(string outputFile, string group)
	{
		string result;
		try
		{
			frmDBDIR picker = new frmDBDIR();
			picker.Mode = frmDBDIR.Modes.ModeDbdir;
			picker.DefaultMachine = group;
			picker.Filename = outputFile;
			if (picker.ShowDialog(this) == DialogResult.OK)
			{
				result = picker.Filename;
			}
			else
			{
				result = string.Empty;
			}
		}
		catch (Exception ex)
		{
			string message = String.Format(String.Concat(StringResources.GetResourceString(-753093310), ex.Message), string.Empty);
			string caption = String.Format(StringResources.GetResourceString(-753093277), string.Empty);
			MessageBox.Show(message, caption, MessageBoxButtons.OK, MessageBoxIcon.Hand);
			result = string.Empty;
		}
		return result;
	}

	/// <summary>
	/// Builds the save dialog from this machine's settings file: a filter made of four setting
	/// values, a default extension, and a start folder.
	/// </summary>
	private string SelectSaveFile(string outputFile, string currentMachine)
	{
		cSettings machineSettings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104483) + currentMachine + StringResources.GetResourceString(-753103138));
		SaveFileDialog saveFileDialog = new SaveFileDialog();
		try
		{
			string filter = machineSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103125), StringResources.GetResourceString(-753093234)) + StringResources.GetResourceString(-753093221) + machineSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103125), StringResources.GetResourceString(-753093230));
			filter = filter + StringResources.GetResourceString(-753093203) + machineSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093211), StringResources.GetResourceString(-753093176)) + StringResources.GetResourceString(-753093203) + machineSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093211), StringResources.GetResourceString(-753093154));
			// FileDialog.Filter throws ArgumentException when the string is malformed. The catch
			// then leaves the dialog without a filter instead of failing.
			saveFileDialog.Filter = filter;
		}
		catch (ArgumentException)
		{
		}
		// When the extension setting equals one particular resource value, a fixed extension is
		// used. Otherwise the setting itself becomes DefaultExt.
		if (machineSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103125), StringResources.GetResourceString(-753103091)) == StringResources.GetResourceString(-753093154))
		{
			saveFileDialog.DefaultExt = StringResources.GetResourceString(-753093529);
		}
		else
		{
			saveFileDialog.DefaultExt = machineSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753103125), StringResources.GetResourceString(-753103091));
		}
		saveFileDialog.FileName = Path.GetFileName(outputFile);
		saveFileDialog.InitialDirectory = Path.GetDirectoryName(outputFile);
		// When outputFile has no directory part, the dialog starts in the folder stored in the
		// settings instead.
		if (String.IsNullOrEmpty(saveFileDialog.InitialDirectory))
		{
			saveFileDialog.InitialDirectory = machineSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753104392), StringResources.GetResourceString(-753105287));
		}
		if (saveFileDialog.ShowDialog() == DialogResult.OK)
		{
			return saveFileDialog.FileName;
		}
		return string.Empty;
	}

	private void btnSave_Click(object sender, EventArgs e)
	{
		if (lv_backups.SelectedItems == null || lv_backups.SelectedItems.Count <= 0)
		{
			return;
		}
		// ListViewGroup.ToString returns the group's Header. LoadBackupList set that header to the
		// settings file name without extension, which is the machine name.
		string backupPath = lv_backups.SelectedItems[0].Tag.ToString();
		string machineName = lv_backups.SelectedItems[0].Group.ToString();
		// The mode defaults to 1 when missing. Only the value 2 selects the DbDir picker; any
		// other value uses the save dialog.
		if (new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504)).ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753093144), 1) == 2)
		{
			string targetPath = SelectDbDirFile(backupPath, machineName);
			// The case-insensitive full-path check skips a move onto the same file. Otherwise the
			// file would count as an existing target, be deleted, and leave File.Move with no
			// source.
			if (targetPath != string.Empty && !String.Equals(Path.GetFullPath(targetPath), Path.GetFullPath(backupPath), StringComparison.OrdinalIgnoreCase))
			{
				// Same replace sequence as the save-dialog branch: pass the existing target to
				// AppPaths.KeepBackup first, then delete it, then move the backup in.
				if (File.Exists(targetPath))
				{
					AppPaths.KeepBackup(targetPath, Path.GetDirectoryName(targetPath) + StringResources.GetResourceString(-753093121), 10, false, string.Empty, false);
					File.Delete(targetPath);
				}
				File.Move(backupPath, targetPath);
				LoadBackupList(string.Empty);
			}
		}
		else
		{
			string targetPath = SelectSaveFile(backupPath, machineName);
			if (targetPath != string.Empty && !String.Equals(Path.GetFullPath(targetPath), Path.GetFullPath(backupPath), StringComparison.OrdinalIgnoreCase))
			{
				// Replacing an existing target: AppPaths.KeepBackup is handed the target path and a
				// folder beside it, and only after that returns is the target deleted, so
				// File.Move never finds a file already at the destination (it throws if one
				// exists).
				if (File.Exists(targetPath))
				{
					AppPaths.KeepBackup(targetPath, Path.GetDirectoryName(targetPath) + StringResources.GetResourceString(-753093121), 10, false, string.Empty, false);
					File.Delete(targetPath);
				}
				File.Move(backupPath, targetPath);
				LoadBackupList(string.Empty);
			}
		}
	}

	private void frmClose_Click(object sender, EventArgs e)
	{
		Close();
	}

	/// <summary>
	/// Only changes the drop-down caption; the list is not reloaded. Matching is an exact text
	/// comparison, and when nothing matches, nothing changes.
	/// </summary>
	public void SelectMachine(string machineName)
	{
		foreach (ToolStripItem toolStripItem in categoryBtn.DropDownItems)
		{
			if (toolStripItem.Text == machineName)
			{
				categoryBtn.Text = toolStripItem.Text;
				return;
			}
		}
	}

	/// <summary>
	/// Clearing first drops the designer's placeholder entry. Each entry keeps its file's full path
	/// in Tag, and every click is routed to categoryBtn_Click.
	/// </summary>
	public void PopulateMachineMenu(ToolStripDropDownButton button, string currentMachine, EventHandler function, string currentItem)
	{
		button.DropDownItems.Clear();
		string[] files = Directory.GetFiles(currentMachine, StringResources.GetResourceString(-753096181));
		foreach (string path in files)
		{
			ToolStripItem toolStripItem = button.DropDownItems.Add(Path.GetFileNameWithoutExtension(path));
			toolStripItem.Tag = path;
			toolStripItem.Click += categoryBtn_Click;
		}
	}

	/// <summary>
	/// The entry text is the settings file name without extension, so the reload lists only that
	/// machine's group.
	/// </summary>
	private void categoryBtn_Click(object sender, EventArgs e)
	{
		categoryBtn.Text = ((ToolStripItem)sender).Text;
		LoadBackupList(((ToolStripItem)sender).Text);
	}

	/// <summary>
	/// Closes without moving or deleting anything.
	/// </summary>
	private void btn_discard_Click(object sender, EventArgs e)
	{
		Close();
	}

	protected override void Dispose(bool disposing)
	{
		if (disposing && components != null)
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	/// <summary>
	/// Designer layout and wiring. The placeholder group and item are replaced when the constructor
	/// calls LoadBackupList. Selecting a row loads the file in its Tag into the editor and syncs
	/// the drop-down caption. Delete sends the file to the recycle bin with all shell dialogs;
	/// because UICancelOption.DoNothing is used, a cancel raises no exception and the list is still
	/// rebuilt. The list is added to Controls first so that its Fill docking takes whatever space
	/// the toolbar, editor and button panel leave.
	/// </summary>
	private void InitializeComponent()
	{
		ComponentResourceManager componentResourceManager = new ComponentResourceManager(typeof(FileBrowserForm3));
		lv_backups = new ListView();
		columnHeader_dateTime = new ColumnHeader();
		columnHeader_ActorLabel = new ColumnHeader();
		columnHeader3 = new ColumnHeader();
		toolStrip1 = new ToolStrip();
		toolStripButton1 = new ToolStripButton();
		toolStripSeparator1 = new ToolStripSeparator();
		categoryBtn = new ToolStripDropDownButton();
		toolStripMenuItem1 = new ToolStripMenuItem();
		toolStripSeparator2 = new ToolStripSeparator();
		toolStripDelete = new ToolStripButton();
		toolStripSeparator3 = new ToolStripSeparator();
		btnPanel = new Panel();
		btnSave = new Button();
		btnCancel = new Button();
		textEditorControl1 = new TextEditorControl();
		panel1 = new Panel();
		toolStrip1.SuspendLayout();
		btnPanel.SuspendLayout();
		panel1.SuspendLayout();
		SuspendLayout();
		lv_backups.Columns.AddRange(new ColumnHeader[] { columnHeader_dateTime, columnHeader_ActorLabel, columnHeader3 });
		lv_backups.Dock = DockStyle.Fill;
		lv_backups.FullRowSelect = true;
		lv_backups.GridLines = true;
		ListViewGroup listViewGroup = new ListViewGroup(StringResources.GetResourceString(-753096185), HorizontalAlignment.Left);
		listViewGroup.Header = StringResources.GetResourceString(-753096185);
		listViewGroup.Name = StringResources.GetResourceString(-753096083);
		ListViewGroup listViewGroup2 = new ListViewGroup(StringResources.GetResourceString(-753096173), HorizontalAlignment.Left);
		listViewGroup2.Header = StringResources.GetResourceString(-753096173);
		listViewGroup2.Name = StringResources.GetResourceString(-753096080);
		lv_backups.Groups.AddRange(new ListViewGroup[] { listViewGroup, listViewGroup2 });
		lv_backups.HideSelection = false;
		ListViewItem listViewItem = new ListViewItem(new string[] { StringResources.GetResourceString(-753096159), StringResources.GetResourceString(-753096144), StringResources.GetResourceString(-753096099) }, -1);
		listViewItem.Group = listViewGroup;
		lv_backups.Items.AddRange(new ListViewItem[] { listViewItem });
		lv_backups.Location = new Point(0, 31);
		lv_backups.Name = StringResources.GetResourceString(-753096057);
		lv_backups.Size = new Size(806, 198);
		lv_backups.TabIndex = 0;
		lv_backups.UseCompatibleStateImageBehavior = false;
		lv_backups.View = View.Details;
		lv_backups.SelectedIndexChanged += delegate(object sender, EventArgs e)
		{
			if (lv_backups.SelectedItems != null)
			{
				if (lv_backups.SelectedItems.Count > 0)
				{
					if (lv_backups.SelectedItems[0].Tag != null)
					{
						string path = lv_backups.SelectedItems[0].Tag.ToString();
						textEditorControl1.LoadFile(path);
						textEditorControl1.Visible = true;
					}
					SelectMachine(lv_backups.SelectedItems[0].Group.ToString());
				}
			}
		};
		columnHeader_dateTime.Text = StringResources.GetResourceString(-753096043);
		columnHeader_dateTime.Width = 113;
		columnHeader_ActorLabel.Text = StringResources.GetResourceString(-753092000);
		columnHeader_ActorLabel.Width = 212;
		columnHeader3.Text = StringResources.GetResourceString(-753096017);
		columnHeader3.Width = 381;
		toolStrip1.ImageScalingSize = new Size(24, 24);
		toolStrip1.Items.AddRange(new ToolStripItem[] { toolStripButton1, toolStripSeparator1, categoryBtn, toolStripSeparator2, toolStripDelete, toolStripSeparator3 });
		toolStrip1.Location = new Point(0, 0);
		toolStrip1.Name = StringResources.GetResourceString(-753105990);
		toolStrip1.Size = new Size(806, 31);
		toolStrip1.TabIndex = 7;
		toolStrip1.Text = StringResources.GetResourceString(-753105990);
		toolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image;
		toolStripButton1.Image = ((Image)componentResourceManager.GetObject(StringResources.GetResourceString(-753096001)));
		toolStripButton1.ImageScaling = ToolStripItemImageScaling.None;
		toolStripButton1.ImageTransparentColor = Color.Magenta;
		toolStripButton1.Name = StringResources.GetResourceString(-753095996);
		toolStripButton1.Size = new Size(28, 28);
		toolStripButton1.Text = StringResources.GetResourceString(-753095977);
		toolStripButton1.ToolTipText = StringResources.GetResourceString(-753095940);
		toolStripButton1.Click += delegate(object sender, EventArgs e)
		{
			LoadBackupList(string.Empty);
		};
		toolStripSeparator1.Name = StringResources.GetResourceString(-753095930);
		toolStripSeparator1.Size = new Size(6, 31);
		categoryBtn.DisplayStyle = ToolStripItemDisplayStyle.Text;
		categoryBtn.DropDownItems.AddRange(new ToolStripItem[] { toolStripMenuItem1 });
		categoryBtn.Image = ((Image)componentResourceManager.GetObject(StringResources.GetResourceString(-753095904)));
		categoryBtn.ImageTransparentColor = Color.Magenta;
		categoryBtn.Name = StringResources.GetResourceString(-753095862);
		categoryBtn.Size = new Size(58, 28);
		categoryBtn.Text = StringResources.GetResourceString(-753095842);
		toolStripMenuItem1.Name = StringResources.GetResourceString(-753095827);
		toolStripMenuItem1.Size = new Size(152, 22);
		toolStripMenuItem1.Text = StringResources.GetResourceString(-753095798);
		toolStripSeparator2.Name = StringResources.GetResourceString(-753091873);
		toolStripSeparator2.Size = new Size(6, 31);
		toolStripDelete.DisplayStyle = ToolStripItemDisplayStyle.Image;
		toolStripDelete.Image = ((Image)componentResourceManager.GetObject(StringResources.GetResourceString(-753095781)));
		toolStripDelete.ImageScaling = ToolStripItemImageScaling.None;
		toolStripDelete.ImageTransparentColor = Color.Magenta;
		toolStripDelete.Name = StringResources.GetResourceString(-753095775);
		toolStripDelete.Size = new Size(24, 28);
		toolStripDelete.Text = StringResources.GetResourceString(-753095759);
		toolStripDelete.ToolTipText = StringResources.GetResourceString(-753106165);
		toolStripDelete.Click += delegate(object sender, EventArgs e)
		{
			if (lv_backups.SelectedItems != null)
			{
				if (lv_backups.SelectedItems.Count > 0)
				{
					string path = lv_backups.SelectedItems[0].Tag.ToString();
					lv_backups.SelectedItems[0].Group.ToString();
					FileSystem.DeleteFile(path, UIOption.AllDialogs, RecycleOption.SendToRecycleBin, UICancelOption.DoNothing);
					LoadBackupList(string.Empty);
				}
			}
		};
		toolStripSeparator3.Name = StringResources.GetResourceString(-753095738);
		toolStripSeparator3.Size = new Size(6, 31);
		btnPanel.Controls.Add(panel1);
		btnPanel.Dock = DockStyle.Bottom;
		btnPanel.Location = new Point(0, 427);
		btnPanel.Name = StringResources.GetResourceString(-753106763);
		btnPanel.Size = new Size(806, 70);
		btnPanel.TabIndex = 9;
		btnSave.Location = new Point(13, 19);
		btnSave.Name = StringResources.GetResourceString(-753095712);
		btnSave.Size = new Size(112, 23);
		btnSave.TabIndex = 1;
		btnSave.Text = StringResources.GetResourceString(-753095682);
		btnSave.UseVisualStyleBackColor = true;
		btnSave.Click += btnSave_Click;
		btnCancel.Location = new Point(140, 19);
		btnCancel.Name = StringResources.GetResourceString(-753091824);
		btnCancel.Size = new Size(75, 23);
		btnCancel.TabIndex = 0;
		btnCancel.Text = StringResources.GetResourceString(-753106707);
		btnCancel.UseVisualStyleBackColor = true;
		btnCancel.Click += btn_discard_Click;
		textEditorControl1.Dock = DockStyle.Bottom;
		textEditorControl1.IsDirty = true;
		textEditorControl1.IsReadOnly = false;
		textEditorControl1.Location = new Point(0, 229);
		textEditorControl1.Name = StringResources.GetResourceString(-753106059);
		textEditorControl1.ShowBackgroundLines = false;
		textEditorControl1.Size = new Size(806, 198);
		textEditorControl1.TabIndex = 8;
		textEditorControl1.Text = StringResources.GetResourceString(-753106059);
		textEditorControl1.Visible = false;
		panel1.Controls.Add(btnSave);
		panel1.Controls.Add(btnCancel);
		panel1.Dock = DockStyle.Right;
		panel1.Location = new Point(578, 0);
		panel1.Name = StringResources.GetResourceString(-753106752);
		panel1.Size = new Size(228, 70);
		panel1.TabIndex = 2;
		AutoScaleDimensions = new SizeF(6f, 13f);
		AutoScaleMode = AutoScaleMode.Font;
		ClientSize = new Size(806, 497);
		Controls.Add(lv_backups);
		Controls.Add(textEditorControl1);
		Controls.Add(toolStrip1);
		Controls.Add(btnPanel);
		Name = StringResources.GetResourceString(-753096691);
		ShowIcon = false;
		StartPosition = FormStartPosition.CenterParent;
		Text = StringResources.GetResourceString(-753096678);
		toolStrip1.ResumeLayout(false);
		toolStrip1.PerformLayout();
		btnPanel.ResumeLayout(false);
		panel1.ResumeLayout(false);
		ResumeLayout(false);
		PerformLayout();
	}

	private IContainer components;

	/// <summary>
	/// Each item's Tag holds the full file path, and its group header holds the machine name.
	/// </summary>
	private ListView lv_backups;

	private ColumnHeader columnHeader_dateTime;

	private ColumnHeader columnHeader_ActorLabel;

	private ColumnHeader columnHeader3;

	private ToolStrip toolStrip1;

	private ToolStripButton toolStripButton1;

	private ToolStripSeparator toolStripSeparator1;

	/// <summary>
	/// Its caption shows the current machine, and its entries are rebuilt by PopulateMachineMenu.
	/// </summary>
	private ToolStripDropDownButton categoryBtn;

	private ToolStripMenuItem toolStripMenuItem1;

	private ToolStripSeparator toolStripSeparator2;

	private ToolStripButton toolStripDelete;

	private ToolStripSeparator toolStripSeparator3;

	/// <summary>
	/// Preview of the selected file. It is hidden whenever the list is rebuilt and shown again when
	/// a row with a Tag is selected.
	/// </summary>
	private TextEditorControl textEditorControl1;

	private Panel btnPanel;

	private Button btnSave;

	private Button btnCancel;

	private Panel panel1;
}
