using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;
using static TestKit;

/// <summary>
/// The program's joins to the Visual Basic parts: the NC9200 unit's settings sent from the
/// profile settings, the three script buttons, and the updater button.
/// </summary>
[Collection("MainForm")]
public class VbJoinsTests
{
    [Theory]
    [InlineData("30")]
    [InlineData("")]
    public void SavingAnAdapterProfileSendsItsSettingsToTheUnitAtItsAddress(string timeout)
    {
        const string mac = "00.50.C2.7A.1.5";
        ProgramRun.FreshSettings();
        GARDENOR.cSettings file = MachineProfile.FreshProfile();
        string section = S(-753095009);
        file.WriteInteger(S(-753104491), S(-753077684), 6);     // transfer mode 6: the adapter
        file.WriteString(section, "UnitAddress", "127.0.0.1");
        file.WriteString(section, S(-753083303), mac);
        file.WriteString(section, S(-753083349), "127.0.0.1");
        file.WriteString(section, S(-753083250), "255.0.0.0");
        file.WriteString(section, S(-753083226), "127.0.0.254");
        file.WriteString(section, S(-753083097), timeout);
        file.WriteString(section, S(-753083133), "0");
        file.WriteString(section, S(-753083147), S(-753092737));  // list picks: buffer, baud, data bits
        file.WriteString(section, S(-753083336), S(-753080390));
        file.WriteString(section, S(-753083164), S(-753074391));
        file.WriteInteger(section, S(-753083319), 2);            // protocol code 13
        Exception failure = null;
        bool saving = false, saved = false;
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (!(f is SettingsForm))
                return null;
            // Saved from the form's own message loop, so the dialogs of the save are answered
            // too; the form stays open until the save, which waits for the unit, has ended.
            if (!saving)
            {
                saving = true;
                f.BeginInvoke((Action)(() =>
                {
                    try { Press(f, "SaveButton"); }
                    catch (Exception ex) { failure = ex; }
                    saved = true;
                }));
            }
            return saved ? DialogResult.Cancel : DialogResult.None;
        };
        try
        {
            using (NC9200Unit.Nc9200Unit unit = new NC9200Unit.Nc9200Unit("127.0.0.1", mac))
            {
                run.Run(r =>
                {
                    MachineProfile.ChooseProfile(r);
                    r.Click("RedoButton");
                });
                Assert.Null(failure);
                Assert.True(saved);
                // A number left empty is reported, and nothing is sent.
                Assert.Equal(timeout == "", run.Dialogs.Any(d => d.EndsWith("|" + S(-753077564))));
                if (timeout == "")
                {
                    Assert.False(unit.Settings.ContainsKey("IP"));
                    return;
                }
                Assert.Equal(MachineProfile.Profile, unit.Settings["NA"]);
                Assert.Equal("127.0.0.1", unit.Settings["IP"]);
                Assert.Equal(S(-753080390), unit.Settings["BR"]);
                Assert.Equal("13", unit.Settings["PR"]);
                Assert.Equal("1", unit.Settings["WX"]);
            }
        }
        finally
        {
            MachineProfile.Remove();
        }
    }

    /// <summary>
    /// Each button runs its script file beside the program. The program registers no functions
    /// of its own, so a script can call the interpreter's built-in ones; any other name is an
    /// error, reported with its line.
    /// </summary>
    [Fact]
    public void ScriptButtonsRunTheirScriptsAndReportAnErrorAtItsLine()
    {
        string startup = Application.StartupPath + S(-753120824);
        string macro = Application.StartupPath + S(-753120790);
        string init = Application.StartupPath + S(-753120252);
        File.WriteAllText(startup, "N = 0\r\nDO\r\nN = N + 2\r\nIF N > 5 THEN EXIT DO\r\nLOOP\r\nMSGBOX(ABS(0 - N))\r\n");
        File.WriteAllText(macro, "S = 0\r\nFOR I = 1 TO 9 STEP 2\r\nS = S + I\r\nNEXT\r\nMSGBOX(ROUND(S / 2))\r\n");
        File.WriteAllText(init, "T = 1\r\nFOR I = 1 TO 5\r\nT = T * I\r\nNEXT\r\nMSGBOX(COS(0) + T)\r\n");
        ProgramRun.FreshSettings();
        try
        {
            new ProgramRun().Run(r =>
            {
                foreach (string button in new[] { "SettingsButton", "RegisterButton", "OptionsButton" })
                    r.Click(button);
                Assert.Equal(new[] { 6.0, 12.0, 121.0 }, r.Dialogs.Skip(r.Dialogs.Count - 3).Select(d => double.Parse(d.Split('|').Last(), CultureInfo.InvariantCulture)));
                File.WriteAllText(startup, "X = 1\r\nY = 2\r\nX = NOSUCH(X + Y)\r\nMSGBOX(X)\r\n");
                r.Click("SettingsButton");
                Assert.EndsWith(BraroNia.ScriptInterpreter.ERRORS.MISSING_FUNCTION + " (3)", r.Dialogs.Last());
            });
        }
        finally
        {
            File.Delete(startup);
            File.Delete(macro);
            File.Delete(init);
        }
    }

    /// <summary>The updater button starts Updater.exe beside the program (the stand-in answers "no update").</summary>
    [Fact]
    public void UpdaterButtonRunsTheUpdaterAndReportsNoUpdate()
    {
        string updater = Path.GetDirectoryName(Application.ExecutablePath) + "\\Updater.exe";
        string built = typeof(Updater.Program).Assembly.Location;
        bool copied = Path.GetFullPath(updater) != Path.GetFullPath(built);
        if (copied)
            File.Copy(built, updater, true);
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        try
        {
            run.Run(r => r.Click("InsertTimeButton"));
        }
        finally
        {
            if (copied)
                File.Delete(updater);
        }
        Assert.Contains(run.Dialogs, d => d.EndsWith("|MsgUpdate"));
    }
}
