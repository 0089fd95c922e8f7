/*
 * Keeps a machine's file list and folder tree in step with the disk and the database, and prints
 * the file list. The background worker bwDetails compares the rows already in lvFileView with the
 * files in _path: rows whose file is gone get the missing style, and new files are written to the
 * database in one batch and added as rows. Worker code reaches controls through the LabelText,
 * PanelVisibility, UpdateCells and GetListViewNodes helpers, which re-enter themselves on the UI
 * thread through Invoke. Printing measures every page once to learn TotalPages, then prints for
 * real.
 */
using System;
using System.IO;
using System.Windows.Forms;
using ExpTreeLib;
using System.Data.SQLite;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using System.Collections.Generic;
using Microsoft.VisualBasic;
using System.Runtime.Remoting.Contexts;
using System.Text;
using System.Drawing;
using System.Drawing.Printing;
using System.ComponentModel;

namespace SQLDir 
{
    public partial class frmSQLDIR : Office2007Form
    {
        /// <summary>
        /// Returns early on an empty _path or on Quit, which leaves DetailsUpdated as it was. Only
        /// a normal finish sets it true, and an exception sets it false, which makes
        /// bwDetails_RunWorkerCompleted start the worker again.
        /// </summary>
        private void bwDetails_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                // Reset on every run, so a Quit left over from an earlier run does not stop this
                // one at once.
                Quit = false;

                var lvFiles = GetListViewNodes(lvFileView);

                // Starts as every top-level file in _path, with no subfolders. Files that already
                // have a row are removed below, so what remains is the new files only.
                List<string> lstFilesToProcess = new List<string>();
                List<DevComponents.AdvTree.Node> lstNodesWrongFile = new List<DevComponents.AdvTree.Node>();

                if (!string.IsNullOrEmpty(_path))
                    lstFilesToProcess.AddRange(Directory.GetFiles(_path));
                else
                    return;

                // One pass over the existing rows does two things: it crosses off known files and
                // collects rows whose file no longer exists on disk.
                foreach (DevComponents.AdvTree.Node node in lvFiles)
                {
                    if (Quit == true) return;
                    if (e.Cancel == true) return;

                    // Matches on the exact full path held in ExtraInfo.RealFilename, so a path
                    // that differs only in letter case counts as a different file.
                    if (lstFilesToProcess.Contains(((ExtraInfo)node.Tag).RealFilename))
                    {
                        // OK
                        lstFilesToProcess.Remove(((ExtraInfo)node.Tag).RealFilename);
                    }

                    var fi = new FileInfo(((ExtraInfo)node.Tag).RealFilename);
                    if (!fi.Exists)
                    {
                        lstNodesWrongFile.Add(node);
                    }
                    fi = null;                    
                }

                // A failure while styling missing rows is swallowed, so it does not keep new files
                // from being added below.
                if (lstNodesWrongFile.Count > 0)
                {
                    try
                    {
                        foreach (var nod in lstNodesWrongFile)
                        {
                            if (Quit == true) return;
                            MarkCellMissingDirect(nod);
                        }                        
                    }
                    catch(Exception)
                    { }                                        
                }

