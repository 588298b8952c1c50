<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBackuRestoreProcessingImage
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBackuRestoreProcessingImage))
        Me.grpManualBackup = New DevExpress.XtraEditors.GroupControl()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.grpRestore = New DevExpress.XtraEditors.GroupControl()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        CType(Me.grpManualBackup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpManualBackup.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpRestore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRestore.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpManualBackup
        '
        Me.grpManualBackup.AllowHtmlText = True
        Me.grpManualBackup.Controls.Add(Me.PictureBox1)
        resources.ApplyResources(Me.grpManualBackup, "grpManualBackup")
        Me.grpManualBackup.Name = "grpManualBackup"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.file
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'grpRestore
        '
        Me.grpRestore.AppearanceCaption.Font = CType(resources.GetObject("grpRestore.AppearanceCaption.Font"), System.Drawing.Font)
        Me.grpRestore.AppearanceCaption.Options.UseFont = True
        Me.grpRestore.Controls.Add(Me.PictureBox2)
        resources.ApplyResources(Me.grpRestore, "grpRestore")
        Me.grpRestore.Name = "grpRestore"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.filerestore
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'frmBackuRestoreProcessingImage
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.grpRestore)
        Me.Controls.Add(Me.grpManualBackup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmBackuRestoreProcessingImage"
        CType(Me.grpManualBackup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpManualBackup.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpRestore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRestore.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents grpManualBackup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpRestore As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PictureBox2 As PictureBox
End Class
