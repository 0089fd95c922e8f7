// Stand-in for the ICSharpCode.TextEditor library (customised build), which can't be had here.
// The editor control on Windows Forms: one document shown in one or two views (split), options,
// undo/redo, file load/save in a given encoding, printing, and the events the program handles.
// Own code written from the program's calls; only the members it uses.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using ICSharpCode.TextEditor.Document;

namespace ICSharpCode.TextEditor
{
    /// <summary>The options, document and file handling shared by the editor control.</summary>
    public abstract class TextEditorControlBase : UserControl
    {
        private readonly IDocument document = new DefaultDocument();
        private Encoding encoding = new UTF8Encoding(false);
        private int updateLevel;
        private bool showLineNumbers = true;
        private bool isIconBarVisible;

        protected TextEditorControlBase()
        {
            document.DocumentChanged += OnDocumentChanged;
            base.BackColor = SystemColors.Window;
            base.ForeColor = SystemColors.WindowText;
            base.Font = new Font(FontFamily.GenericMonospace, 10f);
        }

        [Browsable(false)]
        public IDocument Document
        {
            get { return document; }
        }

        [Browsable(false)]
        public abstract TextAreaControl ActiveTextAreaControl { get; }

        internal abstract IEnumerable<TextAreaControl> TextAreaControls { get; }

        public override string Text
        {
            get { return document.TextContent; }
            set { document.TextContent = value ?? string.Empty; }
        }

        /// <summary>True once the text has changed; the program clears it when it has stored the text.</summary>
        public bool IsDirty { get; set; }

        public bool IsReadOnly
        {
            get { return document.ReadOnly; }
            set { document.ReadOnly = value; }
        }

        public Encoding Encoding
        {
            get { return encoding; }
            set { encoding = value; }
        }

        public bool EnableUndo
        {
            get { return document.UndoStack.CanUndo; }
        }

        public bool ShowLineNumbers
        {
            get { return showLineNumbers; }
            set
            {
                showLineNumbers = value;
                OptionsChanged();
            }
        }

        public bool IsIconBarVisible
        {
            get { return isIconBarVisible; }
            set
            {
                isIconBarVisible = value;
                OptionsChanged();
            }
        }

        // Display options that are stored only; this stand-in draws no marks for them.
        public bool ShowSpaces { get; set; }
        public bool ShowTabs { get; set; }
        public bool ShowEOLMarkers { get; set; }
        public bool ShowBackgroundLines { get; set; }
        public bool ShowHRuler { get; set; }
        public bool ShowVRuler { get; set; }
        public LineViewerStyle LineViewerStyle { get; set; }

        public IndentStyle IndentStyle { get; set; }

        public bool IsInUpdate
        {
            get { return updateLevel > 0; }
        }

        /// <summary>Holds back repainting until the matching EndUpdate.</summary>
        public void BeginUpdate()
        {
            updateLevel++;
        }

        public void EndUpdate()
        {
            if (updateLevel > 0)
            {
                updateLevel--;
            }
            if (updateLevel == 0)
            {
                OptionsChanged();
            }
        }

        public void Undo()
        {
            if (document.ReadOnly)
            {
                return;
            }
            int offset = document.UndoStack.Undo();
            PlaceCaret(offset);
        }

        public void Redo()
        {
            if (document.ReadOnly)
            {
                return;
            }
            int offset = document.UndoStack.Redo();
            PlaceCaret(offset);
        }

        private void PlaceCaret(int offset)
        {
            if (offset >= 0 && ActiveTextAreaControl != null)
            {
                ActiveTextAreaControl.Caret.Position = document.OffsetToPosition(Math.Min(offset, document.TextLength));
                ActiveTextAreaControl.ScrollToCaret();
            }
        }

        public void LoadFile(string fileName)
        {
            LoadFile(fileName, true, true);
        }

        /// <summary>
        /// Reads the file. With autodetectEncoding the encoding comes from a byte order mark, else
        /// UTF-8 when the bytes are valid UTF-8, else code page 1252; without it the current
        /// Encoding is used. The encoding found becomes the control's Encoding.
        /// </summary>
        public void LoadFile(string fileName, bool autoLoadHighlighting, bool autodetectEncoding)
        {
            byte[] bytes = File.ReadAllBytes(fileName);
            Encoding enc = autodetectEncoding ? DetectEncoding(bytes) : encoding;
            int preamble = PreambleLength(bytes, enc);
            string text = enc.GetString(bytes, preamble, bytes.Length - preamble);
            encoding = enc;
            BeginUpdate();
            document.TextContent = text;
            foreach (TextAreaControl area in TextAreaControls)
            {
                area.Caret.Position = new TextLocation(0, 0);
                area.ScrollTo(0);
            }
            EndUpdate();
        }

