<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DVGroupUserControl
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
        Me.lblName = New DevExpress.XtraEditors.LabelControl()
        Me.txtName = New DevExpress.XtraEditors.TextEdit()
        Me.lblDesc = New DevExpress.XtraEditors.LabelControl()
        Me.txtDesc = New DevExpress.XtraEditors.TextEdit()
        Me.grpUsers = New DevExpress.XtraEditors.GroupControl()
        Me.chkUsers = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.pnlMain.SuspendLayout()
        Me.grpUsers.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblName, Me.txtName, Me.lblDesc, Me.txtDesc, Me.grpUsers})
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Name = "pnlMain"
        '
        'name and description, then the members
        '
        Me.lblName.Location = New System.Drawing.Point(12, 15)
        Me.lblName.Name = "lblName"
        Me.lblName.Text = "Group name:"
        Me.txtName.Location = New System.Drawing.Point(130, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Properties.MaxLength = 50
        Me.txtName.Size = New System.Drawing.Size(310, 20)
        Me.txtName.TabIndex = 0
        Me.lblDesc.Location = New System.Drawing.Point(12, 43)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Text = "Description:"
        Me.txtDesc.Location = New System.Drawing.Point(130, 40)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(310, 20)
        Me.txtDesc.TabIndex = 1
        Me.grpUsers.Controls.Add(Me.chkUsers)
        Me.grpUsers.Location = New System.Drawing.Point(12, 70)
        Me.grpUsers.Name = "grpUsers"
        Me.grpUsers.Size = New System.Drawing.Size(428, 200)
        Me.grpUsers.Text = "Members"
        Me.chkUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkUsers.Name = "chkUsers"
        Me.chkUsers.TabIndex = 2
        '
        'DVGroupUserControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "DVGroupUserControl"
        Me.Size = New System.Drawing.Size(455, 282)
        Me.grpUsers.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlMain As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblDesc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtDesc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents grpUsers As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkUsers As DevExpress.XtraEditors.CheckedListBoxControl
End Class
