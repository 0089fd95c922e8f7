using System;
using System.Collections.Generic;
using System.Linq;
using cTCPSock;
using System.IO;
using System.Threading;

internal sealed class CommandClient {
    public sealed class CommandFrame {
        public int Id;
        public string Outgoing;
        public string Buffer;
        public string Target;
        public int Mode;
        public string Payload;
    }
    public sealed class ClientSettings {
        public int Version;
        public string Label;
        public string Description;
        public string Author;
        public string Tag;
        public string RootDirectory;
        public string Pattern;
        public string Note;
        public int Retries;
        public string Address;
        public string Region;
        public string Location;
        public string Comment;
        public int Level;
        bool isEnabled;
        public string Extension;
        public int Limit;
        public bool IsLocked;
        public string Token;
    }

    bool receiving;
    CommandFrame frame;
    ClientSettings settings;
    TCPClient client;
    bool dataComplete;
    int packetCount;

    string host;
    int port;

    string name;

    public CommandClient()
    {
        client = new TCPClient();
        client.Receive += new cTCPSock.TCPClient.ReceiveEventHandler(OnReceive);
        settings = new ClientSettings();
        frame = new CommandFrame();

        settings.RootDirectory = StringResources.GetResourceString(-753025570);
        settings.Extension = StringResources.GetResourceString(-753025562);
    }

    void OnReceive(string message)
    {
        ProcessMessage(message);
    }

    public bool IsConnected() {
        if (client == null) return false;
        else return client.Connected;
    }

    public string GetName()
    {
        return name;
    }

    internal void SetName(string value)
    {
        name = value;
    }

    internal bool ConnectTo(string address, int portNumber) {
        host = address;
        port = portNumber;
        client.Connect(address, portNumber);
        while (IsConnected() == false) Thread.Sleep(50);

        return IsConnected();
    }

    internal bool Reconnect() {
        client.Connect(host, port);

        // TickCount differences stay correct across wraparound, so the 10-second limit holds even
        // when the counter wraps.
        int start = Environment.TickCount;
        while (IsConnected() == false) {
            Thread.Sleep(50);
            int time = Environment.TickCount - start;
            if (time > 10000) {
                return false;
            }
        }

        return IsConnected();
    }


    public List<string> RequestFileList() {
        Send(FormatMessage(StringResources.GetResourceString(-753025551), StringResources.GetResourceString(-753028599), StringResources.GetResourceString(-753028605), string.Empty, StringResources.GetResourceString(-753028579)));
        return null;
    }

    internal bool UploadFile(string path, string target, bool overwrite) {
        string content = File.ReadAllText(path);
        string.Concat(FormatMessage(StringResources.GetResourceString(-753025551), StringResources.GetResourceString(-753028588), string.Empty, StringResources.GetResourceString(-753028562), StringResources.GetResourceString(-753028579)), StringResources.GetResourceString(-753094808), content);

        return true;
    }

    public string FormatMessage(string kind, string command, string sub, string target, string status) {
        return string.Format(StringResources.GetResourceString(-753028547), kind, command, sub, target, status);
    }

    public string Normalize(string text) {
        return text;
    }

    string Decode(string text) {
        return text;
    }

    public string ListFileEntries(string directory, string pattern) {
        string result = string.Empty;
        DirectoryInfo folder = new DirectoryInfo(directory);
        foreach (FileInfo file in folder.GetFiles(pattern)) {
            // Names are padded with spaces and then cut to exactly 8 characters, so "AB" becomes
            // "AB" followed by six spaces and longer names lose their tail.
            string entry = (Path.GetFileNameWithoutExtension(file.Name) + new string(' ', 8)).Substring(0, 8);
            // The size is counted in 128-byte units and the field is fixed at 3 characters: a
            // 1,000-byte file gives "7" padded to "7  ", while 128,000 bytes or more gives four or
            // more digits that are cut to the first three.
            string size = (file.Length / 128).ToString() + new string(' ', 3);
            entry += size.Substring(0, 3);
            // Entries are joined with no separator, so each one is always 11 characters and the
            // receiver splits the listing by position.
            result += entry;
        }

        return result;

    }

