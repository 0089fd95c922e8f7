/*
 * Lists the files of a folder from the NcData table in an SQLite database, filtered by machine and
 * by a search text, and opens or edits the file chosen in the list. On load the form runs a
 * licence check, then sets itself up as an open or save dialog, either from the command line or
 * from _mode, and finally calls LoadSettings. LoadSettings fills Fields and SameRoot, which the
 * list query and both edit paths depend on, so it must run before any of them. Opening a file
 * picks an action from the list node's image index and the editor settings in ncedit32.ini. Paths
 * are written to or read from $root$, $doc$, $pic$ and $drawing$ token form with ShortenPath and
 * ExpandPath.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;

using DevComponents.AdvTree;
using DevComponents.DotNetBar;

using cIniFile;

using ExpTreeLib;

using License;

using GARDENOR;

using static SQLDir.clsFunctions;

namespace SQLDir
{
  public partial class frmSQLDIR : Office2007Form
  {
    /// <summary>
    /// Returns one string[14] per row: id, path, field1 to field10, size and date. The result holds
    /// only the direct children of path. It returns null when the database cannot be opened, and an
    /// empty list when no rows match.
    /// </summary>
    private static List<string[]> DBGetFilesInFolderSizeDate(string path, string machine, bool sameroot, string pattern)
    {
      // The folder is turned into its stored form first, so it compares with the path column as
      // saved.
      path = BSlash(FilenameToConst(path, machine));

      // Sätt upp förbindelsen med databasen
      string dbfile = DBPath();
      var connection = new SQLiteConnection("Data Source=" + dbfile + ";Version=3;");
      try
      {
        connection.Open();
      }
      catch (Exception error)
      {
        // The error is only shown to the user; the caller must handle the null result.
        MessageBox.Show("Kommer inte åt Databasen. Kontrollera att sökvägen är rätt inställd.", "Öppna databas",
          MessageBoxButtons.OK, MessageBoxIcon.Hand);
        return null;
      }
      
      var filelist = new List<string[]>();

      // Ställ upp och utför SELECT
      

      SQLiteCommand c = connection.CreateCommand();
      // The user's % and _ are escaped so they match only themselves, and ? becomes SQL's
      // single-character wildcard. For example "A?1" becomes "%A_1%" further down, which matches
      // "xA71y". With no ESCAPE-free backslash handling, a literal backslash in the search text
      // passes through unchanged.
      pattern = pattern.Replace("%", "\\%");
      pattern = pattern.Replace("_", "\\_");
      pattern = pattern.Replace("?", "_");

      // With sameroot the listing ignores the machine and matches on path alone; otherwise only
      // rows stored for the given machine are returned.
      if (sameroot)
      {
        // An empty search adds no pattern clause, so every child row of the folder is listed.
        if (String.IsNullOrEmpty(pattern))
        {
          // slashless is what is left of path after the folder prefix. The NOT LIKE test has no
          // ESCAPE clause, so its backslash is literal and rows whose remainder still holds a
          // separator are dropped. For folder X\, the row X\a.nc leaves a.nc and is kept, while
          // X\sub\b.nc leaves sub\b.nc and is dropped.
          c.CommandText =
            "SELECT id, path, field1, field2, field3, field4, field5, field6, field7, field8, field9, field10, size, date, " +
            "SUBSTR(path, LENGTH(@path)+1, 999) AS slashless FROM NcData WHERE (path LIKE @pathlike ESCAPE '\\' AND slashless NOT LIKE \"%\\%\") ";
        }
        else
        {
          // The search text is matched as a substring against the path and against all ten fields,
          // and any one hit is enough.
          c.CommandText =
            "SELECT id, path, field1, field2, field3, field4, field5, field6, field7, field8, field9, field10, size, date, " +
            "SUBSTR(path, LENGTH(@path)+1, 999) AS slashless FROM NcData WHERE (path LIKE @pathlike ESCAPE '\\' AND slashless NOT LIKE \"%\\%\") " +
            "AND (path LIKE @pattern ESCAPE '\\' OR Field1 LIKE @pattern ESCAPE '\\' OR Field2 LIKE @pattern " +
            "ESCAPE '\\' OR Field3 LIKE @pattern ESCAPE '\\' OR Field4 LIKE @pattern ESCAPE '\\' OR " +
            "Field5 LIKE @pattern ESCAPE '\\' OR Field6 LIKE @pattern ESCAPE '\\' OR Field7 LIKE @pattern " +
            "ESCAPE '\\' OR Field8 LIKE @pattern ESCAPE '\\' OR Field9 LIKE @pattern ESCAPE '\\' OR " +
            "Field10 LIKE @pattern ESCAPE '\\') ";
          c.Parameters.AddWithValue("@pattern", "%" + pattern + "%");
        }
      }
      else
      {
        c.CommandText =
          "SELECT id, path, field1, field2, field3, field4, field5, field6, field7, field8, field9, field10, size, date, " +
          "SUBSTR(path, LENGTH(@path)+1, 999) AS slashless FROM NcData WHERE path LIKE @pathlike ESCAPE '\\' AND Machine=@machine AND " +
          "slashless NOT LIKE \"%\\%\"";
        // A null machine is bound as an empty string, so it matches only rows stored with an empty
        // machine.
        c.Parameters.AddWithValue("@machine", machine ?? "");
        if (!String.IsNullOrEmpty(pattern))
        {
          c.CommandText +=
            " AND (path LIKE @pattern ESCAPE '\\' OR Field1 LIKE @pattern ESCAPE '\\' OR Field2 LIKE @pattern " +
            "ESCAPE '\\' OR Field3 LIKE @pattern ESCAPE '\\' OR Field4 LIKE @pattern ESCAPE '\\' OR " +
            "Field5 LIKE @pattern ESCAPE '\\' OR Field6 LIKE @pattern ESCAPE '\\' OR Field7 LIKE @pattern " +
            "ESCAPE '\\' OR Field8 LIKE @pattern ESCAPE '\\' OR Field9 LIKE @pattern ESCAPE '\\' OR " +
            "Field10 LIKE @pattern ESCAPE '\\')";
          c.Parameters.AddWithValue("@pattern", "%" + pattern + "%");
        }
      }
      c.Parameters.AddWithValue("@path", path);
      // The trailing % makes this a prefix match on the folder, so @path must end with a separator
      // for the child test above to work; BSlash on the first line is applied for that. The
      // folder's own \, % and _ are escaped, so they match only themselves.
      c.Parameters.AddWithValue("@pathlike", path.Replace("\\", "\\\\").Replace("%", "\\%").Replace("_", "\\_") + "%");

      // Columns are read by position, so their order must stay the same as in the SELECT lists
      // above.
      SQLiteDataReader reader = c.ExecuteReader();

      string[] row = new string[0];

      while (reader.Read())
      {
        int id = reader.GetInt32(0);
        string path_db = reader.GetString(1);

        // NULL text columns become null entries in the row, not empty strings.
        string field1;
        if (!reader.IsDBNull(2))
        {
          field1 = reader.GetString(2);
        }
        else
        {
          field1 = null;
        }
        string field2;
        if (!reader.IsDBNull(3))
        {
          field2 = reader.GetString(3);
        }
        else
        {
          field2 = null;
        }
        string field3;
        if (!reader.IsDBNull(4))
        {
          field3 = reader.GetString(4);
        }
        else
        {
          field3 = null;
        }
        string field4;
        if (!reader.IsDBNull(5))
        {
          field4 = reader.GetString(5);
        }
        else
        {
          field4 = null;
        }
        string field5;
        if (!reader.IsDBNull(6))
        {
          field5 = reader.GetString(6);
        }
        else
        {
          field5 = null;
        }
        string field6;
        if (!reader.IsDBNull(7))
        {
          field6 = reader.GetString(7);
        }
        else
        {
          field6 = null;
        }
        string field7;
        if (!reader.IsDBNull(8))
        {
          field7 = reader.GetString(8);
        }
        else
        {
          field7 = null;
        }
        string field8;
        if (!reader.IsDBNull(9))
        {
          field8 = reader.GetString(9);
        }
        else
        {
          field8 = null;
        }
        string field9;
        if (!reader.IsDBNull(10))
        {
          field9 = reader.GetString(10);
        }
        else
        {
          field9 = null;
        }
        string field10;
        if (!reader.IsDBNull(11))
        {
          field10 = reader.GetString(11);
        }
        else
        {
          field10 = null;
        }
        // A NULL size is reported as 0, and a NULL date as DateTime(0), the lowest possible date.
        long size;
        if (!reader.IsDBNull(12))
        {
          size = reader.GetInt64(12);
        }
        else
        {
          size = 0;
        }
        DateTime date;
        if (!reader.IsDBNull(13))
        {
          date = reader.GetDateTime(13);
        }
        else
        {
          date = new DateTime(0);
        }

        // Size and date are turned into text here, and date.ToString follows the current culture's
        // format.
        row = new string[]
        {
          id.ToString(),
          path_db,
          field1,
          field2,
          field3,
          field4,
          field5,
          field6,
          field7,
          field8,
          field9,
          field10,
          size.ToString(),
          date.ToString()
        };

        filelist.Add(row);
      }

      reader.Close();
      connection.Close();

      return filelist;
    }

    
    

    /// <summary>
    /// Changing the machine reruns the listing with the current search text.
    /// </summary>
    private void OnMachineClick(object sender, EventArgs e)
    {
      UpdateFileList(txtSearch.Text);
    }

    private void tvFolders_ExpTreeNodeSelected(string SelPath, CShItem Item)
    {
      // The list is only reloaded when the selected folder really changes, and SelectedFile is
      // passed along so the current selection can be kept.
      if (tvFolders.SelectPath != _path)
      {
        Cursor = Cursors.WaitCursor;
        _path = tvFolders.SelectPath;
        UpdateFileList(txtSearch.Text, SelectedFile);
      }
    }


    /// <summary>
    /// Opens the selected list entry. The node's image index chooses the file type, and each type's
    /// *Edit value in ncedit32.ini chooses how the file is opened.
    /// </summary>
    private void btnOK_Click(object sender, EventArgs e)
    {
      if (lvFileView.SelectedNode == null)
      {
        return;
      }
      int image = lvFileView.SelectedNode.ImageIndex;

      // When a key is missing, DrawingsEdit defaults to 1 (associated program) and the other modes
      // default to 0 (own viewer).
      cIniFile.clsIniFile f = new cIniFile.clsIniFile(NcEditPath() + "ncedit32.ini");
      string visdocpath = f.GetString("Database", "Visdocpath", "");
      int docedit = f.GetInteger("Database", "DocEdit", 0);
      string visbildpath = f.GetString("Database", "Visbildpath", "");
      int picedit = f.GetInteger("Database", "PicEdit", 0);
      string ncpath = f.GetString("Database", "Editpath", "");
      int ncedit = f.GetInteger("Database", "NcEdit", 0);
      string drawingspath = f.GetString("Database", "DrawingsEditPath", "");
      int drawingsedit = f.GetInteger("Database", "DrawingsEdit", 1);

      if (lvFileView.SelectedNode != null)
      {
        Filename = ((ExtraInfo) lvFileView.SelectedNode.Tag).RealFilename;
      }
      else
      {
        Filename = txtFilename.Text;
        // Hitta gdb-katalogen
        Filename = tvFolders.SelectPath + "\\" + clsFunctions.FindGDBDir(tvFolders.SelectPath, Filename, "");
      }
      switch (image)
      {
        // For NC programs the form only closes with OK when the file exists. DialogResult.None
        // keeps the dialog open so the user can choose again.
        case (int)Typ.Nc: // Icon för CNC-Program
          if (!File.Exists(Filename))
          {
            MessageBox.Show("Filen finns inte", "Öppna");
            DialogResult = DialogResult.None;
          }
          else
          {
            DialogResult = DialogResult.OK;
          }
          break;
        // Documents, pictures and drawings are opened in an outside program, and DialogResult is
        // not changed here. A mode value not listed in the inner switch does nothing.
        case (int)Typ.Doc: // Doc-dokument
          switch (docedit)
          {
            // With 0, the program path comes from the ini file. If that path is empty or wrong,
            // Start throws and the message is shown.
            case 0: // Egna
              Process doc0 = new Process();
              doc0.StartInfo.FileName = visdocpath;
              // The filename is passed quoted, so a path with spaces reaches the viewer as
              // one argument.
              doc0.StartInfo.Arguments = "\"" + Filename + "\"";
              try
              {
                doc0.Start();
              }
              catch (Exception ex)
              {
                MessageBox.Show(ex.Message, "Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
              }
              break;
            case 1: // Associerat program
              Process doc1 = new Process();
              // With 1, the shell "open" verb starts whatever program is tied to the file's
              // extension.
              doc1.StartInfo.UseShellExecute = true;
              doc1.StartInfo.FileName = Filename;
              doc1.StartInfo.Arguments = "";
              doc1.StartInfo.Verb = "open";
              try
              {
                doc1.Start();
              }
              catch (Exception ex)
              {
                MessageBox.Show(ex.Message, "Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
              }
              break;
          }
          break;
        case (int)Typ.Pic: // Picture-dokument
          switch (picedit)
          {
            case 0: // Egna
              Process pic0 = new Process();
              pic0.StartInfo.FileName = visbildpath;
              // The quoting works the same way as for documents.
              pic0.StartInfo.Arguments = "\"" + Filename + "\"";
              try
              {
                pic0.Start();
              }
              catch (Exception ex)
              {
                MessageBox.Show(ex.Message, "Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
              }
              break;
            case 1: // Associerat program
              Process pic1 = new Process();
              pic1.StartInfo.UseShellExecute = true;
              pic1.StartInfo.FileName = Filename;
              pic1.StartInfo.Arguments = "";
              pic1.StartInfo.Verb = "open";
              try
              {
                pic1.Start();
              }
              catch (Exception ex)
              {
                MessageBox.Show(ex.Message, "Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
              }
              break;
            // With 2, the image is shown full screen through rundll32 and the shimgvw.dll entry
            // point.
            case 2: // MSPhotoGallery
              Process pic2 = new Process();
              pic2.StartInfo.UseShellExecute = true;
              pic2.StartInfo.FileName = "rundll32.exe";
              pic2.StartInfo.Arguments = "shimgvw.dll,ImageView_Fullscreen " + Filename;
              pic2.Start();
              break;
          }
          break;
          
        // Drawings use the same 0 and 1 modes as documents, and modes 2 and 3 only show a message.
        case (int)Typ.Drawing: // Muligen DocRad dokument
          switch (drawingsedit)
          {
            case 0: // Egna
              Process drawing0 = new Process();
              drawing0.StartInfo.FileName = drawingspath;
              drawing0.StartInfo.Arguments = "\"" + Filename + "\"";
              try
              {
                drawing0.Start();
              }
              catch (Exception ex)
              {
                MessageBox.Show(ex.Message, "Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
              }
              break;
            case 1: // Associerat program
              Process drawing1 = new Process();
              drawing1.StartInfo.UseShellExecute = true;
              drawing1.StartInfo.FileName = Filename;
              drawing1.StartInfo.Arguments = "";
              drawing1.StartInfo.Verb = "open";
              try
              {
                drawing1.Start();
              }
              catch (Exception ex)
              {
                MessageBox.Show(ex.Message, "Fel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
              }
              break;
            case 2: // DocRad

              MessageBox.Show("Inte implementerat ännu");
              break;
            case 3: // DocKit

              MessageBox.Show("Inte implementerat ännu");
              break;
          }
          break;
      }
    }
    

    private void frmDBDIR_Load(object sender, EventArgs e)
    {
      // The checker's two results are combined with XOR and compared to a fixed constant. Any
      // other value disables the panel, shows the message and closes the form. LoadSettings is
      // then never reached.
      License.LicenseChecker lic = new License.LicenseChecker();
      int hash = lic.GetHash();
      int fnv32a = lic.CheckLicIsOk(20);

      const int licnumber = -2043475937;

      if ((fnv32a ^ hash) != licnumber)
      {
        // Inte licierad ==> shutdown
        panel2.Enabled = false;
        MessageBox.Show("Det finns ingen licens för NcDoc. Kontakta SyleDor CalmeZo AB för mer information.",
          "Licens", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        Close();
        return;
      }

      // With no mode set, the command line decides. Argument 1 is /open or /save, argument 2 is
      // the machine and argument 3 is the file name.
      if (_mode == Modes.None)
      {
        // Tex /save gdb2nc.ini /mask

        if (Environment.GetCommandLineArgs().Length > 1)
        {
          if (Environment.GetCommandLineArgs().Length >= 3)
          {
            _SelMachine = Environment.GetCommandLineArgs()[2];
          }

          if (Environment.GetCommandLineArgs().Length >= 4)
          {
            _FullFilename = Environment.GetCommandLineArgs()[3];
          }

          if (Environment.GetCommandLineArgs()[1] == "/open" || _mode == Modes.Open)
          {
            // Open layout: the dialog panel is shown, and OK and Send take the place of Save.
            pnlDialog.Visible = true;
            pnlApp.Visible = false;
            btnSave.Visible = false;
            btnSend.Visible = true;
            btnOK.Visible = true;
            btnSelect.Visible = false;
            Text = "NcDoc - Öppna";
          }
          else if (Environment.GetCommandLineArgs()[1] == "/save")
          {
            // Save layout: only Save is shown, and the text box starts with the full name from
            // argument 3.
            pnlDialog.Visible = true;
            pnlApp.Visible = false;
            btnSave.Visible = true;
            btnSend.Visible = false;
            btnOK.Visible = false;
            btnSelect.Visible = false;
            txtFilename.Text = _FullFilename;
            Text = "NcDoc - Spara som";
          }
        }
      }
      else if (_mode == Modes.Open)
      {
        // When the mode is set in code, the editing buttons are hidden as well, so the form works
        // purely as a dialog.
        pnlDialog.Visible = true;
        pnlApp.Visible = false;
        btnSave.Visible = false;
        btnOK.Visible = true;
        btnSend.Visible = true;
        btnSelect.Visible = false;
        Text = "NcDoc - Öppna";

        btnNewDoc.Visible = false;
        btnLink.Visible = false;
        btnEdit.Visible = false;
        btnRename.Visible = false;
        popEdit.Visible = false;
      }
      else if (_mode == Modes.Save)
      {
        pnlDialog.Visible = true;
        pnlApp.Visible = false;
        btnSave.Visible = true;
        btnSend.Visible = false;
        btnOK.Visible = false;
        btnSelect.Visible = false;

        btnNewDoc.Visible = false;
        btnLink.Visible = false;
        btnEdit.Visible = false;
        btnRename.Visible = false;
        popEdit.Visible = false;

        // In save mode the full name is kept in _FullFilename and SelectedFile, while the text box
        // shows only the file name part.
        _FullFilename = _filename;
        this.SelectedFile = this._filename;
        txtFilename.Text = Path.GetFileName(_FullFilename);

        Text = "NcDoc - Spara som";
      }

      // Restores the last search word when that setting is on. The clear button is shown only when
      // there is a word to clear.
      if (Settings.ReadBool("Settings", "RememberSearch", false))
      {
        txtSearch.Text = Settings.ReadString("Settings", "SearchWord", "");
        if(txtSearch.Text != "")
        {
          biClear.Visible = true;
        }
        else
        {
          biClear.Visible = false;
        }
      }
      LoadSettings();
    }

    /// <summary>
    /// Reads the machine group (default "*"), the field names and SameRoot from the database, then
    /// adds one list column per field name.
    /// </summary>
    private void LoadSettings()
    {
      grupp = Settings.ReadString("Settings", "NcEditMaskinGrupp", "*");

      cIniFile.clsIniFile f = new cIniFile.clsIniFile(NcEditPath() + "ncedit32.ini");

      Fields = DBReadFieldNames();
      SameRoot = DBGetVar("SameRoot");

      // Headers för fält
      if (Fields != null)
      {
        // Each header is inserted at position 1, walking backwards, so the field columns end up in
        // their original order right after column 0. For Fields {A,B,C}, inserting C, then B, then
        // A gives [col0, A, B, C]. Each call adds the columns again.
        for (int n = Fields.Length - 1; n >= 0; n--)
        {
          DevComponents.AdvTree.ColumnHeader ch = new DevComponents.AdvTree.ColumnHeader(Fields[n]);
          ch.Width.Absolute = 150;
          lvFileView.Columns.Insert(1, ch);
        }
      }
    }

    private void btnRefresh_Click(object sender, EventArgs e)
    {
      UpdateFileList(txtSearch.Text);
    }

    private void btnUp_Click(object sender, EventArgs e)
    {
      // At a drive root GetParent returns null, and the selection stays where it is.
      DirectoryInfo p = Directory.GetParent(tvFolders.SelectPath);
      if (p != null)
      {
        tvFolders.SelectPath = p.FullName;
      }
    }


    private void btnSearch_Click(object sender, EventArgs e)
    {
      UpdateFileList(txtSearch.Text);
    }

    /// <summary>
    /// Keeps the file name box as wide as its panel.
    /// </summary>
    private void frmDBDIR_Resize(object sender, EventArgs e)
    {
      txtFilename.Width = pnlFilename.Width;
    }


    /// <summary>
    /// The type buttons act as a radio group: each click checks one and clears the others, then
    /// reloads the list.
    /// </summary>
    private void BtnImg_Click(object sender, EventArgs e)
    {
      btnNCProg.Checked = false;
      btnImg.Checked = true;
      btnDoc.Checked = false;
      btnDrawings.Checked = false;
      UpdateFileList();
    }

    private void btnDoc_Click(object sender, EventArgs e)
    {
      btnNCProg.Checked = false;
      btnImg.Checked = false;
      btnDoc.Checked = true;
      btnDrawings.Checked = false;
      UpdateFileList();
    }

    private void btnNCProg_Click(object sender, EventArgs e)
    {
      btnNCProg.Checked = true;
      btnImg.Checked = false;
      btnDoc.Checked = false;
      btnDrawings.Checked = false;
      UpdateFileList();
    }

    /// <summary>
    /// Joins the node's cell texts with '#' and puts root in front. Trailing '#' left by empty
    /// cells are then removed. For cells "A", "", "" this gives "A##", so the result is root\A.
    /// </summary>
    private string NodeToPath(string root, Node node)
    {
      string filename = "";

      foreach (Cell cell in node.Cells)
      {
        if (filename != "")
        {
          filename += "#";
        }
        filename += cell.Text;
      }

      filename = root + "\\" + filename;
      // Ta bort alla '#', om det är "null"
      for (int n = filename.Length - 1; n > 0; n--)
      {
        // Remove(n) cuts from n to the end, and the loop stops at the first character that is not
        // '#'. Index 0 is never checked.
        if (filename.Substring(n, 1) == "#")
        {
          filename = filename.Remove(n);
        }
        else
        {
          break;
        }
      }

      return filename;
    }

    /// <summary>
    /// Edits the selected file's fields. The current values are fetched with DBGetFieldDataWithAdd,
    /// using the file's size and its local last-write time, and are written back with
    /// DBUpdateFieldData only when the dialog returns OK.
    /// </summary>
    private void btnEdit_Click(object sender, EventArgs e)
    {
      if (lvFileView.SelectedNode != null)
      {
        string desc = "";
        string filename = ((ExtraInfo) lvFileView.SelectedNode.Tag).RealFilename;
        // The DB calls below turn the name into its stored key themselves (FilenameToConst), so
        // the key keeps the path's case and $root$ is the common root, as everywhere else.

        frmEdit ed = new frmEdit();
        for (int n = 0; n < this.Fields.Length; n++)
        {
          if (n < Fields.Length)
          {
            ed.Field(n + 1, Fields[n]);
          }
        }
        FileInfo f = new FileInfo(filename);
        // The machine is taken from the combo box text, so it must match the machine the rows were
        // stored under.
        string[] fd = DBGetFieldDataWithAdd(filename, cmbMachines.Text.ToString(), SameRoot, desc, f.Length,
          TimeZone.CurrentTimeZone.ToLocalTime(f.LastWriteTime));
        // Entry 0 is dropped, so the rest lines up with the dialog's fields, which start at 1.
        fd = RemoveArrayIndex0(fd);

        int fieldIndex = 0;
        foreach (string d in fd)
        {
          ed.Data(fieldIndex + 1, d);
          fieldIndex = fieldIndex + 1;
        }

        ed.Filename = filename;

        DialogResult dr = ed.ShowDialog();
        if (dr == DialogResult.OK)
        {
          string[] data = ed.GetFields();
          DBUpdateFieldData(filename, cmbMachines.Text.ToString(), SameRoot, data);
          UpdateFileList();
        }
      }
    }

    /// <summary>
    /// Returns the array without its first entry. An empty array is returned unchanged, and a
    /// one-element array gives an empty array.
    /// </summary>
    public static string[] RemoveArrayIndex0(string[] source)
    {
      string[] other;
      if (source.Length == 0)
      {
        other = source;
      }
      else
      {
        other = new string[source.Length - 1];
        Array.Copy(source, 1, other, 0, source.Length - 1);
      }
      return other;
    }


    /// <summary>
    /// Returns the part of filename after rootpath, comparing without regard to case. When filename
    /// is not under rootpath the result is an empty string, not the input.
    /// </summary>
    static string TruncPath(string filename, string rootpath)
    {
      rootpath = BSlash(rootpath);
      string filenamenorm = "";

      if (filename.ToLower().StartsWith(rootpath.ToLower()))
      {
        filenamenorm = filename.Substring(rootpath.Length);
      }

      return filenamenorm;
    }

    /// <summary>
    /// Each check looks at the original filename, so when several roots match, the last one checked
    /// wins (drawing, then pic, then doc, then root). The StartsWith test ignores case, but Replace
    /// does not, so the token is only put in where the prefix has the same case.
    /// </summary>
    static string ShortenPath(string filename, string root, string doc, string pic, string drawing)
    {
      string filenameshort = filename;

      root = BSlash(root);

      if (filename.ToLower().StartsWith(root.ToLower()))
      {
        filenameshort = filename.Replace(root, "$root$");
      }
      if (filename.ToLower().StartsWith(doc.ToLower()))
      {
        filenameshort = filename.Replace(doc, "$doc$");
      }
      if (filename.ToLower().StartsWith(pic.ToLower()))
      {
        filenameshort = filename.Replace(pic, "$pic$");
      }
      if (filename.ToLower().StartsWith(drawing.ToLower()))
      {
        filenameshort = filename.Replace(drawing, "$drawing$");
      }

      return filenameshort;
    }


    /// <summary>
    /// Only the first matching token is expanded, in the order root, doc, pic, drawing. A token
    /// whose base path is null is skipped, and the name goes on to the next test.
    /// </summary>
    static string ExpandPath(string filename, string _root, string _doc, string _pic, string _drawing)
    {
      string filenamelong = filename;

      if (_root != null && filename.ToLower().StartsWith("$root$"))
      {
        filenamelong = filename.Replace("$root$", _root);
      }
      else if (_doc != null && filename.ToLower().StartsWith("$doc$"))
      {
        filenamelong = filename.Replace("$doc$", _doc);
      }
      else if (_pic != null && filename.ToLower().StartsWith("$pic$"))
      {
        filenamelong = filename.Replace("$pic$", _pic);
      }
      else if (_drawing != null && filename.ToLower().StartsWith("$drawing$"))
      {
        filenamelong = filename.Replace("$drawing$", _drawing);
      }
      return filenamelong;
    }

    /// <summary>
    /// Opens the field editor for one file and stores the edited values. It returns the file's
    /// folder joined with the editor's Filename after OK, or null on cancel. With rename false,
    /// field 1 cannot be edited in the dialog.
    /// </summary>
    public string EditFields(string orgfilename, string machine, string desc, bool rename = true)
    {
      // LoadSettings is called first so that Fields and SameRoot are set even when the form was
      // never loaded.
      LoadSettings();
      frmEdit ed = new frmEdit();
      if (rename == false)
      {
        ed.EnableField(1, false);
      }
      for (int n = 0; n < this.Fields.Length; n++)
      {
        ed.Field(n + 1, Fields[n]);
      }
      ed.Filename = orgfilename;

      FileInfo f = new FileInfo(orgfilename);
      string[] fd = DBGetFieldDataWithAdd(orgfilename, machine, SameRoot, desc, f.Length,
        TimeZone.CurrentTimeZone.ToLocalTime(f.LastWriteTime));

      fd = RemoveArrayIndex0(fd);

      int fieldIndex = 0;
      foreach (string d in fd)
      {
        ed.Data(fieldIndex + 1, d);
        fieldIndex = fieldIndex + 1;
      }

      // The folder is taken from the original name before the dialog runs, so the returned path
      // stays in the same folder.
      string folder = Path.GetDirectoryName(orgfilename) + "\\";


      DialogResult dresult = ed.ShowDialog();
      if (dresult == DialogResult.OK)
      {
        fieldIndex = 0;
        // Only as many values as the database returned are read back from the dialog, into the
        // same fd array that was shown.
        foreach (string d in fd)
        {
          fd[fieldIndex] = ed.Data(fieldIndex + 1);
          fieldIndex = fieldIndex + 1;
        }
        DBUpdateFieldData(orgfilename, machine, SameRoot, fd);
        return folder + ed.Filename;
      }
      return null;
    }

    private void txtSearch_KeyDown(object sender, KeyEventArgs e)
    {
      // Enter starts the search. Handled stops the key from being handled further by the text box.
      if (e.KeyCode == Keys.Return)
      {
        btnSearch_Click(sender, e);
        e.Handled = true;
      }
    }
  }
}
