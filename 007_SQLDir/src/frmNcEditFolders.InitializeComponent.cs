/*
 * Builds the folder-settings dialog: a toolbar with a machine drop-down, a group with three folder
 * text boxes that each have a browse button, and a bottom bar with save and close buttons.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace SQLDir
{
    public partial class frmNcEditFolders : Form
    {
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Releases the components container only when disposing is true, then lets the base form
        /// finish.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmNcEditFolders));
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.tsddbMachines = new System.Windows.Forms.ToolStripDropDownButton();
            this.maskin1ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.gbDbDirFolder = new System.Windows.Forms.GroupBox();
            this.btnDrawingsFolder = new System.Windows.Forms.Button();
            this.Label19 = new System.Windows.Forms.Label();
            this.Label21 = new System.Windows.Forms.Label();
            this.txtDocFolder = new System.Windows.Forms.TextBox();
            this.txtDrawingFolder = new System.Windows.Forms.TextBox();
            this.btnDocumentFolder = new System.Windows.Forms.Button();
            this.btnImageFolder = new System.Windows.Forms.Button();
            this.txtImageFolder = new System.Windows.Forms.TextBox();
            this.Label20 = new System.Windows.Forms.Label();
            this.pnlDialog = new System.Windows.Forms.Panel();
            this.panel4 = new System.Windows.Forms.Panel();
            this.btnOK = new DevComponents.DotNetBar.ButtonX();
            this.panel3 = new System.Windows.Forms.Panel();
            this.btnCancel = new DevComponents.DotNetBar.ButtonX();
            this.folderBrowserDialog1 = new System.Windows.Forms.FolderBrowserDialog();
            this.toolStrip1.SuspendLayout();
            this.gbDbDirFolder.SuspendLayout();
            this.pnlDialog.SuspendLayout();
            this.panel4.SuspendLayout();
            this.panel3.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStrip1
            // 
            this.toolStrip1.AutoSize = false;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsddbMachines,
            this.toolStripSeparator1});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(596, 35);
            this.toolStrip1.TabIndex = 7;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // tsddbMachines
            // 
            this.tsddbMachines.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.tsddbMachines.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.maskin1ToolStripMenuItem});
            this.tsddbMachines.Image = ((System.Drawing.Image)(resources.GetObject("tsddbMachines.Image")));
            this.tsddbMachines.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsddbMachines.Name = "tsddbMachines";
            this.tsddbMachines.Size = new System.Drawing.Size(58, 32);
            this.tsddbMachines.Text = "Maskin";
            // 
            // maskin1ToolStripMenuItem
            // 
            this.maskin1ToolStripMenuItem.Name = "maskin1ToolStripMenuItem";
            this.maskin1ToolStripMenuItem.Size = new System.Drawing.Size(121, 22);
            this.maskin1ToolStripMenuItem.Text = "Maskin 1";
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 35);
            // 
            // gbDbDirFolder
            // 
            this.gbDbDirFolder.Controls.Add(this.btnDrawingsFolder);
            this.gbDbDirFolder.Controls.Add(this.Label19);
            this.gbDbDirFolder.Controls.Add(this.Label21);
            this.gbDbDirFolder.Controls.Add(this.txtDocFolder);
            this.gbDbDirFolder.Controls.Add(this.txtDrawingFolder);
            this.gbDbDirFolder.Controls.Add(this.btnDocumentFolder);
            this.gbDbDirFolder.Controls.Add(this.btnImageFolder);
            this.gbDbDirFolder.Controls.Add(this.txtImageFolder);
            this.gbDbDirFolder.Controls.Add(this.Label20);
            this.gbDbDirFolder.Dock = System.Windows.Forms.DockStyle.Top;
            this.gbDbDirFolder.Location = new System.Drawing.Point(0, 35);
            this.gbDbDirFolder.Name = "gbDbDirFolder";
            this.gbDbDirFolder.Size = new System.Drawing.Size(596, 180);
            this.gbDbDirFolder.TabIndex = 31;
            this.gbDbDirFolder.TabStop = false;
            this.gbDbDirFolder.Text = "DbDir mappar";
            // 
            // btnDrawingsFolder
            // 
            this.btnDrawingsFolder.Location = new System.Drawing.Point(536, 139);
            this.btnDrawingsFolder.Name = "btnDrawingsFolder";
            this.btnDrawingsFolder.Size = new System.Drawing.Size(29, 23);
            this.btnDrawingsFolder.TabIndex = 28;
            this.btnDrawingsFolder.Text = "...";
            this.btnDrawingsFolder.UseVisualStyleBackColor = true;
            this.btnDrawingsFolder.Click += new System.EventHandler(this.btnDrawingsFolder_Click);
            // 
            // Label19
            // 
            this.Label19.AutoSize = true;
            this.Label19.Location = new System.Drawing.Point(16, 30);
            this.Label19.Name = "Label19";
            this.Label19.Size = new System.Drawing.Size(85, 13);
            this.Label19.TabIndex = 21;
            this.Label19.Text = "Dokumentmapp:";
            // 
            // Label21
            // 
            this.Label21.AutoSize = true;
            this.Label21.Location = new System.Drawing.Point(16, 120);
            this.Label21.Name = "Label21";
            this.Label21.Size = new System.Drawing.Size(74, 13);
            this.Label21.TabIndex = 27;
            this.Label21.Text = "Ritningsmapp:";
            // 
            // txtDocFolder
            // 
            this.txtDocFolder.Location = new System.Drawing.Point(19, 49);
            this.txtDocFolder.Name = "txtDocFolder";
            this.txtDocFolder.Size = new System.Drawing.Size(511, 20);
            this.txtDocFolder.TabIndex = 20;
            this.txtDocFolder.TextChanged += new System.EventHandler(this.SettingsChanged);
            // 
            // txtDrawingFolder
            // 
            this.txtDrawingFolder.Location = new System.Drawing.Point(19, 139);
            this.txtDrawingFolder.Name = "txtDrawingFolder";
            this.txtDrawingFolder.Size = new System.Drawing.Size(511, 20);
            this.txtDrawingFolder.TabIndex = 26;
            this.txtDrawingFolder.TextChanged += new System.EventHandler(this.SettingsChanged);
            // 
            // btnDocumentFolder
            // 
            this.btnDocumentFolder.Location = new System.Drawing.Point(536, 49);
            this.btnDocumentFolder.Name = "btnDocumentFolder";
            this.btnDocumentFolder.Size = new System.Drawing.Size(29, 23);
            this.btnDocumentFolder.TabIndex = 22;
            this.btnDocumentFolder.Text = "...";
            this.btnDocumentFolder.UseVisualStyleBackColor = true;
            this.btnDocumentFolder.Click += new System.EventHandler(this.btnDocumentFolder_Click);
            // 
            // btnImageFolder
            // 
            this.btnImageFolder.Location = new System.Drawing.Point(536, 94);
            this.btnImageFolder.Name = "btnImageFolder";
            this.btnImageFolder.Size = new System.Drawing.Size(29, 23);
            this.btnImageFolder.TabIndex = 25;
            this.btnImageFolder.Text = "...";
            this.btnImageFolder.UseVisualStyleBackColor = true;
            this.btnImageFolder.Click += new System.EventHandler(this.btnImageFolder_Click);
            // 
            // txtImageFolder
            // 
            this.txtImageFolder.Location = new System.Drawing.Point(19, 94);
            this.txtImageFolder.Name = "txtImageFolder";
            this.txtImageFolder.Size = new System.Drawing.Size(511, 20);
            this.txtImageFolder.TabIndex = 23;
            this.txtImageFolder.TextChanged += new System.EventHandler(this.SettingsChanged);
            // 
            // Label20
            // 
            this.Label20.AutoSize = true;
            this.Label20.Location = new System.Drawing.Point(16, 75);
            this.Label20.Name = "Label20";
            this.Label20.Size = new System.Drawing.Size(53, 13);
            this.Label20.TabIndex = 24;
            this.Label20.Text = "Bildmapp:";
            // 
            // pnlDialog
            // 
            this.pnlDialog.BackColor = System.Drawing.Color.Transparent;
            this.pnlDialog.Controls.Add(this.panel4);
            this.pnlDialog.Controls.Add(this.panel3);
            this.pnlDialog.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlDialog.Location = new System.Drawing.Point(0, 239);
            this.pnlDialog.Name = "pnlDialog";
            this.pnlDialog.Size = new System.Drawing.Size(596, 42);
            this.pnlDialog.TabIndex = 44;
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.btnOK);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Right;
            this.panel4.Location = new System.Drawing.Point(424, 0);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(86, 42);
            this.panel4.TabIndex = 2;
            // 
            // btnOK
            // 
            this.btnOK.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnOK.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.btnOK.Enabled = false;
            this.btnOK.Location = new System.Drawing.Point(5, 10);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.btnOK.TabIndex = 0;
            this.btnOK.Text = "Spara";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // panel3
            // 
            this.panel3.BackColor = System.Drawing.Color.Transparent;
            this.panel3.Controls.Add(this.btnCancel);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Right;
            this.panel3.Location = new System.Drawing.Point(510, 0);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(86, 42);
            this.panel3.TabIndex = 1;
            // 
            // btnCancel
            // 
            this.btnCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton;
            this.btnCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnCancel.Location = new System.Drawing.Point(6, 10);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007;
            this.btnCancel.TabIndex = 0;
            this.btnCancel.Text = "Stäng";
            // 
            // frmNcEditFolders
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(596, 281);
            this.Controls.Add(this.pnlDialog);
            this.Controls.Add(this.gbDbDirFolder);
            this.Controls.Add(this.toolStrip1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "frmNcEditFolders";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Maskinmappar";
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.gbDbDirFolder.ResumeLayout(false);
            this.gbDbDirFolder.PerformLayout();
            this.pnlDialog.ResumeLayout(false);
            this.panel4.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        
        
    }
}
