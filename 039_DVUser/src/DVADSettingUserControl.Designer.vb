<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DVADSettingUserControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DVADSettingUserControl))
        Me.grpADSetting = New DevExpress.XtraEditors.GroupControl()
        Me.txtPort = New DevExpress.XtraEditors.TextEdit()
        Me.txtDomain = New DevExpress.XtraEditors.TextEdit()
        Me.lblUserexp = New DevExpress.XtraEditors.LabelControl()
        Me.lblAppDomain = New DevExpress.XtraEditors.LabelControl()
        Me.lblExp = New DevExpress.XtraEditors.LabelControl()
        Me.lblServerName = New DevExpress.XtraEditors.LabelControl()
        Me.lblHostname = New DevExpress.XtraEditors.LabelControl()
        Me.lblPort = New DevExpress.XtraEditors.LabelControl()
        Me.lblPortNote = New DevExpress.XtraEditors.LabelControl()
        Me.lblUser = New DevExpress.XtraEditors.LabelControl()
        Me.txtPwd = New DevExpress.XtraEditors.TextEdit()
        Me.lblPwd = New DevExpress.XtraEditors.LabelControl()
        Me.txtUser = New DevExpress.XtraEditors.TextEdit()
        Me.txtServerName = New DevExpress.XtraEditors.TextEdit()
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.grpADSetting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpADSetting.SuspendLayout()
        CType(Me.txtPort.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDomain.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtServerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpADSetting
        '
        Me.grpADSetting.Controls.Add(Me.txtPort)
        Me.grpADSetting.Controls.Add(Me.txtDomain)
        Me.grpADSetting.Controls.Add(Me.lblUserexp)
        Me.grpADSetting.Controls.Add(Me.lblAppDomain)
        Me.grpADSetting.Controls.Add(Me.lblExp)
        Me.grpADSetting.Controls.Add(Me.lblServerName)
        Me.grpADSetting.Controls.Add(Me.lblHostname)
        Me.grpADSetting.Controls.Add(Me.lblPort)
        Me.grpADSetting.Controls.Add(Me.lblPortNote)
        Me.grpADSetting.Controls.Add(Me.lblUser)
        Me.grpADSetting.Controls.Add(Me.txtPwd)
        Me.grpADSetting.Controls.Add(Me.lblPwd)
        Me.grpADSetting.Controls.Add(Me.txtUser)
        Me.grpADSetting.Controls.Add(Me.txtServerName)
        resources.ApplyResources(Me.grpADSetting, "grpADSetting")
        Me.grpADSetting.Name = "grpADSetting"
        '
        'txtPort
        '
        resources.ApplyResources(Me.txtPort, "txtPort")
        Me.txtPort.Name = "txtPort"
        '
        'txtDomain
        '
        resources.ApplyResources(Me.txtDomain, "txtDomain")
        Me.txtDomain.Name = "txtDomain"
        '
        'lblUserexp
        '
        Me.lblUserexp.Appearance.Font = CType(resources.GetObject("lblUserexp.Appearance.Font"), System.Drawing.Font)
        Me.lblUserexp.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblUserexp, "lblUserexp")
        Me.lblUserexp.Name = "lblUserexp"
        '
        'lblAppDomain
        '
        resources.ApplyResources(Me.lblAppDomain, "lblAppDomain")
        Me.lblAppDomain.Name = "lblAppDomain"
        '
        'lblExp
        '
        Me.lblExp.Appearance.Font = CType(resources.GetObject("lblExp.Appearance.Font"), System.Drawing.Font)
        Me.lblExp.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblExp, "lblExp")
        Me.lblExp.Name = "lblExp"
        '
        'lblServerName
        '
        resources.ApplyResources(Me.lblServerName, "lblServerName")
        Me.lblServerName.Name = "lblServerName"
        '
        'lblHostname
        '
        Me.lblHostname.Appearance.Font = CType(resources.GetObject("lblHostname.Appearance.Font"), System.Drawing.Font)
        Me.lblHostname.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblHostname, "lblHostname")
        Me.lblHostname.Name = "lblHostname"
        '
        'lblPort
        '
        resources.ApplyResources(Me.lblPort, "lblPort")
        Me.lblPort.Name = "lblPort"
        '
        'lblPortNote
        '
        Me.lblPortNote.Appearance.Font = CType(resources.GetObject("lblPortNote.Appearance.Font"), System.Drawing.Font)
        Me.lblPortNote.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblPortNote, "lblPortNote")
        Me.lblPortNote.Name = "lblPortNote"
        '
        'lblUser
        '
        resources.ApplyResources(Me.lblUser, "lblUser")
        Me.lblUser.Name = "lblUser"
        '
        'txtPwd
        '
        resources.ApplyResources(Me.txtPwd, "txtPwd")
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'lblPwd
        '
        resources.ApplyResources(Me.lblPwd, "lblPwd")
        Me.lblPwd.Name = "lblPwd"
        '
        'txtUser
        '
        resources.ApplyResources(Me.txtUser, "txtUser")
        Me.txtUser.Name = "txtUser"
        '
        'txtServerName
        '
        resources.ApplyResources(Me.txtServerName, "txtServerName")
        Me.txtServerName.Name = "txtServerName"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'DVADSettingUserControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.grpADSetting)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Name = "DVADSettingUserControl"
        CType(Me.grpADSetting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpADSetting.ResumeLayout(False)
        Me.grpADSetting.PerformLayout()
        CType(Me.txtPort.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDomain.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtServerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpADSetting As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtPort As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtDomain As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblUserexp As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblAppDomain As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblExp As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblServerName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblHostname As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPort As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPortNote As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblUser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPwd As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPwd As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtUser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtServerName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton

End Class
