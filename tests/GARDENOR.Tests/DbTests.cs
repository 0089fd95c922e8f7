using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DbDir;
using SQLDir;
using Xunit;
using static TestKit;
using clsFunctions = DbDir.clsFunctions;

/// <summary>
/// A catalogue in a temporary folder: ncedit32.ini (in the fixed NcEdit folder) points the
/// database and the common root there, a machine .cfg names its document, picture and drawing
/// folders, and the database is made from the shipped template. Dispose puts things back.
/// </summary>
internal sealed class Catalogue : IDisposable
{
    public const string Machine = "DbTestMachine";
    public readonly string Root, Nc, Doc, Pic, Drw;
    private readonly string ini = frmSQLDIR.NcEditPath() + "ncedit32.ini";
    private readonly string cfg = frmSQLDIR.NcEditPath() + Machine + ".cfg";
    private readonly string savedIni;

    public Catalogue(bool createDb = true)
    {
        Root = TempDir();
        Nc = Path.Combine(Root, "nc");
        Doc = Path.Combine(Root, "doc");
        Pic = Path.Combine(Root, "pic");
        Drw = Path.Combine(Root, "drw");
        foreach (string d in new[] { Nc, Doc, Pic, Drw })
            Directory.CreateDirectory(d);
        if (File.Exists(ini))
            savedIni = File.ReadAllText(ini);
        File.WriteAllText(ini, "[Database]\nDBPath=" + Root + "\nCommonRootPath=" + Nc + "\n");
        File.WriteAllText(cfg, "[CNCProgPath]\nDocFolder=" + Doc + "\nPicFolder=" + Pic + "\nDrawingsFolder=" + Drw +
            "\nDefaultCncPath=" + Nc + "\n[Settings]\nDefaultPath=" + Nc + "\n");
        if (createDb)
            File.WriteAllBytes(frmSQLDIR.DBPath(), Template());
    }

    public static byte[] Template()
    {
        return (byte[])typeof(MainForm).Assembly.GetType("ImageResources").GetMethod("LoadBytes01", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, null);
    }

    public string NewFile(string folder, string name, string text = "N10 G0 X1\n")
    {
        string path = Path.Combine(folder, name);
        File.WriteAllText(path, text);
        return path;
    }

    public List<object[]> Rows(string sql)
    {
        List<object[]> rows = new List<object[]>();
        using (SQLiteConnection c = new SQLiteConnection("Data Source=" + frmSQLDIR.DBPath() + ";Version=3;"))
        {
            c.Open();
            SQLiteCommand cmd = c.CreateCommand();
            cmd.CommandText = sql;
            using (SQLiteDataReader r = cmd.ExecuteReader())
                while (r.Read())
                {
                    object[] row = new object[r.FieldCount];
                    r.GetValues(row);
                    rows.Add(row);
                }
        }
        return rows;
    }

    public void Dispose()
    {
        SQLiteConnection.ClearAllPools();
        if (savedIni != null)
            File.WriteAllText(ini, savedIni);
        else
            File.Delete(ini);
        File.Delete(cfg);
        try { Directory.Delete(Root, true); } catch (IOException) { }
    }
}

[Collection("MainForm")]
public class DbTests
{
    private const string NoLicence = "Det finns ingen licens för NcDoc";

    [Fact]
    public void EditionThreeMakesTheDatabaseFromTheShippedSchema()
    {
        using (Catalogue cat = new Catalogue(false))
        {
            ProgramRun.FreshSettings(s => s.WriteInteger(ProgramRun.Section, StringResources.GetResourceString(-753093144), 3));
            new ProgramRun().Run(r => { });
            Assert.True(File.Exists(frmSQLDIR.DBPath()));
            Assert.Equal(new[] { "Fält 1", "Fält 2", "Fält 3", "Fält 4", "Fält 5", "Fält 6", "Fält 7", "Fält 8", "Fält 9" }, frmSQLDIR.DBGetFieldNames());
            // A tenth name comes back after the ninth.
            string[] ten = Enumerable.Range(1, 10).Select(i => "F" + i).ToArray();
            frmSQLDIR.DBUpdateFieldNames(ten);
            Assert.Equal(ten, frmSQLDIR.DBGetFieldNames());
            Assert.Empty(cat.Rows("SELECT id, path, Machine, Field1, Field10, size, date, Memo FROM NcData"));
            Assert.Empty(cat.Rows("SELECT id, file FROM Links"));
        }
    }

