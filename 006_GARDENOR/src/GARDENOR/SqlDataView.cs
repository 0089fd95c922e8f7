/*
 * Shows and edits one database record, identified by the owner key passed to the constructor: up
 * to nine labelled text fields, a memo, and a set of linked files in tabbed list views. The
 * constructor reads field names, field values, the memo and the links through static frmSQLDIR
 * calls. Edits stay in the controls and only set the changed flag until SaveChanges writes fields,
 * memo and links back. lvAll holds the master list of LinkedFile items, and RefreshTypeLists
 * rebuilds the three per-type lists from it. activeListView follows the selected tab and is the
 * list that double-click, rename, remove and properties act on.
 */
using System;
using System.Text;
using System.IO;
using System.Windows.Forms;
using System.Drawing;
using cIniFile;
using System.Diagnostics;
using SQLDir;

namespace GARDENOR
{
	public sealed partial class SqlDataView : global::System.Windows.Forms.UserControl
    {
		/// <summary>
		/// Database path for every frmSQLDIR call; SetBasePath stores it without trailing
		/// backslashes.
		/// </summary>
		private string basePath;
		/// <summary>
		/// ListView-Steuerelement, das in der aktuellen Ansicht verwendet wird
		/// </summary>
		private ListView activeListView;
		/// <summary>
		/// Informationsfelder, die in der Datenbank zum jeweiligen Datensatz gespeichert werden sollen
		/// </summary>
		public string[] FieldValues;
		/// <summary>
		/// Dirty flag read by HasChanges; OnCloseClick prompts only while it is true, and
		/// SaveChanges clears it.
		/// </summary>
		private bool changed;
        /// <summary>
        /// Key of the record being edited. The constructor sets it, and it is passed to every load,
        /// save, link and path-conversion call.
        /// </summary>
        public string OwnerKey = string.Empty;
		/// <summary>
		/// Loads the record for guid from the database at sqliteFilename. Field names must be read
		/// before values so that labels, text box visibility and panel height match the number of
		/// fields.
		/// </summary>
		public SqlDataView(string sqliteFilename, string guid)
		{
            // Panel height kept when no field names exist; each later branch overwrites it, so the
            // last matching branch decides.
            int pnlHeight = 252;
            int lblHeight = 26;
			//
			// Erforderlich für die Windows Form-Designerunterstützung
			//
            InitializeComponent();
            SetBasePath(sqliteFilename);
            OwnerKey = guid;

            // Each of the first nine names labels one row; label N gets fieldnames[N-1], and
            // missing names blank the label.
            string[] fieldnames = frmSQLDIR.DBGetFieldNames();
            if (fieldnames.Length > 0)
            {
                // Same formula as the other branches, 26 * 1 + 18 = 44. In general the height is
                // 26 * n + 18 for n names, so three names give 96 and nine give 252.
                pnlHeight = lblHeight + 26 - 8;
                label1.Text = fieldnames[0];
            }
            else
                label1.Text = string.Empty;

            if (fieldnames.Length > 1)
            {
                pnlHeight = lblHeight * 2 + 18;
                label2.Text = fieldnames[1];
            }
            else
                label2.Text = string.Empty;

            if (fieldnames.Length > 2)
            {
                pnlHeight = lblHeight * 3 + 18;
                label3.Text = fieldnames[2];
            }
            else
                label3.Text = string.Empty;

            if (fieldnames.Length > 3)
            {
                pnlHeight = lblHeight * 4 + 18;
                label4.Text = fieldnames[3];
            }
            else
                label4.Text = string.Empty;

            if (fieldnames.Length > 4)
            {
                pnlHeight = lblHeight * 5 + 18;
                label5.Text = fieldnames[4];
            }
            else
                label5.Text = string.Empty;

            if (fieldnames.Length > 5)
            {
                pnlHeight = lblHeight * 6 + 18;
                label6.Text = fieldnames[5];
            }
            else
                label6.Text = string.Empty;

            if (fieldnames.Length > 6)
            {
                pnlHeight = lblHeight * 7 + 18;
                label7.Text = fieldnames[6];
            }
            else
                label7.Text = string.Empty;

            if (fieldnames.Length > 7)
            {
                pnlHeight = lblHeight * 8 + 18;
                label8.Text = fieldnames[7];
            }
            else
                label8.Text = string.Empty;

            if (fieldnames.Length > 8)
            {
                pnlHeight = lblHeight * 9 + 18;
                label9.Text = fieldnames[8];
            }
            else
                label9.Text = string.Empty;

            // Holds the field names array itself, not the loaded values.
            FieldValues = fieldnames;

            // A text box is shown only when its label got a non-empty name, so rows beyond the
            // name count, and rows whose name is empty, are hidden.
            txtField1.Visible = (label1.Text != string.Empty);
            txtField2.Visible = (label2.Text != string.Empty);
            txtField3.Visible = (label3.Text != string.Empty);
            txtField4.Visible = (label4.Text != string.Empty);
            txtField5.Visible = (label5.Text != string.Empty);
            txtField6.Visible = (label6.Text != string.Empty);
            txtField7.Visible = (label7.Text != string.Empty);
            txtField8.Visible = (label8.Text != string.Empty);
            txtField9.Visible = (label9.Text != string.Empty);

            panelFields.Height = pnlHeight;

            // Field values and memo are read with the stripped base path and the owner key.
            string[] fieldValues = frmSQLDIR.DBGetFieldData(GetBasePath(), guid, string.Empty);
            string memoValue = frmSQLDIR.DBGetMemoData(GetBasePath(), guid);

            // After RemoveArrayIndex0 the remaining entries fill boxes 1 to 9 in order. A shorter
            // array leaves the later boxes empty, and entries past the ninth are ignored.
            fieldValues = frmSQLDIR.RemoveArrayIndex0(fieldValues);
            if (fieldValues.Length > 0) txtField1.Text = fieldValues[0];
            if (fieldValues.Length > 1) txtField2.Text = fieldValues[1];
            if (fieldValues.Length > 2) txtField3.Text = fieldValues[2];
            if (fieldValues.Length > 3) txtField4.Text = fieldValues[3];
            if (fieldValues.Length > 4) txtField5.Text = fieldValues[4];
            if (fieldValues.Length > 5) txtField6.Text = fieldValues[5];
            if (fieldValues.Length > 6) txtField7.Text = fieldValues[6];
            if (fieldValues.Length > 7) txtField8.Text = fieldValues[7];
            if (fieldValues.Length > 8) txtField9.Text = fieldValues[8];
            // Memo text that begins with an RTF header is loaded as formatted RTF; anything else,
            // including an empty memo, is loaded as plain text.
            if (memoValue.StartsWith(@"{\rtf"))
            {
                rtbMemo.Rtf = memoValue;
            }
            else
            {
                rtbMemo.Text = memoValue;
            }


            // Fills all four lists and the image list from the stored links.
            LoadLinkedFiles();

            // Matches tab 0, which the control shows first, so context-menu actions work before
            // any tab is switched.
            activeListView = lvAll;
            // Loading text into the controls is not an edit, so the view starts clean.
            SetChanged(false);
		}

