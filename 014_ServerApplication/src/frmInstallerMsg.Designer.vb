<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstallerMsg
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInstallerMsg))
        Me.lblWelcomeStep2Val = New DevExpress.XtraEditors.LabelControl()
        Me.hlGetInstance = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.cmdOk = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.hlGetInstance.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblWelcomeStep2Val
        '
        Me.lblWelcomeStep2Val.AllowHtmlString = True
        Me.lblWelcomeStep2Val.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblWelcomeStep2Val.Appearance.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblWelcomeStep2Val.Appearance.Options.UseBackColor = True
        Me.lblWelcomeStep2Val.Appearance.Options.UseImageAlign = True
        resources.ApplyResources(Me.lblWelcomeStep2Val, "lblWelcomeStep2Val")
        Me.lblWelcomeStep2Val.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lblWelcomeStep2Val.Name = "lblWelcomeStep2Val"
        '
        'hlGetInstance
        '
        resources.ApplyResources(Me.hlGetInstance, "hlGetInstance")
        Me.hlGetInstance.Name = "hlGetInstance"
        Me.hlGetInstance.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hlGetInstance.Properties.Appearance.Options.UseBackColor = True
        Me.hlGetInstance.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.hlGetInstance.Properties.StartKey = New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.Space)
        '
        'cmdOk
        '
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"
        '
        'frmInstallerMsg
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.hlGetInstance)
        Me.Controls.Add(Me.lblWelcomeStep2Val)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInstallerMsg"
        CType(Me.hlGetInstance.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblWelcomeStep2Val As DevExpress.XtraEditors.LabelControl
    Friend WithEvents hlGetInstance As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents cmdOk As DevExpress.XtraEditors.SimpleButton
End Class
