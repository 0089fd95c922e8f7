using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using ICSharpCode.TextEditor;
using Xunit;
using static MachineProfile;
using static TestKit;

/// <summary>
/// The settings, profile and tool dialogs, opened the way the program opens them: from MainForm's
/// ribbon where it has a command, else as the form that opens them does.
/// </summary>
[Collection("MainForm")]
public class DialogsTests : IDisposable
{
    /// <summary>
    /// The profile a test made is taken away again, so the next start finds none; so are the files
    /// the forms write beside the program (the options' start-up file, the language template).
    /// </summary>
    public void Dispose()
    {
        MachineProfile.Remove();
        File.Delete(Application.StartupPath + S(-753137273));
        File.Delete(Application.StartupPath + S(-753104483) + S(-753104461) + S(-753104447) + ".template");
    }

    /// <summary>Runs a form on its own UI thread, as the program's forms run.</summary>
    private static void OnUiThread(Action action, Func<Form, DialogResult?> answer = null)
    {
        Ui.Run(() =>
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
            action();
            return 0;
        }, answer ?? (f => null));
    }

    // ---- options (OptionsForm from the ribbon) ----

    [Fact]
    public void OptionsAppliedAndClosedTakeEffectInTheMainWindow()
    {
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is OptionsForm))
                return null;
            Field<CheckBoxX>(f, "cbObfuscateVariables").Checked = true;
            Press(f, "applyButton");
            Press(f, "cancelButton");
            return f.DialogResult;
        };
        run.Run(r =>
        {
            Assert.False(r.Get<ButtonItem>("ProButton").Visible);
            r.Click("UndoButton");
            Assert.True(r.Get<ButtonItem>("ProButton").Visible);
        });
        Assert.Equal(2, new GARDENOR.cSettings(ProgramRun.SettingsFile).ReadInteger(ProgramRun.Section, S(-753093144), 1));
    }

    [Fact]
    public void OptionsChangedButNotAppliedAreLeftAsTheyWere()
    {
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        DialogResult closed = DialogResult.None;
        run.Answer = f =>
        {
            if (!(f is OptionsForm))
                return null;
            Field<CheckBoxX>(f, "cbObfuscateVariables").Checked = true;
            Press(f, "cancelButton");
            closed = f.DialogResult;
            return f.DialogResult;
        };
        run.Run(r =>
        {
            r.Click("UndoButton");
            Assert.False(r.Get<ButtonItem>("ProButton").Visible);
        });
        Assert.Equal(DialogResult.Cancel, closed);
        Assert.Equal(-1, new GARDENOR.cSettings(ProgramRun.SettingsFile).ReadInteger(ProgramRun.Section, S(-753093144), -1));
    }

    [Fact]
    public void SchemeDeletedFromOptionsIsPickedFromTheProfileFilesListed()
    {
        ProgramRun.FreshSettings();
        string folder = Path.GetDirectoryName(ProgramRun.SettingsFile) + Path.DirectorySeparatorChar;
        string scheme = "dlg" + Guid.NewGuid().ToString("N");
        File.WriteAllText(folder + scheme + S(-753103138), "[x]\n");
        List<string> listed = new List<string>();
        bool started = false;
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (f is NamedItemDialog)
            {
                ComboBox names = Field<ComboBox>(f, "nameBox");
                foreach (object item in names.Items)
                    listed.Add((string)item);
                names.SelectedItem = scheme;
                Press(f, "okButton");
                return f.DialogResult;
            }
            // The question whether to delete the scheme is answered Yes.
            if (f.GetType().Name == "MessageBoxForm" && started)
                return DialogResult.Yes;
            if (!(f is OptionsForm))
                return null;
            if (!started)
            {
                started = true;
                f.BeginInvoke((Action)(() =>
                {
                    Press(f, "btnDelete");
                    Press(f, "cancelButton");
                }));
            }
            return DialogResult.None;
        };
        run.Run(r => r.Click("UndoButton"));
        Assert.Contains(scheme, listed);
        Assert.False(File.Exists(folder + scheme + S(-753103138)));
    }

    // ---- machine profile settings (SettingsForm from the ribbon) ----

    [Fact]
    public void SettingsFormShowsTheProfileSavesItsTransferModeAndReturnsIt()
    {
        ProgramRun.FreshSettings();
        GARDENOR.cSettings profile = FreshProfile();
        profile.WriteString(S(-753104426), S(-753104392), "/nc/programs");
        profile.WriteInteger(S(-753104491), S(-753077684), 3);
        string shown = null;
        int shownMode = -1;
        List<string> characters = new List<string>();
        bool inTable = false;
        ProgramRun run = new ProgramRun();
        string entered = null;
        run.Answer = f =>
        {
            if (f is CharacterTableForm)
            {
                foreach (ListViewItem item in Field<ListView>(f, "codeList").Items)
                    characters.Add(item.SubItems[2].Text);
                return DialogResult.Cancel;
            }
            if (f is EntryEditDialog)
            {
                Field<TextBox>(f, "macBox").Text = "00.08";
                Field<TextBox>(f, "ipBox").Text = "10.0.0.5";
                Field<TextBox>(f, "maskBox").Text = "255.255.0";
                Press(f, "okButton");
                Assert.Equal(DialogResult.None, f.DialogResult);
                Field<TextBox>(f, "maskBox").Text = "255.255.255.0";
                Press(f, "okButton");
                return f.DialogResult;
            }
            if (f is ProfileDialog2)
            {
                Field<ComboBox>(f, "nameBox").Text = "Lathe";
                Field<ComboBox>(f, "templateCombo").SelectedIndex = 2;
                Press(f, "okButton");
                return f.DialogResult;
            }
            if (!(f is SettingsForm))
                return null;
            // Once its values are read, the form is worked from its own message loop, so the
            // character table it opens is answered like any dialog; meanwhile it stays open.
            if (inTable)
                return DialogResult.None;
            inTable = true;
            shown = Field<Control>(f, "PortText").Text;
            shownMode = Field<ComboBox>(f, "LayoutCombo").SelectedIndex;
            f.BeginInvoke((Action)(() =>
            {
                Press(f, "buttonCancel");
                Press(f, "BrowseButton");
                entered = Field<Control>(f, "actionText").Text + " " + Field<Control>(f, "QuaternaryText").Text + " " + Field<Control>(f, "TertiaryText").Text;
                Field<ComboBox>(f, "LayoutCombo").SelectedIndex = 4;
                Press(f, "SaveButton");
                Press(f, "buttonRefreshFiles");
                Press(f, "buttonRemoveItem");
            }));
            return DialogResult.None;
        };
        run.Run(r =>
        {
            ChooseProfile(r);
            r.Click("RedoButton");
            Assert.Equal(Profile, r.Get<ComboBoxItem>("ProfileCombo").Text);
        });
        Assert.Equal("/nc/programs", shown);
        Assert.Equal(3, shownMode);
        Assert.Equal(4, new GARDENOR.cSettings(ProfileFile).ReadInteger(S(-753104491), S(-753077684), 0));
        Assert.Equal("/nc/programs", new GARDENOR.cSettings(ProfileFile).ReadString(S(-753104426), S(-753104392), string.Empty));
        // The adapter's network entry, and a new profile made from the third template.
        Assert.Equal("00.08 10.0.0.5 255.255.255.0", entered);
        string lathe = Path.GetDirectoryName(ProfileFile) + Path.DirectorySeparatorChar + "Lathe" + S(-753103138);
        Assert.Equal(S(-753077438), File.ReadAllText(lathe));
        File.Delete(lathe);
        // The character table the settings' code fields refer to.
        Assert.Equal(256, characters.Count);
        Assert.Equal("STX", characters[2]);
        Assert.Equal("A", characters[65]);
    }

    // ---- the profile's program browser (FileBrowserForm, MainForm's open in edition mode 1) ----

    [Fact]
    public void OpenBrowsesTheProfileFolderForItsExtensionsAndOpensThePick()
    {
        string folder = TempDir();
        File.WriteAllText(Path.Combine(folder, "part.nc"), "G0 X1\n");
        File.WriteAllText(Path.Combine(folder, "notes.txt"), "x\n");
        ProgramRun.FreshSettings();
        GARDENOR.cSettings profile = FreshProfile();
        profile.WriteString(S(-753104426), S(-753104392), folder);
        profile.WriteString(S(-753104491), S(-753093211), ".nc");
        List<string> listed = new List<string>();
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is FileBrowserForm))
                return null;
            ListView files = Field<ListView>(f, "fileList");
            foreach (ListViewItem item in files.Items)
                listed.Add(item.Text);
            files.Items[0].Selected = true;
            Press(f, "okButton");
            return f.DialogResult;
        };
        run.Run(r =>
        {
            ChooseProfile(r);
            r.Click("OpenButton");
            Assert.Equal(Path.Combine(folder, "part.nc"), ((MainForm.DocumentTag)r.Tabs.SelectedTab.Tag).FilePath);
        });
        Assert.Equal(new[] { "part.nc" }, listed);
    }

    // ---- split into programs (ProfileEditorForm from the ribbon) ----

    [Fact]
    public void SplitSettingsCutTheProgramIntoOneTabPerBlock()
    {
        string path = MainFormTests.NcFile("O1000 (A)\nG0 X1\nM30\nJUNK\nO2000 (B)\nG1 Y2\nM30\n");
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is ProfileEditorForm))
                return null;
            Field<Control>(f, "txtSplitterField").Text = string.Empty;
            Field<Control>(f, "txtZField").Text = string.Empty;
            Field<Control>(f, "txtYField").Text = string.Empty;
            Field<Control>(f, "txtTempField").Text = string.Empty;
            Field<Control>(f, "txtVecField").Text = "O";
            Field<Control>(f, "txtUnitField").Text = "M30";
            Field<Control>(f, "txtDiaField").Text = " ";
            Field<RadioButton>(f, "rdManualCoords").Checked = true;
            Press(f, "btnOk");
            return f.DialogResult;
        };
        run.Run(r =>
        {
            r.Drop(path);
            r.Click("BookmarkButton");
            List<string> names = r.Tabs.Tabs.Cast<TabItem>().Select(t => t.Text).ToList();
            // A tab's caption is the block name and the status marks the tab adds.
            Assert.Contains(names, n => n.StartsWith("1000"));
            // A line that is just the end word ends the block.
            r.Tabs.SelectedTab = r.Tabs.Tabs.Cast<TabItem>().Single(t => t.Text.StartsWith("1000"));
            Assert.DoesNotContain("JUNK", r.Document.GetText());
            TabItem second = r.Tabs.Tabs.Cast<TabItem>().Single(t => t.Text.StartsWith("2000"));
            r.Tabs.SelectedTab = second;
            Assert.Contains("G1 Y2", r.Document.GetText());
            Assert.DoesNotContain("G0 X1", r.Document.GetText());
        });
    }

    // ---- compound document (ProfileDialog from the ribbon) ----

    [Fact]
    public void ProfileDialogOpensTheChosenFileInTheConfigurationsTabKind()
    {
        string path = MainFormTests.NcFile("G0 X1\n");
        string ext = Path.Combine(Application.StartupPath, "Ext");
        bool made = !Directory.Exists(ext);
        Directory.CreateDirectory(ext);
        string config = Path.Combine(ext, "dlg-" + Guid.NewGuid().ToString("N") + ".ncext");
        File.WriteAllText(config, "[NcEdit]\ncaption=Mill\nshorttyp=1\n[" + S(-753090037) + "]\n" + S(-753118459) + "=10\n");
        string fourSlots = Path.Combine(ext, "dlg-" + Guid.NewGuid().ToString("N") + ".ncext");
        File.WriteAllText(fourSlots, "[NcEdit]\ncaption=Lathe\nsexpr=(nc)$\ngr1expr=(zz)$\n");
        try
        {
            ProgramRun.FreshSettings();
            List<string> configs = new List<string>();
            ProgramRun run = new ProgramRun();
            run.Answer = f =>
            {
                if (!(f is ProfileDialog))
                    return null;
                ComboBox settings = Field<ComboBox>(f, "cmb_Con_Setting");
                foreach (MainForm.NamedValue item in settings.Items)
                    configs.Add(item.GetName());
                settings.SelectedIndex = configs.IndexOf("Mill ()");
                Assert.False(Field<ComboBox>(f, "cmb_SC").Visible);
                // A configuration with all four slots shows the fourth again, and preselects the
                // third slot with its own pattern.
                settings.SelectedIndex = configs.IndexOf("Lathe ()");
                Assert.True(Field<ComboBox>(f, "cmb_G_Replace").Visible);
                Assert.IsType<MainForm.NamedValue>(Field<ComboBox>(f, "cmb_SG").SelectedItem);
                Field<ComboBox>(f, "cmb_SG").SelectedIndex = 0;
                settings.SelectedIndex = configs.IndexOf("Mill ()");
                Field<ComboBox>(f, "cmb_G").SelectedIndex = 0;
                Press(f, "btn_GR_Save_as");
                return f.DialogResult;
            };
            run.Run(r =>
            {
                r.Drop(path);
                r.Click("ProjectCloseButton");
                Assert.Equal(2, r.Tabs.Tabs.Count);
                Assert.Equal("EditorTabPage", r.Document.GetType().Name);
                Assert.Equal(path, ((MainForm.DocumentTag)r.Tabs.SelectedTab.Tag).FilePath);
            });
            Assert.Contains("Mill ()", configs);
        }
        finally
        {
            File.Delete(config);
            File.Delete(fourSlots);
            if (made)
                Directory.Delete(ext, true);
        }
    }

    // ---- colour rules (ColorRuleForm, as OptionsForm opens it) ----

    [Fact]
    public void ColorRulePreviewUsesTheConfiguredColours()
    {
        ProgramRun.FreshSettings(s => s.WriteInteger(ProgramRun.Section, S(-753103530), 0x0000FF));
        OnUiThread(() =>
        {
            using (ColorRuleForm form = new ColorRuleForm())
            {
                form.Show();
                TextEditorControl sample = Field<TextEditorControl>(form, "sampleEditor");
                Assert.IsType<IniHighlighter>(sample.Document.HighlightingStrategy);
                Assert.Equal(Color.Red.ToArgb(), sample.Document.HighlightingStrategy.GetColorFor(S(-753104857)).Color.ToArgb());
                form.Close();
            }
        });
    }

    [Fact]
    public void ColorRuleAddedInTheRuleDialogGoesToTheRulesThePreviewReads()
    {
        ProgramRun.FreshSettings();
        OnUiThread(() =>
        {
            using (ColorRuleForm form = new ColorRuleForm())
            {
                form.Show();
                typeof(ColorRuleForm).GetMethod("OnCommandAdd", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { form, EventArgs.Empty });
                typeof(ColorRuleForm).GetMethod("OnPatternAdd", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { form, EventArgs.Empty });
                GARDENOR.cSettings rules = new GARDENOR.cSettings(Field<string>(form, "tempRuleFile"));
                Assert.Equal("G01", rules.ReadString(S(-753104644), "1", string.Empty));
                Assert.Equal(ColorTranslator.ToHtml(Color.Lime), rules.ReadString(S(-753104628), "1", string.Empty));
                Assert.True(rules.ReadBool(S(-753104598), "1", false));
                Assert.Equal("INT", rules.ReadString(S(-753103710), "1", string.Empty));
                // The pattern dialog's data is typed in the box the data type uses.
                Assert.Equal("INT", rules.ReadString(S(-753104572), "100" + S(-753104543), string.Empty));
                form.Close();
            }
        }, f =>
        {
            if (!(f is RuleDialog))
                return null;
            RuleDialog rule = (RuleDialog)f;
            rule.SetName("G01");
            rule.SetBackColor(Color.Lime);
            rule.SetMatchWholeWord(true);
            rule.SetDataType("INT");
            Press(f, "okButton");
            return f.DialogResult;
        });
    }

    // ---- export names of a multi-file set (ExportForm, as MainForm's new-program path fills it) ----

    [Fact]
    public void ExportFormSeedsTheSiblingFoldersAndRefusesTheSameNameTwice()
    {
        OnUiThread(() =>
        {
            using (ExportForm form = new ExportForm(4))
            {
                form.SourcePath = Profile;
                form.SetBaseExtension(".nc");
                form.SetTextExtension(".nc");
                form.SetDataExtension(".dat");
                // The image row's extension goes in through SetSourceName, as MainForm passes it.
                typeof(ExportForm).GetMethod("SetSourceName", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { ".png" });
                form.Show();
                form.SetBasePath(Path.Combine("/nc", "set", "part.nc"));
                Assert.Equal(form.GetBaseFolder(), form.GetTextFolder());
                Assert.Equal(form.GetBaseFolder(), form.GetImageFolder());
                Assert.Equal(".png", Field<Control>(form, "imageExtensionTextBox").Text);

                form.SetTextPath(Path.Combine("/nc", "set", "part.nc"));
                Press(form, "okButton");
                Assert.Equal(DialogResult.None, form.DialogResult);
                form.SetTextPath(Path.Combine("/nc", "set", "part-text.nc"));
                Press(form, "okButton");
                Assert.Equal(DialogResult.OK, form.DialogResult);
                Assert.Equal("part", form.GetBaseName());
                Assert.Equal("part-text", form.GetTextName());
            }
        });
    }

    // ---- received programs (FileBrowserForm3, MainForm's inbox) ----

    [Fact]
    public void InboxMovesTheChosenProgramToWhereTheSaveDialogPointsDespiteItsHiddenFilter()
    {
        string inbox = TempDir(), target = Path.Combine(TempDir(), "moved.nc");
        // The inbox lists its folder's files; it reaches each through the hidden path separator.
        File.WriteAllText(Path.Combine(inbox, "O1000.nc"), string.Empty);
        string received = inbox + S(-753104483) + "O1000.nc";
        File.WriteAllText(received, "G0 X1\n");
        // The machine the inbox lists when no machine is picked (the stand-in pattern is its id).
        string machine = AppPaths.GetDataPath() + S(-753100275) + S(-753103138);
        new GARDENOR.cSettings(machine).WriteString(S(-753104426), S(-753104392), inbox);
        bool ontoItself = true, pressed = false;
        try
        {
            OnUiThread(() =>
            {
                using (FileBrowserForm3 form = new FileBrowserForm3())
                {
                    form.Show();
                    ListView list = Field<ListView>(form, "lv_backups");
                    list.Items[0].Selected = true;
                    // Saving the program onto itself leaves it where it is.
                    Press(form, "btnSave");
                    Assert.Equal("G0 X1\n", File.ReadAllText(received));
                    ontoItself = false;
                    Press(form, "btnSave");
                    form.Close();
                }
            }, f =>
            {
                if (f.GetType().Name == "MessageBoxForm")
                    return DialogResult.Yes;
                if (!ontoItself)
                    return ProgramRun.ChooseFile(f, target, "Save");
                // The file exists, so the dialog asks to replace it: its button is pressed outside this answer.
                if (!pressed)
                    f.BeginInvoke(new Action(() => ProgramRun.ChooseFile(f, received, "Save")));
                pressed = true;
                return DialogResult.None;
            });
        }
        finally
        {
            File.Delete(machine);
        }
        Assert.Equal("G0 X1\n", File.ReadAllText(target));
        Assert.False(File.Exists(received));
    }

    // ---- transfer log (SerialTransferForm's owner-drawn log list) ----

    [Fact]
    public void TransferLogDrawsItsLines()
    {
        ProgramRun.FreshSettings();
        OnUiThread(() =>
        {
            using (SerialTransferForm form = new SerialTransferForm())
            {
                form.Show();
                ListBox log = Field<ListBox>(form, "logListBox");
                log.Visible = true;
                typeof(SerialTransferForm).GetMethod("AppendLog", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { "MMMMMMMM\nMMMMMMMM" });
                using (Bitmap bitmap = new Bitmap(log.Width, log.Height))
                {
                    log.DrawToBitmap(bitmap, new Rectangle(0, 0, log.Width, log.Height));
                    bool drawn = false;
                    for (int x = 2; x < 80 && !drawn; x++)
                        for (int y = 2; y < log.ItemHeight * 2 && !drawn; y++)
                            drawn = bitmap.GetPixel(x, y).ToArgb() == Color.Black.ToArgb();
                    Assert.True(drawn);
                }
                form.Close();
            }
        });
    }

    // ---- renumber (OptionsForm2, MainForm's renumber command) ----

    /// <summary>Fills the renumber dialog: start 100, step 5, no scale, N words, % kept; the options off.</summary>
    internal static void FillRenumber(Form form)
    {
        foreach (string[] field in new[] { new[] { "editRadiusStart", "100" }, new[] { "editRadius", "5" }, new[] { "editScale", "0" }, new[] { "textBoxX4", "N" }, new[] { "textBoxX3", "%" } })
            Field<Control>(form, field[0]).Text = field[1];
        foreach (string box in new[] { "checkBoxX1", "checkVarDim", "checkShowTool", "checkClearBefore", "checkAutObj" })
            Field<CheckBoxX>(form, box).Checked = false;
    }

    [Fact]
    public void RenumberPreviewShowsTheProgramRenumberedOrWithoutItsNumbers()
    {
        ProgramRun.FreshSettings();
        OnUiThread(() =>
        {
            using (OptionsForm2 form = new OptionsForm2())
            {
                form.SetSourceText("N10 G0 X1\nN20 G1 X2");
                form.Show();
                FillRenumber(form);
                Control preview = Field<Control>(form, "editResult");
                Press(form, "RadioProgram");
                Assert.Equal("N100 G0 X1\nN105 G1 X2", preview.Text);
                Press(form, "RadioFile");
                Assert.Equal("G0 X1\nG1 X2", preview.Text);
                form.Close();
            }
        });
    }

    // ---- calculator (CalculatorForm from the ribbon) ----

    [Fact]
    public void CalculatorComputesAsYouTypeAndGivesNothingForMalformedInput()
    {
        ProgramRun.FreshSettings();
        new ProgramRun().Run(r =>
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
            r.Click("HelpContentsButton");
            CalculatorForm calculator = Application.OpenForms.OfType<CalculatorForm>().Single();
            Field<TextBox>(calculator, "ratioInput1TextBox").Text = "200";
            Field<TextBox>(calculator, "ratioInput2TextBox").Text = "50";
            Assert.Equal("1273.24", Field<TextBox>(calculator, "ratioResultTextBox").Text);
            Press(calculator, "ratioTransferButton");
            Field<TextBox>(calculator, "lengthInput2TextBox").Text = "50";
            Assert.Equal("200", Field<TextBox>(calculator, "lengthResultTextBox").Text);
            Field<TextBox>(calculator, "ratioInput2TextBox").Text = "5o";
            Assert.Equal(string.Empty, Field<TextBox>(calculator, "ratioResultTextBox").Text);
            calculator.Close();
        });
    }

    [Fact]
    public void CalculatorRulesGuardTheirDivisorsAndRoundToThreePlaces()
    {
        Type calc = typeof(CalculatorForm).Assembly.GetType("NcEdit.NumericCalculator");
        Func<string, string[], string> run = (name, args) => (string)calc.GetMethod(name).Invoke(null, args);
        CultureInfo culture = Thread.CurrentThread.CurrentCulture;
        Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
        try
        {
            Assert.Equal(string.Empty, run("CalculateCircularRatio", new[] { "200", "0" }));
            Assert.Equal("400", run("MultiplyThreeValues", new[] { "1000", "0.1", "4" }));
            Assert.Equal("20", run("CalculateScaledSquareRoot", new[] { "10", "400", "100" }));
            Assert.Equal(string.Empty, run("CalculateScaledSquareRoot", new[] { "10", "400", "0" }));
            Assert.Equal(string.Empty, run("CalculateInverseScaledSquareRoot", new[] { "10", "100", "0" }));
            Assert.Equal("20", run("CalculateSquareScaledLoad", new[] { "-2", "10" }));
            Assert.Equal("0.333", run("MultiplyTwoValues", new[] { "1", "0.3333333" }));
            Assert.Equal(string.Empty, run("MultiplyTwoValues", new[] { "1", string.Empty }));
        }
        finally
        {
            Thread.CurrentThread.CurrentCulture = culture;
        }
    }

    // ---- template gallery (ScriptInputForm from MainForm's gallery item) ----

    [Fact]
    public void GalleryTemplateAsksItsFieldsAndInsertsTheBuiltText()
    {
        string gallery = TempDir();
        Directory.CreateDirectory(Path.Combine(gallery, "Forms"));
        File.WriteAllText(Path.Combine(gallery, "Forms", S(-753118700)),
            "E(1,Length,)\nED(2,Depth,5,D)\n#\nG1 X[1] Z[2]\n*IF(E[1]>5*)M8\n*IFNOT(E[1]>5*)M9\n*IF(E[1]<5*)M7\nR¤[1]*2¤\nPRECARET=3\nR¤[1]*2¤\n");
        ProgramRun.FreshSettings(s => s.WriteString("APPLICATION", S(-753077664), gallery));
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is ScriptInputForm))
                return null;
            TextBox[] fields = Field<TextBox[]>(f, "fieldTextBoxes");
            Assert.Equal("5", fields[2].Text);
            fields[1].Text = "10";
            Press(f, "printButton");
            return f.DialogResult;
        };
        FreshProfile();
        run.Run(r =>
        {
            // Choosing a profile rebuilds the gallery from the template folder.
            ChooseProfile(r);
            ButtonItem folder = (ButtonItem)r.Get<ItemContainer>("BookmarkContainer").SubItems[0];
            folder.SubItems[0].GetType().GetMethod("PerformUserClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(folder.SubItems[0], null);
            Assert.Equal("G1 X10 Z5\nM8\nR20\nR20.000\n", r.Document.GetText().Replace("\r\n", "\n"));
        });
    }

    // ---- extremes and curve preview on an NC program (from the ribbon) ----

    private const string Program = "N10 G0 X1.5 Y2\nN20 G1 X-2.5 F100\nN30 Z-3 F250\n";

    [Fact]
    public void ExtremesShowTheLowestAndHighestValuesOfTheProgram()
    {
        string path = MainFormTests.NcFile(Program);
        ProgramRun.FreshSettings();
        Dictionary<string, string> shown = new Dictionary<string, string>();
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is ExtremesForm))
                return null;
            foreach (string box in new[] { "minXTextBox", "maxXTextBox", "minYTextBox", "maxYTextBox", "minZTextBox", "maxRTextBox", "minFeedTextBox", "maxFeedTextBox", "maxSpeedTextBox" })
                shown[box] = Field<Control>(f, box).Text;
            return DialogResult.Cancel;
        };
        run.Run(r =>
        {
            r.Drop(path);
            r.Click("ProfileLoadButton");
        });
        string format = S(-753038430);
        Assert.Equal((-2.5).ToString(format), shown["minXTextBox"]);
        Assert.Equal((1.5).ToString(format), shown["maxXTextBox"]);
        // A letter of one value shows it as both extremes; a missing letter shows the placeholder.
        Assert.Equal((2.0).ToString(format), shown["minYTextBox"]);
        Assert.Equal((2.0).ToString(format), shown["maxYTextBox"]);
        Assert.Equal((-3.0).ToString(format), shown["minZTextBox"]);
        Assert.Equal(S(-753038402), shown["maxRTextBox"]);
        Assert.Equal((100.0).ToString(format), shown["minFeedTextBox"]);
        Assert.Equal((250.0).ToString(format), shown["maxFeedTextBox"]);
        Assert.Equal(S(-753038402), shown["maxSpeedTextBox"]);
    }

    [Fact]
    public void CurvePreviewKeepsTheValuesGivenAfterOk()
    {
        string path = MainFormTests.NcFile(Program);
        ProgramRun.FreshSettings();
        List<string> amplitudes = new List<string>();
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is CurvePreviewForm))
                return null;
            TextBox amplitude = Field<TextBox>(f, "txtPt1");
            amplitudes.Add(amplitude.Text);
            amplitude.Text = "2,5";
            Press(f, "btnOk");
            return DialogResult.OK;
        };
        run.Run(r =>
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
            r.Drop(path);
            r.Click("MacroButton");
            r.Click("MacroButton");
        });
        Assert.Equal(new[] { "1", "2.5" }, amplitudes);
    }

    [Fact]
    public void CurveStepIsACircleOfZoomTimesScaleAroundTheCentre()
    {
        Assert.Empty(EditorScroller.CalcPoints(EditorScroller.CalcSDescriptorFromZoomValue(0, 64, 64, 2.5)));
        List<PointF> points = EditorScroller.CalcPoints(EditorScroller.CalcSDescriptorFromZoomValue(4, 64, 64, 2.5));
        Assert.True(points.Count > 8);
        Assert.All(points, p => Assert.Equal(10.0, Math.Sqrt((p.X - 64) * (p.X - 64) + (p.Y - 64) * (p.Y - 64)), 3));
        Assert.Equal(new PointF(74, 64), points[0]);
    }

    // ---- notice on start (NoticeDialog) ----

    [Fact]
    public void NoticeIsShownOnStartOnlyWhenTheNoticeFileChanged()
    {
        string notice = Path.GetDirectoryName(Application.ExecutablePath) + S(-753130099);
        ProgramRun.FreshSettings();
        try
        {
            File.WriteAllText(notice, @"{\rtf1 New in this version}");
            List<string> seen = new List<string>();
            Action<ProgramRun> look = r => seen.Add(string.Join("|", Application.OpenForms.OfType<NoticeDialog>().Where(n => n.Owner == r.Form).Select(n => Field<RichTextBox>(n, "NoticeText").Text.Trim())));
            new ProgramRun().Run(look);
            new ProgramRun().Run(look);
            File.WriteAllText(notice, @"{\rtf1 Newer in this version}");
            new ProgramRun().Run(look);
            Assert.Equal(new[] { "New in this version", string.Empty, "Newer in this version" }, seen);
        }
        finally
        {
            File.Delete(notice);
        }
    }

    // ---- NC-Edit analysis options page (OptionsDialog from the ribbon) ----

    [Fact]
    public void AnalysisOptionsSetTheDecimalSeparatorTheDecimalToolWrites()
    {
        string path = MainFormTests.NcFile("G1 X1.5 Y2\n");
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is OptionsDialog))
                return null;
            Field<ComboBox>(f, "decimalCombo").Text = ",";
            Press(f, "okButton");
            return f.DialogResult;
        };
        run.Run(r =>
        {
            r.Drop(path);
            r.Call("ShowOptions2", r.Form, EventArgs.Empty);
            r.Click("CheckUpdatesButton");
            Assert.Equal("G1 X1,5 Y2,\n", r.Document.GetText().Replace("\r\n", "\n"));
        });
        Assert.Equal(",", new GARDENOR.cSettings(ProgramRun.SettingsFile).ReadString("Editor", "DecimalDot", "."));
    }

    // ---- machine log viewer (LogViewerForm from the machine list) ----

    [Fact]
    public void MachineListOpensTheMachinesLogFromTheSharedFolder()
    {
        string share = TempDir();
        string logs = Path.Combine(share, "logs") + Path.DirectorySeparatorChar;
        Directory.CreateDirectory(logs);
        string index = Path.Combine(share, "index");
        File.WriteAllText(index + S(-753132034),
            "[" + S(-753074570) + "]\n1=Mill\n[Mill]\n" + S(-753074553) + "=7\n" + S(-753090029) + "=Mill 7\n[" + S(-753135104) + "]\n" + S(-753135073) + "=" + logs + "\n");
        File.WriteAllText(logs + S(-753134927) + "7" + S(-753135040), "2026-01-02 10:00" + S(-753134658) + "part.nc\n");
        File.WriteAllText(logs + S(-753135031) + "7" + S(-753135040), "Running\n");
        ProgramRun.FreshSettings(s =>
        {
            s.WriteString(ProgramRun.Section, S(-753137625), index);
            s.WriteString("APPLICATION", "ROOT", index);
        });
        string title = null, status = null, text = null;
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is LogViewerForm))
                return null;
            title = f.Text;
            status = ((LogViewerForm)f).GetStatusText();
            text = ((LogViewerForm)f).GetLogText();
            return DialogResult.Cancel;
        };
        run.Run(r =>
        {
            BaseItem machine = r.Get<ButtonItem>("RecentFilesMenu").SubItems[0];
            machine.GetType().GetMethod("PerformUserClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(machine, null);
        });
        Assert.Equal("Mill 7", title);
        Assert.Equal("Running", status);
        Assert.StartsWith("2026-01-02 10:00" + S(-753134658) + "part.nc", text);
    }
}
