// Stand-in for Updater.exe, the update checker that MainForm.RunUpdater starts beside the
// program with "Action=CheckUpdater". There is no update service here, so it always answers
// "no update": exit code 0. (Exit code 1 would tell the program that an update is ready.)
using System;

namespace Updater
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            Console.WriteLine("No update available.");
            return 0;
        }
    }
}
