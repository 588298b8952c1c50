<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DVUserControl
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlMain = New DevExpress.XtraEditors.PanelControl()
        Me.lblUser = New DevExpress.XtraEditors.LabelControl()
        Me.txtUser = New DevExpress.XtraEditors.TextEdit()
        Me.lblPwd = New DevExpress.XtraEditors.LabelControl()
        Me.txtPwd = New DevExpress.XtraEditors.TextEdit()
        Me.cmdChangePwd = New DevExpress.XtraEditors.SimpleButton()
        Me.lblConPwd = New DevExpress.XtraEditors.LabelControl()
        Me.txtConPwd = New DevExpress.XtraEditors.TextEdit()
        Me.lblFullName = New DevExpress.XtraEditors.LabelControl()
        Me.txtFullName = New DevExpress.XtraEditors.TextEdit()
        Me.lblEmail = New DevExpress.XtraEditors.LabelControl()
        Me.txtEmail = New DevExpress.XtraEditors.TextEdit()
        Me.lblDesc = New DevExpress.XtraEditors.LabelControl()
        Me.txtDesc = New DevExpress.XtraEditors.TextEdit()
        Me.chkActive = New DevExpress.XtraEditors.CheckEdit()
        Me.chkReadOnly = New DevExpress.XtraEditors.CheckEdit()
        Me.chkAllowWeb = New DevExpress.XtraEditors.CheckEdit()
        Me.grpGroups = New DevExpress.XtraEditors.GroupControl()
        Me.chkGroups = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.cmdSave = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlMain.SuspendLayout()
        Me.grpGroups.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblUser, Me.txtUser, Me.lblPwd, Me.txtPwd, Me.cmdChangePwd, Me.lblConPwd, Me.txtConPwd, Me.lblFullName, Me.txtFullName, Me.lblEmail, Me.txtEmail, Me.lblDesc, Me.txtDesc, Me.chkActive, Me.chkReadOnly, Me.chkAllowWeb, Me.grpGroups})
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(455, 365)
        '
        'labels and boxes, one row each
        '
        Me.lblUser.Location = New System.Drawing.Point(12, 15)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Text = "User name:"
        Me.txtUser.Location = New System.Drawing.Point(130, 12)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Properties.MaxLength = 50
        Me.txtUser.Size = New System.Drawing.Size(310, 20)
        Me.txtUser.TabIndex = 0
        Me.lblPwd.Location = New System.Drawing.Point(12, 43)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.Text = "Password:"
        Me.txtPwd.Location = New System.Drawing.Point(130, 40)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Properties.MaxLength = 50
        Me.txtPwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(220, 20)
        Me.txtPwd.TabIndex = 1
        Me.cmdChangePwd.Location = New System.Drawing.Point(355, 39)
        Me.cmdChangePwd.Name = "cmdChangePwd"
        Me.cmdChangePwd.Size = New System.Drawing.Size(85, 22)
        Me.cmdChangePwd.Text = "Change..."
        Me.lblConPwd.Location = New System.Drawing.Point(12, 71)
        Me.lblConPwd.Name = "lblConPwd"
        Me.lblConPwd.Text = "Confirm password:"
        Me.txtConPwd.Location = New System.Drawing.Point(130, 68)
        Me.txtConPwd.Name = "txtConPwd"
        Me.txtConPwd.Properties.MaxLength = 50
        Me.txtConPwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtConPwd.Size = New System.Drawing.Size(220, 20)
        Me.txtConPwd.TabIndex = 2
        Me.lblFullName.Location = New System.Drawing.Point(12, 99)
        Me.lblFullName.Name = "lblFullName"
        Me.lblFullName.Text = "Full name:"
        Me.txtFullName.Location = New System.Drawing.Point(130, 96)
        Me.txtFullName.Name = "txtFullName"
        Me.txtFullName.Size = New System.Drawing.Size(310, 20)
        Me.txtFullName.TabIndex = 3
        Me.lblEmail.Location = New System.Drawing.Point(12, 127)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Text = "E-mail:"
        Me.txtEmail.Location = New System.Drawing.Point(130, 124)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(310, 20)
        Me.txtEmail.TabIndex = 4
        Me.lblDesc.Location = New System.Drawing.Point(12, 155)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Text = "Description:"
        Me.txtDesc.Location = New System.Drawing.Point(130, 152)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(310, 20)
        Me.txtDesc.TabIndex = 5
        Me.chkActive.EditValue = True
        Me.chkActive.Location = New System.Drawing.Point(128, 180)
        Me.chkActive.Name = "chkActive"
        Me.chkActive.Properties.Caption = "Active"
        Me.chkActive.Size = New System.Drawing.Size(110, 19)
        Me.chkActive.TabIndex = 6
        Me.chkReadOnly.Location = New System.Drawing.Point(250, 180)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Properties.Caption = "Read-only user"
        Me.chkReadOnly.Size = New System.Drawing.Size(190, 19)
        Me.chkReadOnly.TabIndex = 7
        Me.chkAllowWeb.Location = New System.Drawing.Point(128, 205)
        Me.chkAllowWeb.Name = "chkAllowWeb"
        Me.chkAllowWeb.Properties.Caption = "Web access"
        Me.chkAllowWeb.Size = New System.Drawing.Size(190, 19)
        Me.chkAllowWeb.TabIndex = 8
        '
        'grpGroups
        '
        Me.grpGroups.Controls.Add(Me.chkGroups)
        Me.grpGroups.Location = New System.Drawing.Point(12, 232)
        Me.grpGroups.Name = "grpGroups"
        Me.grpGroups.Size = New System.Drawing.Size(428, 121)
        Me.grpGroups.Text = "Groups"
        Me.chkGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkGroups.Name = "chkGroups"
        Me.chkGroups.TabIndex = 9
        '
        'cmdSave, cmdCancel
        '
        Me.cmdSave.Location = New System.Drawing.Point(285, 372)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(75, 23)
        Me.cmdSave.TabIndex = 10
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.Visible = False
        Me.cmdCancel.Location = New System.Drawing.Point(366, 372)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.Visible = False
        '
        'DVUserControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Name = "DVUserControl"
        Me.Size = New System.Drawing.Size(455, 405)
        Me.grpGroups.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlMain As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblUser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtUser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPwd As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPwd As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cmdChangePwd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblConPwd As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtConPwd As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblFullName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtFullName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblEmail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtEmail As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblDesc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtDesc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkActive As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkReadOnly As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkAllowWeb As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents grpGroups As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkGroups As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents cmdSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton
End Class
