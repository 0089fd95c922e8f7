using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

/// <summary>
/// The NC text tools that the ribbon runs on the background worker (MainForm.ProcessWork). An NC
/// program is a list of blocks (lines) of address words: a letter and a value, such as N10 G1
/// X-2.5. Text in parentheses or after a semicolon is a comment and is left as it is, except
/// where a tool says otherwise. Each tool reports its progress (percent of lines done) through
/// the worker and keeps the line ends as they were.
/// </summary>
public static partial class AppPaths
{
    // A letter (not part of a longer word) followed by a signed number.
    private const string WordPattern = @"(?<![A-Za-z_])({0})\s*([+-]?)(\d*)(?:([.,])(\d*))?";

    private delegate string LineTransform(string line);

    /// <summary>Runs <paramref name="transform"/> on each line (without its CR); a null result drops the line.</summary>
    private static string ProcessLines(string text, BackgroundWorker worker, LineTransform transform)
    {
        if (string.IsNullOrEmpty(text))
            return text ?? string.Empty;
        string[] lines = text.Split('\n');
        List<string> output = new List<string>(lines.Length);
        int lastPercent = -1;
        for (int i = 0; i < lines.Length; i++)
        {
            string line = lines[i];
            if (i == lines.Length - 1 && line.Length == 0 && lines.Length > 1)
            {
                // The empty piece after a final line end is not a line of its own.
                output.Add(line);
                continue;
            }
            bool cr = line.EndsWith("\r");
            if (cr)
                line = line.Substring(0, line.Length - 1);
            string result = transform(line);
            if (result != null)
                output.Add(cr ? result + "\r" : result);
            int percent = (i + 1) * 100 / lines.Length;
            if (worker != null && worker.WorkerReportsProgress && percent != lastPercent)
            {
                worker.ReportProgress(percent);
                lastPercent = percent;
            }
        }
        return string.Join("\n", output.ToArray());
    }

    /// <summary>Applies <paramref name="transform"/> to the code parts of a line, not to its comments.</summary>
    private static string MapCode(string line, LineTransform transform)
    {
        StringBuilder sb = new StringBuilder(line.Length);
        int start = 0;
        int depth = 0;
        for (int i = 0; i < line.Length; i++)
        {
            char c = line[i];
            if (depth == 0 && (c == '(' || c == ';'))
            {
                sb.Append(transform(line.Substring(start, i - start)));
                if (c == ';')
                    return sb.Append(line, i, line.Length - i).ToString();
                start = i;
                depth = 1;
            }
            else if (depth > 0 && c == ')')
            {
                sb.Append(line, start, i + 1 - start);
                start = i + 1;
                depth = 0;
            }
        }
        if (depth > 0)
            return sb.Append(line, start, line.Length - start).ToString();
        return sb.Append(transform(line.Substring(start))).ToString();
    }

    /// <summary>Removes spaces and tabs from the code of each block; comments keep theirs.</summary>
    public static string CompressNc(string text, BackgroundWorker worker)
    {
        return ProcessLines(text, worker, line => MapCode(line, code => code.Replace(" ", string.Empty).Replace("\t", string.Empty)));
    }

    /// <summary>
    /// Puts one space between the words of each block, and before a comment that follows code:
    /// "N10G0X1.5(A)" becomes "N10 G0 X1.5 (A)". Letters that follow a letter (GOTO, IF) stay together.
    /// </summary>
    public static string ExpandNc(string text, BackgroundWorker worker)
    {
        return ProcessLines(text, worker, delegate(string line)
        {
            StringBuilder sb = new StringBuilder(line.Length + 8);
            int depth = 0;
            foreach (char c in line)
            {
                char prev = sb.Length > 0 ? sb[sb.Length - 1] : ' ';
                if (depth == 0)
                {
                    if (c == '(' && !char.IsWhiteSpace(prev))
                        sb.Append(' ');
                    else if (char.IsLetter(c) && (char.IsDigit(prev) || prev == '.' || prev == ')' || prev == ']'))
                        sb.Append(' ');
                    if (c == '(')
                        depth = 1;
                    else if (c == ';')
                        depth = 2;
                }
                else if (depth == 1 && c == ')')
                    depth = 0;
                sb.Append(c);
            }
            return sb.ToString();
        });
    }

