// Stand-in for the ICSharpCode.TextEditor library (customised build), which can't be had here.
// The document model: text, lines, undo/redo, bookmarks, text markers, folding markers and
// selections. Own code written from the program's calls; only the members it uses.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;

namespace ICSharpCode.TextEditor.Document
{
    public enum LineViewerStyle
    {
        FullRow = 1
    }

    /// <summary>How Enter indents the new line: like the line before (Smart does the same here).</summary>
    public enum IndentStyle
    {
        Auto,
        Smart
    }

    public interface ISegment
    {
        int Offset { get; }
        int Length { get; }
    }

    /// <summary>One line of the document: Offset and Length of its text, without the line break.</summary>
    public sealed class LineSegment : ISegment
    {
        internal LineSegment(int lineNumber, int offset, int length, int delimiterLength)
        {
            LineNumber = lineNumber;
            Offset = offset;
            Length = length;
            DelimiterLength = delimiterLength;
        }

        public int LineNumber { get; internal set; }
        public int Offset { get; internal set; }
        public int Length { get; internal set; }
        public int DelimiterLength { get; internal set; }

        public int TotalLength
        {
            get { return Length + DelimiterLength; }
        }

        /// <summary>The highlighted words of the line, filled by the highlighting strategy; null until marked.</summary>
        public List<TextWord> Words { get; set; }

        public override string ToString()
        {
            return "[Line " + LineNumber + ": " + Offset + ", " + Length + "]";
        }
    }

    public interface IDocument
    {
        string TextContent { get; set; }
        int TextLength { get; }
        int TotalNumberOfLines { get; }
        bool ReadOnly { get; set; }
        IList<LineSegment> LineSegmentCollection { get; }
        IHighlightingStrategy HighlightingStrategy { get; set; }
        FoldingManager FoldingManager { get; }
        MarkerStrategy MarkerStrategy { get; }
        BookmarkManager BookmarkManager { get; }
        UndoStack UndoStack { get; }
        event EventHandler DocumentChanged;
        LineSegment GetLineSegment(int lineNumber);
        string GetText(int offset, int length);
        string GetText(ISegment segment);
        char GetCharAt(int offset);
        void Insert(int offset, string text);
        void Remove(int offset, int length);
        void Replace(int offset, int length, string text);
        TextLocation OffsetToPosition(int offset);
        int PositionToOffset(TextLocation p);
        void RequestUpdate(TextAreaUpdate update);
    }

    /// <summary>The text and its lines. Every change goes through Replace, which records it for undo.</summary>
    public sealed class DefaultDocument : IDocument
    {
        private string text = string.Empty;
        private List<LineSegment> lines = new List<LineSegment>();
        private IHighlightingStrategy highlightingStrategy;

        public DefaultDocument()
        {
            FoldingManager = new FoldingManager(this);
            MarkerStrategy = new MarkerStrategy();
            BookmarkManager = new BookmarkManager();
            UndoStack = new UndoStack(this);
            lines = SplitLines(0, 0, true);
        }

        public event EventHandler DocumentChanged;

        public bool ReadOnly { get; set; }
        public FoldingManager FoldingManager { get; private set; }
        public MarkerStrategy MarkerStrategy { get; private set; }
        public BookmarkManager BookmarkManager { get; private set; }
        public UndoStack UndoStack { get; private set; }

        public IHighlightingStrategy HighlightingStrategy
        {
            get { return highlightingStrategy; }
            set
            {
                highlightingStrategy = value;
                ClearWords();
            }
        }

        /// <summary>
        /// The whole text. Setting it makes a new content: the text is replaced without an undo
        /// step, and the undo history, text markers and bookmarks of the old content are dropped.
        /// </summary>
        public string TextContent
        {
            get { return text; }
            set
            {
                MarkerStrategy.RemoveAll(m => true);
                BookmarkManager.Clear();
                ApplyChange(0, text.Length, value ?? string.Empty);
                UndoStack.ClearAll();
            }
        }

        public int TextLength
        {
            get { return text.Length; }
        }

        public int TotalNumberOfLines
        {
            get { return lines.Count; }
        }

