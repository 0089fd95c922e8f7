using System;
using System.Drawing;
using System.Windows.Forms;
using GARDENOR;

namespace SQLDir
{
    /// <summary>
    /// The catalogue's own settings in ncedit32.ini (the per-user file when UserSettings is on):
    /// the viewers started for each kind of file ([Database] ...path, 0 = that program, 1 = the
    /// shell), the database folder, the common root and whether the search word is kept.
    /// </summary>
    public class frmSettings : Form
    {
        private static readonly string[,] Keys =
        {
            { "Editpath", "NcEdit", "0", "NC-program" },
            { "Visdocpath", "DocEdit", "0", "Dokument" },
            { "Visbildpath", "PicEdit", "0", "Bilder" },
            { "DrawingsEditPath", "DrawingsEdit", "1", "Ritningar" },
        };

        private readonly cSettings settings;
        private readonly TextBox[] txtPaths = new TextBox[4];
        private readonly CheckBox[] chkShell = new CheckBox[4];
        private readonly TextBox txtDBPath = new TextBox();
        private readonly TextBox txtRoot = new TextBox();
        private readonly CheckBox chkRemember = new CheckBox();

        public frmSettings()
        {
            settings = new cSettings(frmSQLDIR.SettingsFile());
            Text = "Inställningar";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            int y = 12;
            for (int i = 0; i < 4; i++)
            {
                Controls.Add(new Label { Text = Keys[i, 3], Location = new Point(12, y + 3), AutoSize = true });
                txtPaths[i] = new TextBox { Name = "txt" + Keys[i, 0], Location = new Point(120, y), Width = 300 };
                txtPaths[i].Text = settings.ReadString("Database", Keys[i, 0], "");
                chkShell[i] = new CheckBox { Name = "chk" + Keys[i, 1], Text = "Skal", Location = new Point(430, y), AutoSize = true };
                chkShell[i].Checked = settings.ReadInteger("Database", Keys[i, 1], int.Parse(Keys[i, 2])) == 1;
                Controls.Add(txtPaths[i]);
                Controls.Add(chkShell[i]);
                y += 28;
            }
            Controls.Add(new Label { Text = "Databasmapp", Location = new Point(12, y + 3), AutoSize = true });
            txtDBPath.Name = "txtDBPath";
            txtDBPath.Location = new Point(120, y);
            txtDBPath.Width = 300;
            txtDBPath.Text = settings.ReadString("Database", "DBPath", frmSQLDIR.NcEditPath());
            Controls.Add(txtDBPath);
            y += 28;
            Controls.Add(new Label { Text = "Rotmapp", Location = new Point(12, y + 3), AutoSize = true });
            txtRoot.Name = "txtRoot";
            txtRoot.Location = new Point(120, y);
            txtRoot.Width = 300;
            txtRoot.Text = settings.ReadString("Database", "CommonRootPath", "C:\\ncprog");
            Controls.Add(txtRoot);
            y += 28;
            chkRemember.Name = "chkRemember";
            chkRemember.Text = "Kom ihåg sökord";
            chkRemember.Location = new Point(120, y);
            chkRemember.AutoSize = true;
            chkRemember.Checked = settings.ReadBool("Settings", "RememberSearch", false);
            Controls.Add(chkRemember);
            y += 34;
            Button btnOK = new Button { Name = "btnOK", Text = "OK", DialogResult = DialogResult.OK, Location = new Point(332, y) };
            Button btnCancel = new Button { Name = "btnCancel", Text = "Avbryt", DialogResult = DialogResult.Cancel, Location = new Point(413, y) };
            btnOK.Click += btnOK_Click;
            Controls.Add(btnOK);
            Controls.Add(btnCancel);
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            ClientSize = new Size(500, y + 35);
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            for (int i = 0; i < 4; i++)
            {
                settings.WriteString("Database", Keys[i, 0], txtPaths[i].Text);
                settings.WriteInteger("Database", Keys[i, 1], chkShell[i].Checked ? 1 : 0);
            }
            settings.WriteString("Database", "DBPath", txtDBPath.Text);
            settings.WriteString("Database", "CommonRootPath", txtRoot.Text);
            settings.WriteBool("Settings", "RememberSearch", chkRemember.Checked);
        }
    }
}
