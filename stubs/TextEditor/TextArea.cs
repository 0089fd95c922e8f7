// Stand-in for the ICSharpCode.TextEditor library (customised build), which can't be had here.
// The text area: paints the lines of the document (raising ColorLine per line and DrawWord per
// word), the caret, selection, markers and bookmarks, and handles keys, mouse and clipboard.
// Own code written from the program's calls; only the members it uses.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using ICSharpCode.TextEditor.Document;

namespace ICSharpCode.TextEditor
{
    /// <summary>A part of the text area that paints itself (the text view is one).</summary>
    public abstract class AbstractMargin
    {
        private readonly TextArea textArea;

        protected AbstractMargin(TextArea textArea)
        {
            this.textArea = textArea;
        }

        public TextArea TextArea
        {
            get { return textArea; }
        }

        public IDocument Document
        {
            get { return textArea.Document; }
        }

        public Rectangle DrawingPosition { get; internal set; }

        public abstract void Paint(Graphics g, Rectangle rect);
    }

    /// <summary>Paints the text lines.</summary>
    public class TextView : AbstractMargin
    {
        /// <summary>Raised once per painted line; the brush the handlers leave is the line's background.</summary>
        public delegate void ColorLineHandler(object sender, int lineNumber, ref Brush brush);

        /// <summary>Raised once per painted word with its colour and background brush (null for none).</summary>
        public delegate void DrawWordHandler(object sender, string word, ref Color foreColor, ref Brush background);

        private const TextFormatFlags DrawFlags = TextFormatFlags.NoPadding | TextFormatFlags.NoPrefix | TextFormatFlags.SingleLine | TextFormatFlags.PreserveGraphicsClipping;

        public TextView(TextArea textArea)
            : base(textArea)
        {
        }

        public event ColorLineHandler ColorLine
        {
            add { Mother.colorLineHandlers += value; }
            remove { Mother.colorLineHandlers -= value; }
        }

        public event DrawWordHandler DrawWord
        {
            add { Mother.drawWordHandlers += value; }
            remove { Mother.drawWordHandlers -= value; }
        }

        private TextEditorControlBase Mother
        {
            get { return TextArea.MotherTextEditorControl; }
        }

        private Font Font
        {
            get { return TextArea.Font; }
        }

        public int FontHeight
        {
            get { return Math.Max(1, Font.Height); }
        }

        public int CharWidth
        {
            get { return Math.Max(1, Measure("M")); }
        }

        public int VisibleLineCount
        {
            get { return Math.Max(1, DrawingPosition.Height / FontHeight); }
        }

        /// <summary>An estimate of the widest line in pixels, for the horizontal scroll bar.</summary>
        public int MaximumWidth
        {
            get
            {
                int longest = 0;
                IDocument doc = Document;
                for (int i = 0; i < doc.TotalNumberOfLines; i++)
                {
                    longest = Math.Max(longest, doc.GetLineSegment(i).Length);
                }
                return longest * CharWidth;
            }
        }

        private static string Expand(string s)
        {
            return s.Replace("\t", "    ");
        }

        private int Measure(string s)
        {
            if (s.Length == 0)
            {
                return 0;
            }
            // A closing character is measured along, so that trailing blanks count too.
            return Math.Max(0, MeasureRaw(Expand(s) + "|") - MeasureRaw("|"));
        }

        private int MeasureRaw(string s)
        {
            return TextRenderer.MeasureText(s, Font, new Size(int.MaxValue, int.MaxValue), DrawFlags).Width;
        }

        /// <summary>The x offset (from the start of the text, unscrolled) of a column of a line.</summary>
        public int GetColumnX(int lineNumber, int column)
        {
            LineSegment line = Document.GetLineSegment(lineNumber);
            column = Math.Max(0, Math.Min(column, line.Length));
            return Measure(Document.GetText(line.Offset, column));
        }

