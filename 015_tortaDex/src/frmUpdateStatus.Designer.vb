<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateStatus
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdateStatus))
        Me.lblSQLDownload_msg = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLDownload = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLDownload_dot = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLDownload_Done = New DevExpress.XtraEditors.LabelControl()
        Me.peSQLDownload_Process = New DevExpress.XtraEditors.PictureEdit()
        Me.peSQLDownload_Image = New DevExpress.XtraEditors.PictureEdit()
        Me.lblSQLDownload_Per = New DevExpress.XtraEditors.LabelControl()
        Me.peSQLUninstall_Image = New DevExpress.XtraEditors.PictureEdit()
        Me.peSQLUninstall_Process = New DevExpress.XtraEditors.PictureEdit()
        Me.lblSQLUninstall_Done = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLUnistall_msg = New DevExpress.XtraEditors.LabelControl()
        Me.lblSqlUninstall = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLUninstall_dot = New DevExpress.XtraEditors.LabelControl()
        Me.peSQLInstall_Image = New DevExpress.XtraEditors.PictureEdit()
        Me.peSQLInstall_Process = New DevExpress.XtraEditors.PictureEdit()
        Me.lblSQLInstall_Done = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLInstall_msg = New DevExpress.XtraEditors.LabelControl()
        Me.lblSqlInstall = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLInstall_dot = New DevExpress.XtraEditors.LabelControl()
        Me.pnlDownload = New DevExpress.XtraEditors.PanelControl()
        Me.pnlUIProcess = New DevExpress.XtraEditors.PanelControl()
        Me.pnlDatabase = New DevExpress.XtraEditors.PanelControl()
        Me.lblFilename = New DevExpress.XtraEditors.LabelControl()
        Me.prgFileTransfer = New DevExpress.XtraEditors.ProgressBarControl()
        Me.peFileTransfer_Image = New DevExpress.XtraEditors.PictureEdit()
        Me.peFileTransfer_Process = New DevExpress.XtraEditors.PictureEdit()
        Me.lblFileTransferDone = New DevExpress.XtraEditors.LabelControl()
        Me.lblFileTransfer_msg = New DevExpress.XtraEditors.LabelControl()
        Me.lblFileTransfer = New DevExpress.XtraEditors.LabelControl()
        Me.lblFileTransfer_Dot = New DevExpress.XtraEditors.LabelControl()
        Me.peDBUpgrade_Image = New DevExpress.XtraEditors.PictureEdit()
        Me.peDBUpgrade_Process = New DevExpress.XtraEditors.PictureEdit()
        Me.lblDBUpgrade_Done = New DevExpress.XtraEditors.LabelControl()
        Me.lblDBUpgrade_msg = New DevExpress.XtraEditors.LabelControl()
        Me.lblDBUpgrade = New DevExpress.XtraEditors.LabelControl()
        Me.lblDBUpgrade_dot = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        CType(Me.peSQLDownload_Process.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peSQLDownload_Image.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peSQLUninstall_Image.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peSQLUninstall_Process.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peSQLInstall_Image.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peSQLInstall_Process.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDownload.SuspendLayout()
        CType(Me.pnlUIProcess, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlUIProcess.SuspendLayout()
        CType(Me.pnlDatabase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDatabase.SuspendLayout()
        CType(Me.prgFileTransfer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peFileTransfer_Image.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peFileTransfer_Process.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peDBUpgrade_Image.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peDBUpgrade_Process.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        Me.SuspendLayout()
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
        'lblSQLDownload_dot
        '
        resources.ApplyResources(Me.lblSQLDownload_dot, "lblSQLDownload_dot")
        Me.lblSQLDownload_dot.Name = "lblSQLDownload_dot"
        '
        'lblSQLDownload_Done
        '
        Me.lblSQLDownload_Done.Appearance.ForeColor = CType(resources.GetObject("lblSQLDownload_Done.Appearance.ForeColor"), System.Drawing.Color)
        Me.lblSQLDownload_Done.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblSQLDownload_Done, "lblSQLDownload_Done")
        Me.lblSQLDownload_Done.Name = "lblSQLDownload_Done"
        '
        'peSQLDownload_Process
        '
        Me.peSQLDownload_Process.EditValue = Global.tortaDex.My.Resources.Resources.rotate
        resources.ApplyResources(Me.peSQLDownload_Process, "peSQLDownload_Process")
        Me.peSQLDownload_Process.Name = "peSQLDownload_Process"
        Me.peSQLDownload_Process.Properties.Appearance.BackColor = CType(resources.GetObject("peSQLDownload_Process.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.peSQLDownload_Process.Properties.Appearance.Options.UseBackColor = True
        Me.peSQLDownload_Process.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peSQLDownload_Process.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.peSQLDownload_Process.Properties.ZoomAccelerationFactor = 1.0R
        '
        'peSQLDownload_Image
        '
        Me.peSQLDownload_Image.EditValue = Global.tortaDex.My.Resources.Resources.tick
        resources.ApplyResources(Me.peSQLDownload_Image, "peSQLDownload_Image")
        Me.peSQLDownload_Image.Name = "peSQLDownload_Image"
        Me.peSQLDownload_Image.Properties.Appearance.BackColor = CType(resources.GetObject("peSQLDownload_Image.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.peSQLDownload_Image.Properties.Appearance.Options.UseBackColor = True
        Me.peSQLDownload_Image.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peSQLDownload_Image.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.peSQLDownload_Image.Properties.ZoomAccelerationFactor = 1.0R
        '
        'lblSQLDownload_Per
        '
        resources.ApplyResources(Me.lblSQLDownload_Per, "lblSQLDownload_Per")
        Me.lblSQLDownload_Per.Name = "lblSQLDownload_Per"
        '
        'peSQLUninstall_Image
        '
        Me.peSQLUninstall_Image.EditValue = Global.tortaDex.My.Resources.Resources.tick
        resources.ApplyResources(Me.peSQLUninstall_Image, "peSQLUninstall_Image")
        Me.peSQLUninstall_Image.Name = "peSQLUninstall_Image"
        Me.peSQLUninstall_Image.Properties.Appearance.BackColor = CType(resources.GetObject("peSQLUninstall_Image.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.peSQLUninstall_Image.Properties.Appearance.Options.UseBackColor = True
        Me.peSQLUninstall_Image.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peSQLUninstall_Image.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.peSQLUninstall_Image.Properties.ZoomAccelerationFactor = 1.0R
        '
        'peSQLUninstall_Process
        '
        Me.peSQLUninstall_Process.EditValue = Global.tortaDex.My.Resources.Resources.rotate
        resources.ApplyResources(Me.peSQLUninstall_Process, "peSQLUninstall_Process")
        Me.peSQLUninstall_Process.Name = "peSQLUninstall_Process"
        Me.peSQLUninstall_Process.Properties.Appearance.BackColor = CType(resources.GetObject("peSQLUninstall_Process.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.peSQLUninstall_Process.Properties.Appearance.Options.UseBackColor = True
        Me.peSQLUninstall_Process.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peSQLUninstall_Process.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.peSQLUninstall_Process.Properties.ZoomAccelerationFactor = 1.0R
        '
        'lblSQLUninstall_Done
        '
        Me.lblSQLUninstall_Done.Appearance.ForeColor = CType(resources.GetObject("lblSQLUninstall_Done.Appearance.ForeColor"), System.Drawing.Color)
        Me.lblSQLUninstall_Done.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblSQLUninstall_Done, "lblSQLUninstall_Done")
        Me.lblSQLUninstall_Done.Name = "lblSQLUninstall_Done"
        '
        'lblSQLUnistall_msg
        '
        resources.ApplyResources(Me.lblSQLUnistall_msg, "lblSQLUnistall_msg")
        Me.lblSQLUnistall_msg.Name = "lblSQLUnistall_msg"
        '
        'lblSqlUninstall
        '
        resources.ApplyResources(Me.lblSqlUninstall, "lblSqlUninstall")
        Me.lblSqlUninstall.Name = "lblSqlUninstall"
        '
        'lblSQLUninstall_dot
        '
        resources.ApplyResources(Me.lblSQLUninstall_dot, "lblSQLUninstall_dot")
        Me.lblSQLUninstall_dot.Name = "lblSQLUninstall_dot"
        '
        'peSQLInstall_Image
        '
        Me.peSQLInstall_Image.EditValue = Global.tortaDex.My.Resources.Resources.tick
        resources.ApplyResources(Me.peSQLInstall_Image, "peSQLInstall_Image")
        Me.peSQLInstall_Image.Name = "peSQLInstall_Image"
        Me.peSQLInstall_Image.Properties.Appearance.BackColor = CType(resources.GetObject("peSQLInstall_Image.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.peSQLInstall_Image.Properties.Appearance.Options.UseBackColor = True
        Me.peSQLInstall_Image.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peSQLInstall_Image.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.peSQLInstall_Image.Properties.ZoomAccelerationFactor = 1.0R
        '
        'peSQLInstall_Process
        '
        Me.peSQLInstall_Process.EditValue = Global.tortaDex.My.Resources.Resources.rotate
        resources.ApplyResources(Me.peSQLInstall_Process, "peSQLInstall_Process")
        Me.peSQLInstall_Process.Name = "peSQLInstall_Process"
        Me.peSQLInstall_Process.Properties.Appearance.BackColor = CType(resources.GetObject("peSQLInstall_Process.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.peSQLInstall_Process.Properties.Appearance.Options.UseBackColor = True
        Me.peSQLInstall_Process.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peSQLInstall_Process.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.peSQLInstall_Process.Properties.ZoomAccelerationFactor = 1.0R
        '
        'lblSQLInstall_Done
        '
        Me.lblSQLInstall_Done.Appearance.ForeColor = CType(resources.GetObject("lblSQLInstall_Done.Appearance.ForeColor"), System.Drawing.Color)
        Me.lblSQLInstall_Done.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblSQLInstall_Done, "lblSQLInstall_Done")
        Me.lblSQLInstall_Done.Name = "lblSQLInstall_Done"
        '
        'lblSQLInstall_msg
        '
        resources.ApplyResources(Me.lblSQLInstall_msg, "lblSQLInstall_msg")
        Me.lblSQLInstall_msg.Name = "lblSQLInstall_msg"
        '
        'lblSqlInstall
        '
        resources.ApplyResources(Me.lblSqlInstall, "lblSqlInstall")
        Me.lblSqlInstall.Name = "lblSqlInstall"
        '
        'lblSQLInstall_dot
        '
        resources.ApplyResources(Me.lblSQLInstall_dot, "lblSQLInstall_dot")
        Me.lblSQLInstall_dot.Name = "lblSQLInstall_dot"
        '
        'pnlDownload
        '
        Me.pnlDownload.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlDownload.Controls.Add(Me.lblSQLDownload_Per)
        Me.pnlDownload.Controls.Add(Me.peSQLDownload_Image)
        Me.pnlDownload.Controls.Add(Me.peSQLDownload_Process)
        Me.pnlDownload.Controls.Add(Me.lblSQLDownload_Done)
        Me.pnlDownload.Controls.Add(Me.lblSQLDownload_msg)
        Me.pnlDownload.Controls.Add(Me.lblSQLDownload)
        Me.pnlDownload.Controls.Add(Me.lblSQLDownload_dot)
        resources.ApplyResources(Me.pnlDownload, "pnlDownload")
        Me.pnlDownload.Name = "pnlDownload"
        '
        'pnlUIProcess
        '
        Me.pnlUIProcess.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlUIProcess.Controls.Add(Me.peSQLInstall_Image)
        Me.pnlUIProcess.Controls.Add(Me.peSQLInstall_Process)
        Me.pnlUIProcess.Controls.Add(Me.lblSQLInstall_Done)
        Me.pnlUIProcess.Controls.Add(Me.lblSQLInstall_msg)
        Me.pnlUIProcess.Controls.Add(Me.lblSqlInstall)
        Me.pnlUIProcess.Controls.Add(Me.lblSQLInstall_dot)
        Me.pnlUIProcess.Controls.Add(Me.peSQLUninstall_Image)
        Me.pnlUIProcess.Controls.Add(Me.peSQLUninstall_Process)
        Me.pnlUIProcess.Controls.Add(Me.lblSQLUninstall_Done)
        Me.pnlUIProcess.Controls.Add(Me.lblSQLUnistall_msg)
        Me.pnlUIProcess.Controls.Add(Me.lblSqlUninstall)
        Me.pnlUIProcess.Controls.Add(Me.lblSQLUninstall_dot)
        resources.ApplyResources(Me.pnlUIProcess, "pnlUIProcess")
        Me.pnlUIProcess.Name = "pnlUIProcess"
        '
        'pnlDatabase
        '
        Me.pnlDatabase.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlDatabase.Controls.Add(Me.lblFilename)
        Me.pnlDatabase.Controls.Add(Me.prgFileTransfer)
        Me.pnlDatabase.Controls.Add(Me.peFileTransfer_Image)
        Me.pnlDatabase.Controls.Add(Me.peFileTransfer_Process)
        Me.pnlDatabase.Controls.Add(Me.lblFileTransferDone)
        Me.pnlDatabase.Controls.Add(Me.lblFileTransfer_msg)
        Me.pnlDatabase.Controls.Add(Me.lblFileTransfer)
        Me.pnlDatabase.Controls.Add(Me.lblFileTransfer_Dot)
        resources.ApplyResources(Me.pnlDatabase, "pnlDatabase")
        Me.pnlDatabase.Name = "pnlDatabase"
        '
        'lblFilename
        '
        Me.lblFilename.Appearance.Options.UseTextOptions = True
        Me.lblFilename.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.lblFilename.AutoEllipsis = True
        resources.ApplyResources(Me.lblFilename, "lblFilename")
        Me.lblFilename.Name = "lblFilename"
        '
        'prgFileTransfer
        '
        resources.ApplyResources(Me.prgFileTransfer, "prgFileTransfer")
        Me.prgFileTransfer.Name = "prgFileTransfer"
        Me.prgFileTransfer.Properties.ShowTitle = True
        '
        'peFileTransfer_Image
        '
        Me.peFileTransfer_Image.EditValue = Global.tortaDex.My.Resources.Resources.tick
        resources.ApplyResources(Me.peFileTransfer_Image, "peFileTransfer_Image")
        Me.peFileTransfer_Image.Name = "peFileTransfer_Image"
        Me.peFileTransfer_Image.Properties.Appearance.BackColor = CType(resources.GetObject("peFileTransfer_Image.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.peFileTransfer_Image.Properties.Appearance.Options.UseBackColor = True
        Me.peFileTransfer_Image.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peFileTransfer_Image.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.peFileTransfer_Image.Properties.ZoomAccelerationFactor = 1.0R
        '
        'peFileTransfer_Process
        '
        Me.peFileTransfer_Process.EditValue = Global.tortaDex.My.Resources.Resources.rotate
        resources.ApplyResources(Me.peFileTransfer_Process, "peFileTransfer_Process")
        Me.peFileTransfer_Process.Name = "peFileTransfer_Process"
        Me.peFileTransfer_Process.Properties.Appearance.BackColor = CType(resources.GetObject("peFileTransfer_Process.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.peFileTransfer_Process.Properties.Appearance.Options.UseBackColor = True
        Me.peFileTransfer_Process.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peFileTransfer_Process.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.peFileTransfer_Process.Properties.ZoomAccelerationFactor = 1.0R
        '
        'lblFileTransferDone
        '
        Me.lblFileTransferDone.Appearance.ForeColor = CType(resources.GetObject("lblFileTransferDone.Appearance.ForeColor"), System.Drawing.Color)
        Me.lblFileTransferDone.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblFileTransferDone, "lblFileTransferDone")
        Me.lblFileTransferDone.Name = "lblFileTransferDone"
        '
        'lblFileTransfer_msg
        '
        resources.ApplyResources(Me.lblFileTransfer_msg, "lblFileTransfer_msg")
        Me.lblFileTransfer_msg.Name = "lblFileTransfer_msg"
        '
        'lblFileTransfer
        '
        resources.ApplyResources(Me.lblFileTransfer, "lblFileTransfer")
        Me.lblFileTransfer.Name = "lblFileTransfer"
        '
        'lblFileTransfer_Dot
        '
        resources.ApplyResources(Me.lblFileTransfer_Dot, "lblFileTransfer_Dot")
        Me.lblFileTransfer_Dot.Name = "lblFileTransfer_Dot"
        '
        'peDBUpgrade_Image
        '
        Me.peDBUpgrade_Image.EditValue = Global.tortaDex.My.Resources.Resources.tick
        resources.ApplyResources(Me.peDBUpgrade_Image, "peDBUpgrade_Image")
        Me.peDBUpgrade_Image.Name = "peDBUpgrade_Image"
        Me.peDBUpgrade_Image.Properties.Appearance.BackColor = CType(resources.GetObject("peDBUpgrade_Image.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.peDBUpgrade_Image.Properties.Appearance.Options.UseBackColor = True
        Me.peDBUpgrade_Image.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peDBUpgrade_Image.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.peDBUpgrade_Image.Properties.ZoomAccelerationFactor = 1.0R
        '
        'peDBUpgrade_Process
        '
        Me.peDBUpgrade_Process.EditValue = Global.tortaDex.My.Resources.Resources.rotate
        resources.ApplyResources(Me.peDBUpgrade_Process, "peDBUpgrade_Process")
        Me.peDBUpgrade_Process.Name = "peDBUpgrade_Process"
        Me.peDBUpgrade_Process.Properties.Appearance.BackColor = CType(resources.GetObject("peDBUpgrade_Process.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.peDBUpgrade_Process.Properties.Appearance.Options.UseBackColor = True
        Me.peDBUpgrade_Process.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peDBUpgrade_Process.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.peDBUpgrade_Process.Properties.ZoomAccelerationFactor = 1.0R
        '
        'lblDBUpgrade_Done
        '
        Me.lblDBUpgrade_Done.Appearance.ForeColor = CType(resources.GetObject("lblDBUpgrade_Done.Appearance.ForeColor"), System.Drawing.Color)
        Me.lblDBUpgrade_Done.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblDBUpgrade_Done, "lblDBUpgrade_Done")
        Me.lblDBUpgrade_Done.Name = "lblDBUpgrade_Done"
        '
        'lblDBUpgrade_msg
        '
        resources.ApplyResources(Me.lblDBUpgrade_msg, "lblDBUpgrade_msg")
        Me.lblDBUpgrade_msg.Name = "lblDBUpgrade_msg"
        '
        'lblDBUpgrade
        '
        resources.ApplyResources(Me.lblDBUpgrade, "lblDBUpgrade")
        Me.lblDBUpgrade.Name = "lblDBUpgrade"
        '
        'lblDBUpgrade_dot
        '
        resources.ApplyResources(Me.lblDBUpgrade_dot, "lblDBUpgrade_dot")
        Me.lblDBUpgrade_dot.Name = "lblDBUpgrade_dot"
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.peDBUpgrade_Image)
        Me.PanelControl1.Controls.Add(Me.peDBUpgrade_Process)
        Me.PanelControl1.Controls.Add(Me.lblDBUpgrade_Done)
        Me.PanelControl1.Controls.Add(Me.lblDBUpgrade_msg)
        Me.PanelControl1.Controls.Add(Me.lblDBUpgrade)
        Me.PanelControl1.Controls.Add(Me.lblDBUpgrade_dot)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.pnlDatabase)
        Me.PanelControl2.Controls.Add(Me.PanelControl1)
        Me.PanelControl2.Controls.Add(Me.pnlUIProcess)
        Me.PanelControl2.Controls.Add(Me.pnlDownload)
        resources.ApplyResources(Me.PanelControl2, "PanelControl2")
        Me.PanelControl2.Name = "PanelControl2"
        '
        'frmUpdateStatus
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelControl2)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmUpdateStatus"
        CType(Me.peSQLDownload_Process.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peSQLDownload_Image.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peSQLUninstall_Image.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peSQLUninstall_Process.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peSQLInstall_Image.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peSQLInstall_Process.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlDownload, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDownload.ResumeLayout(False)
        Me.pnlDownload.PerformLayout()
        CType(Me.pnlUIProcess, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlUIProcess.ResumeLayout(False)
        Me.pnlUIProcess.PerformLayout()
        CType(Me.pnlDatabase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDatabase.ResumeLayout(False)
        Me.pnlDatabase.PerformLayout()
        CType(Me.prgFileTransfer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peFileTransfer_Image.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peFileTransfer_Process.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peDBUpgrade_Image.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peDBUpgrade_Process.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSQLDownload_msg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLDownload As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLDownload_dot As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLDownload_Done As DevExpress.XtraEditors.LabelControl
    Friend WithEvents peSQLDownload_Process As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peSQLDownload_Image As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblSQLDownload_Per As DevExpress.XtraEditors.LabelControl
    Friend WithEvents peSQLUninstall_Image As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peSQLUninstall_Process As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblSQLUninstall_Done As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLUnistall_msg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSqlUninstall As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLUninstall_dot As DevExpress.XtraEditors.LabelControl
    Friend WithEvents peSQLInstall_Image As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peSQLInstall_Process As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblSQLInstall_Done As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLInstall_msg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSqlInstall As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLInstall_dot As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlDownload As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlUIProcess As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlDatabase As DevExpress.XtraEditors.PanelControl
    Friend WithEvents peFileTransfer_Image As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peFileTransfer_Process As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblFileTransferDone As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFileTransfer_msg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFileTransfer As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFileTransfer_Dot As DevExpress.XtraEditors.LabelControl
    Friend WithEvents prgFileTransfer As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lblFilename As DevExpress.XtraEditors.LabelControl
    Friend WithEvents peDBUpgrade_Image As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peDBUpgrade_Process As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblDBUpgrade_Done As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDBUpgrade_msg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDBUpgrade As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDBUpgrade_dot As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
End Class