        public IList<LineSegment> LineSegmentCollection
        {
            get { return lines.AsReadOnly(); }
        }

        public LineSegment GetLineSegment(int lineNumber)
        {
            if (lineNumber < 0 || lineNumber >= lines.Count)
            {
                throw new ArgumentOutOfRangeException("lineNumber", lineNumber, "0 <= lineNumber < " + lines.Count);
            }
            return lines[lineNumber];
        }

        public int GetLineNumberForOffset(int offset)
        {
            if (offset < 0 || offset > text.Length)
            {
                throw new ArgumentOutOfRangeException("offset", offset, "0 <= offset <= " + text.Length);
            }
            int lo = 0;
            int hi = lines.Count - 1;
            while (lo < hi)
            {
                int mid = (lo + hi + 1) / 2;
                if (lines[mid].Offset <= offset)
                {
                    lo = mid;
                }
                else
                {
                    hi = mid - 1;
                }
            }
            return lo;
        }

        public string GetText(int offset, int length)
        {
            return text.Substring(offset, length);
        }

        public string GetText(ISegment segment)
        {
            return GetText(segment.Offset, segment.Length);
        }

        public char GetCharAt(int offset)
        {
            return text[offset];
        }

        public void Insert(int offset, string text)
        {
            Replace(offset, 0, text);
        }

        public void Remove(int offset, int length)
        {
            Replace(offset, length, string.Empty);
        }

        public void Replace(int offset, int length, string newText)
        {
            newText = newText ?? string.Empty;
            if (offset < 0 || length < 0 || offset + length > text.Length)
            {
                throw new ArgumentOutOfRangeException("offset", offset, "0 <= offset, offset + length <= " + text.Length);
            }
            string oldText = text.Substring(offset, length);
            UndoStack.Push(offset, oldText, newText);
            ApplyChange(offset, length, newText);
        }

        /// <summary>
        /// Changes the text without touching the undo history (used by undo and redo themselves).
        /// The lines stay live objects, as callers keep them across changes: the line where the
        /// change starts keeps its object (now holding the text up to its first line break), the
        /// lines after the change move, and new lines get new objects.
        /// </summary>
        internal void ApplyChange(int offset, int length, string newText)
        {
            int startLine = GetLineNumberForOffset(offset);
            if (startLine > 0 && lines[startLine - 1].DelimiterLength == 1 && text[lines[startLine].Offset - 1] == '\r')
            {
                // A lone \r before the change may join a \n that the change brings.
                startLine--;
            }
            int endLine = GetLineNumberForOffset(offset + length);
            int oldLineCount = lines.Count;
            LineSegment last = lines[endLine];
            int regionStart = lines[startLine].Offset;
            int delta = newText.Length - length;
            int regionEnd = last.Offset + last.TotalLength + delta;
            bool atEnd = endLine == lines.Count - 1;
            text = text.Substring(0, offset) + newText + text.Substring(offset + length);

            List<LineSegment> parts = SplitLines(regionStart, regionEnd, atEnd);
            if (parts == null)
            {
                // The change joined a line break with the next line's: the lines are read afresh.
                lines = SplitLines(0, text.Length, true);
            }
            else
            {
                for (int i = 0; i < parts.Count && startLine + i <= endLine; i++)
                {
                    LineSegment reused = lines[startLine + i];
                    reused.Offset = parts[i].Offset;
                    reused.Length = parts[i].Length;
                    reused.DelimiterLength = parts[i].DelimiterLength;
                    reused.Words = null;
                    parts[i] = reused;
                }
                lines.RemoveRange(startLine, endLine - startLine + 1);
                lines.InsertRange(startLine, parts);
                for (int i = startLine + parts.Count; i < lines.Count; i++)
                {
                    lines[i].Offset += delta;
                }
            }
            for (int i = startLine; i < lines.Count; i++)
            {
                lines[i].LineNumber = i;
            }

            MarkerStrategy.Shift(offset, length, newText.Length);
            BookmarkManager.Shift(startLine, lines.Count - oldLineCount);
            EventHandler handler = DocumentChanged;
            if (handler != null)
            {
                handler(this, EventArgs.Empty);
            }
        }