        /// <summary>The position of the character nearest to a point of the text area.</summary>
        public TextLocation GetLogicalPosition(int x, int y)
        {
            int lineNumber = TextArea.FirstVisibleLine + Math.Max(0, (y - DrawingPosition.Top)) / FontHeight;
            lineNumber = Math.Max(0, Math.Min(lineNumber, Document.TotalNumberOfLines - 1));
            LineSegment line = Document.GetLineSegment(lineNumber);
            string text = Document.GetText(line);
            int target = x - DrawingPosition.Left + TextArea.HorizontalOffset;
            int previous = 0;
            for (int column = 1; column <= text.Length; column++)
            {
                int w = Measure(text.Substring(0, column));
                if (w >= target)
                {
                    return new TextLocation(target - previous < w - target ? column - 1 : column, lineNumber);
                }
                previous = w;
            }
            return new TextLocation(text.Length, lineNumber);
        }

        /// <summary>The words of a line: from the highlighting strategy when there is one, else split at blanks.</summary>
        private List<TextWord> GetWords(LineSegment line)
        {
            IDocument doc = Document;
            if (line.Words == null && doc.HighlightingStrategy != null)
            {
                try
                {
                    doc.HighlightingStrategy.MarkTokens(doc, new List<LineSegment> { line });
                }
                catch (Exception)
                {
                    // A strategy that fails on a line leaves it in the plain colours.
                    line.Words = null;
                }
            }
            if (line.Words == null)
            {
                List<TextWord> words = new List<TextWord>();
                int start = 0;
                for (int i = 0; i <= line.Length; i++)
                {
                    char c = i < line.Length ? doc.GetCharAt(line.Offset + i) : '\n';
                    if (c == ' ' || c == '\t' || c == '\n')
                    {
                        if (i > start)
                        {
                            words.Add(new TextWord(doc, line, start, i - start, null, true));
                        }
                        if (c != '\n')
                        {
                            words.Add(c == ' ' ? TextWord.Space : TextWord.Tab);
                        }
                        start = i + 1;
                    }
                }
                line.Words = words;
            }
            return line.Words;
        }

