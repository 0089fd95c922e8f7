/*
 * Supplies the text editor with per-line colouring driven by two rule lists: word rules and span
 * rules. LoadRules rebuilds both lists. It reads them from numbered entries in an INI file or,
 * when no file is set, adds two built-in span rules in the current text colour. Changing the
 * colour or the file reloads them. MarkTokens walks the requested lines and calls MarkLine to cut
 * each one into TextWord pieces by matching rule start characters, then asks the document to
 * redraw that line. A name-to-colour table holds editor environment colours, read through
 * GetColorFor and replaced through SetColorFor.
 */
using System;
using System.Collections.Generic;
using ICSharpCode.TextEditor;
using ICSharpCode.TextEditor.Document;
using cIniFile;
using System.Drawing;

/// <summary>
/// Implements both highlighting interfaces; GetRuleSet, GetColor, Extensions and Properties return
/// null here, and colouring is produced by MarkTokens filling each line's word list.
/// </summary>
public sealed class IniHighlighter : IHighlightingStrategy, IHighlightingStrategyUsingRuleSets
{

                               /// <summary>
                               /// Path of the INI file that rules are read from; null or empty
                               /// selects the built-in rules in LoadRules.
                               /// </summary>
                               private string configFile;

                               /// <summary>
                               /// Rules that colour a single token: the start text plus following
                               /// digits, '.', '-' and '+', up to a space, tab or any other
                               /// character. Filled from INI indexes 1 to 31.
                               /// </summary>
                               private List<HighlightRule> wordRules;

                               /// <summary>
                               /// Rules that colour from a start text to the first occurrence of an
                               /// end character, or to the line end when End is empty. Filled from
                               /// INI indexes 100 to 131, or with two built-in entries.
                               /// </summary>
                               private List<HighlightRule> spanRules;

                               private HighlightColor defaultColor;

                               /// <summary>
                               /// Fallback that GetColorFor returns for names missing from
                               /// environmentColors; SetColorFor refreshes it when the first
                               /// environment key is replaced.
                               /// </summary>
                               private HighlightColor defaultTextColor;

                               /// <summary>
                               /// Named colours handed out through GetColorEntries; keys and most
                               /// colour names come from resource strings.
                               /// </summary>
                               private Dictionary<string, HighlightColor> environmentColors = new Dictionary<string, HighlightColor>();

                               /// <summary>
                               /// Colour of the two built-in span rules; Color.Transparent makes
                               /// LoadRules add no built-in rules.
                               /// </summary>
                               private Color textColor;
        #region Constructors and Destructors

        /// <summary>
        /// Chains with a null file name, so the built-in rules apply until SetConfigFile is called.
        /// </summary>
        public IniHighlighter()
            : this(null)
        {
        }

        /// <summary>
        /// Sets the default colours and the environment table, then loads rules. SetTextColor calls
        /// LoadRules itself, and LoadRules runs again afterwards, rebuilding the same lists from
        /// the same file and colour.
        /// </summary>
        public IniHighlighter(string fileName)
        {
            configFile = fileName;

            defaultColor = new HighlightColor(SystemColors.WindowText, false, false);
            defaultTextColor = new HighlightColor(SystemColors.WindowText, false, false);

            // Each entry maps a resource-string name to a colour; some take colour names from
            // resources, others use fixed Color values.
            environmentColors[StringResources.GetResourceString(-753103982)] = new HighlightBackground(StringResources.GetResourceString(-753103968), StringResources.GetResourceString(-753103949), false, false);
            environmentColors[StringResources.GetResourceString(-753103922)] = new HighlightColor(StringResources.GetResourceString(-753103906), StringResources.GetResourceString(-753103902), false, false);
            environmentColors[StringResources.GetResourceString(-753103886)] = new HighlightColor(StringResources.GetResourceString(-753104895), StringResources.GetResourceString(-753103949), false, false);
            environmentColors[StringResources.GetResourceString(-753104878)] = new HighlightColor(Color.Red, false, false);
            environmentColors[StringResources.GetResourceString(-753104857)] = new HighlightColor(Color.Yellow, false, false);
            environmentColors[StringResources.GetResourceString(-753104823)] = new HighlightBackground(StringResources.GetResourceString(-753104805), StringResources.GetResourceString(-753103949), false, false);
            // Gray foreground on black; the next entry pairs the same gray with white.
            environmentColors[StringResources.GetResourceString(-753104787)] = new HighlightColor(Color.FromArgb(128, 128, 128), Color.Black, false, false);
            environmentColors[StringResources.GetResourceString(-753104774)] = new HighlightColor(Color.FromArgb(128, 128, 128), Color.White, false, false);
            environmentColors[StringResources.GetResourceString(-753104755)] = new HighlightColor(Color.Black, false, false);
            environmentColors[StringResources.GetResourceString(-753104750)] = new HighlightColor(StringResources.GetResourceString(-753104895), StringResources.GetResourceString(-753103949), false, false);
            environmentColors[StringResources.GetResourceString(-753104731)] = new HighlightColor(StringResources.GetResourceString(-753104895), StringResources.GetResourceString(-753103949), false, false);
            environmentColors[StringResources.GetResourceString(-753104714)] = new HighlightColor(StringResources.GetResourceString(-753104895), StringResources.GetResourceString(-753103949), false, false);
            environmentColors[StringResources.GetResourceString(-753104714)] = new HighlightColor(StringResources.GetResourceString(-753104895), StringResources.GetResourceString(-753103949), false, false);

            // Dark green is the built-in span colour until SetTextColor is called again.
            SetTextColor(Color.DarkGreen);
            LoadRules();
        }
        #endregion

