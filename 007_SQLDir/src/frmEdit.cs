using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace SQLDir
{
    /// <summary>
    /// Edits one catalogue entry: its file name and the fields 1..N, each shown under its caption.
    /// The Filename setter takes the full path; the getter gives the (possibly changed) file name
    /// only, which the caller joins to the folder.
    /// </summary>
    public class frmEdit : Form
    {
        private readonly TextBox txtFilename = new TextBox();
        private readonly TableLayoutPanel tblFields = new TableLayoutPanel();
        private readonly List<Label> labels = new List<Label>();
        private readonly List<TextBox> boxes = new List<TextBox>();
        private readonly Button btnOK = new Button();
        private readonly Button btnCancel = new Button();

        public frmEdit()
        {
            Text = "Redigera fält";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(460, 120);

            Label lblFilename = new Label { Text = "Filnamn", Location = new Point(12, 15), AutoSize = true };
            txtFilename.Name = "txtFilename";
            txtFilename.Location = new Point(130, 12);
            txtFilename.Width = 318;

            tblFields.Name = "tblFields";
            tblFields.Location = new Point(12, 42);
            tblFields.Size = new Size(436, 0);
            tblFields.ColumnCount = 2;
            tblFields.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 118));
            tblFields.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 318));

            btnOK.Name = "btnOK";
            btnOK.Text = "OK";
            btnOK.DialogResult = DialogResult.OK;
            btnCancel.Name = "btnCancel";
            btnCancel.Text = "Avbryt";
            btnCancel.DialogResult = DialogResult.Cancel;
            AcceptButton = btnOK;
            CancelButton = btnCancel;

            Controls.Add(lblFilename);
            Controls.Add(txtFilename);
            Controls.Add(tblFields);
            Controls.Add(btnOK);
            Controls.Add(btnCancel);
            LayoutRows();
        }

        public string Filename
        {
            get { return txtFilename.Text; }
            set { txtFilename.Text = Path.GetFileName(value ?? string.Empty); }
        }

        private TextBox Row(int n)
        {
            while (boxes.Count < n)
            {
                Label l = new Label { AutoSize = true, Anchor = AnchorStyles.Left };
                TextBox t = new TextBox { Name = "txtField" + (boxes.Count + 1), Width = 312 };
                tblFields.RowStyles.Add(new RowStyle(SizeType.Absolute, 27));
                tblFields.Controls.Add(l, 0, boxes.Count);
                tblFields.Controls.Add(t, 1, boxes.Count);
                labels.Add(l);
                boxes.Add(t);
            }
            LayoutRows();
            return boxes[n - 1];
        }

        private void LayoutRows()
        {
            tblFields.RowCount = boxes.Count;
            tblFields.Height = boxes.Count * 27;
            int y = tblFields.Bottom + 12;
            btnOK.Location = new Point(292, y);
            btnCancel.Location = new Point(373, y);
            ClientSize = new Size(460, y + btnOK.Height + 12);
        }

        /// <summary>Sets the caption of field n (1-based).</summary>
        public void Field(int n, string caption)
        {
            Row(n);
            labels[n - 1].Text = caption;
        }

        /// <summary>Sets the value of field n (1-based).</summary>
        public void Data(int n, string value)
        {
            Row(n).Text = value ?? string.Empty;
        }

        /// <summary>The value of field n (1-based).</summary>
        public string Data(int n)
        {
            return Row(n).Text;
        }

        /// <summary>All field values, field 1 first.</summary>
        public string[] GetFields()
        {
            string[] fields = new string[boxes.Count];
            for (int i = 0; i < boxes.Count; i++)
            {
                fields[i] = boxes[i].Text;
            }
            return fields;
        }

        /// <summary>Field 1 stands for the entry's name, so locking it also locks the file name.</summary>
        public void EnableField(int n, bool enabled)
        {
            Row(n).ReadOnly = !enabled;
            if (n == 1)
            {
                txtFilename.ReadOnly = !enabled;
            }
        }
    }
}
