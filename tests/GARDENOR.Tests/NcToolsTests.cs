using System;
using System.Collections.Concurrent;
using System.ComponentModel;
using System.Reflection;
using System.Runtime.Serialization;
using System.Threading;
using Xunit;

namespace GARDENOR.Tests
{
    /// <summary>
    /// The NC text tools of the ribbon, run the way MainForm runs them: a command array handed to
    /// MainForm.ProcessWork on its BackgroundWorker (WorkerReportsProgress on, as the designer sets
    /// it), result and error count read back afterwards.
    /// </summary>
    [Collection("MainForm")]
    public class NcToolsTests
    {
        private const string Program = "N10 G0 X1\nN20 G1 X2";

        private sealed class WorkResult
        {
            public string Text;
            public int Errors;
            public ConcurrentQueue<int> Progress = new ConcurrentQueue<int>();
        }

        private static WorkResult Run(string command, params object[] arguments)
        {
            const BindingFlags Private = BindingFlags.NonPublic | BindingFlags.Instance;
            // Only ProcessWork and its fields are needed, so the form itself is not built.
            MainForm form = (MainForm)FormatterServices.GetUninitializedObject(typeof(MainForm));
            GC.SuppressFinalize(form);
            BackgroundWorker worker = new BackgroundWorker { WorkerReportsProgress = true };
            typeof(MainForm).GetField("worker", Private).SetValue(form, worker);
            worker.DoWork += (DoWorkEventHandler)Delegate.CreateDelegate(typeof(DoWorkEventHandler), form,
                typeof(MainForm).GetMethod("ProcessWork", Private));

            WorkResult result = new WorkResult();
            Exception error = null;
            ManualResetEventSlim done = new ManualResetEventSlim();
            worker.ProgressChanged += (s, e) => result.Progress.Enqueue(e.ProgressPercentage);
            worker.RunWorkerCompleted += (s, e) =>
            {
                error = e.Error;
                if (e.Error == null)
                    result.Text = (string)e.Result;
                done.Set();
            };
            object[] commandLine = new object[arguments.Length + 1];
            commandLine[0] = Enum.Parse(typeof(MainForm).GetNestedType("EditCommand", BindingFlags.NonPublic), command);
            arguments.CopyTo(commandLine, 1);
            worker.RunWorkerAsync(commandLine);
            Assert.True(done.Wait(10000), "the worker did not finish");
            Assert.Null(error);
            result.Errors = (int)typeof(MainForm).GetField("errorCount", Private).GetValue(form);
            return result;
        }

        [Fact]
        public void RenumberNumbersFromStartByStepAddsMissingNumbersAndStartsAgainAboveTheHighest()
        {
            WorkResult r = Run("Renumber", Program, 100, 5, 0, "N", "%", false, false, false, false, false);
            Assert.Equal("N100 G0 X1\nN105 G1 X2", r.Text);
            SpinWait.SpinUntil(() => r.Progress.ToArray().Length > 0 && Array.IndexOf(r.Progress.ToArray(), 100) >= 0, 5000);
            Assert.Contains(100, r.Progress.ToArray());
            // Tape start, program and comment lines are skipped.
            string text = "%\r\nO1000\r\n(PART)\r\nG0 X1\r\n/N7 G1 X2\r\nM30\r\n";
            r = Run("Renumber", text, 10, 10, 9999, "N", "%", true, true, true, true, false);
            Assert.Equal("%\r\nO1000\r\n(PART)\r\nN0010 G0 X1\r\n/N0020 G1 X2\r\nN0030 M30\r\n", r.Text);
            r = Run("Renumber", "N1 A\nN2 B\nN3 C", 8, 1, 9, "N", "", false, false, false, false, false);
            Assert.Equal("N8 A\nN9 B\nN8 C", r.Text);
        }

        [Fact]
        public void ShiftValuesAddsTheOffsetToTheChosenAddressesAndCountsWhatIsNoNumber()
        {
            WorkResult r = Run("ShiftValues", "N10 G0 X1 Y-2.5 (X1)\nN20 G1 X2. Z3", 0, "1.5", "X");
            Assert.Equal("N10 G0 X2.5 Y-2.5 (X1)\nN20 G1 X3.5 Z3", r.Text);
            Assert.Equal(0, r.Errors);

            WorkResult words = Run("ShiftValues", "G1 X#101 Y1,5", 0, "-1", string.Empty);
            Assert.Equal("G1 X#101 Y0,5", words.Text);
            Assert.Equal(1, words.Errors);

            WorkResult offset = Run("ShiftValues", "G1 M3 T1", 3, null, null);
            Assert.Equal("G1 M3 T1", offset.Text);
            Assert.Equal(1, offset.Errors);
        }

        [Fact]
        public void CompressRemovesBlanksOutsideComments()
        {
            WorkResult r = Run("Compress", "N10 G0 X1.5 (A B)\r\nN20 G1\tY2");
            Assert.Equal("N10G0X1.5(A B)\r\nN20G1Y2", r.Text);
        }

        [Fact]
        public void ExpandPutsOneSpaceBetweenWordsAndKeepsCommentsAndKeywords()
        {
            WorkResult r = Run("Expand", "N10G0X1.5(A B)\nGOTO10");
            Assert.Equal("N10 G0 X1.5 (A B)\nGOTO10", r.Text);
        }

        [Fact]
        public void RemoveEmptyLinesDropsBlankLinesAndCountsThem()
        {
            WorkResult r = Run("RemoveEmpty", "N10 G0\r\n\r\n  \r\nN20 M30\r\n");
            Assert.Equal("N10 G0\r\nN20 M30\r\n", r.Text);
            Assert.Equal(2, r.Errors);
        }

        [Fact]
        public void DecimalPointIsSetOnDecimalAddressesOnly()
        {
            WorkResult r = Run("DecimalPoint", "N10 G1 X10 Y1,5 Z2. M3 (X5)", ".");
            Assert.Equal("N10 G1 X10. Y1.5 Z2. M3 (X5)", r.Text);
            Assert.Equal(2, r.Errors);
        }

        [Fact]
        public void CapitalizeUpperCasesCodeButNotComments()
        {
            WorkResult r = Run("Capitalize", "g1 x1 (keep me)");
            Assert.Equal("G1 X1 (keep me)", r.Text);
        }

        [Fact]
        public void ClearAsciiRemovesAndCountsNonPrintableCharacters()
        {
            WorkResult r = Run("ClearAscii", "G1 X1\u00e9\u0001\n(\u00fc)");
            Assert.Equal("G1 X1\n()", r.Text);
            Assert.Equal(3, r.Errors);
        }

        [Fact]
        public void ClearInvalidRemovesCharactersOutsideTheNcCodeSetFromCodeOnly()
        {
            WorkResult r = Run("ClearInvalid", "G1 X1{}~ (a{b})");
            Assert.Equal("G1 X1 (a{b})", r.Text);
            Assert.Equal(3, r.Errors);
        }

        [Fact]
        public void RemoveBlockNumbersCanKeepJumpTargets()
        {
            string text = "N10 G0\n/N20 X1\nN30 GOTO10";
            Assert.Equal("G0\n/X1\nGOTO10", Run("RemoveBlock", text, false).Text);
            Assert.Equal("N10 G0\n/X1\nGOTO10", Run("RemoveBlock", text, true).Text);
        }
    }
}
