using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;
using Xunit;
using static TestKit;

/// <summary>
/// The document tab kinds, opened by the program's own paths: profile file modes, the template
/// dispatcher, the compare dialog, the pane commands and the measurement/condition dialog.
/// </summary>
[Collection("MainForm")]
public class TabsTests
{
    /// <summary>Copies the named test files into a fresh folder and returns that folder.</summary>
    private static string Files(params string[] names)
    {
        string dir = TempDir();
        foreach (string name in names)
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "tabs", name), Path.Combine(dir, name));
        return dir;
    }

    /// <summary>A template settings file (the dispatcher's open mode and its keys).</summary>
    private static string Template(string dir, Action<GARDENOR.cSettings> write)
    {
        string path = Path.Combine(dir, "template.ini");
        write(new GARDENOR.cSettings(path));
        return path;
    }

    /// <summary>A profile's settings file, where OpenDocument reads the file mode.</summary>
    private static string Profile(Action<GARDENOR.cSettings> write)
    {
        string name = "tabs" + Guid.NewGuid().ToString("N");
        string path = AppPaths.GetDataPath() + name + S(-753103138);
        File.Delete(path);
        write(new GARDENOR.cSettings(path));
        return name;
    }

    private static string[] Lines(string text)
    {
        return text.Replace("\r\n", "\n").Split('\n');
    }

    /// <summary>Profile in file mode 2: the companion shares the name, with the second extension.</summary>
    private static string TwoFileProfile(string template)
    {
        return Profile(s =>
        {
            s.WriteInteger(S(-753076176), S(-753077697), 2);
            s.WriteString(S(-753076176), S(-753077713), template);
            s.WriteString(S(-753076176), S(-753076146), ".nc");
            s.WriteString(S(-753076176), S(-753076065), ".sub");
        });
    }

    [Fact]
    public void TwoFileProgramOpensWithItsCompanionFile()
    {
        string dir = Files("prog.nc", "prog.sub");
        string template = Template(dir, s =>
        {
            s.WriteInteger(S(-753090037), S(-753119051), 1);   // companion by extension
            s.WriteInteger(S(-753090037), S(-753118459), 1);   // open mode 1: text compare
            s.WriteString(S(-753122946), S(-753092737), "^%");
            s.WriteString(S(-753122946), S(-753089972), "^%");
        });
        string profile = TwoFileProfile(template);
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Form.OpenDocument(Path.Combine(dir, "prog.nc"), null, null, null, string.Empty, profile, null, null);
            Assert.Equal("EditorTab3", r.Document.GetType().Name);
            Assert.Equal(DiffControl.DiffMode.G1, Call(r.Document, "GetOption"));
            Assert.Contains("N20 M30", (string)Call(r.Document, "GetDocumentText"));
            Assert.Contains("T3 D3", (string)Call(r.Document, "GetStatusText"));
            MainForm.DocumentTag tag = (MainForm.DocumentTag)r.Tabs.SelectedTab.Tag;
            Assert.Equal(Path.Combine(dir, "prog.sub"), tag.Title);
            // With no pane focused, the tab's text is the left pane's.
            Assert.Equal((string)Call(r.Document, "GetDocumentText"), r.Document.GetText());
            // Each side is searched with its own pattern, as a regex: two blocks left, three tools right.
            Call(r.Document, "SetLeftErrorPattern", @"^BLK\d");
            Call(r.Document, "SetRightErrorPattern", @"^T\d");
            DiffControl diff = Field<DiffControl>(r.Document, "_editorNC");
            Assert.True(diff.UpdateStatus());
            Assert.Equal("T3", Field<Label>(diff, "lblStatus").Tag);
        });
    }

    [Theory]
    [InlineData(5, "EditorTab5")]
    [InlineData(10, "EditorTabPage")]
    [InlineData(20, "EditorTab4")]
    public void TemplateOpenModeChoosesTheTabKind(int openMode, string kind)
    {
        string dir = Files("fourpane.txt");
        string template = Template(dir, s => s.WriteInteger(S(-753090037), S(-753118459), openMode));
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            MethodInfo dispatcher = typeof(MainForm).GetMethod("OpenDocument", BindingFlags.NonPublic | BindingFlags.Instance, null,
                new[] { typeof(string), typeof(string), typeof(string), typeof(string), typeof(object), typeof(object), typeof(object), typeof(object) }, null);
            IDocumentTab tab = (IDocumentTab)dispatcher.Invoke(r.Form, new object[] { template, Path.Combine(dir, "fourpane.txt"), null, null, null, null, null, null });
            Assert.Equal(kind, tab.GetType().Name);
            Assert.Same(tab, r.Document);
            Assert.Contains("B1", tab.GetText());
        });
    }

    [Fact]
    public void CombiningOpenFilesBuildsOneTwoFileTab()
    {
        string dir = Files("prog.nc", "prog.sub");
        string template = Template(dir, s => s.WriteInteger(S(-753090037), S(-753118459), 1));
        // The dialog lists the profiles of the program folder's Ext folder.
        string ext = Path.Combine(Application.StartupPath, "Ext");
        bool made = !Directory.Exists(ext);
        Directory.CreateDirectory(ext);
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is ProfileDialog))
                return null;
            Call(f, "SelectSettingsByName", template);
            foreach (string box in new[] { "cmb_G", "cmb_SC" })
            {
                ComboBox combo = Field<ComboBox>(f, box);
                string wanted = Path.Combine(dir, box == "cmb_G" ? "prog.nc" : "prog.sub");
                combo.SelectedItem = combo.Items.Cast<MainForm.NamedValue>().First(v => (string)v.GetValue() == wanted);
            }
            return DialogResult.OK;
        };
        try
        {
            run.Run(r =>
            {
                r.Drop(Path.Combine(dir, "prog.nc"));
                r.Drop(Path.Combine(dir, "prog.sub"));
                r.Click("StopMacroButton");
                // The two plain tabs are replaced by one compare tab holding both files.
                Assert.Equal("EditorTab3", r.Document.GetType().Name);
                Assert.Equal(1, r.Tabs.Tabs.Count);
                Assert.Contains("N20 M30", (string)Call(r.Document, "GetDocumentText"));
                Assert.Contains("T3 D3", (string)Call(r.Document, "GetStatusText"));
            });
        }
        finally
        {
            if (made)
                Directory.Delete(ext, true);
        }
    }

    [Fact]
    public void CompareMergeTabAlignsItsBlocksAndSavesBothFiles()
    {
        string dir = Files("prog.nc", "prog.sub");
        string template = Template(dir, s =>
        {
            s.WriteInteger(S(-753090037), S(-753119051), 1);
            s.WriteInteger(S(-753090037), S(-753118459), 2);   // open mode 2: block list
            s.WriteInteger(S(-753123097), S(-753104555), 1);
            s.WriteInteger(S(-753123097), S(-753104543), 2);
            s.WriteString(S(-753123097), S(-753123059), "BLK" + S(-753122943));
        });
        string profile = TwoFileProfile(template);
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Form.OpenDocument(Path.Combine(dir, "prog.nc"), null, null, null, string.Empty, profile, null, null);
            IDocumentTab tab = r.Document;
            Assert.Equal(new List<string> { "BLK1", "BLK2" }, Call(tab, "GetRecentFiles"));
            // The left side is padded so that each block starts on the same row on both sides. The
            // padding is the hidden line separator, whose stand-in text is read as a line break.
            string[] left = Lines(((string)Call(tab, "GetDocumentText")).Replace(S(-753094808), "\n"));
            string[] right = Lines(((string)Call(tab, "GetStatusText")).Replace(S(-753094808), "\n"));
            Assert.Equal(Array.IndexOf(right, "BLK2"), Array.IndexOf(left, "BLK2"));
            Assert.Equal(Array.IndexOf(right, "BLK1"), Array.IndexOf(left, "BLK1"));
            tab.SaveFile(string.Empty);
            Assert.Equal((string)Call(tab, "GetDocumentText"), File.ReadAllText(Path.Combine(dir, "prog.nc")));
            Assert.Equal((string)Call(tab, "GetStatusText"), File.ReadAllText(Path.Combine(dir, "prog.sub")));
            // Converting gives one plain tab per side.
            r.Call("ConvertTabDocument", r.Form, EventArgs.Empty);
            Assert.Equal(2, r.Tabs.Tabs.Count);
            Assert.Equal(Path.Combine(dir, "prog.sub"), ((MainForm.DocumentTag)r.Tabs.SelectedTab.Tag).FilePath);
            Assert.Contains("T3 D3", ((MainForm.DocumentTag)r.Tabs.SelectedTab.Tag).Document.GetText());
            // A tag holding a bracket is looked for as text on the other side.
            Template(dir, s => s.WriteString(S(-753123097), S(-753123059), @"\(T" + S(-753122943)));
            File.WriteAllText(Path.Combine(dir, "tags.nc"), "(T1 DRILL)\n(T2 MILL)\nN10");
            File.WriteAllText(Path.Combine(dir, "tags.sub"), "(T1 DRILL)\nN5\n(T2 MILL)");
            r.Form.OpenDocument(Path.Combine(dir, "tags.nc"), null, null, null, string.Empty, profile, null, null);
            left = Lines(((string)Call(r.Document, "GetDocumentText")).Replace(S(-753094808), "\n"));
            Assert.Equal(2, Array.IndexOf(left, "(T2 MILL)"));
        });
    }

    private static string ThreeFileProfile(string template)
    {
        return Profile(s =>
        {
            s.WriteInteger(S(-753076176), S(-753077697), 3);
            s.WriteString(S(-753076176), S(-753077749), S(-753092943));
            s.WriteString(S(-753076176), S(-753077713), template);
            s.WriteString(S(-753076176), S(-753076146), ".nc");
            s.WriteString(S(-753076176), S(-753076065), ".sub");
            s.WriteString(S(-753076176), S(-753076022), ".dat");
        });
    }

    [Fact]
    public void ThreeFileSetOpensAsOneSessionTabThatSavesEachPaneAndSplitsIntoPlainTabs()
    {
        string dir = Files("set.nc", "set.sub", "set.dat");
        string template = Template(dir, s =>
        {
            s.WriteInteger(S(-753090037), S(-753119051), 1);
            s.WriteInteger(S(-753090037), S(-753118459), 6);   // open mode 6: session of three
        });
        string profile = ThreeFileProfile(template);
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Form.OpenDocument(Path.Combine(dir, "set.nc"), null, null, null, string.Empty, profile, null, null);
            Assert.Equal(1, r.Tabs.Tabs.Count);
            Assert.Equal("EditorTab2", r.Document.GetType().Name);
            Assert.Equal("N10 G0 X1\nN20 M30\n", ((string)Call(r.Document, "GetHeader")).Replace("\r\n", "\n"));
            Assert.Equal("T1 D1\n", ((string)Call(r.Document, "GetFooter")).Replace("\r\n", "\n"));
            Assert.Equal("P1 = 5\nP2 = 7\n", ((string)Call(r.Document, "GetStatus")).Replace("\r\n", "\n"));
            Assert.Equal(Path.Combine(dir, "set.dat"), Call(r.Document, "GetThirdFilePath"));
            IDocumentTab session = r.Document;
            session.GetThirdEditor().Document.Insert(0, "P0 = 1\n");
            session.SaveFile(string.Empty);
            Assert.StartsWith("P0 = 1\nP1 = 5", File.ReadAllText(Path.Combine(dir, "set.dat")).Replace("\r\n", "\n"));
            Assert.Contains("N20 M30", File.ReadAllText(Path.Combine(dir, "set.nc")));
            // Convert: one plain editor tab per file replaces the session.
            r.Call("ConvertTabDocument", r.Form, EventArgs.Empty);
            Assert.Equal(3, r.Tabs.Tabs.Count);
            Assert.All(r.Tabs.Tabs.Cast<TabItem>(), t => Assert.Equal("EditorTab5", ((MainForm.DocumentTag)t.Tag).Document.GetType().Name));
            Assert.StartsWith("P0 = 1", r.Document.GetText());
        });
    }

    [Fact]
    public void FourPaneTabReloadsADocumentWithAHashSection()
    {
        string dir = Files("fourpane.txt", "prog.nc");
        string profile = Profile(s =>
        {
            s.WriteInteger(S(-753076176), S(-753077697), 4);
            s.WriteString(S(-753076176), S(-753077749), S(-753118284));
        });
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Form.OpenDocument(Path.Combine(dir, "fourpane.txt"), null, null, null, string.Empty, profile, null, null);
            IDocumentTab tab = r.Document;
            Assert.Equal("EditorTab4", tab.GetType().Name);
            Assert.Equal(3, Call(tab, "GetRevision"));
            Assert.Contains("B1", tab.GetSecondEditor().Text);
            tab.GetSecondEditor().Document.Insert(0, "B0\r\n");
            string saved = tab.GetText();
            Assert.Contains("#ACTIVETEXTHASHH1", saved);
            // Loading what was saved, hash line included, keeps the panes and the hash.
            tab.SetText(saved);
            tab.SetText(tab.GetText());
            Assert.Contains("B0", tab.GetSecondEditor().Text);
            Assert.Contains("C1", tab.GetThirdEditor().Text);
            Assert.Contains("#ACTIVETEXTHASHH1\r\nH2", tab.GetText());
            Assert.Equal(3, Call(tab, "GetRevision"));
            // Scrolling a pane that has grown past the shared bar moves the bar with it.
            TextEditorControl first = tab.GetFirstEditor();
            first.Document.Insert(0, string.Concat(Enumerable.Repeat("A0\r\n", 300)));
            first.ActiveTextAreaControl.ScrollTo(first.Document.TotalNumberOfLines - 1);
            Assert.Equal(first.ActiveTextAreaControl.VScrollBar.Value, Field<VScrollBar>(Field<AlignedEditorsControl>(tab, "editor"), "sharedScrollBar").Value);
            // A document whose last section is pane 1 keeps that pane's text, and nothing of the
            // earlier panes or hash.
            tab.SetText("DETAILS\r\n#1 FIRST\r\nA9\r\n");
            Assert.StartsWith("A9\r\n", tab.GetFirstEditor().Text);
            Assert.DoesNotMatch("B0|C1|SECOND|THIRD|#ACTIVETEXTHASH", tab.GetText());
            // Text loaded while another tab is shown lays the panes out as when shown.
            tab.SetText(saved);
            int width = tab.GetSecondEditor().Width;
            r.Drop(Path.Combine(dir, "prog.nc"));
            Assert.NotSame(tab, r.Document);
            tab.SetText(saved);
            Assert.Equal(width, tab.GetSecondEditor().Width);
        });
    }

    [Fact]
    public void ConvertMovesTheTextBetweenTabKinds()
    {
        string dir = Files("fourpane.txt");
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Drop(Path.Combine(dir, "fourpane.txt"));
            r.Call("ConvertActiveDocument", r.Form, EventArgs.Empty);
            Assert.Equal(1, r.Tabs.Tabs.Count);
            Assert.Equal("EditorTabPage", r.Document.GetType().Name);
            Assert.Contains("B1", r.Document.GetSecondEditor().Text);
            r.Call("ConvertTabDocument", r.Form, EventArgs.Empty);
            Assert.Equal("EditorTab5", r.Document.GetType().Name);
            Assert.Contains("#ACTIVETEXTHASHH1", r.Document.GetText());
            r.Call("ConvertToAlternateDocument", r.Form, EventArgs.Empty);
            Assert.Equal("EditorTab4", r.Document.GetType().Name);
            Assert.Equal(3, Call(r.Document, "GetRevision"));
            Assert.Contains("C1", r.Document.GetThirdEditor().Text);
            // Reopening as a comparison tab keeps the file the tab stands for.
            r.Call("ReopenDocument", r.Form, EventArgs.Empty);
            Assert.Equal("EditorTab3", r.Document.GetType().Name);
            Assert.Equal(Path.Combine(dir, "fourpane.txt"), ((MainForm.DocumentTag)r.Tabs.SelectedTab.Tag).FilePath);
        });
    }

    [Fact]
    public void SplitDivideAndNoSplitOfOneEditor()
    {
        string dir = Files("highlight.nc");
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Drop(Path.Combine(dir, "highlight.nc"));
            TextEditorControl editor = r.Editor;
            r.Click("ExportHtmlButton");
            Assert.Equal(Orientation.Horizontal, editor.Controls.OfType<SplitContainer>().Single().Orientation);
            r.Click("ExportPdfButton");
            Assert.Equal(Orientation.Vertical, editor.Controls.OfType<SplitContainer>().Single().Orientation);
            r.Click("ExportTextButton");
            Assert.Empty(editor.Controls.OfType<SplitContainer>());
        });
    }

    [Fact]
    public void MoveTabBetweenPanes()
    {
        string dir = Files("set.nc", "set.sub");
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Drop(Path.Combine(dir, "set.nc"));
            r.Drop(Path.Combine(dir, "set.sub"));
            r.Editor.ShowSpaces = true;
            r.Click("SplitHorizontalButton");
            DevComponents.DotNetBar.TabControl second = r.Get<DevComponents.DotNetBar.TabControl>("secondaryTabs");
            Assert.Equal(1, r.Tabs.Tabs.Count);
            Assert.Equal(1, second.Tabs.Count);
            Assert.Same(second, r.Document.GetTabControl());
            Assert.Equal("T1 D1\n", r.Document.GetText().Replace("\r\n", "\n"));
            Assert.True(r.Editor.ShowSpaces);
            Assert.Equal(Path.Combine(dir, "set.sub"), ((MainForm.DocumentTag)second.SelectedTab.Tag).FilePath);
            r.Click("SplitVerticalButton");
            Assert.Equal(2, r.Tabs.Tabs.Count);
            Assert.Equal(0, second.Tabs.Count);
            Assert.Equal("T1 D1\n", r.Document.GetText().Replace("\r\n", "\n"));
        });
    }

    [Fact]
    public void MeasurementConditionDialogInsertsItsText()
    {
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            r.Click("NewButton");
            r.Click("BulletButton");
            SearchDialog dialog = Application.OpenForms.OfType<SearchDialog>().Single();
            Assert.Equal(SearchDialog.DialogMode.Find, dialog.GetMode());
            Field<TextBox>(dialog, "txt1").Text = "R1 > 5";
            Field<TextBox>(dialog, "txt2").Text = "GOTO 10";
            Field<Button>(dialog, "btnReplace").PerformClick();       // condition
            Assert.Equal("R1 > 5" + Environment.NewLine + "GOTO 10" + Environment.NewLine, r.Document.GetText());
            Field<RadioButton>(dialog, "rBtn1").Checked = true;
            Field<TextBox>(dialog, "txt1").Text = "M1";
            Field<Button>(dialog, "btnSearch").PerformClick();        // measurement
            Assert.EndsWith("GOTO 10" + Environment.NewLine + "M1" + Environment.NewLine, r.Document.GetText());
            dialog.Close();
            Assert.False(dialog.IsDisposed);   // closing only hides it
            dialog.Dispose();
        });
    }

    [Fact]
    public void ProfileHighlighterAndFoldingOnAnEditorTab()
    {
        string dir = Files("highlight.nc");
        // The default profile's rules file and folding file, where the program looks for them.
        string rules = Application.StartupPath + S(-753116580) + S(-753092943) + S(-753103392);
        string folds = Path.Combine(Application.StartupPath, S(-753092943) + ".ftd");
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "tabs", "profile.ini"), rules, true);
        File.Copy(rules, folds, true);
        ProgramRun.FreshSettings();
        try
        {
            new ProgramRun().Run(r =>
            {
                r.Drop(Path.Combine(dir, "highlight.nc"));
                r.Click("foldingItem");
                IDocument document = r.Editor.Document;
                document.HighlightingStrategy.MarkTokens(document);
                List<TextWord> words = document.GetLineSegment(0).Words;
                Assert.Contains(words, w => w.Word == "X1.5" && w.Color.ToArgb() == System.Drawing.Color.Red.ToArgb());
                Assert.Contains(words, w => w.Word == "(COMMENT)" && w.Color.ToArgb() == System.Drawing.Color.Blue.ToArgb());
                Assert.DoesNotContain(words, w => w.Word.StartsWith("N10") && w.Color.ToArgb() == System.Drawing.Color.Red.ToArgb());
                // One region, from the start marker line to the line before the end marker.
                FoldMarker fold = document.FoldingManager.FoldMarker.Single();
                Assert.Equal(1, fold.StartLine);
                Assert.Equal(3, fold.EndLine);
            });
        }
        finally
        {
            File.Delete(rules);
            File.Delete(folds);
        }
    }

    [Fact]
    public void CompareTabsMarksTheDifferingLines()
    {
        string dir = Files("prog.nc", "prog.sub");
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        List<int> bookmarks = null;
        string left = null;
        run.Answer = f =>
        {
            if (!(f is CompareForm))
                return null;
            Call(f, "MarkDiffPairwise", Field<Button>(f, "btnStartVergleich"), EventArgs.Empty);   // the start button
            TextEditorControl original = Field<TextEditorControl>(f, "rchtbxTNCOriginal");
            bookmarks = original.Document.BookmarkManager.Marks.Select(b => b.LineNumber).ToList();
            left = original.Text;
            return DialogResult.Cancel;
        };
        run.Run(r =>
        {
            r.Drop(Path.Combine(dir, "prog.nc"));
            r.Drop(Path.Combine(dir, "prog.sub"));
            r.Click("RecentFilesClearButton");
        });
        // The right file (the tab before the newest) is shown on the left: prog.nc.
        Assert.StartsWith("%\nO1000\nBLK1\nN10", left.Replace("\r\n", "\n"));
        Assert.Equal(new List<int> { 3, 4, 6 }, bookmarks);
    }

    /// <summary>Runs the compare dialog on two texts and returns both sides and the marked lines.</summary>
    private static Tuple<string, string, List<int>> Compare(string leftText, string rightText, string option)
    {
        string dir = TempDir();
        File.WriteAllText(Path.Combine(dir, "l.nc"), leftText);
        File.WriteAllText(Path.Combine(dir, "r.nc"), rightText);
        return Ui.Run(() =>
        {
            using (CompareForm form = new CompareForm())
            {
                form.SetRightFile(Path.Combine(dir, "l.nc"));
                form.SetLeftFile(Path.Combine(dir, "r.nc"));
                if (option != null)
                    Field<CheckBox>(form, option).Checked = true;
                Call(form, "MarkDiffPairwise", Field<Button>(form, "btnStartVergleich"), EventArgs.Empty);
                TextEditorControl original = Field<TextEditorControl>(form, "rchtbxTNCOriginal");
                TextEditorControl compare = Field<TextEditorControl>(form, "tbxTNCCompare");
                return Tuple.Create(original.Text.Replace("\r\n", "\n"), compare.Text.Replace("\r\n", "\n"),
                    original.Document.BookmarkManager.Marks.Select(b => b.LineNumber).ToList());
            }
        }, f => null);
    }

    [Fact]
    public void CompareRuleMarksChangedInsertedAndMissingLines()
    {
        // A changed line is marked in place.
        Tuple<string, string, List<int>> changed = Compare("A\nB\nC\n", "A\nX\nC\n", null);
        Assert.Equal("A\nB\nC\n", changed.Item1);
        Assert.Equal(new List<int> { 1 }, changed.Item3);
        // A line only on the right gets a placeholder on the left, and the rest stays aligned.
        Tuple<string, string, List<int>> inserted = Compare("A\nC\n", "A\nB\nC\n", null);
        Assert.Equal("A\n//---\nC\n", inserted.Item1);
        Assert.Equal(new List<int> { 1 }, inserted.Item3);
        // A line only on the left gets a placeholder on the right.
        Tuple<string, string, List<int>> missing = Compare("A\nB\nC\n", "A\nC\n", null);
        Assert.Equal("A\n//---\nC\n", missing.Item2);
        // A line past the other file's end is compared and marked too, on either side.
        Assert.Equal(new List<int> { 1 }, Compare("A\nB", "A", null).Item3);
        Assert.Equal(new List<int> { 1 }, Compare("A", "A\nB", null).Item3);
        // With expandChar, the $M127/$M128 markers do not count as a change.
        Tuple<string, string, List<int>> expanded = Compare("A$M127\nB\n", "A\nX\n", "expandChar");
        Assert.Equal(new List<int> { 1 }, expanded.Item3);
        // %QL% is dropped from both sides.
        Tuple<string, string, List<int>> comment = Compare("A%QL%\nB\n", "A\nX\n", "cbxleerkommentar");
        Assert.Equal(new List<int> { 1 }, comment.Item3);
        Assert.Empty(Compare("A%QL%\nB\n", "A%QL%\nB\n", "cbxleerkommentar").Item3);
    }
}
