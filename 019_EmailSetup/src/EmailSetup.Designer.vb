<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EmailSetup
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailSetup))
        Me.txtSenderName = New DevExpress.XtraEditors.TextEdit()
        Me.lblSenderName = New DevExpress.XtraEditors.LabelControl()
        Me.txtSender = New DevExpress.XtraEditors.TextEdit()
        Me.lblsenderEmail = New DevExpress.XtraEditors.LabelControl()
        Me.btnSaveSMTP = New DevExpress.XtraEditors.SimpleButton()
        Me.chkEnabledSSL = New DevExpress.XtraEditors.CheckEdit()
        Me.btnTest = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.txtSMTPPwd = New DevExpress.XtraEditors.TextEdit()
        Me.txtSMTPUserName = New DevExpress.XtraEditors.TextEdit()
        Me.lblPswd = New DevExpress.XtraEditors.LabelControl()
        Me.txtPortNo = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl()
        Me.txtSMTPName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl10 = New DevExpress.XtraEditors.PanelControl()
        Me.grpAccountEmail = New DevExpress.XtraEditors.GroupControl()
        Me.lblConnected = New DevExpress.XtraEditors.LabelControl()
        Me.btnConnectMailServer = New DevExpress.XtraEditors.SimpleButton()
        Me.lkpMailServer = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblDisplayName = New DevExpress.XtraEditors.LabelControl()
        Me.txtDisplayName = New DevExpress.XtraEditors.TextEdit()
        Me.DefaultToolTipController1 = New DevExpress.Utils.DefaultToolTipController(Me.components)
        Me.grpFromEmail = New DevExpress.XtraEditors.GroupControl()
        Me.lblExportMsg = New DevExpress.XtraEditors.LabelControl()
        Me.chkDisableOnBehalf = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.txtSenderName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSender.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEnabledSSL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSMTPPwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSMTPUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPortNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSMTPName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl10.SuspendLayout()
        CType(Me.grpAccountEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAccountEmail.SuspendLayout()
        CType(Me.lkpMailServer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDisplayName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpFromEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFromEmail.SuspendLayout()
        CType(Me.chkDisableOnBehalf.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtSenderName
        '
        resources.ApplyResources(Me.txtSenderName, "txtSenderName")
        Me.txtSenderName.Name = "txtSenderName"
        Me.txtSenderName.Properties.MaxLength = 50
        '
        'lblSenderName
        '
        resources.ApplyResources(Me.lblSenderName, "lblSenderName")
        Me.lblSenderName.Name = "lblSenderName"
        '
        'txtSender
        '
        resources.ApplyResources(Me.txtSender, "txtSender")
        Me.txtSender.Name = "txtSender"
        '
        'lblsenderEmail
        '
        resources.ApplyResources(Me.lblsenderEmail, "lblsenderEmail")
        Me.lblsenderEmail.Name = "lblsenderEmail"
        '
        'btnSaveSMTP
        '
        resources.ApplyResources(Me.btnSaveSMTP, "btnSaveSMTP")
        Me.btnSaveSMTP.Name = "btnSaveSMTP"
        '
        'chkEnabledSSL
        '
        resources.ApplyResources(Me.chkEnabledSSL, "chkEnabledSSL")
        Me.chkEnabledSSL.Name = "chkEnabledSSL"
        Me.chkEnabledSSL.Properties.Caption = resources.GetString("chkEnabledSSL.Properties.Caption")
        '
        'btnTest
        '
        resources.ApplyResources(Me.btnTest, "btnTest")
        Me.btnTest.Name = "btnTest"
        '
        'LabelControl14
        '
        resources.ApplyResources(Me.LabelControl14, "LabelControl14")
        Me.LabelControl14.Name = "LabelControl14"
        '
        'txtSMTPPwd
        '
        resources.ApplyResources(Me.txtSMTPPwd, "txtSMTPPwd")
        Me.txtSMTPPwd.Name = "txtSMTPPwd"
        Me.txtSMTPPwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'txtSMTPUserName
        '
        resources.ApplyResources(Me.txtSMTPUserName, "txtSMTPUserName")
        Me.txtSMTPUserName.Name = "txtSMTPUserName"
        '
        'lblPswd
        '
        resources.ApplyResources(Me.lblPswd, "lblPswd")
        Me.lblPswd.Name = "lblPswd"
        '
        'txtPortNo
        '
        resources.ApplyResources(Me.txtPortNo, "txtPortNo")
        Me.txtPortNo.Name = "txtPortNo"
        Me.txtPortNo.Properties.Appearance.Options.UseTextOptions = True
        Me.txtPortNo.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        '
        'LabelControl17
        '
        resources.ApplyResources(Me.LabelControl17, "LabelControl17")
        Me.LabelControl17.Name = "LabelControl17"
        '
        'txtSMTPName
        '
        resources.ApplyResources(Me.txtSMTPName, "txtSMTPName")
        Me.txtSMTPName.Name = "txtSMTPName"
        '
        'LabelControl18
        '
        resources.ApplyResources(Me.LabelControl18, "LabelControl18")
        Me.LabelControl18.Name = "LabelControl18"
        '
        'PanelControl10
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl10, CType(resources.GetObject("PanelControl10.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl10.Controls.Add(Me.grpAccountEmail)
        Me.PanelControl10.Controls.Add(Me.grpFromEmail)
        Me.PanelControl10.Controls.Add(Me.btnSaveSMTP)
        resources.ApplyResources(Me.PanelControl10, "PanelControl10")
        Me.PanelControl10.Name = "PanelControl10"
        '
        'grpAccountEmail
        '
        Me.grpAccountEmail.AllowHtmlText = True
        resources.ApplyResources(Me.grpAccountEmail, "grpAccountEmail")
        Me.grpAccountEmail.Controls.Add(Me.lblConnected)
        Me.grpAccountEmail.Controls.Add(Me.btnConnectMailServer)
        Me.grpAccountEmail.Controls.Add(Me.lkpMailServer)
        Me.grpAccountEmail.Controls.Add(Me.LabelControl1)
        Me.grpAccountEmail.Controls.Add(Me.txtSMTPName)
        Me.grpAccountEmail.Controls.Add(Me.LabelControl18)
        Me.grpAccountEmail.Controls.Add(Me.LabelControl17)
        Me.grpAccountEmail.Controls.Add(Me.lblDisplayName)
        Me.grpAccountEmail.Controls.Add(Me.txtPortNo)
        Me.grpAccountEmail.Controls.Add(Me.txtDisplayName)
        Me.grpAccountEmail.Controls.Add(Me.lblPswd)
        Me.grpAccountEmail.Controls.Add(Me.txtSMTPUserName)
        Me.grpAccountEmail.Controls.Add(Me.txtSMTPPwd)
        Me.grpAccountEmail.Controls.Add(Me.chkEnabledSSL)
        Me.grpAccountEmail.Controls.Add(Me.LabelControl14)
        Me.grpAccountEmail.Controls.Add(Me.btnTest)
        Me.grpAccountEmail.Name = "grpAccountEmail"
        Me.grpAccountEmail.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'lblConnected
        '
        Me.lblConnected.Appearance.Font = CType(resources.GetObject("lblConnected.Appearance.Font"), System.Drawing.Font)
        Me.lblConnected.Appearance.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblConnected.Appearance.Options.UseFont = True
        Me.lblConnected.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblConnected, "lblConnected")
        Me.lblConnected.Name = "lblConnected"
        '
        'btnConnectMailServer
        '
        resources.ApplyResources(Me.btnConnectMailServer, "btnConnectMailServer")
        Me.btnConnectMailServer.Name = "btnConnectMailServer"
        Me.btnConnectMailServer.Tag = "CONNECT"
        '
        'lkpMailServer
        '
        resources.ApplyResources(Me.lkpMailServer, "lkpMailServer")
        Me.lkpMailServer.Name = "lkpMailServer"
        Me.lkpMailServer.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpMailServer.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpMailServer.Properties.NullText = resources.GetString("lkpMailServer.Properties.NullText")
        Me.lkpMailServer.Properties.ShowFooter = False
        Me.lkpMailServer.Properties.ShowHeader = False
        Me.lkpMailServer.Properties.ShowLines = False
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'lblDisplayName
        '
        resources.ApplyResources(Me.lblDisplayName, "lblDisplayName")
        Me.lblDisplayName.Name = "lblDisplayName"
        '
        'txtDisplayName
        '
        resources.ApplyResources(Me.txtDisplayName, "txtDisplayName")
        Me.txtDisplayName.Name = "txtDisplayName"
        Me.txtDisplayName.Properties.MaxLength = 50
        '
        'DefaultToolTipController1
        '
        Me.DefaultToolTipController1.DefaultController.AutoPopDelay = 30000
        Me.DefaultToolTipController1.DefaultController.CloseOnClick = DevExpress.Utils.DefaultBoolean.[True]
        Me.DefaultToolTipController1.DefaultController.IconSize = DevExpress.Utils.ToolTipIconSize.Large
        Me.DefaultToolTipController1.DefaultController.InitialDelay = 1
        Me.DefaultToolTipController1.DefaultController.KeepWhileHovered = True
        Me.DefaultToolTipController1.DefaultController.Rounded = True
        '
        'grpFromEmail
        '
        Me.grpFromEmail.AllowHtmlText = True
        resources.ApplyResources(Me.grpFromEmail, "grpFromEmail")
        Me.grpFromEmail.Controls.Add(Me.lblExportMsg)
        Me.grpFromEmail.Controls.Add(Me.chkDisableOnBehalf)
        Me.grpFromEmail.Controls.Add(Me.txtSenderName)
        Me.grpFromEmail.Controls.Add(Me.lblsenderEmail)
        Me.grpFromEmail.Controls.Add(Me.txtSender)
        Me.grpFromEmail.Controls.Add(Me.lblSenderName)
        Me.grpFromEmail.Name = "grpFromEmail"
        Me.grpFromEmail.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'lblExportMsg
        '
        Me.lblExportMsg.Appearance.BackColor = System.Drawing.Color.White
        Me.lblExportMsg.Appearance.Image = CType(resources.GetObject("lblExportMsg.Appearance.Image"), System.Drawing.Image)
        Me.lblExportMsg.Appearance.Options.UseBackColor = True
        Me.lblExportMsg.Appearance.Options.UseImage = True
        resources.ApplyResources(Me.lblExportMsg, "lblExportMsg")
        Me.lblExportMsg.Name = "lblExportMsg"
        Me.lblExportMsg.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'chkDisableOnBehalf
        '
        resources.ApplyResources(Me.chkDisableOnBehalf, "chkDisableOnBehalf")
        Me.chkDisableOnBehalf.Name = "chkDisableOnBehalf"
        Me.chkDisableOnBehalf.Properties.Appearance.Options.UseTextOptions = True
        Me.chkDisableOnBehalf.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.chkDisableOnBehalf.Properties.AutoHeight = CType(resources.GetObject("chkDisableOnBehalf.Properties.AutoHeight"), Boolean)
        Me.chkDisableOnBehalf.Properties.Caption = resources.GetString("chkDisableOnBehalf.Properties.Caption")
        Me.chkDisableOnBehalf.Properties.GlyphAlignment = CType(resources.GetObject("chkDisableOnBehalf.Properties.GlyphAlignment"), DevExpress.Utils.HorzAlignment)
        Me.chkDisableOnBehalf.Properties.GlyphVAlignment = CType(resources.GetObject("chkDisableOnBehalf.Properties.GlyphVAlignment"), DevExpress.Utils.VertAlignment)
        '
        'EmailSetup
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me, CType(resources.GetObject("$this.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.PanelControl10)
        Me.Name = "EmailSetup"
        CType(Me.txtSenderName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSender.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEnabledSSL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSMTPPwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSMTPUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPortNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSMTPName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl10.ResumeLayout(False)
        CType(Me.grpAccountEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAccountEmail.ResumeLayout(False)
        Me.grpAccountEmail.PerformLayout()
        CType(Me.lkpMailServer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDisplayName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpFromEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFromEmail.ResumeLayout(False)
        Me.grpFromEmail.PerformLayout()
        CType(Me.chkDisableOnBehalf.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtSenderName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblSenderName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtSender As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblsenderEmail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnSaveSMTP As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkEnabledSSL As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnTest As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtSMTPPwd As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtSMTPUserName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPswd As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPortNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtSMTPName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl18 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl10 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblDisplayName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtDisplayName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents grpAccountEmail As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpFromEmail As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkDisableOnBehalf As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents DefaultToolTipController1 As DevExpress.Utils.DefaultToolTipController
    Friend WithEvents lblExportMsg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpMailServer As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents btnConnectMailServer As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblConnected As DevExpress.XtraEditors.LabelControl

End Class