        public override void Paint(Graphics g, Rectangle rect)
        {
            IDocument doc = Document;
            Rectangle area = DrawingPosition;
            int fontHeight = FontHeight;
            int first = TextArea.FirstVisibleLine;
            Color backColor = TextArea.BackColor;
            Color foreColor = TextArea.ForeColor;
            int left = area.Left - TextArea.HorizontalOffset;
            ISelection selection = TextArea.SelectionManager.HasSomethingSelected ? TextArea.SelectionManager.SelectionCollection[0] : null;
            for (int row = 0; row * fontHeight < area.Height; row++)
            {
                int lineNumber = first + row;
                int y = area.Top + row * fontHeight;
                Rectangle lineRect = new Rectangle(area.Left, y, area.Width, fontHeight);
                if (lineNumber >= doc.TotalNumberOfLines)
                {
                    using (Brush b = new SolidBrush(backColor))
                    {
                        g.FillRectangle(b, new Rectangle(area.Left, y, area.Width, area.Bottom - y));
                    }
                    break;
                }
                if (!lineRect.IntersectsWith(rect))
                {
                    continue;
                }
                LineSegment line = doc.GetLineSegment(lineNumber);

                Brush lineBrush = new SolidBrush(backColor);
                TextView.ColorLineHandler colorLine = Mother.colorLineHandlers;
                if (colorLine != null)
                {
                    colorLine(this, lineNumber, ref lineBrush);
                }
                g.FillRectangle(lineBrush ?? Brushes.White, lineRect);

                // Block markers lie behind the text.
                List<TextMarker> markers = doc.MarkerStrategy.GetMarkers(line.Offset, Math.Max(1, line.Length));
                foreach (TextMarker m in markers)
                {
                    if (m.TextMarkerType == TextMarkerType.SolidBlock)
                    {
                        using (Brush b = new SolidBrush(m.Color))
                        {
                            g.FillRectangle(b, SpanRect(line, m.Offset, m.Offset + m.Length, left, y, fontHeight));
                        }
                    }
                }

                foreach (TextWord word in GetWords(line))
                {
                    if (word.IsWhiteSpace)
                    {
                        continue;
                    }
                    string text = word.Word;
                    Color wordColor = word.SyntaxColor == null || word.SyntaxColor.Color.IsEmpty ? foreColor : word.SyntaxColor.Color;
                    Brush wordBrush = word.SyntaxColor != null && word.SyntaxColor.HasBackground && !word.SyntaxColor.BackgroundColor.IsEmpty
                        ? new SolidBrush(word.SyntaxColor.BackgroundColor) : null;
                    TextView.DrawWordHandler drawWord = Mother.drawWordHandlers;
                    if (drawWord != null)
                    {
                        drawWord(this, text, ref wordColor, ref wordBrush);
                    }
                    int x = left + Measure(doc.GetText(line.Offset, word.Offset));
                    Font font = word.SyntaxColor == null ? Font : word.SyntaxColor.GetFont(Font);
                    if (wordBrush != null)
                    {
                        g.FillRectangle(wordBrush, x, y, Measure(text), fontHeight);
                    }
                    foreach (TextMarker m in markers)
                    {
                        if (m.OverrideForeColor && m.Offset <= line.Offset + word.Offset && m.Offset + m.Length >= line.Offset + word.Offset + word.Length)
                        {
                            wordColor = m.ForeColor;
                        }
                    }
                    TextRenderer.DrawText(g, text, font, new Point(x, y), wordColor.IsEmpty ? foreColor : wordColor, DrawFlags);
                }

                // Line markers lie over the text.
                foreach (TextMarker m in markers)
                {
                    if (m.TextMarkerType == TextMarkerType.WaveLine || m.TextMarkerType == TextMarkerType.Underlined)
                    {
                        Rectangle r = SpanRect(line, m.Offset, m.Offset + m.Length, left, y, fontHeight);
                        using (Pen pen = new Pen(m.Color))
                        {
                            int baseLine = r.Bottom - 2;
                            if (m.TextMarkerType == TextMarkerType.Underlined)
                            {
                                g.DrawLine(pen, r.Left, baseLine, r.Right, baseLine);
                            }
                            else
                            {
                                for (int px = r.Left; px < r.Right; px += 2)
                                {
                                    int up = ((px - r.Left) / 2) % 2 == 0 ? 0 : 2;
                                    g.DrawLine(pen, px, baseLine - up, Math.Min(px + 2, r.Right), baseLine - 2 + up);
                                }
                            }
                        }
                    }
                }

                if (selection != null && selection.Offset <= line.Offset + line.Length && selection.EndOffset >= line.Offset)
                {
                    int from = Math.Max(selection.Offset, line.Offset);
                    int to = Math.Min(selection.EndOffset, line.Offset + line.Length);
                    Rectangle r = SpanRect(line, from, to, left, y, fontHeight);
                    if (selection.EndOffset > line.Offset + line.Length)
                    {
                        r.Width += CharWidth / 2;
                    }
                    using (Brush b = new SolidBrush(Color.FromArgb(96, SystemColors.Highlight)))
                    {
                        g.FillRectangle(b, r);
                    }
                }

                if (TextArea.Focused && TextArea.Caret.Line == lineNumber)
                {
                    int cx = left + GetColumnX(lineNumber, TextArea.Caret.Column);
                    if (TextArea.Caret.CaretMode == CaretMode.OverwriteMode)
                    {
                        g.FillRectangle(Brushes.Gray, cx, y + fontHeight - 3, CharWidth, 2);
                    }
                    else
                    {
                        g.DrawLine(new Pen(foreColor, 2), cx + 1, y, cx + 1, y + fontHeight - 1);
                    }
                }
            }
        }