    /// <summary>Upper-cases the code of each block; comments stay as written.</summary>
    public static string Capitalize(string text, BackgroundWorker worker)
    {
        return ProcessLines(text, worker, line => MapCode(line, code => code.ToUpperInvariant()));
    }

    private static bool IsPlainAscii(char c)
    {
        return (c >= ' ' && c <= '~') || c == '\t';
    }

    /// <summary>Removes every character that is not printable ASCII (tabs stay), counting them.</summary>
    public static string ClearText(string text, BackgroundWorker worker, ref int errorCount)
    {
        int removed = 0;
        string result = ProcessLines(text, worker, delegate(string line)
        {
            StringBuilder sb = new StringBuilder(line.Length);
            foreach (char c in line)
            {
                if (IsPlainAscii(c))
                    sb.Append(c);
                else
                    removed++;
            }
            return sb.ToString();
        });
        errorCount += removed;
        return result;
    }

    // The characters of the NC code set: letters, digits, blanks and these signs.
    private const string NcSigns = "%()+-./:#=[]*,$;&!<>?@_";

    /// <summary>
    /// Removes, from the code of each block, every character outside the NC code set (letters,
    /// digits, blanks and % ( ) + - . / : # = [ ] * , $ ; &amp; ! &lt; &gt; ? @ _), counting them.
    /// Comments may hold any printable character; others are removed there too.
    /// </summary>
    public static string ClearInvalid(string text, BackgroundWorker worker, ref int errorCount)
    {
        int removed = 0;
        string result = ProcessLines(text, worker, delegate(string line)
        {
            StringBuilder sb = new StringBuilder(line.Length);
            int depth = 0;
            foreach (char c in line)
            {
                bool valid;
                if (depth == 0)
                {
                    valid = (c < 128 && char.IsLetterOrDigit(c)) || c == ' ' || c == '\t' || NcSigns.IndexOf(c) >= 0;
                    if (c == '(')
                        depth = 1;
                    else if (c == ';')
                        depth = 2;
                }
                else
                {
                    valid = IsPlainAscii(c);
                    if (depth == 1 && c == ')')
                        depth = 0;
                }
                if (valid)
                    sb.Append(c);
                else
                    removed++;
            }
            return sb.ToString();
        });
        errorCount += removed;
        return result;
    }

    /// <summary>Removes the lines that are empty or hold only blanks, counting them.</summary>
    public static string RemoveEmptyLines(string text, BackgroundWorker worker, ref int errorCount)
    {
        int removed = 0;
        string result = ProcessLines(text, worker, delegate(string line)
        {
            if (line.Trim().Length > 0)
                return line;
            removed++;
            return null;
        });
        errorCount += removed;
        return result;
    }

    // The addresses whose values are lengths, angles or feeds, and so carry a decimal point.
    private const string DecimalAddresses = "XYZABCUVWIJKRQF";

    /// <summary>
    /// Gives every value of a decimal address (X Y Z A B C U V W I J K R Q F) the decimal separator
    /// <paramref name="point"/> (default "."): X10 becomes X10., X1,5 becomes X1.5 . Each value
    /// changed is counted.
    /// </summary>
    public static string SetDecimalPoint(string text, string point, BackgroundWorker worker, ref int errorCount)
    {
        if (string.IsNullOrEmpty(point))
            point = ".";
        int changed = 0;
        Regex word = new Regex(string.Format(CultureInfo.InvariantCulture, WordPattern, "[" + DecimalAddresses + "]"), RegexOptions.IgnoreCase);
        string result = ProcessLines(text, worker, line => MapCode(line, code => word.Replace(code, delegate(Match m)
        {
            if (m.Groups[3].Length == 0 && m.Groups[5].Length == 0)
                return m.Value;
            if (m.Groups[4].Value == point)
                return m.Value;
            changed++;
            if (m.Groups[4].Length == 0)
                return m.Value + point;
            return m.Value.Substring(0, m.Groups[4].Index - m.Index) + point + m.Groups[5].Value;
        })));
        errorCount += changed;
        return result;
    }

    /// <summary>Shifts the values of X, Y and Z; see <see cref="ShiftValues"/>.</summary>
    public static string ShiftValuesXYZ(string text, string offset, string addresses, BackgroundWorker worker, ref int errorCount)
    {
        return ShiftValues(text, "XYZ", offset, addresses, worker, ref errorCount);
    }

