<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucProxySettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucProxySettings))
        Me.pnlProxy = New DevExpress.XtraEditors.PanelControl()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblinfo = New DevExpress.XtraEditors.LabelControl()
        Me.txtPassword = New DevExpress.XtraEditors.TextEdit()
        Me.lblPassword = New DevExpress.XtraEditors.LabelControl()
        Me.txtUser = New DevExpress.XtraEditors.TextEdit()
        Me.lblUser = New DevExpress.XtraEditors.LabelControl()
        Me.txtPort = New DevExpress.XtraEditors.TextEdit()
        Me.lblPort = New DevExpress.XtraEditors.LabelControl()
        Me.txtProxyIP = New DevExpress.XtraEditors.TextEdit()
        Me.lblProxyIP = New DevExpress.XtraEditors.LabelControl()
        Me.rdoproxyoption = New DevExpress.XtraEditors.RadioGroup()
        CType(Me.pnlProxy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProxy.SuspendLayout()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPort.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProxyIP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdoproxyoption.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlProxy
        '
        Me.pnlProxy.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pnlProxy.Appearance.Options.UseBackColor = True
        Me.pnlProxy.Controls.Add(Me.cmdCancel)
        Me.pnlProxy.Controls.Add(Me.cmdOk)
        Me.pnlProxy.Controls.Add(Me.Label1)
        Me.pnlProxy.Controls.Add(Me.lblinfo)
        Me.pnlProxy.Controls.Add(Me.txtPassword)
        Me.pnlProxy.Controls.Add(Me.lblPassword)
        Me.pnlProxy.Controls.Add(Me.txtUser)
        Me.pnlProxy.Controls.Add(Me.lblUser)
        Me.pnlProxy.Controls.Add(Me.txtPort)
        Me.pnlProxy.Controls.Add(Me.lblPort)
        Me.pnlProxy.Controls.Add(Me.txtProxyIP)
        Me.pnlProxy.Controls.Add(Me.lblProxyIP)
        Me.pnlProxy.Controls.Add(Me.rdoproxyoption)
        resources.ApplyResources(Me.pnlProxy, "pnlProxy")
        Me.pnlProxy.Name = "pnlProxy"
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.DarkGray
        Me.Label1.ForeColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblinfo
        '
        Me.lblinfo.Appearance.Options.UseTextOptions = True
        Me.lblinfo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        resources.ApplyResources(Me.lblinfo, "lblinfo")
        Me.lblinfo.Name = "lblinfo"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Name = "lblPassword"
        '
        'txtUser
        '
        resources.ApplyResources(Me.txtUser, "txtUser")
        Me.txtUser.Name = "txtUser"
        '
        'lblUser
        '
        resources.ApplyResources(Me.lblUser, "lblUser")
        Me.lblUser.Name = "lblUser"
        '
        'txtPort
        '
        resources.ApplyResources(Me.txtPort, "txtPort")
        Me.txtPort.Name = "txtPort"
        '
        'lblPort
        '
        resources.ApplyResources(Me.lblPort, "lblPort")
        Me.lblPort.Name = "lblPort"
        '
        'txtProxyIP
        '
        resources.ApplyResources(Me.txtProxyIP, "txtProxyIP")
        Me.txtProxyIP.Name = "txtProxyIP"
        '
        'lblProxyIP
        '
        resources.ApplyResources(Me.lblProxyIP, "lblProxyIP")
        Me.lblProxyIP.Name = "lblProxyIP"
        '
        'rdoproxyoption
        '
        resources.ApplyResources(Me.rdoproxyoption, "rdoproxyoption")
        Me.rdoproxyoption.Name = "rdoproxyoption"
        Me.rdoproxyoption.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdoproxyoption.Properties.Appearance.Options.UseBackColor = True
        Me.rdoproxyoption.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdoproxyoption.Properties.Columns = 1
        Me.rdoproxyoption.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdoproxyoption.Properties.Items"), resources.GetString("rdoproxyoption.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdoproxyoption.Properties.Items2"), resources.GetString("rdoproxyoption.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdoproxyoption.Properties.Items4"), resources.GetString("rdoproxyoption.Properties.Items5"))})
        '
        'ucProxySettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlProxy)
        Me.Name = "ucProxySettings"
        CType(Me.pnlProxy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProxy.ResumeLayout(False)
        Me.pnlProxy.PerformLayout()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPort.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProxyIP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdoproxyoption.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlProxy As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOk As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents lblinfo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPassword As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtUser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblUser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPort As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPort As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtProxyIP As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblProxyIP As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rdoproxyoption As DevExpress.XtraEditors.RadioGroup

End Class