                if (lstFilesToProcess.Count > 0)
                {
                    int count = 0;

                    // The wait panel is shown only when there are new files to add. Every Quit
                    // exit after this point hides it again before returning.
                    PanelVisibility(pnlWait, true);
                    int imageIndex = 0;

                    StringBuilder sb = new StringBuilder();
                    List<DevComponents.AdvTree.Node> lstAddNodes = new List<DevComponents.AdvTree.Node>();

                    foreach (string file in lstFilesToProcess)
                    {
                        count++;
                        if (Quit == true)
                        {
                            PanelVisibility(pnlWait, false);
                            return;
                        }

                        // Refreshes the progress label only every 100 files to limit cross-thread
                        // calls; with 250 new files it shows 100 and 200.
                        if (count % 100 == 0)
                            LabelText(lblFiler, string.Format("Fil {0} av {1}", count, lstFilesToProcess.Count));

                        string filename = FilenameToConst(file, cmbMachines.Text);

                        string fn = System.IO.Path.GetFileNameWithoutExtension(file);
                        string ext = System.IO.Path.GetExtension(file);

                        FileInfo fi = new FileInfo(file);

                        // Every new file gets a database line, whether or not it matches the
                        // search filter. The filter below only decides which files become visible
                        // rows.
                        sb.Append(DBTransAddFieldDataLine(filename, cmbMachines.Text.ToString(), "", fi.Length, TimeZone.CurrentTimeZone.ToLocalTime(fi.LastWriteTime)));
                        // The VB Like pattern wraps the search text in '*'. '[' is escaped as
                        // '[[]' so it matches literally: searching "A[2" becomes "*A[[]2*". An
                        // empty search gives "**", which matches every name. The match is
                        // case-sensitive because of CompareMethod.Binary.
                        if (Microsoft.VisualBasic.CompilerServices.LikeOperator.LikeString(fn, "*" + txtSearch.Text.Replace("[", "[[]") + "*", CompareMethod.Binary))
                        {
                            DevComponents.AdvTree.Node node = new Node(fn);

                            // Adds one blank cell per entry in Fields ahead of size, date and
                            // extension. This keeps the column order the same as for rows built
                            // elsewhere with the same layout.
                            for (int k = 0; k < Fields.Length; k++)
                            { 
                                node.Cells.Add(new Cell(""));
                            }
                            
                            node.Cells.Add(new Cell(fi.Length.ToString()));
                            node.Cells.Add(new Cell(TimeZone.CurrentTimeZone.ToLocalTime(fi.LastWriteTime).ToString()));
                            
                            node.Cells.Add(new Cell(ext));
                            node.ImageIndex = imageIndex;
                            // The tag carries the full path, which later runs compare in the
                            // existing-row loop above and which popProperties_Click opens.
                            node.Tag = new ExtraInfo(file, imageIndex);

                            if (Quit == true) 
                            { 
                                PanelVisibility(pnlWait, false); 
                                return; 
                            }
                            else
                            {
                                lstAddNodes.Add(node);
                            }                                                        
                        }
                    }

                    // The database write and the list update happen once, after the loop. Rows
                    // added in a single AddRange on the UI thread avoid one Invoke per file.
                    LabelText(lblFiler, "Sparar...");
                    try
                    {
                        // Save details to DB
                        DBTransAddFieldData(sb.ToString());

                        LabelText(lblFiler, "Visar...");
                        this.Invoke((MethodInvoker)delegate { lvFileView.Nodes.AddRange(lstAddNodes.ToArray()); });
                    }
                    catch(Exception)
                    { }


                    PanelVisibility(pnlWait, false);
                }
            }
            catch(Exception)
            {
                DetailsUpdated = false;
                return;
            }