    public static string ShiftValuesJK(string text, string offset, string addresses, BackgroundWorker worker, ref int errorCount)
    {
        return ShiftValues(text, "JK", offset, addresses, worker, ref errorCount);
    }

    public static string ShiftValuesRY(string text, string offset, string addresses, BackgroundWorker worker, ref int errorCount)
    {
        return ShiftValues(text, "RY", offset, addresses, worker, ref errorCount);
    }

    public static string ShiftValuesMT(string text, string offset, string addresses, BackgroundWorker worker, ref int errorCount)
    {
        return ShiftValues(text, "MT", offset, addresses, worker, ref errorCount);
    }

    /// <summary>
    /// Adds <paramref name="offset"/> to the values of the addresses <paramref name="letters"/>
    /// (only those of them named in <paramref name="addresses"/>, when it names any). A value keeps
    /// its form: as many decimals as it or the offset has, and its decimal point. An offset that is
    /// not a number changes nothing and counts one error; a word of those addresses whose value is
    /// not a number (X#1, X[..]) is left as it is and counted as an error.
    /// </summary>
    private static string ShiftValues(string text, string letters, string offset, string addresses, BackgroundWorker worker, ref int errorCount)
    {
        string offsetText = (offset ?? string.Empty).Trim().Replace(',', '.');
        decimal delta;
        if (!decimal.TryParse(offsetText, NumberStyles.Float, CultureInfo.InvariantCulture, out delta))
        {
            errorCount++;
            return text;
        }
        int deltaDecimals = offsetText.IndexOf('.') < 0 ? 0 : offsetText.Length - offsetText.IndexOf('.') - 1;
        string selected = string.Empty;
        foreach (char c in (addresses ?? string.Empty).ToUpperInvariant())
            if (letters.IndexOf(c) >= 0)
                selected += c;
        if (selected.Length == 0)
            selected = letters;
        int errors = 0;
        Regex word = new Regex(string.Format(CultureInfo.InvariantCulture, WordPattern, "[" + selected + "]"), RegexOptions.IgnoreCase);
        string result = ProcessLines(text, worker, line => MapCode(line, code => word.Replace(code, delegate(Match m)
        {
            if (m.Groups[3].Length == 0 && m.Groups[5].Length == 0)
            {
                errors++;
                return m.Value;
            }
            decimal value = decimal.Parse(WordNumber(m), CultureInfo.InvariantCulture);
            int decimals = Math.Max(m.Groups[5].Length, deltaDecimals);
            string number = Math.Round(value + delta, decimals).ToString("F" + decimals, CultureInfo.InvariantCulture);
            if (m.Groups[4].Length > 0)
                number = (decimals == 0 ? number + "." : number).Replace(".", m.Groups[4].Value);
            return m.Value.Substring(0, m.Groups[2].Index - m.Index) + number;
        })));
        errorCount += errors;
        return result;
    }

    private static readonly Regex BlockNumber = new Regex(@"^(\s*/?\s*)[Nn]\d+ ?");

    /// <summary>
    /// Removes the block numbers (N words at the start of a block, after a block-delete slash). With
    /// <paramref name="keepJumpTargets"/>, the numbers that a GOTO or an M99 P names stay.
    /// </summary>
    public static string RemoveBlockNumbers(string text, bool keepJumpTargets, BackgroundWorker worker)
    {
        HashSet<string> targets = new HashSet<string>();
        if (keepJumpTargets && text != null)
            foreach (Match m in Regex.Matches(text, @"(?:GOTO\s*|M99\s*P\s*)(\d+)", RegexOptions.IgnoreCase))
                targets.Add(m.Groups[1].Value.TrimStart('0'));
        return ProcessLines(text, worker, line => BlockNumber.Replace(line, delegate(Match m)
        {
            string number = m.Value.Substring(m.Groups[1].Length).Trim().Substring(1).TrimStart('0');
            return targets.Contains(number) ? m.Value : m.Groups[1].Value;
        }));
    }

    /// <summary>The block number of a line removed, for comparing programs whatever their numbering.</summary>
    public static string StripBlockNumber(string line)
    {
        return BlockNumber.Replace(line ?? string.Empty, m => m.Groups[1].Value).Trim();
    }

