<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmChangePassword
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmChangePassword))
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdOk = New DevExpress.XtraEditors.SimpleButton()
        Me.grpPassword = New DevExpress.XtraEditors.GroupControl()
        Me.chkAlert = New DevExpress.XtraEditors.CheckEdit()
        Me.pbxLogin = New DevExpress.XtraEditors.PictureEdit()
        Me.txtCon = New DevExpress.XtraEditors.TextEdit()
        Me.lblConfirm = New System.Windows.Forms.Label()
        Me.txtNew = New DevExpress.XtraEditors.TextEdit()
        Me.lblNew = New System.Windows.Forms.Label()
        CType(Me.grpPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPassword.SuspendLayout()
        CType(Me.chkAlert.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxLogin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCon.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNew.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOk
        '
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"
        '
        'grpPassword
        '
        Me.grpPassword.Controls.Add(Me.chkAlert)
        Me.grpPassword.Controls.Add(Me.pbxLogin)
        Me.grpPassword.Controls.Add(Me.txtCon)
        Me.grpPassword.Controls.Add(Me.lblConfirm)
        Me.grpPassword.Controls.Add(Me.txtNew)
        Me.grpPassword.Controls.Add(Me.lblNew)
        resources.ApplyResources(Me.grpPassword, "grpPassword")
        Me.grpPassword.Name = "grpPassword"
        '
        'chkAlert
        '
        resources.ApplyResources(Me.chkAlert, "chkAlert")
        Me.chkAlert.Name = "chkAlert"
        Me.chkAlert.Properties.Caption = resources.GetString("chkAlert.Properties.Caption")
        '
        'pbxLogin
        '
        resources.ApplyResources(Me.pbxLogin, "pbxLogin")
        Me.pbxLogin.Name = "pbxLogin"
        Me.pbxLogin.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pbxLogin.Properties.Appearance.Options.UseBackColor = True
        Me.pbxLogin.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pbxLogin.Properties.ShowMenu = False
        '
        'txtCon
        '
        resources.ApplyResources(Me.txtCon, "txtCon")
        Me.txtCon.Name = "txtCon"
        Me.txtCon.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'lblConfirm
        '
        resources.ApplyResources(Me.lblConfirm, "lblConfirm")
        Me.lblConfirm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConfirm.Name = "lblConfirm"
        '
        'txtNew
        '
        resources.ApplyResources(Me.txtNew, "txtNew")
        Me.txtNew.Name = "txtNew"
        Me.txtNew.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'lblNew
        '
        resources.ApplyResources(Me.lblNew, "lblNew")
        Me.lblNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNew.Name = "lblNew"
        '
        'FrmChangePassword
        '
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.grpPassword)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmChangePassword"
        CType(Me.grpPassword, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPassword.ResumeLayout(False)
        CType(Me.chkAlert.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxLogin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCon.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNew.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents grpPassword As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkAlert As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents pbxLogin As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txtCon As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblConfirm As System.Windows.Forms.Label
    Friend WithEvents txtNew As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblNew As System.Windows.Forms.Label
End Class
