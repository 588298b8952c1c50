<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailAlert
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailAlert))
        Me.chkClientSideAlert = New DevExpress.XtraEditors.CheckEdit()
        Me.txtEmailCheckFreq = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.chkEnableEmailAlerts = New DevExpress.XtraEditors.CheckEdit()
        Me.grpServerEmail = New DevExpress.XtraEditors.GroupControl()
        Me.btnApplyEmailAlert = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl19 = New DevExpress.XtraEditors.LabelControl()
        Me.txtExpDocCount = New DevExpress.XtraEditors.TextEdit()
        Me.chkAlertExport = New DevExpress.XtraEditors.CheckEdit()
        Me.chkAlertServiceDown = New DevExpress.XtraEditors.CheckEdit()
        Me.chkAlertSchdBkpFailure = New DevExpress.XtraEditors.CheckEdit()
        Me.chkAlertSchdBkp = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl()
        Me.txtTO = New DevExpress.XtraEditors.TextEdit()
        Me.grpClientEmail = New DevExpress.XtraEditors.GroupControl()
        Me.lblBroadcast = New DevExpress.XtraEditors.LabelControl()
        Me.grpbroadcast = New DevExpress.XtraEditors.GroupControl()
        Me.btnBroadcast = New DevExpress.XtraEditors.SimpleButton()
        Me.btnFailedEmailLog = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl41 = New DevExpress.XtraEditors.LabelControl()
        Me.GrpEmailLog = New DevExpress.XtraEditors.GroupControl()
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()
        CType(Me.chkClientSideAlert.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmailCheckFreq.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkEnableEmailAlerts.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpServerEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpServerEmail.SuspendLayout()
        CType(Me.txtExpDocCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAlertExport.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAlertServiceDown.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAlertSchdBkpFailure.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAlertSchdBkp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTO.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpClientEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpClientEmail.SuspendLayout()
        CType(Me.grpbroadcast, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpbroadcast.SuspendLayout()
        CType(Me.GrpEmailLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpEmailLog.SuspendLayout()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl4.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkClientSideAlert
        '
        resources.ApplyResources(Me.chkClientSideAlert, "chkClientSideAlert")
        Me.chkClientSideAlert.Name = "chkClientSideAlert"
        Me.chkClientSideAlert.Properties.Caption = resources.GetString("chkClientSideAlert.Properties.Caption")
        '
        'txtEmailCheckFreq
        '
        resources.ApplyResources(Me.txtEmailCheckFreq, "txtEmailCheckFreq")
        Me.txtEmailCheckFreq.Name = "txtEmailCheckFreq"
        Me.txtEmailCheckFreq.Properties.Appearance.Options.UseTextOptions = True
        Me.txtEmailCheckFreq.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        '
        'LabelControl6
        '
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'chkEnableEmailAlerts
        '
        resources.ApplyResources(Me.chkEnableEmailAlerts, "chkEnableEmailAlerts")
        Me.chkEnableEmailAlerts.Name = "chkEnableEmailAlerts"
        Me.chkEnableEmailAlerts.Properties.AllowHtmlDraw = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkEnableEmailAlerts.Properties.Caption = resources.GetString("chkEnableEmailAlerts.Properties.Caption")
        '
        'grpServerEmail
        '
        Me.grpServerEmail.AllowHtmlText = True
        resources.ApplyResources(Me.grpServerEmail, "grpServerEmail")
        Me.grpServerEmail.Controls.Add(Me.btnApplyEmailAlert)
        Me.grpServerEmail.Controls.Add(Me.SimpleButton1)
        Me.grpServerEmail.Controls.Add(Me.LabelControl19)
        Me.grpServerEmail.Controls.Add(Me.txtExpDocCount)
        Me.grpServerEmail.Controls.Add(Me.chkAlertExport)
        Me.grpServerEmail.Controls.Add(Me.chkAlertServiceDown)
        Me.grpServerEmail.Controls.Add(Me.chkAlertSchdBkpFailure)
        Me.grpServerEmail.Controls.Add(Me.chkAlertSchdBkp)
        Me.grpServerEmail.Controls.Add(Me.LabelControl12)
        Me.grpServerEmail.Controls.Add(Me.txtTO)
        Me.grpServerEmail.Name = "grpServerEmail"
        '
        'btnApplyEmailAlert
        '
        resources.ApplyResources(Me.btnApplyEmailAlert, "btnApplyEmailAlert")
        Me.btnApplyEmailAlert.Name = "btnApplyEmailAlert"
        '
        'SimpleButton1
        '
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Name = "SimpleButton1"
        '
        'LabelControl19
        '
        resources.ApplyResources(Me.LabelControl19, "LabelControl19")
        Me.LabelControl19.Name = "LabelControl19"
        '
        'txtExpDocCount
        '
        resources.ApplyResources(Me.txtExpDocCount, "txtExpDocCount")
        Me.txtExpDocCount.Name = "txtExpDocCount"
        Me.txtExpDocCount.Properties.Appearance.Options.UseTextOptions = True
        Me.txtExpDocCount.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        '
        'chkAlertExport
        '
        resources.ApplyResources(Me.chkAlertExport, "chkAlertExport")
        Me.chkAlertExport.Name = "chkAlertExport"
        Me.chkAlertExport.Properties.Appearance.Options.UseFont = True
        Me.chkAlertExport.Properties.Caption = resources.GetString("chkAlertExport.Properties.Caption")
        '
        'chkAlertServiceDown
        '
        resources.ApplyResources(Me.chkAlertServiceDown, "chkAlertServiceDown")
        Me.chkAlertServiceDown.Name = "chkAlertServiceDown"
        Me.chkAlertServiceDown.Properties.Appearance.Options.UseFont = True
        Me.chkAlertServiceDown.Properties.Caption = resources.GetString("chkAlertServiceDown.Properties.Caption")
        '
        'chkAlertSchdBkpFailure
        '
        resources.ApplyResources(Me.chkAlertSchdBkpFailure, "chkAlertSchdBkpFailure")
        Me.chkAlertSchdBkpFailure.Name = "chkAlertSchdBkpFailure"
        Me.chkAlertSchdBkpFailure.Properties.Caption = resources.GetString("chkAlertSchdBkpFailure.Properties.Caption")
        '
        'chkAlertSchdBkp
        '
        resources.ApplyResources(Me.chkAlertSchdBkp, "chkAlertSchdBkp")
        Me.chkAlertSchdBkp.Name = "chkAlertSchdBkp"
        Me.chkAlertSchdBkp.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.chkAlertSchdBkp.Properties.Appearance.Options.UseBackColor = True
        Me.chkAlertSchdBkp.Properties.Appearance.Options.UseFont = True
        Me.chkAlertSchdBkp.Properties.Caption = resources.GetString("chkAlertSchdBkp.Properties.Caption")
        '
        'LabelControl12
        '
        Me.LabelControl12.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl12, "LabelControl12")
        Me.LabelControl12.Name = "LabelControl12"
        '
        'txtTO
        '
        resources.ApplyResources(Me.txtTO, "txtTO")
        Me.txtTO.Name = "txtTO"
        Me.txtTO.Properties.MaxLength = 499
        '
        'grpClientEmail
        '
        Me.grpClientEmail.AllowHtmlText = True
        resources.ApplyResources(Me.grpClientEmail, "grpClientEmail")
        Me.grpClientEmail.Controls.Add(Me.chkClientSideAlert)
        Me.grpClientEmail.Name = "grpClientEmail"
        '
        'lblBroadcast
        '
        Me.lblBroadcast.Appearance.Options.UseTextOptions = True
        Me.lblBroadcast.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblBroadcast, "lblBroadcast")
        Me.lblBroadcast.Name = "lblBroadcast"
        '
        'grpbroadcast
        '
        Me.grpbroadcast.AllowHtmlText = True
        resources.ApplyResources(Me.grpbroadcast, "grpbroadcast")
        Me.grpbroadcast.Controls.Add(Me.btnBroadcast)
        Me.grpbroadcast.Controls.Add(Me.lblBroadcast)
        Me.grpbroadcast.Name = "grpbroadcast"
        '
        'btnBroadcast
        '
        resources.ApplyResources(Me.btnBroadcast, "btnBroadcast")
        Me.btnBroadcast.Name = "btnBroadcast"
        '
        'btnFailedEmailLog
        '
        resources.ApplyResources(Me.btnFailedEmailLog, "btnFailedEmailLog")
        Me.btnFailedEmailLog.Name = "btnFailedEmailLog"
        '
        'LabelControl41
        '
        resources.ApplyResources(Me.LabelControl41, "LabelControl41")
        Me.LabelControl41.Name = "LabelControl41"
        '
        'GrpEmailLog
        '
        Me.GrpEmailLog.AllowHtmlText = True
        resources.ApplyResources(Me.GrpEmailLog, "GrpEmailLog")
        Me.GrpEmailLog.Controls.Add(Me.btnFailedEmailLog)
        Me.GrpEmailLog.Controls.Add(Me.LabelControl41)
        Me.GrpEmailLog.Name = "GrpEmailLog"
        '
        'PanelControl4
        '
        Me.PanelControl4.Controls.Add(Me.GrpEmailLog)
        Me.PanelControl4.Controls.Add(Me.grpbroadcast)
        Me.PanelControl4.Controls.Add(Me.txtEmailCheckFreq)
        Me.PanelControl4.Controls.Add(Me.LabelControl6)
        Me.PanelControl4.Controls.Add(Me.chkEnableEmailAlerts)
        Me.PanelControl4.Controls.Add(Me.grpServerEmail)
        Me.PanelControl4.Controls.Add(Me.grpClientEmail)
        resources.ApplyResources(Me.PanelControl4, "PanelControl4")
        Me.PanelControl4.Name = "PanelControl4"
        '
        'EmailAlert
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.PanelControl4)
        Me.Name = "EmailAlert"
        CType(Me.chkClientSideAlert.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmailCheckFreq.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkEnableEmailAlerts.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpServerEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpServerEmail.ResumeLayout(False)
        Me.grpServerEmail.PerformLayout()
        CType(Me.txtExpDocCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAlertExport.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAlertServiceDown.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAlertSchdBkpFailure.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAlertSchdBkp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTO.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpClientEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpClientEmail.ResumeLayout(False)
        CType(Me.grpbroadcast, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpbroadcast.ResumeLayout(False)
        CType(Me.GrpEmailLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpEmailLog.ResumeLayout(False)
        Me.GrpEmailLog.PerformLayout()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl4.ResumeLayout(False)
        Me.PanelControl4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkClientSideAlert As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtEmailCheckFreq As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkEnableEmailAlerts As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents grpServerEmail As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnApplyEmailAlert As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl19 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtExpDocCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkAlertExport As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkAlertServiceDown As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkAlertSchdBkpFailure As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkAlertSchdBkp As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtTO As DevExpress.XtraEditors.TextEdit
    Friend WithEvents grpClientEmail As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblBroadcast As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpbroadcast As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnBroadcast As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnFailedEmailLog As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl41 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GrpEmailLog As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl
End Class
