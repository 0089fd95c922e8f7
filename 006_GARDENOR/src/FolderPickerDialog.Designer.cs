partial class FolderPickerDialog
{
    private System.ComponentModel.IContainer components = null;

    private ExpTreeLib.ExpTree expTree;
    private System.Windows.Forms.Panel pnlBottom;
    private System.Windows.Forms.Panel pnlLabel;
    private System.Windows.Forms.Panel pnlLeft;
    private System.Windows.Forms.Button btnLeft;
    private System.Windows.Forms.Panel pnlRight;
    private System.Windows.Forms.Button btnSel;
    private System.Windows.Forms.Button btnCancel;
    private System.Windows.Forms.Label lblAdd;

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        System.Windows.Forms.TreeNode treeNode1 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode2 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096649), 11, 11, new System.Windows.Forms.TreeNode[] { treeNode1 });
        System.Windows.Forms.TreeNode treeNode3 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode4 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096636), 12, 12, new System.Windows.Forms.TreeNode[] { treeNode3 });
        System.Windows.Forms.TreeNode treeNode5 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode6 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096600), 13, 13, new System.Windows.Forms.TreeNode[] { treeNode5 });
        System.Windows.Forms.TreeNode treeNode7 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode8 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096584), 14, 14, new System.Windows.Forms.TreeNode[] { treeNode7 });
        System.Windows.Forms.TreeNode treeNode9 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode10 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096586), 15, 15, new System.Windows.Forms.TreeNode[] { treeNode9 });
        System.Windows.Forms.TreeNode treeNode11 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096572), 16, 16);
        System.Windows.Forms.TreeNode treeNode12 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode13 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096554), 1, 17, new System.Windows.Forms.TreeNode[] { treeNode12 });
        System.Windows.Forms.TreeNode treeNode14 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode15 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096537), 1, 17, new System.Windows.Forms.TreeNode[] { treeNode14 });
        System.Windows.Forms.TreeNode treeNode16 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode17 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096526), 1, 17, new System.Windows.Forms.TreeNode[] { treeNode16 });
        System.Windows.Forms.TreeNode treeNode18 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode19 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096481), 1, 17, new System.Windows.Forms.TreeNode[] { treeNode18 });
        System.Windows.Forms.TreeNode treeNode20 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode21 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096467), 1, 17, new System.Windows.Forms.TreeNode[] { treeNode20 });
        System.Windows.Forms.TreeNode treeNode22 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096463), 1, 17);
        System.Windows.Forms.TreeNode treeNode23 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096436), 1, 17);
        System.Windows.Forms.TreeNode treeNode24 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode25 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096417), 1, 17, new System.Windows.Forms.TreeNode[] { treeNode24 });
        System.Windows.Forms.TreeNode treeNode26 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096405), 1, 17);
        System.Windows.Forms.TreeNode treeNode27 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096399), 1, 17);
        System.Windows.Forms.TreeNode treeNode28 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode29 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096360), 1, 17, new System.Windows.Forms.TreeNode[] { treeNode28 });
        System.Windows.Forms.TreeNode treeNode30 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode31 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096361), 1, 17, new System.Windows.Forms.TreeNode[] { treeNode30 });
        System.Windows.Forms.TreeNode treeNode32 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096347), 1, 17);
        System.Windows.Forms.TreeNode treeNode33 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096333), 1, 17);
        System.Windows.Forms.TreeNode treeNode34 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode35 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096310), 1, 17, new System.Windows.Forms.TreeNode[] { treeNode34 });
        System.Windows.Forms.TreeNode treeNode36 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode37 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096315), 18, 18, new System.Windows.Forms.TreeNode[] { treeNode36 });
        System.Windows.Forms.TreeNode treeNode38 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096643));
        System.Windows.Forms.TreeNode treeNode39 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096300), 18, 18, new System.Windows.Forms.TreeNode[] { treeNode38 });
        System.Windows.Forms.TreeNode treeNode40 = new System.Windows.Forms.TreeNode(StringResources.GetResourceString(-753096282), 10, 10, new System.Windows.Forms.TreeNode[] {
            treeNode2, treeNode4, treeNode6, treeNode8, treeNode10, treeNode11, treeNode13, treeNode15,
            treeNode17, treeNode19, treeNode21, treeNode22, treeNode23, treeNode25, treeNode26, treeNode27,
            treeNode29, treeNode31, treeNode32, treeNode33, treeNode35, treeNode37, treeNode39 });
        this.pnlBottom = new System.Windows.Forms.Panel();
        this.pnlLeft = new System.Windows.Forms.Panel();
        this.btnLeft = new System.Windows.Forms.Button();
        this.pnlRight = new System.Windows.Forms.Panel();
        this.btnSel = new System.Windows.Forms.Button();
        this.btnCancel = new System.Windows.Forms.Button();
        this.pnlLabel = new System.Windows.Forms.Panel();
        this.expTree = new ExpTreeLib.ExpTree();
        this.lblAdd = new System.Windows.Forms.Label();
        this.pnlBottom.SuspendLayout();
        this.pnlLeft.SuspendLayout();
        this.pnlRight.SuspendLayout();
        this.pnlLabel.SuspendLayout();
        this.SuspendLayout();
        // 
        // pnlBottom
        // 
        this.pnlBottom.Controls.Add(this.pnlLeft);
        this.pnlBottom.Controls.Add(this.pnlRight);
        this.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
        this.pnlBottom.Location = new System.Drawing.Point(0, 361);
        this.pnlBottom.Name = StringResources.GetResourceString(-753106763);
        this.pnlBottom.Size = new System.Drawing.Size(449, 48);
        this.pnlBottom.TabIndex = 1;
        // 
        // pnlLeft
        // 
        this.pnlLeft.Controls.Add(this.btnLeft);
        this.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left;
        this.pnlLeft.Location = new System.Drawing.Point(0, 0);
        this.pnlLeft.Name = StringResources.GetResourceString(-753096268);
        this.pnlLeft.Size = new System.Drawing.Size(149, 48);
        this.pnlLeft.TabIndex = 1;
        // 
        // btnLeft
        // 
        this.btnLeft.Location = new System.Drawing.Point(10, 13);
        this.btnLeft.Name = StringResources.GetResourceString(-753096253);
        this.btnLeft.Size = new System.Drawing.Size(116, 23);
        this.btnLeft.TabIndex = 0;
        this.btnLeft.Text = StringResources.GetResourceString(-753096216);
        this.btnLeft.UseVisualStyleBackColor = true;
        // 
        // pnlRight
        // 
        this.pnlRight.Controls.Add(this.btnSel);
        this.pnlRight.Controls.Add(this.btnCancel);
        this.pnlRight.Dock = System.Windows.Forms.DockStyle.Right;
        this.pnlRight.Location = new System.Drawing.Point(249, 0);
        this.pnlRight.Name = StringResources.GetResourceString(-753106546);
        this.pnlRight.Size = new System.Drawing.Size(200, 48);
        this.pnlRight.TabIndex = 0;
        // 
        // btnSel
        // 
        this.btnSel.Location = new System.Drawing.Point(32, 13);
        this.btnSel.Name = StringResources.GetResourceString(-753103012);
        this.btnSel.Size = new System.Drawing.Size(75, 23);
        this.btnSel.TabIndex = 1;
        this.btnSel.Text = StringResources.GetResourceString(-753103284);
        this.btnSel.UseVisualStyleBackColor = true;
        this.btnSel.Click += new System.EventHandler(this.BtnSelClick);
        // 
        // btnCancel
        // 
        this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
        this.btnCancel.Location = new System.Drawing.Point(113, 13);
        this.btnCancel.Name = StringResources.GetResourceString(-753103001);
        this.btnCancel.Size = new System.Drawing.Size(75, 23);
        this.btnCancel.TabIndex = 0;
        this.btnCancel.Text = StringResources.GetResourceString(-753102985);
        this.btnCancel.UseVisualStyleBackColor = true;
        this.btnCancel.Click += new System.EventHandler(this.BtnCancelClick);
        // 
        // pnlLabel
        // 
        this.pnlLabel.Controls.Add(this.lblAdd);
        this.pnlLabel.Dock = System.Windows.Forms.DockStyle.Top;
        this.pnlLabel.Location = new System.Drawing.Point(0, 0);
        this.pnlLabel.Name = StringResources.GetResourceString(-753096196);
        this.pnlLabel.Size = new System.Drawing.Size(449, 52);
        this.pnlLabel.TabIndex = 2;
        // 
        // expTree
        // 
        this.expTree.AllowDrag = false;
        this.expTree.AllowDrop = true;
        this.expTree.Cursor = System.Windows.Forms.Cursors.Default;
        this.expTree.Dock = System.Windows.Forms.DockStyle.Fill;
        this.expTree.Location = new System.Drawing.Point(0, 52);
        this.expTree.Name = StringResources.GetResourceString(-753095165);
        this.expTree.Padding = new System.Windows.Forms.Padding(10, 5, 10, 5);
        treeNode1.Name = string.Empty;
        treeNode1.Text = StringResources.GetResourceString(-753096643);
        treeNode2.ImageIndex = 11;
        treeNode2.Name = string.Empty;
        treeNode2.SelectedImageIndex = 11;
        treeNode2.Text = StringResources.GetResourceString(-753096649);
        treeNode3.Name = string.Empty;
        treeNode3.Text = StringResources.GetResourceString(-753096643);
        treeNode4.ImageIndex = 12;
        treeNode4.Name = string.Empty;
        treeNode4.SelectedImageIndex = 12;
        treeNode4.Text = StringResources.GetResourceString(-753096636);
        treeNode5.Name = string.Empty;
        treeNode5.Text = StringResources.GetResourceString(-753096643);
        treeNode6.ImageIndex = 13;
        treeNode6.Name = string.Empty;
        treeNode6.SelectedImageIndex = 13;
        treeNode6.Text = StringResources.GetResourceString(-753096600);
        treeNode7.Name = string.Empty;
        treeNode7.Text = StringResources.GetResourceString(-753096643);
        treeNode8.ImageIndex = 14;
        treeNode8.Name = string.Empty;
        treeNode8.SelectedImageIndex = 14;
        treeNode8.Text = StringResources.GetResourceString(-753096584);
        treeNode9.Name = string.Empty;
        treeNode9.Text = StringResources.GetResourceString(-753096643);
        treeNode10.ImageIndex = 15;
        treeNode10.Name = string.Empty;
        treeNode10.SelectedImageIndex = 15;
        treeNode10.Text = StringResources.GetResourceString(-753096586);
        treeNode11.ImageIndex = 16;
        treeNode11.Name = string.Empty;
        treeNode11.SelectedImageIndex = 16;
        treeNode11.Text = StringResources.GetResourceString(-753096572);
        treeNode12.Name = string.Empty;
        treeNode12.Text = StringResources.GetResourceString(-753096643);
        treeNode13.ImageIndex = 1;
        treeNode13.Name = string.Empty;
        treeNode13.SelectedImageIndex = 17;
        treeNode13.Text = StringResources.GetResourceString(-753096554);
        treeNode14.Name = string.Empty;
        treeNode14.Text = StringResources.GetResourceString(-753096643);
        treeNode15.ImageIndex = 1;
        treeNode15.Name = string.Empty;
        treeNode15.SelectedImageIndex = 17;
        treeNode15.Text = StringResources.GetResourceString(-753096537);
        treeNode16.Name = string.Empty;
        treeNode16.Text = StringResources.GetResourceString(-753096643);
        treeNode17.ImageIndex = 1;
        treeNode17.Name = string.Empty;
        treeNode17.SelectedImageIndex = 17;
        treeNode17.Text = StringResources.GetResourceString(-753096526);
        treeNode18.Name = string.Empty;
        treeNode18.Text = StringResources.GetResourceString(-753096643);
        treeNode19.ImageIndex = 1;
        treeNode19.Name = string.Empty;
        treeNode19.SelectedImageIndex = 17;
        treeNode19.Text = StringResources.GetResourceString(-753096481);
        treeNode20.Name = string.Empty;
        treeNode20.Text = StringResources.GetResourceString(-753096643);
        treeNode21.ImageIndex = 1;
        treeNode21.Name = string.Empty;
        treeNode21.SelectedImageIndex = 17;
        treeNode21.Text = StringResources.GetResourceString(-753096467);
        treeNode22.ImageIndex = 1;
        treeNode22.Name = string.Empty;
        treeNode22.SelectedImageIndex = 17;
        treeNode22.Text = StringResources.GetResourceString(-753096463);
        treeNode23.ImageIndex = 1;
        treeNode23.Name = string.Empty;
        treeNode23.SelectedImageIndex = 17;
        treeNode23.Text = StringResources.GetResourceString(-753096436);
        treeNode24.Name = string.Empty;
        treeNode24.Text = StringResources.GetResourceString(-753096643);
        treeNode25.ImageIndex = 1;
        treeNode25.Name = string.Empty;
        treeNode25.SelectedImageIndex = 17;
        treeNode25.Text = StringResources.GetResourceString(-753096417);
        treeNode26.ImageIndex = 1;
        treeNode26.Name = string.Empty;
        treeNode26.SelectedImageIndex = 17;
        treeNode26.Text = StringResources.GetResourceString(-753096405);
        treeNode27.ImageIndex = 1;
        treeNode27.Name = string.Empty;
        treeNode27.SelectedImageIndex = 17;
        treeNode27.Text = StringResources.GetResourceString(-753096399);
        treeNode28.Name = string.Empty;
        treeNode28.Text = StringResources.GetResourceString(-753096643);
        treeNode29.ImageIndex = 1;
        treeNode29.Name = string.Empty;
        treeNode29.SelectedImageIndex = 17;
        treeNode29.Text = StringResources.GetResourceString(-753096360);
        treeNode30.Name = string.Empty;
        treeNode30.Text = StringResources.GetResourceString(-753096643);
        treeNode31.ImageIndex = 1;
        treeNode31.Name = string.Empty;
        treeNode31.SelectedImageIndex = 17;
        treeNode31.Text = StringResources.GetResourceString(-753096361);
        treeNode32.ImageIndex = 1;
        treeNode32.Name = string.Empty;
        treeNode32.SelectedImageIndex = 17;
        treeNode32.Text = StringResources.GetResourceString(-753096347);
        treeNode33.ImageIndex = 1;
        treeNode33.Name = string.Empty;
        treeNode33.SelectedImageIndex = 17;
        treeNode33.Text = StringResources.GetResourceString(-753096333);
        treeNode34.Name = string.Empty;
        treeNode34.Text = StringResources.GetResourceString(-753096643);
        treeNode35.ImageIndex = 1;
        treeNode35.Name = string.Empty;
        treeNode35.SelectedImageIndex = 17;
        treeNode35.Text = StringResources.GetResourceString(-753096310);
        treeNode36.Name = string.Empty;
        treeNode36.Text = StringResources.GetResourceString(-753096643);
        treeNode37.ImageIndex = 18;
        treeNode37.Name = string.Empty;
        treeNode37.SelectedImageIndex = 18;
        treeNode37.Text = StringResources.GetResourceString(-753096315);
        treeNode38.Name = string.Empty;
        treeNode38.Text = StringResources.GetResourceString(-753096643);
        treeNode39.ImageIndex = 18;
        treeNode39.Name = string.Empty;
        treeNode39.SelectedImageIndex = 18;
        treeNode39.Text = StringResources.GetResourceString(-753096300);
        treeNode40.ImageIndex = 10;
        treeNode40.Name = string.Empty;
        treeNode40.SelectedImageIndex = 10;
        treeNode40.Text = StringResources.GetResourceString(-753096282);
        this.expTree.SelectedNode = treeNode40;
        this.expTree.SelectPath = StringResources.GetResourceString(-753095152);
        this.expTree.ShowRootLines = false;
        this.expTree.Size = new System.Drawing.Size(449, 309);
        this.expTree.TabIndex = 0;
        // 
        // lblAdd
        // 
        this.lblAdd.Dock = System.Windows.Forms.DockStyle.Fill;
        this.lblAdd.Location = new System.Drawing.Point(0, 0);
        this.lblAdd.Name = StringResources.GetResourceString(-753095103);
        this.lblAdd.Padding = new System.Windows.Forms.Padding(10, 5, 10, 5);
        this.lblAdd.Size = new System.Drawing.Size(449, 52);
        this.lblAdd.TabIndex = 0;
        // 
        // FolderPickerDialog
        // 
        this.AcceptButton = this.btnSel;
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.CancelButton = this.btnCancel;
        this.ClientSize = new System.Drawing.Size(449, 409);
        this.Controls.Add(this.expTree);
        this.Controls.Add(this.pnlBottom);
        this.Controls.Add(this.pnlLabel);
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.Name = StringResources.GetResourceString(-753095084);
        this.ShowIcon = false;
        this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
        this.Text = StringResources.GetResourceString(-753091889);
        this.Shown += new System.EventHandler(this.FormShown);
        this.pnlBottom.ResumeLayout(false);
        this.pnlLeft.ResumeLayout(false);
        this.pnlRight.ResumeLayout(false);
        this.pnlLabel.ResumeLayout(false);
        this.ResumeLayout(false);
    }
}
