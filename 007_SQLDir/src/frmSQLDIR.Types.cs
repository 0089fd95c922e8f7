/*
 * Nested types for the form: a record pairing a file name with an int type code and an optional
 * id, enums for file categories, open/save modes and copy/move choices, and delegate signatures
 * for updating panels, labels and tree nodes, one taking a background worker's DoWorkEventArgs.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data.SQLite;
using cIniFile;

namespace SQLDir
{
    public partial class frmSQLDIR
    {

        public class ExtraInfo
        {
            public int Id;
            public int Type;
            public string RealFilename;

            /// <summary>
            /// Id is not set here, so it stays at the int default of 0.
            /// </summary>
            public ExtraInfo(string realFilename, int typ)
            {
                this.RealFilename = realFilename;
                this.Type = typ;
            }

            public ExtraInfo(string realFilename, int typ, int id)
            {
                this.RealFilename = realFilename;
                this.Type = typ;
                this.Id = id;
            }
        }
        public enum Typ
        {
            Nc = 0,
            Doc = 1,
            Pic = 2,
            Drawing = 3
        }
        public enum Modes
        {
            /// <summary>
            /// None and Normal share 0, and Save and ModeDbdir share 2, so ToString on such a value
            /// may return either name.
            /// </summary>
            None = 0,
            Open = 1,
            Save = 2,
            // DbDir.frmDBDIR's names for the same modes: the plain catalogue, and picking a target.
            Normal = None,
            ModeDbdir = Save
        }
        private enum eFileOp
        {
            Copy = 0,
            Move = 1,
            Cancel = 2,
            /// <summary>
            /// NotSet is 3, not 0, so an unassigned eFileOp field holds Copy rather than NotSet.
            /// </summary>
            NotSet = 3
        }
        delegate void SetPanelVisibility(Panel panel, bool Visibility);
        delegate void SetMarkCellMissing(DevComponents.AdvTree.Node node);
        delegate void SetLabelText(Label label, string text);
        delegate void SetUpdateCells(DevComponents.AdvTree.Node node, int index, string text);
        delegate DevComponents.AdvTree.NodeCollection SetGetListViewNodes(DevComponents.AdvTree.AdvTree lvFileView);
        delegate void SetProcessLinks(DevComponents.AdvTree.AdvTree lv, DoWorkEventArgs e);
    }
}