                               public Color GetTextColor()
        {
            return textColor;
        }

                               /// <summary>
                               /// Rebuilds both rule lists at once so the new colour reaches the
                               /// built-in rules; rules read from an INI file take their colours
                               /// from the file instead.
                               /// </summary>
                               public void SetTextColor(Color color)
        {
            textColor = color;
            LoadRules();
        }

                               public string GetConfigFile()
        {
            return configFile;
        }

                               /// <summary>
                               /// Replacing the file rebuilds the rules immediately; a null or
                               /// empty name switches back to the built-in rules.
                               /// </summary>
                               public void SetConfigFile(string fileName)
        {
            configFile = fileName;
            LoadRules();
        }

                               /// <summary>
                               /// Returns the dictionary itself, so later SetColorFor calls show up
                               /// through the returned sequence.
                               /// </summary>
                               public IEnumerable<KeyValuePair<string, HighlightColor>> GetColorEntries()
        {
            return environmentColors;
        }

        #region IHighlightingStrategy Members

        public HighlightRuleSet GetRuleSet(Span span)
        {
            return null;
        }

        public HighlightColor GetColor(IDocument document, LineSegment keySegment, int index, int length)
        {
            return null;
        }


        public string Name
        {
            get
            {
                return StringResources.GetResourceString(-753104679);
            }
        }

        ///// <summary>
        ///// Gets the extension where this highlighting strategy for
        ///// line drawing is to be used.
        ///// </summary>
        public string[] Extensions
        {
            get
            {
                return null;
            }
        }

        ///// <summary>
        ///// Gets the dictionary with the properties of this highlighting
        ///// strategy.
        ///// </summary>
        public Dictionary<string, string> Properties
        {
            get
            {
                return null;
            }
        }
        #endregion