    [Theory]
    [InlineData(2)]
    [InlineData(3)]
    public void OpeningFromTheCatalogueStopsAtTheNcDocLicence(int edition)
    {
        using (Catalogue cat = new Catalogue())
        {
            // Programs on disk, one of them catalogued by an earlier licensed run.
            for (int i = 1; i <= 5; i++)
                cat.NewFile(cat.Nc, "O" + i + ".nc");
            frmSQLDIR.DBUpdateFieldDataEx(Path.Combine(cat.Nc, "O1.nc"), Catalogue.Machine, new[] { "Flange" });
            ProgramRun.FreshSettings(s => s.WriteInteger(ProgramRun.Section, StringResources.GetResourceString(-753093144), edition));
            ProgramRun run = new ProgramRun();
            int before = 0;
            run.Run(r =>
            {
                before = r.Dialogs.Count;
                r.Click("OpenButton");
                Assert.Equal(0, r.Tabs.Tabs.Count);
            });
            // Only the refusal: the refused catalogue neither lists its folder nor adds the disk's programs.
            string[] boxes = run.Dialogs.Skip(before).Where(d => d.StartsWith("MessageBoxForm")).ToArray();
            Assert.Contains(NoLicence, Assert.Single(boxes));
            Assert.Single(cat.Rows("SELECT id FROM NcData"));
        }
    }

    [Fact]
    public void NewProgramEntryStopsAtTheNcDocLicence()
    {
        using (Catalogue cat = new Catalogue())
        {
            List<string> seen = new List<string>();
            string entered = Ui.Run(() => new frmDBDIR().AddnewDoc(Catalogue.Machine + ".ini"), f => null, seen);
            Assert.Null(entered);
            Assert.Contains(seen, d => d.Contains(NoLicence));
            Assert.Empty(cat.Rows("SELECT id FROM NcData"));
        }
    }

    [Fact]
    public void EditingAnEntryStoresItsFieldsAndRenamesItsAssociatedFiles()
    {
        using (Catalogue cat = new Catalogue())
        {
            string program = cat.NewFile(cat.Nc, "Part#Op10.nc");
            string assoc = cat.NewFile(cat.Nc, "Part#setup.txt", "setup");
            ProgramRun.FreshSettings(s => s.WriteInteger(ProgramRun.Section, StringResources.GetResourceString(-753093144), 2));
            ProgramRun run = new ProgramRun();
            run.Answer = f =>
            {
                frmEdit edit = f as frmEdit;
                if (edit != null)
                {
                    Assert.True(Field<TextBox>(edit, "txtFilename").ReadOnly);
                    edit.Data(2, "Bracket");
                    return DialogResult.OK;
                }
                if (f is NamedItemDialog)
                {
                    Field<ComboBox>(f, "nameBox").Text = Catalogue.Machine;
                    return DialogResult.OK;
                }
                // The question whether to rename the associated files.
                if (f.GetType().Name == "MessageBoxForm" && f.Text.Contains("-753122601"))
                    return DialogResult.Yes;
                return null;
            };
            run.Run(r =>
            {
                r.Drop(program);
                r.Call("EditEntry", null, EventArgs.Empty);
            });

            // Stored under the program's key in its own case ($root$ is the common root).
            object[] row = cat.Rows("SELECT path, Field2 FROM NcData").Single();
            Assert.Equal(@"$root$\Part#Op10.nc", row[0]);
            Assert.Equal("Bracket", row[1]);
            Assert.False(File.Exists(assoc));
            Assert.Single(Directory.GetFiles(cat.Root, "*Part*Op10*txt"));
            Assert.True(File.Exists(program));
        }
    }

