<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVersion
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVersion))
        Me.rgbVersions = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtVersionNotes = New DevExpress.XtraEditors.TextEdit()
        Me.txtVersionNo = New DevExpress.XtraEditors.TextEdit()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.lblCurrentVer = New DevExpress.XtraEditors.LabelControl()
        Me.lblDisVerNO = New DevExpress.XtraEditors.LabelControl()
        CType(Me.rgbVersions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVersionNotes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVersionNo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'rgbVersions
        '
        resources.ApplyResources(Me.rgbVersions, "rgbVersions")
        Me.rgbVersions.Name = "rgbVersions"
        Me.rgbVersions.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgbVersions.Properties.Appearance.Options.UseBackColor = True
        Me.rgbVersions.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rgbVersions.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgbVersions.Properties.Items"), resources.GetString("rgbVersions.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rgbVersions.Properties.Items2"), resources.GetString("rgbVersions.Properties.Items3"))})
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'txtVersionNotes
        '
        resources.ApplyResources(Me.txtVersionNotes, "txtVersionNotes")
        Me.txtVersionNotes.Name = "txtVersionNotes"
        '
        'txtVersionNo
        '
        resources.ApplyResources(Me.txtVersionNo, "txtVersionNo")
        Me.txtVersionNo.Name = "txtVersionNo"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.lblCurrentVer)
        Me.PanelControl1.Controls.Add(Me.lblDisVerNO)
        Me.PanelControl1.Controls.Add(Me.LabelControl1)
        Me.PanelControl1.Controls.Add(Me.LabelControl2)
        Me.PanelControl1.Controls.Add(Me.txtVersionNotes)
        Me.PanelControl1.Controls.Add(Me.txtVersionNo)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'lblCurrentVer
        '
        resources.ApplyResources(Me.lblCurrentVer, "lblCurrentVer")
        Me.lblCurrentVer.Name = "lblCurrentVer"
        Me.lblCurrentVer.UseMnemonic = False
        '
        'lblDisVerNO
        '
        resources.ApplyResources(Me.lblDisVerNO, "lblDisVerNO")
        Me.lblDisVerNO.Name = "lblDisVerNO"
        '
        'frmVersion
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.rgbVersions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVersion"
        CType(Me.rgbVersions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVersionNotes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVersionNo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rgbVersions As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtVersionNotes As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtVersionNo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblCurrentVer As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDisVerNO As DevExpress.XtraEditors.LabelControl
End Class
