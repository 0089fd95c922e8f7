using DevComponents.DotNetBar;
namespace SQLDir
{
    partial class frmNcEditFolders
    {
       
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripDropDownButton tsddbMachines;
        private System.Windows.Forms.ToolStripMenuItem maskin1ToolStripMenuItem;
        internal System.Windows.Forms.GroupBox gbDbDirFolder;
        internal System.Windows.Forms.Button btnDrawingsFolder;
        internal System.Windows.Forms.Label Label19;
        internal System.Windows.Forms.Label Label21;
        internal System.Windows.Forms.TextBox txtDocFolder;
        internal System.Windows.Forms.TextBox txtDrawingFolder;
        internal System.Windows.Forms.Button btnDocumentFolder;
        internal System.Windows.Forms.Button btnImageFolder;
        internal System.Windows.Forms.TextBox txtImageFolder;
        internal System.Windows.Forms.Label Label20;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.Panel pnlDialog;
        private System.Windows.Forms.Panel panel4;
        private ButtonX btnOK;
        private System.Windows.Forms.Panel panel3;
        private DevComponents.DotNetBar.ButtonX btnCancel;
        private System.Windows.Forms.FolderBrowserDialog folderBrowserDialog1;
        
    }
}