		/// <summary>
		/// Splits the memo's plain text on line feeds, dropping any RTF formatting. An empty memo
		/// gives one empty string.
		/// </summary>
		public string[] GetMemoLines()
		{
			return rtbMemo.Text.Split('\n');
		}

		/// <summary>
		/// Keys come from lvAll only, because the per-type lists hold copies of its items.
		/// </summary>
		public string[] GetLinkKeys()
        {
            System.Collections.Generic.List<string> keys = new System.Collections.Generic.List<string>();
			foreach (ListViewItem item in lvAll.Items )
			{
                LinkedFile linkedFile = (LinkedFile)item.Tag;
                keys.Add(linkedFile.LinkKey);
			}

            return keys.ToArray();
		}

		public bool HasChanges()
		{
			return changed;
		}

		/// <summary>
		/// Muss aufgerufen werden wenn eine Änderung durchgeführt wurde.
		/// </summary>
		/// <param name="value"></param>
		private void SetChanged(bool value)
		{
			changed = value;
		}

		/// <summary>
		/// Always returns nine entries in box order, including hidden boxes, which are usually
		/// empty.
		/// </summary>
		public string[] GetFieldValues()
		{
			return new string[9]{txtField1.Text,txtField2.Text,txtField3.Text,txtField4.Text,txtField5.Text,txtField6.Text,txtField7.Text,txtField8.Text,txtField9.Text}; 
		}