    void ProcessMessage(string message)
    {
        string kind = string.Empty;
        string command, sub, target;
        string status = string.Empty;
        string checksum = string.Empty;
        string entries = string.Empty;
        string computed;
        receiving = false;
        // Fields are read at fixed offsets, so a frame shorter than 19 characters throws here
        // instead of being rejected.
        if (message.StartsWith(StringResources.GetResourceString(-753106389))) {
            kind = message.Substring(1, 1);
            command = message.Substring(2, 3);
            sub = message.Substring(5, 4).Trim();
            target = message.Substring(9, 6).Trim();
            status = message.Substring(17, 2).Trim();
        }
        else return;

        if (message.EndsWith(StringResources.GetResourceString(-753106389))) {
            // The checksum sits in the two characters just before the closing marker, taken as the
            // last three characters minus the final one.
            checksum = message.Substring(message.Length - 3, 2);
        }
        // The last four characters are dropped before summing, so the checksum and the trailing
        // characters around it never count toward the sum. A frame shorter than four characters
        // throws here.
        computed = Checksum(message.Substring(0, message.Length - 4));
        // When the frame does not end with the marker, the checksum stays empty and can never
        // match the two-character computed value, so every such frame is answered as a failure.
        if (computed != checksum)  {
            Send(FormatMessage(StringResources.GetResourceString(-753035297), command, sub, target, StringResources.GetResourceString(-753028518)));
            return;
        }

        if (kind == StringResources.GetResourceString(-753035297)) {
            if (command == StringResources.GetResourceString(-753028523)) {
                receiving = false;
                if (status == StringResources.GetResourceString(-753028579)) {
                    frame.Mode = 2;
                    frame.Target = target;
                    frame.Buffer = Decode(frame.Buffer);
                    frame.Buffer = string.Empty;
                    frame.Mode = 0;
                    dataComplete = true;
                }
                else frame.Mode = 0;
            }
            else if (command == StringResources.GetResourceString(-753028588)) {
                if (status == StringResources.GetResourceString(-753028579)) frame.Target = target;
                else frame.Mode = 0;
            }
            else if (command == StringResources.GetResourceString(-753028599)) {
                if (status == StringResources.GetResourceString(-753028579)) {
                    if (sub == StringResources.GetResourceString(-753028605)) {
                        frame.Buffer = string.Empty;
                    }
                    else if (sub == StringResources.GetResourceString(-753028487)) {
                        frame.Buffer = string.Empty;
                    }
                    else frame.Mode = 0;
                }
            }
            else if (command == StringResources.GetResourceString(-753028497)) {
                frame.Buffer = string.Empty;
            }
        }

        // Frames of this kind are requests from the controller and each one gets an answer sent
        // straight back; the other kind handled above only updates local state.
        if (kind == StringResources.GetResourceString(-753025551)) {
            if (command == StringResources.GetResourceString(-753028523)) {
                frame.Mode = 2;
                frame.Target = target;
                frame.Outgoing = FormatMessage(StringResources.GetResourceString(-753035297), StringResources.GetResourceString(-753028523), string.Empty, frame.Target, StringResources.GetResourceString(-753028579));
                Send(frame.Outgoing);
                frame.Outgoing = string.Empty;
                frame.Mode = 0;
            }
            else if (command == StringResources.GetResourceString(-753028588)) {
                frame.Mode = 1;
                frame.Target = target;
                Send(FormatMessage(StringResources.GetResourceString(-753035297), StringResources.GetResourceString(-753028588), string.Empty, frame.Target, StringResources.GetResourceString(-753028579)));
                packetCount = 0;
                frame.Buffer = string.Empty;
                frame.Mode = 0;
            }
            else if (command == StringResources.GetResourceString(-753028599)) {
                if (sub == StringResources.GetResourceString(-753028605)) {
                    entries = ListFileEntries(settings.RootDirectory, StringResources.GetResourceString(-753117477) + settings.Extension);
                    // An empty listing still gets a reply with the same status, but without the
                    // extra header text.
                    if (entries != string.Empty) {
                        frame.Outgoing = FormatMessage(StringResources.GetResourceString(-753035297), StringResources.GetResourceString(-753028599), StringResources.GetResourceString(-753028605), string.Empty, StringResources.GetResourceString(-753028579));
                        frame.Outgoing = frame.Outgoing + StringResources.GetResourceString(-753083719);
                        frame.Outgoing = frame.Outgoing + StringResources.GetResourceString(-753093384) + entries;
                    }
                    else frame.Outgoing = FormatMessage(StringResources.GetResourceString(-753035297), StringResources.GetResourceString(-753028599), StringResources.GetResourceString(-753028605), string.Empty, StringResources.GetResourceString(-753028579));
                    Send(frame.Outgoing);
                }
                else if (sub == StringResources.GetResourceString(-753028487)) {
                    // The target from the request becomes part of the file pattern, so only files
                    // matching that name are listed.
                    entries = ListFileEntries(settings.RootDirectory, target + StringResources.GetResourceString(-753093529) + settings.Extension);
                    if (entries != string.Empty) frame.Outgoing = FormatMessage(StringResources.GetResourceString(-753035297), StringResources.GetResourceString(-753028599), StringResources.GetResourceString(-753028487), string.Empty, StringResources.GetResourceString(-753028579)) + entries;
                    else frame.Outgoing = FormatMessage(StringResources.GetResourceString(-753035297), StringResources.GetResourceString(-753028599), StringResources.GetResourceString(-753028487), string.Empty, StringResources.GetResourceString(-753028493));
                    Send(frame.Outgoing);
                    frame.Outgoing = string.Empty;
                }
            }
            else if (command == StringResources.GetResourceString(-753028497)) {
                frame.Outgoing = FormatMessage(StringResources.GetResourceString(-753035297), StringResources.GetResourceString(-753028497), string.Empty, target, StringResources.GetResourceString(-753028579));
                Send(frame.Outgoing);
                frame.Outgoing = string.Empty;
            }
        }
        // The buffer is cleared after every frame that gets this far, so nothing gathered in it
        // survives from one frame to the next.
        frame.Buffer = string.Empty;
    }