        private Rectangle SpanRect(LineSegment line, int fromOffset, int toOffset, int left, int y, int height)
        {
            int from = Math.Max(0, Math.Min(fromOffset - line.Offset, line.Length));
            int to = Math.Max(from, Math.Min(toOffset - line.Offset, line.Length));
            int x1 = Measure(Document.GetText(line.Offset, from));
            int x2 = to == from ? x1 : Measure(Document.GetText(line.Offset, to));
            return new Rectangle(left + x1, y, Math.Max(1, x2 - x1), height);
        }
    }

    /// <summary>Cut, copy, paste and delete through the Windows Forms clipboard.</summary>
    public sealed class TextAreaClipboardHandler
    {
        private readonly TextArea textArea;

        internal TextAreaClipboardHandler(TextArea textArea)
        {
            this.textArea = textArea;
        }

        public bool EnableCut
        {
            get { return !textArea.Document.ReadOnly && textArea.SelectionManager.HasSomethingSelected; }
        }

        public void Cut(object sender, EventArgs e)
        {
            if (EnableCut && CopyToClipboard())
            {
                textArea.DeleteSelection();
            }
        }

        public void Copy(object sender, EventArgs e)
        {
            CopyToClipboard();
        }

        public void Paste(object sender, EventArgs e)
        {
            if (textArea.Document.ReadOnly)
            {
                return;
            }
            string text;
            try
            {
                text = Clipboard.GetText();
            }
            catch (Exception)
            {
                return;
            }
            if (!string.IsNullOrEmpty(text))
            {
                textArea.InsertString(text);
            }
        }

        /// <summary>Deletes the selection, or the character after the caret when nothing is selected.</summary>
        public void Delete(object sender, EventArgs e)
        {
            if (textArea.Document.ReadOnly)
            {
                return;
            }
            if (textArea.SelectionManager.HasSomethingSelected)
            {
                textArea.DeleteSelection();
            }
            else
            {
                textArea.DeleteForward();
            }
        }