		/// <summary>
		/// SQLite-Datenbanken in der aktuellen Ansicht
		/// </summary>
		public string GetBasePath()
		{
			return basePath; 
		}

		/// <summary>
		/// Removes every trailing backslash, so a value ending in two backslashes loses both. An
		/// empty string stays empty.
		/// </summary>
		public void SetBasePath(string value)
		{
			basePath = value;
            while (basePath.EndsWith("\\"))
            {
                basePath = basePath.Substring(0, basePath.Length - 1);
            }
		}

		/// <summary>
		/// Adds one link to lvAll and to the list for its type, giving it a new image at the end of
		/// imageListFiles. A link that matches an existing item's FilePath, ignoring case, is
		/// skipped.
		/// </summary>
		private void AddLinkedFile(string link)
        {
			foreach (ListViewItem item in lvAll.Items)
				{
                    LinkedFile existing = (LinkedFile)item.Tag;
                    if (link.ToLower() == existing.FilePath.ToLower())
                    {
                       return;
                    }
                }
	        
            // The item shows only the file name, without its folder.
            ListViewItem itm = new ListViewItem(System.IO.Path.GetFileName(link));
            
            LinkedFile linkedFile = new LinkedFile();
            string extension = Path.GetExtension(link).ToLower();
            // Only these three extensions get a picture preview, compared in lower case, so ".JPG"
            // qualifies too.
            if (extension == ".jpg" ||
                extension == ".png" ||
                extension == ".bmp")
            {
                // The preview is built from the resolved file path. If that file is missing, a
                // generic image icon is used instead.
                if (System.IO.File.Exists(frmSQLDIR.ConstToFilename(link, OwnerKey)))
                {
                    System.Drawing.Image smallimg = System.Drawing.Image.FromFile(frmSQLDIR.ConstToFilename(link, OwnerKey));
                    // The thumbnail is always 64 by 64 pixels whatever the source aspect ratio;
                    // the abort callback never cancels.
                    System.Drawing.Image newimg = smallimg.GetThumbnailImage(64, 64, new System.Drawing.Image.GetThumbnailImageAbort(() => { return false; }), IntPtr.Zero);
                    imageListFiles.Images.Add(newimg);
                    // Only the full-size source image is released; the thumbnail belongs to the
                    // image list.
                    smallimg.Dispose();
                }
                else
                {
                    System.Drawing.Icon newicn = AppPaths.GetIconFromFile(@"EDITOR\BilddateienImportieren.ico", IconSize.SHGFI_LARGEICON, true);
                    newicn = AppPaths.ChangeIconSize(newicn, ImageResources.LoadIcon02());
                    imageListFiles.Images.Add(newicn);
                }

                // Every added item appends exactly one image, so the newest image is at Count - 1.
                // LoadLinkedFiles clears the list first, so indices start at 0 for each load.
                itm.ImageIndex = imageListFiles.Images.Count - 1;
			}
			else
			{
                // Other file types show the small shell icon of the resolved file.
                string tmpFilename = frmSQLDIR.ConstToFilename(link, OwnerKey);
                System.Drawing.Icon newicn = AppPaths.GetIconFromFile(tmpFilename, IconSize.SHGFI_SMALLICON, true);
                imageListFiles.Images.Add(newicn);
                itm.ImageIndex = imageListFiles.Images.Count - 1;
			}

            // FilePath is the resolved path used for opening and renaming. LinkKey is the form
            // stored in the database and returned by GetLinkKeys.
            linkedFile.FilePath = frmSQLDIR.ConstToFilename(link, OwnerKey);
            linkedFile.LinkKey = frmSQLDIR.FilenameToConst(link, OwnerKey);
            itm.Tag = linkedFile;
            lvAll.Items.Add(itm);

            // Types without a case here, such as -1, appear only in lvAll.
            int typ = SQLDir.frmSQLDIR.FileToTyp(link);

            switch (typ)
            {
                case (int)ipath.doc: lvDatei.Items.Add((ListViewItem)itm.Clone()); break;
                case (int)ipath.pic: lvSiteline.Items.Add((ListViewItem)itm.Clone()); break;
                case (int)ipath.drawings: lvSteckdose.Items.Add((ListViewItem)itm.Clone()); break;
            }
		}

