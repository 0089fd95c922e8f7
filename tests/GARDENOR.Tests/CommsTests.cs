using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Xunit;
using static TestKit;

/// <summary>
/// Sends and receives programs the way the user does (open the file, press send or receive in the
/// main window), in each transfer mode, against the stand-in machines of stubs/ and a real FTP
/// server (python3-pyftpdlib). The serial modes need the modem-line stand-in preloaded
/// (LD_PRELOAD=stubs/SerialMachine/modemlines.so), because a pseudo-terminal has no RTS/CTS.
/// </summary>
[Collection("MainForm")]
public class CommsTests : IDisposable
{
    private static readonly string Section = ProgramRun.Section;
    private static readonly string Port = StringResources.GetResourceString(-753095009);
    private static readonly string Stubs = FindStubs();

    /// <summary>stubs/ beside tests/, found from this file's place in the tree.</summary>
    private static string FindStubs([System.Runtime.CompilerServices.CallerFilePath] string source = "")
    {
        return Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(Path.GetDirectoryName(source))), "stubs");
    }

    /// <summary>NC lines, 32 characters each with CR LF, numbered so a lost or doubled block shows.</summary>
    private static string NcProgram(int lines, string first = "%")
    {
        StringBuilder sb = new StringBuilder(first + "\r\n");
        for (int i = 1; i <= lines; i++)
            sb.Append(string.Format("N{0:D5} G01 X{1,6}.5 Y-12.25 F800\r\n", i * 10, i));
        return sb.ToString();
    }

    private static int FreePort()
    {
        TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        int port = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        return port;
    }

    private static Process Start(string file, string arguments)
    {
        return Process.Start(new ProcessStartInfo(file, arguments) { UseShellExecute = false, RedirectStandardError = true, RedirectStandardOutput = true });
    }

    private static void Stop(Process process)
    {
        if (process != null && !process.HasExited)
            process.Kill();
    }

    private static void WaitForPort(int port)
    {
        for (int i = 0; i < 100; i++)
        {
            try
            {
                using (TcpClient client = new TcpClient("127.0.0.1", port))
                    return;
            }
            catch (SocketException)
            {
                Thread.Sleep(100);
            }
        }
    }

    /// <summary>
    /// The machine profile, written where the program looks for it: the profile list's file and
    /// the file a document opened under that profile reads.
    /// </summary>
    private static void Profile(Action<GARDENOR.cSettings> write, Action<GARDENOR.cSettings> main = null)
    {
        ProgramRun.FreshSettings(s =>
        {
            s.WriteString(Section, S(-753130194), MachineProfile.Profile);
            if (main != null)
                main(s);
        });
        foreach (string path in new[] { MachineProfile.ListFile, MachineProfile.ProfileFile })
        {
            File.Delete(path);
            write(new GARDENOR.cSettings(path));
        }
    }

    /// <summary>The machine profile goes again, so later tests start without it.</summary>
    public void Dispose()
    {
        MachineProfile.Remove();
    }

    private static void Mode(GARDENOR.cSettings s, int mode)
    {
        s.WriteInteger(Section, S(-753077684), mode);
    }

    /// <summary>Opens the program file and presses send; modify first types into it.</summary>
    private static ProgramRun Send(string file, Func<Form, DialogResult?> answer, string modify = null, Action<ProgramRun> after = null)
    {
        ProgramRun run = new ProgramRun();
        run.Answer = answer;
        run.Run(r =>
        {
            r.Drop(file);
            if (modify != null)
            {
                r.Editor.Document.Insert(0, modify);
                r.Editor.IsDirty = true;
            }
            r.Click("NewWindowButton");
            if (after != null)
                after(r);
        });
        return run;
    }

    private static void SerialLine(GARDENOR.cSettings s, string pcEnd, int handshake)
    {
        s.WriteString(Port, S(-753074418), pcEnd);
        s.WriteInteger(Port, S(-753083336), 9600);
        s.WriteInteger(Port, S(-753083319), handshake);
        s.WriteInteger(Port, S(-753083176), 1);
        s.WriteInteger(Port, S(-753083159), 0);
        s.WriteInteger(Port, S(-753083164), 8);
        s.WriteInteger(Port, S(-753085441), 0);
        s.WriteInteger(Port, S(-753083147), 256);
        s.WriteInteger(Port, S(-753094745), 0);
        s.WriteString(Port, S(-753086456), "\\r\\n");
    }

    /// <summary>A null-modem pair: the program opens pc, the machine stand-in machine.</summary>
    private static Process NullModem(string dir)
    {
        Assert.True(File.ReadAllText("/proc/self/maps").Contains("modemlines.so"), "the serial tests need LD_PRELOAD=stubs/SerialMachine/modemlines.so");
        Process socat = Start("socat", "pty,raw,echo=0,link=" + dir + "/pc pty,raw,echo=0,link=" + dir + "/machine");
        for (int i = 0; i < 50 && !File.Exists(dir + "/machine"); i++)
            Thread.Sleep(100);
        return socat;
    }

    private static Process Machine(string dir, string arguments)
    {
        return Start("python3", Path.Combine(Stubs, "SerialMachine", "serial_machine.py") + " " + dir + "/machine " + dir + "/store " + arguments);
    }

    /// <summary>What the machine stored, once it has the length expected (the last bytes may still be on the line).</summary>
    private static string Stored(string store, int length)
    {
        SpinWait.SpinUntil(() => File.Exists(store) && new FileInfo(store).Length >= length, 10000);
        return File.ReadAllText(store);
    }

    private static DialogResult? KeepTransferOpen(Form f)
    {
        return f is SerialTransferForm || f is TransferDialog || f is TransferDialog2 || f is FileTransferForm ? DialogResult.None : (DialogResult?)null;
    }

    [Fact]
    public void Mode0SendsAnUnmodifiedLongProgramWholeOverTheSerialLineAfterTheMachinesXon()
    {
        string dir = TempDir();
        string program = NcProgram(120);
        File.WriteAllText(dir + "/O1000.nc", program);
        Profile(s => { Mode(s, 0); SerialLine(s, dir + "/pc", 2); });
        Process socat = NullModem(dir), machine = null;
        try
        {
            machine = Machine(dir, "--xon");
            Send(dir + "/O1000.nc", KeepTransferOpen);
            Assert.Equal(program, Stored(dir + "/store", program.Length));
        }
        finally
        {
            Stop(machine);
            Stop(socat);
        }
    }

    /// <summary>
    /// A mode-6 profile, the NC9200 adapter's MAC and address, and the unit's stand-in there. The
    /// unit is on 127.0.0.2: it and the program's side each take UDP port 17072 on their address.
    /// It holds the PC's address as saving the adapter's settings gives it (SR).
    /// </summary>
    private static NC9200Unit.Nc9200Unit Adapter()
    {
        const string mac = "00.50.C2.7A.1.5";
        Profile(s => { Mode(s, 6); s.WriteString(Port, S(-753083303), mac); s.WriteString(Port, S(-753083349), "127.0.0.2"); });
        NC9200Unit.Nc9200Unit unit = new NC9200Unit.Nc9200Unit("127.0.0.2", mac);
        unit.Settings["SR"] = SettingsForm.ResolveLocalAddress("127.0.0.2");
        return unit;
    }

    [Fact]
    public void Mode6SendsAModifiedProgramCutTo2048CharactersToTheNc9200Unit()
    {
        string dir = TempDir();
        File.WriteAllText(dir + "/O2000.nc", NcProgram(120));
        string text = null;
        using (NC9200Unit.Nc9200Unit unit = Adapter())
        {
            Send(dir + "/O2000.nc", f => f is NewFileDialog ? DialogResult.None : (DialogResult?)null, "(CHANGED)\r\n",
                r => text = r.Document.GetText());
            Assert.True(unit.ProgramReceived.WaitOne(5000));
            Assert.Equal("O2000.nc", unit.ReceivedName);
            Assert.Equal(text.Substring(0, 2048), unit.ReceivedProgram);
        }
    }

    [Fact]
    public void Mode6ReceivesTheProgramTheUnitSendsIntoANewTab()
    {
        string program = NcProgram(40);
        using (NC9200Unit.Nc9200Unit unit = Adapter())
        {
            // The unit sends once the program has made contact, as the machine's output starts.
            System.Threading.Tasks.Task<bool> sent = System.Threading.Tasks.Task.Run(() => unit.SendProgram("O3000", program, 30000));
            new ProgramRun { Answer = f => f is NewFileDialog ? DialogResult.None : (DialogResult?)null }.Run(r =>
            {
                r.Click("CloseWindowButton");
                Assert.Equal(program + "\u0004", r.Document.GetText());
            });
            Assert.True(sent.Result);
        }
    }

    [Fact]
    public void ReceiveTakesAProgramFromTheSerialMachineAfterItsDc2RequestIntoTheInbox()
    {
        string dir = TempDir();
        string program = NcProgram(40);
        File.WriteAllText(dir + "/punch.nc", program);
        Profile(s => { Mode(s, 0); SerialLine(s, dir + "/pc", 5); s.WriteInteger(Port, S(-753083097), 1); s.WriteString(S(-753104426), S(-753104392), dir + "/inbox"); });
        Process socat = NullModem(dir), machine = null;
        try
        {
            ProgramRun run = new ProgramRun();
            run.Answer = f =>
            {
                if (!(f is SerialTransferForm))
                    return null;
                // The machine is started once the dialog has opened the line, as an operator
                // starts the punch.
                if (machine == null)
                    machine = Machine(dir, "--send " + dir + "/punch.nc --reply=" + S(-753083649));
                return DialogResult.None;
            };
            run.Run(r =>
            {
                r.Click("CloseWindowButton");
                Assert.Equal(new[] { program }, Directory.GetFiles(dir + "/inbox").Select(File.ReadAllText));
                Assert.True(FileBrowserForm3.HasEntries(S(-753104422)));
            });
        }
        finally
        {
            Stop(machine);
            Stop(socat);
        }
    }

    /// <summary>The DNC server's folders for mode 1, its job 7 running; returns the drop folder.</summary>
    private static string DncServer(string dir, Action<GARDENOR.cSettings> profile = null)
    {
        string config = dir + "/config", output = dir + "/out", work = dir + "/work";
        Directory.CreateDirectory(config + "/Configuration");
        Directory.CreateDirectory(output);
        Directory.CreateDirectory(work);
        File.WriteAllText(config + "/Configuration/system.ini", "[General]\r\nStartup Directory=" + work + "\r\n");
        File.WriteAllText(config + S(-753132034), "[" + S(-753135104) + "]\r\n" + S(-753117892) + "=" + output + "\r\n");
        File.WriteAllText(work + "/gabdata-7.txt", "RUNNING");
        Profile(s =>
        {
            Mode(s, 1);
            s.WriteInteger(Section, S(-753077671), 7);
            if (profile != null)
                profile(s);
        }, m => m.WriteString(Section, S(-753137625), config));
        return output;
    }

    private static DialogResult? DropWhenServerRuns(Form f)
    {
        if (!(f is ProgressForm))
            return null;
        Button save = Field<Button>(f, "saveButton");
        if (!save.Enabled)
            return DialogResult.None;
        save.PerformClick();
        return DialogResult.OK;
    }

    [Fact]
    public void Mode1DropsTheProgramForTheDncServerWhileItRuns()
    {
        string dir = TempDir();
        string output = DncServer(dir);
        string program = NcProgram(10);
        File.WriteAllText(dir + "/O3000.nc", program);
        Send(dir + "/O3000.nc", DropWhenServerRuns);
        Assert.Equal(program, File.ReadAllText(output + "/file-7.O3000.nc"));
    }

    [Fact]
    public void AFolderChosenInThePickerIsSentAsOneFile()
    {
        string dir = TempDir(), root = dir + "/programs";
        Directory.CreateDirectory(root + "/PART9");
        File.WriteAllText(root + "/PART9/A.nc", NcProgram(3));
        File.WriteAllText(root + "/PART9/B.nc", NcProgram(4));
        string output = DncServer(dir, s => s.WriteString(S(-753104426), S(-753088280), root));
        ProgramRun run = new ProgramRun();
        run.Answer = f =>
        {
            if (f is FolderPickerDialog)
            {
                object tree = Field<object>(f, "expTree");
                tree.GetType().GetProperty("SelectPath").SetValue(tree, root + "/PART9");
                f.GetType().GetMethod("BtnSelClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(f, new object[] { null, EventArgs.Empty });
                return DialogResult.OK;
            }
            return DropWhenServerRuns(f);
        };
        run.Run(r => r.Click("UnsplitButton"));
        Assert.Equal(NcProgram(3) + NcProgram(4), File.ReadAllText(output + "/file-7.PART9" + S(-753119935)));
    }

    private static Process FtpServer(string root, int port)
    {
        // Debian's python3-pyftpdlib, for the system's python.
        Process server = Start(File.Exists("/usr/bin/python3") ? "/usr/bin/python3" : "python3", "-m pyftpdlib -i 127.0.0.1 -p " + port + " -w -d " + root);
        WaitForPort(port);
        return server;
    }

    /// <summary>A mode-2 profile: the FTP server on this machine, the browser's root "/" and the transfers' folder.</summary>
    private static void FtpProfile(int port, string folder, Action<GARDENOR.cSettings> more)
    {
        Profile(s =>
        {
            Mode(s, 2);
            foreach (string section in new[] { Port, "net" })
            {
                s.WriteString(section, S(-753096786), "127.0.0.1");
                s.WriteString(section, S(-753096772), port.ToString());
                s.WriteString(section, S(-753096763), "anonymous");
                s.WriteString(section, S(-753096726), "nc@");
            }
            s.WriteString(Port, S(-753097716), "/");
            s.WriteString("net", "remotecollectionfolder", folder);
            s.WriteInteger("net", "autoclose", 0);
            more(s);
        });
    }

    [Fact]
    public void Mode2SendsToTheFtpFolderChosenInTheBrowserAfterMakingIt()
    {
        string dir = TempDir(), root = dir + "/ftp";
        Directory.CreateDirectory(root);
        string program = NcProgram(30);
        File.WriteAllText(dir + "/O4000.nc", program);
        int port = FreePort();
        FtpProfile(port, "/NEW", s => s.WriteString("net", "autodetectfolder", "0"));
        Process server = FtpServer(root, port);
        bool made = false, folderMade = false;
        try
        {
            Send(dir + "/O4000.nc", f =>
            {
                if (f is InputDialog)
                {
                    Field<TextBox>(f, "Filter").Text = "NEW";
                    return DialogResult.OK;
                }
                if (f is ListingBrowserForm)
                {
                    if (Field<string>(f, "currentPath") == null)
                        return DialogResult.None;
                    // The folder is made through the browser's own button and prompt, then chosen.
                    if (!made)
                    {
                        made = true;
                        f.BeginInvoke(new Action(() =>
                        {
                            f.GetType().GetMethod("buttonNewFolder_Click", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(f, new object[] { null, EventArgs.Empty });
                            folderMade = true;
                        }));
                    }
                    return folderMade ? DialogResult.OK : DialogResult.None;
                }
                return KeepTransferOpen(f);
            });
            Assert.True(Directory.Exists(root + "/NEW"));
            Assert.Equal(program, File.ReadAllText(root + "/NEW/O4000.nc"));
        }
        finally
        {
            Stop(server);
        }
    }

    [Fact]
    public void Mode2ReceivesTheFilePickedInTheFtpBrowserIntoTheInbox()
    {
        string dir = TempDir(), root = dir + "/ftp";
        Directory.CreateDirectory(root);
        string program = NcProgram(30);
        // The browser joins its folder and the file's name with a hidden separator: the remote
        // name carries its placeholder.
        File.WriteAllText(root + "/" + S(-753094989) + "O6000.nc", program);
        int port = FreePort();
        FtpProfile(port, "/", s => s.WriteString(S(-753104426), S(-753104392), dir + "/inbox"));
        Process server = FtpServer(root, port);
        try
        {
            ProgramRun run = new ProgramRun();
            run.Answer = f =>
            {
                if (!(f is ListingBrowserForm))
                    return KeepTransferOpen(f);
                if (Field<string>(f, "currentPath") == null)
                    return DialogResult.None;
                // The listing's line formats are hidden texts, so the list stays empty: the file
                // goes into it as the listing puts it, and is opened.
                Field<ListView>(f, "listFiles").Items.Add("O6000.nc").Selected = true;
                Press(f, "buttonOpen");
                return DialogResult.OK;
            };
            run.Run(r => r.Click("CloseWindowButton"));
            Assert.Equal(new[] { program }, Directory.GetFiles(dir + "/inbox").Select(File.ReadAllText));
        }
        finally
        {
            Stop(server);
        }
    }

    /// <summary>A transfer mode 3 profile whose page selector opens /data on an FTP server of root.</summary>
    private static Process PageSelectorServer(string root)
    {
        int port = FreePort();
        Profile(s =>
        {
            Mode(s, 3);
            s.WriteString("Settings", "IP_Address", "127.0.0.1");
            s.WriteString("Settings", "Port_Number", port.ToString());
            s.WriteString("Settings", "Default_Path", "/data");
        });
        return FtpServer(root, port);
    }

    [Fact]
    public void Mode3SendsToTheFolderChosenInThePageSelector()
    {
        string dir = TempDir(), root = dir + "/ftp";
        Directory.CreateDirectory(root + "/data");
        File.WriteAllText(root + "/data/P1.nc", "%\nM30");
        string program = NcProgram(30);
        File.WriteAllText(dir + "/O5000.nc", program);
        Process server = PageSelectorServer(root);
        string length = null;
        try
        {
            Send(dir + "/O5000.nc", f =>
            {
                if (f is PageSelectorForm)
                {
                    if (Field<string>(f, "currentPath") == null)
                        return DialogResult.None;
                    // The columns are name, length and modified.
                    length = Field<ListView>(f, "listFiles").Items.Cast<ListViewItem>().Single(i => i.Text == "P1.nc").SubItems[1].Text;
                    return DialogResult.OK;
                }
                return KeepTransferOpen(f);
            });
            Assert.Equal(program, File.ReadAllText(root + "/data/O5000.nc"));
            Assert.Equal("5", length);
        }
        finally
        {
            Stop(server);
        }
    }

    [Fact]
    public void PageSelectorReportsAFolderTheServerWontRemove()
    {
        string dir = TempDir(), root = dir + "/ftp";
        Directory.CreateDirectory(root + "/data");
        File.WriteAllText(root + "/data/P1.nc", "%\nM30");
        File.WriteAllText(dir + "/O5000.nc", NcProgram(30));
        Process server = PageSelectorServer(root);
        List<Form> boxes = new List<Form>();
        DateTime asked = DateTime.MaxValue;
        try
        {
            // The folder still holds a file, so the server refuses to remove it: after Yes to the
            // question, an error box must follow.
            Send(dir + "/O5000.nc", f =>
            {
                if (f is PageSelectorForm)
                {
                    if (Field<string>(f, "currentPath") == null)
                        return DialogResult.None;
                    if (asked == DateTime.MaxValue)
                    {
                        asked = DateTime.Now;
                        f.BeginInvoke((Action)(() => Call(f, "OnDeleteFolderClick", f, EventArgs.Empty)));
                    }
                    return boxes.Count == 2 || DateTime.Now - asked > TimeSpan.FromSeconds(10) ? DialogResult.Cancel : DialogResult.None;
                }
                if (f.GetType().Name == "MessageBoxForm" && asked != DateTime.MaxValue)
                {
                    if (!boxes.Contains(f))
                        boxes.Add(f);
                    return boxes[0] == f ? DialogResult.Yes : DialogResult.OK;
                }
                return KeepTransferOpen(f);
            });
            Assert.Equal(2, boxes.Count);
            Assert.True(File.Exists(root + "/data/P1.nc"));
        }
        finally
        {
            Stop(server);
        }
    }

    private static Process Device(string folder, int port)
    {
        string words = folder + "/../words";
        File.WriteAllLines(words, new[]
        {
            "header=" + S(-753092769), "text=" + S(-753092777), "last=" + S(-753092753), "block=" + S(-753092761),
            "open=" + S(-753093427), "overwrite=" + S(-753093412), "new=" + S(-753093418), "sep=" + S(-753093612),
            "lineend=" + S(-753093384), "list=" + S(-753092619), "page=" + S(-753093629), "lastpage=" + S(-753093588),
            "download=" + S(-753093354), "downloadok=" + S(-753093319), "path=" + S(-753094989), "ok=" + S(-753092737), "end=" + S(-753092745)
        });
        Process device = Start("python3", Path.Combine(Stubs, "DeviceMachine", "device_machine.py") + " " + port + " " + folder + " " + words);
        WaitForPort(port);
        return device;
    }

    private static void DeviceProfile(int port)
    {
        Profile(s =>
        {
            Mode(s, 4);
            s.WriteString(Port, S(-753094965), "127.0.0.1");
            s.WriteInteger(Port, S(-753094933), port);
            s.WriteInteger(Port, S(-753094917), 0);
            s.WriteInteger(Port, S(-753094745), 0);
        });
    }

    [Fact]
    public void Mode4UploadsTheProgramLineByLineInFramesToTheDevice()
    {
        string dir = TempDir(), store = dir + "/device";
        Directory.CreateDirectory(store);
        string program = NcProgram(25, "PART7,REV2");
        File.WriteAllText(dir + "/P7.nc", program);
        int port = FreePort();
        DeviceProfile(port);
        Process device = Device(store, port);
        try
        {
            ProgramRun run = Send(dir + "/P7.nc", KeepTransferOpen);
            Assert.DoesNotContain(run.Dialogs, d => d.Contains(S(-753095626)) || d.Contains(S(-753094851)));
            Assert.Equal(program.Replace("\r\n", "\n"), File.ReadAllText(store + "/P7"));
        }
        finally
        {
            Stop(device);
        }
    }

    [Fact]
    public void Mode4ReceivesTheProgramPickedInTheDeviceBrowserUpToItsHiddenFrameMarkers()
    {
        string dir = TempDir(), store = dir + "/device";
        Directory.CreateDirectory(store);
        File.WriteAllText(store + "/P7", "PART7,REV2\n" + NcProgram(3));
        File.WriteAllText(store + "/P8", "PART8,REV1\n" + NcProgram(4));
        int port = FreePort();
        DeviceProfile(port);
        Process device = Device(store, port);
        try
        {
            ProgramRun run = new ProgramRun();
            run.Answer = f =>
            {
                if (!(f is FileBrowserForm2))
                    return KeepTransferOpen(f);
                ListViewItem item = Field<ListView>(f, "lvwFtp").Items.Cast<ListViewItem>().FirstOrDefault(i => i.Text == "P8");
                if (item == null)
                    return DialogResult.None;
                item.Selected = true;
                Press(f, "btnDownload");
                return DialogResult.OK;
            };
            run.Run(r => r.Click("CloseWindowButton"));
            // The device found P8 and answered; the answer's frame markers are one character in
            // the program, hidden texts here, so the download stops at them and says so.
            Assert.False(device.HasExited);
            Assert.Contains(run.Dialogs, d => d.StartsWith("MessageBoxForm") && d.Contains(S(-753095426)));
        }
        finally
        {
            Stop(device);
        }
    }

    [Fact]
    public void ASendToADeviceThatIsNotRunningReportsTheFailure()
    {
        string dir = TempDir();
        File.WriteAllText(dir + "/P8.nc", NcProgram(3, "PART8,REV1"));
        DeviceProfile(FreePort());
        ProgramRun run = Send(dir + "/P8.nc", KeepTransferOpen);
        Assert.Contains(run.Dialogs, d => d.StartsWith("MessageBoxForm") && d.Contains(S(-753092719)));
    }

    [Fact]
    public void DeviceLinkFramesHaveABigEndianLengthInCodePage1252AndJoinAcrossReads()
    {
        Type type = typeof(MainForm).Assembly.GetType("DeviceLink");
        object link = Activator.CreateInstance(type, Enum.Parse(type.GetNestedType("ConnectionKind"), "Tcp"));
        MethodInfo encode = type.GetMethod("EncodeLength", BindingFlags.NonPublic | BindingFlags.Instance);
        Assert.Equal("\u0001\u00F7", encode.Invoke(link, new object[] { (short)0x1F7 }));
        MethodInfo receive = type.GetMethod("OnTcpReceive", BindingFlags.NonPublic | BindingFlags.Instance);
        // A last text frame 0x01F7 long: its length's low byte is above 0x7F.
        string start = S(-753092777), end = S(-753092753);
        string frame = "\u0001\u00F7" + start + new string('X', 0x1F7 - start.Length - end.Length) + end;
        receive.Invoke(link, new object[] { frame.Substring(0, 5) });
        Assert.Equal(string.Empty, Field<string>(link, "receivedData"));
        receive.Invoke(link, new object[] { frame.Substring(5) });
        Assert.EndsWith(new string('X', 400), Field<string>(link, "receivedData"));
    }

    [Fact]
    public void DeviceLinkTakesEverySerialFrameOfOneReadAndKeepsTheBytesAfterThem()
    {
        string dir = TempDir();
        Process socat = NullModem(dir);
        Type type = typeof(MainForm).Assembly.GetType("DeviceLink");
        object link = Activator.CreateInstance(type, Enum.Parse(type.GetNestedType("ConnectionKind"), "Serial"));
        try
        {
            Assert.True((bool)Call(link, "OpenSerialPort", dir + "/pc", 9600));
            System.IO.Ports.SerialPort port = Field<System.IO.Ports.SerialPort>(link, "serialPort");
            type.GetField("receiveEnabled", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(link, true);
            // Mono's SerialPort raises no DataReceived, so the handler the link gives it is called as the event would be.
            MethodInfo received = type.GetMethods(BindingFlags.NonPublic | BindingFlags.Instance).Single(m => m.Name.StartsWith("<.ctor>"));
            string start = S(-753092777), end = S(-753092753);
            // A header frame, a last text frame, each with four checksum characters, and the start of the next in one read.
            foreach (string read in new[] { S(-753092769) + "REPLY" + S(-753092761) + "0000" + start + "BODY" + end + "0000" + start, "MORE" + end + "0000" })
            {
                using (FileStream machine = new FileStream(dir + "/machine", FileMode.Open, FileAccess.Write))
                    machine.Write(Encoding.GetEncoding(1252).GetBytes(read), 0, read.Length);
                Assert.True(SpinWait.SpinUntil(() => port.BytesToRead == read.Length, 5000));
                received.Invoke(link, new object[] { port, null });
            }
            Assert.EndsWith("REPLY", Field<string>(link, "response"));
            Assert.EndsWith("BODY" + start.Substring(1) + "MORE", Field<string>(link, "receivedData"));
        }
        finally
        {
            Call(link, "Disconnect");
            Stop(socat);
        }
    }

    [Fact]
    public void CrcCalculatorIsCrc16WithPolynomial8005Reflected()
    {
        // The standard check value of CRC-16/ARC for "123456789", and a run continued from it.
        Assert.Equal(0xBB3DUL, CrcCalculator.ComputeCrc(0, Encoding.ASCII.GetBytes("123456789")));
        Assert.Equal(CrcCalculator.ComputeCrc(0, Encoding.ASCII.GetBytes("123456789")),
            CrcCalculator.ComputeCrc(CrcCalculator.ComputeCrc(0, Encoding.ASCII.GetBytes("1234")), Encoding.ASCII.GetBytes("56789")));
    }
}
