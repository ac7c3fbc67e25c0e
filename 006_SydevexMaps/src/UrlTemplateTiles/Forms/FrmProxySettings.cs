/*
 * Shows a modal dialog that edits the proxy settings. The constructor stores the incoming values
 * both in the read-back properties and in the controls, so a cancelled dialog still reports what
 * it was given. The OK click copies the controls back into the properties.
 */
namespace Sydevex.Maps.UrlTemplateTiles.Forms
{
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// Edits the proxy that URL template tiles are fetched through. The values are read back from
    /// the properties after the dialog closes with OK.
    /// </summary>
    public class FrmProxySettings : Form
    {
        private CheckBox chkUseProxy;
        private Label lblAddress;
        private TextBox txtAddress;
        private Label lblPort;
        private NumericUpDown numPort;
        private Label lblUsername;
        private TextBox txtUsername;
        private Label lblPwd;
        private TextBox txtPwd;
        private Button btnOk;
        private Button btnCancel;

        public FrmProxySettings(bool useProxy, string proxyAddress, int proxyPort, string username, string pwd)
        {
            InitializeComponent();
            // Seeding the properties here is what a caller reads after Cancel, because only
            // BtnOk_Click overwrites them.
            UseProxy = useProxy;
            ProxyAddress = proxyAddress;
            ProxyPort = proxyPort;
            Username = username;
            Pwd = pwd;
            chkUseProxy.Checked = useProxy;
            txtAddress.Text = proxyAddress;
            // Clamped because setting NumericUpDown.Value outside 0–65535 throws; for example,
            // 70000 shows as 65535 and -1 shows as 0.
            numPort.Value = Math.Max(numPort.Minimum, Math.Min(numPort.Maximum, proxyPort));
            txtUsername.Text = username;
            txtPwd.Text = pwd;
            EnableFields();
        }

        public bool UseProxy { get; private set; }

        public string ProxyAddress { get; private set; }

        public int ProxyPort { get; private set; }

        public string Username { get; private set; }

        public string Pwd { get; private set; }

        private void ChkUseProxy_CheckedChanged(object sender, EventArgs e)
        {
            EnableFields();
        }

        private void EnableFields()
        {
            // Unchecking only disables the fields; their text is kept and is still copied on OK.
            txtAddress.Enabled = numPort.Enabled = txtUsername.Enabled = txtPwd.Enabled = chkUseProxy.Checked;
        }

        /// <summary>
        /// Runs before the dialog closes with OK, and also when Enter triggers the accept button;
        /// only the address is trimmed.
        /// </summary>
        private void BtnOk_Click(object sender, EventArgs e)
        {
            UseProxy = chkUseProxy.Checked;
            ProxyAddress = txtAddress.Text.Trim();
            ProxyPort = (int)numPort.Value;
            Username = txtUsername.Text;
            Pwd = txtPwd.Text;
        }

        private void InitializeComponent()
        {
            this.chkUseProxy = new CheckBox();
            this.lblAddress = new Label();
            this.txtAddress = new TextBox();
            this.lblPort = new Label();
            this.numPort = new NumericUpDown();
            this.lblUsername = new Label();
            this.txtUsername = new TextBox();
            this.lblPwd = new Label();
            this.txtPwd = new TextBox();
            this.btnOk = new Button();
            this.btnCancel = new Button();
            ((System.ComponentModel.ISupportInitialize)this.numPort).BeginInit();
            this.SuspendLayout();
            // 
            // chkUseProxy
            // 
            this.chkUseProxy.AutoSize = true;
            this.chkUseProxy.Location = new Point(12, 12);
            this.chkUseProxy.Name = "chkUseProxy";
            this.chkUseProxy.TabIndex = 0;
            this.chkUseProxy.Text = "Χρήση proxy";
            this.chkUseProxy.CheckedChanged += new EventHandler(this.ChkUseProxy_CheckedChanged);
            // 
            // lblAddress, txtAddress
            // 
            this.lblAddress.AutoSize = true;
            this.lblAddress.Location = new Point(12, 43);
            this.lblAddress.Name = "lblAddress";
            this.lblAddress.Text = "Διεύθυνση";
            this.txtAddress.Location = new Point(110, 40);
            this.txtAddress.Name = "txtAddress";
            this.txtAddress.Size = new Size(200, 20);
            this.txtAddress.TabIndex = 1;
            // 
            // lblPort, numPort
            // 
            this.lblPort.AutoSize = true;
            this.lblPort.Location = new Point(12, 69);
            this.lblPort.Name = "lblPort";
            this.lblPort.Text = "Θύρα";
            this.numPort.Location = new Point(110, 66);
            this.numPort.Maximum = 65535;
            this.numPort.Minimum = 0;
            this.numPort.Name = "numPort";
            this.numPort.Size = new Size(80, 20);
            this.numPort.TabIndex = 2;
            // 
            // lblUsername, txtUsername
            // 
            this.lblUsername.AutoSize = true;
            this.lblUsername.Location = new Point(12, 95);
            this.lblUsername.Name = "lblUsername";
            this.lblUsername.Text = "Χρήστης";
            this.txtUsername.Location = new Point(110, 92);
            this.txtUsername.Name = "txtUsername";
            this.txtUsername.Size = new Size(200, 20);
            this.txtUsername.TabIndex = 3;
            // 
            // lblPwd, txtPwd
            // 
            this.lblPwd.AutoSize = true;
            this.lblPwd.Location = new Point(12, 121);
            this.lblPwd.Name = "lblPwd";
            this.lblPwd.Text = "Κωδικός";
            this.txtPwd.Location = new Point(110, 118);
            this.txtPwd.Name = "txtPwd";
            this.txtPwd.Size = new Size(200, 20);
            this.txtPwd.TabIndex = 4;
            this.txtPwd.UseSystemPasswordChar = true;
            // 
            // btnOk
            // 
            this.btnOk.DialogResult = DialogResult.OK;
            this.btnOk.Location = new Point(154, 152);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new Size(75, 25);
            this.btnOk.TabIndex = 5;
            this.btnOk.Text = "OK";
            this.btnOk.Click += new EventHandler(this.BtnOk_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.Location = new Point(235, 152);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(75, 25);
            this.btnCancel.TabIndex = 6;
            this.btnCancel.Text = "Άκυρο";
            // 
            // FrmProxySettings
            // 
            this.AcceptButton = this.btnOk;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new Size(324, 189);
            this.Controls.AddRange(new Control[] { this.chkUseProxy, this.lblAddress, this.txtAddress, this.lblPort, this.numPort,
                this.lblUsername, this.txtUsername, this.lblPwd, this.txtPwd, this.btnOk, this.btnCancel });
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmProxySettings";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Ρυθμίσεις proxy";
            ((System.ComponentModel.ISupportInitialize)this.numPort).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
