<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstallIfilter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInstallIfilter))
        Me.lblSQLDownload_Per = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLDownload_msg = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLDownload = New DevExpress.XtraEditors.LabelControl()
        Me.peSQLDownload_Process = New DevExpress.XtraEditors.PictureEdit()
        Me.peSQLDownload_Image = New DevExpress.XtraEditors.PictureEdit()
        Me.lblSQLDownload_dot = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLDownload_Done = New DevExpress.XtraEditors.LabelControl()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.lblFail = New DevExpress.XtraEditors.LabelControl()
        Me.lblDatabase_msg = New DevExpress.XtraEditors.LabelControl()
        Me.lblDatabase = New DevExpress.XtraEditors.LabelControl()
        Me.peDatabase_Process = New DevExpress.XtraEditors.PictureEdit()
        Me.peDatabase_Image = New DevExpress.XtraEditors.PictureEdit()
        Me.lblDatabase_dot = New DevExpress.XtraEditors.LabelControl()
        Me.lblDatabase_Done = New DevExpress.XtraEditors.LabelControl()
        CType(Me.peSQLDownload_Process.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peSQLDownload_Image.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peDatabase_Process.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peDatabase_Image.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSQLDownload_Per
        '
        resources.ApplyResources(Me.lblSQLDownload_Per, "lblSQLDownload_Per")
        Me.lblSQLDownload_Per.Name = "lblSQLDownload_Per"
        '
        'lblSQLDownload_msg
        '
        resources.ApplyResources(Me.lblSQLDownload_msg, "lblSQLDownload_msg")
        Me.lblSQLDownload_msg.Name = "lblSQLDownload_msg"
        '
        'lblSQLDownload
        '
        resources.ApplyResources(Me.lblSQLDownload, "lblSQLDownload")
        Me.lblSQLDownload.Name = "lblSQLDownload"
        '
        'peSQLDownload_Process
        '
        Me.peSQLDownload_Process.EditValue = My.Resources.Resources.rotate
        resources.ApplyResources(Me.peSQLDownload_Process, "peSQLDownload_Process")
        Me.peSQLDownload_Process.Name = "peSQLDownload_Process"
        Me.peSQLDownload_Process.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peSQLDownload_Process.Properties.Appearance.Options.UseBackColor = True
        Me.peSQLDownload_Process.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peSQLDownload_Process.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'peSQLDownload_Image
        '
        Me.peSQLDownload_Image.EditValue = My.Resources.Resources.tick
        resources.ApplyResources(Me.peSQLDownload_Image, "peSQLDownload_Image")
        Me.peSQLDownload_Image.Name = "peSQLDownload_Image"
        Me.peSQLDownload_Image.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peSQLDownload_Image.Properties.Appearance.Options.UseBackColor = True
        Me.peSQLDownload_Image.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peSQLDownload_Image.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'lblSQLDownload_dot
        '
        resources.ApplyResources(Me.lblSQLDownload_dot, "lblSQLDownload_dot")
        Me.lblSQLDownload_dot.Name = "lblSQLDownload_dot"
        '
        'lblSQLDownload_Done
        '
        Me.lblSQLDownload_Done.Appearance.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblSQLDownload_Done.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblSQLDownload_Done, "lblSQLDownload_Done")
        Me.lblSQLDownload_Done.Name = "lblSQLDownload_Done"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'lblFail
        '
        Me.lblFail.Appearance.Font = CType(resources.GetObject("lblFail.Appearance.Font"), System.Drawing.Font)
        Me.lblFail.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblFail, "lblFail")
        Me.lblFail.Name = "lblFail"
        '
        'lblDatabase_msg
        '
        resources.ApplyResources(Me.lblDatabase_msg, "lblDatabase_msg")
        Me.lblDatabase_msg.Name = "lblDatabase_msg"
        '
        'lblDatabase
        '
        resources.ApplyResources(Me.lblDatabase, "lblDatabase")
        Me.lblDatabase.Name = "lblDatabase"
        '
        'peDatabase_Process
        '
        Me.peDatabase_Process.EditValue = My.Resources.Resources.rotate
        resources.ApplyResources(Me.peDatabase_Process, "peDatabase_Process")
        Me.peDatabase_Process.Name = "peDatabase_Process"
        Me.peDatabase_Process.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peDatabase_Process.Properties.Appearance.Options.UseBackColor = True
        Me.peDatabase_Process.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peDatabase_Process.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'peDatabase_Image
        '
        Me.peDatabase_Image.EditValue = My.Resources.Resources.tick
        resources.ApplyResources(Me.peDatabase_Image, "peDatabase_Image")
        Me.peDatabase_Image.Name = "peDatabase_Image"
        Me.peDatabase_Image.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peDatabase_Image.Properties.Appearance.Options.UseBackColor = True
        Me.peDatabase_Image.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peDatabase_Image.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'lblDatabase_dot
        '
        resources.ApplyResources(Me.lblDatabase_dot, "lblDatabase_dot")
        Me.lblDatabase_dot.Name = "lblDatabase_dot"
        '
        'lblDatabase_Done
        '
        Me.lblDatabase_Done.Appearance.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblDatabase_Done.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblDatabase_Done, "lblDatabase_Done")
        Me.lblDatabase_Done.Name = "lblDatabase_Done"
        '
        'frmInstallIfilter
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.lblDatabase_msg)
        Me.Controls.Add(Me.lblDatabase)
        Me.Controls.Add(Me.peDatabase_Process)
        Me.Controls.Add(Me.peDatabase_Image)
        Me.Controls.Add(Me.lblDatabase_dot)
        Me.Controls.Add(Me.lblDatabase_Done)
        Me.Controls.Add(Me.lblFail)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblSQLDownload_Per)
        Me.Controls.Add(Me.lblSQLDownload_msg)
        Me.Controls.Add(Me.lblSQLDownload)
        Me.Controls.Add(Me.peSQLDownload_Process)
        Me.Controls.Add(Me.peSQLDownload_Image)
        Me.Controls.Add(Me.lblSQLDownload_dot)
        Me.Controls.Add(Me.lblSQLDownload_Done)
        Me.Name = "frmInstallIfilter"
        CType(Me.peSQLDownload_Process.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peSQLDownload_Image.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peDatabase_Process.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peDatabase_Image.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSQLDownload_Per As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLDownload_msg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLDownload As DevExpress.XtraEditors.LabelControl
    Friend WithEvents peSQLDownload_Process As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peSQLDownload_Image As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblSQLDownload_dot As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLDownload_Done As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblFail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDatabase_msg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDatabase As DevExpress.XtraEditors.LabelControl
    Friend WithEvents peDatabase_Process As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peDatabase_Image As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblDatabase_dot As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDatabase_Done As DevExpress.XtraEditors.LabelControl
End Class
