using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

/// <summary>What the test classes share: the run's own folder, hidden-text ids and the form members they reach.</summary>
internal static class TestKit
{
    /// <summary>
    /// This run's folder under the temp folder: the program's settings folder (its user
    /// configuration folder points here, not at the user's real one) and every test's files.
    /// </summary>
    public static readonly string Root = MakeRoot();

    private static string MakeRoot()
    {
        string root = Path.Combine(Path.GetTempPath(), "gardenor-tests-" + System.Diagnostics.Process.GetCurrentProcess().Id);
        string config = Path.Combine(root, "config");
        Directory.CreateDirectory(config);
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", config);
        Environment.SetEnvironmentVariable("APPDATA", config);
        return root;
    }

    /// <summary>A new empty folder of this run.</summary>
    public static string TempDir()
    {
        string dir = Path.Combine(Root, Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        return dir;
    }

    public static string S(int id)
    {
        return StringResources.GetResourceString(id);
    }

    /// <summary>A field of the object or of a base class, as the form's own handlers reach it.</summary>
    public static T Field<T>(object owner, string name)
    {
        const BindingFlags Any = BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance;
        Type t = owner.GetType();
        while (t.GetField(name, Any) == null)
            t = t.BaseType;
        return (T)t.GetField(name, Any).GetValue(owner);
    }

    /// <summary>Clicks a button as its Click event does, also when it sits on a page not shown.</summary>
    public static void Press(object owner, string button)
    {
        Control control = Field<Control>(owner, button);
        typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, new object[] { EventArgs.Empty });
    }

    /// <summary>Calls a method of the object's own type, the overload with as many parameters as arguments given.</summary>
    public static object Call(object target, string method, params object[] args)
    {
        return target.GetType().GetMethods(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance)
            .First(m => m.Name == method && m.GetParameters().Length == args.Length).Invoke(target, args);
    }
}

/// <summary>
/// A machine profile as the program lists it: the file the profile pattern finds (the stand-in
/// pattern is the hidden id itself) and the profile's settings file.
/// </summary>
internal static class MachineProfile
{
    public static readonly string Profile = TestKit.S(-753104422);

    /// <summary>The file the profile list finds, in the data folder ProgramRun gives the program (read after it has set it).</summary>
    public static string ListFile
    {
        get { return Path.GetDirectoryName(ProgramRun.SettingsFile) + Path.DirectorySeparatorChar + Profile; }
    }

    /// <summary>The profile's settings file, beside the list file.</summary>
    public static string ProfileFile
    {
        get { return ListFile + TestKit.S(-753103138); }
    }

    /// <summary>A profile stamped as already migrated, so the program keeps the values written.</summary>
    public static GARDENOR.cSettings FreshProfile()
    {
        File.WriteAllText(ListFile, string.Empty);
        File.Delete(ProfileFile);
        GARDENOR.cSettings profile = new GARDENOR.cSettings(ProfileFile);
        profile.WriteInteger(TestKit.S(-753104491), TestKit.S(-753118035), 8);
        return profile;
    }

    /// <summary>Picks the profile in the ribbon's profile list, as the user does.</summary>
    public static void ChooseProfile(ProgramRun r)
    {
        DevComponents.DotNetBar.ComboBoxItem combo = r.Get<DevComponents.DotNetBar.ComboBoxItem>("ProfileCombo");
        combo.Text = Profile;
        r.Call("OnProfileChanged", combo, EventArgs.Empty);
    }

    /// <summary>Takes the profile away again, so the next start finds none.</summary>
    public static void Remove()
    {
        File.Delete(ListFile);
        File.Delete(ProfileFile);
    }
}

/// <summary>The tests that start the program or its forms share its settings folder: one collection, and the run's folder goes at its end.</summary>
[CollectionDefinition("MainForm")]
public class MainFormCollection : ICollectionFixture<RunFolder>
{
}

public sealed class RunFolder : IDisposable
{
    public RunFolder()
    {
        Assert.True(Directory.Exists(TestKit.Root));
    }

    public void Dispose()
    {
        try { Directory.Delete(TestKit.Root, true); }
        catch (IOException) { }
        catch (UnauthorizedAccessException) { }
    }
}

/// <summary>Runs code that opens modal forms on an STA thread; a timer answers each modal form.</summary>
internal static class Ui
{
    /// <summary>
    /// Answers each modal form shown; null leaves it to the default (No for message boxes, Cancel
    /// otherwise). Each one is noted in seen as type|caption|message.
    /// </summary>
    public static void AnswerModals(Func<Form, DialogResult?> answer, List<string> seen)
    {
        foreach (Form f in Application.OpenForms.Cast<Form>().ToArray())
        {
            if (!f.Visible || !f.Modal)
                continue;
            FieldInfo text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
            if (seen != null)
                seen.Add(f.GetType().Name + "|" + f.Text + "|" + (text != null ? text.GetValue(f) : string.Empty));
            DialogResult? a = answer(f);
            if (!f.IsDisposed && f.Visible)
                f.DialogResult = a ?? (f.GetType().Name == "MessageBoxForm" ? DialogResult.No : DialogResult.Cancel);
        }
    }

    public static T Run<T>(Func<T> action, Func<Form, DialogResult?> answer, List<string> seen = null)
    {
        T result = default(T);
        Exception failure = null;
        Thread thread = new Thread(() =>
        {
            System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 100 };
            timer.Tick += (s, e) => AnswerModals(f =>
            {
                try { return answer(f); }
                catch (Exception ex)
                {
                    failure = failure ?? ex;
                    return null;
                }
            }, seen);
            timer.Start();
            try { result = action(); }
            catch (Exception ex) { failure = failure ?? ex; }
            timer.Stop();
            timer.Dispose();
        });
        thread.SetApartmentState(ApartmentState.STA);
        thread.Start();
        Assert.True(thread.Join(60000), "a form did not close");
        if (failure != null)
            throw new Exception("failed on the UI thread", failure);
        return result;
    }
}
