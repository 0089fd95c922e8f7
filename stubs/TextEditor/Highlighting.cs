// Stand-in for the ICSharpCode.TextEditor library (customised build), which can't be had here.
// Highlighting: colours, highlighted words and the strategy interfaces the program implements.
// Own code written from the program's calls; only the members it uses.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace ICSharpCode.TextEditor.Document
{
    /// <summary>A text colour with an optional background, bold and italic.</summary>
    public class HighlightColor
    {
        public HighlightColor(Color color, bool bold, bool italic)
        {
            Color = color;
            Bold = bold;
            Italic = italic;
        }

        public HighlightColor(Color color, Color backgroundcolor, bool bold, bool italic)
            : this(color, bold, italic)
        {
            BackgroundColor = backgroundcolor;
            HasBackground = true;
        }

        /// <summary>Colours given by name: a known colour name, "#RRGGBB", or "SystemColors.Name".</summary>
        public HighlightColor(string systemColor, string systemBackgroundColor, bool bold, bool italic)
            : this(ParseColor(systemColor), ParseColor(systemBackgroundColor), bold, italic)
        {
        }

        public Color Color { get; private set; }
        public Color BackgroundColor { get; private set; }
        public bool HasBackground { get; private set; }
        public bool Bold { get; private set; }
        public bool Italic { get; private set; }

        public Font GetFont(Font baseFont)
        {
            FontStyle style = (Bold ? FontStyle.Bold : FontStyle.Regular) | (Italic ? FontStyle.Italic : FontStyle.Regular);
            return style == baseFont.Style ? baseFont : new Font(baseFont, style);
        }

        /// <summary>A name that is no colour (the program's hidden names among them) gives an empty colour.</summary>
        internal static Color ParseColor(string name)
        {
            if (string.IsNullOrEmpty(name))
            {
                return Color.Empty;
            }
            try
            {
                if (name.StartsWith("SystemColors.", StringComparison.Ordinal))
                {
                    return Color.FromName(name.Substring("SystemColors.".Length));
                }
                Color c = ColorTranslator.FromHtml(name);
                return c;
            }
            catch (Exception)
            {
                return Color.Empty;
            }
        }

        public override string ToString()
        {
            return "[HighlightColor: " + Color + (HasBackground ? " on " + BackgroundColor : string.Empty) + "]";
        }
    }

    /// <summary>A colour entry that also gives the background of the whole view.</summary>
    public class HighlightBackground : HighlightColor
    {
        public HighlightBackground(string systemColor, string systemBackgroundColor, bool bold, bool italic)
            : base(systemColor, systemBackgroundColor, bold, italic)
        {
        }
    }

    /// <summary>One coloured piece of a line: a run of text, a space or a tab.</summary>
    public class TextWord
    {
        private sealed class WhiteSpace : TextWord
        {
            public WhiteSpace(char c)
            {
                SpaceChar = c;
            }

            public readonly char SpaceChar;
        }

        public static readonly TextWord Space = new WhiteSpace(' ');
        public static readonly TextWord Tab = new WhiteSpace('\t');

        private readonly IDocument document;
        private readonly LineSegment line;

        private TextWord()
        {
            Length = 1;
        }

        public TextWord(IDocument document, LineSegment line, int offset, int length, HighlightColor color, bool hasDefaultColor)
        {
            this.document = document;
            this.line = line;
            Offset = offset;
            Length = length;
            SyntaxColor = color;
        }

        /// <summary>The offset within the line.</summary>
        public int Offset { get; private set; }
        public int Length { get; private set; }
        public HighlightColor SyntaxColor { get; set; }

        public bool IsWhiteSpace
        {
            get { return this is WhiteSpace; }
        }

        public string Word
        {
            get
            {
                WhiteSpace ws = this as WhiteSpace;
                if (ws != null)
                {
                    return ws.SpaceChar.ToString();
                }
                return document.GetText(line.Offset + Offset, Length);
            }
        }

        public Color Color
        {
            get { return SyntaxColor == null ? Color.Empty : SyntaxColor.Color; }
        }
    }

    /// <summary>A span of a rule set (open to its end marker).</summary>
    public class Span
    {
    }

    public class HighlightRuleSet
    {
    }

    public interface IHighlightingStrategy
    {
        string Name { get; }
        string[] Extensions { get; }
        Dictionary<string, string> Properties { get; }
        HighlightColor GetColorFor(string name);
        void SetColorFor(string name, HighlightColor color);
        void MarkTokens(IDocument document, List<LineSegment> lines);
        void MarkTokens(IDocument document);
    }

    public interface IHighlightingStrategyUsingRuleSets : IHighlightingStrategy
    {
        HighlightRuleSet GetRuleSet(Span span);
        HighlightColor GetColor(IDocument document, LineSegment keySegment, int index, int length);
    }
}