        /// <summary>Writes the text in the current Encoding (with its byte order mark, if it has one).</summary>
        public void SaveFile(string fileName)
        {
            using (FileStream stream = new FileStream(fileName, FileMode.Create, FileAccess.Write))
            {
                byte[] preamble = encoding.GetPreamble();
                stream.Write(preamble, 0, preamble.Length);
                byte[] bytes = encoding.GetBytes(document.TextContent);
                stream.Write(bytes, 0, bytes.Length);
            }
        }

        private static Encoding DetectEncoding(byte[] bytes)
        {
            if (bytes.Length >= 3 && bytes[0] == 0xEF && bytes[1] == 0xBB && bytes[2] == 0xBF)
            {
                return new UTF8Encoding(true);
            }
            if (bytes.Length >= 2 && bytes[0] == 0xFF && bytes[1] == 0xFE)
            {
                return Encoding.Unicode;
            }
            if (bytes.Length >= 2 && bytes[0] == 0xFE && bytes[1] == 0xFF)
            {
                return Encoding.BigEndianUnicode;
            }
            try
            {
                new UTF8Encoding(false, true).GetString(bytes);
                return new UTF8Encoding(false);
            }
            catch (ArgumentException)
            {
                return Encoding.GetEncoding(1252);
            }
        }

        private static int PreambleLength(byte[] bytes, Encoding enc)
        {
            byte[] preamble = enc.GetPreamble();
            if (preamble.Length == 0 || bytes.Length < preamble.Length)
            {
                return 0;
            }
            for (int i = 0; i < preamble.Length; i++)
            {
                if (bytes[i] != preamble[i])
                {
                    return 0;
                }
            }
            return preamble.Length;
        }

        private void OnDocumentChanged(object sender, EventArgs e)
        {
            IsDirty = true;
            foreach (TextAreaControl area in TextAreaControls)
            {
                area.TextArea.DocumentChanged();
            }
            if (!IsInUpdate)
            {
                OptionsChanged();
            }
            OnTextChanged(EventArgs.Empty);
        }

        /// <summary>Relays and updates the views after a change of text or options.</summary>
        internal void OptionsChanged()
        {
            if (IsInUpdate)
            {
                return;
            }
            foreach (TextAreaControl area in TextAreaControls)
            {
                area.UpdateScrollBars();
                area.TextArea.Invalidate();
            }
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            OptionsChanged();
        }

        /// <summary>The control's context menu opens on its text areas as well.</summary>
        protected override void OnContextMenuStripChanged(EventArgs e)
        {
            base.OnContextMenuStripChanged(e);
            foreach (TextAreaControl area in TextAreaControls)
            {
                area.TextArea.ContextMenuStrip = ContextMenuStrip;
            }
        }

        // Events raised on the control on behalf of its text areas.
        internal void RaiseScroll(ScrollEventArgs e)
        {
            OnScroll(e);
        }

        internal void RaiseKeyPress(KeyPressEventArgs e)
        {
            OnKeyPress(e);
        }

        internal void RaiseClick(EventArgs e)
        {
            OnClick(e);
        }

        internal void RaiseMouseClick(MouseEventArgs e)
        {
            OnMouseClick(e);
        }

        internal void RaiseMouseWheel(MouseEventArgs e)
        {
            OnMouseWheel(e);
        }

        internal void RaiseMouseDown(MouseEventArgs e)
        {
            OnMouseDown(e);
        }

        internal virtual void RaiseCaretPositionChanged(TextAreaControl source)
        {
        }

        // ColorLine and DrawWord handlers are held here, so every view of the document uses them.
        internal TextView.ColorLineHandler colorLineHandlers;
        internal TextView.DrawWordHandler drawWordHandlers;
    }

    /// <summary>The editor control: a document in a text area, which Split and Divide show twice.</summary>
    public class TextEditorControl : TextEditorControlBase
    {
        private readonly TextAreaControl primaryTextArea;
        private TextAreaControl secondaryTextArea;
        private SplitContainer splitContainer;
        private TextAreaControl activeTextAreaControl;
        private PrintDocument printDocument;
        private int printLine;

        public TextEditorControl()
        {
            primaryTextArea = new TextAreaControl(this);
            primaryTextArea.Dock = DockStyle.Fill;
            activeTextAreaControl = primaryTextArea;
            Controls.Add(primaryTextArea);
        }

        /// <summary>Raised when the caret of a view moves.</summary>
        public event EventHandler CaretPositionChanged;

        public override TextAreaControl ActiveTextAreaControl
        {
            get { return activeTextAreaControl; }
        }

