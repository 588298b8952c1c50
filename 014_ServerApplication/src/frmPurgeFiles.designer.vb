<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPurgeFiles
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPurgeFiles))
        Me.btnPurge = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.lblFilePurge = New System.Windows.Forms.Label()
        Me.cmbPurgeBy = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.dtEditFile = New DevExpress.XtraEditors.DateEdit()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.gcOCR = New DevExpress.XtraEditors.GroupControl()
        CType(Me.cmbPurgeBy.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtEditFile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtEditFile.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcOCR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcOCR.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPurge
        '
        resources.ApplyResources(Me.btnPurge, "btnPurge")
        Me.btnPurge.Name = "btnPurge"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'lblFilePurge
        '
        resources.ApplyResources(Me.lblFilePurge, "lblFilePurge")
        Me.lblFilePurge.Name = "lblFilePurge"
        '
        'cmbPurgeBy
        '
        resources.ApplyResources(Me.cmbPurgeBy, "cmbPurgeBy")
        Me.cmbPurgeBy.Name = "cmbPurgeBy"
        Me.cmbPurgeBy.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbPurgeBy.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbPurgeBy.Properties.Items.AddRange(New Object() {resources.GetString("cmbPurgeBy.Properties.Items"), resources.GetString("cmbPurgeBy.Properties.Items1")})
        Me.cmbPurgeBy.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'dtEditFile
        '
        resources.ApplyResources(Me.dtEditFile, "dtEditFile")
        Me.dtEditFile.Name = "dtEditFile"
        Me.dtEditFile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtEditFile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtEditFile.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'gcOCR
        '
        Me.gcOCR.AppearanceCaption.Font = CType(resources.GetObject("gcOCR.AppearanceCaption.Font"), System.Drawing.Font)
        Me.gcOCR.AppearanceCaption.Options.UseFont = True
        Me.gcOCR.Controls.Add(Me.lblFilePurge)
        Me.gcOCR.Controls.Add(Me.btnPurge)
        Me.gcOCR.Controls.Add(Me.Label3)
        Me.gcOCR.Controls.Add(Me.cmbPurgeBy)
        Me.gcOCR.Controls.Add(Me.dtEditFile)
        Me.gcOCR.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.gcOCR, "gcOCR")
        Me.gcOCR.Name = "gcOCR"
        '
        'frmPurgeFiles
        '
        Me.AcceptButton = Me.btnPurge
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.gcOCR)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPurgeFiles"
        CType(Me.cmbPurgeBy.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtEditFile.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtEditFile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcOCR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcOCR.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnPurge As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lkeditPurgeFile As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblFilePurge As Label
    Friend WithEvents cmbPurgeBy As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents dtEditFile As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label3 As Label
    Friend WithEvents gcOCR As DevExpress.XtraEditors.GroupControl
End Class