        /// <summary>
        /// Rebuilds the three per-type lists from lvAll, classifying by LinkKey, so they always
        /// mirror the master list after a link, remove or rename.
        /// </summary>
        private void RefreshTypeLists()
        {
            lvDatei.Items.Clear();
            lvSiteline.Items.Clear();
            lvSteckdose.Items.Clear();
			foreach (ListViewItem item in lvAll.Items)
			{
                LinkedFile linkedFile = (LinkedFile)item.Tag;

                int typ = SQLDir.frmSQLDIR.FileToTyp(linkedFile.LinkKey);

                switch (typ)
                {
                    case (int)ipath.doc: lvDatei.Items.Add((ListViewItem)item.Clone()); break;
                    case (int)ipath.pic: lvSiteline.Items.Add((ListViewItem)item.Clone()); break;
                    case (int)ipath.drawings: lvSteckdose.Items.Add((ListViewItem)item.Clone()); break;
                }
            }

        }

        /// <summary>
        /// Reloads all links from the database, replacing every list item and every image,
        /// including the two keyed images set up when the control is built.
        /// </summary>
        private void LoadLinkedFiles()
		{

            string[] links = SQLDir.frmSQLDIR.DBGetLinkedFiles(GetBasePath(), OwnerKey);

	        lvAll.Items.Clear();
            lvDatei.Items.Clear();
            lvSiteline.Items.Clear();
            lvSteckdose.Items.Clear();
			imageListFiles.Images.Clear();
			foreach (string link in links)
			{
				AddLinkedFile(link);
			}
		}

		/// <summary>
		/// Yes saves before closing and No closes without saving. Cancel returns and keeps the view
		/// open with its edits.
		/// </summary>
		private void OnCloseClick(object sender,System.EventArgs e)
		{
			if (HasChanges()==true)
			{
				DialogResult res = MessageBox.Show("Bitte bestätigen : Soll die Änderungen übernommen werden?","NcEdit",MessageBoxButtons.YesNoCancel,MessageBoxIcon.Question);
				if (res == DialogResult.Yes)
				{
					SaveChanges(); 
				} 
				else if (res == DialogResult.Cancel)
				{
				   //Nichts tun
				   return ;
				}
			}
			
			// The control removes itself from its parent and disposes, so it cannot be used after
			// this point.
			this.Parent.Controls.Remove(this);
			Dispose();
		}

		/// <summary>
		/// Shared by all nine text boxes and the memo. Leaving any of them sets the flag whether or
		/// not the text changed.
		/// </summary>
		private void OnFieldLeave(object sender,System.EventArgs e)
		{
			SetChanged(true);
		}

		/// <summary>
		/// Makes the stored links equal to lvAll: every link of the owner is deleted, then each
		/// current key is added again in list order. An empty list leaves the owner with no links.
		/// Always returns true.
		/// </summary>
		public bool SaveLinks()
		{
			// Keys are collected before the delete so that the list contents stay the single
			// source for the rewrite.
			System.Collections.Generic.List<string> keys = new System.Collections.Generic.List<string>();
			foreach (ListViewItem item in lvAll.Items)
			{
                LinkedFile linkedFile = (LinkedFile)item.Tag;
                keys.Add(linkedFile.LinkKey);
			}

            SQLDir.frmSQLDIR.DBRemoveAllLinks(GetBasePath(), OwnerKey);

            foreach (string key in keys)
            {
               SQLDir.frmSQLDIR.DBAddLink(GetBasePath(), key, OwnerKey);
            }
			return true; 
		}

