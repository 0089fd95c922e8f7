using System;
using System.Configuration;
using System.Drawing;
using System.Net;
using System.Windows.Forms;

namespace GARDENOR
{
    /// <summary>
    /// Activates a licence on the licence web server: sends the machine id, the program code and
    /// the licence number, and closes with OK only when the server accepts. The server's address
    /// is the setting LicenseServer (appSettings); without it nothing can be activated.
    /// </summary>
    public class frmActivate : Form
    {
        private readonly TextBox txtLicNr = new TextBox();
        private readonly Label lblStatus = new Label();

        public int id { get; set; }

        public int prg { get; set; }

        public frmActivate()
        {
            Text = "License activation";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(400, 110);
            Label lbl = new Label { Text = "License Nr.", Location = new Point(12, 15), AutoSize = true };
            txtLicNr.Name = "txtLicNr";
            txtLicNr.Location = new Point(100, 12);
            txtLicNr.Width = 288;
            lblStatus.Name = "lblStatus";
            lblStatus.Location = new Point(12, 44);
            lblStatus.Size = new Size(376, 20);
            Button btnActivate = new Button { Name = "btnActivate", Text = "Activate", Location = new Point(232, 76) };
            btnActivate.Click += btnActivate_Click;
            Button btnCancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(313, 76) };
            Controls.AddRange(new Control[] { lbl, txtLicNr, lblStatus, btnActivate, btnCancel });
            AcceptButton = btnActivate;
            CancelButton = btnCancel;
        }

        public static string Server
        {
            get { return ConfigurationSettings.AppSettings["LicenseServer"]; }
        }

        private void btnActivate_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(Server))
            {
                lblStatus.Text = "No license server set.";
                return;
            }
            try
            {
                using (WebClient wc = new WebClient())
                {
                    string url = Server.TrimEnd('/') + "/activate?id=" + id.ToString() + "&prg=" + prg.ToString() + "&lic=" + Uri.EscapeDataString(txtLicNr.Text);
                    if (wc.DownloadString(url).Trim() == "OK")
                    {
                        DialogResult = DialogResult.OK;
                        return;
                    }
                }
                lblStatus.Text = "The license server did not accept the activation.";
            }
            catch (WebException ex)
            {
                lblStatus.Text = "The license server refused: " + ex.Message;
            }
        }
    }
}
