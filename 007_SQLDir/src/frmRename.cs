using System;
using System.Drawing;
using System.Windows.Forms;

namespace SQLDir
{
    /// <summary>Asks for a new name of a file or folder; Filename holds the name without folder.</summary>
    public class frmRename : Form
    {
        private readonly TextBox txtFilename = new TextBox();

        public frmRename()
        {
            Text = "Byt namn";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(360, 80);
            Label lbl = new Label { Text = "Nytt namn", Location = new Point(12, 15), AutoSize = true };
            txtFilename.Name = "txtFilename";
            txtFilename.Location = new Point(90, 12);
            txtFilename.Width = 258;
            Button btnOK = new Button { Name = "btnOK", Text = "OK", DialogResult = DialogResult.OK, Location = new Point(192, 45) };
            Button btnCancel = new Button { Name = "btnCancel", Text = "Avbryt", DialogResult = DialogResult.Cancel, Location = new Point(273, 45) };
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            Controls.AddRange(new Control[] { lbl, txtFilename, btnOK, btnCancel });
        }

        public string Filename
        {
            get { return txtFilename.Text; }
            set { txtFilename.Text = value ?? string.Empty; }
        }
    }
}