        internal override IEnumerable<TextAreaControl> TextAreaControls
        {
            get
            {
                // Empty while the base constructor runs, before the first view exists.
                if (primaryTextArea != null)
                {
                    yield return primaryTextArea;
                }
                if (secondaryTextArea != null)
                {
                    yield return secondaryTextArea;
                }
            }
        }

        internal void SetActiveTextAreaControl(TextAreaControl area)
        {
            activeTextAreaControl = area;
        }

        internal override void RaiseCaretPositionChanged(TextAreaControl source)
        {
            EventHandler handler = CaretPositionChanged;
            if (handler != null)
            {
                handler(this, EventArgs.Empty);
            }
        }

        /// <summary>Shows a second view below the first, or removes it when the view is split.</summary>
        public void Split()
        {
            if (secondaryTextArea != null)
            {
                NoSplit();
            }
            else
            {
                MakeSplit(Orientation.Horizontal);
            }
        }

        /// <summary>Shows a second view beside the first (or turns a split below into one beside).</summary>
        public void Divide()
        {
            if (splitContainer != null && splitContainer.Orientation == Orientation.Vertical)
            {
                return;
            }
            NoSplit();
            MakeSplit(Orientation.Vertical);
        }

        /// <summary>Removes the second view.</summary>
        public void NoSplit()
        {
            if (secondaryTextArea == null)
            {
                return;
            }
            SuspendLayout();
            splitContainer.Panel1.Controls.Remove(primaryTextArea);
            Controls.Remove(splitContainer);
            TextAreaControl old = secondaryTextArea;
            secondaryTextArea = null;
            splitContainer.Dispose();
            old.Dispose();
            splitContainer = null;
            Controls.Add(primaryTextArea);
            activeTextAreaControl = primaryTextArea;
            ResumeLayout();
        }

        private void MakeSplit(Orientation orientation)
        {
            SuspendLayout();
            Controls.Remove(primaryTextArea);
            splitContainer = new SplitContainer();
            splitContainer.Orientation = orientation;
            splitContainer.Dock = DockStyle.Fill;
            splitContainer.Size = ClientSize;
            splitContainer.SplitterDistance = Math.Max(1, (orientation == Orientation.Horizontal ? ClientSize.Height : ClientSize.Width) / 2);
            secondaryTextArea = new TextAreaControl(this);
            secondaryTextArea.Dock = DockStyle.Fill;
            secondaryTextArea.TextArea.ContextMenuStrip = ContextMenuStrip;
            splitContainer.Panel1.Controls.Add(primaryTextArea);
            splitContainer.Panel2.Controls.Add(secondaryTextArea);
            Controls.Add(splitContainer);
            secondaryTextArea.Caret.Position = primaryTextArea.Caret.Position;
            secondaryTextArea.ScrollTo(primaryTextArea.TextArea.FirstVisibleLine);
            ResumeLayout();
        }

        /// <summary>Prints the text, one line per row, over as many pages as it takes.</summary>
        [Browsable(false)]
        public PrintDocument PrintDocument
        {
            get
            {
                if (printDocument == null)
                {
                    printDocument = new PrintDocument();
                    printDocument.BeginPrint += (s, e) => printLine = 0;
                    printDocument.PrintPage += OnPrintPage;
                }
                return printDocument;
            }
        }

