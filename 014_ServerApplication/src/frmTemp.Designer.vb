<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTemp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTemp))
        Me.grpIncrementalBackup = New DevExpress.XtraEditors.GroupControl()
        Me.cmbIncrementalBackupSchedule = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmdBackupLocationSchIncremental = New System.Windows.Forms.Button()
        Me.txtBackupLocationSchIncremental = New DevExpress.XtraEditors.TextEdit()
        Me.txtFileNameSchIncremental = New DevExpress.XtraEditors.TextEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.cmdScheduleIncrementalBackup = New System.Windows.Forms.Button()
        Me.lblIncrementalBackupSchedule = New System.Windows.Forms.Label()
        Me.lblIncrementalBackup = New System.Windows.Forms.Label()
        Me.grpFullBackup = New DevExpress.XtraEditors.GroupControl()
        Me.cmbFullBackupSchedule = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmdBackupLocationSchFull = New System.Windows.Forms.Button()
        Me.txtBackupLocationSchFull = New DevExpress.XtraEditors.TextEdit()
        Me.txtFileNameSchFull = New DevExpress.XtraEditors.TextEdit()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.lblBackupName = New System.Windows.Forms.Label()
        Me.cmdDeleteFullBackupSchedule = New System.Windows.Forms.Button()
        Me.cmdScheduleFullBackup = New System.Windows.Forms.Button()
        Me.lblFullBackupSchedule = New System.Windows.Forms.Label()
        Me.lblFullBackup = New System.Windows.Forms.Label()
        CType(Me.grpIncrementalBackup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpIncrementalBackup.SuspendLayout()
        CType(Me.cmbIncrementalBackupSchedule.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBackupLocationSchIncremental.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFileNameSchIncremental.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpFullBackup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFullBackup.SuspendLayout()
        CType(Me.cmbFullBackupSchedule.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBackupLocationSchFull.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFileNameSchFull.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpIncrementalBackup
        '
        Me.grpIncrementalBackup.Controls.Add(Me.cmbIncrementalBackupSchedule)
        Me.grpIncrementalBackup.Controls.Add(Me.cmdBackupLocationSchIncremental)
        Me.grpIncrementalBackup.Controls.Add(Me.txtBackupLocationSchIncremental)
        Me.grpIncrementalBackup.Controls.Add(Me.txtFileNameSchIncremental)
        Me.grpIncrementalBackup.Controls.Add(Me.Label1)
        Me.grpIncrementalBackup.Controls.Add(Me.Label2)
        Me.grpIncrementalBackup.Controls.Add(Me.Button2)
        Me.grpIncrementalBackup.Controls.Add(Me.cmdScheduleIncrementalBackup)
        Me.grpIncrementalBackup.Controls.Add(Me.lblIncrementalBackupSchedule)
        Me.grpIncrementalBackup.Controls.Add(Me.lblIncrementalBackup)
        resources.ApplyResources(Me.grpIncrementalBackup, "grpIncrementalBackup")
        Me.grpIncrementalBackup.Name = "grpIncrementalBackup"
        '
        'cmbIncrementalBackupSchedule
        '
        resources.ApplyResources(Me.cmbIncrementalBackupSchedule, "cmbIncrementalBackupSchedule")
        Me.cmbIncrementalBackupSchedule.Name = "cmbIncrementalBackupSchedule"
        Me.cmbIncrementalBackupSchedule.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbIncrementalBackupSchedule.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbIncrementalBackupSchedule.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'cmdBackupLocationSchIncremental
        '
        resources.ApplyResources(Me.cmdBackupLocationSchIncremental, "cmdBackupLocationSchIncremental")
        Me.cmdBackupLocationSchIncremental.Name = "cmdBackupLocationSchIncremental"
        '
        'txtBackupLocationSchIncremental
        '
        resources.ApplyResources(Me.txtBackupLocationSchIncremental, "txtBackupLocationSchIncremental")
        Me.txtBackupLocationSchIncremental.Name = "txtBackupLocationSchIncremental"
        Me.txtBackupLocationSchIncremental.Properties.ReadOnly = True
        '
        'txtFileNameSchIncremental
        '
        resources.ApplyResources(Me.txtFileNameSchIncremental, "txtFileNameSchIncremental")
        Me.txtFileNameSchIncremental.Name = "txtFileNameSchIncremental"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        '
        'cmdScheduleIncrementalBackup
        '
        resources.ApplyResources(Me.cmdScheduleIncrementalBackup, "cmdScheduleIncrementalBackup")
        Me.cmdScheduleIncrementalBackup.Name = "cmdScheduleIncrementalBackup"
        '
        'lblIncrementalBackupSchedule
        '
        resources.ApplyResources(Me.lblIncrementalBackupSchedule, "lblIncrementalBackupSchedule")
        Me.lblIncrementalBackupSchedule.Name = "lblIncrementalBackupSchedule"
        '
        'lblIncrementalBackup
        '
        resources.ApplyResources(Me.lblIncrementalBackup, "lblIncrementalBackup")
        Me.lblIncrementalBackup.Name = "lblIncrementalBackup"
        '
        'grpFullBackup
        '
        Me.grpFullBackup.Controls.Add(Me.cmbFullBackupSchedule)
        Me.grpFullBackup.Controls.Add(Me.cmdBackupLocationSchFull)
        Me.grpFullBackup.Controls.Add(Me.txtBackupLocationSchFull)
        Me.grpFullBackup.Controls.Add(Me.txtFileNameSchFull)
        Me.grpFullBackup.Controls.Add(Me.lblLocation)
        Me.grpFullBackup.Controls.Add(Me.lblBackupName)
        Me.grpFullBackup.Controls.Add(Me.cmdDeleteFullBackupSchedule)
        Me.grpFullBackup.Controls.Add(Me.cmdScheduleFullBackup)
        Me.grpFullBackup.Controls.Add(Me.lblFullBackupSchedule)
        Me.grpFullBackup.Controls.Add(Me.lblFullBackup)
        resources.ApplyResources(Me.grpFullBackup, "grpFullBackup")
        Me.grpFullBackup.Name = "grpFullBackup"
        '
        'cmbFullBackupSchedule
        '
        resources.ApplyResources(Me.cmbFullBackupSchedule, "cmbFullBackupSchedule")
        Me.cmbFullBackupSchedule.Name = "cmbFullBackupSchedule"
        Me.cmbFullBackupSchedule.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbFullBackupSchedule.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbFullBackupSchedule.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'cmdBackupLocationSchFull
        '
        resources.ApplyResources(Me.cmdBackupLocationSchFull, "cmdBackupLocationSchFull")
        Me.cmdBackupLocationSchFull.Name = "cmdBackupLocationSchFull"
        '
        'txtBackupLocationSchFull
        '
        resources.ApplyResources(Me.txtBackupLocationSchFull, "txtBackupLocationSchFull")
        Me.txtBackupLocationSchFull.Name = "txtBackupLocationSchFull"
        Me.txtBackupLocationSchFull.Properties.ReadOnly = True
        '
        'txtFileNameSchFull
        '
        resources.ApplyResources(Me.txtFileNameSchFull, "txtFileNameSchFull")
        Me.txtFileNameSchFull.Name = "txtFileNameSchFull"
        '
        'lblLocation
        '
        resources.ApplyResources(Me.lblLocation, "lblLocation")
        Me.lblLocation.Name = "lblLocation"
        '
        'lblBackupName
        '
        resources.ApplyResources(Me.lblBackupName, "lblBackupName")
        Me.lblBackupName.Name = "lblBackupName"
        '
        'cmdDeleteFullBackupSchedule
        '
        resources.ApplyResources(Me.cmdDeleteFullBackupSchedule, "cmdDeleteFullBackupSchedule")
        Me.cmdDeleteFullBackupSchedule.Name = "cmdDeleteFullBackupSchedule"
        '
        'cmdScheduleFullBackup
        '
        resources.ApplyResources(Me.cmdScheduleFullBackup, "cmdScheduleFullBackup")
        Me.cmdScheduleFullBackup.Name = "cmdScheduleFullBackup"
        '
        'lblFullBackupSchedule
        '
        resources.ApplyResources(Me.lblFullBackupSchedule, "lblFullBackupSchedule")
        Me.lblFullBackupSchedule.Name = "lblFullBackupSchedule"
        '
        'lblFullBackup
        '
        resources.ApplyResources(Me.lblFullBackup, "lblFullBackup")
        Me.lblFullBackup.Name = "lblFullBackup"
        '
        'frmTemp
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.grpIncrementalBackup)
        Me.Controls.Add(Me.grpFullBackup)
        Me.Name = "frmTemp"
        CType(Me.grpIncrementalBackup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpIncrementalBackup.ResumeLayout(False)
        Me.grpIncrementalBackup.PerformLayout()
        CType(Me.cmbIncrementalBackupSchedule.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBackupLocationSchIncremental.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFileNameSchIncremental.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpFullBackup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFullBackup.ResumeLayout(False)
        Me.grpFullBackup.PerformLayout()
        CType(Me.cmbFullBackupSchedule.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBackupLocationSchFull.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFileNameSchFull.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpIncrementalBackup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cmbIncrementalBackupSchedule As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmdBackupLocationSchIncremental As Button
    Friend WithEvents txtBackupLocationSchIncremental As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtFileNameSchIncremental As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents cmdScheduleIncrementalBackup As Button
    Friend WithEvents lblIncrementalBackupSchedule As Label
    Friend WithEvents lblIncrementalBackup As Label
    Friend WithEvents grpFullBackup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cmbFullBackupSchedule As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmdBackupLocationSchFull As Button
    Friend WithEvents txtBackupLocationSchFull As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtFileNameSchFull As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblLocation As Label
    Friend WithEvents lblBackupName As Label
    Friend WithEvents cmdDeleteFullBackupSchedule As Button
    Friend WithEvents cmdScheduleFullBackup As Button
    Friend WithEvents lblFullBackupSchedule As Label
    Friend WithEvents lblFullBackup As Label
End Class
