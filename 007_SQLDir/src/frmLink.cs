using System;
using System.Drawing;
using System.Windows.Forms;

namespace SQLDir
{
    /// <summary>
    /// Picks a file to link to a catalogue entry. The kind (document, picture, drawing) decides
    /// the folder the file browser starts in; LinkFile is the chosen file, Prefix the kind's token.
    /// </summary>
    public class frmLink : Form
    {
        private readonly string[] folders;
        private readonly string[] prefixes = { "$doc$", "$pic$", "$drawing$" };
        private readonly RadioButton[] rbKinds = new RadioButton[3];
        private readonly TextBox txtLink = new TextBox();

        public frmLink(string file, string docs, string pics, string drawings)
        {
            folders = new[] { docs, pics, drawings };
            Text = "Länka fil till " + System.IO.Path.GetFileName(file);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            string[] names = { "Dokument", "Bild", "Ritning" };
            for (int i = 0; i < 3; i++)
            {
                rbKinds[i] = new RadioButton { Name = "rb" + names[i], Text = names[i], Location = new Point(12 + i * 110, 12), AutoSize = true };
                Controls.Add(rbKinds[i]);
            }
            rbKinds[0].Checked = true;
            txtLink.Name = "txtLink";
            txtLink.Location = new Point(12, 42);
            txtLink.Width = 330;
            Button btnBrowse = new Button { Name = "btnBrowse", Text = "...", Location = new Point(348, 41), Width = 30 };
            btnBrowse.Click += btnBrowse_Click;
            Button btnOK = new Button { Name = "btnOK", Text = "OK", DialogResult = DialogResult.OK, Location = new Point(222, 76) };
            Button btnCancel = new Button { Name = "btnCancel", Text = "Avbryt", DialogResult = DialogResult.Cancel, Location = new Point(303, 76) };
            Controls.AddRange(new Control[] { txtLink, btnBrowse, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            ClientSize = new Size(390, 110);
        }

        private int Kind
        {
            get
            {
                for (int i = 0; i < 3; i++)
                {
                    if (rbKinds[i].Checked) return i;
                }
                return 0;
            }
        }

        public string LinkFile
        {
            get { return txtLink.Text; }
            set { txtLink.Text = value ?? string.Empty; }
        }

        public string Prefix
        {
            get { return prefixes[Kind]; }
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            OpenFileDialog dlg = new OpenFileDialog();
            dlg.InitialDirectory = folders[Kind];
            if (dlg.ShowDialog(this) == DialogResult.OK)
            {
                txtLink.Text = dlg.FileName;
            }
        }
    }
}
