// Stand-in for an NC9200 network unit, the box between a CNC machine's serial port and the
// network that NC9200.CncControl and NC9200.cCncServer talk to. It listens on one address (a
// setting: the first argument, 127.0.0.1 if none) on the ports the code uses: UDP 17079 for
// settings, UDP 17072 for commands, TCP 17070 for program data. It stores the settings it is
// sent, answers commands, takes a program the PC sends and sends one to the PC when asked.
// There is no serial side: a program sent is kept in ReceivedProgram.
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace NC9200Unit
{
    public sealed class Nc9200Unit : IDisposable
    {
        const int ConfigPort = 17079, CommandPort = 17072, DataPort = 17070;
        const char ACK = '\x06', NAK = '\x15', SOH = '\x01', STX = '\x02', EOT = '\x04';
        static readonly Encoding Enc = Encoding.GetEncoding(1252);

        readonly IPAddress address;
        readonly UdpClient config, command;
        readonly TcpListener data;
        readonly object gate = new object();
        TcpClient connection;
        IPEndPoint server;
        int udpCounter, tcpCounter;
        bool resetReceived, eofReceived, ackReceived;
        DateTime lastData;
        readonly StringBuilder incoming = new StringBuilder();
        volatile bool closed;

        /// <summary>The unit's MAC as the code writes it, dot-separated; the last two parts are its group and number.</summary>
        public string Mac { get; }
        /// <summary>Key=value pairs of the last STOR message taken.</summary>
        public Dictionary<string, string> Settings { get; } = new Dictionary<string, string>();
        public string ReceivedName { get; private set; }
        public string ReceivedProgram { get; private set; }
        /// <summary>Set when a program sent by the PC has been taken in full.</summary>
        public ManualResetEvent ProgramReceived { get; } = new ManualResetEvent(false);

        public Nc9200Unit(string address, string mac)
        {
            this.address = IPAddress.Parse(address);
            Mac = mac;
            config = new UdpClient(new IPEndPoint(this.address, ConfigPort));
            command = new UdpClient(new IPEndPoint(this.address, CommandPort));
            data = new TcpListener(this.address, DataPort);
            data.Start();
            Start(() => ReadUdp(config, OnConfig));
            Start(() => ReadUdp(command, OnCommand));
            Start(AcceptLoop);
        }

        static void Start(ThreadStart body) => new Thread(body) { IsBackground = true }.Start();

        int Part(int fromEnd) { var p = Mac.Split('.'); return int.Parse(p[p.Length - fromEnd]); }

        void ReadUdp(UdpClient u, Action<string, IPEndPoint> handler)
        {
            while (!closed)
            {
                var from = new IPEndPoint(IPAddress.Any, 0);
                byte[] b;
                try { b = u.Receive(ref from); }
                catch (SocketException) { if (closed) return; continue; }
                catch (ObjectDisposedException) { return; }
                try { handler(Enc.GetString(b), from); } catch (Exception ex) { Console.WriteLine("NC9200Unit: " + ex.Message); }
            }
        }

        // ---- Settings (UDP 17079): "STOR" TAB MAC STX key=value LF ... Chr(26), or "GRET" MAC ----
        void OnConfig(string s, IPEndPoint from)
        {
            if (s.StartsWith("STOR\t") || s.StartsWith("STR2\t"))
            {
                int stx = s.IndexOf(STX);
                string mac = stx > 0 ? s.Substring(5, stx - 5) : "";
                if (mac != Mac) return;                       // meant for another unit
                if (!s.EndsWith("\x1a")) { Reply(config, NAK + Mac + SOH, from); return; }
                lock (Settings)
                    foreach (var line in s.Substring(stx + 1, s.Length - stx - 2).Split('\n'))
                        if (line.Length > 3 && line[2] == '=') Settings[line.Substring(0, 2)] = line.Substring(3);
                if (s.StartsWith("STOR")) Reply(config, ACK + Mac + SOH + SettingsChecksum(), from);
            }
            else if (s.StartsWith("GRET") && s.Substring(4) == Mac)
                Reply(config, ACK + Mac + SOH + SettingsChecksum(), from);
        }

        /// <summary>Sum of each stored field's 8-bit byte sum, over the fields the unit checks.</summary>
        int SettingsChecksum()
        {
            var keys = new List<string> { "NR", "GR", "SR", "DH" };
            lock (Settings)
            {
                if (!Settings.TryGetValue("DH", out var dh) || dh != "1") keys.AddRange(new[] { "IP", "NM", "GW" });
                keys.AddRange(new[] { "BR", "DB", "SB", "PB", "PR", "ST", "RT", "KT", "BS", "WX" });
                int sum = 0;
                foreach (var k in keys)
                {
                    Settings.TryGetValue(k, out var v);
                    sum += Chk(k + "=" + v);
                }
                return sum;
            }
        }

        static int Chk(string s) { int c = 0; foreach (var b in Enc.GetBytes(s)) c = (c + b) & 255; return c; }

        static void Reply(UdpClient u, string text, IPEndPoint to) { var b = Enc.GetBytes(text); u.Send(b, b.Length, to); }

        // ---- Frames to the PC: "@CNC" len counter machine group code signal payload pad checksum ----
        // (the byte values as code page 1252 characters, which differ from (char) in 0x80-0x9F).
        string Frame(char code, string payload, int counter)
        {
            string body = "@CNC" + C(12 + payload.Length) + C(counter & 255) + C(Part(1)) + C(Part(2))
                          + code + '0' + payload + '\x03';
            return body + C(Chk(body));
        }

        static char C(int b) => Enc.GetString(new[] { (byte)b })[0];

        /// <summary>
        /// Sends a command frame to the PC: UDP 17072 of its server address (SR) once the settings
        /// gave one, else of the address the last command came from.
        /// </summary>
        void SendFrame(char code, string payload = "")
        {
            IPEndPoint to;
            string sr;
            lock (gate) { to = server; }
            if (to == null) throw new InvalidOperationException("No command from a PC yet.");
            lock (Settings) Settings.TryGetValue("SR", out sr);
            Reply(command, Frame(code, payload, udpCounter++), new IPEndPoint(string.IsNullOrEmpty(sr) ? to.Address : IPAddress.Parse(sr), CommandPort));
        }

        void SendTcp(char code, string payload)
        {
            var b = Enc.GetBytes(Frame(code, payload, tcpCounter++));
            connection.GetStream().Write(b, 0, b.Length);
        }

        // ---- Commands from the PC (UDP 17072): a letter, its data, then a decimal counter ----
        void OnCommand(string s, IPEndPoint from)
        {
            lock (gate) { server = from; }
            string body = s.TrimEnd("0123456789".ToCharArray());
            switch (s[0])
            {
                case 'P': SendFrame('P'); break;                     // ping: contact
                case 'I':                                           // a program is coming
                    ReceivedName = null; ReceivedProgram = null; ProgramReceived.Reset();
                    lock (gate) { incoming.Clear(); resetReceived = false; connection = null; }
                    SendFrame(ACK); break;
                case 'O': ReceivedName = body.Substring(1).TrimEnd('|'); break;
                case 'S': SendFrame(ACK); Start(PullProgram); break; // send: fetch the rows
                case 'T': lock (gate) { resetReceived = true; } SendFrame(ACK); break;
                case 'E': lock (gate) { eofReceived = true; } break;
                case ACK: lock (gate) { ackReceived = true; } break;
            }
        }

        void AcceptLoop()
        {
            while (!closed)
            {
                TcpClient c;
                try { c = data.AcceptTcpClient(); } catch { return; }
                c.NoDelay = true;
                lock (gate) { connection = c; }
                Start(() => ReadTcp(c));
            }
        }

        void ReadTcp(TcpClient c)
        {
            var buf = new byte[4096];
            try
            {
                var s = c.GetStream();
                int n;
                while ((n = s.Read(buf, 0, buf.Length)) > 0)
                    lock (gate) { incoming.Append(Enc.GetString(buf, 0, n)); lastData = DateTime.Now; }
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Asks for rows (J over UDP, then R over TCP each time the rows stop) until the PC
        /// answers a request with RESET; then reports the send complete (G).
        /// </summary>
        void PullProgram()
        {
            lock (gate) { lastData = DateTime.Now; tcpCounter = 0; }
            SendFrame('J', "\x32");
            var until = DateTime.Now.AddSeconds(30);
            while (DateTime.Now < until)
            {
                Thread.Sleep(50);
                lock (gate)
                {
                    if (resetReceived) break;
                    if ((DateTime.Now - lastData).TotalMilliseconds < 400 || connection == null) continue;
                    lastData = DateTime.Now;
                }
                try { SendTcp('R', "\x32"); } catch (Exception) { }
            }
            lock (gate) { ReceivedProgram = incoming.ToString(); }
            SendFrame('G');
            ProgramReceived.Set();
        }

        /// <summary>
        /// Sends a program to the PC the way a machine's output arrives: R (the PC connects on
        /// TCP), M with the name, data packets, EOT; after the PC's end-of-file command, E.
        /// </summary>
        public bool SendProgram(string name, string text, int timeoutMs = 10000)
        {
            lock (gate) { connection = null; eofReceived = false; ackReceived = false; }
            tcpCounter = 0;
            if (!Wait(() => server != null, timeoutMs)) return false;
            SendFrame('R');
            if (!Wait(() => connection != null, timeoutMs)) return false;
            SendFrame('M', name);
            if (!Wait(() => ackReceived, timeoutMs)) return false;
            text += EOT;
            for (int i = 0; i < text.Length; i += 200)
                SendTcp('S', text.Substring(i, Math.Min(200, text.Length - i)));
            if (!Wait(() => eofReceived, timeoutMs)) return false;
            SendFrame('E');
            return true;
        }

        bool Wait(Func<bool> done, int timeoutMs)
        {
            var until = DateTime.Now.AddMilliseconds(timeoutMs);
            while (DateTime.Now < until) { lock (gate) { if (done()) return true; } Thread.Sleep(10); }
            return false;
        }

        public void Dispose()
        {
            closed = true;
            config.Close();
            command.Close();
            data.Stop();
            lock (gate) { connection?.Close(); }
        }

        /// <summary>Runs the unit: NC9200Unit [address] [mac]. Enter stops it.</summary>
        public static void Main(string[] args)
        {
            string ip = args.Length > 0 ? args[0] : "127.0.0.1";
            string mac = args.Length > 1 ? args[1] : "00.50.C2.00.1.1";
            using (var unit = new Nc9200Unit(ip, mac))
            {
                Console.WriteLine("NC9200 stand-in unit " + mac + " on " + ip + " (UDP 17079/17072, TCP 17070). Enter stops it.");
                Console.ReadLine();
            }
        }
    }
}