        public TextLocation OffsetToPosition(int offset)
        {
            int line = GetLineNumberForOffset(offset);
            return new TextLocation(offset - lines[line].Offset, line);
        }

        public int PositionToOffset(TextLocation p)
        {
            if (p.Y >= lines.Count)
            {
                return text.Length;
            }
            if (p.Y < 0)
            {
                return 0;
            }
            LineSegment line = lines[p.Y];
            return line.Offset + Math.Max(0, Math.Min(p.X, line.Length));
        }

        public void RequestUpdate(TextAreaUpdate update)
        {
            // The views repaint from the document on their next paint; nothing is queued.
        }

        private void ClearWords()
        {
            foreach (LineSegment line in lines)
            {
                line.Words = null;
            }
        }

        /// <summary>
        /// Reads the lines of text[start, end); \r\n, \n and \r each end a line. At the end of the
        /// document the rest is a last line without a break; elsewhere the range must end with a
        /// break that the next line can't extend, else null.
        /// </summary>
        private List<LineSegment> SplitLines(int start, int end, bool toDocumentEnd)
        {
            List<LineSegment> result = new List<LineSegment>();
            int lineStart = start;
            int i = start;
            while (i < end)
            {
                char c = text[i];
                if (c == '\r' || c == '\n')
                {
                    int delimiter = (c == '\r' && i + 1 < text.Length && text[i + 1] == '\n') ? 2 : 1;
                    if (i + delimiter > end)
                    {
                        return null;
                    }
                    result.Add(new LineSegment(result.Count, lineStart, i - lineStart, delimiter));
                    i += delimiter;
                    lineStart = i;
                }
                else
                {
                    i++;
                }
            }
            if (toDocumentEnd)
            {
                result.Add(new LineSegment(result.Count, lineStart, text.Length - lineStart, 0));
            }
            else if (lineStart != end)
            {
                return null;
            }
            return result;
        }
    }

    /// <summary>Undo and redo of document changes; changes between StartUndoGroup and EndUndoGroup undo as one step.</summary>
    public sealed class UndoStack
    {
        private sealed class Operation
        {
            public int Offset;
            public string OldText;
            public string NewText;
        }

        private readonly DefaultDocument document;
        private readonly List<List<Operation>> undo = new List<List<Operation>>();
        private readonly List<List<Operation>> redo = new List<List<Operation>>();
        private List<Operation> group;
        private int groupDepth;

        internal UndoStack(DefaultDocument document)
        {
            this.document = document;
        }

        public bool CanUndo
        {
            get { return undo.Count > 0; }
        }

        public void StartUndoGroup()
        {
            if (groupDepth == 0)
            {
                group = new List<Operation>();
            }
            groupDepth++;
        }

        public void EndUndoGroup()
        {
            if (groupDepth == 0)
            {
                throw new InvalidOperationException("EndUndoGroup without StartUndoGroup");
            }
            groupDepth--;
            if (groupDepth == 0)
            {
                if (group.Count > 0)
                {
                    undo.Add(group);
                }
                group = null;
            }
        }

        public void ClearAll()
        {
            undo.Clear();
            redo.Clear();
        }

        internal void Push(int offset, string oldText, string newText)
        {
            Operation op = new Operation { Offset = offset, OldText = oldText, NewText = newText };
            redo.Clear();
            if (groupDepth > 0)
            {
                group.Add(op);
            }
            else
            {
                undo.Add(new List<Operation> { op });
            }
        }

        /// <summary>Undoes the last step and returns the offset where it ended, or -1 when there was nothing to undo.</summary>
        public int Undo()
        {
            if (undo.Count == 0)
            {
                return -1;
            }
            List<Operation> step = undo[undo.Count - 1];
            undo.RemoveAt(undo.Count - 1);
            int caret = -1;
            for (int i = step.Count - 1; i >= 0; i--)
            {
                Operation op = step[i];
                document.ApplyChange(op.Offset, op.NewText.Length, op.OldText);
                caret = op.Offset + op.OldText.Length;
            }
            redo.Add(step);
            return caret;
        }