		/// <summary>
		/// Writes all nine boxes, including hidden ones, the memo as RTF even if it was loaded as
		/// plain text, and the links, then clears the flag. Always returns true.
		/// </summary>
		public bool SaveChanges()
		{
			Cursor = Cursors.WaitCursor;
			string[] cols = SQLDir.frmSQLDIR.DBGetFieldNames();
			string[] vals = new string[9]{txtField1.Text,txtField2.Text,txtField3.Text,txtField4.Text,txtField5.Text,txtField6.Text,txtField7.Text,txtField8.Text,txtField9.Text}; 
            SQLDir.frmSQLDIR.DBUpdateFieldDataEx(GetBasePath(), OwnerKey, vals);
            SQLDir.frmSQLDIR.DBUpdateMemoData(GetBasePath(), OwnerKey, rtbMemo.Rtf);
			SaveLinks();
			SetChanged(false);
			Cursor = Cursors.Default;
			return true; 
		}

		/// <summary>
		/// Removes and disposes without asking about unsaved changes, unlike OnCloseClick.
		/// </summary>
		internal void RemoveFromParent()
		{
			this.Parent.Controls.Remove(this);
			Dispose();
		}

		/// <summary>
		/// Same as RemoveFromParent; pending edits are dropped without a prompt.
		/// </summary>
		internal void CloseFromParent()
		{
			this.Parent.Controls.Remove(this);
			Dispose();
		}