    [Fact]
    public void ALinkedFileShowsInTheRecordPanelAndOpensFromIt()
    {
        using (Catalogue cat = new Catalogue())
        {
            string program = cat.NewFile(cat.Nc, "P100.nc");
            string manual = cat.NewFile(cat.Doc, "manual.txt", "manual");
            frmSQLDIR.DBUpdateFieldDataEx(program, Catalogue.Machine, new[] { "P100" });
            bool linked = Ui.Run(() => new frmDBDIR().LinkFile(program, Catalogue.Machine), f =>
            {
                ((frmLink)f).LinkFile = manual;
                return DialogResult.OK;
            });
            Assert.True(linked);
            Assert.Equal(@"$doc$\manual.txt", cat.Rows("SELECT file FROM Links").Single()[0]);

            // The viewer for documents is a script that notes what it was given.
            string opened = Path.Combine(cat.Root, "opened.txt");
            string viewer = cat.NewFile(cat.Root, "viewer.sh", "#!/bin/sh\necho \"$1\" > " + opened + "\n");
            Microsoft.VisualBasic.Interaction.Shell("chmod +x " + viewer, Microsoft.VisualBasic.AppWinStyle.Hide, true);
            string sitodb = Application.StartupPath + GARDENOR.SQLFunctions.SITODBFILE;
            File.WriteAllText(sitodb, "[GARDENOR]\nDATEI_Programm=" + viewer + "\nDATEI_OpenTyp=0\nSITELINES_Programm=" + viewer +
                "\nSITELINES_OpenTyp=0\nGEB_Programm=" + viewer + "\nGEB_OpenTyp=0\nS_Programm=" + viewer + "\nS_OpenTyp=0\n");
            try
            {
                Ui.Run(() =>
                {
                    GARDENOR.SqlDataView view = new GARDENOR.SqlDataView(program, Catalogue.Machine);
                    Form host = new Form();
                    view.Parent = host;
                    view.Dock = DockStyle.Fill;
                    host.Show();
                    ListView all = Field<ListView>(view, "lvAll");
                    Assert.Single(all.Items);
                    all.Items[0].Selected = true;
                    typeof(GARDENOR.SqlDataView).GetMethod("OnListDoubleClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(view, new object[] { all, EventArgs.Empty });
                    host.Close();
                    return 0;
                }, f => null);
                for (int i = 0; i < 50 && !File.Exists(opened); i++)
                    Thread.Sleep(100);
                Assert.Equal(manual, File.ReadAllText(opened).Trim());
            }
            finally
            {
                File.Delete(sitodb);
            }
        }
    }

    /// <summary>
    /// The catalogue browser for the test machine as it runs behind its licence check (which
    /// refuses here): what its Load runs after a passed check, then its Shown handler.
    /// </summary>
    private static frmSQLDIR Browser()
    {
        // Mono hands every worker's result to one static control, made on the first thread that
        // used Windows Forms: here it is made on this test's UI thread, as in ProgramRun.
        Control marshal = new Control();
        marshal.CreateControl();
        typeof(WindowsFormsSynchronizationContext).GetField("invoke_control", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, marshal);
        frmSQLDIR browser = new frmSQLDIR();
        browser.DefaultMachine = Catalogue.Machine;
        MakeHandles(Field<Control>(browser, "tvFolders"));
        Call(browser, "LoadSettings");
        Call(browser, "frmDBDIR_Shown", browser, EventArgs.Empty);
        return browser;
    }

    /// <summary>The window handles that showing makes, so that the folder tree reports its selection.</summary>
    private static void MakeHandles(Control control)
    {
        Assert.NotEqual(IntPtr.Zero, control.Handle);
        foreach (Control child in control.Controls)
            MakeHandles(child);
    }

    /// <summary>The list's nodes once both of its workers have ended.</summary>
    private static DevComponents.AdvTree.Node[] Listed(frmSQLDIR browser)
    {
        while (Field<System.ComponentModel.BackgroundWorker>(browser, "bwLinks").IsBusy || Field<System.ComponentModel.BackgroundWorker>(browser, "bwDetails").IsBusy)
            Application.DoEvents();
        return Field<DevComponents.AdvTree.AdvTree>(browser, "lvFileView").Nodes.Cast<DevComponents.AdvTree.Node>().ToArray();
    }

    [Fact]
    public void TheBrowserListsTheMachinesRowsAndMissingFilesAndRenamesAFoldersRows()
    {
        using (Catalogue cat = new Catalogue())
        {
            frmSQLDIR.DBUpdateFieldDataEx(cat.NewFile(cat.Nc, "O1000.nc"), Catalogue.Machine, new[] { "Flange" });
            string gone = cat.NewFile(cat.Nc, "O1001.nc");
            frmSQLDIR.DBUpdateFieldDataEx(gone, Catalogue.Machine, new[] { "Gone" });
            File.Delete(gone);
            // The folder's "_" matches only itself, not its neighbour's "X".
            string sub = Path.Combine(cat.Nc, "S_b"), other = Path.Combine(cat.Nc, "SXb");
            Directory.CreateDirectory(sub);
            Directory.CreateDirectory(other);
            frmSQLDIR.DBUpdateFieldDataEx(cat.NewFile(sub, "O2000.nc"), Catalogue.Machine, new[] { "Shaft" });
            frmSQLDIR.DBUpdateFieldDataEx(cat.NewFile(other, "O3000.nc"), Catalogue.Machine, new[] { "Other" });
            Ui.Run(() =>
            {
                frmSQLDIR browser = Browser();
                Assert.Equal(Catalogue.Machine, Field<DevComponents.DotNetBar.ComboBoxItem>(browser, "cmbMachines").Text);
                // The rows of the machine's folder, with their fields; the one whose file is gone is struck out.
                DevComponents.AdvTree.Node[] nodes = Listed(browser);
                Assert.Equal(new[] { "O1000.nc|Flange", "O1001.nc|Gone" }, nodes.Select(n => n.Text + "|" + n.Cells[1].Text).OrderBy(t => t));
                Assert.Same(Field<DevComponents.DotNetBar.ElementStyle>(browser, "MissingStyle"), nodes.Single(n => n.Text == "O1001.nc").Style);
                // A refresh keeps the selected row selected.
                DevComponents.AdvTree.AdvTree list = Field<DevComponents.AdvTree.AdvTree>(browser, "lvFileView");
                list.SelectedNode = nodes.Single(n => n.Text == "O1000.nc");
                Field<DevComponents.DotNetBar.ButtonItem>(browser, "biRefresh").RaiseClick();
                Listed(browser);
                Assert.Equal("O1000.nc", list.SelectedNode.Text);

                // Renaming the subfolder in the folder tree moves its rows, and only its rows, with it.
                Field<ExpTreeLib.ExpTree>(browser, "tvFolders").SelectPath = sub;
                Assert.Equal("O2000.nc|Shaft", Listed(browser).Select(n => n.Text + "|" + n.Cells[1].Text).Single());
                Call(browser, "bytNamnToolStripMenuItem_Click", browser, EventArgs.Empty);
                Listed(browser);
                browser.Dispose();
                return 0;
            }, f =>
            {
                ((frmRename)f).Filename = "Renamed";
                return DialogResult.OK;
            });
            Assert.Equal(new[] { @"$root$\O1000.nc", @"$root$\O1001.nc", @"$root$\Renamed\O2000.nc", @"$root$\SXb\O3000.nc" },
                cat.Rows("SELECT path FROM NcData").Select(r => (string)r[0]).OrderBy(p => p));
        }
    }

    [Fact]
    public void ASearchForABracketStillCataloguesTheFolderNewFiles()
    {
        using (Catalogue cat = new Catalogue())
        {
            Ui.Run(() =>
            {
                frmSQLDIR browser = Browser();
                Listed(browser);
                cat.NewFile(cat.Nc, "O1000.nc");
                Field<DevComponents.DotNetBar.TextBoxItem>(browser, "txtSearch").Text = "[";
                Call(browser, "btnSearch_Click", browser, EventArgs.Empty);
                Listed(browser);
                browser.Dispose();
                return 0;
            }, f => null);
            Assert.Equal(@"$root$\O1000.nc", cat.Rows("SELECT path FROM NcData").Single()[0]);
        }
    }

    [Fact]
    public void ASearchListsOnlyTheMachinesRowsThatMatchIt()
    {
        using (Catalogue cat = new Catalogue())
        {
            frmSQLDIR.DBUpdateFieldDataEx(cat.NewFile(cat.Nc, "O1000.nc"), Catalogue.Machine, new[] { "Flange" });
            frmSQLDIR.DBUpdateFieldDataEx(cat.NewFile(cat.Nc, "O1001.nc"), Catalogue.Machine, new[] { "Shaft" });
            Ui.Run(() =>
            {
                frmSQLDIR browser = Browser();
                Assert.Equal(2, Listed(browser).Length);
                Field<DevComponents.DotNetBar.TextBoxItem>(browser, "txtSearch").Text = "Flange";
                Call(browser, "btnSearch_Click", browser, EventArgs.Empty);
                Assert.Equal("O1000.nc", Listed(browser).Single().Text);
                browser.Dispose();
                return 0;
            }, f => null);
        }
    }

    [Fact]
    public void ABatchOfNewFilesThatFailsLeavesLaterWritesCommitted()
    {
        using (Catalogue cat = new Catalogue())
        {
            Ui.Run(() =>
            {
                frmSQLDIR browser = new frmSQLDIR();
                Assert.True((bool)Call(browser, "OpenDB"));
                Field<SQLiteConnection>(browser, "sqlite_conn").DefaultTimeout = 1;
                string line = (string)Call(browser, "DBTransAddFieldDataLine", Path.Combine(cat.Nc, "O1000.nc"), Catalogue.Machine, "", 10L, DateTime.Now);
                // Another user of the catalogue is writing, so the batch fails as busy.
                using (SQLiteConnection other = new SQLiteConnection("Data Source=" + frmSQLDIR.DBPath() + ";Version=3;"))
                using (SQLiteCommand write = new SQLiteCommand("BEGIN IMMEDIATE;", other))
                {
                    other.Open();
                    write.ExecuteNonQuery();
                    Assert.ThrowsAny<Exception>(() => Call(browser, "DBTransAddFieldData", line));
                }
                Call(browser, "DBAddFieldData", Path.Combine(cat.Nc, "O1001.nc"), Catalogue.Machine, "", 10L, DateTime.Now);
                browser.Dispose();
                return 0;
            }, f => null);
            Assert.Equal(@"$root$\O1001.nc", cat.Rows("SELECT path FROM NcData").Single()[0]);
        }
    }

    [Fact]
    public void ALinkedFileShowsUnderItsProgramInItsOwnCaseOnEveryRefresh()
    {
        using (Catalogue cat = new Catalogue())
        {
            string program = cat.NewFile(cat.Nc, "O1000.nc");
            string sheet = cat.NewFile(cat.Doc, "Flange_Sheet.txt", "sheet");
            frmSQLDIR.DBUpdateFieldDataEx(program, Catalogue.Machine, new[] { "Flange" });
            Ui.Run(() => new frmDBDIR().LinkFile(program, Catalogue.Machine), f =>
            {
                ((frmLink)f).LinkFile = sheet;
                return DialogResult.OK;
            });
            Assert.Equal(@"$doc$\Flange_Sheet.txt", cat.Rows("SELECT file FROM Links").Single()[0]);
            Ui.Run(() =>
            {
                frmSQLDIR browser = Browser();
                for (int i = 0; i < 10; i++)
                {
                    DevComponents.AdvTree.Node child = Listed(browser).Single().Nodes.Cast<DevComponents.AdvTree.Node>().Single();
                    Assert.Equal("Flange_Sheet", child.Text);
                    Assert.Equal(sheet, ((frmSQLDIR.ExtraInfo)child.Tag).RealFilename);
                    Field<DevComponents.DotNetBar.ButtonItem>(browser, "biRefresh").RaiseClick();
                }
                browser.Dispose();
                return 0;
            }, f => null);
        }
    }

    [Fact]
    public void TheRecordPanelIsShownEditedSavedAndPrinted()
    {
        using (Catalogue cat = new Catalogue())
        {
            string program = cat.NewFile(cat.Nc, "P200.nc");
            ProgramRun.FreshSettings(s => s.WriteInteger(ProgramRun.Section, StringResources.GetResourceString(-753093144), 3));
            int pages = 0;
            string owner = null;
            new ProgramRun().Run(r =>
            {
                // A program in the catalogue's folders opens with its record panel.
                r.Drop(program);
                GARDENOR.SqlDataView view = r.Document.GetTabPanel().Controls.OfType<GARDENOR.SqlDataView>().Single();
                // Shown at its own height, the memo fills the room the fields and file lists leave, above the splitter.
                r.Form.Height += 608 - view.Height;
                Assert.Equal(Field<Splitter>(view, "splitter").Top, Field<Panel>(view, "panelMemo").Bottom);
                Field<TextBox>(view, "txtField1").Text = "Flange";
                Field<RichTextBox>(view, "rtbMemo").Text = "Clamp twice";
                // Leaving an edited field marks the record changed.
                typeof(GARDENOR.SqlDataView).GetMethod("OnFieldLeave", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(view, new object[] { view, EventArgs.Empty });
                Assert.True(view.HasChanges());
                owner = view.OwnerKey;

                // Print preview without a printer: the program's page handler draws each page on
                // a bitmap until it reports no more pages.
                System.Drawing.Printing.PrintDocument doc = r.Get<System.Drawing.Printing.PrintDocument>("PrintDocument");
                bool more = true;
                while (more && pages < 20)
                {
                    using (System.Drawing.Bitmap sheet = new System.Drawing.Bitmap(850, 1100))
                    using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(sheet))
                    {
                        System.Drawing.Printing.PrintPageEventArgs e = new System.Drawing.Printing.PrintPageEventArgs(g,
                            new System.Drawing.Rectangle(50, 50, 750, 1000), new System.Drawing.Rectangle(0, 0, 850, 1100), null);
                        r.Call("PrintDocumentPage", doc, e);
                        pages++;
                        more = e.HasMorePages;
                    }
                }

                // Toggling the panel off saves it.
                r.Click("SqlExecuteButton");
                Assert.Empty(r.Document.GetTabPanel().Controls.OfType<GARDENOR.SqlDataView>());
            });
            // The record sheet is a page of its own before the text.
            Assert.True(pages >= 2);
            Assert.Equal("Flange", frmSQLDIR.DBGetFieldData(program, owner, string.Empty)[1]);
            Assert.Contains("Clamp twice", frmSQLDIR.DBGetMemoData(program, owner));
        }
    }

    [Theory]
    [InlineData(null)]
    [InlineData("wrong")]
    public void TheDatabaseSettingsRefuseAWrongOrCancelledPassword(string password)
    {
        using (Catalogue cat = new Catalogue())
        {
            ProgramRun.FreshSettings(s => s.WriteInteger(ProgramRun.Section, StringResources.GetResourceString(-753093144), 3));
            ProgramRun run = new ProgramRun();
            run.Answer = f =>
            {
                if (!(f is InputDialog) || password == null)
                    return null;
                Field<TextBox>(f, "Filter").Text = password;
                return DialogResult.OK;
            };
            run.Run(r => r.Click("SqlTabButton"));
            Assert.Contains(run.Dialogs, d => d.StartsWith("InputDialog"));
            Assert.DoesNotContain(run.Dialogs, d => d.StartsWith("DatabaseSettingsForm"));
        }
    }

    [Fact]
    public void TheDatabaseSettingsShowAndStoreTheCatalogueThatIsUsed()
    {
        using (Catalogue cat = new Catalogue())
        {
            frmSQLDIR.DBUpdateFieldDataEx(cat.NewFile(cat.Nc, "A.nc"), Catalogue.Machine, new[] { "A" });
            frmSQLDIR.DBUpdateFieldDataEx(cat.NewFile(cat.Nc, "B.nc"), Catalogue.Machine, new[] { "B" });
            string other = Path.Combine(cat.Root, "other");
            Directory.CreateDirectory(other);
            File.WriteAllBytes(Path.Combine(other, "ncprogram.sqlite"), Catalogue.Template());
            string shownPath = null, shownRows = null;
            ProgramRun.FreshSettings(s => s.WriteInteger(ProgramRun.Section, StringResources.GetResourceString(-753093144), 3));
            ProgramRun run = new ProgramRun();
            run.Answer = f =>
            {
                if (f is InputDialog)
                {
                    Field<TextBox>(f, "Filter").Text = StringResources.GetResourceString(-753121694);
                    return DialogResult.OK;
                }
                if (f is DatabaseSettingsForm)
                {
                    TextBox path = Field<TextBox>(f, "txtDBPath");
                    shownPath = path.Text;
                    shownRows = Field<Control>(f, "txtDBLines").Text;
                    path.Text = other;
                    Field<Control>(f, "saveButton").GetType().GetMethod("PerformClick").Invoke(Field<Control>(f, "saveButton"), null);
                    return DialogResult.OK;
                }
                return null;
            };
            run.Run(r => r.Click("SqlTabButton"));
            Assert.Equal(cat.Root, shownPath);
            Assert.Equal("3", shownRows);
            Assert.Equal(Path.Combine(other, "ncprogram.sqlite"), Path.GetFullPath(frmSQLDIR.DBPath()));
        }
    }

    [Fact]
    public void TheFolderEditorStoresAMachinesFolders()
    {
        using (Catalogue cat = new Catalogue())
        {
            string gdbdir = Application.StartupPath + "\\gdbdir.ini";
            File.WriteAllText(gdbdir, "[Program]\nStyle=1\nGrupp=DbTest*\n");
            Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"SOFTWARE\Stella Data AB\NcEdit-32");
            key.SetValue("INSTALLPATH", frmSQLDIR.NcEditPath());
            string moved = Path.Combine(cat.Root, "docs2");
            try
            {
                Ui.Run(() => new frmNcEditFolders().ShowDialog(), f =>
                {
                    // Save before a machine is chosen has no file to write to, and does nothing.
                    Field<TextBox>(f, "txtDocFolder").Text = moved;
                    Field<Button>(f, "btnOK").PerformClick();
                    ToolStripDropDownButton machines = Field<ToolStripDropDownButton>(f, "tsddbMachines");
                    ToolStripItem item = machines.DropDownItems.Cast<ToolStripItem>().Single(i => i.Text == Catalogue.Machine);
                    item.PerformClick();
                    TextBox doc = Field<TextBox>(f, "txtDocFolder");
                    Assert.Equal(cat.Doc, doc.Text);
                    doc.Text = moved;
                    Field<Button>(f, "btnOK").PerformClick();
                    return DialogResult.OK;
                });
                Assert.True(frmSQLDIR.InFolders(Path.Combine(moved, "x.pdf"), Catalogue.Machine));
                Assert.False(frmSQLDIR.InFolders(Path.Combine(cat.Doc, "x.pdf"), Catalogue.Machine));
            }
            finally
            {
                File.Delete(gdbdir);
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(@"SOFTWARE\Stella Data AB");
            }
        }
    }