            DetailsUpdated = true;
        }

        /// <summary>
        /// Uses the usual WinForms pattern: off the UI thread it calls itself again through Invoke,
        /// and on the UI thread it sets the text.
        /// </summary>
        private void LabelText(Label label, string text)
        {
            if (label.InvokeRequired == true)
            {
                SetLabelText d = new SetLabelText(LabelText);
                this.Invoke(d, new object[] { label, text });
            }
            else
            {
                label.Text = text;
            }
        }


        /// <summary>
        /// Tests lvFileView's InvokeRequired rather than the panel's, so it treats both controls as
        /// owned by the same thread.
        /// </summary>
        private void PanelVisibility(Panel panel, bool Visibility)
        {
            if (lvFileView.InvokeRequired == true)
            {
                SetPanelVisibility d = new SetPanelVisibility(PanelVisibility);
                this.Invoke(d, new object[] { panel, Visibility });
            }
            else
            {
                panel.Visible = Visibility;
            }
        }

        /// <summary>
        /// Builds a new red, strikethrough style on each call. MarkCellMissingDirect instead
        /// assigns the shared MissingStyle.
        /// </summary>
        private void MarkCellMissing(Node node)
        {
            if (lvFileView.InvokeRequired == true)
            {
                SetMarkCellMissing d = new SetMarkCellMissing(MarkCellMissing);
                this.Invoke(d, new object[] { node });
            }
            else
            {
                var stl = new DevComponents.DotNetBar.ElementStyle(Color.Red);
                stl.Font = new Font(lvFileView.Font, FontStyle.Strikeout);
                node.Style = stl;

            }
        }

        private void MarkCellMissingDirect(Node node)
        {
            node.Style = MissingStyle;
        }

        private void UpdateCells(Node node, int index, string text)
        {
            if (lvFileView.InvokeRequired == true)
            {
                SetUpdateCells d = new SetUpdateCells(UpdateCells);
                this.Invoke(d, new object[] { node, index, text });
            }
            else 
            {
                node.Cells[index].Text = text;
            }
        }

        /// <summary>
        /// Lets the worker get the root Nodes collection of the tree, with the read done on the UI
        /// thread when needed.
        /// </summary>
        private NodeCollection GetListViewNodes(AdvTree lvFileView)
        {            
            if (lvFileView.InvokeRequired == true)
            {
                SetGetListViewNodes d = new SetGetListViewNodes(GetListViewNodes);
                return (NodeCollection)this.Invoke(d, new object[] { lvFileView });
            }
            else
            {
                return lvFileView.Nodes;                
            }
        }

        /// <summary>
        /// The default cursor comes back only when bwLinks has also finished. The restart repeats
        /// the whole comparison as long as a run fails and Quit is not set.
        /// </summary>
        private void bwDetails_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if(this.bwLinks.IsBusy == false)
                this.Cursor = Cursors.Default;

            if ((DetailsUpdated == false) && (Quit == false)) 
            {
                Console.WriteLine("Restart Details");
                bwDetails.RunWorkerAsync();
            }
        }

        /// <summary>
        /// Checks the $root$, $doc$, $pic$ and $drawing$ prefixes first, ignoring case, so
        /// "$doc$/a.png" gives doc. Otherwise it sorts by extension. That switch is case-sensitive,
        /// so ".PNG" falls through to -1, like any unlisted extension.
        /// </summary>
        public static int FileToTyp(string shortfilename)
        {
            if (shortfilename.ToLower().StartsWith("$root$")) { return (int)ipath.root; }
            if (shortfilename.ToLower().StartsWith("$doc$")) { return (int)ipath.doc; }
            if (shortfilename.ToLower().StartsWith("$pic$")) { return (int)ipath.pic; }
            if (shortfilename.ToLower().StartsWith("$drawing$")) { return (int)ipath.drawings; }
            
            string ext = Path.GetExtension(shortfilename);

            switch(ext)
            {                
                case ".png":
                case ".jpg":
                case ".jpeg":
                case ".bmp":
                    {
                        return (int)ipath.pic;
                    }
                case ".pdf":
                case ".txt":
                case ".doc":
                case ".docx":
                case ".xls":
                case ".xlsx":
                    {
                        return (int)ipath.doc;
                    }
                case ".dxf":
                case ".dwg":
                case ".geo":
                case ".rit":
                case ".stl":
                case ".stp":
                case ".tfr":
                    {
                        return (int)ipath.drawings;
                    }
            }
            
            return -1;
        }
        private void biPreview_Click(object sender, EventArgs e)
        {
                        
        }

        /// <summary>
        /// Reloads the file list filtered by the current search text.
        /// </summary>
        private void biSearch_Click(object sender, EventArgs e)
        {
            UpdateFileList(txtSearch.Text);

        }

        private void txtSearch_TextChanged(object sender, EventArgs e)
        {
           // The clear button shows only while there is search text. The filter bar is redrawn so
           // the change appears at once.
           biClear.Visible = (txtSearch.Text != "");

           rbFilter.Refresh();
        }

        private void txtSearch_KeyDown_1(object sender, KeyEventArgs e)
        {
            // Enter in the search box runs the same path as clicking the search button.
            if (e.KeyCode == Keys.Enter)
                btnSearch.PerformClick();
        }

        /// <summary>
        /// Loads the chosen machine's settings from "&lt;NcEditPath()&gt;&lt;machine&gt;.cfg". Each
        /// of the doc, picture and drawing buttons is enabled only when its folder setting is
        /// non-empty. The folder tree is then re-rooted, or the list is refreshed directly.
        /// </summary>
        private void cmbMachines_Click(object sender, EventArgs e)
        {
            string fn = NcEditPath() + cmbMachines.Text + (".cfg");

            cIniFile.clsIniFile ini = new cIniFile.clsIniFile(fn);

            string path = ini.GetString("Settings", "DefaultPath", "");
            // The machine name kept in SelectedMachine comes from the clicked item, while the cfg
            // file name uses cmbMachines.Text.
            string machine = ((DevComponents.DotNetBar.ComboBoxItem)sender).Text;

            _docs = ini.GetString("CNCProgPath", "DocFolder", "");
            _pics = ini.GetString("CNCProgPath", "PicFolder", "");
            _drawings = ini.GetString("CNCProgPath", "DrawingsFolder", "");

            _root = path;

            string startpath = ini.GetString("CNCProgPath", "DefaultCncPath", "");

            if (string.IsNullOrEmpty(_docs))
            {
                btnDoc.Enabled = false;
            }
            else
            {
                btnDoc.Enabled = true;
            }

            if (string.IsNullOrEmpty(_pics))
            {
                btnImg.Enabled = false;
            }
            else
            {
                btnImg.Enabled = true;
            }

            if ( string.IsNullOrEmpty(_drawings))
            {
                btnDrawings.Enabled = false;
            }
            else
            {
                btnDrawings.Enabled = true;
            }

            // A missing DefaultPath is treated as empty, so the Replace calls below have a string
            // to work on.
            if(string.IsNullOrEmpty(path))
            {
                path = "";
            }
            // Expands placeholders: with NcEditPath() = "C:\App\" and DefaultPath
            // "[exedrive]\Progs", [exedrive] becomes the first two characters "C:", giving
            // "C:\Progs".
            path = path.Replace("[exedir]", NcEditPath());
            path = path.Replace("[exedrive]", NcEditPath().Substring(0, 2));
            _root = path;

            SelectedMachine = machine;

            // The tree is rooted at _root, which holds the path after placeholder expansion, the
            // same path the existence check uses.
            if (!string.IsNullOrEmpty(path) && Directory.Exists(path))
            {
                // DefaultCncPath is passed to SelectPath as read, without placeholder expansion.
                tvFolders.RootItem = CShItem.GetCShItem(_root);
                tvFolders.SelectPath = startpath;                
            }
            else
            {
                // Without a usable root folder the tree is left as it is, and only the file list
                // is refreshed.
                UpdateFileList(txtSearch.Text);
            }


        }

        /// <summary>
        /// Opens the properties of the full file path stored in the selected row's tag.
        /// </summary>
        private void popProperties_Click(object sender, EventArgs e)
        {
            if (lvFileView.SelectedNode != null)
            {
                string path = ((ExtraInfo)lvFileView.SelectedNode.Tag).RealFilename;

                clsFunctions.ShowFileProperties(path);
            }
        }
        #region tvFolders

        /// <summary>
        /// "Paste here" and its separator appear only when the clipboard holds a file drop list.
        /// </summary>
        private void cmsFolders_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (Clipboard.ContainsFileDropList() == true)
            {
                popPasteHere.Visible = true;
                popPasteSeparator.Visible = true;
            }
            else
            {
                popPasteHere.Visible = false;
                popPasteSeparator.Visible = false;
            }

        }

        /// <summary>
        /// Renames the selected folder on disk first, then rewrites its stored paths in the
        /// database through their FilenameToConst forms. If the database step fails, the folder is
        /// already renamed on disk and the method returns without refreshing the tree.
        /// </summary>
        private void bytNamnToolStripMenuItem_Click(object sender, EventArgs e)
        {
            frmRename frm = new frmRename();
            frm.Filename = Path.GetFileName(tvFolders.SelectPath);
            string newpath = "";
            if (frm.ShowDialog(this) == DialogResult.OK)
            {
                // Compares names ignoring case, so a new name that differs only in letter case
                // skips both the move and the database update.
                if (frm.Filename.ToUpper() != (Path.GetFileName(tvFolders.SelectPath)).ToUpper())
                {
                    try
                    {
                        newpath = BSlash(Path.GetDirectoryName(tvFolders.SelectPath)) + frm.Filename;
                        Directory.Move(tvFolders.SelectPath, newpath);
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show("Kunde inte döpa om mappen: " + ex.Message, "Döp om mapp", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }

                    try
                    {
                        DBRenamePath(FilenameToConst(tvFolders.SelectPath, SelectedMachine), FilenameToConst(newpath, SelectedMachine));
                    }
                    catch(Exception)
                    {
                        MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }
                }

                tvFolders.RefreshTree(null);
                tvFolders.SelectPath = newpath;
                
            }
        }

        /// <summary>
        /// Asks for confirmation, and only Yes goes on. Directory.Delete without the recursive flag
        /// throws for a folder that is not empty, and that error reaches the message box below.
        /// </summary>
        private void taBortToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                if (tvFolders.SelectedNode == null) return;

                string foldertodelete = Path.GetFileName(tvFolders.SelectPath);

                if (MessageBox.Show("Är du riktigt säker på att du vill ta bort mappen " + foldertodelete + "?", "Varning", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation) != DialogResult.Yes) return;

                Directory.Delete(tvFolders.SelectPath);

                tvFolders.RefreshTree(null);
            }
            catch(Exception ex)
            {
                MessageBox.Show("Kunde inte ta bort mappen: " + ex.Message, "Ta bort mapp", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Opens the properties of the folder selected in the tree.
        /// </summary>
        private void egenskaperToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (tvFolders.SelectedNode != null)
            {
                string path = tvFolders.SelectPath;

                clsFunctions.ShowFileProperties(path);
            }
        }
        #endregion

        /// <summary>
        /// Selects the first top-level row whose name equals the typed text, ignoring case, and
        /// enables OK. If none matches, an existing selection is cleared and OK is disabled. With
        /// nothing selected, OK is left as it was.
        /// </summary>
        private void txtFilename_TextChanged(object sender, EventArgs e)
        {
           if (lvFileView.SelectedNode == null || lvFileView.SelectedNode.Text != txtFilename.Text)
            {
                foreach (DevComponents.AdvTree.Node nod in lvFileView.Nodes)
                {
                    if (nod.Text.ToLower() == txtFilename.Text.ToLower())
                    {
                        lvFileView.SelectedNode = nod;
                        btnOK.Enabled = true;
                        return;
                    }
                }
                
                if(lvFileView.SelectedNode != null)
                {
                    lvFileView.SelectedNodes.Clear();

                    btnOK.Enabled = false;
                }                            
            }
        }

        /// <summary>
        /// Builds the text to print as one line per row, with every cell followed by a tab.
        /// OrgStringToPrint keeps an untouched copy. The page and row counters are reset so each
        /// print job starts from the first row.
        /// </summary>
        private void biPrintFileList_Click(object sender, EventArgs e)
        {
            printDocument1.DocumentName = Path.GetDirectoryName(Filename);

            StringToPrint = "";
            foreach (DevComponents.AdvTree.Node nod in lvFileView.Nodes)
            {
                foreach (DevComponents.AdvTree.Cell cell in nod.Cells)
                {
                    StringToPrint = StringToPrint + cell.Text + "\t";                    
                }
                StringToPrint = StringToPrint + "\r\n";
            }
            OrgStringToPrint = StringToPrint;

            PageCount = 0;
            iPrintStartRow = 0;

            if (printDialog1.ShowDialog(this) == DialogResult.OK)
            {
                printDocument1.Print();
            }

        }

        /// <summary>
        /// Draws _path right-aligned at the right margin, then a rule below it. It returns the
        /// height used: the text height plus five times the pen width, so a 19-unit line gives 24.
        /// With bMeasure the height is computed without drawing anything.
        /// </summary>
        private int PrintPageHeader(PrintPageEventArgs e, int YOffset, bool bMeasure = false)
        {
            Font printFontBold = new Font("Arial", 12, FontStyle.Bold);
            Font printFontNormalSmall = new Font("Arial", 9, FontStyle.Bold);
            StringFormat myFormat = new StringFormat();            

            int yPos = 0;
                       
            myFormat.Trimming = StringTrimming.EllipsisPath;
            myFormat.Alignment = StringAlignment.Far;

            // Filvägen
            if (!bMeasure) e.Graphics.DrawString(_path, printFontBold, Brushes.Black, e.MarginBounds.Right, e.MarginBounds.Top + yPos + YOffset, myFormat);
            yPos += Convert.ToInt32(e.Graphics.MeasureString(_path, printFontBold).Height);                                    

            // Vågrätt streck
            if (!bMeasure) e.Graphics.DrawLine(Pens.Black, e.MarginBounds.Left, e.MarginBounds.Top + yPos + YOffset, e.MarginBounds.Right, e.MarginBounds.Top + yPos + YOffset);
            yPos += Convert.ToInt32(Pens.Black.Width) * 5;

            return yPos;
        }

        /// <summary>
        /// The footer height comes from a sample string with Swedish capitals and descenders, so it
        /// stays the same whatever the page text is. The page number sits at the left, and the
        /// timestamp is right-aligned by subtracting its measured width from the right margin. The
        /// returned height adds five pen widths for the rule.
        /// </summary>
        private int PrintPageFooter(PrintPageEventArgs e, bool bMeasure = false)
        {
            Font printFontBold = new Font("Arial", 7, FontStyle.Bold);
            StringFormat myFormat = new StringFormat();

            string footer = string.Format("Sida {0} / {1}", PageCount, TotalPages);

            string footerDT = string.Format("{0}", System.DateTime.Now.ToString());

            int nFooterHeight = Convert.ToInt32(e.Graphics.MeasureString(
                    "ÅÄÖABCDEFGHJIKLMOPQRSTUVWXYZabcdefghijlmnpoqrstuvwxyz,.'",
                    printFontBold).Height);
            int nFooterWidth = Convert.ToInt32(e.Graphics.MeasureString(footerDT, printFontBold).Width);

            myFormat.Trimming = StringTrimming.EllipsisPath;
            if (!bMeasure) e.Graphics.DrawString(footer, printFontBold, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Bottom - nFooterHeight, myFormat);
            if (!bMeasure) e.Graphics.DrawString(footerDT, printFontBold, Brushes.Black, (e.MarginBounds.Right - nFooterWidth), e.MarginBounds.Bottom - nFooterHeight, myFormat);

            // Vågrätt streck
            if (!bMeasure) e.Graphics.DrawLine(Pens.Black, e.MarginBounds.Left, e.MarginBounds.Bottom - nFooterHeight, e.MarginBounds.Right, e.MarginBounds.Bottom - nFooterHeight);

            nFooterHeight = nFooterHeight + Convert.ToInt32(Pens.Black.Width) * 5;

            return nFooterHeight;

        }

        

        /// <summary>
        /// On the first call, PrintThePage runs in measure mode until it clears HasMorePages, and
        /// the PageCount it leaves becomes TotalPages for the "Sida n / total" footer. The counters
        /// are then reset so that the same call prints page one for real.
        /// </summary>
        private void printDocument1_PrintPage(object sender, PrintPageEventArgs e)
        {
            if (PageCount == 0)
            {
                e.HasMorePages = true;

                while (e.HasMorePages)
                {
                    PrintThePage(e, true);
                }

                TotalPages = PageCount;

                e.HasMorePages = true;
                PageCount = 0;
                iPrintStartRow = 0;

            }
            
            PrintThePage(e);
            
        }
    }
    
}
