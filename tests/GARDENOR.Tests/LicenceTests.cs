using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GARDENOR;
using License;
using Xunit;

/// <summary>
/// A licence file where LicenseChecker looks for one (beside the program), with the hidden
/// section and key names as the stand-in gives them. Dispose removes it.
/// </summary>
internal sealed class LicenceFile : IDisposable
{
    public static string Hidden(int id)
    {
        return (string)typeof(MainForm).Assembly.GetType("StringLookup").GetMethod("Get").Invoke(null, new object[] { id });
    }

    public readonly string Path = Application.StartupPath + Hidden(1234105053);

    /// <summary>Type t, company and any other key=value lines of the licence section.</summary>
    public LicenceFile(int type, string company = "", params string[] lines)
    {
        File.WriteAllText(Path, "[" + Hidden(1234105034) + "]\n" + Hidden(1234103025) + "=" + type + "\n" +
            Hidden(1234105031) + "=" + company + "\n" + string.Join("\n", lines) + "\n");
    }

    public string Text { get { return File.ReadAllText(Path); } }

    public void Dispose()
    {
        File.Delete(Path);
    }

    /// <summary>Launcher's flags are static: each start begins from the values they start with.</summary>
    public static void ResetLauncher()
    {
        Type launcher = typeof(MainForm).Assembly.GetType("Launcher");
        foreach (string flag in new[] { "IsWebLicensed", "IsLicenseFallback", "IsLicenseValid" })
            launcher.GetField(flag).SetValue(null, false);
    }

    public static bool Flag(string name)
    {
        return (bool)typeof(MainForm).Assembly.GetType("Launcher").GetField(name).GetValue(null);
    }
}

[Collection("MainForm")]
public class LicenceTests
{
    [Fact]
    public void WithoutALicenceFileTheProgramRunsInFallback()
    {
        LicenceFile.ResetLauncher();
        ProgramRun.FreshSettings();
        ProgramRun run = new ProgramRun();
        string userName = null;
        run.Run(r => userName = r.Get<DevComponents.DotNetBar.LabelItem>("UserNameLabel").Text);
        Assert.True(LicenceFile.Flag("IsLicenseFallback"));
        Assert.False(LicenceFile.Flag("IsLicenseValid"));
        Assert.False(LicenceFile.Flag("IsWebLicensed"));
        Assert.Equal(string.Empty, LicenseChecker.GetUserName(32));
        Assert.Equal(StringResources.GetResourceString(-753130132), userName);
    }

    [Fact]
    public void AWrongKeyIsRefusedAndCancellingLeavesFallback()
    {
        LicenceFile.ResetLauncher();
        ProgramRun.FreshSettings();
        using (LicenceFile file = new LicenceFile(2, "ACME"))
        {
            int keyForms = 0;
            ProgramRun run = new ProgramRun();
            run.Answer = f =>
            {
                if (!(f is frmKey))
                    return null;
                keyForms++;
                if (keyForms > 1)
                    return DialogResult.Cancel;
                TestKit.Field<TextBox>(f, "txtKey").Text = "0123ABCD";
                return DialogResult.OK;
            };
            run.Run(r => { });
            Assert.Equal(2, keyForms);
            // The wrong-key message, in either language.
            Assert.Contains(run.Dialogs, d => d.StartsWith("MessageBoxForm") &&
                (d.Contains(LicenceFile.Hidden(1234101609)) || d.Contains(LicenceFile.Hidden(1234101567))));
            Assert.False(LicenceFile.Flag("IsLicenseValid"));
            Assert.True(LicenceFile.Flag("IsLicenseFallback"));
            // No key was stored.
            Assert.DoesNotContain(LicenceFile.Hidden(1234105077), file.Text);
        }
    }

    [Fact]
    public void TheCheckerRefusesWithoutAFileWithABadFileAndWhenTheWebCheckFails()
    {
        LicenseChecker lic = new LicenseChecker();
        int hash = lic.GetHash();
        Assert.NotEqual(-2043475937, lic.CheckLicIsOk(32, false) ^ hash);
        Assert.False(lic.KeyExist(82));
        foreach (int type in new[] { 0, 1, 2, 3, 6, 9 })
            using (new LicenceFile(type, "ACME", LicenceFile.Hidden(1234105077) + "32=0123456789", LicenceFile.Hidden(1234105071) + "32=17"))
            {
                hash = lic.GetHash();
                Assert.NotEqual(-2043475937, lic.CheckLicIsOk(32, false) ^ hash);
                hash = lic.GetHash();
                Assert.NotEqual(-2043475937, lic.CheckWebLicIsOk(82, false) ^ hash);
                Assert.True(lic.KeyExist(82));
            }
    }

    [Fact]
    public void WithoutWmiThereIsNoStableHardwareId()
    {
        // With the system drive named, the drive serial is asked from WMI, which fails here: the
        // id is then random on every call, so no hardware-bound licence can match.
        string name = LicenceFile.Hidden(1234102834);
        Environment.SetEnvironmentVariable(name, "C:");
        try
        {
            Assert.NotEqual(LicenseChecker.GetSystemDriveId(), LicenseChecker.GetSystemDriveId());
        }
        finally
        {
            Environment.SetEnvironmentVariable(name, null);
        }
    }

    [Fact]
    public void TheActivationOnTheLicenceServerIsRefused()
    {
        // The program's LicenseServer setting (this test project's App.config) points at this machine.
        string server = System.Configuration.ConfigurationSettings.AppSettings["LicenseServer"];
        Assert.StartsWith("http://127.0.0.1:", server);
        using (LicenseServer.RefusingServer stub = new LicenseServer.RefusingServer(server))
        {
            string status = null;
            bool clicked = false;
            string result = Ui.Run(() => LicenseChecker.OpenWebLicForm(1234, 82), f =>
            {
                if (!(f is frmActivate))
                    return null;
                if (!clicked)
                {
                    clicked = true;
                    f.Controls.OfType<Button>().Single(b => b.Name == "btnActivate").PerformClick();
                    status = f.Controls.OfType<Label>().Single(l => l.Name == "lblStatus").Text;
                }
                return DialogResult.Cancel;
            });
            Assert.Equal(string.Empty, result);
            Assert.Contains("refused", status);
            Assert.Equal(1, stub.Requests);
        }
    }

    [Fact]
    public void TheAboutBoxShowsTheLicenceHolderWhileTheFallbackStays()
    {
        LicenceFile.ResetLauncher();
        ProgramRun.FreshSettings();
        using (new LicenceFile(0, "ACME Tools"))
        {
            string holder = null;
            ProgramRun run = new ProgramRun();
            run.Answer = f =>
            {
                if (f is AboutForm)
                    holder = TestKit.Field<Label>(f, "userNameValueLabel").Text;
                return null;
            };
            run.Run(r => r.Call("ShowAboutBox", null, EventArgs.Empty));
            Assert.Equal("ACME Tools", holder);
            Assert.True(LicenceFile.Flag("IsLicenseFallback"));
            Assert.False(LicenceFile.Flag("IsLicenseValid"));
        }
    }
}
