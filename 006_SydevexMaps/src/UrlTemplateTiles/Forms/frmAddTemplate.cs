/*
 * Modal dialog that collects a name and a URL template; the caller reads both properties once it
 * closes with OK.
 */
namespace Sydevex.Maps.UrlTemplateTiles.Forms
{
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// Asks for the name and the URL template of a new entry
    /// </summary>
    public class frmAddTemplate : Form
    {
        private Label lblTemplateName;
        private Label lblTemplate;
        private TextBox txtTemplateName;
        private TextBox txtTemplate;
        private Button btnOk;
        private Button btnCancel;

        public frmAddTemplate()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Name the user typed
        /// </summary>
        public string templatename
        {
            // Reads and writes the text box directly, without trimming or validation; setting it
            // before ShowDialog pre-fills the field.
            get { return txtTemplateName.Text; }
            set { txtTemplateName.Text = value; }
        }

        /// <summary>
        /// URL template the user typed
        /// </summary>
        public string template
        {
            // Same as templatename: the raw text typed, which may be empty.
            get { return txtTemplate.Text; }
            set { txtTemplate.Text = value; }
        }

        private void InitializeComponent()
        {
            this.lblTemplateName = new Label();
            this.lblTemplate = new Label();
            this.txtTemplateName = new TextBox();
            this.txtTemplate = new TextBox();
            this.btnOk = new Button();
            this.btnCancel = new Button();
            this.SuspendLayout();
            // 
            // lblTemplateName
            // 
            this.lblTemplateName.AutoSize = true;
            this.lblTemplateName.Location = new Point(12, 15);
            this.lblTemplateName.Name = "lblTemplateName";
            this.lblTemplateName.Text = "Ονομασία";
            // 
            // txtTemplateName
            // 
            this.txtTemplateName.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtTemplateName.Location = new Point(90, 12);
            this.txtTemplateName.Name = "txtTemplateName";
            this.txtTemplateName.Size = new Size(382, 20);
            this.txtTemplateName.TabIndex = 0;
            // 
            // lblTemplate
            // 
            this.lblTemplate.AutoSize = true;
            this.lblTemplate.Location = new Point(12, 41);
            this.lblTemplate.Name = "lblTemplate";
            this.lblTemplate.Text = "Πρότυπο";
            // 
            // txtTemplate
            // 
            this.txtTemplate.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.txtTemplate.Location = new Point(90, 38);
            this.txtTemplate.Name = "txtTemplate";
            this.txtTemplate.Size = new Size(382, 20);
            this.txtTemplate.TabIndex = 1;
            // 
            // btnOk
            // 
            this.btnOk.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnOk.DialogResult = DialogResult.OK;
            this.btnOk.Location = new Point(316, 70);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new Size(75, 25);
            this.btnOk.TabIndex = 2;
            this.btnOk.Text = "OK";
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.Location = new Point(397, 70);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(75, 25);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "Άκυρο";
            // 
            // frmAddTemplate
            // 
            this.AcceptButton = this.btnOk;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new Size(484, 105);
            this.Controls.Add(this.lblTemplateName);
            this.Controls.Add(this.txtTemplateName);
            this.Controls.Add(this.lblTemplate);
            this.Controls.Add(this.txtTemplate);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmAddTemplate";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Νέο πρότυπο";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