                               /// <summary>
                               /// Replaces wordRules and spanRules with new lists, discarding all
                               /// earlier rules. Without a config file it adds two span rules in
                               /// textColor; with one it reads word rules and span rules by numeric
                               /// key.
                               /// </summary>
                               public void LoadRules()
        {
            if (string.IsNullOrEmpty(configFile))
            {
                wordRules = new List<HighlightRule>();

                spanRules = new List<HighlightRule>();

                // A transparent text colour leaves both lists empty.
                if (GetTextColor() == Color.Transparent)
                {
                    return;
                }

                // First built-in span: from its start text to the first occurrence of its end's
                // first character on the same line.
                HighlightRule rule = new HighlightRule();
                rule.Start = StringResources.GetResourceString(-753104684);
                rule.End = StringResources.GetResourceString(-753104660);
                rule.Color = new HighlightColor(GetTextColor(), false, false);

                spanRules.Add(rule);

                // An empty End makes GetEndChar return '\0', which MarkLine treats as colouring
                // from the start to the end of the line.
                rule = new HighlightRule();
                rule.Start = StringResources.GetResourceString(-753104668);
                rule.End = string.Empty;
                rule.Color = new HighlightColor(GetTextColor(), false, false);

                spanRules.Add(rule);

                return;
            }

            wordRules = new List<HighlightRule>();

            spanRules = new List<HighlightRule>();

            if (configFile == null)
            {
                return;
            }

            // The INI file is opened once and queried per index; a missing key yields the empty
            // default, which skips that index.
            clsIniFile ini = new clsIniFile(configFile);
            // Word rules use keys 1 to 31 in one section; the same numeric key also names the
            // foreground, background, bold and italic entries in other sections.
            for (int index = 1; index < 32; index++)
            {
                string start = ini.GetString(StringResources.GetResourceString(-753104644), index.ToString(), string.Empty);
                if (!string.IsNullOrEmpty(start))
                {
                    string foreColor = ini.GetString(StringResources.GetResourceString(-753104628), index.ToString(), string.Empty);
                    string backColor = ini.GetString(StringResources.GetResourceString(-753104613), index.ToString(), string.Empty);
                    // Bold and italic default to false when their keys are missing.
                    bool bold = ini.GetBoolean(StringResources.GetResourceString(-753104598), index.ToString(), false);
                    bool italic = ini.GetBoolean(StringResources.GetResourceString(-753104601), index.ToString(), false);
                    HighlightRule rule = new HighlightRule();
                    rule.Start = start;
                    rule.End = string.Empty;
                    // A background is applied only when it is non-empty and differs from a
                    // resource-defined marker value; otherwise the rule gets a foreground-only
                    // colour.
                    if (!string.IsNullOrEmpty(backColor) && backColor != StringResources.GetResourceString(-753104590))
                    {
                        // ColorTranslator.FromHtml accepts forms such as '#FF0000' or 'Red'; a
                        // value it cannot parse throws, ending the load with the lists holding
                        // only the rules added so far.
                        rule.Color = new HighlightColor(ColorTranslator.FromHtml(foreColor), ColorTranslator.FromHtml(backColor), bold, italic);
                    }
                    else
                    {
                        rule.Color = new HighlightColor(ColorTranslator.FromHtml(foreColor), bold, italic);
                    }

                    wordRules.Add(rule);
                }
            }

            // Span rules use keys 100 to 131. The start and end texts come from one section under
            // the index joined with two different suffixes, while colour and style reuse the plain
            // index, as in the word loop.
            for (int index = 100; index < 132; index++)
            {
                string start = ini.GetString(StringResources.GetResourceString(-753104572), index.ToString() + StringResources.GetResourceString(-753104555), string.Empty);
                // An empty end makes the span run to the end of the line in MarkLine.
                string end = ini.GetString(StringResources.GetResourceString(-753104572), index.ToString() + StringResources.GetResourceString(-753104543), string.Empty);
                if (!string.IsNullOrEmpty(start))
                {
                    string foreColor = ini.GetString(StringResources.GetResourceString(-753104628), index.ToString(), string.Empty);
                    string backColor = ini.GetString(StringResources.GetResourceString(-753104613), index.ToString(), string.Empty);
                    bool bold = ini.GetBoolean(StringResources.GetResourceString(-753104598), index.ToString(), false);
                    bool italic = ini.GetBoolean(StringResources.GetResourceString(-753104601), index.ToString(), false);
                    HighlightRule rule = new HighlightRule();
                    rule.Start = start;
                    rule.End = end;
                    if (!string.IsNullOrEmpty(backColor) && backColor != StringResources.GetResourceString(-753104590))
                    {
                        rule.Color = new HighlightColor(ColorTranslator.FromHtml(foreColor), ColorTranslator.FromHtml(backColor), bold, italic);
                    }
                    else
                    {
                        rule.Color = new HighlightColor(ColorTranslator.FromHtml(foreColor), bold, italic);
                    }

                    spanRules.Add(rule);
                }
            }
        }

        /// <summary>
        /// Replacing the first environment key also copies its foreground, bold and italic into
        /// defaultTextColor, without its background, so lookups of unknown names follow it.
        /// </summary>
        public void SetColorFor(string name, HighlightColor color)
        {
            if (name == StringResources.GetResourceString(-753103982))
            {
                defaultTextColor = new HighlightColor(color.Color, color.Bold, color.Italic);
            }
            environmentColors[name] = color;
        }

        /// <summary>
        /// Unknown names fall back to defaultTextColor rather than null.
        /// </summary>
        public HighlightColor GetColorFor(string name)
        {
            HighlightColor color;
            if (environmentColors.TryGetValue(name, out color))
            {
                return color;
            }

            return defaultTextColor;
        }

        /// <summary>
        /// Gives each line an empty word list before marking, so tokens from earlier passes are
        /// discarded, then requests a single-line redraw for it.
        /// </summary>
        public void MarkTokens(IDocument document, List<LineSegment> lines)
        {
            for (int i = 0; i < lines.Count; i++)
            {
                LineSegment line = lines[i];
                line.Words = new List<TextWord>();
                MarkLine(document, line);
                document.RequestUpdate(new TextAreaUpdate(TextAreaUpdateType.SingleLine, line.LineNumber));
            }
        }

