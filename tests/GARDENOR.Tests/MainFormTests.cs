using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using ICSharpCode.TextEditor;
using Xunit;

// Runs of the program share its settings folder and Mono's one Windows Forms marshaling control,
// so the test classes that start it must not run side by side.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// Runs the program as Launcher starts it (licence checks, then MainForm) on its own UI thread.
/// A timer answers the modal dialogs the code raises, and records each one; once the main window
/// is up, the test's script runs on the UI thread and the window is closed afterwards.
/// </summary>
internal sealed class ProgramRun
{
    public readonly List<string> Dialogs = new List<string>();
    /// <summary>Answers a modal dialog; null leaves it to the default (No for message boxes, Cancel otherwise).</summary>
    public Func<Form, DialogResult?> Answer = f => null;
    public MainForm Form;
    /// <summary>Tabs open when the window came up.</summary>
    public int StartTabs;

    public static readonly string SettingsFile = DataPath() + StringResources.GetResourceString(-753104504);
    public static readonly string Section = StringResources.GetResourceString(-753104491);

    /// <summary>The program's data folder, which lives in this run's folder.</summary>
    private static string DataPath()
    {
        Directory.CreateDirectory(TestKit.Root);
        return AppPaths.GetDataPath();
    }

    /// <summary>Starts from no settings file, as on a first start; the settings given are written first.</summary>
    public static void FreshSettings(Action<GARDENOR.cSettings> write = null)
    {
        File.Delete(SettingsFile);
        if (write != null)
            write(new GARDENOR.cSettings(SettingsFile));
    }

    public void Run(Action<ProgramRun> script)
    {
        Exception failure = null;
        bool ran = false;
        // A run that did not end still holds the single-instance lock; let this one start.
        CloseLock();
        Thread thread = new Thread(() =>
        {
            // Mono delivers every BackgroundWorker result through one static control, made on the
            // first thread that used Windows Forms; each run has its own UI thread, so that control
            // is made anew on it (the program itself has one UI thread).
            Control marshal = new Control();
            marshal.CreateControl();
            FieldInfo invokeControl = typeof(WindowsFormsSynchronizationContext).GetField("invoke_control", BindingFlags.NonPublic | BindingFlags.Static);
            if (invokeControl != null)
                invokeControl.SetValue(null, marshal);
            System.Windows.Forms.Timer answerer = new System.Windows.Forms.Timer { Interval = 100 };
            answerer.Tick += (s, e) => Ui.AnswerModals(f =>
            {
                try { return Answer(f); }
                catch (Exception ex)
                {
                    failure = failure ?? ex;
                    return DialogResult.Cancel;
                }
            }, Dialogs);
            answerer.Start();
            System.Windows.Forms.Timer starter = new System.Windows.Forms.Timer { Interval = 200 };
            starter.Tick += (s, e) =>
            {
                MainForm main = Application.OpenForms.OfType<MainForm>().FirstOrDefault();
                if (main == null || !main.Visible || !Shown(main) || Application.OpenForms.Cast<Form>().Any(f => f.Modal))
                    return;
                starter.Stop();
                Form = main;
                ran = true;
                try
                {
                    // The program opens its command-line arguments as files; in a test host those
                    // are the host's own, so the script starts with them closed again.
                    StartTabs = Tabs.Tabs.Count;
                    if (StartTabs > 0)
                        Call("CloseAllTabs", main, EventArgs.Empty);
                    script(this);
                }
                catch (Exception ex) { failure = ex; }
                Answer = f => null;
                if (!main.IsDisposed)
                    main.Close();
                if (!main.IsDisposed)
                    Application.ExitThread();
            };
            starter.Start();
            try
            {
                typeof(MainForm).Assembly.GetType("Launcher").GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, null);
            }
            catch (Exception ex) { failure = failure ?? ex; }
            answerer.Stop();
            CloseLock();
        });
        thread.SetApartmentState(ApartmentState.STA);
        thread.Start();
        Assert.True(thread.Join(60000), "the program did not end");
        if (failure != null)
            throw new Exception("script failed", failure);
        Assert.True(ran, "the main window did not open");
    }

    private static void CloseLock()
    {
        FileStream lockStream = (FileStream)typeof(MainForm).Assembly.GetType("Launcher").GetField("logStream").GetValue(null);
        if (lockStream != null)
            lockStream.Close();
    }

    /// <summary>Whether the window's Shown event has run (it opens the about box); Mono keeps this in a field.</summary>
    private static bool Shown(Form form)
    {
        FieldInfo shown = typeof(Form).GetField("shown_raised", BindingFlags.NonPublic | BindingFlags.Instance);
        return shown == null || (bool)shown.GetValue(form);
    }

    // Reaching into the form as its own handlers do.
    public T Get<T>(string field)
    {
        return TestKit.Field<T>(Form, field);
    }

    public object Call(string method, params object[] args)
    {
        return TestKit.Call(Form, method, args);
    }

    /// <summary>Clicks a ribbon item the way a user does: only when it is enabled.</summary>
    public void Click(string item)
    {
        BaseItem target = Get<BaseItem>(item);
        Assert.True(target.Enabled, item + " is disabled");
        if (target is CheckBoxItem)
        {
            ((CheckBoxItem)target).Checked = !((CheckBoxItem)target).Checked;
            target.RaiseClick();
        }
        else
            target.GetType().GetMethod("PerformUserClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(target, null);
    }

    public DevComponents.DotNetBar.TabControl Tabs { get { return Get<DevComponents.DotNetBar.TabControl>("documentTabs"); } }
    public IDocumentTab Document { get { return Get<IDocumentTab>("activeDocument"); } }
    public TextEditorControl Editor { get { return Document.GetEditor(); } }

    /// <summary>Opens a file by dropping it on the window.</summary>
    public void Drop(string path)
    {
        DataObject data = new DataObject(DataFormats.FileDrop, new string[] { path });
        Call("OnDragDropFile", Form, new DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy));
    }

    /// <summary>Fills the standard file dialog with a path and presses its open (or the given) button.</summary>
    public static DialogResult? ChooseFile(Form dialog, string path, string button = "Open")
    {
        if (dialog.GetType().Name != "DialogForm")
            return null;
        dialog.Controls.OfType<ComboBox>().First(c => c.GetType() == typeof(ComboBox) && c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
        dialog.Controls.OfType<Button>().First(b => b.Text == button).PerformClick();
        return DialogResult.OK;
    }
}

