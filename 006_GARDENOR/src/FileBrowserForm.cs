using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using GARDENOR;
using GARDENOR.cLanguage;

/// <summary>
/// Browses the program folder of a machine profile: the profiles in a list, the folders under the
/// profile's program folder in a tree, and the files that match the profile's extension list.
/// GENPROG picks one or more programs to open; SingleFile picks one file.
/// </summary>
public sealed class FileBrowserForm : DevComponents.DotNetBar.Office2007Form
{
	public enum BrowseMode
	{
		SingleFile,
		GENPROG
	}

	private CLanguage language;
	private cSettings settings;
	private string extensionList = string.Empty;
	private string chosenPath = string.Empty;
	private string pendingSelection = string.Empty;
	private string[] selectedPaths;
	private ComboBox profileCombo;
	private TreeView folderTree;
	private ListView fileList;
	private Button okButton;
	private Button cancelButton;

	public FileBrowserForm()
	{
		this.InitializeComponent();
		this.settings = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
		this.language = new CLanguage();
		this.language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483) + this.settings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461)) + StringResources.GetResourceString(-753104447);
		this.language.Translate(this);
		// The same profile list that SettingsForm and MainForm build.
		foreach (string file in Directory.GetFiles(AppPaths.GetDataPath(), StringResources.GetResourceString(-753104422)))
			this.profileCombo.Items.Add(Path.GetFileNameWithoutExtension(file));
	}

	/// <summary>Selects the profile whose program folder is browsed; an unknown name is added to the list.</summary>
	public void SelectProfile(string profile)
	{
		string name = Path.GetFileName(profile ?? string.Empty);
		if (!this.profileCombo.Items.Contains(name))
			this.profileCombo.Items.Add(name);
		this.profileCombo.SelectedItem = name;
	}

	public string GetSelectedProfile()
	{
		return this.profileCombo.Text;
	}

	public void SetBrowseMode(BrowseMode value)
	{
		this.fileList.MultiSelect = value == BrowseMode.GENPROG;
	}

	/// <summary>The profile's extension list, such as ".nc, .h"; only matching files are listed (from Load on).</summary>
	public void SetExtensionList(string extensions)
	{
		this.extensionList = extensions ?? string.Empty;
	}

	/// <summary>The folder shown first, and after OK the folder the files were picked in.</summary>
	public void SetChosenPath(string folder)
	{
		this.chosenPath = folder ?? string.Empty;
	}

	public string GetChosenPath()
	{
		return this.chosenPath;
	}

	/// <summary>The file name selected first, and after OK the first file picked.</summary>
	public void SetPendingSelection(string name)
	{
		this.pendingSelection = name ?? string.Empty;
	}

	public string GetPendingSelection()
	{
		return this.pendingSelection;
	}

	/// <summary>The full paths picked, or null when none was.</summary>
	public string[] GetSelectedPaths()
	{
		return this.selectedPaths;
	}

	/// <summary>The folder whose files are listed.</summary>
	public string GetTreePath()
	{
		return this.folderTree.SelectedNode != null ? (string)this.folderTree.SelectedNode.Tag : this.chosenPath;
	}

	/// <summary>The profile's program folder, the one its save dialogs start in.</summary>
	private string ProfileFolder()
	{
		cSettings profileSettings = new cSettings(AppPaths.GetDataPath() + this.profileCombo.Text + StringResources.GetResourceString(-753103138));
		return profileSettings.ReadString(StringResources.GetResourceString(-753104426), StringResources.GetResourceString(-753104392), string.Empty);
	}

	private void OnProfileChanged(object sender, EventArgs e)
	{
		this.folderTree.Nodes.Clear();
		string root = this.ProfileFolder();
		if (Directory.Exists(root))
			this.folderTree.Nodes.Add(FolderNode(root, root));
		// A folder kept from an earlier browse that is not under the profile folder gets its own root.
		if (Directory.Exists(this.chosenPath) && !IsUnder(this.chosenPath, root))
			this.folderTree.Nodes.Add(FolderNode(this.chosenPath, this.chosenPath));
		TreeNode start = null;
		foreach (TreeNode node in this.folderTree.Nodes)
			start = start ?? this.FindNode(node, this.chosenPath);
		if (start == null && this.folderTree.Nodes.Count > 0)
			start = this.folderTree.Nodes[0];
		this.folderTree.SelectedNode = start;
		this.ListFiles();
	}

	private static bool IsUnder(string folder, string root)
	{
		if (string.IsNullOrEmpty(root))
			return false;
		string full = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar);
		string top = Path.GetFullPath(root).TrimEnd(Path.DirectorySeparatorChar);
		return full.Equals(top, StringComparison.OrdinalIgnoreCase) || full.StartsWith(top + Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase);
	}

	private static TreeNode FolderNode(string path, string text)
	{
		TreeNode node = new TreeNode(text);
		node.Tag = path;
		// A placeholder child makes the node expandable until its folders are read.
		node.Nodes.Add(new TreeNode());
		return node;
	}

	/// <summary>Expands the tree down to a folder and returns its node, or null when it is not in the tree.</summary>
	private TreeNode FindNode(TreeNode node, string folder)
	{
		if (string.IsNullOrEmpty(folder) || !IsUnder(folder, (string)node.Tag))
			return null;
		if (IsUnder((string)node.Tag, folder))
			return node;
		node.Expand();
		foreach (TreeNode child in node.Nodes)
		{
			TreeNode found = this.FindNode(child, folder);
			if (found != null)
				return found;
		}
		return null;
	}

	private void OnBeforeExpand(object sender, TreeViewCancelEventArgs e)
	{
		if (e.Node.Nodes.Count != 1 || e.Node.Nodes[0].Tag != null)
			return;
		e.Node.Nodes.Clear();
		try
		{
			string[] folders = Directory.GetDirectories((string)e.Node.Tag);
			Array.Sort(folders, StringComparer.OrdinalIgnoreCase);
			foreach (string folder in folders)
				e.Node.Nodes.Add(FolderNode(folder, Path.GetFileName(folder)));
		}
		catch (UnauthorizedAccessException)
		{
		}
		catch (IOException)
		{
		}
	}

	private void OnAfterSelect(object sender, TreeViewEventArgs e)
	{
		this.ListFiles();
	}

	private void ListFiles()
	{
		this.fileList.Items.Clear();
		string folder = this.GetTreePath();
		if (string.IsNullOrEmpty(folder) || !Directory.Exists(folder))
			return;
		List<string> files = new List<string>();
		foreach (string pattern in AppPaths.BuildFilterPattern(this.extensionList).Split(';'))
			foreach (string file in Directory.GetFiles(folder, pattern))
				if (!files.Contains(file))
					files.Add(file);
		files.Sort(StringComparer.OrdinalIgnoreCase);
		foreach (string file in files)
		{
			FileInfo info = new FileInfo(file);
			ListViewItem item = new ListViewItem(info.Name);
			item.SubItems.Add(info.Length.ToString());
			item.SubItems.Add(info.LastWriteTime.ToString());
			item.Tag = file;
			this.fileList.Items.Add(item);
			if (string.Equals(info.Name, this.pendingSelection, StringComparison.OrdinalIgnoreCase))
				item.Selected = true;
		}
	}

	private void OnOkClick(object sender, EventArgs e)
	{
		if (this.fileList.SelectedItems.Count == 0)
			return;
		List<string> paths = new List<string>();
		foreach (ListViewItem item in this.fileList.SelectedItems)
			paths.Add((string)item.Tag);
		this.selectedPaths = paths.ToArray();
		this.chosenPath = this.GetTreePath();
		this.pendingSelection = this.fileList.SelectedItems[0].Text;
		this.DialogResult = DialogResult.OK;
		this.Close();
	}

	private void OnFileDoubleClick(object sender, EventArgs e)
	{
		this.OnOkClick(sender, e);
	}

	private void InitializeComponent()
	{
		this.profileCombo = new ComboBox();
		this.folderTree = new TreeView();
		this.fileList = new ListView();
		this.okButton = new Button();
		this.cancelButton = new Button();
		this.SuspendLayout();
		this.profileCombo.DropDownStyle = ComboBoxStyle.DropDownList;
		this.profileCombo.Location = new Point(12, 12);
		this.profileCombo.Name = "profileCombo";
		this.profileCombo.Size = new Size(250, 21);
		this.profileCombo.TabIndex = 0;
		this.profileCombo.SelectedIndexChanged += new EventHandler(this.OnProfileChanged);
		this.folderTree.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left;
		this.folderTree.HideSelection = false;
		this.folderTree.Location = new Point(12, 40);
		this.folderTree.Name = "folderTree";
		this.folderTree.Size = new Size(200, 330);
		this.folderTree.TabIndex = 1;
		this.folderTree.BeforeExpand += new TreeViewCancelEventHandler(this.OnBeforeExpand);
		this.folderTree.AfterSelect += new TreeViewEventHandler(this.OnAfterSelect);
		this.fileList.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
		this.fileList.Columns.Add("Name", 200);
		this.fileList.Columns.Add("Size", 70);
		this.fileList.Columns.Add("Date", 130);
		this.fileList.FullRowSelect = true;
		this.fileList.HideSelection = false;
		this.fileList.Location = new Point(218, 40);
		this.fileList.MultiSelect = false;
		this.fileList.Name = "fileList";
		this.fileList.Size = new Size(420, 330);
		this.fileList.TabIndex = 2;
		this.fileList.View = View.Details;
		this.fileList.DoubleClick += new EventHandler(this.OnFileDoubleClick);
		this.okButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
		this.okButton.Location = new Point(482, 380);
		this.okButton.Name = "okButton";
		this.okButton.Size = new Size(75, 23);
		this.okButton.TabIndex = 3;
		this.okButton.Text = "OK";
		this.okButton.Click += new EventHandler(this.OnOkClick);
		this.cancelButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
		this.cancelButton.DialogResult = DialogResult.Cancel;
		this.cancelButton.Location = new Point(563, 380);
		this.cancelButton.Name = "cancelButton";
		this.cancelButton.Size = new Size(75, 23);
		this.cancelButton.TabIndex = 4;
		this.cancelButton.Text = "Cancel";
		this.AcceptButton = this.okButton;
		this.CancelButton = this.cancelButton;
		this.ClientSize = new Size(650, 415);
		this.Controls.Add(this.profileCombo);
		this.Controls.Add(this.folderTree);
		this.Controls.Add(this.fileList);
		this.Controls.Add(this.okButton);
		this.Controls.Add(this.cancelButton);
		this.Name = "FileBrowserForm";
		this.ShowInTaskbar = false;
		this.StartPosition = FormStartPosition.CenterParent;
		this.Load += new EventHandler(this.OnProfileChanged);
		this.ResumeLayout(false);
	}
}