                               /// <summary>
                               /// Scans the line character by character. At each position span
                               /// rules are tried first, then word rules, then whitespace. A match
                               /// emits the pending plain text as a word, then emits the matched
                               /// token and moves index past it. Whatever remains after the loop
                               /// becomes the last word in the plain colour.
                               /// </summary>
                               private void MarkLine(IDocument document, LineSegment line)
        {
            int lineOffset = line.Offset;
            bool inSpan = false;
            // Plain text colour, looked up by a resource-string name; an unknown name resolves to
            // defaultTextColor.
            HighlightColor currentColor = GetColorFor(StringResources.GetResourceString(-753104518));

            int wordStart = 0;
            for (int index = 0; index < line.Length; index++)
            {
                char ch = document.GetCharAt(lineOffset + index);

                if (spanRules != null)
                {
                    foreach (HighlightRule rule in spanRules)
                    {
                        string text = string.Empty;
                        // text stays empty when the start is one character long or would reach the
                        // document end; in that case only the first character is compared.
                        if (rule.Start.Length > 1 && lineOffset + index + rule.Start.Length < document.TextLength)
                        {
                            text = document.GetText(lineOffset + index, rule.Start.Length);
                        }

                        // A rule fires when the current character equals its start's first
                        // character and the full start text, where read, matches too.
                        if (ch == rule.GetStartChar() && !inSpan)
                        {
                            bool mismatch = false;
                            if (text != string.Empty && text != rule.Start)
                            {
                                mismatch = true;
                            }

                            if (!mismatch)
                            {
                                // Flushes plain text collected since wordStart before the span
                                // begins.
                                if (index > wordStart)
                                {
                                    AddWord(document, line, wordStart, index, GetColorFor(StringResources.GetResourceString(-753104518)));
                                }

                                wordStart = index;
                                currentColor = rule.Color;
                                int endIndex = line.Length - 1;
                                int extraLength = 0;
                                // For a start longer than one character, the end search begins
                                // after it; e.g. a start of length 2 at index 5 searches from 7.
                                if (text != string.Empty)
                                {
                                    extraLength = text.Length - 1;
                                    // If the start text reaches the last character of the line,
                                    // the whole rest of the line becomes the span word.
                                    if (index + 1 + extraLength >= line.Length)
                                    {
                                        AddWord(document, line, index, line.Length, currentColor);
                                    }
                                }

                                bool found = false;
                                // An empty End colours everything from here to the line end.
                                if (rule.GetEndChar() == 0)
                                {
                                    found = true;
                                    endIndex = line.Length;
                                    AddWord(document, line, index, line.Length, currentColor);
                                }
                                else
                                {
                                    // Looks for the first occurrence of the end's first character;
                                    // only that character is compared, not the whole End text.
                                    for (int j = index + 1 + extraLength; j < line.Length; j++)
                                    {
                                        if (document.GetCharAt(lineOffset + j) == rule.GetEndChar())
                                        {
                                            // An end on the last character closes the span at
                                            // line.Length, which equals j + 1 there.
                                            if (j == line.Length - 1)
                                            {
                                                AddWord(document, line, index, line.Length, currentColor);
                                            }
                                            else
                                            {
                                                AddWord(document, line, index, j + 1, currentColor);
                                            }

                                            found = true;
                                            endIndex = j;
                                            break;
                                        }
                                    }
                                }

                                // Only a found end moves index past the span; e.g. a span from 3
                                // with its end at 9 sets index 9 and wordStart 10, and the loop
                                // increment resumes at 10.
                                if (found)
                                {
                                    index = endIndex;
                                    wordStart = endIndex + 1;
                                }
                            }
                        }
                    }
                }

                // Word rules are tried at the position reached after the span step; the first rule
                // that emits a token stops the search.
                if (!inSpan && wordRules != null)
                {
                    bool handled = false;
                    foreach (HighlightRule rule in wordRules)
                    {
                        string text = string.Empty;
                        if (rule.Start.Length > 1 && lineOffset + index + rule.Start.Length < document.TextLength)
                        {
                            text = document.GetText(lineOffset + index, rule.Start.Length);
                        }

                        if (ch == rule.GetStartChar() && !inSpan)
                        {
                            bool mismatch = false;
                            if (text != string.Empty && text != rule.Start)
                            {
                                mismatch = true;
                            }

                            if (!mismatch)
                            {
                                currentColor = rule.Color;
                                if (index > wordStart)
                                {
                                    AddWord(document, line, wordStart, index, GetColorFor(StringResources.GetResourceString(-753104518)));
                                }

                                int endIndex = line.Length - 1;
                                int extraLength = 0;
                                if (text != string.Empty)
                                {
                                    extraLength = text.Length - 1;
                                    if (index + 1 + extraLength >= line.Length)
                                    {
                                        AddWord(document, line, index, line.Length, currentColor);
                                    }
                                }

                                // Stays true when the start text already fills the rest of the
                                // line, so the token runs to the line end.
                                bool nothingFollows = true;
                                // Extends the token over digits, '.', '-' and '+'; e.g. start 'x'
                                // at 0 in 'x12.5 a' stops at the space at 5, giving word 0 to 5
                                // with endIndex 4, so the space is emitted on the next pass.
                                for (int j = index + 1 + extraLength; j < line.Length; j++)
                                {

                                    nothingFollows = false;
                                    char next = document.GetCharAt(lineOffset + j);
                                    if (next == ' ' || next == '\t')
                                    {
                                        AddWord(document, line, index, j, currentColor);
                                        handled = true;
                                        endIndex = j - 1;
                                        break;
                                    }
                                    // Any other character ends the token just before it.
                                    if ((next != '0' && next != '1' && next != '2' && next != '3' && next != '4' && next != '5' && next != '6' && next != '7' && next != '8' && next != '9'
                                         && next != '.' && next != '-' && next != '+') || j == line.Length)
                                    {
                                        if (j == line.Length)
                                        {
                                            AddWord(document, line, index, line.Length, currentColor);
                                            handled = true;
                                        }
                                        else
                                        {
                                            AddWord(document, line, index, j, currentColor);
                                            handled = true;
                                        }

                                        endIndex = j - 1;
                                        break;
                                    }

                                    // Reaching the last character while still inside the number
                                    // set extends the token to the line end.
                                    if (j == line.Length - 1)
                                    {
                                        AddWord(document, line, index, line.Length, currentColor);
                                        handled = true;
                                    }
                                }

                                if (nothingFollows)
                                {
                                    AddWord(document, line, index, line.Length, currentColor);
                                    endIndex = line.Length;
                                    handled = true;
                                }

                                // endIndex points at the token's last character, so the loop
                                // increment lands on the character after it; with nothingFollows
                                // it equals line.Length and ends the loop.
                                index = endIndex;
                                wordStart = endIndex + 1;
                            }
                        }

                        if (handled)
                        {
                            break;
                        }
                    }
                }

                // Outside spans, each space or tab flushes the pending plain text and is added as
                // its own TextWord.Space or TextWord.Tab.
                if (ch == ' ' || ch == '\t')
                {
                    if (!inSpan)
                    {
                        if (index > wordStart)
                        {
                            AddWord(document, line, wordStart, index, GetColorFor(StringResources.GetResourceString(-753104518)));
                        }

                        line.Words.Add(ch == ' ' ? TextWord.Space : TextWord.Tab);
                        wordStart = index + 1;
                    }
                }
            }

            if (line.Length > 0)
            { // if the line is not empty, add the last token to the line
                if (inSpan)
                {
                    AddWord(document, line, wordStart, line.Length, currentColor);
                }
                else
                {
                    AddWord(document, line, wordStart, line.Length, GetColorFor(StringResources.GetResourceString(-753104518)));
                }
            }
        }

