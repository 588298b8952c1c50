<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ADConfigUserControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ADConfigUserControl))
        Me.chkEnableAD = New DevExpress.XtraEditors.CheckEdit()
        Me.grpEnableAD = New DevExpress.XtraEditors.GroupControl()
        Me.lblADpwdtxt = New DevExpress.XtraEditors.LabelControl()
        Me.lblADUsertxt = New DevExpress.XtraEditors.LabelControl()
        Me.lblADPorttxt = New DevExpress.XtraEditors.LabelControl()
        Me.lblADServertxt = New DevExpress.XtraEditors.LabelControl()
        Me.lblADDomaintxt = New DevExpress.XtraEditors.LabelControl()
        Me.cmdEditADSetting = New DevExpress.XtraEditors.SimpleButton()
        Me.lblADServerName = New DevExpress.XtraEditors.LabelControl()
        Me.lblADPort = New DevExpress.XtraEditors.LabelControl()
        Me.lblADUser = New DevExpress.XtraEditors.LabelControl()
        Me.lblADPwd = New DevExpress.XtraEditors.LabelControl()
        Me.grpADSetting = New DevExpress.XtraEditors.GroupControl()
        Me.lblADDomain = New DevExpress.XtraEditors.LabelControl()
        CType(Me.chkEnableAD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpEnableAD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEnableAD.SuspendLayout()
        CType(Me.grpADSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpADSetting.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkEnableAD
        '
        resources.ApplyResources(Me.chkEnableAD, "chkEnableAD")
        Me.chkEnableAD.Name = "chkEnableAD"
        Me.chkEnableAD.Properties.Caption = resources.GetString("chkEnableAD.Properties.Caption")
        '
        'grpEnableAD
        '
        Me.grpEnableAD.Controls.Add(Me.chkEnableAD)
        resources.ApplyResources(Me.grpEnableAD, "grpEnableAD")
        Me.grpEnableAD.Name = "grpEnableAD"
        Me.grpEnableAD.ShowCaption = False
        '
        'lblADpwdtxt
        '
        resources.ApplyResources(Me.lblADpwdtxt, "lblADpwdtxt")
        Me.lblADpwdtxt.Name = "lblADpwdtxt"
        '
        'lblADUsertxt
        '
        resources.ApplyResources(Me.lblADUsertxt, "lblADUsertxt")
        Me.lblADUsertxt.Name = "lblADUsertxt"
        '
        'lblADPorttxt
        '
        resources.ApplyResources(Me.lblADPorttxt, "lblADPorttxt")
        Me.lblADPorttxt.Name = "lblADPorttxt"
        '
        'lblADServertxt
        '
        resources.ApplyResources(Me.lblADServertxt, "lblADServertxt")
        Me.lblADServertxt.Name = "lblADServertxt"
        '
        'lblADDomaintxt
        '
        resources.ApplyResources(Me.lblADDomaintxt, "lblADDomaintxt")
        Me.lblADDomaintxt.Name = "lblADDomaintxt"
        '
        'cmdEditADSetting
        '
        resources.ApplyResources(Me.cmdEditADSetting, "cmdEditADSetting")
        Me.cmdEditADSetting.Name = "cmdEditADSetting"
        '
        'lblADServerName
        '
        resources.ApplyResources(Me.lblADServerName, "lblADServerName")
        Me.lblADServerName.Name = "lblADServerName"
        '
        'lblADPort
        '
        resources.ApplyResources(Me.lblADPort, "lblADPort")
        Me.lblADPort.Name = "lblADPort"
        '
        'lblADUser
        '
        resources.ApplyResources(Me.lblADUser, "lblADUser")
        Me.lblADUser.Name = "lblADUser"
        '
        'lblADPwd
        '
        resources.ApplyResources(Me.lblADPwd, "lblADPwd")
        Me.lblADPwd.Name = "lblADPwd"
        '
        'grpADSetting
        '
        resources.ApplyResources(Me.grpADSetting, "grpADSetting")
        Me.grpADSetting.Controls.Add(Me.lblADpwdtxt)
        Me.grpADSetting.Controls.Add(Me.lblADUsertxt)
        Me.grpADSetting.Controls.Add(Me.lblADPorttxt)
        Me.grpADSetting.Controls.Add(Me.lblADServertxt)
        Me.grpADSetting.Controls.Add(Me.lblADDomaintxt)
        Me.grpADSetting.Controls.Add(Me.cmdEditADSetting)
        Me.grpADSetting.Controls.Add(Me.lblADDomain)
        Me.grpADSetting.Controls.Add(Me.lblADServerName)
        Me.grpADSetting.Controls.Add(Me.lblADPort)
        Me.grpADSetting.Controls.Add(Me.lblADUser)
        Me.grpADSetting.Controls.Add(Me.lblADPwd)
        Me.grpADSetting.Name = "grpADSetting"
        '
        'lblADDomain
        '
        resources.ApplyResources(Me.lblADDomain, "lblADDomain")
        Me.lblADDomain.Name = "lblADDomain"
        '
        'ADConfigUserControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.grpADSetting)
        Me.Controls.Add(Me.grpEnableAD)
        Me.Name = "ADConfigUserControl"
        CType(Me.chkEnableAD.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpEnableAD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEnableAD.ResumeLayout(False)
        CType(Me.grpADSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpADSetting.ResumeLayout(False)
        Me.grpADSetting.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkEnableAD As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents grpEnableAD As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblADpwdtxt As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblADUsertxt As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblADPorttxt As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblADServertxt As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblADDomaintxt As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmdEditADSetting As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblADServerName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblADPort As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblADUser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblADPwd As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpADSetting As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblADDomain As DevExpress.XtraEditors.LabelControl

End Class
