<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDataExportEntry
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataExportEntry))
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.btnSourceDataExport = New DevExpress.XtraEditors.ButtonEdit()
        Me.btnExportToDataExport = New DevExpress.XtraEditors.ButtonEdit()
        Me.dtLastModified = New DevExpress.XtraEditors.DateEdit()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlDbNote = New DevExpress.XtraEditors.PanelControl()
        Me.lblP114 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.rdVersioning = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtJobName = New DevExpress.XtraEditors.TextEdit()
        Me.btnDeleteDataExport = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.btnSourceDataExport.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnExportToDataExport.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtLastModified.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtLastModified.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlDbNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDbNote.SuspendLayout()
        CType(Me.rdVersioning.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtJobName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.btnSourceDataExport)
        Me.PanelControl1.Controls.Add(Me.btnExportToDataExport)
        Me.PanelControl1.Controls.Add(Me.dtLastModified)
        Me.PanelControl1.Controls.Add(Me.LabelControl9)
        Me.PanelControl1.Controls.Add(Me.pnlDbNote)
        Me.PanelControl1.Controls.Add(Me.LabelControl4)
        Me.PanelControl1.Controls.Add(Me.LabelControl3)
        Me.PanelControl1.Controls.Add(Me.rdVersioning)
        Me.PanelControl1.Controls.Add(Me.LabelControl2)
        Me.PanelControl1.Controls.Add(Me.LabelControl1)
        Me.PanelControl1.Controls.Add(Me.txtJobName)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'btnSourceDataExport
        '
        resources.ApplyResources(Me.btnSourceDataExport, "btnSourceDataExport")
        Me.btnSourceDataExport.Name = "btnSourceDataExport"
        Me.btnSourceDataExport.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.btnSourceDataExport.Properties.MaxLength = 50
        Me.btnSourceDataExport.Properties.ReadOnly = True
        '
        'btnExportToDataExport
        '
        resources.ApplyResources(Me.btnExportToDataExport, "btnExportToDataExport")
        Me.btnExportToDataExport.Name = "btnExportToDataExport"
        Me.btnExportToDataExport.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.btnExportToDataExport.Properties.MaxLength = 500
        '
        'dtLastModified
        '
        resources.ApplyResources(Me.dtLastModified, "dtLastModified")
        Me.dtLastModified.Name = "dtLastModified"
        Me.dtLastModified.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.dtLastModified.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtLastModified.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtLastModified.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtLastModified.Properties.CalendarTimeProperties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtLastModified.Properties.DisplayFormat.FormatString = "g"
        Me.dtLastModified.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.dtLastModified.Properties.MaskSettings.Set("mask", "g")
        '
        'LabelControl9
        '
        resources.ApplyResources(Me.LabelControl9, "LabelControl9")
        Me.LabelControl9.Name = "LabelControl9"
        '
        'pnlDbNote
        '
        Me.pnlDbNote.Appearance.BackColor = System.Drawing.SystemColors.Info
        Me.pnlDbNote.Appearance.BackColor2 = CType(resources.GetObject("pnlDbNote.Appearance.BackColor2"), System.Drawing.Color)
        Me.pnlDbNote.Appearance.Options.UseBackColor = True
        Me.pnlDbNote.Controls.Add(Me.lblP114)
        resources.ApplyResources(Me.pnlDbNote, "pnlDbNote")
        Me.pnlDbNote.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.pnlDbNote.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlDbNote.Name = "pnlDbNote"
        '
        'lblP114
        '
        Me.lblP114.AllowHtmlString = True
        Me.lblP114.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblP114.Appearance.Options.UseBackColor = True
        Me.lblP114.Appearance.Options.UseTextOptions = True
        Me.lblP114.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        resources.ApplyResources(Me.lblP114, "lblP114")
        Me.lblP114.Name = "lblP114"
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'rdVersioning
        '
        resources.ApplyResources(Me.rdVersioning, "rdVersioning")
        Me.rdVersioning.Name = "rdVersioning"
        Me.rdVersioning.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdVersioning.Properties.Appearance.Options.UseBackColor = True
        Me.rdVersioning.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdVersioning.Properties.EnableFocusRect = True
        Me.rdVersioning.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdVersioning.Properties.Items"), resources.GetString("rdVersioning.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdVersioning.Properties.Items2"), resources.GetString("rdVersioning.Properties.Items3"))})
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'txtJobName
        '
        resources.ApplyResources(Me.txtJobName, "txtJobName")
        Me.txtJobName.Name = "txtJobName"
        Me.txtJobName.Properties.MaxLength = 100
        '
        'btnDeleteDataExport
        '
        resources.ApplyResources(Me.btnDeleteDataExport, "btnDeleteDataExport")
        Me.btnDeleteDataExport.Name = "btnDeleteDataExport"
        '
        'frmDataExportEntry
        '
        Me.AcceptButton = Me.btnSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnDeleteDataExport)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.btnSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDataExportEntry"
        Me.ShowInTaskbar = False
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.btnSourceDataExport.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnExportToDataExport.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtLastModified.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtLastModified.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlDbNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDbNote.ResumeLayout(False)
        CType(Me.rdVersioning.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtJobName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtJobName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rdVersioning As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlDbNote As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblP114 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnSourceDataExport As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents btnExportToDataExport As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents dtLastModified As DevExpress.XtraEditors.DateEdit
    Friend WithEvents btnDeleteDataExport As DevExpress.XtraEditors.SimpleButton
End Class
