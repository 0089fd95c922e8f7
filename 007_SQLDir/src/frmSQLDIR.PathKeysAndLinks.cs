/*
 * Handles actions on the form's file list and folder tree, and converts between real file paths
 * and stored keys. A key replaces the configured document, picture or drawing folder, or the
 * common root, with the prefix $doc$, $pic$, $drawing$ or $root$. The folder settings come from a
 * per-machine .cfg file under NcEditPath. FilenameToConst produces the keys that FilenameToId
 * looks up in NcData and that AddLinkToFile writes to Links. The bwLinks worker reads those keys
 * back, expands the prefixes and adds each linked file as a child node under its owner in
 * lvFileView. If a pass fails, the worker restarts itself.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;


using DevComponents.DotNetBar;
using DevComponents.DotNetBar.SuperGrid;
using DevComponents.DotNetBar.SuperGrid.Style;
using DevComponents.DotNetBar.Keyboard;
using System.Drawing.Printing;
using ExpTreeLib;
using GARDENOR;
using cIniFile;

using System.Data;
using System.Text.RegularExpressions;
using System.Data.SQLite;
using DevComponents.AdvTree;



using Microsoft.VisualBasic.FileIO;


namespace SQLDir
{
	public partial class frmSQLDIR : Office2007Form
	{
		/// <summary>
		/// Puts the selected files on the clipboard as a cut, so a paste moves them rather than
		/// copying them, together with each file's database fields.
		/// </summary>
		private void popCut_Click(object sender, EventArgs e) {
			DataObject dobj = new DataObject();

			// "Preferred DropEffect" holds a four-byte little-endian value, and 2 is the shell's
			// move effect.
			byte[] moveEffect = new byte[] {2, 0, 0, 0};
			var stream = new MemoryStream();
			stream.Write(moveEffect, 0, moveEffect.Length);

			StringCollection files = new StringCollection();

			// One field array per selected file, in the same order as the file drop list, carried
			// under the custom "NcDoc" format.
			List<string[]> NcDoc = new List<string[]>();
			//selected items
			foreach (Node SelNode in lvFileView.SelectedNodes) {
				files.Add(((ExtraInfo)SelNode.Tag).RealFilename);
				string[] NcFields;
				NcFields = DBGetFieldData(((ExtraInfo)SelNode.Tag).RealFilename, SelectedMachine, true);
				NcDoc.Add(NcFields);

				// The data object is refilled on every pass, so after the loop it holds the full
				// lists. With nothing selected, it goes to the clipboard with no formats set.
				dobj.SetFileDropList(files);
				dobj.SetData("Preferred DropEffect", stream);
				dobj.SetData("NcDoc", NcDoc);
			}

			Clipboard.SetDataObject(dobj);
		}

		public string SelectedFile { get; set; }
		/// <summary>
		/// Machine name passed to the database lookups, as in popCut_Click.
		/// </summary>
		public string SelectedMachine { get; set; }

		/// <summary>
		/// On a right click, selects the folder under the pointer and opens cmsFolders at that
		/// point.
		/// </summary>
		private void tvFolders_TreeViewMouseUp(object sender, MouseEventArgs e) {
			bool rClick = e.Button == System.Windows.Forms.MouseButtons.Right;
			if (rClick) {
				var p = new System.Drawing.Point(e.X, e.Y);
				tvFolders.TreeView().PointToClient(p);
				TreeNode node = tvFolders.TreeView().GetNodeAt(p);
				if (node != null) {
					// GetNodeAt matches the whole row, so this check keeps the menu to clicks on
					// the node's own label.
					if (node.Bounds.Contains(p)) {
						tvFolders.TreeView().SelectedNode = node;
						cmsFolders.Show(tvFolders.TreeView(), p);
					}
				}
			}
		}

		private void btnNewDoc_Click(object sender, EventArgs e) {

		}

		private void btnFolders_Click(object sender, EventArgs e) {
			frmNcEditFolders fNC = new frmNcEditFolders();
			fNC.ShowDialog();
		}

		private void btnLink_Click(object sender, EventArgs e) {

		}

		/// <summary>
		/// Example: with DocFolder "C:\Docs", the path "c:\docs\Part1.pdf" becomes
		/// "$doc$\Part1.pdf". The match ignores case, and every occurrence of the folder text is
		/// replaced. A path under none of the folders comes back unchanged, apart from separators.
		/// </summary>
		public static string FilenameToConst(string file, string machine) {
			// Missing keys in the CNCProgPath section give empty strings, which disable that
			// prefix.
			string fn = NcEditPath() + machine + ".cfg";
			var ini = new cIniFile.clsIniFile(fn);
			string CommonRoot = CommonRootPath();
			string docs = ini.GetString("CNCProgPath", "DocFolder", "");
			string pics = ini.GetString("CNCProgPath", "PicFolder", "");
			string drawings = ini.GetString("CNCProgPath", "DrawingsFolder", "");

			// The folder tests run in order docs, pics, drawings, root, and the first prefix that
			// matches wins, so a document folder under the common root gets $doc$ rather than
			// $root$. An empty folder setting matches nothing.
			if (!string.IsNullOrEmpty(docs) ? file.ToLower().StartsWith(docs.ToLower()) : false) {
				file = Regex.Replace(file, Regex.Escape(docs), "$doc$", RegexOptions.IgnoreCase);
			} else {
				if (!string.IsNullOrEmpty(pics) ? file.ToLower().StartsWith(pics.ToLower()) : false) {
					file = Regex.Replace(file, Regex.Escape(pics), "$pic$", RegexOptions.IgnoreCase);
				} else {
					if (!string.IsNullOrEmpty(drawings) ? file.ToLower().StartsWith(drawings.ToLower()) : false) {
						file = Regex.Replace(file, Regex.Escape(drawings), "$drawing$", RegexOptions.IgnoreCase);
					} else {
						if (!string.IsNullOrEmpty(CommonRoot) ? file.ToLower().StartsWith(CommonRoot.ToLower()) : false) {
							file = Regex.Replace(file, Regex.Escape(CommonRoot), "$root$", RegexOptions.IgnoreCase);
						}
					}
				}
			}
			// Keys are stored with backslashes, as the listing's SQL expects, on any system.
			return file.Replace(Path.DirectorySeparatorChar, '\\');
		}

		/// <summary>
		/// Reverses FilenameToConst using the same per-machine settings, then turns backslashes
		/// into the platform separator.
		/// </summary>
		public static string ConstToFilename(string file, string machine) {
			string fn = NcEditPath() + machine + ".cfg";
			var ini = new cIniFile.clsIniFile(fn);
			string CommonRoot = CommonRootPath();
			string docs = ini.GetString("CNCProgPath", "DocFolder", "");
			string pics = ini.GetString("CNCProgPath", "PicFolder", "");
			string drawings = ini.GetString("CNCProgPath", "DrawingsFolder", "");

			file = ExpandPath(file, CommonRoot, docs, pics, drawings);

			return file.Replace('\\', Path.DirectorySeparatorChar);
		}

		/// <summary>
		/// Returns the NcData id as a string: "-1" when no row matches the key, or null after the
		/// error message when the database cannot be opened.
		/// </summary>
		public static string FilenameToId(string filename, string machine, bool sameroot) {
			string dbpath = DBPath();
			filename = FilenameToConst(filename, machine);
			int id = -1;
			var dbcon = new SQLiteConnection("Data Source=" + dbpath + ";Version=3;");
			try {
				dbcon.Open();
			} catch (Exception) {
				MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return null;
			}


			SQLiteCommand cmd = dbcon.CreateCommand();
			// With sameroot the key alone identifies the row for any machine; otherwise the
			// machine column must match too.
			if (sameroot) {
				cmd.CommandText = "SELECT id FROM NcData WHERE path=@path";
				cmd.Parameters.AddWithValue("@path", filename);
			} else {
				cmd.CommandText = "SELECT id FROM NcData WHERE path=@path AND Machine=@machine";
				cmd.Parameters.AddWithValue("@path", filename);
				cmd.Parameters.AddWithValue("@machine", machine);
			}

			SQLiteDataReader cmdReader = cmd.ExecuteReader();
			// Only the first matching row is read.
			if (cmdReader.Read()) {
				id = cmdReader.GetInt32(0);
			}
			cmdReader.Close();

			dbcon.Close();

			return id.ToString();
		}

		/// <summary>
		/// Lets the user pick a file to link to RealFilename. On OK, the link is stored with
		/// RealFilename as the owner. The method returns true whether the dialog was accepted or
		/// not.
		/// </summary>
		public static bool ShowLinkForm(string RealFilename, string machine) {
			string fn = NcEditPath() + machine + ".cfg";
			var ini = new cIniFile.clsIniFile(fn);
			string CommonRoot = CommonRootPath();
			string docs = ini.GetString("CNCProgPath", "DocFolder", "");
			string pics = ini.GetString("CNCProgPath", "PicFolder", "");
			string drawings = ini.GetString("CNCProgPath", "DrawingsFolder", "");

			frmLink fLink = new frmLink(RealFilename, docs, pics, drawings);

			if (fLink.ShowDialog() == DialogResult.OK) {
				bool SameRoot = DBGetVar("SameRoot");
				string LinkFile = fLink.LinkFile;
				string Id = FilenameToId(RealFilename, machine, SameRoot);
				AddLinkToFile(RealFilename, machine, SameRoot, LinkFile);
			}
			return true;
		}

		/// <summary>
		/// LinkFilename is the owner whose NcData id the link row gets; file is the linked target.
		/// The id lookup runs on its own connection before this one is opened.
		/// </summary>
		public static void AddLinkToFile(string LinkFilename, string machine, bool SameRoot, string file) {
			string Id = FilenameToId(LinkFilename, machine, SameRoot);

			string fn = NcEditPath() + machine + ".cfg";
			var ini = new cIniFile.clsIniFile(fn);
			string CommonRoot = CommonRootPath();
			string docs = ini.GetString("CNCProgPath", "DocFolder", "");
			string pics = ini.GetString("CNCProgPath", "PicFolder", "");
			string drawings = ini.GetString("CNCProgPath", "DrawingsFolder", "");

			string root = CommonRoot;

			string dbpath = DBPath();
			var dbcon = new SQLiteConnection("Data Source=" + dbpath + ";Version=3;");
			try {
				dbcon.Open();
			} catch (Exception) {
				MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Hand);
				return;
			}

			// A file in the folders is stored under its key (FilenameToConst), in its own case.
			// When the user accepts a file outside the folders, it is stored as a full path
			// without a prefix.
			if ((docs != "" && file.ToLower().StartsWith(docs.ToLower()))
				|| (pics != "" && file.ToLower().StartsWith(pics.ToLower()))
				|| (drawings != "" && file.ToLower().StartsWith(drawings.ToLower()))
				|| (root != "" && file.ToLower().StartsWith(root.ToLower()))) {
				file = FilenameToConst(file, machine);
			} else {
				var result = MessageBox.Show("Filen ligger utanför inställda dokumentmappar. Vill du länka den ändå?", "Varning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning);
				if (result != DialogResult.Yes) {
					dbcon.Close();
					return;
				}
			}

			// Each call inserts a new Links row pairing the owner id with the target.
			SQLiteCommand cmd = dbcon.CreateCommand();
			cmd.CommandText = "INSERT INTO Links (id, file)  VALUES (@id, @file)";
			cmd.Parameters.AddWithValue("@id", Id.ToString());
			cmd.Parameters.AddWithValue("@file", file);
			cmd.ExecuteNonQuery();

			dbcon.Close();
		}

		/// <summary>
		/// Typing a name clears the selection, so btnSend_Click uses the typed name instead of the
		/// selected node.
		/// </summary>
		private void txtFilename_KeyPress(object sender, KeyPressEventArgs e) {
			lvFileView.SelectedNode = null;
		}

		/// <summary>
		/// In Open mode a double click acts as OK, in Save mode it does nothing, and in any other
		/// mode it opens the file for editing.
		/// </summary>
		private void lvFileView_MouseDoubleClick(object sender, MouseEventArgs e) {
			if (_mode == Modes.Open) {
				btnOK_Click(sender, null);
			} else if (_mode == Modes.Save) {
				return; 
			} else {
				btnEditFile_Click(sender, e);
			}
		}

		/// <summary>
		/// Puts a backslash before each listed regex character and copies all others unchanged.
		/// Example: "C:\a.b" becomes "C:\\a\.b".
		/// </summary>
		private static string EscRegex(string s) {
			string escaped = "";

			foreach (char c in s) {
				switch(c) {
					case '[':
					case '(':
					case ')':
					case '{':
					case '$':
					case '*':
					case '+':
					case '?':
					case '\\':
					case '^':
					case '.':
						escaped = escaped + "\\" + c;
						break;

					default:
						escaped = escaped + c;
						break;
				}
			}
			return escaped;
		}

		/// <summary>
		/// For each listed file, reads its linked keys for the machine in cmbMachines and adds a
		/// child node for every link whose file exists. LinksUpdated is set only when the whole
		/// pass finishes.
		/// </summary>
		private void bwLinks_DoWork(object sender, DoWorkEventArgs e) {
			LinksUpdated = false;
			string commonRoot = CommonRootPath();
			try {
				foreach (DevComponents.AdvTree.Node _ParentNode in lvFileView.Nodes) {
					// An early return leaves LinksUpdated false, so the completed handler starts
					// another pass unless Quit is set.
					if (e.Cancel) return;
					if (Quit) return;

					int Id = ((ExtraInfo)_ParentNode.Tag).Id;

					string[] files = DBGetLinkedFiles(Id, cmbMachines.Text.ToString());
					int typ = 0;
					string prefix = "";
					string filenametruncated = "";
					foreach (string file in files) {
						string linkfn = file;						

						// Prefixes are matched case-sensitively in the form FilenameToConst writes
						// them. When a folder setting is null, its prefix falls through to the
						// last branch, and the key is used as a path. Example: "$pic$\p.jpg" with
						// _pics "D:\Pics" becomes "D:\Pics\p.jpg".
						if (_docs!=null && file.StartsWith("$doc$")) {
							typ = (int)Typ.Doc;
							prefix = "";
							linkfn = file.Replace("$doc$", _docs);
							filenametruncated = TruncPath(linkfn, _docs);
						} else if (_pics!=null && file.StartsWith("$pic$")) {
							typ = (int)Typ.Pic;
							prefix = "";
							linkfn = file.Replace("$pic$", _pics);
							filenametruncated = TruncPath(linkfn, _pics);
						} else if (_drawings != null && file.StartsWith("$drawing$")) {
							typ = (int)Typ.Drawing;
							prefix = "";
							linkfn = file.Replace("$drawing$", _drawings);
							filenametruncated = TruncPath(linkfn, _drawings);
						} else if (file.StartsWith("$root$")) {
							typ = (int)Typ.Nc;
							prefix = "";
							linkfn = file.Replace("$root$", commonRoot);
							filenametruncated = TruncPath(linkfn, commonRoot);
						} else {
							typ = FileToTyp(file);
							prefix = "";
							linkfn = file;
							filenametruncated = Path.GetFileName(linkfn);
						}
						
						// The key keeps the file name part unchanged, so the title and extension
						// match those of the expanded path.
						string title = Path.GetFileNameWithoutExtension(file);
						string extension = Path.GetExtension(file);

						var myNode = new Node();
						myNode.Tag = new ExtraInfo(linkfn, typ);
						myNode.ImageIndex = typ;
						myNode.Text = title;

						System.IO.FileInfo linkInfo = new System.IO.FileInfo(linkfn);
						// Links whose file is not on disk get no node.
						if (linkInfo.Exists) {
							// The stored key, not the expanded path, is passed along with the
							// file's size and local write time, and fields[0] becomes the node's
							// id.
							string[] fields = DBGetFieldDataWithAdd(file, cmbMachines.Text.ToString(), SameRoot, prefix, linkInfo.Length, TimeZone.CurrentTimeZone.ToLocalTime(linkInfo.LastWriteTime));						

							bool FirstField = true;
							((ExtraInfo)myNode.Tag).Id = Convert.ToInt32(fields[0]);
							// fields[0] is the id and is skipped. The rest become cells, followed
							// by size, time and extension. ProcessLinks relies on this order when
							// it writes the third- and second-to-last cells.
							foreach (string field in fields) {
								if (FirstField) {
									FirstField = false;
								} else {
									myNode.Cells.Add(new Cell(field));
								}
							}

							myNode.Cells.Add(new Cell(linkInfo.Length.ToString("0")));
							myNode.Cells.Add(new Cell(TimeZone.CurrentTimeZone.ToLocalTime(linkInfo.LastWriteTime).ToString()));


							myNode.Cells.Add(new Cell(extension));
							_ParentNode.Nodes.Add(myNode);
						}
					}
				}
				LinksUpdated = true;
			} catch (Exception) {
				LinksUpdated = false;
			}
		}

		/// <summary>
		/// The default cursor comes back only when bwDetails is not busy either.
		/// </summary>
		private void bwLinks_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e) {
			if (!bwDetails.IsBusy) { 
				Cursor = Cursors.Default;
			}

			// A failed or cancelled pass restarts the worker. This repeats until a pass completes
			// or Quit is set.
			if (!LinksUpdated && !Quit) {
				Console.WriteLine("Restart Links");
				bwLinks.RunWorkerAsync();
			}
		}

		private void tsddbMachines_Click(object sender, EventArgs e) {

		}

		/// <summary>
		/// Turns a comma list into a semicolon list of dotted extensions. Example: "nc,*.txt,,.pdf"
		/// gives ".nc;.txt;.;.pdf", and a lone "*" gives ".*".
		/// </summary>
		private string FixForExt(string filter) {
			string[] extensions = new[] { "" };
			if (filter.IndexOf(',') >= 0) {
				extensions = filter.Split(',');
			} else {
				extensions[0] = filter;
			}

			filter = "";
			for (int i = 0; i < extensions.Length; i++) {
				string ext = extensions[i];
				if (string.IsNullOrEmpty(ext)) {
					ext = ".";
				}
				if (ext.StartsWith(".")) {
					// An extension that already starts with the dot is kept as it is.
				} else if (ext.StartsWith("*") && ext.Length > 1) {
					ext = ext.Substring(1);
				} else {
					ext = "." + ext;
				}
				if (filter.Length > 0) {
					filter = filter + ";";
				}
				filter = filter + ext;
			}
			return filter;
		}

		/// <summary>
		/// Adds a trailing backslash when missing; null or empty gives "". Example: "C:\Nc" gives
		/// "C:\Nc\".
		/// </summary>
		internal static string BSlash(string folder) {
			if (string.IsNullOrEmpty(folder)) return "";
			if (!folder.EndsWith("\\")) {
				return folder + "\\";
			}
			return folder;
		}
		/// <summary>
		/// Removes at most one trailing backslash; null or empty gives "".
		/// </summary>
		internal static string NoBSlash(string folder) {
			if (string.IsNullOrEmpty(folder)) return "";
			if (folder.EndsWith("\\")) {
				folder = folder.Substring(0, folder.Length - 1);
			}
			return folder;
		}

		/// <summary>
		/// Expands, selects and scrolls to the first top-level node whose text equals the file name
		/// part of the converted name.
		/// </summary>
		private void ExpandLv(string selectedfile) {
			string fn = Path.GetFileName(clsFunctions.GDBDIRNametoName(selectedfile));
			foreach (Node pn in lvFileView.Nodes) {
				if (pn.Text == fn) {
					pn.ExpandAll();
					lvFileView.SelectedNode = pn;
					pn.EnsureVisible();
					break;
				}
			}

		}

		private void frmDBDIR_FormClosing(object sender, FormClosingEventArgs e) {
			if (this.WindowState == System.Windows.Forms.FormWindowState.Maximized) {
				// Use the RestoreBounds as the current values will be 0, 0 and the size of the screen
				Settings.WriteInteger("Settings", "FileLeft", RestoreBounds.Left);
				Settings.WriteInteger("Settings", "FileTop", RestoreBounds.Top);
				Settings.WriteInteger("Settings", "FileWidth", RestoreBounds.Width);
				Settings.WriteInteger("Settings", "FileHeight", RestoreBounds.Height);
			} else {
				Settings.WriteInteger("Settings", "FileLeft", Bounds.Left);
				Settings.WriteInteger("Settings", "FileTop", Bounds.Top);
				Settings.WriteInteger("Settings", "FileWidth", Bounds.Width);
				Settings.WriteInteger("Settings", "FileHeight", Bounds.Height);
			}
			// The window state is stored as its enum number, and the database is closed only after
			// the settings are written.
			Settings.WriteInteger("Settings", "FileState", (int) this.WindowState);

			Settings.WriteString("Settings", "SearchWord", txtSearch.Text);
			CloseDB();
		}

		/// <summary>
		/// A selected node takes precedence. Otherwise the typed name is resolved inside the
		/// current tree folder through FindGDBDir. None keeps the modal form open; Retry closes it
		/// with that result.
		/// </summary>
		private void btnSend_Click(object sender, EventArgs e) {
			if (lvFileView.SelectedNode != null) {
				Filename = ((ExtraInfo)lvFileView.SelectedNode.Tag).RealFilename;
			} else {
				Filename = txtFilename.Text;
				Filename = tvFolders.SelectPath + "\\" + clsFunctions.FindGDBDir(tvFolders.SelectPath, Filename, "");
			}
			if (!File.Exists(Filename)) {
				MessageBox.Show("Filen finns inte", "Öppna");
				this.DialogResult = DialogResult.None;
			} else {
				this.DialogResult = DialogResult.Retry;
			}
		}

		private void pnlFilename_Resize(object sender, EventArgs e) {
			// Keeps a 6-pixel margin between the text box and the panel edge.
			txtFilename.Width = pnlFilename.Width - 6;
		}

		/// <summary>
		/// Several selected nodes disable the single-file actions. With one or none, Link, Rename
		/// and New are enabled again, and OK and Send are enabled only in Open mode and Save only
		/// in Save mode.
		/// </summary>
		private void lvFileView_SelectionChanged(object sender, EventArgs e) {
			if (lvFileView.SelectedNodes.Count > 1) {
				btnLink.Enabled = false;
				btnRename.Enabled = false;
				btnNewDoc.Enabled = false;
				btnOK.Enabled = false;
				btnSend.Enabled = false;
				btnSave.Enabled = false;
			} else {
				btnLink.Enabled = true;
				btnRename.Enabled = true;
				btnNewDoc.Enabled = true;
				if (_mode == Modes.Open) {
					btnSend.Enabled = true;
					btnOK.Enabled = true;
				} else if (_mode == Modes.Save) {
					btnSave.Enabled = true;
				}
			}
		}

		private void btnPreview_CheckedChanged(object sender, EventArgs e) {
			// Unchecking only hides the preview; its text is left as it was.
			txtPreview.Visible = biPreview.Checked;
			if (biPreview.Checked && (lvFileView.SelectedNode != null) && (lvFileView.SelectedNode.Tag != null)) {
				txtPreview.Text = Read1024(((ExtraInfo)lvFileView.SelectedNode.Tag).RealFilename);
			}
		}

		/// <summary>
		/// Adds one entry per .cfg file in path, named by the file name without its extension, in
		/// the order GetFiles returns them.
		/// </summary>
		public static void LoadMachines(DevComponents.DotNetBar.ComboBoxItem cbi, string path, string DefMachine, GARDENOR.cSettings Settings) {
			string maskin_grupp = Settings.ReadString("Settings", "NcEditMaskinGrupp", "*");
			string ncnet = Settings.ReadString("Settings", "CncNetPath", "");

			cbi.Items.Clear();

			string[] files = Directory.GetFiles(path, "*.cfg");

			bool first = true;
			foreach (string filepath in files) {
				var ini = new GARDENOR.cSettings(filepath);
				bool bShow = true;

				if (bShow) {
					string machine = Path.GetFileNameWithoutExtension(filepath);
					cbi.Items.Add(machine);

					// The default machine is matched ignoring case. When DefMachine is empty, the
					// first entry is selected; when it names no file, nothing is selected here.
					if ((!string.IsNullOrEmpty(DefMachine)) && (machine.ToLower() == DefMachine.ToLower())) {
						cbi.SelectedIndex = cbi.Items.Count - 1;
					}
					if (string.IsNullOrEmpty(DefMachine) && (first == true)) {
						cbi.SelectedIndex = 0;
						first = false;
					}
				}
			}
		}

		private void frmDBDIR_Shown(object sender, EventArgs e) {
			// With panel2 disabled the machine list is not loaded and the folders button stays as
			// it is.
			if (!panel2.Enabled) return;
			LoadMachines(cmbMachines, NcEditPath(), _SelMachine, Settings);
			btnFolders.Visible = false;
		}

		private void biRefresh_Click(object sender, EventArgs e) {
			DevComponents.AdvTree.Node sn = lvFileView.SelectedNode;
			if (sn != null) {
				// The selected node's text, or an empty string, goes to UpdateFileList with the
				// search word.
				UpdateFileList(txtSearch.Text, sn.Text);
			} else {
				UpdateFileList(txtSearch.Text, "");
			}
		}

		/// <summary>
		/// When called off the UI thread, it reruns itself there through the blocking Invoke. It
		/// then refreshes the size and time cells of each listed file that still exists.
		/// </summary>
		private void ProcessLinks(AdvTree lv, DoWorkEventArgs e) {
			Quit = false;
			if (lvFileView.InvokeRequired) {
				SetProcessLinks d = new SetProcessLinks(ProcessLinks);
				this.Invoke(d, new object[] { lv, e });
			} else {
				string[] strLinkedFiles = new string[0];
				if (!string.IsNullOrEmpty(_path)) {
					strLinkedFiles = Directory.GetFiles(_path);
				}

				try {
					int NodeNo = 0;
					foreach (DevComponents.AdvTree.Node _ParentNode in lvFileView.Nodes) {
						NodeNo++;
						if (e.Cancel) return;

						System.IO.FileInfo fileInfo = new System.IO.FileInfo(((ExtraInfo)_ParentNode.Tag).RealFilename);
						if (fileInfo.Exists) {
							// The extension is the last cell, so size and time sit third- and
							// second-to-last, as bwLinks_DoWork lays them out.
							_ParentNode.Cells[_ParentNode.Cells.Count - 3].Text = fileInfo.Length.ToString("0");
							_ParentNode.Cells[_ParentNode.Cells.Count - 2].Text = TimeZone.CurrentTimeZone.ToLocalTime(fileInfo.LastWriteTime).ToString();
						}
						fileInfo = null;
					}
				} catch (Exception) {
				}
			}
		}
	}
}