    [Fact]
    public void PathsBecomeKeysAgainstTheMachineFoldersAndEmptyFoldersMatchNothing()
    {
        using (Catalogue cat = new Catalogue())
        {
            // Keys use backslashes, as on Windows; file names this system's separators.
            Assert.Equal(@"$doc$\A.pdf", frmSQLDIR.FilenameToConst(Path.Combine(cat.Doc, "A.pdf"), Catalogue.Machine));
            Assert.Equal(@"$root$\Sub\P1.NC", frmSQLDIR.FilenameToConst(Path.Combine(cat.Nc, "Sub", "P1.NC"), Catalogue.Machine));
            Assert.Equal(Path.Combine(cat.Pic, "b.png"), frmSQLDIR.ConstToFilename(@"$pic$\b.png", Catalogue.Machine));
            // A machine without a .cfg has no folders: only the common root counts, and nothing throws.
            Assert.Equal(@"\elsewhere\x.nc", frmSQLDIR.FilenameToConst("/elsewhere/x.nc", "NoSuchMachine"));
            Assert.False(frmSQLDIR.InFolders("/elsewhere/x.nc", "NoSuchMachine"));
            Assert.True(frmSQLDIR.InFolders(Path.Combine(cat.Nc, "x.nc"), "NoSuchMachine"));
        }
    }

