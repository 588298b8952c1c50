<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dvLoginAttempts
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
        Me.grpLoginAttempts = New DevExpress.XtraEditors.GroupControl()
        Me.chkLoginAttempts = New DevExpress.XtraEditors.CheckEdit()
        Me.spnAttempts = New DevExpress.XtraEditors.SpinEdit()
        Me.btnSaveLoginAttempts = New DevExpress.XtraEditors.SimpleButton()
        Me.grpTwoFA = New DevExpress.XtraEditors.GroupControl()
        Me.chkEmail = New DevExpress.XtraEditors.CheckEdit()
        Me.chkApp = New DevExpress.XtraEditors.CheckEdit()
        Me.chkRemem = New DevExpress.XtraEditors.CheckEdit()
        Me.spnRemem = New DevExpress.XtraEditors.SpinEdit()
        Me.btnSaveTwoFA = New DevExpress.XtraEditors.SimpleButton()
        Me.lblUser = New DevExpress.XtraEditors.LabelControl()
        Me.lkpUser = New DevExpress.XtraEditors.LookUpEdit()
        Me.btnResetUserTwoFA = New DevExpress.XtraEditors.SimpleButton()
        Me.grpLoginAttempts.SuspendLayout()
        Me.grpTwoFA.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpLoginAttempts
        '
        Me.grpLoginAttempts.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkLoginAttempts, Me.spnAttempts, Me.btnSaveLoginAttempts})
        Me.grpLoginAttempts.Location = New System.Drawing.Point(10, 10)
        Me.grpLoginAttempts.Name = "grpLoginAttempts"
        Me.grpLoginAttempts.Size = New System.Drawing.Size(480, 90)
        Me.grpLoginAttempts.Text = "Login attempts"
        Me.chkLoginAttempts.Location = New System.Drawing.Point(10, 30)
        Me.chkLoginAttempts.Name = "chkLoginAttempts"
        Me.chkLoginAttempts.Properties.Caption = "Lock a user after this many failed logins:"
        Me.chkLoginAttempts.Size = New System.Drawing.Size(300, 19)
        Me.chkLoginAttempts.TabIndex = 0
        Me.spnAttempts.EditValue = New Decimal(3)
        Me.spnAttempts.Location = New System.Drawing.Point(315, 29)
        Me.spnAttempts.Name = "spnAttempts"
        Me.spnAttempts.Properties.MaxValue = New Decimal(99)
        Me.spnAttempts.Properties.MinValue = New Decimal(1)
        Me.spnAttempts.Size = New System.Drawing.Size(75, 20)
        Me.spnAttempts.TabIndex = 1
        Me.btnSaveLoginAttempts.Location = New System.Drawing.Point(395, 58)
        Me.btnSaveLoginAttempts.Name = "btnSaveLoginAttempts"
        Me.btnSaveLoginAttempts.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveLoginAttempts.TabIndex = 2
        Me.btnSaveLoginAttempts.Text = "Save"
        '
        'grpTwoFA
        '
        Me.grpTwoFA.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkEmail, Me.chkApp, Me.chkRemem, Me.spnRemem, Me.btnSaveTwoFA, Me.lblUser, Me.lkpUser, Me.btnResetUserTwoFA})
        Me.grpTwoFA.Location = New System.Drawing.Point(10, 110)
        Me.grpTwoFA.Name = "grpTwoFA"
        Me.grpTwoFA.Size = New System.Drawing.Size(480, 180)
        Me.grpTwoFA.Text = "Two-factor sign-in"
        Me.chkEmail.Location = New System.Drawing.Point(10, 30)
        Me.chkEmail.Name = "chkEmail"
        Me.chkEmail.Properties.Caption = "Send a code by e-mail"
        Me.chkEmail.Size = New System.Drawing.Size(300, 19)
        Me.chkEmail.TabIndex = 3
        Me.chkApp.Location = New System.Drawing.Point(10, 55)
        Me.chkApp.Name = "chkApp"
        Me.chkApp.Properties.Caption = "Use an authenticator app"
        Me.chkApp.Size = New System.Drawing.Size(300, 19)
        Me.chkApp.TabIndex = 4
        Me.chkRemem.Location = New System.Drawing.Point(10, 80)
        Me.chkRemem.Name = "chkRemem"
        Me.chkRemem.Properties.Caption = "Remember a device for this many days:"
        Me.chkRemem.Size = New System.Drawing.Size(300, 19)
        Me.chkRemem.TabIndex = 5
        Me.spnRemem.EditValue = New Decimal(180)
        Me.spnRemem.Location = New System.Drawing.Point(315, 79)
        Me.spnRemem.Name = "spnRemem"
        Me.spnRemem.Properties.MaxValue = New Decimal(365)
        Me.spnRemem.Properties.MinValue = New Decimal(1)
        Me.spnRemem.Size = New System.Drawing.Size(75, 20)
        Me.spnRemem.TabIndex = 6
        Me.btnSaveTwoFA.Location = New System.Drawing.Point(395, 108)
        Me.btnSaveTwoFA.Name = "btnSaveTwoFA"
        Me.btnSaveTwoFA.Size = New System.Drawing.Size(75, 23)
        Me.btnSaveTwoFA.TabIndex = 7
        Me.btnSaveTwoFA.Text = "Save"
        Me.lblUser.Location = New System.Drawing.Point(12, 148)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Text = "Reset for user:"
        Me.lkpUser.Location = New System.Drawing.Point(130, 145)
        Me.lkpUser.Name = "lkpUser"
        Me.lkpUser.Size = New System.Drawing.Size(245, 20)
        Me.lkpUser.TabIndex = 8
        Me.btnResetUserTwoFA.Location = New System.Drawing.Point(395, 144)
        Me.btnResetUserTwoFA.Name = "btnResetUserTwoFA"
        Me.btnResetUserTwoFA.Size = New System.Drawing.Size(75, 23)
        Me.btnResetUserTwoFA.TabIndex = 9
        Me.btnResetUserTwoFA.Text = "Reset"
        '
        'dvLoginAttempts
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.grpLoginAttempts)
        Me.Controls.Add(Me.grpTwoFA)
        Me.Name = "dvLoginAttempts"
        Me.Size = New System.Drawing.Size(500, 300)
        Me.grpTwoFA.ResumeLayout(False)
        Me.grpLoginAttempts.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpLoginAttempts As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkLoginAttempts As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents spnAttempts As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents btnSaveLoginAttempts As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents grpTwoFA As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkEmail As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkApp As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkRemem As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents spnRemem As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents btnSaveTwoFA As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblUser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpUser As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents btnResetUserTwoFA As DevExpress.XtraEditors.SimpleButton
End Class
