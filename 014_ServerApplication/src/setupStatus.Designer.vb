<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class setupStatus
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(setupStatus))
        Me.lblDatabase = New DevExpress.XtraEditors.LabelControl()
        Me.lblDocService = New DevExpress.XtraEditors.LabelControl()
        Me.lblWsearch = New DevExpress.XtraEditors.LabelControl()
        Me.lblSuccess = New DevExpress.XtraEditors.LabelControl()
        Me.lblpercentage = New DevExpress.XtraEditors.LabelControl()
        Me.peDatabase_Image = New DevExpress.XtraEditors.PictureEdit()
        Me.lblDatabase_dot = New DevExpress.XtraEditors.LabelControl()
        Me.lblDocService_dot = New DevExpress.XtraEditors.LabelControl()
        Me.lblWsearch_dot = New DevExpress.XtraEditors.LabelControl()
        Me.lblDatabase_Done = New DevExpress.XtraEditors.LabelControl()
        Me.lblDocService_done = New DevExpress.XtraEditors.LabelControl()
        Me.lblWsearch_done = New DevExpress.XtraEditors.LabelControl()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.peDocsService_Image = New DevExpress.XtraEditors.PictureEdit()
        Me.PEWsearch_Image = New DevExpress.XtraEditors.PictureEdit()
        Me.PEWSearch_Image1 = New DevExpress.XtraEditors.PictureEdit()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.lblDatabase_msg = New DevExpress.XtraEditors.LabelControl()
        Me.peDatabase_Process = New DevExpress.XtraEditors.PictureEdit()
        Me.peDocsService_Process = New DevExpress.XtraEditors.PictureEdit()
        Me.PEWSearch_Process = New DevExpress.XtraEditors.PictureEdit()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.cmdClose = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdSqlFailHelp = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdOpenLogFile = New DevExpress.XtraEditors.SimpleButton()
        Me.lblSqlFail = New DevExpress.XtraEditors.LabelControl()
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit()
        Me.lblFail = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLDownload_Per = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLDownload_msg = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLDownload = New DevExpress.XtraEditors.LabelControl()
        Me.peSQLDownload_Process = New DevExpress.XtraEditors.PictureEdit()
        Me.peSQLDownload_Image = New DevExpress.XtraEditors.PictureEdit()
        Me.lblSQLDownload_dot = New DevExpress.XtraEditors.LabelControl()
        Me.lblSQLDownload_Done = New DevExpress.XtraEditors.LabelControl()
        CType(Me.peDatabase_Image.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peDocsService_Image.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PEWsearch_Image.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PEWSearch_Image1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peDatabase_Process.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peDocsService_Process.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PEWSearch_Process.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peSQLDownload_Process.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peSQLDownload_Image.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDatabase
        '
        resources.ApplyResources(Me.lblDatabase, "lblDatabase")
        Me.lblDatabase.Name = "lblDatabase"
        '
        'lblDocService
        '
        resources.ApplyResources(Me.lblDocService, "lblDocService")
        Me.lblDocService.Name = "lblDocService"
        '
        'lblWsearch
        '
        resources.ApplyResources(Me.lblWsearch, "lblWsearch")
        Me.lblWsearch.Name = "lblWsearch"
        '
        'lblSuccess
        '
        Me.lblSuccess.Appearance.Font = CType(resources.GetObject("lblSuccess.Appearance.Font"), System.Drawing.Font)
        Me.lblSuccess.Appearance.ForeColor = System.Drawing.Color.ForestGreen
        Me.lblSuccess.Appearance.Options.UseFont = True
        Me.lblSuccess.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblSuccess, "lblSuccess")
        Me.lblSuccess.Name = "lblSuccess"
        '
        'lblpercentage
        '
        resources.ApplyResources(Me.lblpercentage, "lblpercentage")
        Me.lblpercentage.Name = "lblpercentage"
        '
        'peDatabase_Image
        '
        Me.peDatabase_Image.EditValue = My.Resources.tick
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
        'lblDocService_dot
        '
        resources.ApplyResources(Me.lblDocService_dot, "lblDocService_dot")
        Me.lblDocService_dot.Name = "lblDocService_dot"
        '
        'lblWsearch_dot
        '
        resources.ApplyResources(Me.lblWsearch_dot, "lblWsearch_dot")
        Me.lblWsearch_dot.Name = "lblWsearch_dot"
        '
        'lblDatabase_Done
        '
        Me.lblDatabase_Done.Appearance.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblDatabase_Done.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblDatabase_Done, "lblDatabase_Done")
        Me.lblDatabase_Done.Name = "lblDatabase_Done"
        '
        'lblDocService_done
        '
        Me.lblDocService_done.Appearance.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblDocService_done.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.lblDocService_done, "lblDocService_done")
        Me.lblDocService_done.Name = "lblDocService_done"
        '
        'lblWsearch_done
        '
        Me.lblWsearch_done.Appearance.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblWsearch_done.Appearance.Options.UseForeColor = True
        Me.lblWsearch_done.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.lblWsearch_done, "lblWsearch_done")
        Me.lblWsearch_done.Name = "lblWsearch_done"
        Me.lblWsearch_done.ToolTipController = Me.ToolTipController1
        '
        'peDocsService_Image
        '
        Me.peDocsService_Image.EditValue = My.Resources.tick
        resources.ApplyResources(Me.peDocsService_Image, "peDocsService_Image")
        Me.peDocsService_Image.Name = "peDocsService_Image"
        Me.peDocsService_Image.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peDocsService_Image.Properties.Appearance.Options.UseBackColor = True
        Me.peDocsService_Image.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peDocsService_Image.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'PEWsearch_Image
        '
        Me.PEWsearch_Image.EditValue = My.Resources.tick
        resources.ApplyResources(Me.PEWsearch_Image, "PEWsearch_Image")
        Me.PEWsearch_Image.Name = "PEWsearch_Image"
        Me.PEWsearch_Image.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PEWsearch_Image.Properties.Appearance.Options.UseBackColor = True
        Me.PEWsearch_Image.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PEWsearch_Image.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'PEWSearch_Image1
        '
        Me.PEWSearch_Image1.EditValue = My.Resources.warning_16x16
        resources.ApplyResources(Me.PEWSearch_Image1, "PEWSearch_Image1")
        Me.PEWSearch_Image1.Name = "PEWSearch_Image1"
        Me.PEWSearch_Image1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PEWSearch_Image1.Properties.Appearance.Options.UseBackColor = True
        Me.PEWSearch_Image1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PEWSearch_Image1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'lblDatabase_msg
        '
        resources.ApplyResources(Me.lblDatabase_msg, "lblDatabase_msg")
        Me.lblDatabase_msg.Name = "lblDatabase_msg"
        '
        'peDatabase_Process
        '
        Me.peDatabase_Process.EditValue = My.Resources.rotate
        resources.ApplyResources(Me.peDatabase_Process, "peDatabase_Process")
        Me.peDatabase_Process.Name = "peDatabase_Process"
        Me.peDatabase_Process.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peDatabase_Process.Properties.Appearance.Options.UseBackColor = True
        Me.peDatabase_Process.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peDatabase_Process.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'peDocsService_Process
        '
        Me.peDocsService_Process.EditValue = My.Resources.rotate
        resources.ApplyResources(Me.peDocsService_Process, "peDocsService_Process")
        Me.peDocsService_Process.Name = "peDocsService_Process"
        Me.peDocsService_Process.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peDocsService_Process.Properties.Appearance.Options.UseBackColor = True
        Me.peDocsService_Process.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peDocsService_Process.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'PEWSearch_Process
        '
        Me.PEWSearch_Process.EditValue = My.Resources.rotate
        resources.ApplyResources(Me.PEWSearch_Process, "PEWSearch_Process")
        Me.PEWSearch_Process.Name = "PEWSearch_Process"
        Me.PEWSearch_Process.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PEWSearch_Process.Properties.Appearance.Options.UseBackColor = True
        Me.PEWSearch_Process.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PEWSearch_Process.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.cmdClose)
        Me.PanelControl1.Controls.Add(Me.cmdSqlFailHelp)
        Me.PanelControl1.Controls.Add(Me.cmdOpenLogFile)
        Me.PanelControl1.Controls.Add(Me.lblSqlFail)
        Me.PanelControl1.Controls.Add(Me.PictureEdit1)
        Me.PanelControl1.Controls.Add(Me.lblFail)
        Me.PanelControl1.Controls.Add(Me.lblSQLDownload_Per)
        Me.PanelControl1.Controls.Add(Me.lblSQLDownload_msg)
        Me.PanelControl1.Controls.Add(Me.lblSQLDownload)
        Me.PanelControl1.Controls.Add(Me.peSQLDownload_Process)
        Me.PanelControl1.Controls.Add(Me.peSQLDownload_Image)
        Me.PanelControl1.Controls.Add(Me.lblSQLDownload_dot)
        Me.PanelControl1.Controls.Add(Me.lblSQLDownload_Done)
        Me.PanelControl1.Controls.Add(Me.lblDocService)
        Me.PanelControl1.Controls.Add(Me.lblDatabase_msg)
        Me.PanelControl1.Controls.Add(Me.PEWSearch_Process)
        Me.PanelControl1.Controls.Add(Me.lblDatabase)
        Me.PanelControl1.Controls.Add(Me.peDocsService_Process)
        Me.PanelControl1.Controls.Add(Me.peDatabase_Process)
        Me.PanelControl1.Controls.Add(Me.lblWsearch)
        Me.PanelControl1.Controls.Add(Me.lblSuccess)
        Me.PanelControl1.Controls.Add(Me.btnOk)
        Me.PanelControl1.Controls.Add(Me.lblpercentage)
        Me.PanelControl1.Controls.Add(Me.PEWSearch_Image1)
        Me.PanelControl1.Controls.Add(Me.peDatabase_Image)
        Me.PanelControl1.Controls.Add(Me.PEWsearch_Image)
        Me.PanelControl1.Controls.Add(Me.lblDatabase_dot)
        Me.PanelControl1.Controls.Add(Me.peDocsService_Image)
        Me.PanelControl1.Controls.Add(Me.lblDocService_dot)
        Me.PanelControl1.Controls.Add(Me.lblWsearch_done)
        Me.PanelControl1.Controls.Add(Me.lblWsearch_dot)
        Me.PanelControl1.Controls.Add(Me.lblDocService_done)
        Me.PanelControl1.Controls.Add(Me.lblDatabase_Done)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'cmdClose
        '
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.Name = "cmdClose"
        '
        'cmdSqlFailHelp
        '
        resources.ApplyResources(Me.cmdSqlFailHelp, "cmdSqlFailHelp")
        Me.cmdSqlFailHelp.Name = "cmdSqlFailHelp"
        '
        'cmdOpenLogFile
        '
        resources.ApplyResources(Me.cmdOpenLogFile, "cmdOpenLogFile")
        Me.cmdOpenLogFile.Name = "cmdOpenLogFile"
        '
        'lblSqlFail
        '
        Me.lblSqlFail.Appearance.Font = CType(resources.GetObject("lblSqlFail.Appearance.Font"), System.Drawing.Font)
        Me.lblSqlFail.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblSqlFail, "lblSqlFail")
        Me.lblSqlFail.Name = "lblSqlFail"
        '
        'PictureEdit1
        '
        Me.PictureEdit1.EditValue = My.Resources.Banner
        resources.ApplyResources(Me.PictureEdit1, "PictureEdit1")
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        '
        'lblFail
        '
        Me.lblFail.Appearance.Font = CType(resources.GetObject("lblFail.Appearance.Font"), System.Drawing.Font)
        Me.lblFail.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.lblFail, "lblFail")
        Me.lblFail.Name = "lblFail"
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
        Me.peSQLDownload_Process.EditValue = My.Resources.rotate
        resources.ApplyResources(Me.peSQLDownload_Process, "peSQLDownload_Process")
        Me.peSQLDownload_Process.Name = "peSQLDownload_Process"
        Me.peSQLDownload_Process.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peSQLDownload_Process.Properties.Appearance.Options.UseBackColor = True
        Me.peSQLDownload_Process.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peSQLDownload_Process.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        '
        'peSQLDownload_Image
        '
        Me.peSQLDownload_Image.EditValue = My.Resources.tick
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
        'setupStatus
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.PanelControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "setupStatus"
        Me.TopMost = True
        CType(Me.peDatabase_Image.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peDocsService_Image.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PEWsearch_Image.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PEWSearch_Image1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peDatabase_Process.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peDocsService_Process.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PEWSearch_Process.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peSQLDownload_Process.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peSQLDownload_Image.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblDatabase As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDocService As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblWsearch As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSuccess As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblpercentage As DevExpress.XtraEditors.LabelControl
    Friend WithEvents peDatabase_Image As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblDatabase_dot As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDocService_dot As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblWsearch_dot As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDatabase_Done As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDocService_done As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblWsearch_done As DevExpress.XtraEditors.LabelControl
    Friend WithEvents peDocsService_Image As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PEWsearch_Image As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PEWSearch_Image1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents lblDatabase_msg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents peDatabase_Process As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peDocsService_Process As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PEWSearch_Process As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblSQLDownload_msg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLDownload As DevExpress.XtraEditors.LabelControl
    Friend WithEvents peSQLDownload_Process As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents peSQLDownload_Image As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblSQLDownload_dot As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLDownload_Done As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSQLDownload_Per As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblSqlFail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmdOpenLogFile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdSqlFailHelp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdClose As DevExpress.XtraEditors.SimpleButton
End Class