        private bool CopyToClipboard()
        {
            string text = textArea.SelectionManager.SelectedText;
            if (text.Length == 0)
            {
                return false;
            }
            try
            {
                Clipboard.SetText(text);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }

    /// <summary>The painted, editable area of one view.</summary>
    public class TextArea : Control
    {
        private const string LineTerminator = "\r\n";
        private readonly TextEditorControl motherTextEditorControl;
        private readonly TextAreaControl motherTextAreaControl;
        private readonly Caret caret;
        private readonly SelectionManager selectionManager;
        private readonly TextView textView;
        private readonly TextAreaClipboardHandler clipboardHandler;
        private int firstVisibleLine;
        private int horizontalOffset;
        private int desiredColumn;
        private bool dragging;

        public TextArea(TextEditorControl motherTextEditorControl, TextAreaControl motherTextAreaControl)
        {
            this.motherTextEditorControl = motherTextEditorControl;
            this.motherTextAreaControl = motherTextAreaControl;
            caret = new Caret(this);
            selectionManager = new SelectionManager(motherTextEditorControl.Document);
            selectionManager.SelectionChanged += (s, e) => Invalidate();
            textView = new TextView(this);
            clipboardHandler = new TextAreaClipboardHandler(this);
            AutoClearSelection = true;
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer
                     | ControlStyles.Selectable | ControlStyles.ResizeRedraw, true);
            Cursor = Cursors.IBeam;
        }

        public TextEditorControl MotherTextEditorControl
        {
            get { return motherTextEditorControl; }
        }

        public IDocument Document
        {
            get { return motherTextEditorControl.Document; }
        }

        public Caret Caret
        {
            get { return caret; }
        }

        public SelectionManager SelectionManager
        {
            get { return selectionManager; }
        }

        public TextView TextView
        {
            get { return textView; }
        }

        public TextAreaClipboardHandler ClipboardHandler
        {
            get { return clipboardHandler; }
        }

        /// <summary>When true, moving the caret without Shift drops the selection.</summary>
        public bool AutoClearSelection { get; set; }

        public int FirstVisibleLine
        {
            get { return firstVisibleLine; }
            set
            {
                int v = Math.Max(0, Math.Min(value, Document.TotalNumberOfLines - 1));
                if (v != firstVisibleLine)
                {
                    firstVisibleLine = v;
                    Invalidate();
                }
            }
        }

        public int HorizontalOffset
        {
            get { return horizontalOffset; }
            set
            {
                if (value != horizontalOffset)
                {
                    horizontalOffset = Math.Max(0, value);
                    Invalidate();
                }
            }
        }

        public int VisibleLineCount
        {
            get { return textView.VisibleLineCount; }
        }

        /// <summary>Remembers the caret column as the one to keep when moving up and down.</summary>
        public void SetDesiredColumn()
        {
            desiredColumn = textView.GetColumnX(caret.Line, caret.Column);
        }

        internal void DocumentChanged()
        {
            selectionManager.ClearSelection();
            caret.Revalidate();
            if (firstVisibleLine > Document.TotalNumberOfLines - 1)
            {
                firstVisibleLine = Math.Max(0, Document.TotalNumberOfLines - 1);
            }
        }

        private int GutterWidth
        {
            get
            {
                int width = 0;
                if (motherTextEditorControl.IsIconBarVisible)
                {
                    width += 18;
                }
                if (motherTextEditorControl.ShowLineNumbers)
                {
                    string widest = new string('0', Math.Max(3, Document.TotalNumberOfLines.ToString().Length));
                    width += TextRenderer.MeasureText(widest, Font).Width + 4;
                }
                return width;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            int gutter = GutterWidth;
            textView.DrawingPosition = new Rectangle(gutter + 2, 0, Math.Max(0, ClientSize.Width - gutter - 2), ClientSize.Height);
            textView.Paint(g, e.ClipRectangle);
            using (Brush b = new SolidBrush(BackColor))
            {
                g.FillRectangle(b, gutter, 0, 2, ClientSize.Height);
            }
            if (gutter > 0)
            {
                PaintGutter(g, gutter);
            }
        }

        /// <summary>The icon bar (bookmarks) and the line numbers left of the text.</summary>
        private void PaintGutter(Graphics g, int gutter)
        {
            g.FillRectangle(SystemBrushes.Control, 0, 0, gutter, ClientSize.Height);
            int fontHeight = textView.FontHeight;
            int iconWidth = motherTextEditorControl.IsIconBarVisible ? 18 : 0;
            for (int row = 0; row * fontHeight < ClientSize.Height; row++)
            {
                int lineNumber = firstVisibleLine + row;
                if (lineNumber >= Document.TotalNumberOfLines)
                {
                    break;
                }
                int y = row * fontHeight;
                if (iconWidth > 0 && Document.BookmarkManager.IsMarked(lineNumber))
                {
                    int size = Math.Min(12, fontHeight - 2);
                    g.FillEllipse(Brushes.SteelBlue, 3, y + (fontHeight - size) / 2, size, size);
                }
                if (motherTextEditorControl.ShowLineNumbers)
                {
                    Rectangle r = new Rectangle(iconWidth, y, gutter - iconWidth - 2, fontHeight);
                    TextRenderer.DrawText(g, (lineNumber + 1).ToString(), Font, r, SystemColors.GrayText, TextFormatFlags.Right | TextFormatFlags.NoPadding);
                }
            }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            int gutter = GutterWidth;
            textView.DrawingPosition = new Rectangle(gutter + 2, 0, Math.Max(0, ClientSize.Width - gutter - 2), ClientSize.Height);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            motherTextEditorControl.SetActiveTextAreaControl(motherTextAreaControl);
            Invalidate();
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            Invalidate();
        }

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Left:
                case Keys.Right:
                case Keys.Up:
                case Keys.Down:
                case Keys.Home:
                case Keys.End:
                case Keys.PageUp:
                case Keys.PageDown:
                case Keys.Tab:
                case Keys.Enter:
                case Keys.Back:
                case Keys.Delete:
                    return true;
            }
            return base.IsInputKey(keyData);
        }

