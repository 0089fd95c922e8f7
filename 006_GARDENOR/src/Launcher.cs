/*
 * Starts the Windows Forms application. An optional log file, opened exclusively, can stop
 * startup, then a license check sets three static flags before MainForm runs.
 */
using License;
using GARDENOR;
using System;
using System.IO;
using System.Windows.Forms;

internal static class Launcher
{
    /// <summary>
    /// All three flags are set once in Main before MainForm starts; the form is shown whatever
    /// their values.
    /// </summary>
    public static bool IsWebLicensed = false;

    public static bool IsLicenseFallback = false;

    public static bool IsLicenseValid = false;

    /// <summary>
    /// Kept open for the life of the process with FileShare.None, so no other process can open the
    /// same file meanwhile.
    /// </summary>
    public static FileStream logStream;

    [STAThread]
    private static void Main()
    {
        cSettings cSetting = new cSettings(AppPaths.GetDataPath() + StringResources.GetResourceString(-753104504));
        bool alreadyRunning = false;
        // When this setting is off (it defaults to true), no file is opened and the UI always
        // starts.
        if (cSetting.ReadBool(StringResources.GetResourceString(-753104491), StringResources.GetResourceString(-753137229), true))
            try
            {
                string folder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + StringResources.GetResourceString(-753136999);
                Directory.CreateDirectory(folder);
                logStream = new FileStream(folder + StringResources.GetResourceString(-753113250), FileMode.Create, FileAccess.Write, FileShare.None);
            }
            catch (Exception)
            {
                // Any failure to create the folder or open the file ends startup without UI, after
                // writing the first command-line argument, if there is one, to a file in the temp
                // folder.
                if (Environment.GetCommandLineArgs().Length > 1)
                    File.WriteAllText(Path.GetTempPath() + StringResources.GetResourceString(-753120556), Environment.GetCommandLineArgs()[1]);
                alreadyRunning = true;
            }
        if (!alreadyRunning)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // An exception on the UI thread is offered as Abort, Retry or Ignore instead of ending the program.
            Application.ThreadException += new System.Threading.ThreadExceptionEventHandler(new ThreadExceptionHandler().OnThreadException);
            LicenseChecker lic = new LicenseChecker();
            // A check passes when its result XORed with the hash equals a fixed constant.
            int hash = lic.GetHash();
            int result = lic.CheckLicIsOk(32);
            lic.CheckLicIsOk(4, false);
            Launcher.IsLicenseValid = (result ^ hash) == -2043475937;
            // MainForm runs on every branch and only the flags differ. A web check is tried when
            // key 82 exists, and IsLicenseFallback is set when that check fails or no key exists.
            if ((result ^ hash) != -2043475937)
            {
                if (lic.KeyExist(82))
                {
                    Launcher.IsWebLicensed = true;
                    hash = lic.GetHash();
                    int webResult = lic.CheckWebLicIsOk(82, true);
                    if ((webResult ^ hash) == -2043475937)
                        Application.Run(new MainForm());
                    else
                    {
                        Launcher.IsLicenseFallback = true;
                        Application.Run(new MainForm());
                    }
                }
                else
                {
                    Launcher.IsLicenseFallback = true;
                    Application.Run(new MainForm());
                }
            }
            else
            {
                Launcher.IsWebLicensed = false;
                Application.Run(new MainForm());
            }
        }
    }
}