    [Fact]
    public void CatalogueNamesSplitIntoNameDataDateAndExtension()
    {
        string folder = TempDir();
        string name = Path.Combine(folder, "Shaft#Op20#2021-04-09.mpf");
        File.WriteAllText(name, "");
        Assert.Equal(Path.Combine(folder, "Shaft"), clsFunctions.GDBDIRNametoName(name));
        Assert.Equal(Path.Combine(folder, "Shaft.mpf"), clsFunctions.GDBDIRNametoNameExt(name));
        Assert.Equal("Op20#2021-04-09", clsFunctions.GDBDIRExtractDataString(name));
        Assert.Equal("mpf", clsFunctions.GDBDIRGetExtension(name));
        Assert.Equal(new DateTime(2021, 4, 9), clsFunctions.ExtractDBDIRDate(name));
        Assert.Equal(Path.Combine(folder, "Shaft#Op20#2022-01-31.mpf"), clsFunctions.UpdateDBDIRDate(name, new DateTime(2022, 1, 31)));
        // A name without data or date: no date (0), and the date is added as data.
        Assert.Equal(new DateTime(0), clsFunctions.ExtractDBDIRDate("Plain.nc"));
        Assert.Equal("Plain#2022-01-31.nc", clsFunctions.UpdateDBDIRDate("Plain.nc", new DateTime(2022, 1, 31)));
        // The plain name finds the file in its folder, whatever the case; an unknown one does not.
        Assert.Equal("Shaft#Op20#2021-04-09.mpf", clsFunctions.FindGDBDir(folder, "SHAFT", string.Empty));
        Assert.Equal(string.Empty, clsFunctions.FindGDBDir(folder, "Shaft", "nc"));
        Assert.Equal(name, clsFunctions.FindGDBDirPath(Path.Combine(folder, "Shaft")));
        Assert.Equal(Path.Combine(folder, "Gear"), clsFunctions.FindGDBDirPath(Path.Combine(folder, "Gear")));
        using (File.Open(name, FileMode.Open, FileAccess.ReadWrite, FileShare.None))
            Assert.True(clsFunctions.FileInUse(name));
        Assert.False(clsFunctions.FileInUse(name));
    }
}
