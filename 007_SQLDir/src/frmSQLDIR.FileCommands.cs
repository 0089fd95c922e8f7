/*
 * Handles the file actions of a file-browser form whose list rows are backed by a SQLite table
 * NcData. The form opens the selected file with an editor or viewer chosen per file type, confirms
 * a save or selection, renames, deletes, copies and pastes files, and keeps each row's size and
 * date in step with the disk. Each list node carries an ExtraInfo in its Tag, holding the real
 * path and database id. The handlers read the node, act on disk, then update the database and
 * rebuild the list through UpdateFileList. Copy and paste pass database field arrays along with
 * the file list through a custom "NcDoc" clipboard format.
 */
using System;
using System.Collections.Specialized;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Diagnostics;
using System.Data.SQLite;
using System.IO;
using cIniFile;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using DevComponents.AdvTree;
using ExpTreeLib;
using Microsoft.VisualBasic.FileIO;

namespace SQLDir
{
	public partial class frmSQLDIR : DevComponents.DotNetBar.Office2007Form
	{
		/// <summary>
		/// Opens the selected file according to its type, which is taken from the node's image
		/// index. Each type has a mode in ncedit32.ini: 0 runs the configured program with the
		/// quoted path, and 1 lets the shell open the file with its associated program. For NC
		/// programs, 2 closes the form with DialogResult.Yes and leaves opening the file to the
		/// caller. For pictures, 2 shows the file full screen. A node must be selected, because
		/// SelectedNode is dereferenced without a check.
		/// </summary>
		private void btnEditFile_Click(System.Object sender, System.EventArgs e)
		{
			string filename = ((ExtraInfo)this.lvFileView.SelectedNode.Tag).RealFilename;
			int imagenumber  = this.lvFileView.SelectedNode.ImageIndex;
			Process myprocess;
			
			// The ini file is read on every click, so a change made in the settings takes effect
			// at once. Missing keys give empty paths and mode 0, except DrawingsEdit, which
			// defaults to 1. Mode 0 with an empty path makes Process.Start throw, and the message
			// box reports the error.
			cIniFile.clsIniFile ini = new cIniFile.clsIniFile(NcEditPath() + "ncedit32.ini");
						
			string VisdocPath = ini.GetString("Database" , "Visdocpath" , "");
			int DocEdit =  ini.GetInteger("Database","DocEdit" , 0);
			
			string VisbildPath = ini.GetString("Database" , "Visbildpath" , "");
			int PicEdit = ini.GetInteger("Database" , "PicEdit" , 0);
			
			string EditPath = ini.GetString("Database" , "Editpath" , "");
			int NcEdit = ini.GetInteger("Database" , "NcEdit" , 0);
			
			string DrawingsEditPath = ini.GetString("Database", "DrawingsEditPath", "");
			int DrawingsEdit = ini.GetInteger("Database", "DrawingsEdit", 1); //1=use shell
			
			// An image index that matches no Typ case does nothing, and so does a mode value that
			// has no case.
			switch (imagenumber) {
				case (int)Typ.Nc: // ncprg
					switch (NcEdit) {
						case 0: {
							myprocess = new Process();
							myprocess.StartInfo.FileName = EditPath;
							// The filename is passed in quotes, so a path containing spaces
							// reaches the editor as one argument.
							myprocess.StartInfo.Arguments = "\"" + filename + "\"";
			
							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						// With UseShellExecute and the "open" verb, Windows picks the program from
						// the file's extension association.
						case 1: {
							myprocess = new Process();
							myprocess.StartInfo.UseShellExecute = true;
							myprocess.StartInfo.FileName = filename;
							myprocess.StartInfo.Arguments = "";
							myprocess.StartInfo.Verb = "open";
			
							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						// No process is started here; the code that showed this form reads the Yes
						// result and handles the file.
						case 2: {
							this.DialogResult = DialogResult.Yes;
							this.Close();
							break;
						}
					}
					break;
				case (int)Typ.Doc: // documentation
					switch (DocEdit) {
						case 0: {
							myprocess = new Process();
							myprocess.StartInfo.FileName = VisdocPath;
							myprocess.StartInfo.Arguments = "\"" + filename + "\"";
			
							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						case 1: {
							myprocess = new Process();
							myprocess.StartInfo.UseShellExecute = true;
							myprocess.StartInfo.FileName = filename;
							myprocess.StartInfo.Arguments = "";
							myprocess.StartInfo.Verb = "open";
			
							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
					}
					break;
				case (int)Typ.Pic: //images
					switch (PicEdit) {
						case 0: {
							myprocess = new Process();
							myprocess.StartInfo.FileName = VisbildPath;
							myprocess.StartInfo.Arguments = "\"" + filename + "\"";
			
							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						case 1: {
							myprocess = new Process();
							myprocess.StartInfo.UseShellExecute = true;
							myprocess.StartInfo.FileName = filename;
							myprocess.StartInfo.Arguments = "";
							myprocess.StartInfo.Verb = "open";
			
							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						// Runs the Windows image viewer in full screen through rundll32 rather
						// than through a configured program.
						case 2: {
							myprocess = new Process();
							myprocess.StartInfo.UseShellExecute = true;
							myprocess.StartInfo.FileName = @"rundll32.exe";
							myprocess.StartInfo.Arguments = @"shimgvw.dll,ImageView_Fullscreen " + filename;
							myprocess.Start();
							break;
						}
					}
					break;
				case (int)Typ.Drawing: // drawings
					switch (DrawingsEdit) {
						case 0: {
							myprocess = new Process();
							myprocess.StartInfo.FileName = DrawingsEditPath;
							myprocess.StartInfo.Arguments = "\"" + filename + "\"";
			
							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						case 1: {
							myprocess = new Process();
							myprocess.StartInfo.UseShellExecute = true;
							myprocess.StartInfo.FileName = filename;
							myprocess.StartInfo.Arguments = "";
							myprocess.StartInfo.Verb = "open";
			
							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						// Modes 2 and 3 for drawings only show a notice.
						case 2: {
							MessageBox.Show("Inte implementerat ännu");
							break;
						}
						case 3: {
							MessageBox.Show("Inte implementerat ännu");
							break;
						}
					}
					break;
			}
		}
		
		/// <summary>
		/// Checks Drawings and unchecks the other type buttons, so that exactly one type is
		/// checked, then rebuilds the file list.
		/// </summary>
		void btnDrawings_Click(object sender, System.EventArgs e) {
			btnNCProg.Checked = false;
			btnImg.Checked = false;
			btnDoc.Checked = false;
			btnDrawings.Checked = true;
			UpdateFileList();
		}

		/// <summary>
		/// The settings dialog is modal, so LoadSettings runs only after it closes, whatever button
		/// closed it.
		/// </summary>
		void btnSettings_Click(object sender, System.EventArgs e) {
			frmSettings f = new frmSettings();
			f.ShowDialog();
			LoadSettings();
		}
		
		void btnClose_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}
		
		/// <summary>
		/// Unlike btnClose_Click, this sets Cancel first, so the caller can tell the dialog was
		/// dismissed.
		/// </summary>
		void btnCancel_Click(object sender, System.EventArgs e)
		{
			this.DialogResult = DialogResult.Cancel;
			this.Close();
		}
		
		/// <summary>
		/// Returns up to the first 1024 bytes of a file as text for the preview pane. It decodes
		/// them with the system's default code page, and any error returns "". Example: a 300-byte
		/// file gives bytesRead 300, and only those bytes are decoded. A multibyte character split
		/// at byte 1024 may come out garbled.
		/// </summary>
		static internal string Read1024(String Filename) {
			string ret;
			try {
				System.IO.FileStream fs = File.OpenRead(Filename);
			 
				byte[] data = new byte[1024];
			 
				int bytesRead = fs.Read(data, 0, 1024);
			 
				ret = System.Text.Encoding.Default.GetString(data, 0, bytesRead);
			 
				fs.Close();
			} catch (Exception) {
				return "";
			}
			return ret;
		}
		
		/// <summary>
		/// On selection, stores the full path, shows the name and checks the file on disk. The list
		/// holds size in the third-from-last cell and modified time in the second-from-last cell.
		/// When either differs from the disk, both cells and the database row are rewritten.
		/// Example: the cell shows 1200 but the file is now 1250 bytes, so the cells and NcData are
		/// updated. A missing file gets "?" in both cells and is marked as missing.
		/// </summary>
		void lvFileView_CellSelected(object sender, AdvTreeCellEventArgs e) {
			if (this.lvFileView.SelectedNode != null) {
				_FullFilename = NodeToPath(tvFolders.SelectPath, lvFileView.SelectedNode);
				
				this.txtFilename.Text = this.lvFileView.SelectedNode.Text;
				// Puts the caret at the end so the tail of a long name stays visible.
				this.txtFilename.SelectionStart = this.txtFilename.Text.Length;
				
				System.IO.FileInfo fileInfo = new System.IO.FileInfo(((ExtraInfo)this.lvFileView.SelectedNode.Tag).RealFilename);
				
				if (fileInfo.Exists) {
					// If disk size/modified doesn't match database, update
					if (this.lvFileView.SelectedNode.Cells[this.lvFileView.SelectedNode.Cells.Count - 3].Text != fileInfo.Length.ToString("0") || this.lvFileView.SelectedNode.Cells[this.lvFileView.SelectedNode.Cells.Count -2].Text != TimeZone.CurrentTimeZone.ToLocalTime(fileInfo.LastWriteTime).ToString()) {
						UpdateCells(this.lvFileView.SelectedNode, this.lvFileView.SelectedNode.Cells.Count - 3, fileInfo.Length.ToString("0"));
						UpdateCells(this.lvFileView.SelectedNode, this.lvFileView.SelectedNode.Cells.Count - 2, TimeZone.CurrentTimeZone.ToLocalTime(fileInfo.LastWriteTime).ToString());

						DBUpdateSizeDate(((ExtraInfo)this.lvFileView.SelectedNode.Tag).RealFilename, this.cmbMachines.Text, SameRoot, fileInfo.Length, TimeZone.CurrentTimeZone.ToLocalTime(fileInfo.LastWriteTime));
					}
				} else {
					UpdateCells(this.lvFileView.SelectedNode, this.lvFileView.SelectedNode.Cells.Count - 3, "?");
					UpdateCells(this.lvFileView.SelectedNode, this.lvFileView.SelectedNode.Cells.Count - 2, "?");
					MarkCellMissing(this.lvFileView.SelectedNode);
				}
				fileInfo = null;
				// The preview is read only while the preview option is checked, so browsing with
				// it off does not open each file.
				if(this.biPreview.Checked) {
					if(this.lvFileView.SelectedNode.Tag != null) {
						this.txtPreview.Text = Read1024(((ExtraInfo)this.lvFileView.SelectedNode.Tag).RealFilename);
					}
				}
			}
		}
		
		/// <summary>
		/// Writes a file's size and modified time to its NcData row through its own connection. The
		/// path is first converted with FilenameToConst to the form stored in the table. The date
		/// is written as "yyyy-MM-dd HH:mm:ss" and the size as text. If the connection cannot be
		/// opened, a message is shown and nothing is updated.
		/// </summary>
		private static void DBUpdateSizeDate(string file, string machine, bool sameroot, long filelen, DateTime modified) {
			file = FilenameToConst(file, machine);
			
			string dbname;
			
			dbname = DBPath();
			
			SQLiteConnection sqlite_conn;
			sqlite_conn = new SQLiteConnection("Data Source=" + dbname + ";Version=3;");
			
			try {
				sqlite_conn.Open();
			} catch (Exception) {
				MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}
			
			SQLiteCommand sqlite_cmd;
			sqlite_cmd = sqlite_conn.CreateCommand();
			sqlite_cmd.CommandText = "UPDATE NcData SET ";
			
			sqlite_cmd.CommandText += "date=@date, ";
			sqlite_cmd.CommandText += "size=@size";
			sqlite_cmd.Parameters.AddWithValue("@date", modified.ToString("yyyy-MM-dd HH:mm:ss"));
			sqlite_cmd.Parameters.AddWithValue("@size", filelen.ToString());
			sqlite_cmd.Parameters.AddWithValue("@path", file);
			// With sameroot true, the match is on path alone, so rows for every machine with that
			// path get the new size and date. Otherwise the update is limited to the current
			// machine.
			if (sameroot) {
				sqlite_cmd.CommandText += " WHERE path=@path";
			} else {
				sqlite_cmd.CommandText += " WHERE path=@path AND Machine=@machine";
				sqlite_cmd.Parameters.AddWithValue("@machine", machine);
			}
			
			sqlite_cmd.ExecuteNonQuery();
						
			sqlite_conn.Close();
		}
		
		void lvFileView_NodeClick(object sender, TreeNodeMouseEventArgs e) {
			if (this.lvFileView.SelectedNode != null) {
				this.txtFilename.Text = this.lvFileView.SelectedNode.Text;
			}
		}
		
		/// <summary>
		/// Chooses the save target: the selected node's real path if there is one, otherwise the
		/// typed name under the selected folder. The user must confirm an overwrite, and only Yes
		/// continues. EditFields then gets the path, and a null return keeps the form open. A
		/// non-null return becomes _filename and closes the form with OK.
		/// </summary>
		void btnSave_Click(object sender, System.EventArgs e)
		{
			string filename;
			if (this.lvFileView.SelectedNode != null) {
				filename = ((ExtraInfo)this.lvFileView.SelectedNode.Tag).RealFilename;
			} else {
				filename = this.txtFilename.Text;
				
				// An empty result from FindGDBDir means the typed name is joined straight to the
				// folder. Otherwise FindGDBDir's result is joined in its place.
				if (clsFunctions.FindGDBDir(this.tvFolders.SelectPath, filename, "") == "") {
					filename = this.tvFolders.SelectPath + "\\" + this.txtFilename.Text;
				} else {
					filename = this.tvFolders.SelectPath + "\\" + clsFunctions.FindGDBDir(this.tvFolders.SelectPath, filename, "");
				}
			}
			

			if (System.IO.File.Exists(filename)) {
				DialogResult chk = MessageBox.Show("Filen finns redan.\nVill du skriva över den?", "Filen finns redan", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation);
				if(chk == DialogResult.No | chk == DialogResult.Cancel) {
					return;
				}
			}

			_filename = filename;
			string newFilename = EditFields(_filename, this.cmbMachines.Text, "", true);
			if (newFilename != null) {
				_filename = newFilename;
				this.DialogResult = DialogResult.OK;
				this.Close();
			}
		}
		
		/// <summary>
		/// Confirms a selection. For NC programs, it sets Filename and closes with OK only if the
		/// file exists. Other types are opened in their viewer as in btnEditFile_Click, and the
		/// dialog result is left unchanged.
		/// </summary>
		void btnSelect_Click(object sender, System.EventArgs e)
		{
			// With no node selected the typed name is handled as an NC program in case 0.
			int imagenumber  = this.lvFileView.SelectedNode != null ? this.lvFileView.SelectedNode.ImageIndex : 0;
			if (this.lvFileView.SelectedNode != null) { Filename = ((ExtraInfo)this.lvFileView.SelectedNode.Tag).RealFilename; }
			
			Process myprocess;

			cIniFile.clsIniFile ini = new cIniFile.clsIniFile(NcEditPath() + "ncedit32.ini");
			string VisdocPath = ini.GetString("Database" , "Visdocpath" , "");
			int DocEdit =  ini.GetInteger("Database","DocEdit" , 0);
			
			string VisbildPath = ini.GetString("Database" , "Visbildpath" , "");
			int PicEdit = ini.GetInteger("Database" , "PicEdit" , 0);
			
			string EditPath = ini.GetString("Database" , "Editpath" , "");
			int NcEdit = ini.GetInteger("Database" , "NcEdit" , 0);
			
			string DrawingsEditPath = ini.GetString("Database", "DrawingsEditPath", "");
			int DrawingsEdit = ini.GetInteger("Database", "DrawingsEdit", 1); //1=use shell
			
			switch (imagenumber) {
				case (int)Typ.Nc: // ncprg
					if (this.lvFileView.SelectedNode != null) {
						Filename = ((ExtraInfo)this.lvFileView.SelectedNode.Tag).RealFilename;
					} else {
						Filename = this.txtFilename.Text;
						// Unlike the save path, the typed name always goes through FindGDBDir. If
						// that returns "", the path becomes the folder plus a trailing backslash.
						// File.Exists is then false, and the user is told the file does not exist.
						Filename = this.tvFolders.SelectPath + "\\" + clsFunctions.FindGDBDir(this.tvFolders.SelectPath, Filename, "");
					}
					
					if (!System.IO.File.Exists(Filename)) {
						MessageBox.Show("Filen finns inte", "Öppna");
						// None keeps the modal form open so the user can pick again.
						this.DialogResult = DialogResult.None;
					} else {
						this.DialogResult = DialogResult.OK;
					}
					break;
				case (int)Typ.Doc: // documentation
					switch (DocEdit) {
						case 0: {
							myprocess = new Process();
							myprocess.StartInfo.FileName = VisdocPath;
							myprocess.StartInfo.Arguments = "\"" + Filename + "\"";

							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						case 1: {
							myprocess = new Process();
							myprocess.StartInfo.UseShellExecute = true;
							myprocess.StartInfo.FileName = Filename;
							myprocess.StartInfo.Arguments = "";
							myprocess.StartInfo.Verb = "open";

							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
					}
					break;
				case (int)Typ.Pic: //images
					switch (PicEdit) {
						case 0: {
							myprocess = new Process();
							myprocess.StartInfo.FileName = VisbildPath;
							myprocess.StartInfo.Arguments = "\"" + Filename + "\"";

							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						case 1: {
							myprocess = new Process();
							myprocess.StartInfo.UseShellExecute = true;
							myprocess.StartInfo.FileName = Filename;
							myprocess.StartInfo.Arguments = "";
							myprocess.StartInfo.Verb = "open";

							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						case 2: {
							myprocess = new Process();
							myprocess.StartInfo.UseShellExecute = true;
							myprocess.StartInfo.FileName = @"rundll32.exe";
							myprocess.StartInfo.Arguments = @"shimgvw.dll,ImageView_Fullscreen " + Filename;
							myprocess.Start();
							break;
						}
					}
					break;
				case (int)Typ.Drawing: // drawings
					switch (DrawingsEdit) {
						case 0: {
							myprocess = new Process();
							myprocess.StartInfo.FileName = DrawingsEditPath;
							myprocess.StartInfo.Arguments = "\"" + Filename + "\"";
							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						case 1: {
							myprocess = new Process();
							myprocess.StartInfo.UseShellExecute = true;
							myprocess.StartInfo.FileName = Filename;
							myprocess.StartInfo.Arguments = "";
							myprocess.StartInfo.Verb = "open";
							try {
								myprocess.Start();
							} catch (Exception ex) {
								MessageBox.Show(ex.Message,
												"Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							break;
						}
						case 2: {
							MessageBox.Show("Inte implementerat ännu");
							break;
						}
						case 3: {
							MessageBox.Show("Inte implementerat ännu");
							break;
						}
					}
					break;
			}
		}
		
		/// <summary>
		/// Selects a machine only when an item's text matches exactly, with case counting. An
		/// unknown name leaves the current selection as it was.
		/// </summary>
		public void SelectMachine(string Machine) {
			foreach(ComboBoxItem item in this.cmbMachines.Items) {
				if (item.Text == Machine) {
					this.cmbMachines.Text = Machine;
					break;
				}
			}
		}
		
		/// <summary>
		/// Renames the selected file within its own folder. The name comes from frmRename, starting
		/// from the text box. The database row is updated by id only after File.Move succeeds, so a
		/// failed move leaves the row untouched. The list is rebuilt afterwards and positioned on
		/// the new path, whether or not the move worked.
		/// </summary>
		void btnRename_Click(object sender, System.EventArgs e)
		{
			if (this.lvFileView.SelectedNode != null) {
				string txtFile = this.txtFilename.Text;
				
				string fname = ((ExtraInfo)this.lvFileView.SelectedNode.Tag).RealFilename;
				
				string dir = System.IO.Path.GetDirectoryName(((ExtraInfo)this.lvFileView.SelectedNode.Tag).RealFilename);
				
				int Id = ((ExtraInfo)this.lvFileView.SelectedNode.Tag).Id;
				
				frmRename f = new frmRename();
				f.Filename = txtFile;
				if (f.ShowDialog(this) == DialogResult.OK) {
					string pathName = dir + "\\" + f.Filename;
					// An unchanged name skips both the move and the database write.
					if (pathName != fname) {
						try {
							System.IO.File.Move(fname, pathName);
							string fnConst = FilenameToConst(pathName, this.cmbMachines.Text);
							DBRenameFile(Id, fnConst);
						} catch (Exception ex) {
							MessageBox.Show(ex.Message, "Fel vid omdöpning", MessageBoxButtons.OK, MessageBoxIcon.Error);
						}
						UpdateFileList(txtSearch.Text, pathName);
					}
				}
			}
		}
		
		/// <summary>
		/// Asks about each selected file in turn. No or Cancel skips only that file, and the loop
		/// goes on. The file is sent to the Recycle Bin with the shell's dialogs. If the user
		/// cancels there, OperationCanceledException is ignored and the row is kept. A file already
		/// gone from disk only loses its row. The list is rebuilt once at the end.
		/// </summary>
		void btnDelete_Click(object sender, System.EventArgs e)
		{
			if (lvFileView.SelectedNode != null) {
				foreach (Node n in lvFileView.SelectedNodes) {
					string fname = ((ExtraInfo)n.Tag).RealFilename;
					
					if (MessageBox.Show("Vill du ta bort filen " + Path.GetFileName(fname) + "?", "Ta bort", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation) == DialogResult.Yes) {
						if (System.IO.File.Exists(fname)) {
							try {
								Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(fname, UIOption.AllDialogs, RecycleOption.SendToRecycleBin);
								DBRemoveFile(((ExtraInfo)n.Tag).Id);
							} catch (OperationCanceledException) {
							} catch (Exception ex) {
								MessageBox.Show(ex.Message, "Borttagning", MessageBoxButtons.OK, MessageBoxIcon.Error);
							}
						} else {
							DBRemoveFile(((ExtraInfo)n.Tag).Id);
						}
					}
				}
				UpdateFileList(this.txtSearch.Text);
			}
		}
		
		/// <summary>
		/// Deletes a row by id using the shared connection opened by OpenDB, which stays open
		/// afterwards. Returns false without deleting if the database cannot be opened.
		/// </summary>
		bool DBRemoveFile(int id) {
			if (!OpenDB()) { return false; }
			SQLiteCommand cmd;
			cmd = sqlite_conn.CreateCommand();
			cmd.CommandText = "DELETE FROM NcData WHERE id=" + id;
			cmd.ExecuteNonQuery();
			return true;
		}
		
		/// <summary>
		/// Empties the search, rebuilds the unfiltered list and hides the clear button.
		/// </summary>
		void btnClear_Click(object sender, System.EventArgs e)
		{
			txtSearch.Text = "";
			UpdateFileList();
			biClear.Visible = false;
		}
		
		/// <summary>
		/// Shows the clear button only while the search box has text.
		/// </summary>
		void txtSearch_KeyUp(object sender, KeyEventArgs e)
		{
			if (txtSearch.Text != "") {
				biClear.Visible = true;
			} else {
				biClear.Visible = false;
			}
		}
		
		/// <summary>
		/// InputBox returns "" on Cancel, so cancelling and entering an empty name both do nothing.
		/// The tree is refreshed before SelectPath is set, so the new folder is there to be
		/// selected.
		/// </summary>
		void popCreateFolder_Click(object sender, EventArgs e)
		{
			string nFolder =  Microsoft.VisualBasic.Interaction.InputBox("Ange namn för ny mapp", "Ny mapp", "");
			if (nFolder != "") {
				string sp = this.tvFolders.SelectPath;
				try {
					System.IO.Directory.CreateDirectory(sp + "\\" + nFolder);
					this.tvFolders.RefreshTree();
					this.tvFolders.SelectPath = sp + "\\" + nFolder;
				} catch (Exception ex) {
					MessageBox.Show(ex.Message, "Fel vid skapande av mapp", MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			}
		}
		
		/// <summary>
		/// Puts the selected files on the clipboard as a file drop list, so other programs can
		/// paste them. It also adds a "NcDoc" list of each file's database fields, in the same
		/// order as the files. popPaste_Click pairs files and field arrays by that index.
		/// </summary>
		void popCopy_Click(object sender, EventArgs e)
		{
			DataObject dataObj = new DataObject();
			
			// The first byte, 5, is the value popPaste_Click reads as Copy.
			byte[] defaultDropEffectBytes = new byte[] { 5, 0, 0, 0 };
			
			MemoryStream dropEffect = new MemoryStream();
			dropEffect.Write(defaultDropEffectBytes, 0, defaultDropEffectBytes.Length);
			
			System.Collections.Specialized.StringCollection fileList = new StringCollection();
			
			List<string[]> fields = new List<string[]>();
			foreach(Node n in lvFileView.SelectedNodes) {
				fileList.Add(((ExtraInfo)n.Tag).RealFilename);
				string[] fld = DBGetFieldData(((ExtraInfo)n.Tag).RealFilename, this.SelectedMachine, true);
				fields.Add(fld);
				// The data is set again on every pass, and the last pass leaves the full lists.
				dataObj.SetFileDropList(fileList);
				dataObj.SetData("Preferred DropEffect", dropEffect);
				dataObj.SetData("NcDoc", fields);
			}
			
			System.Windows.Forms.Clipboard.SetDataObject(dataObj);
		}
		
		string DBFieldsToString(string realFilename) {
			string[] fields =  DBGetFieldData(realFilename, this.SelectedMachine, true);
			string selfile = realFilename;
			foreach (string s in fields) {
				selfile = selfile + "\u001C" + s;
			}
			return selfile;
		}
		
		/// <summary>
		/// Pastes clipboard files into the selected folder, showing a wait cursor meanwhile. The
		/// first byte of "Preferred DropEffect" picks the action: 2 moves, 5 copies, and a missing
		/// or other value copies. A file whose target path equals its source, compared without
		/// case, is skipped. Pasting into the file's own folder therefore does nothing.
		/// </summary>
		void popPaste_Click(object sender, EventArgs e)
		{
			this.Cursor = Cursors.WaitCursor;
			
			if (System.Windows.Forms.Clipboard.ContainsFileDropList()) {
				IDataObject dataObj = System.Windows.Forms.Clipboard.GetDataObject();
				
				string lastPasted = "";
				
				if (dataObj.GetDataPresent("FileDrop")) {
					int i;
					string path = this.tvFolders.SelectPath + "\\";
					
					FileOpAction = eFileOp.Copy;
					byte[] effect = new byte[] {0, 0, 0};
					// Data from other programs may have no drop effect, and then the zeroed buffer
					// keeps the Copy default.
					MemoryStream dropeffect = (MemoryStream)System.Windows.Forms.Clipboard.GetData("Preferred DropEffect");
					if (dropeffect != null) { dropeffect.Read(effect, 0, effect.Length); }
					
					switch (effect[0]) {
						case 2:
							FileOpAction = eFileOp.Move;
							break;
						case 5:
							FileOpAction = eFileOp.Copy;
							break;
					}
					
					try {
						if (path != "") {
							
							String[] dropfile = (String[])dataObj.GetData(DataFormats.FileDrop);
							// Files copied from other programs carry no "NcDoc" data, so fields
							// stay null and no database row is written for them.
							List<string[]> dropfields = (List<string[]>)dataObj.GetData("NcDoc");
							for (i = 0; i < dropfile.Length; i++) {
								lastPasted = dropfile[i];
								string[] fields = null;
								if (dropfields != null) {
									fields = dropfields[i];
								}
								if (dropfile[i].ToLower() != (path + Path.GetFileName(dropfile[i])).ToLower()) {
									switch (FileOpAction) {
										case eFileOp.Copy:
											// With UICancelOption.DoNothing, cancelling the
											// shell's progress or overwrite dialog skips the file
											// without an exception. The fields are still written
											// for the target path.
											Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(dropfile[i], path + Path.GetFileName(dropfile[i]), Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing);
											if (fields != null) {
												DBUpdateFieldDataEx(path + Path.GetFileName(dropfile[i]), this.SelectedMachine, fields);
											}
											
											break;
										case eFileOp.Move:
											Microsoft.VisualBasic.FileIO.FileSystem.MoveFile(dropfile[i], path + Path.GetFileName(dropfile[i]), Microsoft.VisualBasic.FileIO.UIOption.AllDialogs, Microsoft.VisualBasic.FileIO.UICancelOption.DoNothing);
											if (fields != null) {
												DBUpdateFieldDataEx(path + Path.GetFileName(dropfile[i]), this.SelectedMachine, fields);
											}
											break;
									}
								}
							}
						}
					} catch (Exception ex) {
						MessageBox.Show(ex.Message, "Fel vid Klistra-in", MessageBoxButtons.OK, MessageBoxIcon.Error);
					}
					
					// After a copy the list is refreshed and positioned on the last pasted file,
					// since lastPasted is overwritten on every iteration; after a move it is
					// refreshed without a selection.
					switch (FileOpAction) {
						case eFileOp.Copy:
							UpdateFileList("", Path.GetFileName(lastPasted));
							break;
						case eFileOp.Move:
							UpdateFileList();
							break;
					}
				}
			}
			this.Cursor = Cursors.Default;
		}
		/// <summary>
		/// Splits a string from DBFieldsToString and drops the first element, the path, leaving
		/// only the fields. An empty string splits into one empty element, which is removed, giving
		/// an empty array.
		/// </summary>
		string[] SplitFieldsFromString(string selfile) {
			List<string> fields = new List<string>();
			fields.AddRange(selfile.Split('\u001C'));
			fields.RemoveAt(0);
			return fields.ToArray();
		}
	}
}