    string Send(string message) {
        try {
            message = Normalize(message);
            client.Send(message);

            Console.WriteLine(StringResources.GetResourceString(-753092642) + message + StringResources.GetResourceString(-753092785) + message.Length.ToString() + StringResources.GetResourceString(-753092793));
            return StringResources.GetResourceString(-753092785) + message.ToString() + StringResources.GetResourceString(-753092629) + message;
        }
        catch (Exception) {
            // The exception is rethrown unchanged, so a send failure reaches the caller of
            // ProcessMessage.
            throw;
        }
    }

    string Checksum(string text) {
        int sum = 0;
        if (text.StartsWith(StringResources.GetResourceString(-753106389))) {
            text = text.Substring(1);
        }
        string body = text;
        foreach (char character in body) {
            int code = character;
            // Character codes are added as plain integers and only the low 4 bits are kept below,
            // so the result is always between 0 and 15.
            sum += code;
        }
        sum &= 0xf;
        // A prefix is added before taking the last two characters, giving a fixed two-character
        // result; for example a sum of 5 ends in "5" and a sum of 12 ends in "12".
        string hex = StringResources.GetResourceString(-753092830) + sum.ToString();
        return hex.Substring(hex.Length - 2, 2);
    }


    internal void ProcessStatus() {
        ProcessMessage(StringResources.GetResourceString(-753028470));
    }
}
