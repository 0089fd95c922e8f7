// Stand-in for a network device that AlderiaUpdater.CAlderiaUpdate finds, queries, updates and
// reboots. It listens on UDP port 903 of one address (a setting: the first argument, 127.0.0.1
// if none) and answers each request to the sender as the updater reads replies:
// x"<MAC>*<letter><text>. Requests name the device as "_[<MAC>]"; others are ignored. Uploaded
// blocks are kept, in order, as Image; there is no flash to write and no real restart.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace AlderiaDevice
{
    public sealed class AlderiaDevice : IDisposable
    {
        const int Port = 903;
        static readonly Encoding Enc = Encoding.GetEncoding(1252);

        readonly UdpClient socket;
        readonly MemoryStream image = new MemoryStream();
        string lastSequence;
        volatile bool closed;

        public string Mac { get; }
        /// <summary>The text sent back for an extended-info request.</summary>
        public string Info { get; set; } = "NC9300 application 1.0";
        /// <summary>The uploaded blocks' data, in order; a block sent again is kept once.</summary>
        public byte[] Image { get { lock (image) return image.ToArray(); } }
        public int Reboots { get; private set; }
        public bool SessionEnded { get; private set; }

        public AlderiaDevice(string address, string mac)
        {
            Mac = mac;
            socket = new UdpClient(new IPEndPoint(IPAddress.Parse(address), Port));
            new Thread(Listen) { IsBackground = true }.Start();
        }

        void Listen()
        {
            while (!closed)
            {
                var from = new IPEndPoint(IPAddress.Any, 0);
                byte[] b;
                try { b = socket.Receive(ref from); }
                catch (SocketException) { if (closed) return; continue; }
                catch (ObjectDisposedException) { return; }
                string reply = Handle(Enc.GetString(b), b);
                if (reply != null)
                {
                    var r = Enc.GetBytes("U\"" + Mac + "*" + reply);
                    socket.Send(r, r.Length, from);
                }
            }
        }

        /// <summary>The reply letter and text for one request, or null for none.</summary>
        string Handle(string s, byte[] raw)
        {
            if (s == "\x07") return "S" + Info;                          // search
            string prefix = "_[" + Mac + "]";
            if (!s.StartsWith(prefix)) return null;
            string cmd = s.Substring(prefix.Length);
            int head = Enc.GetByteCount(prefix);
            if ((cmd.Length > 0 && cmd[0] == '\0')                       // application block
                || (cmd.Length == 1 + 2 + 128 && cmd[0] == 'D'))         // firmware block
                return Store(cmd.Substring(1, 2), raw, head + 3);
            string code = cmd.TrimEnd("0123456789".ToCharArray());
            switch (code)
            {
                case "Df": return "X" + Info;                              // extended info
                case "Au":                                                // application upload query
                case "Ac":                                                // firmware upload query
                    lock (image) { image.SetLength(0); lastSequence = null; }
                    SessionEnded = false;
                    return "K";
                case "un": return null;                                   // enter update mode
                case "Abba":
                case "ab": SessionEnded = true; return null;
                case "$": Reboots++; return null;
                default: return null;
            }
        }

        string Store(string sequence, byte[] raw, int start)
        {
            lock (image)
            {
                if (sequence != lastSequence) image.Write(raw, start, raw.Length - start);
                lastSequence = sequence;
            }
            return "K";
        }

        public void Dispose()
        {
            closed = true;
            socket.Close();
        }

        /// <summary>Runs the device: AlderiaDevice [address] [mac]. Enter stops it.</summary>
        public static void Main(string[] args)
        {
            string ip = args.Length > 0 ? args[0] : "127.0.0.1";
            string mac = args.Length > 1 ? args[1] : "0050C2000001";
            using (var device = new AlderiaDevice(ip, mac))
            {
                Console.WriteLine("Alderia stand-in device " + mac + " on " + ip + ":903 (UDP). Enter stops it.");
                Console.ReadLine();
            }
        }
    }
}