    /// <summary>
    /// Numbers the blocks from <paramref name="start"/> by <paramref name="step"/> with the address
    /// <paramref name="address"/> (default N), after a block-delete slash where there is one.
    /// Blanks, lines that start with one of <paramref name="skipChars"/> (such as % or O) and, with
    /// <paramref name="skipComments"/>, comment-only lines get no number.
    /// <paramref name="addMissing"/>: blocks without a number get one too (else only numbered blocks
    /// are renumbered). <paramref name="spaceAfter"/>: one space between the number and the block.
    /// <paramref name="leadingZeros"/>: numbers are padded with zeros to the digits of
    /// <paramref name="maxNumber"/>. A number above <paramref name="maxNumber"/> (when above 0) starts
    /// again at <paramref name="start"/>. <paramref name="restartAtProgram"/>: numbering starts
    /// again after each program number line (O or :).
    /// </summary>
    public static string Renumber(string text, int start, int step, int maxNumber, string address, string skipChars,
        bool addMissing, bool skipComments, bool spaceAfter, bool leadingZeros, bool restartAtProgram, BackgroundWorker worker)
    {
        if (string.IsNullOrEmpty(address))
            address = "N";
        Regex existing = new Regex(@"^(\s*/?\s*)" + Regex.Escape(address) + @"\d+ *", RegexOptions.IgnoreCase);
        Regex leading = new Regex(@"^(\s*/?\s*)");
        int width = leadingZeros && maxNumber > 0 ? maxNumber.ToString(CultureInfo.InvariantCulture).Length : 0;
        int next = start;
        return ProcessLines(text, worker, delegate(string line)
        {
            string trimmed = line.TrimStart();
            if (trimmed.Length == 0)
                return line;
            // A program number line (O1000, :1000) is never numbered.
            bool programLine = (trimmed[0] == 'O' || trimmed[0] == 'o' || trimmed[0] == ':') && trimmed.Length > 1 && char.IsDigit(trimmed[1]);
            if (programLine && restartAtProgram)
                next = start;
            if (programLine || (!string.IsNullOrEmpty(skipChars) && skipChars.IndexOf(trimmed[0]) >= 0))
                return line;
            if (skipComments && (trimmed[0] == '(' || trimmed[0] == ';'))
                return line;
            Match m = existing.Match(line);
            if (!m.Success && !addMissing)
                return line;
            if (maxNumber > 0 && next > maxNumber)
                next = start;
            string number = address + next.ToString(CultureInfo.InvariantCulture).PadLeft(width, '0');
            next += step;
            string prefix = m.Success ? m.Groups[1].Value : leading.Match(line).Value;
            string rest = line.Substring(m.Success ? m.Length : prefix.Length);
            if (m.Success && !spaceAfter && m.Value.EndsWith(" "))
                rest = m.Value.Substring(m.Value.TrimEnd(' ').Length) + rest;
            return prefix + number + (spaceAfter && rest.Length > 0 ? " " : string.Empty) + rest;
        });
    }

    /// <summary>The invariant number text of a word matched by WordPattern, with a 0 before and after its point.</summary>
    private static string WordNumber(Match m)
    {
        return m.Groups[2].Value + (m.Groups[3].Length == 0 ? "0" : m.Groups[3].Value) + "." + m.Groups[5].Value + "0";
    }

    private static double ReadWord(char address, string line)
    {
        if (line == null)
            return double.NaN;
        double result = double.NaN;
        // Read for each line of a program: the static Regex methods keep the parsed pattern in their cache.
        string word = string.Format(CultureInfo.InvariantCulture, WordPattern, Regex.Escape(address.ToString()));
        MapCode(line, delegate(string code)
        {
            if (double.IsNaN(result))
                foreach (Match m in Regex.Matches(code, word, RegexOptions.IgnoreCase))
                    if (m.Groups[3].Length > 0 || m.Groups[5].Length > 0)
                    {
                        result = double.Parse(WordNumber(m), CultureInfo.InvariantCulture);
                        break;
                    }
            return code;
        });
        return result;
    }

    /// <summary>The value of the first <paramref name="address"/> word in the code of a line; NaN when there is none.</summary>
    public static double ReadAddressValue(char address, string line)
    {
        return ReadWord(address, line);
    }

    /// <summary>The whole-number value of the first <paramref name="address"/> word of a line; int.MaxValue when there is none.</summary>
    public static int ReadAddressInt(char address, string line)
    {
        double value = ReadWord(address, line);
        return double.IsNaN(value) ? int.MaxValue : (int)value;
    }
}