[Collection("MainForm")]
public class MainFormTests
{
    private const string Program = "N10 G0 X1.5 Y2\nn20 g1 x2,5 f100\n\nN30 T1 M6\nN40 T2 M6\nN50 M30\n";

    internal static string NcFile(string text = Program, string extension = ".nc")
    {
        string path = Path.Combine(TestKit.TempDir(), "prog" + extension);
        File.WriteAllText(path, text);
        return path;
    }

    [Fact]
    public void FirstStartOpensTheMainWindowWithItsRibbon()
    {
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        run.Run(r => Assert.True(r.Get<RibbonControl>("ribbon").Visible));
        // The licence fallback notice, then the about box; any other message is about an argument
        // of the command line (in a test host, the host's own), which the program opens as a file.
        string[] arguments = Environment.GetCommandLineArgs().Skip(1).ToArray();
        List<string> atStart = run.Dialogs.TakeWhile(d => !d.StartsWith("AboutForm")).ToList();
        Assert.Contains(atStart, d => d.EndsWith("|" + StringResources.GetResourceString(-753130079)));
        Assert.All(atStart.Where(d => !d.EndsWith("|" + StringResources.GetResourceString(-753130079))), d => Assert.Contains(arguments, a => d.Contains(a)));
        Assert.Contains(run.Dialogs, d => d.StartsWith("AboutForm"));
        Assert.True(File.Exists(ProgramRun.SettingsFile));
    }