        /// <summary>Redoes the last undone step and returns the offset where it ended, or -1.</summary>
        public int Redo()
        {
            if (redo.Count == 0)
            {
                return -1;
            }
            List<Operation> step = redo[redo.Count - 1];
            redo.RemoveAt(redo.Count - 1);
            int caret = -1;
            foreach (Operation op in step)
            {
                document.ApplyChange(op.Offset, op.OldText.Length, op.NewText);
                caret = op.Offset + op.NewText.Length;
            }
            undo.Add(step);
            return caret;
        }
    }

    public enum TextMarkerType
    {
        SolidBlock = 1,
        Underlined,
        WaveLine
    }

    /// <summary>A coloured range of text: a block behind it or a line under it.</summary>
    public class TextMarker : ISegment
    {
        public TextMarker(int offset, int length, TextMarkerType textMarkerType, Color color)
        {
            Offset = offset;
            Length = length;
            TextMarkerType = textMarkerType;
            Color = color;
        }

        public TextMarker(int offset, int length, TextMarkerType textMarkerType, Color color, Color foreColor)
            : this(offset, length, textMarkerType, color)
        {
            ForeColor = foreColor;
            OverrideForeColor = true;
        }

        public int Offset { get; set; }
        public int Length { get; set; }
        public TextMarkerType TextMarkerType { get; private set; }
        public Color Color { get; private set; }
        public Color ForeColor { get; private set; }
        public bool OverrideForeColor { get; private set; }
    }

    public sealed class MarkerStrategy
    {
        private readonly List<TextMarker> markers = new List<TextMarker>();

        public void AddMarker(TextMarker item)
        {
            markers.Add(item);
        }

        public void RemoveAll(Predicate<TextMarker> match)
        {
            markers.RemoveAll(match);
        }

        /// <summary>The markers that overlap the range [offset, offset + length).</summary>
        public List<TextMarker> GetMarkers(int offset, int length)
        {
            List<TextMarker> result = new List<TextMarker>();
            foreach (TextMarker m in markers)
            {
                if (m.Offset < offset + length && m.Offset + m.Length > offset)
                {
                    result.Add(m);
                }
            }
            return result;
        }

        internal void Shift(int offset, int removed, int inserted)
        {
            for (int i = markers.Count - 1; i >= 0; i--)
            {
                TextMarker m = markers[i];
                if (m.Offset >= offset + removed)
                {
                    m.Offset += inserted - removed;
                }
                else if (m.Offset + m.Length > offset)
                {
                    // A change inside the marker cuts it back to the part before the change.
                    m.Length = Math.Max(0, offset - m.Offset);
                    if (m.Length == 0)
                    {
                        markers.RemoveAt(i);
                    }
                }
            }
        }
    }

    /// <summary>A marked line.</summary>
    public class Bookmark
    {
        public Bookmark(IDocument document, TextLocation location)
            : this(document, location, true)
        {
        }

        public Bookmark(IDocument document, TextLocation location, bool isEnabled)
        {
            Location = location;
            IsEnabled = isEnabled;
        }

        public TextLocation Location { get; set; }
        public bool IsEnabled { get; set; }

        public int LineNumber
        {
            get { return Location.Line; }
        }
    }

    public sealed class BookmarkManager
    {
        private readonly List<Bookmark> marks = new List<Bookmark>();

        public IList<Bookmark> Marks
        {
            get { return marks; }
        }

        public void AddMark(Bookmark mark)
        {
            marks.Add(mark);
        }

        public void Clear()
        {
            marks.Clear();
        }

        public bool IsMarked(int lineNr)
        {
            return marks.Exists(m => m.LineNumber == lineNr);
        }

        /// <summary>
        /// The first enabled bookmark after the given line, wrapping round to the first one; null
        /// when there is none.
        /// </summary>
        public Bookmark GetNextMark(int curLineNr)
        {
            Bookmark next = null;
            Bookmark first = null;
            foreach (Bookmark m in marks)
            {
                if (!m.IsEnabled)
                {
                    continue;
                }
                if (m.LineNumber > curLineNr && (next == null || m.LineNumber < next.LineNumber))
                {
                    next = m;
                }
                if (first == null || m.LineNumber < first.LineNumber)
                {
                    first = m;
                }
            }
            return next ?? first;
        }

