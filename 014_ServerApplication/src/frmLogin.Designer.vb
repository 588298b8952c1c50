Partial Class frmLogin
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents grpLogin As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblUser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPasswd As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnConnect As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtPasswd As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtUserName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PicLogin As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents HyperLinkEdit1 As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents defLookFeelLogin As DevExpress.LookAndFeel.DefaultLookAndFeel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.grpLogin = New DevExpress.XtraEditors.GroupControl()
        Me.PicLogin = New DevExpress.XtraEditors.PictureEdit()
        Me.cbxRemPass = New DevExpress.XtraEditors.CheckEdit()
        Me.txtPasswd = New DevExpress.XtraEditors.TextEdit()
        Me.txtUserName = New DevExpress.XtraEditors.TextEdit()
        Me.lblPasswd = New DevExpress.XtraEditors.LabelControl()
        Me.lblUser = New DevExpress.XtraEditors.LabelControl()
        Me.btnConnect = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.defLookFeelLogin = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.HyperLinkEdit1 = New DevExpress.XtraEditors.HyperLinkEdit()
        CType(Me.grpLogin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpLogin.SuspendLayout()
        CType(Me.PicLogin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbxRemPass.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPasswd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HyperLinkEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpLogin
        '
        Me.grpLogin.AllowHtmlText = True
        Me.grpLogin.Controls.Add(Me.PicLogin)
        Me.grpLogin.Controls.Add(Me.cbxRemPass)
        Me.grpLogin.Controls.Add(Me.txtPasswd)
        Me.grpLogin.Controls.Add(Me.txtUserName)
        Me.grpLogin.Controls.Add(Me.lblPasswd)
        Me.grpLogin.Controls.Add(Me.lblUser)
        resources.ApplyResources(Me.grpLogin, "grpLogin")
        Me.grpLogin.Name = "grpLogin"
        '
        'PicLogin
        '
        Me.PicLogin.EditValue = My.Resources.Resources.client_Login
        resources.ApplyResources(Me.PicLogin, "PicLogin")
        Me.PicLogin.Name = "PicLogin"
        Me.PicLogin.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PicLogin.Properties.Appearance.Options.UseBackColor = True
        Me.PicLogin.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PicLogin.Properties.ShowMenu = False
        '
        'cbxRemPass
        '
        resources.ApplyResources(Me.cbxRemPass, "cbxRemPass")
        Me.cbxRemPass.Name = "cbxRemPass"
        Me.cbxRemPass.Properties.Caption = resources.GetString("cbxRemPass.Properties.Caption")
        '
        'txtPasswd
        '
        resources.ApplyResources(Me.txtPasswd, "txtPasswd")
        Me.txtPasswd.Name = "txtPasswd"
        Me.txtPasswd.Properties.MaxLength = 75
        Me.txtPasswd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'txtUserName
        '
        resources.ApplyResources(Me.txtUserName, "txtUserName")
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Properties.MaxLength = 50
        '
        'lblPasswd
        '
        resources.ApplyResources(Me.lblPasswd, "lblPasswd")
        Me.lblPasswd.Name = "lblPasswd"
        '
        'lblUser
        '
        resources.ApplyResources(Me.lblUser, "lblUser")
        Me.lblUser.Name = "lblUser"
        '
        'btnConnect
        '
        resources.ApplyResources(Me.btnConnect, "btnConnect")
        Me.btnConnect.Name = "btnConnect"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'defLookFeelLogin
        '
        Me.defLookFeelLogin.LookAndFeel.SkinName = "iMaginary"
        '
        'HyperLinkEdit1
        '
        resources.ApplyResources(Me.HyperLinkEdit1, "HyperLinkEdit1")
        Me.HyperLinkEdit1.Name = "HyperLinkEdit1"
        Me.HyperLinkEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HyperLinkEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.HyperLinkEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HyperLinkEdit1.Properties.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'frmLogin
        '
        Me.AcceptButton = Me.btnConnect
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.HyperLinkEdit1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.grpLogin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        CType(Me.grpLogin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpLogin.ResumeLayout(False)
        Me.grpLogin.PerformLayout()
        CType(Me.PicLogin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbxRemPass.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPasswd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HyperLinkEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbxRemPass As DevExpress.XtraEditors.CheckEdit
End Class
