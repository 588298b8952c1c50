namespace WebManager
{
    partial class frmInstaller
    {
        private System.ComponentModel.IContainer components = null;

        #region Control Variable
        private DevExpress.XtraEditors.PanelControl pnlTop;
        private DevExpress.XtraEditors.PanelControl pnlMain;
        private DevExpress.XtraEditors.LabelControl lblConfig;
        private DevExpress.XtraEditors.PanelControl pnlExistingSite;
        private DevExpress.XtraEditors.LabelControl lblAppName;
        private DevExpress.XtraEditors.LabelControl lblExistSite;
        private DevExpress.XtraEditors.PanelControl pnlNewSite;
        private DevExpress.XtraEditors.TextEdit txtSiteName;
        private DevExpress.XtraEditors.LabelControl lblHostName;
        private DevExpress.XtraEditors.TextEdit txtServerName;
        private DevExpress.XtraEditors.LabelControl lblServerName;
        private DevExpress.XtraEditors.SimpleButton btnNext;
        private DevExpress.XtraEditors.TextEdit txtPortNo;
        private DevExpress.XtraEditors.LabelControl labelControl5;
        internal DevExpress.XtraEditors.LabelControl lblInstruction;
        private DevExpress.XtraEditors.LabelControl lblInstruction1;
        private DevExpress.XtraEditors.LabelControl lblUrl;
        private DevExpress.XtraEditors.PanelControl panelControl1;
        private DevExpress.XtraEditors.PanelControl panelControl2;
        private DevExpress.XtraEditors.LabelControl txtUrl;
        internal DevExpress.XtraEditors.PanelControl pnlExistInstanceNote;
        internal DevExpress.XtraEditors.LabelControl lblExistInstance;
        private DevExpress.XtraEditors.HyperLinkEdit lnkRefresh;
        public DevExpress.XtraEditors.RadioGroup rgExistingWebsite;
        public DevExpress.XtraEditors.RadioGroup rgNewSite;
        public DevExpress.XtraEditors.TextEdit txtApplicationName;
        public DevExpress.XtraEditors.ComboBoxEdit cmbExistingSite;
        private DevExpress.XtraEditors.LabelControl labelControl1;
        public DevExpress.XtraEditors.LabelControl lblNewUrl;
        #endregion 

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmInstaller));
            this.pnlMain = new DevExpress.XtraEditors.PanelControl();
            this.panelControl2 = new DevExpress.XtraEditors.PanelControl();
            this.rgExistingWebsite = new DevExpress.XtraEditors.RadioGroup();
            this.rgNewSite = new DevExpress.XtraEditors.RadioGroup();
            this.pnlNewSite = new DevExpress.XtraEditors.PanelControl();
            this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.lblNewUrl = new DevExpress.XtraEditors.LabelControl();
            this.pnlExistInstanceNote = new DevExpress.XtraEditors.PanelControl();
            this.lblExistInstance = new DevExpress.XtraEditors.LabelControl();
            this.txtPortNo = new DevExpress.XtraEditors.TextEdit();
            this.labelControl5 = new DevExpress.XtraEditors.LabelControl();
            this.txtSiteName = new DevExpress.XtraEditors.TextEdit();
            this.lblHostName = new DevExpress.XtraEditors.LabelControl();
            this.pnlExistingSite = new DevExpress.XtraEditors.PanelControl();
            this.lnkRefresh = new DevExpress.XtraEditors.HyperLinkEdit();
            this.txtUrl = new DevExpress.XtraEditors.LabelControl();
            this.lblUrl = new DevExpress.XtraEditors.LabelControl();
            this.lblInstruction = new DevExpress.XtraEditors.LabelControl();
            this.txtApplicationName = new DevExpress.XtraEditors.TextEdit();
            this.lblAppName = new DevExpress.XtraEditors.LabelControl();
            this.cmbExistingSite = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblExistSite = new DevExpress.XtraEditors.LabelControl();
            this.panelControl1 = new DevExpress.XtraEditors.PanelControl();
            this.lblInstruction1 = new DevExpress.XtraEditors.LabelControl();
            this.txtServerName = new DevExpress.XtraEditors.TextEdit();
            this.lblServerName = new DevExpress.XtraEditors.LabelControl();
            this.btnNext = new DevExpress.XtraEditors.SimpleButton();
            this.lblConfig = new DevExpress.XtraEditors.LabelControl();
            this.pnlTop = new DevExpress.XtraEditors.PanelControl();
            ((System.ComponentModel.ISupportInitialize)(this.pnlMain)).BeginInit();
            this.pnlMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl2)).BeginInit();
            this.panelControl2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.rgExistingWebsite.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgNewSite.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlNewSite)).BeginInit();
            this.pnlNewSite.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pnlExistInstanceNote)).BeginInit();
            this.pnlExistInstanceNote.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtPortNo.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSiteName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlExistingSite)).BeginInit();
            this.pnlExistingSite.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.lnkRefresh.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtApplicationName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cmbExistingSite.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl1)).BeginInit();
            this.panelControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtServerName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).BeginInit();
            this.SuspendLayout();
            // 
            // pnlMain
            // 
            this.pnlMain.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple;
            this.pnlMain.Controls.Add(this.panelControl2);
            this.pnlMain.Controls.Add(this.panelControl1);
            this.pnlMain.Controls.Add(this.btnNext);
            this.pnlMain.Controls.Add(this.lblConfig);
            resources.ApplyResources(this.pnlMain, "pnlMain");
            this.pnlMain.Name = "pnlMain";
            // 
            // panelControl2
            // 
            this.panelControl2.Controls.Add(this.rgExistingWebsite);
            this.panelControl2.Controls.Add(this.rgNewSite);
            this.panelControl2.Controls.Add(this.pnlNewSite);
            this.panelControl2.Controls.Add(this.pnlExistingSite);
            resources.ApplyResources(this.panelControl2, "panelControl2");
            this.panelControl2.Name = "panelControl2";
            // 
            // rgExistingWebsite
            // 
            resources.ApplyResources(this.rgExistingWebsite, "rgExistingWebsite");
            this.rgExistingWebsite.Name = "rgExistingWebsite";
            this.rgExistingWebsite.Properties.Appearance.BackColor = ((System.Drawing.Color)(resources.GetObject("rgExistingWebsite.Properties.Appearance.BackColor")));
            this.rgExistingWebsite.Properties.Appearance.Options.UseBackColor = true;
            this.rgExistingWebsite.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgExistingWebsite.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgExistingWebsite.Properties.Items"), resources.GetString("rgExistingWebsite.Properties.Items1"))});
            this.rgExistingWebsite.SelectedIndexChanged += new System.EventHandler(this.rgExistingWebsite_SelectedIndexChanged);
            // 
            // rgNewSite
            // 
            resources.ApplyResources(this.rgNewSite, "rgNewSite");
            this.rgNewSite.Name = "rgNewSite";
            this.rgNewSite.Properties.Appearance.BackColor = ((System.Drawing.Color)(resources.GetObject("rgNewSite.Properties.Appearance.BackColor")));
            this.rgNewSite.Properties.Appearance.Options.UseBackColor = true;
            this.rgNewSite.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgNewSite.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgNewSite.Properties.Items"), resources.GetString("rgNewSite.Properties.Items1"))});
            this.rgNewSite.SelectedIndexChanged += new System.EventHandler(this.rgNewSite_SelectedIndexChanged);
            // 
            // pnlNewSite
            // 
            this.pnlNewSite.Controls.Add(this.labelControl1);
            this.pnlNewSite.Controls.Add(this.lblNewUrl);
            this.pnlNewSite.Controls.Add(this.pnlExistInstanceNote);
            this.pnlNewSite.Controls.Add(this.txtPortNo);
            this.pnlNewSite.Controls.Add(this.labelControl5);
            this.pnlNewSite.Controls.Add(this.txtSiteName);
            this.pnlNewSite.Controls.Add(this.lblHostName);
            resources.ApplyResources(this.pnlNewSite, "pnlNewSite");
            this.pnlNewSite.Name = "pnlNewSite";
            // 
            // labelControl1
            // 
            resources.ApplyResources(this.labelControl1, "labelControl1");
            this.labelControl1.Name = "labelControl1";
            // 
            // lblNewUrl
            // 
            this.lblNewUrl.Appearance.Font = ((System.Drawing.Font)(resources.GetObject("lblNewUrl.Appearance.Font")));
            this.lblNewUrl.Appearance.Options.UseFont = true;
            resources.ApplyResources(this.lblNewUrl, "lblNewUrl");
            this.lblNewUrl.Name = "lblNewUrl";
            // 
            // pnlExistInstanceNote
            // 
            this.pnlExistInstanceNote.Appearance.BackColor = ((System.Drawing.Color)(resources.GetObject("pnlExistInstanceNote.Appearance.BackColor")));
            this.pnlExistInstanceNote.Appearance.Options.UseBackColor = true;
            this.pnlExistInstanceNote.Controls.Add(this.lblExistInstance);
            resources.ApplyResources(this.pnlExistInstanceNote, "pnlExistInstanceNote");
            this.pnlExistInstanceNote.LookAndFeel.UseDefaultLookAndFeel = false;
            this.pnlExistInstanceNote.LookAndFeel.UseWindowsXPTheme = true;
            this.pnlExistInstanceNote.Name = "pnlExistInstanceNote";
            // 
            // lblExistInstance
            // 
            this.lblExistInstance.AllowHtmlString = true;
            this.lblExistInstance.Appearance.BackColor = ((System.Drawing.Color)(resources.GetObject("lblExistInstance.Appearance.BackColor")));
            this.lblExistInstance.Appearance.Font = ((System.Drawing.Font)(resources.GetObject("lblExistInstance.Appearance.Font")));
            this.lblExistInstance.Appearance.Options.UseBackColor = true;
            this.lblExistInstance.Appearance.Options.UseFont = true;
            this.lblExistInstance.Appearance.Options.UseTextOptions = true;
            this.lblExistInstance.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top;
            this.lblExistInstance.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap;
            resources.ApplyResources(this.lblExistInstance, "lblExistInstance");
            this.lblExistInstance.Name = "lblExistInstance";
            // 
            // txtPortNo
            // 
            resources.ApplyResources(this.txtPortNo, "txtPortNo");
            this.txtPortNo.Name = "txtPortNo";
            // 
            // labelControl5
            // 
            resources.ApplyResources(this.labelControl5, "labelControl5");
            this.labelControl5.Name = "labelControl5";
            // 
            // txtSiteName
            // 
            resources.ApplyResources(this.txtSiteName, "txtSiteName");
            this.txtSiteName.Name = "txtSiteName";
            this.txtSiteName.KeyUp += new System.Windows.Forms.KeyEventHandler(this.txtSiteName_KeyUp);
            // 
            // lblHostName
            // 
            resources.ApplyResources(this.lblHostName, "lblHostName");
            this.lblHostName.Name = "lblHostName";
            // 
            // pnlExistingSite
            // 
            this.pnlExistingSite.Controls.Add(this.lnkRefresh);
            this.pnlExistingSite.Controls.Add(this.txtUrl);
            this.pnlExistingSite.Controls.Add(this.lblUrl);
            this.pnlExistingSite.Controls.Add(this.lblInstruction);
            this.pnlExistingSite.Controls.Add(this.txtApplicationName);
            this.pnlExistingSite.Controls.Add(this.lblAppName);
            this.pnlExistingSite.Controls.Add(this.cmbExistingSite);
            this.pnlExistingSite.Controls.Add(this.lblExistSite);
            resources.ApplyResources(this.pnlExistingSite, "pnlExistingSite");
            this.pnlExistingSite.Name = "pnlExistingSite";
            // 
            // lnkRefresh
            // 
            resources.ApplyResources(this.lnkRefresh, "lnkRefresh");
            this.lnkRefresh.Name = "lnkRefresh";
            this.lnkRefresh.Properties.Appearance.BackColor = ((System.Drawing.Color)(resources.GetObject("lnkRefresh.Properties.Appearance.BackColor")));
            this.lnkRefresh.Properties.Appearance.Options.UseBackColor = true;
            this.lnkRefresh.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.lnkRefresh.Properties.StartKey = new DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.Space);
            this.lnkRefresh.OpenLink += new DevExpress.XtraEditors.Controls.OpenLinkEventHandler(this.lnkRefresh_OpenLink);
            // 
            // txtUrl
            // 
            this.txtUrl.Appearance.BackColor = ((System.Drawing.Color)(resources.GetObject("txtUrl.Appearance.BackColor")));
            this.txtUrl.Appearance.Font = ((System.Drawing.Font)(resources.GetObject("txtUrl.Appearance.Font")));
            this.txtUrl.Appearance.Options.UseBackColor = true;
            this.txtUrl.Appearance.Options.UseFont = true;
            resources.ApplyResources(this.txtUrl, "txtUrl");
            this.txtUrl.Name = "txtUrl";
            // 
            // lblUrl
            // 
            resources.ApplyResources(this.lblUrl, "lblUrl");
            this.lblUrl.Name = "lblUrl";
            // 
            // lblInstruction
            // 
            this.lblInstruction.AllowHtmlString = true;
            resources.ApplyResources(this.lblInstruction, "lblInstruction");
            this.lblInstruction.Name = "lblInstruction";
            // 
            // txtApplicationName
            // 
            resources.ApplyResources(this.txtApplicationName, "txtApplicationName");
            this.txtApplicationName.Name = "txtApplicationName";
            this.txtApplicationName.KeyUp += new System.Windows.Forms.KeyEventHandler(this.txtApplicationName_KeyUp);
            // 
            // lblAppName
            // 
            resources.ApplyResources(this.lblAppName, "lblAppName");
            this.lblAppName.Name = "lblAppName";
            // 
            // cmbExistingSite
            // 
            resources.ApplyResources(this.cmbExistingSite, "cmbExistingSite");
            this.cmbExistingSite.Name = "cmbExistingSite";
            this.cmbExistingSite.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(((DevExpress.XtraEditors.Controls.ButtonPredefines)(resources.GetObject("cmbExistingSite.Properties.Buttons"))))});
            this.cmbExistingSite.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cmbExistingSite.SelectedValueChanged += new System.EventHandler(this.cmbExistingSite_SelectedValueChanged);
            // 
            // lblExistSite
            // 
            resources.ApplyResources(this.lblExistSite, "lblExistSite");
            this.lblExistSite.Name = "lblExistSite";
            // 
            // panelControl1
            // 
            this.panelControl1.Controls.Add(this.lblInstruction1);
            this.panelControl1.Controls.Add(this.txtServerName);
            this.panelControl1.Controls.Add(this.lblServerName);
            resources.ApplyResources(this.panelControl1, "panelControl1");
            this.panelControl1.Name = "panelControl1";
            // 
            // lblInstruction1
            // 
            resources.ApplyResources(this.lblInstruction1, "lblInstruction1");
            this.lblInstruction1.Name = "lblInstruction1";
            // 
            // txtServerName
            // 
            resources.ApplyResources(this.txtServerName, "txtServerName");
            this.txtServerName.Name = "txtServerName";
            // 
            // lblServerName
            // 
            resources.ApplyResources(this.lblServerName, "lblServerName");
            this.lblServerName.Name = "lblServerName";
            // 
            // btnNext
            // 
            resources.ApplyResources(this.btnNext, "btnNext");
            this.btnNext.Name = "btnNext";
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            // 
            // lblConfig
            // 
            resources.ApplyResources(this.lblConfig, "lblConfig");
            this.lblConfig.Name = "lblConfig";
            // 
            // pnlTop
            // 
            this.pnlTop.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple;
            this.pnlTop.ContentImage = global::WebManager.Properties.Resources.webbanner_setup;
            resources.ApplyResources(this.pnlTop, "pnlTop");
            this.pnlTop.Name = "pnlTop";
            // 
            // frmInstaller
            // 
            this.AcceptButton = this.btnNext;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Controls.Add(this.pnlMain);
            this.Controls.Add(this.pnlTop);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmInstaller";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.TopMost = true;
            this.Load += new System.EventHandler(this.frmInstaller_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pnlMain)).EndInit();
            this.pnlMain.ResumeLayout(false);
            this.pnlMain.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl2)).EndInit();
            this.panelControl2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.rgExistingWebsite.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgNewSite.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlNewSite)).EndInit();
            this.pnlNewSite.ResumeLayout(false);
            this.pnlNewSite.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pnlExistInstanceNote)).EndInit();
            this.pnlExistInstanceNote.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.txtPortNo.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtSiteName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlExistingSite)).EndInit();
            this.pnlExistingSite.ResumeLayout(false);
            this.pnlExistingSite.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.lnkRefresh.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtApplicationName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cmbExistingSite.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl1)).EndInit();
            this.panelControl1.ResumeLayout(false);
            this.panelControl1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtServerName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