        internal void Shift(int afterLine, int lineDelta)
        {
            if (lineDelta == 0)
            {
                return;
            }
            foreach (Bookmark m in marks)
            {
                if (m.LineNumber > afterLine)
                {
                    m.Location = new TextLocation(m.Location.Column, Math.Max(afterLine, m.LineNumber + lineDelta));
                }
            }
        }
    }

    /// <summary>The kind of a fold: the program names none, it casts its own value.</summary>
    public enum FoldType
    {
    }

    /// <summary>A foldable range from (StartLine, StartColumn) to the end of EndLine.</summary>
    public class FoldMarker : ISegment
    {
        public FoldMarker(IDocument document, int startLine, int startColumn, int endLine, FoldType foldType)
            : this(document, startLine, startColumn, endLine, EndColumnOf(document, endLine), foldType)
        {
        }

        public FoldMarker(IDocument document, int startLine, int startColumn, int endLine, int endColumn, FoldType foldType)
        {
            Document = document;
            // A line past the end (as a fold running to the last line may give) is held at the last line.
            StartLine = Math.Min(startLine, document.TotalNumberOfLines - 1);
            StartColumn = startColumn;
            EndLine = Math.Min(endLine, document.TotalNumberOfLines - 1);
            EndColumn = endColumn;
        }

        private static int EndColumnOf(IDocument document, int endLine)
        {
            int line = Math.Max(0, Math.Min(endLine, document.TotalNumberOfLines - 1));
            return document.GetLineSegment(line).Length;
        }

        public IDocument Document { get; private set; }
        public int StartLine { get; private set; }
        public int StartColumn { get; private set; }
        public int EndLine { get; private set; }
        public int EndColumn { get; private set; }
        public bool IsFolded { get; set; }

        public int Offset
        {
            get { return Document.PositionToOffset(new TextLocation(StartColumn, StartLine)); }
        }

        public int Length
        {
            get { return Document.PositionToOffset(new TextLocation(EndColumn, EndLine)) - Offset; }
        }
    }

    public interface IFoldingStrategy
    {
        List<FoldMarker> GenerateFoldMarkers(IDocument document, string fileName, object parseInformation);
    }

    public sealed class FoldingManager
    {
        private List<FoldMarker> foldMarker = new List<FoldMarker>();

        internal FoldingManager(IDocument document)
        {
            Document = document;
        }

        public IDocument Document { get; private set; }

        public IFoldingStrategy FoldingStrategy { get; set; }

        public IList<FoldMarker> FoldMarker
        {
            get { return foldMarker; }
        }

        /// <summary>Asks the folding strategy for the folds again; without a strategy there are none.</summary>
        public void UpdateFoldings(string fileName, object parseInfo)
        {
            List<FoldMarker> newMarkers = FoldingStrategy == null ? null : FoldingStrategy.GenerateFoldMarkers(Document, fileName, parseInfo);
            UpdateFoldings(newMarkers);
        }

        public void UpdateFoldings(List<FoldMarker> newFoldings)
        {
            List<FoldMarker> result = newFoldings ?? new List<FoldMarker>();
            // A fold that was folded stays folded when the same range comes back.
            foreach (FoldMarker m in result)
            {
                FoldMarker old = foldMarker.Find(o => o.IsFolded && o.StartLine == m.StartLine && o.EndLine == m.EndLine);
                if (old != null)
                {
                    m.IsFolded = true;
                }
            }
            foldMarker = result;
        }
    }

    public interface ISelection
    {
        TextLocation StartPosition { get; }
        TextLocation EndPosition { get; }
        int Offset { get; }
        int EndOffset { get; }
        int Length { get; }
        string SelectedText { get; }
        bool IsEmpty { get; }
    }

    public sealed class DefaultSelection : ISelection
    {
        private readonly IDocument document;

        public DefaultSelection(IDocument document, TextLocation startPosition, TextLocation endPosition)
        {
            this.document = document;
            StartPosition = startPosition;
            EndPosition = endPosition;
        }

