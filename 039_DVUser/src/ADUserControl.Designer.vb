<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ADUserControl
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
        Me.btnBrowse = New DevExpress.XtraEditors.SimpleButton()
        Me.lblFullName = New DevExpress.XtraEditors.LabelControl()
        Me.txtFullName = New DevExpress.XtraEditors.TextEdit()
        Me.lblEmail = New DevExpress.XtraEditors.LabelControl()
        Me.txtEmail = New DevExpress.XtraEditors.TextEdit()
        Me.chkReadOnly = New DevExpress.XtraEditors.CheckEdit()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblUser, Me.txtUser, Me.btnBrowse, Me.lblFullName, Me.txtFullName, Me.lblEmail, Me.txtEmail, Me.chkReadOnly})
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Name = "pnlMain"
        '
        'labels and boxes, one row each; the user comes from the directory picker
        '
        Me.lblUser.Location = New System.Drawing.Point(12, 15)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Text = "Directory user:"
        Me.txtUser.Location = New System.Drawing.Point(130, 12)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Properties.ReadOnly = True
        Me.txtUser.Size = New System.Drawing.Size(220, 20)
        Me.btnBrowse.Location = New System.Drawing.Point(355, 11)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(85, 22)
        Me.btnBrowse.TabIndex = 0
        Me.btnBrowse.Text = "Browse..."
        Me.lblFullName.Location = New System.Drawing.Point(12, 43)
        Me.lblFullName.Name = "lblFullName"
        Me.lblFullName.Text = "Full name:"
        Me.txtFullName.Location = New System.Drawing.Point(130, 40)
        Me.txtFullName.Name = "txtFullName"
        Me.txtFullName.Size = New System.Drawing.Size(310, 20)
        Me.txtFullName.TabIndex = 1
        Me.lblEmail.Location = New System.Drawing.Point(12, 71)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Text = "E-mail:"
        Me.txtEmail.Location = New System.Drawing.Point(130, 68)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(310, 20)
        Me.txtEmail.TabIndex = 2
        Me.chkReadOnly.Location = New System.Drawing.Point(128, 96)
        Me.chkReadOnly.Name = "chkReadOnly"
        Me.chkReadOnly.Properties.Caption = "Read-only user"
        Me.chkReadOnly.Size = New System.Drawing.Size(190, 19)
        Me.chkReadOnly.TabIndex = 3
        '
        'ADUserControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "ADUserControl"
        Me.Size = New System.Drawing.Size(455, 130)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlMain As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblUser As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtUser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnBrowse As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblFullName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtFullName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblEmail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtEmail As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chkReadOnly As DevExpress.XtraEditors.CheckEdit
End Class