        // ---- editing ----

        private bool ReadOnly
        {
            get { return Document.ReadOnly; }
        }

        /// <summary>Inserts text at the caret, replacing the selection; in overwrite mode typed text replaces characters.</summary>
        public void InsertString(string text)
        {
            if (ReadOnly)
            {
                return;
            }
            Document.UndoStack.StartUndoGroup();
            try
            {
                int offset = DeleteSelection();
                if (offset < 0)
                {
                    offset = caret.Offset;
                }
                Document.Insert(offset, text);
                caret.Position = Document.OffsetToPosition(offset + text.Length);
            }
            finally
            {
                Document.UndoStack.EndUndoGroup();
            }
            AfterCaretMove();
        }

        public void InsertChar(char ch)
        {
            if (ReadOnly)
            {
                return;
            }
            if (caret.CaretMode == CaretMode.OverwriteMode && !selectionManager.HasSomethingSelected)
            {
                LineSegment line = Document.GetLineSegment(caret.Line);
                if (caret.Column < line.Length)
                {
                    int offset = caret.Offset;
                    Document.Replace(offset, 1, ch.ToString());
                    caret.Position = Document.OffsetToPosition(offset + 1);
                    AfterCaretMove();
                    return;
                }
            }
            InsertString(ch.ToString());
        }

        /// <summary>Deletes the selected text; returns its offset, or -1 when nothing was selected.</summary>
        internal int DeleteSelection()
        {
            if (ReadOnly || !selectionManager.HasSomethingSelected)
            {
                return -1;
            }
            int offset = selectionManager.RemoveSelectedText();
            caret.Position = Document.OffsetToPosition(offset);
            return offset;
        }

        internal void DeleteForward()
        {
            int offset = caret.Offset;
            if (offset < Document.TextLength)
            {
                int length = (Document.GetCharAt(offset) == '\r' && offset + 1 < Document.TextLength && Document.GetCharAt(offset + 1) == '\n') ? 2 : 1;
                Document.Remove(offset, length);
                caret.Position = Document.OffsetToPosition(offset);
            }
        }

        private void DeleteBackward()
        {
            int offset = caret.Offset;
            if (offset > 0)
            {
                int length = (Document.GetCharAt(offset - 1) == '\n' && offset > 1 && Document.GetCharAt(offset - 2) == '\r') ? 2 : 1;
                Document.Remove(offset - length, length);
                caret.Position = Document.OffsetToPosition(offset - length);
            }
        }

        internal void SelectAll()
        {
            int last = Document.TotalNumberOfLines - 1;
            TextLocation end = new TextLocation(Document.GetLineSegment(last).Length, last);
            selectionManager.SetSelection(new TextLocation(0, 0), end);
            caret.Position = end;
        }

        /// <summary>The leading blanks of the caret line, which a new line gets.</summary>
        private string Indentation()
        {
            LineSegment line = Document.GetLineSegment(caret.Line);
            int end = line.Offset;
            int limit = Math.Min(line.Offset + line.Length, caret.Offset);
            while (end < limit && (Document.GetCharAt(end) == ' ' || Document.GetCharAt(end) == '\t'))
            {
                end++;
            }
            return Document.GetText(line.Offset, end - line.Offset);
        }

        private void AfterCaretMove()
        {
            motherTextAreaControl.ScrollToCaret();
            Invalidate();
        }

        /// <summary>Moves the caret; with Shift the selection grows from the old position, else it is dropped.</summary>
        private void MoveCaret(TextLocation newPosition, bool extend)
        {
            TextLocation old = caret.Position;
            caret.Position = newPosition;
            if (extend)
            {
                selectionManager.ExtendSelection(old, caret.Position);
            }
            else if (AutoClearSelection || !selectionManager.HasSomethingSelected)
            {
                selectionManager.ClearSelection();
            }
            AfterCaretMove();
        }