        public TextLocation StartPosition { get; private set; }
        public TextLocation EndPosition { get; private set; }

        public int Offset
        {
            get { return document.PositionToOffset(StartPosition); }
        }

        public int EndOffset
        {
            get { return document.PositionToOffset(EndPosition); }
        }

        public int Length
        {
            get { return EndOffset - Offset; }
        }

        public bool IsEmpty
        {
            get { return StartPosition == EndPosition; }
        }

        public string SelectedText
        {
            get { return Length <= 0 ? string.Empty : document.GetText(Offset, Length); }
        }
    }

    /// <summary>The selection of one view. There is at most one selection, held in SelectionCollection.</summary>
    public sealed class SelectionManager
    {
        private readonly IDocument document;
        private readonly List<ISelection> selectionCollection = new List<ISelection>();

        internal SelectionManager(IDocument document)
        {
            this.document = document;
        }

        public event EventHandler SelectionChanged;

        public List<ISelection> SelectionCollection
        {
            get { return selectionCollection; }
        }

        public bool HasSomethingSelected
        {
            get { return selectionCollection.Count > 0 && !selectionCollection[0].IsEmpty; }
        }

        public string SelectedText
        {
            get
            {
                StringBuilder sb = new StringBuilder();
                foreach (ISelection s in selectionCollection)
                {
                    sb.Append(s.SelectedText);
                }
                return sb.ToString();
            }
        }

        public void SetSelection(TextLocation startPosition, TextLocation endPosition)
        {
            if (endPosition < startPosition)
            {
                TextLocation t = startPosition;
                startPosition = endPosition;
                endPosition = t;
            }
            SetSelection(new DefaultSelection(document, Clamp(startPosition), Clamp(endPosition)));
        }

        public void SetSelection(ISelection selection)
        {
            selectionCollection.Clear();
            if (selection != null)
            {
                selectionCollection.Add(selection);
            }
            OnSelectionChanged();
        }

        public void ClearSelection()
        {
            if (selectionCollection.Count > 0)
            {
                selectionCollection.Clear();
                OnSelectionChanged();
            }
        }

        /// <summary>
        /// Grows (or shrinks) the selection from oldPosition to newPosition, the way a shift-move
        /// of the caret does. Without a selection, one is made between the two positions.
        /// </summary>
        public void ExtendSelection(TextLocation oldPosition, TextLocation newPosition)
        {
            if (oldPosition == newPosition)
            {
                return;
            }
            TextLocation anchor = oldPosition;
            if (HasSomethingSelected)
            {
                ISelection s = selectionCollection[0];
                if (oldPosition == s.StartPosition)
                {
                    anchor = s.EndPosition;
                }
                else if (oldPosition == s.EndPosition)
                {
                    anchor = s.StartPosition;
                }
            }
            SetSelection(anchor, newPosition);
        }

        /// <summary>The start of the line after the given one, or the end of the document on the last line.</summary>
        public TextLocation NextValidPosition(int line)
        {
            if (line < document.TotalNumberOfLines - 1)
            {
                return new TextLocation(0, line + 1);
            }
            int last = document.TotalNumberOfLines - 1;
            return new TextLocation(document.GetLineSegment(last).Length, last);
        }

        /// <summary>Deletes the selected text and returns its start offset, or -1 when nothing is selected.</summary>
        public int RemoveSelectedText()
        {
            if (!HasSomethingSelected)
            {
                return -1;
            }
            ISelection s = selectionCollection[0];
            int offset = s.Offset;
            int length = s.Length;
            ClearSelection();
            document.Remove(offset, length);
            return offset;
        }

        private TextLocation Clamp(TextLocation p)
        {
            int line = Math.Max(0, Math.Min(p.Line, document.TotalNumberOfLines - 1));
            int column = Math.Max(0, Math.Min(p.Column, document.GetLineSegment(line).Length));
            return new TextLocation(column, line);
        }

        private void OnSelectionChanged()
        {
            EventHandler handler = SelectionChanged;
            if (handler != null)
            {
                handler(this, EventArgs.Empty);
            }
        }
    }
}