    [Fact]
    public void NewOpensAnUntitledEmptyTab()
    {
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Click("NewButton");
            Assert.Equal(1, r.Tabs.Tabs.Count);
            Assert.True(r.Tabs.Visible);
            Assert.Equal(string.Empty, r.Document.GetText());
        });
    }

    [Fact]
    public void OpenInEditionZeroUsesTheFileDialog()
    {
        string path = NcFile();
        ProgramRun.FreshSettings(s => s.WriteInteger(ProgramRun.Section, StringResources.GetResourceString(-753093144), 0));
        ProgramRun run = new ProgramRun();
        run.Answer = f => ProgramRun.ChooseFile(f, path);
        run.Run(r =>
        {
            r.Click("OpenButton");
            Assert.Equal(Program, r.Document.GetText().Replace("\r\n", "\n"));
            Assert.Equal(path, ((MainForm.DocumentTag)r.Tabs.SelectedTab.Tag).FilePath);
        });
    }

    [Fact]
    public void EditCommandsActOnTheTabText()
    {
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Click("NewButton");
            r.Editor.ActiveTextAreaControl.TextArea.InsertString("G0 X1");
            Assert.Equal("G0 X1", r.Document.GetText());
            r.Click("FindButton");          // select all
            r.Click("ZoomInButton");        // cut
            Assert.Equal(string.Empty, r.Document.GetText());
            r.Click("ZoomResetButton");     // paste
            r.Click("ZoomResetButton");
            Assert.Equal("G0 X1G0 X1", r.Document.GetText());
            r.Click("FindButton");
            r.Click("ZoomOutButton");       // copy
            r.Click("ZoomMenuButton");      // delete
            Assert.Equal(string.Empty, r.Document.GetText());
            r.Click("SelectAllButton");     // undo
            Assert.Equal("G0 X1G0 X1", r.Document.GetText());
        });
    }

    [Fact]
    public void ViewTogglesSwitchTheEditorDisplay()
    {
        string path = NcFile();
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Drop(path);
            bool lineNumbers = r.Editor.ShowLineNumbers, eol = r.Editor.ShowEOLMarkers, spaces = r.Editor.ShowSpaces;
            r.Click("lineNumbersItem");
            r.Click("eolMarkersItem");
            r.Click("StatusBarCheck");
            Assert.NotEqual(lineNumbers, r.Editor.ShowLineNumbers);
            Assert.NotEqual(eol, r.Editor.ShowEOLMarkers);
            Assert.NotEqual(spaces, r.Editor.ShowSpaces);
            r.Get<ButtonItem>("foldingItem").Checked = true;
            r.Click("foldingItem");
            Assert.Null(r.Editor.Document.FoldingManager.FoldingStrategy);
            r.Click("foldingItem");
            Assert.NotNull(r.Editor.Document.FoldingManager.FoldingStrategy);
            object highlighter = r.Editor.Document.HighlightingStrategy;
            r.Click("highlightItem");
            Assert.NotSame(highlighter, r.Editor.Document.HighlightingStrategy);
        });
    }

    [Fact]
    public void TextToolsRewriteTheProgramInOneUndoStep()
    {
        string path = NcFile();
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Drop(path);
            BackgroundWorker worker = new BackgroundWorker { WorkerReportsProgress = true };
            int errors = 0;
            foreach (string tool in new[] { "ProfileDeleteButton", "ProfileRenameButton", "ProfileCopyButton", "ProfileImportButton", "ProfileExportButton", "CheckUpdatesButton" })
            {
                string before = r.Document.GetText();
                r.Click(tool);
                string expected = tool == "ProfileDeleteButton" ? AppPaths.ExpandNc(before, worker)
                    : tool == "ProfileRenameButton" ? AppPaths.CompressNc(before, worker)
                    : tool == "ProfileCopyButton" ? AppPaths.ClearText(before, worker, ref errors)
                    : tool == "ProfileImportButton" ? AppPaths.Capitalize(before, worker)
                    : tool == "ProfileExportButton" ? AppPaths.RemoveEmptyLines(before, worker, ref errors)
                    : AppPaths.SetDecimalPoint(before, ".", worker, ref errors);
                Assert.Equal(expected, r.Document.GetText());
                r.Call("OnEditorClick", r.Editor, EventArgs.Empty);
                r.Click("SelectAllButton");
                Assert.Equal(before, r.Document.GetText());
                r.Click(tool);
            }
            Assert.DoesNotContain("n20", r.Document.GetText());
            Assert.DoesNotContain("\n\n", r.Document.GetText());
        });
    }

    [Fact]
    public void RenumberTakesItsValuesFromTheRenumberDialog()
    {
        string path = NcFile();
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is OptionsForm2))
                return null;
            DialogsTests.FillRenumber(f);
            ((RadioButton)typeof(OptionsForm2).GetField("RadioFile", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f)).Checked = false;
            return DialogResult.OK;
        };
        run.Run(r =>
        {
            r.Drop(path);
            string before = r.Document.GetText();
            r.Click("ProfileNewButton");
            Assert.Equal(AppPaths.Renumber(before, 100, 5, 0, "N", "%", false, false, false, false, false, new BackgroundWorker { WorkerReportsProgress = true }), r.Document.GetText());
            Assert.StartsWith("N100", r.Document.GetText());
        });
    }

    [Fact]
    public void ShiftValuesTakesItsOffsetAndAddressesFromItsDialog()
    {
        string path = NcFile();
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is OptionsDialog3))
                return null;
            TestKit.Field<RadioButton>(f, "radioOption0").Checked = true;
            TestKit.Field<Control>(f, "option0PrimaryTextBox").Text = "1";
            TestKit.Field<Control>(f, "option0SecondaryTextBox").Text = "X";
            return DialogResult.OK;
        };
        run.Run(r =>
        {
            r.Drop(path);
            r.Click("ProfileResetButton");
            Assert.StartsWith("N10 G0 X2.5 Y2\n", r.Document.GetText().Replace("\r\n", "\n"));
        });
    }

    [Fact]
    public void ShiftValuesDialogHandsOnTheDefaultModesBoxesWhenOkIsPressedAtOnce()
    {
        ProgramRun.FreshSettings();
        string shown = null, primary = null;
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is OptionsDialog3))
                return null;
            shown = TestKit.Field<Control>(f, "option1PrimaryTextBox").Text;
            TestKit.Press(f, "okButton");
            primary = ((OptionsDialog3)f).GetPrimaryValue();
            return DialogResult.OK;
        };
        run.Run(r =>
        {
            r.Drop(NcFile());
            r.Click("ProfileResetButton");
        });
        Assert.NotNull(primary);
        Assert.Equal(shown, primary);
    }

    [Fact]
    public void ScriptsMenuRunsTheScriptAndReportsItsErrorLine()
    {
        string good = NcFile("N = 0\r\nFOR I = 1 TO 4\r\nN = N + I\r\nNEXT\r\nMSGBOX(N)\r\n", ".bas");
        string bad = NcFile("X = 1\r\nX = NOSUCH(1)\r\n", ".bas");
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            foreach (string script in new[] { good, bad })
                r.Call("OnRunScriptClicked", new ButtonItem { Tag = script }, EventArgs.Empty);
            Assert.Equal(10, double.Parse(r.Dialogs[r.Dialogs.Count - 2].Split('|').Last(), System.Globalization.CultureInfo.InvariantCulture));
            Assert.EndsWith(BraroNia.ScriptInterpreter.ERRORS.MISSING_FUNCTION + " (2)", r.Dialogs.Last());
        });
    }

    [Fact]
    public void AMazakProgramOpensThroughTheViewersPath()
    {
        // A Mazak format the viewer knows by its extension; without a licence the viewer's path
        // shows it in a plain editor, and unlike other files it is not added to the recent list.
        string path = NcFile(Program, ".t6m");
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Drop(path);
            Assert.Equal(Program, r.Document.GetText().Replace("\r\n", "\n"));
            Assert.DoesNotContain(r.Get<ButtonItem>("PasteButton").SubItems.OfType<ButtonItem>(), i => i.Name == path);
        });
    }

    [Fact]
    public void HexDumpOpensANewTab()
    {
        string path = NcFile("AB");
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Drop(path);
            r.Call("OnKeyDown", r.Form, new KeyEventArgs(Keys.H | Keys.Control | Keys.Alt));
            Assert.Equal(2, r.Tabs.Tabs.Count);
            Assert.Contains("AB", r.Document.GetText());
            Assert.NotEqual("AB", r.Document.GetText());
        });
    }

    [Fact]
    public void RecentFilesReopenAfterARestart()
    {
        string path = NcFile();
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r => r.Drop(path));
        new ProgramRun().Run(r =>
        {
            ButtonItem recent = r.Get<ButtonItem>("PasteButton").SubItems.OfType<ButtonItem>().First(i => i.Name == path);
            recent.RaiseClick();
            Assert.Equal(Program, r.Document.GetText().Replace("\r\n", "\n"));
        });
    }

    [Fact]
    public void AFileChangedOnDiskIsReloadedWhenAnswered()
    {
        string path = NcFile();
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        run.Run(r =>
        {
            r.Drop(path);
            File.WriteAllText(path, "N10 M30\n");
            File.SetLastWriteTimeUtc(path, DateTime.UtcNow.AddMinutes(1));
            r.Answer = f => DialogResult.Yes;
            r.Call("RefreshOnActivate", r.Form, EventArgs.Empty);
            Assert.Equal("N10 M30\n", r.Document.GetText().Replace("\r\n", "\n"));
        });
    }

    [Fact]
    public void SaveAndSaveAsRefuseWithoutALicence()
    {
        string path = NcFile();
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        run.Run(r =>
        {
            r.Drop(path);
            r.Editor.ActiveTextAreaControl.TextArea.InsertString("X");
            int before = r.Dialogs.Count;
            r.Click("SaveButton");
            Assert.Contains(r.Dialogs.Skip(before), d => d.StartsWith("MessageBoxForm") && d.Contains("-753117646"));
            r.Click("OutdentButton");
            Assert.Equal(before + 2, r.Dialogs.Count);
        });
        Assert.Equal(Program, File.ReadAllText(path));
    }

    [Fact]
    public void ClosingAModifiedTabAsksToSave()
    {
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Click("NewButton");
            r.Editor.ActiveTextAreaControl.TextArea.InsertString("G1");
            int before = r.Dialogs.Count;
            r.Answer = f => DialogResult.Cancel;
            r.Click("TrimSpacesButton");
            Assert.Equal(before + 1, r.Dialogs.Count);
            Assert.Equal(1, r.Tabs.Tabs.Count);
            r.Answer = f => DialogResult.No;
            r.Click("TrimSpacesButton");
            Assert.Equal(0, r.Tabs.Tabs.Count);
        });
    }

    [Fact]
    public void AnUnsavedTabTenMinutesOldIsOfferedForSavingAndADeclineWaitsTenMinutesMore()
    {
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Click("NewButton");
            r.Editor.ActiveTextAreaControl.TextArea.InsertString("G1");
            ((MainForm.DocumentTag)r.Tabs.SelectedTab.Tag).ModifiedAt = DateTime.Now.AddMinutes(-11);
            int before = r.Dialogs.Count;
            r.Call("CheckTabTimeouts", r.Form, EventArgs.Empty);     // answered No
            r.Call("CheckTabTimeouts", r.Form, EventArgs.Empty);
            Assert.Equal(before + 1, r.Dialogs.Count);
        });
    }

    [Fact]
    public void CloseAllThenExit()
    {
        ProgramRun.FreshSettings();
        bool closed = false;
        new ProgramRun().Run(r =>
        {
            r.Drop(NcFile());
            r.Drop(NcFile());
            Assert.Equal(2, r.Tabs.Tabs.Count);
            r.Click("IndentButton");
            Assert.Equal(0, r.Tabs.Tabs.Count);
            r.Click("PrintButton");
            closed = r.Form.IsDisposed || !r.Form.Visible;
        });
        Assert.True(closed);
    }

    [Fact]
    public void PrintingLaysTheTabTextOutOnPages()
    {
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Drop(NcFile(string.Concat(Enumerable.Repeat(Program, 40))));
            // No printer here: the pages are drawn as a preview does, on a bitmap.
            using (System.Drawing.Bitmap sheet = new System.Drawing.Bitmap(850, 1100))
            using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage(sheet))
            {
                int pages = 0;
                System.Drawing.Printing.PrintPageEventArgs page;
                do
                {
                    page = new System.Drawing.Printing.PrintPageEventArgs(g, new System.Drawing.Rectangle(50, 50, 750, 1000), new System.Drawing.Rectangle(0, 0, 850, 1100), null);
                    r.Call("PrintDocumentPage", r.Form, page);
                    pages++;
                } while (page.HasMorePages && pages < 100);
                Assert.InRange(pages, 2, 99);
            }
        });
    }

    [Fact]
    public void AboutBoxAndHelpOpen()
    {
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        run.Run(r =>
        {
            int before = r.Dialogs.Count(d => d.StartsWith("AboutForm"));
            r.Click("LowercaseButton");
            Assert.Equal(before + 1, r.Dialogs.Count(d => d.StartsWith("AboutForm")));
            // Help opens the help folder beside the program; with nothing here to open it, its
            // path is shown.
            before = r.Dialogs.Count;
            r.Click("UppercaseButton");
            Assert.True(r.Dialogs.Count == before || r.Dialogs.Last().EndsWith(Path.Combine(Application.StartupPath, "Help")));
        });
    }
}
