/*
 * A completion dialog shows a success message, a local link and a link that opens an external help
 * page. Load and link-launch failures are written to the program log instead of raised, so the
 * dialog still works without an icon or a browser. The OK button closes it with DialogResult.OK.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;

namespace WebManager
{
    public class frmSuccess : DevExpress.XtraEditors.XtraForm
    {
        private System.ComponentModel.IContainer components;
        private DevExpress.XtraEditors.PanelControl pnlMain;
        /// <summary>
        /// Public, unlike most controls here, so code outside the form can reach it.
        /// </summary>
        public DevExpress.XtraEditors.HyperLinkEdit hyperLinkLocal;
        private DevExpress.XtraEditors.HyperLinkEdit hyperLinkPublic;
        private DevExpress.XtraEditors.LabelControl lblLocal;
        private DevExpress.XtraEditors.LabelControl lblPublic;
        private DevExpress.XtraEditors.LabelControl lblSuccess;
        private DevExpress.XtraEditors.SimpleButton btnOK;
        /// <summary>
        /// Public but hidden from InitializeComponent onward.
        /// </summary>
        public DevExpress.XtraEditors.TextEdit txtLocal;

        public frmSuccess()
        {
            InitializeComponent();
        }

        private void frmSuccess_Load(object sender, EventArgs e)
        {
            try
            {
                // A failed icon load is only logged, so the form still opens.
                Program.LoadApplicationIcon(this);
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        private void hyperLinkPublic_OpenLink(object sender, DevExpress.XtraEditors.Controls.OpenLinkEventArgs e)
        {
            // Marking the event handled stops the editor's own link action, so only the process
            // below opens the page.
            e.Handled = true;
            Process p = new Process
            {
                StartInfo =
                {
                    FileName = "https://www.vendor.example/redir/shared/WebConfig.redir.html",
                    Verb = "open",
                    WindowStyle = ProcessWindowStyle.Normal
                }
            };
            try
            {
                // A launch failure is logged, not shown to the user.
                p.Start();
            }
            catch (Exception ex)
            {
                Program.WriteLog(ex.ToString());
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            // Setting DialogResult closes a modal form; AcceptButton makes Enter do the same.
            DialogResult = DialogResult.OK;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmSuccess));
            this.pnlMain = new DevExpress.XtraEditors.PanelControl();
            this.txtLocal = new DevExpress.XtraEditors.TextEdit();
            this.hyperLinkLocal = new DevExpress.XtraEditors.HyperLinkEdit();
            this.hyperLinkPublic = new DevExpress.XtraEditors.HyperLinkEdit();
            this.lblLocal = new DevExpress.XtraEditors.LabelControl();
            this.lblPublic = new DevExpress.XtraEditors.LabelControl();
            this.lblSuccess = new DevExpress.XtraEditors.LabelControl();
            this.btnOK = new DevExpress.XtraEditors.SimpleButton();
            ((System.ComponentModel.ISupportInitialize)(this.pnlMain)).BeginInit();
            this.pnlMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtLocal.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.hyperLinkLocal.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.hyperLinkPublic.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlMain
            // 
            this.pnlMain.Controls.Add(this.txtLocal);
            this.pnlMain.Controls.Add(this.hyperLinkLocal);
            this.pnlMain.Controls.Add(this.hyperLinkPublic);
            this.pnlMain.Controls.Add(this.lblLocal);
            this.pnlMain.Controls.Add(this.lblPublic);
            this.pnlMain.Controls.Add(this.lblSuccess);
            this.pnlMain.Location = new System.Drawing.Point(12, 12);
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Size = new System.Drawing.Size(433, 211);
            this.pnlMain.TabIndex = 0;
            // 
            // txtLocal
            // 
            this.txtLocal.Location = new System.Drawing.Point(27, 114);
            this.txtLocal.Name = "txtLocal";
            this.txtLocal.Size = new System.Drawing.Size(273, 20);
            this.txtLocal.TabIndex = 3;
            this.txtLocal.Visible = false;
            // 
            // hyperLinkLocal
            // 
            this.hyperLinkLocal.EditValue = "http://localhost";
            this.hyperLinkLocal.Location = new System.Drawing.Point(23, 89);
            this.hyperLinkLocal.Name = "hyperLinkLocal";
            this.hyperLinkLocal.Properties.AllowFocused = false;
            this.hyperLinkLocal.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.hyperLinkLocal.Properties.Appearance.Options.UseBackColor = true;
            this.hyperLinkLocal.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.hyperLinkLocal.Size = new System.Drawing.Size(405, 18);
            this.hyperLinkLocal.TabIndex = 0;
            // 
            // hyperLinkPublic
            // 
            this.hyperLinkPublic.EditValue = "Configuring Access From The Internet";
            this.hyperLinkPublic.Location = new System.Drawing.Point(232, 168);
            this.hyperLinkPublic.Name = "hyperLinkPublic";
            this.hyperLinkPublic.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.hyperLinkPublic.Properties.Appearance.Options.UseBackColor = true;
            this.hyperLinkPublic.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.hyperLinkPublic.Size = new System.Drawing.Size(196, 18);
            this.hyperLinkPublic.TabIndex = 1;
            this.hyperLinkPublic.OpenLink += new DevExpress.XtraEditors.Controls.OpenLinkEventHandler(this.hyperLinkPublic_OpenLink);
            // 
            // lblLocal
            // 
            this.lblLocal.Appearance.Options.UseTextOptions = true;
            this.lblLocal.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.lblLocal.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top;
            this.lblLocal.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblLocal.Location = new System.Drawing.Point(23, 57);
            this.lblLocal.Name = "lblLocal";
            this.lblLocal.Size = new System.Drawing.Size(392, 26);
            this.lblLocal.TabIndex = 2;
            this.lblLocal.Text = "Your web application is now available at the following location within your local" +
    " network:";
            // 
            // lblPublic
            // 
            this.lblPublic.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblPublic.Location = new System.Drawing.Point(23, 171);
            this.lblPublic.Name = "lblPublic";
            this.lblPublic.Size = new System.Drawing.Size(392, 13);
            this.lblPublic.TabIndex = 1;
            this.lblPublic.Text = "To access from outside your network see:";
            // 
            // lblSuccess
            // 
            this.lblSuccess.Appearance.Font = new System.Drawing.Font("Tahoma", 18F);
            this.lblSuccess.Appearance.Options.UseFont = true;
            this.lblSuccess.Location = new System.Drawing.Point(23, 13);
            this.lblSuccess.Name = "lblSuccess";
            this.lblSuccess.Size = new System.Drawing.Size(91, 29);
            this.lblSuccess.TabIndex = 0;
            this.lblSuccess.Text = "Success!";
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(367, 229);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(78, 25);
            this.btnOK.TabIndex = 1;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // frmSuccess
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(457, 263);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.pnlMain);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmSuccess";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Installation completed";
            this.Load += new System.EventHandler(this.frmSuccess_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pnlMain)).EndInit();
            this.pnlMain.ResumeLayout(false);
            this.pnlMain.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtLocal.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.hyperLinkLocal.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.hyperLinkPublic.Properties)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
