// Stand-in for the licence web server that GARDENOR.frmActivate (web activation) asks. It listens
// on one address, the program's LicenseServer setting (http://127.0.0.1:8642/ unless the first
// argument gives another), and refuses every request: 403 with the text "REFUSED". It makes no
// key and accepts nothing.
using System;
using System.Net;
using System.Text;
using System.Threading;

namespace LicenseServer
{
    public sealed class RefusingServer : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        private readonly Thread thread;
        private int requests;

        public RefusingServer(string prefix)
        {
            listener.Prefixes.Add(prefix.EndsWith("/") ? prefix : prefix + "/");
            listener.Start();
            thread = new Thread(Serve) { IsBackground = true };
            thread.Start();
        }

        /// <summary>How many requests have been refused.</summary>
        public int Requests
        {
            get { return requests; }
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext context;
                try
                {
                    context = listener.GetContext();
                }
                catch (Exception)
                {
                    return;
                }
                Interlocked.Increment(ref requests);
                Console.WriteLine("refused: " + context.Request.Url);
                byte[] body = Encoding.ASCII.GetBytes("REFUSED");
                context.Response.StatusCode = 403;
                context.Response.ContentLength64 = body.Length;
                context.Response.OutputStream.Write(body, 0, body.Length);
                context.Response.Close();
            }
        }

        public void Dispose()
        {
            listener.Close();
        }

        public static void Main(string[] args)
        {
            string prefix = args.Length > 0 ? args[0] : "http://127.0.0.1:8642/";
            using (new RefusingServer(prefix))
            {
                Console.WriteLine("Licence server stand-in on " + prefix + ", refusing everything. Enter ends it.");
                if (Console.ReadLine() == null)
                {
                    // No console (started in the background): serve until killed.
                    Thread.Sleep(Timeout.Infinite);
                }
            }
        }
    }
}
