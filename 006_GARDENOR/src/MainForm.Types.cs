/*
 * Declares plain data types nested in the main form: a per-document record of file details and
 * metadata, a name-value holder, a split-up command line, a line callback, a text-color pair and a
 * set of edit operations.
 */
using System;
using System.Drawing;
using System.Reflection.Emit;
using System.Windows.Forms;
using cIniFile;
using ICSharpCode.SharpZipLib.Zip;
using ICSharpCode.TextEditor;
using Microsoft.VisualBasic.CompilerServices;

public sealed partial class MainForm : DevComponents.DotNetBar.Office2007RibbonForm {
    /// <summary>
    /// Until assigned, strings stay null, IsChanged false and both dates DateTime.MinValue.
    /// </summary>
    public sealed class DocumentTag {
        public bool IsChanged;
        public string FilePath;
        public string FileName;
        public string Title;
        public string Comment;
        public string Author;
        public string Description;
        public DateTime CreatedAt;
        public DateTime ModifiedAt;
        public IDocumentTab Document;
    }
    public sealed class NamedValue {
        private string name;
        private object value;
        private object tag;

        public string GetName() {
            return name;
        }

        public void SetName(string newName) {
            name = newName;
        }

        public object GetValue() {
            return value;
        }

        public void SetValue(object newValue) {
            value = newValue;
        }

        public object GetTag() {
            return tag;
        }

        public void SetTag(object newTag) {
            tag = newTag;
        }

        /// <summary>
        /// List and combo box controls show the name as the item text.
        /// </summary>
        public override string ToString() {
            return GetName();
        }
    }
    public sealed class CommandParts {
        public string Code;
        public string Prefix;
        public string Suffix;
        public string Argument;
        public string Comment;
        /// <summary>
        /// Only Remainder starts as an empty string; the other parts stay null until set.
        /// </summary>
        public string Remainder = string.Empty;
    }
    private delegate void LineAction(string line);
    /// <summary>
    /// Being a struct, a copied slot changes independently of the stored one.
    /// </summary>
    private struct ColorSlot {
        public string Text;
        public Color Color;
    }
    /// <summary>
    /// Members take the values 0 to 11 in order, so inserting one renumbers those after it.
    /// </summary>
    private enum EditCommand {
        Renumber,
        RemoveBlock,
        Compress,
        Expand,
        ClearAscii,
        ClearInvalid,
        Capitalize,
        RemoveEmpty,
        ShiftValues,
        ToolList,
        ShowXYZ,
        DecimalPoint
    }
}
