/*
 * Part of the main form that keeps per-file data in an SQLite database, in the NcData table (one
 * row per file: id, path, machine, memo, ten fields) and the Links table (id to linked file), and
 * fills the file list view from it. Most static helpers open their own connection from DBPath(),
 * show a message box and return null or false if it cannot open, and close it at the end; the
 * instance helpers instead go through OpenDB() and the shared sqlite_conn. Paths pass through
 * FilenameToConst before lookup and ConstToFilename on the way back to the view, and the
 * "SameRoot" setting decides whether a path alone identifies a row or path and Machine together.
 * UpdateFileList stops the bwLinks and bwDetails workers, rebuilds the view from the database, or
 * from the disk when the folder lies outside the configured folders, and then starts both workers
 * again.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Text;
using System.Windows.Forms;

using System.Data.SQLite;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using DevComponents.AdvTree;
using DevComponents.Editors;
using DevComponents.Tree;
using AdvTree = DevComponents.AdvTree;



namespace SQLDir
{
    public partial class frmSQLDIR : Office2007Form
    {
		/// <summary>
		/// Gets the memo field associated with a certain file
		/// </summary>
		public static string DBGetMemoData(string file, string machine)
		{
			// Rows are looked up by the FilenameToConst form, so the caller passes the path as
			// shown for the machine.
			file = FilenameToConst(file, machine);
			
			string[] Fields = DBGetFieldNames();
			
			string DBFile = DBPath();
			
			bool SameRoot = DBGetVar("SameRoot");
			
			string Memo = "";
			
			SQLiteConnection	sqlite_conn = new SQLiteConnection("Data Source=" + DBFile + ";Version=3;");
			// Kolla om programmet kommer åt databasfilen
			try
			{
				sqlite_conn.Open();
			}
			catch(Exception)
			{
				MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
				// Null here means the database could not be opened; an empty string means no row
				// or a NULL memo.
				return null;
			}   
			
			
			SQLiteCommand sql_cmd;
			string requery;
				
			
			// Hämta memotext  ============================================================
			sql_cmd = sqlite_conn.CreateCommand();
			requery = "SELECT id, Memo";					
			// With SameRoot the machine is ignored, so if several machines hold the same path only
			// the first row read gives the memo.
			if(SameRoot) requery += " FROM NcData WHERE path=@path";
			else
			{
				requery += " FROM NcData WHERE path=@path AND Machine=@machine";
				sql_cmd.Parameters.AddWithValue("@machine", machine);
			}
			
			sql_cmd.CommandText = requery;
			sql_cmd.Parameters.AddWithValue("@path", file);
			
			SQLiteDataReader sql_reader = sql_cmd.ExecuteReader();
			if(sql_reader.Read())
			{
				// Column 1 is Memo, because column 0 is id.
				if(!sql_reader.IsDBNull(1)) Memo = sql_reader.GetString(1);
			} 
			else Memo = "";
			
			sql_reader.Close();

			// Stäng databasen igen
			sqlite_conn.Close();
			return Memo;
		}
		
		/// <summary>
		/// Updates the memo field associated with a certain file
		/// </summary>
		public static void DBUpdateMemoData(string file, string machine, string text)
		{
			// Uses the same path and machine matching as DBGetMemoData, so a memo written here is
			// what that method reads back.
			file = FilenameToConst(file, machine);
			
			string DBFile = DBPath();
			
			bool SameRoot = DBGetVar("SameRoot");
			

			SQLiteConnection	sqlite_conn = new SQLiteConnection("Data Source=" + DBFile + ";Version=3;");
			// Kolla om programmet kommer åt databasfilen
			try
			{
				sqlite_conn.Open();
			}
			catch(Exception)
			{
				MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return ;
			}   
			
			
			SQLiteCommand sql_cmd;
				

			// Uppdatera memotexten  ============================================================
			sql_cmd = sqlite_conn.CreateCommand();
			// This only updates: when no row matches, nothing is written and no row is created;
			// with SameRoot every machine's row for the path gets the same memo.
			sql_cmd.CommandText = "UPDATE NcData SET ";
			sql_cmd.CommandText += "Memo=@memo";
			sql_cmd.Parameters.AddWithValue("@memo", text);
			
		
			if(SameRoot) sql_cmd.CommandText += " WHERE path=@path";
			else
			{
				sql_cmd.CommandText += " WHERE path=@path AND Machine=@machine";
				sql_cmd.Parameters.AddWithValue("@machine", machine);
			}
			sql_cmd.Parameters.AddWithValue("@path", file);
			
			sql_cmd.ExecuteNonQuery();
			
			
			// Stäng databasen igen
			sqlite_conn.Close();
		}

        private void AddLinkedFileWithCheck(string file, string linkfile)
		{
			// Linking a file outside the document folders of the selected machine needs the user's
			// consent; any answer but Yes leaves the database unchanged.
			if(!InFolders(linkfile, cmbMachines.Text))
			{
				if(MessageBox.Show("Filen ligger utanför inställda dokumentmappar. Vill du länka den ändå?", "Varning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) != DialogResult.Yes) return;
				
			}
			
			DBAddLink(file, linkfile, cmbMachines.Text);
		}

        private void AddFileLink(int id, string prefix, string file)
		{
			
		}

		
		/// <summary>
		/// Renames a file in the database
		/// </summary>
		private bool DBRenameFile(int id, string newFilename)
		{
			// Works on the shared sqlite_conn opened by OpenDB and leaves it open.
			if(!OpenDB()) return false;
			
			
			SQLiteCommand sql_cmd;
			sql_cmd = sqlite_conn.CreateCommand();
			// The row is chosen by its id alone, so the machine and SameRoot play no part;
			// newFilename is stored as given.
			sql_cmd.CommandText = "UPDATE NcData SET path=@path" + " WHERE id=" + id.ToString();
			sql_cmd.Parameters.AddWithValue("@path", newFilename);
			
			sql_cmd.ExecuteNonQuery();
			
			return true;
		}
		
		
		private static bool DBRenamePath(string oldPath, string newPath)
		{
			SQLiteConnection	sqlite_conn = new SQLiteConnection("Data Source=" + DBPath() + ";Version=3;");
			
			try
			{
				sqlite_conn.Open();
			}
			catch(Exception)
			{
				MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}
			
			// The prefix goes through BSlash, and each stored path keeps whatever follows that
			// prefix.
			oldPath = BSlash(oldPath);
			
			
			// Paths are read fully into a list before any update, since the same command and
			// connection are reused for the batch below.
			List<string> files = new List<string>();
			
			
			SQLiteCommand sql_cmd;
			sql_cmd = sqlite_conn.CreateCommand();
			// The exact prefix comparison matches every path under oldPath, including files in
			// subfolders, not only direct children.
			sql_cmd.CommandText = "SELECT path FROM NcData WHERE SUBSTR(path, 1, LENGTH(@oldPath)) = @oldPath";
			sql_cmd.Parameters.AddWithValue("@oldPath", oldPath);
			
			SQLiteDataReader sql_reader = sql_cmd.ExecuteReader();

			while(sql_reader.Read())
			{
				string path = sql_reader.GetString(0);
				files.Add(path);
			}

			sql_reader.Close();

			
			sql_cmd.CommandText = "BEGIN TRANSACTION; \r\n";
			// The @oldPath parameter of the SELECT is cleared before the numbered parameters are
			// added.
			sql_cmd.Parameters.Clear();
			
			int n = 0;
			foreach(string file in files)
			{
				// Example: if BSlash(oldPath) is C:\A\ and a row holds C:\A\B\x.nc, plusPath is
				// B\x.nc and the new path is BSlash(newPath) followed by B\x.nc.
				string plusPath = file.Substring(oldPath.Length);
				string newFilename = BSlash(newPath) + plusPath;

				// Each row gets its own numbered pair @newN/@oldN, so all updates go out in one
				// batch inside one transaction and one ExecuteNonQuery runs them; rows of every
				// machine are changed, and with no match the batch is only BEGIN and END.
				sql_cmd.CommandText += "UPDATE NcData SET path=@new" + n.ToString() + " WHERE path=@old" + n.ToString() + "; \r\n";
				sql_cmd.Parameters.AddWithValue("@new" + n.ToString(), newFilename);
				sql_cmd.Parameters.AddWithValue("@old" + n.ToString(), file);
				n++;
			}
			
			sql_cmd.CommandText += "END TRANSACTION;";
			sql_cmd.ExecuteNonQuery();
			sqlite_conn.Close();
			
			return true;
		}
		
		
		public static bool DBRenameLink(string oldPath, string newPath, string machine)
		{
			

			SQLiteConnection	sqlite_conn = new SQLiteConnection("Data Source=" + DBPath() + ";Version=3;");
			
			try
			{
				sqlite_conn.Open();
			}
			catch(Exception)
			{
				MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return false;
			}
			
			// Both paths go through FilenameToConst so they compare with how Links.file is stored.
			newPath = FilenameToConst(newPath, machine);
			oldPath = FilenameToConst(oldPath, machine);
			
			
			
			SQLiteCommand sql_cmd;
			sql_cmd = sqlite_conn.CreateCommand();
			// Every Links row that points at the old file is moved, whatever id it belongs to.
			sql_cmd.CommandText = "UPDATE Links SET file=@newPath" + " WHERE file=@oldPath";
			sql_cmd.Parameters.AddWithValue("@newPath", newPath);
			sql_cmd.Parameters.AddWithValue("@oldPath", oldPath);
			
			sql_cmd.ExecuteNonQuery();
			sqlite_conn.Close();
			
			return true;
		}
		
		
		/// <summary>
		/// Adds a file link to a file
		/// </summary>
		private bool DBAddFileLink(int id, string file, string desc)
		{
			if(!OpenDB()) return false;
			
			
			SQLiteCommand sql_cmd;
			sql_cmd = sqlite_conn.CreateCommand();
			// The id stored in Links is the NcData id of the file that owns the link.
			sql_cmd.CommandText = "INSERT INTO Links (id, file) "
				+ " VALUES (@id, @file)";
			sql_cmd.Parameters.AddWithValue("@id", id.ToString());
			sql_cmd.Parameters.AddWithValue("@file", file);
			
			sql_cmd.ExecuteNonQuery();
			
			return true;
		}





		/// <summary>
		/// Gets files linked to a specified machine
		/// </summary>
		public static string[] DBGetLinkedFiles(string file, string machine)
		{
			// -1 marks that no NcData row was found for the file.
			int id = -1;
			
			file = FilenameToConst(file, machine);
			
			string DBFile = DBPath();
			
			bool SameRoot = DBGetVar("SameRoot");
			
			List<string> Files = new List<string>();
			
			SQLiteConnection	sqlite_conn = new SQLiteConnection("Data Source=" + DBFile + ";Version=3;");
			
			// Kolla om programmet kommer åt databasfilen
			try
			{
				sqlite_conn.Open();
			}
			catch(Exception)
			{
				MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
				// Null means the database could not be opened, unlike the empty array returned
				// when the file has no row.
				return null;
			}   
			
			
			
			SQLiteCommand sql_cmd;
			sql_cmd = sqlite_conn.CreateCommand();
			if(SameRoot) sql_cmd.CommandText = "SELECT id FROM NcData WHERE path=@path";
			else
			{
				sql_cmd.CommandText = "SELECT id FROM NcData WHERE path=@path AND Machine=@machine";
				sql_cmd.Parameters.AddWithValue("@machine", machine);
			}
			sql_cmd.Parameters.AddWithValue("@path", file);
			
			SQLiteDataReader sql_reader = sql_cmd.ExecuteReader();
			if(sql_reader.Read())
			{
				// Only the first matching row is used; with SameRoot that can be any machine's row
				// for the path.
				id = sql_reader.GetInt32(0);
			}
			
			sql_reader.Close();
			
			if(id == -1)
			{
				sqlite_conn.Close();
				return new string[0];
			}
			
			// The command is reused; the old parameters stay attached but this text does not use
			// them.
			sql_cmd.CommandText = "SELECT file FROM Links WHERE id=" + id.ToString() ;
			sql_reader = sql_cmd.ExecuteReader();
			
			while(sql_reader.Read())
			{
				// "file"
				Files.Add(sql_reader.GetString(0));
			}
			
			sql_reader.Close();

			// Stäng databasen igen
			sqlite_conn.Close();
			
			return Files.ToArray();
		}

		
		/// <summary>
		/// Gets links belonging to an id
		/// </summary>
		private string[] DBGetLinkedFiles(int id, string machine)
		{
			// Instance overload: reads by an id the caller already has, over the shared
			// connection, and returns null if OpenDB fails.
			List<string> Files = new List<string>();
			// Läs in data ==========================================================

			if(!OpenDB()) return null;

			SQLiteCommand sql_cmd;
			sql_cmd = sqlite_conn.CreateCommand();
			
			sql_cmd.CommandText = "SELECT file FROM Links WHERE id=" + id.ToString() ;
			SQLiteDataReader sql_reader = sql_cmd.ExecuteReader();
			
			while(sql_reader.Read())
			{
				// "file", in this system's separators, as the paths made from it
				string file = sql_reader.GetString(0);
				Files.Add(file.Replace('\\', Path.DirectorySeparatorChar));
			}
			
			sql_reader.Close();

			return Files.ToArray();
		}
		
		
		private void UpdateFileList(string pattern)
		{
			AdvTree.Node CurNode = null;
			// The selected node's Text, the file name, is passed on so the rebuilt list can select
			// the same file again.
			if(lvFileView.SelectedNode != null)
			{
				CurNode = lvFileView.SelectedNode;
				UpdateFileList(pattern, CurNode.Text);
			}
			else
			{
				UpdateFileList(pattern, null);
			}

			if(CurNode == null)
			{
				// With nothing selected before, the file in _FullFilename is selected instead,
				// compared without case against each node's RealFilename; if several match, the
				// last one wins.
				if(_FullFilename != null)
				{
					foreach(AdvTree.Node node in lvFileView.Nodes)
					{
						if(((ExtraInfo)node.Tag).RealFilename.ToLower() == _FullFilename.ToLower())
						{
							lvFileView.SelectedNode = node;
						}
					}
				}
			}
		}
		
		
		private void UpdateFileList(string pattern, string SelectedFile)
		{
			// Quit is set before the workers are cancelled and waited for.
			Quit = true;
			// The path is taken once so the folder check and the query use the same value.
			string mypath = _path;
			
			if(bwLinks.IsBusy) bwLinks.CancelAsync();
			if(bwDetails.IsBusy) bwDetails.CancelAsync();
			
			// IsBusy becomes false only when the worker's completion is handled on the UI thread,
			// so DoEvents must pump messages here or the loop would never end.
			while(bwLinks.IsBusy || bwDetails.IsBusy)
			{
				System.Windows.Forms.Application.DoEvents();
			}
			// The workers have stopped: they may run again.
			Quit = false;
			
			// Folders outside the configured folders of the selected machine have no rows to show,
			// so they are listed from the disk.
			if(!InFolders(mypath, SelectedMachine))
			{
				UpdateFileListDisk(pattern, SelectedFile);
			}
			else
			{
			
				lvFileView.BeginUpdate();
				lvFileView.Nodes.Clear();
				
				List<AdvTree.Node> nodes = new List<AdvTree.Node>();
				// Each entry holds the id at 0, the stored path at 1, then one value per item in
				// Fields, and two more values at the end.
				List<string[]> entries = DBGetFilesInFolderSizeDate(mypath, cmbMachines.Text.ToString(), SameRoot, pattern);
				
				int imageIndex = 0;
				if(entries == null) return;
				
				
				foreach(string[] entry in entries)
				{
					string ext = Path.GetExtension(entry[1]);
					// The stored path is turned back into a real filename for the machine in the
					// combo box before it is shown or kept.
					string file = ConstToFilename(entry[1], cmbMachines.Text);
					
					AdvTree.Node node = new AdvTree.Node(Path.GetFileName(file));
					// The node is selected when SelectedFile equals the full converted filename
					// or its file name, which is what a node's Text holds.
					if(file == SelectedFile || Path.GetFileName(file) == SelectedFile) lvFileView.SelectedNode = node;
					
					

					// Every node gets image index 0 here.
					node.ImageIndex = imageIndex;
					node.Tag = new ExtraInfo(file, imageIndex);
					
					string strId = entry[0];
					((ExtraInfo)node.Tag).Id = Convert.ToInt32(strId);
					
					for(int z = 0; z < Fields.Length; z++)
					{
						string txt = entry[z+2];
						
						node.Cells.Add(new AdvTree.Cell(txt));
					}
						
						// The last two entry values go into the same columns where the disk
						// listing puts the last-write time and the length, so both views keep the
						// same column layout.
						node.Cells.Add(new AdvTree.Cell(entry[entry.Length-2]));
						node.Cells.Add(new AdvTree.Cell(entry[entry.Length-1]));
						node.Cells.Add(new AdvTree.Cell(ext));
						
					nodes.Add(node);
				}
				

				lvFileView.Nodes.AddRange(nodes.ToArray());

				lvFileView.EndUpdate();
				
				
				
				// Both workers start only after the nodes are in the view, and the cursor shows
				// background work until they end.
				if(!bwLinks.IsBusy)
				{
					this.Cursor = Cursors.AppStarting;
					bwLinks.RunWorkerAsync();
				}
				else
				{
					System.Console.WriteLine("Links busy");
				}
					
				
				if(!bwDetails.IsBusy)
				{
					this.Cursor = Cursors.AppStarting;
					bwDetails.RunWorkerAsync();
				}
				else
				{
					System.Console.WriteLine("Details busy");
				}
					
			}
		}
		
		private void UpdateFileListDisk(string pattern, string selectedFile)
		{
			// A missing folder returns at once and leaves the view as it was.
			if(!Directory.Exists(_path)) return;
			

			this.Cursor = Cursors.WaitCursor;
			lvFileView.BeginUpdate();
			
			lvFileView.Nodes.Clear();
			List<string> Filenames = new List<string>();
			
			// Only the files directly in the folder are listed; subfolders are not.
			Filenames.AddRange(Directory.GetFiles(_path));
				
			List<AdvTree.Node> Nodes = new List<AdvTree.Node>();
			
			foreach(string filename in Filenames)
			{
				string ext = Path.GetExtension(filename);
				AdvTree.Node lvi = new AdvTree.Node(Path.GetFileName(filename));
				
				if(filename == selectedFile || Path.GetFileName(filename) == selectedFile) lvFileView.SelectedNode = lvi;
				
				int ImageIndex = 0;

				lvi.ImageIndex = ImageIndex;

				lvi.Tag = new ExtraInfo(filename, ImageIndex);
				
				((ExtraInfo)lvi.Tag).Id = -1;
				

				FileInfo fi = new FileInfo(filename);
				
				// One empty cell per item in Fields keeps the date, size and extension in the same
				// columns as the database listing.
				for(int z = 0; z < Fields.Length; z++)
				{
					string txt = "";
					
					lvi.Cells.Add(new AdvTree.Cell(txt));
				}
				
				lvi.Cells.Add(new AdvTree.Cell(TimeZone.CurrentTimeZone.ToLocalTime(fi.LastWriteTime).ToString()));
				// The size is the length in bytes.
				lvi.Cells.Add(new AdvTree.Cell(fi.Length.ToString()));
				lvi.Cells.Add(new AdvTree.Cell(ext));
				
				Nodes.Add(lvi);
			}
			
			lvFileView.Nodes.AddRange(Nodes.ToArray());
			
		
			lvFileView.EndUpdate();

			this.Cursor = Cursors.Default;
		}
		
		private static List<string[]> DBGetFilesInFolder(string path, string machine, bool sameroot)
		{
			// The folder is brought to its stored form and passed through BSlash before it is used
			// as a prefix.
			path = BSlash(FilenameToConst(path, machine));
			
			string DBFile = DBPath();
			
			SQLiteConnection	sqlite_conn = new SQLiteConnection("Data Source=" + DBFile + ";Version=3;");
			
			
			try
			{
				sqlite_conn.Open();
			}
			catch(Exception)
			{
				MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return null;
			}

			
			List<string[]> RetVal = new List<string[]>();
			
			
			SQLiteCommand sql_cmd;
			sql_cmd = sqlite_conn.CreateCommand();
			
			
			// LIKE path% finds every row under the folder, and slashless is the rest of the path
			// after it; any rest with a backslash is in a subfolder and is dropped. Example: with
			// path X\, X\a.nc (rest a.nc) is kept and X\sub\b.nc (rest sub\b.nc) is dropped.
			if(sameroot) sql_cmd.CommandText = "SELECT id, path, field1, field2, field3, field4, field5, field6, field7, field8, field9, field10, SUBSTR(path, LENGTH(@path)+1, 999) AS slashless " + "FROM NcData WHERE path LIKE @pathLike AND slashless NOT LIKE \"%\\%\"";
			else
			{
				sql_cmd.CommandText = "SELECT id, path, field1, field2, field3, field4, field5, field6, field7, field8, field9, field10, SUBSTR(path, LENGTH(@path)+1, 999) AS slashless " + "FROM NcData WHERE path LIKE @pathLike AND Machine=@machine AND slashless NOT LIKE \"%\\%\"";
				sql_cmd.Parameters.AddWithValue("@machine", machine);
			}
			sql_cmd.Parameters.AddWithValue("@path", path);
			sql_cmd.Parameters.AddWithValue("@pathLike", path + "%");
			
			SQLiteDataReader sql_reader = sql_cmd.ExecuteReader();

			string[] subList = new string[0];
			while(sql_reader.Read())
			{
				int id = sql_reader.GetInt32(0);
				string p = sql_reader.GetString(1);
				
				// A NULL field becomes a null string, so callers must allow null in places 2 to
				// 11.
				string f1 = (!sql_reader.IsDBNull(2))? sql_reader.GetString(2) : null;
				string f2 = (!sql_reader.IsDBNull(3))? sql_reader.GetString(3) : null;
				string f3 = (!sql_reader.IsDBNull(4))? sql_reader.GetString(4) : null;
				string f4 = (!sql_reader.IsDBNull(5))? sql_reader.GetString(5) : null;
				string f5 = (!sql_reader.IsDBNull(6))? sql_reader.GetString(6) : null;
				
				string f6 = (!sql_reader.IsDBNull(7))? sql_reader.GetString(7) : null;
				string f7 = (!sql_reader.IsDBNull(8))? sql_reader.GetString(8) : null;
				string f8 = (!sql_reader.IsDBNull(9))? sql_reader.GetString(9) : null;
				string f9 = (!sql_reader.IsDBNull(10))? sql_reader.GetString(10) : null;
				string f10= (!sql_reader.IsDBNull(11))? sql_reader.GetString(11) : null;
				
				
				// Each row gives 12 strings: the id as text, the stored path, then field1 to
				// field10.
				subList = new string[]{id.ToString(), p, f1, f2, f3, f4, f5, f6, f7, f8, f9, f10};
				RetVal.Add(subList);
			}
			
			sql_reader.Close();
			
			// Stäng databasen igen
			sqlite_conn.Close();
			
			return RetVal;
		}
		
		private static List<string[]> DBGetFilesInFolderSizeDate(string path, string machine, bool sameroot)
		{
			// The three-argument form calls the four-argument one with an empty pattern.
			return DBGetFilesInFolderSizeDate(path, machine, sameroot, "");
		}
    }
}
