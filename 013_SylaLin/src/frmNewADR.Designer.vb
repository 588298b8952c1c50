<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewADR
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblName = New DevExpress.XtraEditors.LabelControl()
        Me.txtName = New DevExpress.XtraEditors.TextEdit()
        Me.lblPage = New DevExpress.XtraEditors.LabelControl()
        Me.btnFile = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPageShown = New DevExpress.XtraEditors.SimpleButton()
        Me.picPage = New DevExpress.XtraEditors.PictureEdit()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.txtName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(12, 15)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(90, 18)
        Me.lblName.Text = "Name:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(110, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(300, 22)
        Me.txtName.TabIndex = 0
        '
        'lblPage
        '
        Me.lblPage.Location = New System.Drawing.Point(12, 49)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Size = New System.Drawing.Size(90, 18)
        Me.lblPage.Text = "Page:"
        '
        'btnFile
        '
        Me.btnFile.Location = New System.Drawing.Point(110, 44)
        Me.btnFile.Name = "btnFile"
        Me.btnFile.Size = New System.Drawing.Size(145, 28)
        Me.btnFile.TabIndex = 1
        Me.btnFile.Text = "From a file..."
        '
        'btnPageShown
        '
        Me.btnPageShown.Location = New System.Drawing.Point(265, 44)
        Me.btnPageShown.Name = "btnPageShown"
        Me.btnPageShown.Size = New System.Drawing.Size(145, 28)
        Me.btnPageShown.TabIndex = 2
        Me.btnPageShown.Text = "The page shown"
        '
        'picPage
        '
        Me.picPage.Location = New System.Drawing.Point(110, 82)
        Me.picPage.Name = "picPage"
        Me.picPage.Properties.ReadOnly = True
        Me.picPage.Size = New System.Drawing.Size(170, 220)
        Me.picPage.TabStop = False
        '
        'btnOk
        '
        Me.btnOk.Enabled = False
        Me.btnOk.Location = New System.Drawing.Point(230, 315)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(85, 28)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(325, 315)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 28)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'frmNewADR
        '
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(422, 355)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblPage)
        Me.Controls.Add(Me.btnFile)
        Me.Controls.Add(Me.btnPageShown)
        Me.Controls.Add(Me.picPage)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewADR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New ADR template"
        CType(Me.txtName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPage As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnFile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPageShown As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents picPage As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
End Class
