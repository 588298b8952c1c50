<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDVnewuser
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDVnewuser))
        Me.DvUserControl1 = New DVUser.DVUserControl()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.SuspendLayout()
        '
        'DvUserControl1
        '
        Me.DvUserControl1.Active = False
        Me.DvUserControl1.Authentication = Nothing
        Me.DvUserControl1.blnTrail = False
        Me.DvUserControl1.ConcUserkey = 0
        Me.DvUserControl1.ConnectionString = ""
        Me.DvUserControl1.ControlUseAt = DVUser.DVUserModule.UseAt.Client
        Me.DvUserControl1.EKeyCount = 0
        Me.DvUserControl1.Email = Nothing
        Me.DvUserControl1.enabledOnlyReadOnlyProperty = False
        Me.DvUserControl1.ExternalUser = 0
        Me.DvUserControl1.FullName = Nothing
        Me.DvUserControl1.Groups = Nothing
        Me.DvUserControl1.KeyCount = 0
        resources.ApplyResources(Me.DvUserControl1, "DvUserControl1")
        Me.DvUserControl1.Name = "DvUserControl1"
        Me.DvUserControl1.NamedUser = 0
        Me.DvUserControl1.OpenMode = 0
        Me.DvUserControl1.ReadonllyUser = 0
        Me.DvUserControl1.ReadOnlyUser = False
        Me.DvUserControl1.RKeyCount = 0
        Me.DvUserControl1.scaleFactor = 1.0!
        Me.DvUserControl1.UserID = Nothing
        Me.DvUserControl1.UserName = Nothing
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'FrmDVnewuser
        '
        Me.AcceptButton = Me.btnSave
        Me.CancelButton = Me.btnCancel
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.DvUserControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmDVnewuser"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DvUserControl1 As DVUser.DVUserControl
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
End Class
