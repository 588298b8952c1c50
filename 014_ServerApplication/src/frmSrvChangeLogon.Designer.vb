<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSrvChangeLogon
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSrvChangeLogon))
        Me.lblName = New DevExpress.XtraEditors.LabelControl()
        Me.grpChangeLogon = New DevExpress.XtraEditors.GroupControl()
        Me.pnlLocalAccount = New DevExpress.XtraEditors.PanelControl()
        Me.txtPwd = New DevExpress.XtraEditors.TextEdit()
        Me.lblPassword = New DevExpress.XtraEditors.LabelControl()
        Me.txtLogonAs = New DevExpress.XtraEditors.TextEdit()
        Me.lblLogonAs = New DevExpress.XtraEditors.LabelControl()
        Me.rgLocalAccount = New DevExpress.XtraEditors.RadioGroup()
        Me.lblStartType1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblStatus1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblDesc1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblName1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblStartType = New DevExpress.XtraEditors.LabelControl()
        Me.lblStatus = New DevExpress.XtraEditors.LabelControl()
        Me.lblDesc = New DevExpress.XtraEditors.LabelControl()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlNetworkNote = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.lblDocsNote = New DevExpress.XtraEditors.LabelControl()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.grpChangeLogon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpChangeLogon.SuspendLayout()
        CType(Me.pnlLocalAccount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLocalAccount.SuspendLayout()
        CType(Me.txtPwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLogonAs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rgLocalAccount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlNetworkNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNetworkNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'grpChangeLogon
        '
        Me.grpChangeLogon.AllowHtmlText = True
        Me.grpChangeLogon.Controls.Add(Me.pnlLocalAccount)
        Me.grpChangeLogon.Controls.Add(Me.rgLocalAccount)
        Me.grpChangeLogon.Controls.Add(Me.lblStartType1)
        Me.grpChangeLogon.Controls.Add(Me.lblStatus1)
        Me.grpChangeLogon.Controls.Add(Me.lblDesc1)
        Me.grpChangeLogon.Controls.Add(Me.lblName1)
        Me.grpChangeLogon.Controls.Add(Me.lblStartType)
        Me.grpChangeLogon.Controls.Add(Me.lblStatus)
        Me.grpChangeLogon.Controls.Add(Me.lblDesc)
        Me.grpChangeLogon.Controls.Add(Me.lblName)
        resources.ApplyResources(Me.grpChangeLogon, "grpChangeLogon")
        Me.grpChangeLogon.Name = "grpChangeLogon"
        '
        'pnlLocalAccount
        '
        Me.pnlLocalAccount.Controls.Add(Me.txtPwd)
        Me.pnlLocalAccount.Controls.Add(Me.lblPassword)
        Me.pnlLocalAccount.Controls.Add(Me.txtLogonAs)
        Me.pnlLocalAccount.Controls.Add(Me.lblLogonAs)
        resources.ApplyResources(Me.pnlLocalAccount, "pnlLocalAccount")
        Me.pnlLocalAccount.Name = "pnlLocalAccount"
        '
        'txtPwd
        '
        resources.ApplyResources(Me.txtPwd, "txtPwd")
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'txtLogonAs
        '
        resources.ApplyResources(Me.txtLogonAs, "txtLogonAs")
        Me.txtLogonAs.Name = "txtLogonAs"
        '
        'lblLogonAs
        '
        resources.ApplyResources(Me.lblLogonAs, "lblLogonAs")
        Me.lblLogonAs.Name = "lblLogonAs"
        '
        'rgLocalAccount
        '
        resources.ApplyResources(Me.rgLocalAccount, "rgLocalAccount")
        Me.rgLocalAccount.Name = "rgLocalAccount"
        Me.rgLocalAccount.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgLocalAccount.Properties.Appearance.Options.UseBackColor = True
        Me.rgLocalAccount.Properties.AppearanceReadOnly.GradientMode = CType(resources.GetObject("rgLocalAccount.Properties.AppearanceReadOnly.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.rgLocalAccount.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rgLocalAccount.Properties.Columns = 1
        Me.rgLocalAccount.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgLocalAccount.Properties.Items"), resources.GetString("rgLocalAccount.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgLocalAccount.Properties.Items2"), resources.GetString("rgLocalAccount.Properties.Items3"))})
        '
        'lblStartType1
        '
        resources.ApplyResources(Me.lblStartType1, "lblStartType1")
        Me.lblStartType1.Name = "lblStartType1"
        '
        'lblStatus1
        '
        resources.ApplyResources(Me.lblStatus1, "lblStatus1")
        Me.lblStatus1.Name = "lblStatus1"
        '
        'lblDesc1
        '
        Me.lblDesc1.Appearance.Options.UseTextOptions = True
        Me.lblDesc1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        resources.ApplyResources(Me.lblDesc1, "lblDesc1")
        Me.lblDesc1.Name = "lblDesc1"
        '
        'lblName1
        '
        resources.ApplyResources(Me.lblName1, "lblName1")
        Me.lblName1.Name = "lblName1"
        '
        'lblStartType
        '
        resources.ApplyResources(Me.lblStartType, "lblStartType")
        Me.lblStartType.Name = "lblStartType"
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'lblDesc
        '
        resources.ApplyResources(Me.lblDesc, "lblDesc")
        Me.lblDesc.Name = "lblDesc"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'pnlNetworkNote
        '
        Me.pnlNetworkNote.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlNetworkNote.Appearance.Options.UseBackColor = True
        Me.pnlNetworkNote.Controls.Add(Me.LabelControl2)
        Me.pnlNetworkNote.Controls.Add(Me.lblDocsNote)
        resources.ApplyResources(Me.pnlNetworkNote, "pnlNetworkNote")
        Me.pnlNetworkNote.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlNetworkNote.LookAndFeel.UseWindowsXPTheme = True
        Me.pnlNetworkNote.Name = "pnlNetworkNote"
        '
        'LabelControl2
        '
        Me.LabelControl2.AllowHtmlString = True
        Me.LabelControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl2.Appearance.Font = CType(resources.GetObject("LabelControl2.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl2.Appearance.Image = CType(resources.GetObject("LabelControl2.Appearance.Image"), System.Drawing.Image)
        Me.LabelControl2.Appearance.Options.UseBackColor = True
        Me.LabelControl2.Appearance.Options.UseFont = True
        Me.LabelControl2.Appearance.Options.UseImage = True
        Me.LabelControl2.Appearance.Options.UseTextOptions = True
        Me.LabelControl2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftTop
        Me.LabelControl2.Name = "LabelControl2"
        '
        'lblDocsNote
        '
        Me.lblDocsNote.AllowHtmlString = True
        Me.lblDocsNote.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblDocsNote.Appearance.Options.UseBackColor = True
        Me.lblDocsNote.Appearance.Options.UseTextOptions = True
        Me.lblDocsNote.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        resources.ApplyResources(Me.lblDocsNote, "lblDocsNote")
        Me.lblDocsNote.Name = "lblDocsNote"
        '
        'SimpleButton1
        '
        Me.SimpleButton1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Name = "SimpleButton1"
        '
        'frmSrvChangeLogon
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.SimpleButton1
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.pnlNetworkNote)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpChangeLogon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSrvChangeLogon"
        CType(Me.grpChangeLogon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpChangeLogon.ResumeLayout(False)
        Me.grpChangeLogon.PerformLayout()
        CType(Me.pnlLocalAccount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLocalAccount.ResumeLayout(False)
        Me.pnlLocalAccount.PerformLayout()
        CType(Me.txtPwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLogonAs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rgLocalAccount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlNetworkNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNetworkNote.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpChangeLogon As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblStartType As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStatus As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDesc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStartType1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStatus1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDesc1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblName1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents rgLocalAccount As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents pnlLocalAccount As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtPwd As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPassword As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtLogonAs As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblLogonAs As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlNetworkNote As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDocsNote As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton

End Class
