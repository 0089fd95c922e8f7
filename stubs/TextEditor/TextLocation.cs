// Stand-in for the ICSharpCode.TextEditor library (customised build), which can't be had here.
// Positions, caret and small shared types. Own code written from the program's calls.
using System;
using ICSharpCode.TextEditor.Document;

namespace ICSharpCode.TextEditor
{
    /// <summary>A position in the document: X is the column, Y the line, both from 0.</summary>
    public struct TextLocation : IComparable<TextLocation>, IEquatable<TextLocation>
    {
        public static readonly TextLocation Empty = new TextLocation(-1, -1);

        public int X;
        public int Y;

        public TextLocation(int column, int line)
        {
            X = column;
            Y = line;
        }

        public int Column
        {
            get { return X; }
            set { X = value; }
        }

        public int Line
        {
            get { return Y; }
            set { Y = value; }
        }

        public int CompareTo(TextLocation other)
        {
            return Y != other.Y ? Y.CompareTo(other.Y) : X.CompareTo(other.X);
        }

        public bool Equals(TextLocation other)
        {
            return X == other.X && Y == other.Y;
        }

        public override bool Equals(object obj)
        {
            return obj is TextLocation && Equals((TextLocation)obj);
        }

        public override int GetHashCode()
        {
            return unchecked(87 * X.GetHashCode() ^ Y.GetHashCode());
        }

        public override string ToString()
        {
            return "(Line " + Y + ", Col " + X + ")";
        }

        public static bool operator ==(TextLocation a, TextLocation b)
        {
            return a.Equals(b);
        }

        public static bool operator !=(TextLocation a, TextLocation b)
        {
            return !a.Equals(b);
        }

        public static bool operator <(TextLocation a, TextLocation b)
        {
            return a.CompareTo(b) < 0;
        }

        public static bool operator >(TextLocation a, TextLocation b)
        {
            return a.CompareTo(b) > 0;
        }
    }

    public enum CaretMode
    {
        InsertMode,
        OverwriteMode
    }

    public enum TextAreaUpdateType
    {
        SingleLine = 1
    }

    public class TextAreaUpdate
    {
        public TextAreaUpdate(TextAreaUpdateType type, int singleLine)
        {
        }
    }

    /// <summary>The caret of one view. Its position is kept inside the document.</summary>
    public sealed class Caret
    {
        private readonly TextArea textArea;
        private int line;
        private int column;

        internal Caret(TextArea textArea)
        {
            this.textArea = textArea;
        }

        public event EventHandler PositionChanged;

        private CaretMode caretMode;

        public CaretMode CaretMode
        {
            get { return caretMode; }
            set
            {
                caretMode = value;
            }
        }

        public int Line
        {
            get { return line; }
            set { Position = new TextLocation(column, value); }
        }

        public int Column
        {
            get { return column; }
            set { Position = new TextLocation(value, line); }
        }

        public TextLocation Position
        {
            get { return new TextLocation(column, line); }
            set
            {
                TextLocation p = ValidatePosition(value);
                if (p.Y != line || p.X != column)
                {
                    line = p.Y;
                    column = p.X;
                    textArea.Invalidate();
                    if (PositionChanged != null)
                    {
                        PositionChanged(this, EventArgs.Empty);
                    }
                }
            }
        }

        public int Offset
        {
            get { return textArea.Document.PositionToOffset(Position); }
        }

        public TextLocation ValidatePosition(TextLocation pos)
        {
            IDocument document = textArea.Document;
            int l = Math.Max(0, Math.Min(pos.Y, document.TotalNumberOfLines - 1));
            int c = Math.Max(0, Math.Min(pos.X, document.GetLineSegment(l).Length));
            return new TextLocation(c, l);
        }

        /// <summary>Keeps the caret inside the document after a change.</summary>
        internal void Revalidate()
        {
            Position = Position;
        }
    }
}
