/*
 * Shows a modal browser over a remote listing obtained through EntrySource, with a folder tree on
 * the left and a file list on the right, used either to pick a folder or to pick files.
 * ShowWithMode stores the mode and opens the dialog. The Shown handler then reads connection
 * values from the public Settings field, connects, adds a root node and calls LoadFolder.
 * LoadFolder changes the remote directory, lists it and, judging by the first line, passes every
 * line to either the Unix-style or the DOS-style parser, which add child nodes to the tree and
 * items to the list. currentPath and currentNode track the folder last loaded, and the Open and
 * New Folder buttons build on them.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using DevComponents.AdvTree;

public sealed partial class ListingBrowserForm : System.Windows.Forms.Form
{
	/// <summary>SelectFolder picks the target of a send (MainForm names it Send); OpenFile picks files.</summary>
	public enum BrowseMode
	{
		SelectFolder,
		OpenFile,
		Send = SelectFolder
	}

	/// <summary>
	/// Path of the folder last loaded, relative to rootPath: empty at the root, otherwise the
	/// node's Tag followed by its text. Read by Open and New Folder and exposed through
	/// GetCurrentPath.
	/// </summary>
	private string currentPath;
	/// <summary>
	/// Node passed to the latest LoadFolder call; it is reloaded after a new folder is made.
	/// </summary>
	private DevComponents.AdvTree.Node currentNode;
	/// <summary>
	/// Filled by the Open button with one full path per selected list item; Select and Cancel do
	/// not set it.
	/// </summary>
	private string[] results;
	/// <summary>
	/// LoadFolder recognises this node by reference and treats its path as empty, whatever its Tag
	/// holds.
	/// </summary>
	private DevComponents.AdvTree.Node rootNode;
	private System.Drawing.Icon folderIcon;
	/// <summary>
	/// Folder icon with an extra bitmap drawn over it, shared by every folder node the parsers
	/// create.
	/// </summary>
	private System.Drawing.Bitmap folderBitmap;
	private System.Drawing.Icon openFolderIcon;
	private System.Drawing.Icon rootIcon;
	/// <summary>
	/// Must be assigned before the dialog is shown, because the Shown handler reads the root path
	/// and connection values from it and names the root node after its Path.
	/// </summary>
	public GARDENOR.cSettings Settings;
	private GARDENOR.cSettings appSettings;
	private GARDENOR.cLanguage.CLanguage language;
	/// <summary>
	/// Starts with the saved column and order, but is only installed on the list view at the first
	/// column click.
	/// </summary>
	private ListViewItemComparer sorter;
	private bool numericSort;
	/// <summary>
	/// Set by ShowWithMode before ShowDialog; the Shown handler and the list handlers branch on it.
	/// </summary>
	private BrowseMode mode;
	/// <summary>
	/// Prefixed to every path passed to ChangeDirectory; the Shown handler replaces it with a value
	/// from Settings.
	/// </summary>
	private string rootPath = StringResources.GetResourceString(-753094989);
	/// <summary>
	/// Replaced in the Shown handler by CreateEntrySource; if that returns null, the dialog aborts
	/// before any other handler uses it.
	/// </summary>
	private EntrySource source = new EntrySource();
	private string pendingText = string.Empty;

	private System.ComponentModel.IContainer components;
	private System.Windows.Forms.Panel panelMain;
	private System.Windows.Forms.ListView listFiles;
	private System.Windows.Forms.ColumnHeader columnName;
	private System.Windows.Forms.ColumnHeader columnSize;
	private DevComponents.AdvTree.AdvTree treeFolders;
	private DevComponents.AdvTree.Node nodeRoot;
	private DevComponents.AdvTree.NodeConnector nodeConnector;
	private DevComponents.DotNetBar.ElementStyle elementStyle;
	private System.Windows.Forms.Panel panelButtons;
	private System.Windows.Forms.Panel panelExtra;
	private DevComponents.DotNetBar.ButtonX buttonExtra;
	private System.Windows.Forms.Panel panelOpen;
	private DevComponents.DotNetBar.ButtonX buttonOpen;
	private DevComponents.DotNetBar.ButtonX buttonOpenBack;
	private System.Windows.Forms.Panel panelCancel;
	private DevComponents.DotNetBar.ButtonX buttonCancel;
	private System.Windows.Forms.ColumnHeader columnDate;
	private System.Windows.Forms.Panel panelSelect;
	private DevComponents.DotNetBar.ButtonX buttonSelect;
	private System.Windows.Forms.Label labelTitle;
	private System.Windows.Forms.Panel panelNewFolder;
	private DevComponents.DotNetBar.ButtonX buttonNewFolder;
	private DevComponents.DotNetBar.ButtonX buttonNewFolderBack;

	public ListingBrowserForm()
	{
		InitializeComponent();

		appSettings = new GARDENOR.cSettings(AppPaths.GetConfigDirectory() + StringResources.GetResourceString(-753104504));
		language = new GARDENOR.cLanguage.CLanguage();
		language.LanguageFile = Application.StartupPath + StringResources.GetResourceString(-753104483)
			+ appSettings.ReadString(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753104478), StringResources.GetResourceString(-753104461))
			+ StringResources.GetResourceString(-753104447);
		language.Translate(this);

		sorter = new ListViewItemComparer();
		sorter.numericSort = numericSort;
		sorter.SetSortColumn(appSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753097969), 0));
		// The stored integer is cast straight to SortOrder, so the default 2 means
		// SortOrder.Descending.
		sorter.SetSortOrder((SortOrder)appSettings.ReadInteger(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753097954), 2));

		// The wait cursor stays on until the Shown handler has either connected and listed the
		// root or failed.
		Application.UseWaitCursor = true;
		this.UseWaitCursor = true;
	}

	public string[] GetResults()
	{
		return results;
	}

	public void SetResults(string[] value)
	{
		results = value;
	}

	public string GetCurrentPath()
	{
		return currentPath;
	}

	public void SetCurrentPath(string value)
	{
		currentPath = value;
	}

	public string GetPendingText()
	{
		return pendingText;
	}

	public void SetPendingText(string value)
	{
		pendingText = value;
	}

	/// <summary>
	/// The mode must be stored before ShowDialog, because the Shown handler, raised during
	/// ShowDialog, reads it to choose the visible buttons and titles.
	/// </summary>
	public DialogResult ShowWithMode(IWin32Window owner, BrowseMode browseMode)
	{
		mode = browseMode;
		return ShowDialog(owner);
	}

	/// <summary>
	/// Reads host, port, user and password from one Settings section and passes them with a fixed
	/// 20. Any exception, such as a port Convert.ToInt32 cannot parse, is swallowed and yields
	/// null, which the Shown handler treats like a failed connect.
	/// </summary>
	private EntrySource CreateEntrySource()
	{
		try
		{
			string host = Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753096786), StringResources.GetResourceString(-753094949));
			string port = Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753096772), StringResources.GetResourceString(-753096758));
			string user = Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753096763), StringResources.GetResourceString(-753096749));
			string password = Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753096726), StringResources.GetResourceString(-753096749));
			return new EntrySource(host, user, password, 20, Convert.ToInt32(port));
		}
		catch
		{
		}
		return null;
	}

	/// <summary>
	/// Uses long.TryParse with the current culture, so a leading sign is accepted, while a decimal
	/// point, empty text, null or a value outside the long range gives false.
	/// </summary>
	public static bool IsNumeric(string text)
	{
		long value;
		return long.TryParse(text, out value);
	}

	/// <summary>
	/// Builds one error box from the translated message, a resource string and the source's last
	/// error.
	/// </summary>
	private void ShowConnectionError(string messageKey, string captionKey)
	{
		MessageBox.Show(language.GetText(messageKey) + StringResources.GetResourceString(-753094808) + source.GetLastError(),
			language.GetText(captionKey), MessageBoxButtons.OK, MessageBoxIcon.Hand);
	}

	/// <summary>
	/// Order matters here: the mode picks panels and titles, rootPath and the source come from
	/// Settings, icons are prepared, and the root node is added and loaded only after Connect
	/// succeeds. If the source is null or Connect fails, the cursor is reset, an error box is shown
	/// and the dialog closes with Abort.
	/// </summary>
	private void ListingBrowserForm_Shown(object sender, EventArgs e)
	{
		if (mode == BrowseMode.SelectFolder)
		{
			panelOpen.Visible = false;
			panelSelect.Visible = true;
			panelNewFolder.Visible = true;
			buttonSelect.Enabled = true;
			this.Text = language.GetText(StringResources.GetResourceString(-753097843));
			labelTitle.Text = language.GetText(StringResources.GetResourceString(-753097839));
			this.Icon = ImageResources.LoadIcon05();
		}
		else if (mode == BrowseMode.OpenFile)
		{
			panelOpen.Visible = true;
			panelSelect.Visible = false;
			panelNewFolder.Visible = false;
			buttonOpen.Enabled = false;
			this.Text = language.GetText(StringResources.GetResourceString(-753097938));
			labelTitle.Text = language.GetText(StringResources.GetResourceString(-753097931));
			this.Icon = ImageResources.LoadIcon03();
		}

		rootPath = Settings.ReadString(StringResources.GetResourceString(-753095009), StringResources.GetResourceString(-753097716), StringResources.GetResourceString(-753094989));
		source = CreateEntrySource();

		// folderIcon, openFolderIcon and rootIcon are extracted by index from the same
		// resource-named file.
		folderIcon = AppPaths.ExtractIcon(StringResources.GetResourceString(-753097758), 3, false);
		openFolderIcon = AppPaths.ExtractIcon(StringResources.GetResourceString(-753097758), 4, false);
		rootIcon = AppPaths.ExtractIcon(StringResources.GetResourceString(-753097758), 9, false);
		folderBitmap = folderIcon.ToBitmap();
		Graphics.FromImage(folderBitmap).DrawImage(ImageResources.LoadBitmap078(), 4, 2);

		treeFolders.Nodes.Clear();

		if (source == null || !source.Connect())
		{
			Application.UseWaitCursor = false;
			this.UseWaitCursor = false;
			MessageBox.Show(language.GetText(StringResources.GetResourceString(-753097633)) + StringResources.GetResourceString(-753094808) + (source != null ? source.GetLastError() : string.Empty),
				language.GetText(StringResources.GetResourceString(-753094813)), MessageBoxButtons.OK, MessageBoxIcon.Hand);
			DialogResult = DialogResult.Abort;
			Close();
			return;
		}

		// The root node shows the Settings file name without its extension.
		rootNode = new Node(System.IO.Path.GetFileNameWithoutExtension(Settings.Path));
		rootNode.Image = rootIcon.ToBitmap();
		rootNode.Tag = StringResources.GetResourceString(-753094989);
		treeFolders.Nodes.Add(rootNode);
		rootNode.ExpandAll();
		treeFolders.SelectedNode = rootNode;

		source.ChangeDirectory(rootPath);
		LoadFolder(rootNode);

		Application.UseWaitCursor = false;
		this.UseWaitCursor = false;
	}

	/// <summary>
	/// Repeats Replace until the first resource string no longer occurs in the text; callers then
	/// split the result on single spaces.
	/// </summary>
	private static string CollapseSeparators(string text)
	{
		while (text.Contains(StringResources.GetResourceString(-753098681)))
		{
			text = text.Replace(StringResources.GetResourceString(-753098681), StringResources.GetResourceString(-753093541));
		}
		return text;
	}

	/// <summary>
	/// Lines are tokenised on single spaces after collapsing repeated separators, into at most nine
	/// fields so that the name, the last field, keeps any spaces inside it. Each other field is
	/// taken from its offset to the last token, and a line with fewer than five tokens fails the
	/// index lookups and throws.
	/// </summary>
	private void FillFromUnixListing(string[] lines, Node parent, string parentPath, string folderName)
	{
		foreach (string line in lines)
		{
			if (string.IsNullOrEmpty(line))
				continue;

			ListViewItem fileItem = null;
			Node folderNode = null;
			string size = string.Empty;
			string modified = string.Empty;

			// The split is capped at nine fields: permissions, links, owner, group, size, month,
			// day, time-or-year and name.
			string[] parts = CollapseSeparators(line).Split(new char[] { ' ' }, 9);
			// Fields are indexed from the end, so the name is always parts[last]. With nine
			// fields, last is 8, so size is at 4, month at 5, day at 6 and time-or-year at 7.
			int last = parts.Length - 1;

			// A first field starting with one resource string marks a folder and another marks a
			// file. Any other line adds nothing, although its fields are still read.
			if (parts[0].StartsWith(StringResources.GetResourceString(-753097592)))
			{
				string name = parts[last].Trim();
				// Entries whose name equals either of two resource strings are skipped before any
				// node is made.
				if (name == StringResources.GetResourceString(-753093529) || name == StringResources.GetResourceString(-753097576))
					continue;
				folderNode = new Node(name);
				// With S for that resource string, a child of the root gets Tag S and a child of
				// root-level folder a gets S a S. LoadFolder appends the node text, so folder b
				// under a loads as S a S b.
				folderNode.Tag = parentPath + folderName + StringResources.GetResourceString(-753094989);
				folderNode.Image = folderBitmap;
			}
			else if (parts[0].StartsWith(StringResources.GetResourceString(-753097600)))
			{
				fileItem = new ListViewItem(parts[last].Trim());
			}

			string month = parts[last - 3];
			string day = AppPaths.PadNumber(parts[last - 2], 2);
			string timeOrYear = parts[last - 1];
			string sizeText = parts[last - 4];

			// Size and date are filled only when the month field has three characters that
			// IsMonthName accepts; otherwise both stay empty.
			if (month.Length == 3 && IsMonthName(month))
			{
				if (IsNumeric(sizeText))
					size = sizeText;
				try
				{
					CultureInfo culture = new CultureInfo(StringResources.GetResourceString(-753097564));
					DateTime date;
					// A colon in the last date field selects the month-day-time format, otherwise
					// the year-month-day format; both use a culture named by a resource string.
					// Any parse failure stores a fixed resource text instead of a date.
					if (timeOrYear.IndexOf(':') >= 0)
						date = DateTime.ParseExact(month + StringResources.GetResourceString(-753097600) + day + StringResources.GetResourceString(-753093541) + timeOrYear,
							StringResources.GetResourceString(-753097581), culture);
					else
						date = DateTime.ParseExact(timeOrYear + StringResources.GetResourceString(-753097600) + month + StringResources.GetResourceString(-753097600) + day,
							StringResources.GetResourceString(-753097552), culture);
					modified = date.ToString();
				}
				catch (Exception)
				{
					modified = StringResources.GetResourceString(-753095291);
				}
			}

			// Sub-items are added date first, then size, to match the Date and Size columns after
			// Name. Folders go only to the tree.
			if (fileItem != null)
			{
				fileItem.SubItems.Add(modified);
				fileItem.SubItems.Add(size);
				listFiles.Items.Add(fileItem);
			}
			if (folderNode != null)
				parent.Nodes.Add(folderNode);
		}
	}

	/// <summary>
	/// Splits each line into at most four fields so the name keeps its spaces. Field 0 is parsed as
	/// the date, field 1 is not read, and field 2 either equals a resource string marking a folder
	/// or is the size. A line with fewer than three fields throws on parts[2].
	/// </summary>
	private void FillFromDosListing(string[] lines, Node parent, string parentPath, string folderName)
	{
		foreach (string line in lines)
		{
			if (string.IsNullOrEmpty(line))
				continue;

			ListViewItem fileItem = null;
			Node folderNode = null;
			string size = string.Empty;
			string modified = string.Empty;

			string[] parts = CollapseSeparators(line).Split(new char[] { ' ' }, 4);
			int last = parts.Length - 1;

			if (parts[2].Equals(StringResources.GetResourceString(-753097534)))
			{
				string name = parts[last].Trim();
				if (name == StringResources.GetResourceString(-753093529) || name == StringResources.GetResourceString(-753097576))
					continue;
				folderNode = new Node(name);
				folderNode.Tag = parentPath + folderName + StringResources.GetResourceString(-753094989);
				folderNode.Image = folderBitmap;
			}
			else
			{
				fileItem = new ListViewItem(parts[last].Trim());
			}

			string dateText = parts[0];
			string sizeText = parts[2];
			try
			{
				modified = DateTime.Parse(dateText, CultureInfo.InvariantCulture).ToString();
			}
			catch (Exception)
			{
				modified = StringResources.GetResourceString(-753095291);
			}
			// Field 2 is kept as the size only when it parses as a long.
			if (IsNumeric(sizeText))
				size = sizeText;

			if (fileItem != null)
			{
				fileItem.SubItems.Add(modified);
				fileItem.SubItems.Add(size);
				listFiles.Items.Add(fileItem);
			}
			if (folderNode != null)
				parent.Nodes.Add(folderNode);
		}
	}

	/// <summary>
	/// Clears the node's children and the whole list, and sets currentPath and currentNode before
	/// changing directory. When ChangeDirectory fails, it shows an error box and returns false,
	/// leaving the node empty and currentPath already pointing at it.
	/// </summary>
	private bool LoadFolder(Node node)
	{
		treeFolders.BeginUpdate();
		node.Nodes.Clear();
		listFiles.BeginUpdate();
		listFiles.Items.Clear();

		string folderName = node.Text;
		string parentPath = node.Tag.ToString();
		// Non-root nodes switch to the open-folder image when loaded.
		if (node != rootNode)
			node.Image = openFolderIcon.ToBitmap();
		if (node == rootNode)
		{
			parentPath = string.Empty;
			folderName = string.Empty;
		}
		currentPath = parentPath + folderName;
		currentNode = node;

		if (!source.ChangeDirectory(rootPath + parentPath + folderName))
		{
			this.Cursor = Cursors.Default;
			ShowConnectionError(StringResources.GetResourceString(-753097506), StringResources.GetResourceString(-753097461));
			treeFolders.EndUpdate();
			listFiles.EndUpdate();
			return false;
		}

		string[] lines = source.ListDirectory(string.Empty);
		// An empty listing adds nothing. Otherwise the first token of the first line picks the
		// parser: a start matching either Unix marker picks the Unix one, a three-part date token
		// picks the DOS one, and anything else leaves the tree and list empty.
		if (lines.Length != 0)
		{
			string[] parts = CollapseSeparators(lines[0]).Split(' ');
			if (parts[0].StartsWith(StringResources.GetResourceString(-753097592)) || parts[0].StartsWith(StringResources.GetResourceString(-753097600)))
				FillFromUnixListing(lines, node, parentPath, folderName);
			else if (IsDateToken(parts[0]))
				FillFromDosListing(lines, node, parentPath, folderName);
		}

		treeFolders.EndUpdate();
		listFiles.EndUpdate();
		return true;
	}

	/// <summary>
	/// Splits on '-' and falls back to '/' only when there is no '-'; returns true for exactly
	/// three parts. So a-b-c and a/b/c pass, while a-b-c-d and a-b/c fail.
	/// </summary>
	private bool IsDateToken(string text)
	{
		string[] parts = text.Split('-');
		if (parts.Length < 2)
			parts = text.Split('/');
		return parts.Length == 3;
	}

	/// <summary>
	/// Upper-cases the text and compares it with twelve resource strings.
	/// </summary>
	private bool IsMonthName(string text)
	{
		text = text.ToUpper();
		return text == StringResources.GetResourceString(-753097456)
			|| text == StringResources.GetResourceString(-753097436)
			|| text == StringResources.GetResourceString(-753097430)
			|| text == StringResources.GetResourceString(-753097410)
			|| text == StringResources.GetResourceString(-753097406)
			|| text == StringResources.GetResourceString(-753097400)
			|| text == StringResources.GetResourceString(-753097386)
			|| text == StringResources.GetResourceString(-753097380)
			|| text == StringResources.GetResourceString(-753097376)
			|| text == StringResources.GetResourceString(-753097356)
			|| text == StringResources.GetResourceString(-753097350)
			|| text == StringResources.GetResourceString(-753097330);
	}

	/// <summary>
	/// Loads the clicked node, then expands it so its freshly added children show; the cursor shows
	/// AppStarting during the load.
	/// </summary>
	private void treeFolders_NodeClick(object sender, TreeNodeMouseEventArgs e)
	{
		this.Cursor = Cursors.AppStarting;
		LoadFolder(e.Node);
		e.Node.ExpandAll();
		listFiles.EndUpdate();
		this.Cursor = Cursors.Default;
	}

	/// <summary>
	/// Clicking the sorted column turns Ascending into Descending and any other order into
	/// Ascending; a different column starts Ascending. Sorting begins only once the sorter is
	/// assigned here.
	/// </summary>
	private void listFiles_ColumnClick(object sender, ColumnClickEventArgs e)
	{
		if (e.Column == sorter.GetSortColumn())
		{
			if (sorter.GetSortOrder() == SortOrder.Ascending)
				sorter.SetSortOrder(SortOrder.Descending);
			else
				sorter.SetSortOrder(SortOrder.Ascending);
		}
		else
		{
			sorter.SetSortColumn(e.Column);
			sorter.SetSortOrder(SortOrder.Ascending);
		}
		sorter.numericSort = numericSort;
		listFiles.ListViewItemSorter = sorter;
		listFiles.Sort();
	}

	/// <summary>
	/// In OpenFile mode the Open button tracks whether anything is selected. In SelectFolder mode
	/// every selection is undone at once, so the list only shows contents and the answer is the
	/// current folder.
	/// </summary>
	private void listFiles_SelectedIndexChanged(object sender, EventArgs e)
	{
		if (mode == BrowseMode.OpenFile)
		{
			buttonOpen.Enabled = listFiles.SelectedIndices != null && listFiles.SelectedIndices.Count > 0;
			return;
		}
		if (mode == BrowseMode.SelectFolder)
		{
			foreach (ListViewItem item in listFiles.SelectedItems)
				item.Selected = false;
		}
	}

	/// <summary>
	/// Re-enables Open after a click when something is selected in OpenFile mode.
	/// </summary>
	private void listFiles_MouseClick(object sender, MouseEventArgs e)
	{
		if (mode == BrowseMode.OpenFile && listFiles.SelectedIndices != null && listFiles.SelectedIndices.Count > 0)
			buttonOpen.Enabled = true;
	}

	/// <summary>
	/// Disconnects first, then joins currentPath, a resource string and each selected item's text.
	/// At the root currentPath is empty, so each result is that string followed by the item's name.
	/// </summary>
	private void buttonOpen_Click(object sender, EventArgs e)
	{
		source.Disconnect();
		List<string> selected = new List<string>();
		foreach (ListViewItem item in listFiles.SelectedItems)
			selected.Add(currentPath + StringResources.GetResourceString(-753094989) + item.Text);
		SetResults(selected.ToArray());
		DialogResult = DialogResult.OK;
		Close();
	}

	/// <summary>
	/// In OpenFile mode, a double click with a selection acts like the Open button.
	/// </summary>
	private void listFiles_MouseDoubleClick(object sender, MouseEventArgs e)
	{
		if (mode == BrowseMode.OpenFile && listFiles.SelectedItems != null && listFiles.SelectedItems.Count > 0)
			buttonOpen_Click(sender, e);
	}

	/// <summary>
	/// An empty or null answer from the prompt cancels. The current folder is entered again before
	/// MakeDirectory so the new folder is made there, and the node is reloaded to show it; both
	/// failures show the same error as a failed folder load.
	/// </summary>
	private void buttonNewFolder_Click(object sender, EventArgs e)
	{
		InputDialog dialog = new InputDialog();
		string folder = dialog.Prompt(language.GetText(StringResources.GetResourceString(-753098631)), language.GetText(StringResources.GetResourceString(-753098624)),
			language.GetText(StringResources.GetResourceString(-753098607)), language.GetText(StringResources.GetResourceString(-753106222)));
		if (string.IsNullOrEmpty(folder))
			return;

		if (!source.ChangeDirectory(rootPath + currentPath))
		{
			this.Cursor = Cursors.Default;
			ShowConnectionError(StringResources.GetResourceString(-753097506), StringResources.GetResourceString(-753097461));
			treeFolders.EndUpdate();
			listFiles.EndUpdate();
			return;
		}
		if (!source.MakeDirectory(folder))
		{
			this.Cursor = Cursors.Default;
			ShowConnectionError(StringResources.GetResourceString(-753097506), StringResources.GetResourceString(-753097461));
			treeFolders.EndUpdate();
			listFiles.EndUpdate();
			return;
		}
		LoadFolder(currentNode);
	}

	/// <summary>
	/// Disconnects and closes with OK without setting results; the chosen folder remains available
	/// through GetCurrentPath.
	/// </summary>
	private void buttonSelect_Click(object sender, EventArgs e)
	{
		source.Disconnect();
		DialogResult = DialogResult.OK;
		Close();
	}

	/// <summary>
	/// Closes with Cancel; unlike Select and Open, it does not call Disconnect.
	/// </summary>
	private void buttonCancel_Click(object sender, EventArgs e)
	{
		DialogResult = DialogResult.Cancel;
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
	/// Builds the controls: a list with Name, Date and Size columns, a tree docked to its left, and
	/// button panels docked at the bottom. The Shown handler later shows or hides panelOpen,
	/// panelSelect and panelNewFolder, and buttonExtra starts hidden.
	/// </summary>
	private void InitializeComponent()
	{
		this.panelMain = new System.Windows.Forms.Panel();
		this.listFiles = new System.Windows.Forms.ListView();
		this.columnName = new System.Windows.Forms.ColumnHeader();
		this.columnDate = new System.Windows.Forms.ColumnHeader();
		this.columnSize = new System.Windows.Forms.ColumnHeader();
		this.treeFolders = new DevComponents.AdvTree.AdvTree();
		this.nodeRoot = new DevComponents.AdvTree.Node();
		this.nodeConnector = new DevComponents.AdvTree.NodeConnector();
		this.elementStyle = new DevComponents.DotNetBar.ElementStyle();
		this.panelButtons = new System.Windows.Forms.Panel();
		this.panelNewFolder = new System.Windows.Forms.Panel();
		this.buttonNewFolder = new DevComponents.DotNetBar.ButtonX();
		this.buttonNewFolderBack = new DevComponents.DotNetBar.ButtonX();
		this.panelExtra = new System.Windows.Forms.Panel();
		this.buttonExtra = new DevComponents.DotNetBar.ButtonX();
		this.panelSelect = new System.Windows.Forms.Panel();
		this.buttonSelect = new DevComponents.DotNetBar.ButtonX();
		this.panelOpen = new System.Windows.Forms.Panel();
		this.buttonOpen = new DevComponents.DotNetBar.ButtonX();
		this.buttonOpenBack = new DevComponents.DotNetBar.ButtonX();
		this.panelCancel = new System.Windows.Forms.Panel();
		this.buttonCancel = new DevComponents.DotNetBar.ButtonX();
		this.labelTitle = new System.Windows.Forms.Label();
		this.panelMain.SuspendLayout();
		((System.ComponentModel.ISupportInitialize)(this.treeFolders)).BeginInit();
		this.panelButtons.SuspendLayout();
		this.panelNewFolder.SuspendLayout();
		this.panelExtra.SuspendLayout();
		this.panelSelect.SuspendLayout();
		this.panelOpen.SuspendLayout();
		this.panelCancel.SuspendLayout();
		this.SuspendLayout();
		// 
		// panelMain
		// 
		this.panelMain.Controls.Add(this.listFiles);
		this.panelMain.Controls.Add(this.treeFolders);
		this.panelMain.Dock = System.Windows.Forms.DockStyle.Fill;
		this.panelMain.Location = new System.Drawing.Point(10, 52);
		this.panelMain.Name = StringResources.GetResourceString(-753106763);
		this.panelMain.Size = new System.Drawing.Size(794, 405);
		this.panelMain.TabIndex = 13;
		// 
		// listFiles
		// 
		this.listFiles.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.columnName,
			this.columnDate,
			this.columnSize});
		this.listFiles.Dock = System.Windows.Forms.DockStyle.Fill;
		this.listFiles.FullRowSelect = true;
		this.listFiles.GridLines = true;
		this.listFiles.HideSelection = false;
		this.listFiles.Location = new System.Drawing.Point(214, 0);
		this.listFiles.Name = StringResources.GetResourceString(-753098496);
		this.listFiles.Size = new System.Drawing.Size(580, 405);
		this.listFiles.TabIndex = 14;
		this.listFiles.UseCompatibleStateImageBehavior = false;
		this.listFiles.View = System.Windows.Forms.View.Details;
		this.listFiles.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.listFiles_ColumnClick);
		this.listFiles.SelectedIndexChanged += new System.EventHandler(this.listFiles_SelectedIndexChanged);
		this.listFiles.MouseClick += new System.Windows.Forms.MouseEventHandler(this.listFiles_MouseClick);
		this.listFiles.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.listFiles_MouseDoubleClick);
		// 
		// columnName
		// 
		this.columnName.Text = StringResources.GetResourceString(-753091956);
		this.columnName.Width = 242;
		// 
		// columnDate
		// 
		this.columnDate.Text = StringResources.GetResourceString(-753098450);
		this.columnDate.Width = 100;
		// 
		// columnSize
		// 
		this.columnSize.Text = StringResources.GetResourceString(-753098446);
		this.columnSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
		this.columnSize.Width = 102;
		// 
		// treeFolders
		// 
		this.treeFolders.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline;
		this.treeFolders.BackColor = System.Drawing.SystemColors.Window;
		this.treeFolders.BackgroundStyle.Class = StringResources.GetResourceString(-753098415);
		this.treeFolders.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.treeFolders.Dock = System.Windows.Forms.DockStyle.Left;
		this.treeFolders.Font = new System.Drawing.Font(StringResources.GetResourceString(-753091790), 9.75F);
		this.treeFolders.LicenseKey = StringResources.GetResourceString(-753098395);
		this.treeFolders.Location = new System.Drawing.Point(0, 0);
		this.treeFolders.Name = StringResources.GetResourceString(-753098338);
		this.treeFolders.Nodes.AddRange(new DevComponents.AdvTree.Node[] {
			this.nodeRoot});
		this.treeFolders.NodesConnector = this.nodeConnector;
		this.treeFolders.NodeStyle = this.elementStyle;
		this.treeFolders.PathSeparator = StringResources.GetResourceString(-753098321);
		this.treeFolders.Size = new System.Drawing.Size(214, 405);
		this.treeFolders.Styles.Add(this.elementStyle);
		this.treeFolders.TabIndex = 13;
		this.treeFolders.Text = StringResources.GetResourceString(-753098338);
		this.treeFolders.NodeClick += new DevComponents.AdvTree.TreeNodeMouseEventHandler(this.treeFolders_NodeClick);
		// 
		// nodeRoot
		// 
		this.nodeRoot.Expanded = true;
		this.nodeRoot.Name = StringResources.GetResourceString(-753098329);
		this.nodeRoot.Text = StringResources.GetResourceString(-753094989);
		// 
		// nodeConnector
		// 
		this.nodeConnector.LineColor = System.Drawing.SystemColors.ControlText;
		// 
		// elementStyle
		// 
		this.elementStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square;
		this.elementStyle.Name = StringResources.GetResourceString(-753098316);
		this.elementStyle.TextColor = System.Drawing.SystemColors.ControlText;
		// 
		// panelButtons
		// 
		this.panelButtons.Controls.Add(this.panelNewFolder);
		this.panelButtons.Controls.Add(this.panelExtra);
		this.panelButtons.Controls.Add(this.panelSelect);
		this.panelButtons.Controls.Add(this.panelOpen);
		this.panelButtons.Controls.Add(this.panelCancel);
		this.panelButtons.Dock = System.Windows.Forms.DockStyle.Bottom;
		this.panelButtons.Location = new System.Drawing.Point(10, 457);
		this.panelButtons.Name = StringResources.GetResourceString(-753106752);
		this.panelButtons.Size = new System.Drawing.Size(794, 42);
		this.panelButtons.TabIndex = 14;
		// 
		// panelNewFolder
		// 
		this.panelNewFolder.Controls.Add(this.buttonNewFolder);
		this.panelNewFolder.Controls.Add(this.buttonNewFolderBack);
		this.panelNewFolder.Dock = System.Windows.Forms.DockStyle.Left;
		this.panelNewFolder.Location = new System.Drawing.Point(0, 0);
		this.panelNewFolder.Name = StringResources.GetResourceString(-753098280);
		this.panelNewFolder.Padding = new System.Windows.Forms.Padding(5);
		this.panelNewFolder.Size = new System.Drawing.Size(123, 42);
		this.panelNewFolder.TabIndex = 10;
		// 
		// buttonNewFolder
		// 
		this.buttonNewFolder.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.buttonNewFolder.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
		this.buttonNewFolder.Dock = System.Windows.Forms.DockStyle.Fill;
		this.buttonNewFolder.Image = ImageResources.LoadBitmap001();
		this.buttonNewFolder.Location = new System.Drawing.Point(5, 5);
		this.buttonNewFolder.Name = StringResources.GetResourceString(-753098259);
		this.buttonNewFolder.Size = new System.Drawing.Size(113, 32);
		this.buttonNewFolder.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
		this.buttonNewFolder.TabIndex = 2;
		this.buttonNewFolder.Text = StringResources.GetResourceString(-753098253);
		this.buttonNewFolder.Click += new System.EventHandler(this.buttonNewFolder_Click);
		// 
		// buttonNewFolderBack
		// 
		this.buttonNewFolderBack.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.buttonNewFolderBack.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
		this.buttonNewFolderBack.Location = new System.Drawing.Point(5, 10);
		this.buttonNewFolderBack.Name = StringResources.GetResourceString(-753097291);
		this.buttonNewFolderBack.Size = new System.Drawing.Size(75, 23);
		this.buttonNewFolderBack.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
		this.buttonNewFolderBack.TabIndex = 0;
		this.buttonNewFolderBack.Text = StringResources.GetResourceString(-753097200);
		// 
		// panelExtra
		// 
		this.panelExtra.Controls.Add(this.buttonExtra);
		this.panelExtra.Dock = System.Windows.Forms.DockStyle.Right;
		this.panelExtra.Location = new System.Drawing.Point(348, 0);
		this.panelExtra.Name = StringResources.GetResourceString(-753106546);
		this.panelExtra.Padding = new System.Windows.Forms.Padding(5);
		this.panelExtra.Size = new System.Drawing.Size(116, 42);
		this.panelExtra.TabIndex = 8;
		// 
		// buttonExtra
		// 
		this.buttonExtra.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.buttonExtra.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
		this.buttonExtra.Dock = System.Windows.Forms.DockStyle.Fill;
		this.buttonExtra.Location = new System.Drawing.Point(5, 5);
		this.buttonExtra.Name = StringResources.GetResourceString(-753097172);
		this.buttonExtra.Size = new System.Drawing.Size(106, 32);
		this.buttonExtra.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
		this.buttonExtra.TabIndex = 2;
		this.buttonExtra.Text = StringResources.GetResourceString(-753097168);
		this.buttonExtra.Visible = false;
		// 
		// panelSelect
		// 
		this.panelSelect.Controls.Add(this.buttonSelect);
		this.panelSelect.Dock = System.Windows.Forms.DockStyle.Right;
		this.panelSelect.Location = new System.Drawing.Point(464, 0);
		this.panelSelect.Name = StringResources.GetResourceString(-753097125);
		this.panelSelect.Padding = new System.Windows.Forms.Padding(5);
		this.panelSelect.Size = new System.Drawing.Size(110, 42);
		this.panelSelect.TabIndex = 9;
		// 
		// buttonSelect
		// 
		this.buttonSelect.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.buttonSelect.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
		this.buttonSelect.Dock = System.Windows.Forms.DockStyle.Fill;
		this.buttonSelect.Image = ImageResources.LoadBitmap114();
		this.buttonSelect.Location = new System.Drawing.Point(5, 5);
		this.buttonSelect.Name = StringResources.GetResourceString(-753095190);
		this.buttonSelect.Size = new System.Drawing.Size(100, 32);
		this.buttonSelect.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
		this.buttonSelect.TabIndex = 2;
		this.buttonSelect.Text = StringResources.GetResourceString(-753097111);
		this.buttonSelect.Click += new System.EventHandler(this.buttonSelect_Click);
		// 
		// panelOpen
		// 
		this.panelOpen.Controls.Add(this.buttonOpen);
		this.panelOpen.Controls.Add(this.buttonOpenBack);
		this.panelOpen.Dock = System.Windows.Forms.DockStyle.Right;
		this.panelOpen.Location = new System.Drawing.Point(574, 0);
		this.panelOpen.Name = StringResources.GetResourceString(-753097095);
		this.panelOpen.Padding = new System.Windows.Forms.Padding(5);
		this.panelOpen.Size = new System.Drawing.Size(110, 42);
		this.panelOpen.TabIndex = 7;
		// 
		// buttonOpen
		// 
		this.buttonOpen.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.buttonOpen.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
		this.buttonOpen.Dock = System.Windows.Forms.DockStyle.Fill;
		this.buttonOpen.Image = ImageResources.LoadBitmap036();
		this.buttonOpen.Location = new System.Drawing.Point(5, 5);
		this.buttonOpen.Name = StringResources.GetResourceString(-753097100);
		this.buttonOpen.Size = new System.Drawing.Size(100, 32);
		this.buttonOpen.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
		this.buttonOpen.TabIndex = 2;
		this.buttonOpen.Text = StringResources.GetResourceString(-753097081);
		this.buttonOpen.Click += new System.EventHandler(this.buttonOpen_Click);
		// 
		// buttonOpenBack
		// 
		this.buttonOpenBack.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.buttonOpenBack.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
		this.buttonOpenBack.Location = new System.Drawing.Point(5, 10);
		this.buttonOpenBack.Name = StringResources.GetResourceString(-753103012);
		this.buttonOpenBack.Size = new System.Drawing.Size(75, 23);
		this.buttonOpenBack.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
		this.buttonOpenBack.TabIndex = 0;
		this.buttonOpenBack.Text = StringResources.GetResourceString(-753097200);
		// 
		// panelCancel
		// 
		this.panelCancel.BackColor = System.Drawing.Color.Transparent;
		this.panelCancel.Controls.Add(this.buttonCancel);
		this.panelCancel.Dock = System.Windows.Forms.DockStyle.Right;
		this.panelCancel.Location = new System.Drawing.Point(684, 0);
		this.panelCancel.Name = StringResources.GetResourceString(-753097069);
		this.panelCancel.Padding = new System.Windows.Forms.Padding(5);
		this.panelCancel.Size = new System.Drawing.Size(110, 42);
		this.panelCancel.TabIndex = 6;
		// 
		// buttonCancel
		// 
		this.buttonCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
		this.buttonCancel.ColorTable = (DevComponents.DotNetBar.eButtonColor)3;
		this.buttonCancel.Dock = System.Windows.Forms.DockStyle.Fill;
		this.buttonCancel.Location = new System.Drawing.Point(5, 5);
		this.buttonCancel.Name = StringResources.GetResourceString(-753103001);
		this.buttonCancel.Size = new System.Drawing.Size(100, 32);
		this.buttonCancel.Style = (DevComponents.DotNetBar.eDotNetBarStyle)9;
		this.buttonCancel.TabIndex = 0;
		this.buttonCancel.Text = StringResources.GetResourceString(-753102985);
		this.buttonCancel.Click += new System.EventHandler(this.buttonCancel_Click);
		// 
		// labelTitle
		// 
		this.labelTitle.Dock = System.Windows.Forms.DockStyle.Top;
		this.labelTitle.Location = new System.Drawing.Point(10, 10);
		this.labelTitle.Name = StringResources.GetResourceString(-753095103);
		this.labelTitle.Size = new System.Drawing.Size(794, 42);
		this.labelTitle.TabIndex = 15;
		this.labelTitle.Text = StringResources.GetResourceString(-753097042);
		// 
		// ListingBrowserForm
		// 
		this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		this.ClientSize = new System.Drawing.Size(814, 509);
		this.Controls.Add(this.panelMain);
		this.Controls.Add(this.panelButtons);
		this.Controls.Add(this.labelTitle);
		this.Name = StringResources.GetResourceString(-753097278);
		this.Padding = new System.Windows.Forms.Padding(10);
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		this.Text = StringResources.GetResourceString(-753097003);
		this.Shown += new System.EventHandler(this.ListingBrowserForm_Shown);
		this.panelMain.ResumeLayout(false);
		((System.ComponentModel.ISupportInitialize)(this.treeFolders)).EndInit();
		this.panelButtons.ResumeLayout(false);
		this.panelNewFolder.ResumeLayout(false);
		this.panelExtra.ResumeLayout(false);
		this.panelSelect.ResumeLayout(false);
		this.panelOpen.ResumeLayout(false);
		this.panelCancel.ResumeLayout(false);
		this.ResumeLayout(false);
	}
}