		/// <summary>
		/// Opens link according to its type and the per-type settings in the application's ini
		/// file. For each type, OpenTyp 0 starts the configured program with the quoted path, and 1
		/// opens the file through the shell.
		/// </summary>
		private void OpenLinkedFile(string link, string linkKey)
		{
			int typ = SQLDir.frmSQLDIR.FileToTyp(linkKey);

			clsIniFile iniFile = new clsIniFile(Application.StartupPath + GARDENOR.SQLFunctions.SITODBFILE);
            string datei_Programm = iniFile.GetString("GARDENOR", "DATEI_Programm", string.Empty);
			// Defaults are 0 for Datei, Siteline and GEB and 1 for Steckdose, so only Steckdose
			// files open through the shell when no setting exists.
			int datei_LinkTyp = iniFile.GetInteger("GARDENOR", "DATEI_OpenTyp", 0);
            string siteLines_Programm = iniFile.GetString("GARDENOR", "SITELINES_Programm", string.Empty);
			int siteLines_LinkTyp = iniFile.GetInteger("GARDENOR", "SITELINES_OpenTyp", 0);
            string geb_Programm = iniFile.GetString("GARDENOR", "GEB_Programm", string.Empty);
			int geb_LinkTyp = iniFile.GetInteger("GARDENOR", "GEB_OpenTyp", 0);
            string steckdose_Programm = iniFile.GetString("GARDENOR", "S_Programm", string.Empty);
			int steckdose_LinkTyp = iniFile.GetInteger("GARDENOR", "S_OpenTyp", 1);

			switch (typ)
			{
				// A file of unknown type is always handed to the shell, whatever the ini settings
				// say.
				case -1:
					Process unknownTypeProcess = new Process();
					unknownTypeProcess.StartInfo.UseShellExecute = true; 
					unknownTypeProcess.StartInfo.FileName = link; 
					unknownTypeProcess.StartInfo.Arguments = string.Empty; 
					unknownTypeProcess.StartInfo.Verb = "Open";
					try
					{
						unknownTypeProcess.Start();
						return ;
					}
					catch (Exception ex)
					{
						MessageBox.Show(ex.Message,"NcEdit",MessageBoxButtons.OK,MessageBoxIcon.Exclamation);
						return ;
					}
				// Each type block falls through to break for OpenTyp values it does not handle, so
				// nothing opens and no message appears.
				case (int)ipath.root:
					switch (geb_LinkTyp)
				    {
						case 0:
							Process programProcess = new Process();
							programProcess.StartInfo.FileName = geb_Programm;
							// The path is quoted so that names with spaces reach the program as
							// one argument.
							programProcess.StartInfo.Arguments = "\"" + link + "\"";
							try
							{
								programProcess.Start();
							}
							catch (Exception ex)
							{
								MessageBox.Show(ex.Message, "NcEdit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							return;
						case 1:
							Process shellProcess = new Process();
							shellProcess.StartInfo.UseShellExecute = true;
							shellProcess.StartInfo.FileName = link;
							shellProcess.StartInfo.Arguments = string.Empty;
							shellProcess.StartInfo.Verb = "Open";
							try
							{
								shellProcess.Start();
							}
							catch (Exception ex)
							{
								MessageBox.Show(ex.Message, "NcEdit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							return ;
					}
					break;
				case (int)ipath.doc:
					switch (datei_LinkTyp)
					{
						case 0:
							Process programProcess = new Process();
							programProcess.StartInfo.FileName = datei_Programm;
							programProcess.StartInfo.Arguments = "\"" + link + "\"";
							try
							{
								programProcess.Start();
							}
							catch (Exception ex)
							{
								MessageBox.Show(ex.Message, "NcEdit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							return;
						case 1:
							Process shellProcess = new Process();
							shellProcess.StartInfo.UseShellExecute = true;
							shellProcess.StartInfo.FileName = link;
							shellProcess.StartInfo.Arguments = string.Empty;
							shellProcess.StartInfo.Verb = "Open";
							try
							{
								shellProcess.Start();
							}
							catch (Exception ex)
							{
								MessageBox.Show(ex.Message, "NcEdit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							return ;
					}
					break;
				case (int)ipath.pic:
					switch (siteLines_LinkTyp)
					{
						case 0:
							Process programProcess = new Process();
							programProcess.StartInfo.FileName = siteLines_Programm;
							programProcess.StartInfo.Arguments = "\"" + link + "\"";
							try
							{
								programProcess.Start();
							}
							catch (Exception ex)
							{
								MessageBox.Show(ex.Message, "NcEdit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							return;
						case 1:
							Process shellProcess = new Process();
							shellProcess.StartInfo.UseShellExecute = true;
							shellProcess.StartInfo.FileName = link;
							shellProcess.StartInfo.Arguments = string.Empty;
							shellProcess.StartInfo.Verb = "Open";
							try
							{
								shellProcess.Start();
							}
							catch (Exception ex)
							{
								MessageBox.Show(ex.Message, "NcEdit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							return ;
						// Setting 2 opens a web search for the escaped path instead of the file.
						case 2:
							Process searchProcess = new Process();
							searchProcess.StartInfo.UseShellExecute = true;
							searchProcess.StartInfo.FileName = @"http://www.google.de";
							searchProcess.StartInfo.Arguments = @"?q=" + Uri.EscapeDataString(link ?? string.Empty);
							searchProcess.Start();
							return ;
					}
					break;
				case (int)ipath.drawings:
					switch (steckdose_LinkTyp)
					{
						case 0:
							Process programProcess = new Process();
							programProcess.StartInfo.FileName = steckdose_Programm;
							programProcess.StartInfo.Arguments = "\"" + link + "\"";
							try
							{
								programProcess.Start();
							}
							catch (Exception ex)
							{
								MessageBox.Show(ex.Message, "NcEdit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							return;
						case 1:
							Process shellProcess = new Process();
							shellProcess.StartInfo.UseShellExecute = true;
							shellProcess.StartInfo.FileName = link;
							shellProcess.StartInfo.Arguments = string.Empty;
							shellProcess.StartInfo.Verb = "Open";
							try
							{
								shellProcess.Start();
							}
							catch (Exception ex)
							{
								MessageBox.Show(ex.Message, "NcEdit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
							}
							return ;
						// Settings 2 and 3 open nothing and show the same message.
						case 2:
							MessageBox.Show("Die Datei konnte nicht gestartet werden, da das entsprechende Windows-Programm nicht installiert ist.");
							return ;
						case 3:
							MessageBox.Show("Die Datei konnte nicht gestartet werden, da das entsprechende Windows-Programm nicht installiert ist.");
							return ;
					}
					break;
			}
		}

		/// <summary>
		/// Acts on the first selected item of activeListView, not of the sender. When no list is
		/// active or nothing is selected, nothing opens.
		/// </summary>
		private void OnListDoubleClick(object sender,System.EventArgs e)
		{
            if (activeListView == null)
                return;

            if (activeListView.SelectedItems!=null && activeListView.SelectedItems.Count > 0)
            {
                LinkedFile linkedFile = (LinkedFile)activeListView.SelectedItems[0].Tag;
                OpenLinkedFile(linkedFile.FilePath, linkedFile.LinkKey);
            }
		}

		private void OnAddClick(object sender, System.EventArgs e)
		{
			OpenFileDialog op = new OpenFileDialog();
			op.Title = "Datei zum Verlinken auswählen";
			op.Filter = "Alle Dateien (*.*)|*.*";
			// A confirmed dialog sets the changed flag even when LinkFile refuses the file.
			DialogResult res = op.ShowDialog(Parent); 
			if (res == DialogResult.OK)
			{
				LinkFile(op.FileName);
				SetChanged(true);
			}
		}

		/// <summary>
		/// Only the first dropped file is linked. Any failure, including a drop without file data,
		/// is shown as a message.
		/// </summary>
		private void OnListDragDrop(object sender,System.Windows.Forms.DragEventArgs e)
		{
			try
			{
				Array files =  (Array)e.Data.GetData(DataFormats.FileDrop);
				if (files!=null)
				{
					string filename = (files.GetValue(0)).ToString();
					LinkFile(filename);
				}
			}
			catch (Exception ex)
			{
			  MessageBox.Show("Datei konnte nicht verlinkt werden " + ex.Message);
			}
		}

		private void OnListDragOver(object sender,System.Windows.Forms.DragEventArgs e)
		{
			// Every drag is accepted; the file check happens in LinkFile on drop.
			e.Effect = DragDropEffects.All; 
		}

		/// <summary>
		/// Refuses files that InFolders rejects for this owner. Accepted files are added to lvAll,
		/// and the per-type lists are then rebuilt from it.
		/// </summary>
		private void LinkFile(string filename)
		{
            if (SQLDir.frmSQLDIR.InFolders(filename, OwnerKey) == false)
            {
                MessageBox.Show("Die gewählte Datei liegt nicht unterhalb des Basisverzeichnisses.", "NcEdit", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                return;
            }
			
			AddLinkedFile(filename);
			RefreshTypeLists();
			SetChanged(true);
		}

		/// <summary>
		/// Tab order from the layout code: 0 all files, 1 Siteline, 2 Datei, 3 Steckdose. Any other
		/// index leaves no active list, which disables double-click and rename.
		/// </summary>
		private void OnTabSelecting(object sender,System.Windows.Forms.TabControlCancelEventArgs e)
		{
           if (e.TabPageIndex==0)
           {
               activeListView = lvAll; return; 
           }

           if (e.TabPageIndex==1)
           {
               activeListView = lvSiteline; return; 
           }

           if (e.TabPageIndex==2)
           {
               activeListView = lvDatei; return; 
           }
           if (e.TabPageIndex==3)
           {
               activeListView = lvSteckdose; return; 
           }

           activeListView = null;
		}

		/// <summary>
		/// Renames the file on disk at once and updates its database link immediately, without
		/// waiting for SaveChanges.
		/// </summary>
		private void OnRenameClick(object sender,System.EventArgs e)
		{
          if (activeListView == null)
               return;

           if (activeListView.SelectedItems!=null && activeListView.SelectedItems.Count > 0)
           {
               LinkedFile linkedFile = (LinkedFile)activeListView.SelectedItems[0].Tag;
               SQLDir.frmRename renameForm = new frmRename();
               renameForm.Filename = Path.GetFileName(linkedFile.FilePath);
               DialogResult res = renameForm.ShowDialog(this);
               if (res == DialogResult.OK)
               {
                   // The new name is kept in the file's original folder.
                   string folder = AppPaths.GetPathWithBackslash(Path.GetDirectoryName(linkedFile.FilePath)); 
                   string newFileName = folder + renameForm.Filename;
                   try
                   {
                       // If the move fails, the database and the item are left as they were.
                       File.Move(linkedFile.FilePath, newFileName);
                   }
                   catch (Exception ex)
                   {
                       MessageBox.Show(ex.Message, "NcEdit", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                       return;
                   }
                   try
                   {
                       // The database is updated using the old path, so FilePath is replaced only
                       // after this call.
                       SQLDir.frmSQLDIR.DBRenameLink(linkedFile.FilePath, newFileName, OwnerKey);
                       linkedFile.FilePath = newFileName;
                       linkedFile.LinkKey = frmSQLDIR.FilenameToConst(newFileName, OwnerKey);

                       activeListView.SelectedItems[0].Tag = linkedFile;
                       activeListView.SelectedItems[0].Text = Path.GetFileName(newFileName);
                   }
                   catch (Exception ex)
                   {
                       MessageBox.Show(ex.Message,"NcEdit",MessageBoxButtons.OK,MessageBoxIcon.Warning);
                   }
               }
           }
		}

		/// <summary>
		/// Removes the selected link from lvAll after a Yes answer; No and Cancel keep it. The
		/// database changes only on SaveLinks.
		/// </summary>
		private void OnRemoveClick(object sender,System.EventArgs e)
		{
			string name = string.Empty;
            string linkKey = string.Empty;
           if (activeListView.SelectedItems!=null && activeListView.SelectedItems.Count > 0)
           {
               name = activeListView.SelectedItems[0].Text;
               linkKey = ((LinkedFile)activeListView.SelectedItems[0].Tag).LinkKey;

           }
           if (string.IsNullOrEmpty(linkKey))
           {
               return;
           }

           if (MessageBox.Show("Soll die Dateiverknüfung für " + name + " wirklich entfernt werden?","NcEdit",MessageBoxButtons.YesNoCancel,MessageBoxIcon.Question) == DialogResult.Yes)
				{
                    // Items in the per-type lists are copies, so the matching lvAll item is found
                    // by FilePath and removed instead.
                    if (activeListView != lvAll)
                    {
                        foreach (ListViewItem lbi in lvAll.Items)
					    {
                            if (((LinkedFile)lbi.Tag).FilePath == ((LinkedFile)activeListView.SelectedItems[0].Tag).FilePath)
                            {
                                lbi.Remove(); break;
                            }
					    }
                    }
                    else
                    {
                        activeListView.SelectedItems[0].Remove(); 
                    }
					
					SetChanged(true);
				}

			// Runs on every path that gets past the empty-key check, so the per-type lists match
			// lvAll even when nothing was removed.
			RefreshTypeLists();
		}

		/// <summary>
		/// Resolves the stored key back to a file path and shows that file's properties.
		/// </summary>
		private void OnPropertiesClick(object sender,System.EventArgs e)
		{
           if (activeListView.SelectedItems!=null && activeListView.SelectedItems.Count > 0)
           {
               string linkKey = ((LinkedFile)activeListView.SelectedItems[0].Tag).LinkKey;
			   SQLDir.clsFunctions.ShowFileProperties(frmSQLDIR.ConstToFilename(linkKey, OwnerKey));
           }
		}

		/// <summary>
		/// Per-item data kept in each ListViewItem's Tag.
		/// </summary>
		private sealed class LinkedFile
		{
			public string FilePath;
			public string LinkKey;
		}
	}
}