        /// <summary>
        /// Ignores empty or reversed ranges; start and end are line-relative with end exclusive, so
        /// e.g. 2 to 5 adds a three-character word.
        /// </summary>
        private void AddWord(IDocument document, LineSegment line, int start, int end, HighlightColor color)
        {
            if (start == end)
            {
                return;
            }

            if (end < start)
            {
                return;
            }

            line.Words.Add(new TextWord(document, line, start, end - start, color, false));
        }

        /// <summary>
        /// Marks every line of the document, copying the segment collection into a new list first.
        /// </summary>
        public void MarkTokens(IDocument document)
        {
            MarkTokens(document, new List<LineSegment>(document.LineSegmentCollection));
        }

        /// <summary>
        /// A start text, an end text and a colour; matching uses the first character of each, plus
        /// the full start text when it is longer than one character.
        /// </summary>
        private sealed class HighlightRule
        {
            public string Start;

            public string End;

            public HighlightColor Color;

            public bool HasWordBoundary;

            public bool IsCaseSensitive;

            /// <summary>
            /// Returns '\0' when Start is null or empty.
            /// </summary>
            public char GetStartChar()
            {
                if (Start != null && Start.Length > 0)
                {
                    return Start[0];
                }

                return '\0';
            }

            /// <summary>
            /// '\0' marks a rule without an end, which MarkLine colours to the line end.
            /// </summary>
            public char GetEndChar()
            {
                if (End != null && End.Length > 0)
                {
                    return End[0];
                }

                return '\0';
            }
        }
    }