        private TextLocation LineMove(int lines)
        {
            int line = Math.Max(0, Math.Min(caret.Line + lines, Document.TotalNumberOfLines - 1));
            return new TextLocation(ColumnAtX(line, desiredColumn), line);
        }

        private int ColumnAtX(int line, int x)
        {
            LineSegment segment = Document.GetLineSegment(line);
            for (int column = 0; column <= segment.Length; column++)
            {
                if (textView.GetColumnX(line, column) >= x)
                {
                    return column;
                }
            }
            return segment.Length;
        }

        private int WordBoundary(int offset, int direction)
        {
            int length = Document.TextLength;
            if (direction < 0)
            {
                while (offset > 0 && char.IsWhiteSpace(Document.GetCharAt(offset - 1)))
                {
                    offset--;
                }
                while (offset > 0 && !char.IsWhiteSpace(Document.GetCharAt(offset - 1)))
                {
                    offset--;
                }
            }
            else
            {
                while (offset < length && !char.IsWhiteSpace(Document.GetCharAt(offset)))
                {
                    offset++;
                }
                while (offset < length && char.IsWhiteSpace(Document.GetCharAt(offset)))
                {
                    offset++;
                }
            }
            return offset;
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled)
            {
                return;
            }
            bool shift = e.Shift;
            bool control = e.Control;
            bool keepColumn = false;
            switch (e.KeyCode)
            {
                case Keys.Left:
                    {
                        int offset = caret.Offset;
                        int target = control ? WordBoundary(offset, -1) : Math.Max(0, offset - 1);
                        if (!control && target > 0 && Document.GetCharAt(target) == '\n' && Document.GetCharAt(target - 1) == '\r')
                        {
                            target--;
                        }
                        MoveCaret(Document.OffsetToPosition(target), shift);
                        break;
                    }
                case Keys.Right:
                    {
                        int offset = caret.Offset;
                        int target = control ? WordBoundary(offset, 1) : Math.Min(Document.TextLength, offset + 1);
                        if (!control && offset < Document.TextLength && Document.GetCharAt(offset) == '\r' && target < Document.TextLength && Document.GetCharAt(target) == '\n')
                        {
                            target++;
                        }
                        MoveCaret(Document.OffsetToPosition(target), shift);
                        break;
                    }
                case Keys.Up:
                    MoveCaret(LineMove(-1), shift);
                    keepColumn = true;
                    break;
                case Keys.Down:
                    MoveCaret(LineMove(1), shift);
                    keepColumn = true;
                    break;
                case Keys.PageUp:
                    MoveCaret(LineMove(-Math.Max(1, VisibleLineCount - 1)), shift);
                    keepColumn = true;
                    break;
                case Keys.PageDown:
                    MoveCaret(LineMove(Math.Max(1, VisibleLineCount - 1)), shift);
                    keepColumn = true;
                    break;
                case Keys.Home:
                    MoveCaret(control ? new TextLocation(0, 0) : new TextLocation(0, caret.Line), shift);
                    break;
                case Keys.End:
                    {
                        int line = control ? Document.TotalNumberOfLines - 1 : caret.Line;
                        MoveCaret(new TextLocation(Document.GetLineSegment(line).Length, line), shift);
                        break;
                    }
                case Keys.Delete:
                    if (shift)
                    {
                        clipboardHandler.Cut(this, EventArgs.Empty);
                    }
                    else
                    {
                        clipboardHandler.Delete(this, EventArgs.Empty);
                    }
                    AfterCaretMove();
                    break;
                case Keys.Back:
                    if (!ReadOnly)
                    {
                        if (DeleteSelection() < 0)
                        {
                            DeleteBackward();
                        }
                        AfterCaretMove();
                    }
                    break;
                case Keys.Enter:
                    InsertString(LineTerminator + Indentation());
                    break;
                case Keys.Tab:
                    InsertString("\t");
                    break;
                case Keys.Insert:
                    if (shift)
                    {
                        clipboardHandler.Paste(this, EventArgs.Empty);
                    }
                    else if (control)
                    {
                        clipboardHandler.Copy(this, EventArgs.Empty);
                    }
                    else
                    {
                        caret.CaretMode = caret.CaretMode == CaretMode.InsertMode ? CaretMode.OverwriteMode : CaretMode.InsertMode;
                        Invalidate();
                    }
                    break;
                case Keys.A:
                case Keys.C:
                case Keys.X:
                case Keys.V:
                case Keys.Z:
                case Keys.Y:
                    if (!control || e.Alt)
                    {
                        return;
                    }
                    switch (e.KeyCode)
                    {
                        case Keys.A: SelectAll(); break;
                        case Keys.C: clipboardHandler.Copy(this, EventArgs.Empty); break;
                        case Keys.X: clipboardHandler.Cut(this, EventArgs.Empty); break;
                        case Keys.V: clipboardHandler.Paste(this, EventArgs.Empty); break;
                        case Keys.Z: motherTextEditorControl.Undo(); break;
                        case Keys.Y: motherTextEditorControl.Redo(); break;
                    }
                    AfterCaretMove();
                    break;
                default:
                    return;
            }
            if (!keepColumn)
            {
                SetDesiredColumn();
            }
            e.Handled = true;
            e.SuppressKeyPress = e.KeyCode != Keys.Enter && e.KeyCode != Keys.Tab && e.KeyCode != Keys.Back;
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            motherTextEditorControl.RaiseKeyPress(e);
            if (!e.Handled && e.KeyChar >= ' ' && e.KeyChar != (char)127)
            {
                InsertChar(e.KeyChar);
                SetDesiredColumn();
                e.Handled = true;
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            motherTextEditorControl.SetActiveTextAreaControl(motherTextAreaControl);
            if (e.Button == MouseButtons.Left && e.X >= textView.DrawingPosition.Left)
            {
                TextLocation p = textView.GetLogicalPosition(e.X, e.Y);
                MoveCaret(p, (ModifierKeys & Keys.Shift) == Keys.Shift);
                SetDesiredColumn();
                dragging = true;
            }
            motherTextAreaControl.RaiseMouseDown(e);
            motherTextEditorControl.RaiseMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (dragging && e.Button == MouseButtons.Left)
            {
                TextLocation p = textView.GetLogicalPosition(e.X, e.Y);
                if (p != caret.Position)
                {
                    MoveCaret(p, true);
                }
            }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            dragging = false;
        }

        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
            int offset = caret.Offset;
            LineSegment line = Document.GetLineSegment(caret.Line);
            int start = offset;
            int end = offset;
            while (start > line.Offset && !char.IsWhiteSpace(Document.GetCharAt(start - 1)))
            {
                start--;
            }
            while (end < line.Offset + line.Length && !char.IsWhiteSpace(Document.GetCharAt(end)))
            {
                end++;
            }
            if (end > start)
            {
                selectionManager.SetSelection(Document.OffsetToPosition(start), Document.OffsetToPosition(end));
                caret.Position = Document.OffsetToPosition(end);
            }
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            motherTextAreaControl.RaiseClick(e);
            motherTextEditorControl.RaiseClick(e);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            motherTextAreaControl.RaiseMouseClick(e);
            motherTextEditorControl.RaiseMouseClick(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            int lines = -e.Delta / 120 * SystemInformation.MouseWheelScrollLines;
            if (lines == 0)
            {
                lines = e.Delta > 0 ? -1 : (e.Delta < 0 ? 1 : 0);
            }
            motherTextAreaControl.SetFirstLine(firstVisibleLine + lines, true);
            motherTextEditorControl.RaiseMouseWheel(e);
        }
    }
}