        private void OnPrintPage(object sender, PrintPageEventArgs e)
        {
            float y = e.MarginBounds.Top;
            float height = Font.GetHeight(e.Graphics);
            while (printLine < Document.TotalNumberOfLines && y + height <= e.MarginBounds.Bottom)
            {
                string line = Document.GetText(Document.GetLineSegment(printLine)).Replace("\t", "    ");
                e.Graphics.DrawString(line, Font, Brushes.Black, e.MarginBounds.Left, y);
                y += height;
                printLine++;
            }
            e.HasMorePages = printLine < Document.TotalNumberOfLines;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && printDocument != null)
            {
                printDocument.Dispose();
                printDocument = null;
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>One view of the document: the text area with its scroll bars.</summary>
    public class TextAreaControl : Panel
    {
        private readonly TextEditorControl motherTextEditorControl;
        private readonly TextArea textArea;
        private readonly VScrollBar vScrollBar = new VScrollBar();
        private readonly HScrollBar hScrollBar = new HScrollBar();
        private bool settingScroll;

        public TextAreaControl(TextEditorControl motherTextEditorControl)
        {
            this.motherTextEditorControl = motherTextEditorControl;
            textArea = new TextArea(motherTextEditorControl, this);
            textArea.Dock = DockStyle.Fill;
            vScrollBar.Dock = DockStyle.Right;
            hScrollBar.Dock = DockStyle.Bottom;
            vScrollBar.ValueChanged += (s, e) =>
            {
                textArea.FirstVisibleLine = vScrollBar.Value;
            };
            vScrollBar.Scroll += (s, e) =>
            {
                textArea.FirstVisibleLine = e.NewValue;
                motherTextEditorControl.RaiseScroll(e);
            };
            hScrollBar.ValueChanged += (s, e) => textArea.HorizontalOffset = hScrollBar.Value;
            // The fill control is added first, so the scroll bars are docked before it.
            Controls.Add(textArea);
            Controls.Add(hScrollBar);
            Controls.Add(vScrollBar);
            textArea.Caret.PositionChanged += (s, e) => motherTextEditorControl.RaiseCaretPositionChanged(this);
        }

        public TextArea TextArea
        {
            get { return textArea; }
        }

        public IDocument Document
        {
            get { return motherTextEditorControl.Document; }
        }

        public Caret Caret
        {
            get { return textArea.Caret; }
        }

        public SelectionManager SelectionManager
        {
            get { return textArea.SelectionManager; }
        }

        public VScrollBar VScrollBar
        {
            get { return vScrollBar; }
        }

        /// <summary>Scrolls so that the caret line is visible.</summary>
        public void ScrollToCaret()
        {
            int line = Caret.Line;
            int first = textArea.FirstVisibleLine;
            int visible = Math.Max(1, textArea.VisibleLineCount);
            if (line < first)
            {
                SetFirstLine(line, true);
            }
            else if (line >= first + visible)
            {
                SetFirstLine(line - visible + 1, true);
            }
            int x = textArea.TextView.GetColumnX(Caret.Line, Caret.Column);
            int width = Math.Max(1, textArea.TextView.DrawingPosition.Width);
            if (x < hScrollBar.Value)
            {
                SetHorizontal(x);
            }
            else if (x > hScrollBar.Value + width - 8)
            {
                SetHorizontal(x - width + 8);
            }
        }

        /// <summary>Scrolls so that the line is visible, near the top when it is off screen.</summary>
        public void ScrollTo(int line)
        {
            int first = textArea.FirstVisibleLine;
            int visible = Math.Max(1, textArea.VisibleLineCount);
            if (line < first || line >= first + visible)
            {
                SetFirstLine(line, true);
            }
        }

        private void SetHorizontal(int x)
        {
            x = Math.Max(hScrollBar.Minimum, Math.Min(x, hScrollBar.Maximum));
            hScrollBar.Value = x;
        }

        /// <summary>Moves the first visible line; with raise, the control's Scroll event tells the program.</summary>
        internal void SetFirstLine(int line, bool raise)
        {
            UpdateScrollBars();
            int max = Math.Max(0, Document.TotalNumberOfLines - 1);
            line = Math.Max(0, Math.Min(line, max));
            int old = vScrollBar.Value;
            if (line > vScrollBar.Maximum)
            {
                vScrollBar.Maximum = line;
            }
            vScrollBar.Value = line;
            textArea.FirstVisibleLine = line;
            if (raise && old != line)
            {
                motherTextEditorControl.RaiseScroll(new ScrollEventArgs(ScrollEventType.ThumbPosition, old, line, ScrollOrientation.VerticalScroll));
            }
        }

        /// <summary>The vertical bar counts lines: its value is the first visible line.</summary>
        internal void UpdateScrollBars()
        {
            if (settingScroll)
            {
                return;
            }
            settingScroll = true;
            try
            {
                int visible = Math.Max(1, textArea.VisibleLineCount);
                int lines = Math.Max(1, Document.TotalNumberOfLines);
                vScrollBar.Minimum = 0;
                vScrollBar.LargeChange = visible;
                vScrollBar.SmallChange = 1;
                vScrollBar.Maximum = lines - 1 + visible - 1;
                int width = textArea.TextView.MaximumWidth;
                int view = Math.Max(1, textArea.TextView.DrawingPosition.Width);
                hScrollBar.Minimum = 0;
                hScrollBar.LargeChange = view;
                hScrollBar.SmallChange = Math.Max(1, textArea.TextView.CharWidth);
                hScrollBar.Maximum = Math.Max(view, width + view / 2);
            }
            finally
            {
                settingScroll = false;
            }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            UpdateScrollBars();
        }

        // Events raised on this control on behalf of its text area.
        internal void RaiseClick(EventArgs e)
        {
            OnClick(e);
        }

        internal void RaiseMouseDown(MouseEventArgs e)
        {
            OnMouseDown(e);
        }

        internal void RaiseMouseClick(MouseEventArgs e)
        {
            OnMouseClick(e);
        }
    }
}
