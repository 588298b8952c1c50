<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PostUnistaller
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PostUnistaller))
        Me.lblTask = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pbSQL = New System.Windows.Forms.PictureBox()
        Me.pbMelranex = New System.Windows.Forms.PictureBox()
        Me.lblDoneSQL = New System.Windows.Forms.Label()
        Me.lblwait = New System.Windows.Forms.Label()
        Me.lblSQLService = New System.Windows.Forms.Label()
        Me.lblDoneMelranex = New System.Windows.Forms.Label()
        Me.MelranexService = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.pbSQL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbMelranex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTask
        '
        resources.ApplyResources(Me.lblTask, "lblTask")
        Me.lblTask.Name = "lblTask"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.pbSQL)
        Me.Panel1.Controls.Add(Me.pbMelranex)
        Me.Panel1.Controls.Add(Me.lblDoneSQL)
        Me.Panel1.Controls.Add(Me.lblwait)
        Me.Panel1.Controls.Add(Me.lblSQLService)
        Me.Panel1.Controls.Add(Me.lblDoneMelranex)
        Me.Panel1.Controls.Add(Me.MelranexService)
        Me.Panel1.Controls.Add(Me.lblTask)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'pbSQL
        '
        Me.pbSQL.BackColor = System.Drawing.Color.Transparent
        Me.pbSQL.Image = Global.PostUninstaller.My.Resources.Resources.rotate
        resources.ApplyResources(Me.pbSQL, "pbSQL")
        Me.pbSQL.Name = "pbSQL"
        Me.pbSQL.TabStop = False
        '
        'pbMelranex
        '
        Me.pbMelranex.BackColor = System.Drawing.Color.Transparent
        Me.pbMelranex.Image = Global.PostUninstaller.My.Resources.Resources.rotate
        resources.ApplyResources(Me.pbMelranex, "pbMelranex")
        Me.pbMelranex.Name = "pbMelranex"
        Me.pbMelranex.TabStop = False
        '
        'lblDoneSQL
        '
        resources.ApplyResources(Me.lblDoneSQL, "lblDoneSQL")
        Me.lblDoneSQL.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblDoneSQL.Name = "lblDoneSQL"
        '
        'lblwait
        '
        resources.ApplyResources(Me.lblwait, "lblwait")
        Me.lblwait.Name = "lblwait"
        '
        'lblSQLService
        '
        resources.ApplyResources(Me.lblSQLService, "lblSQLService")
        Me.lblSQLService.Name = "lblSQLService"
        '
        'lblDoneMelranex
        '
        resources.ApplyResources(Me.lblDoneMelranex, "lblDoneMelranex")
        Me.lblDoneMelranex.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblDoneMelranex.Name = "lblDoneMelranex"
        '
        'MelranexService
        '
        resources.ApplyResources(Me.MelranexService, "MelranexService")
        Me.MelranexService.Name = "MelranexService"
        '
        'PostUnistaller
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PostUnistaller"
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pbSQL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbMelranex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblTask As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblDoneMelranex As Label
    Friend WithEvents MelranexService As Label
    Friend WithEvents lblSQLService As Label
    Friend WithEvents lblDoneSQL As Label
    Friend WithEvents lblwait As Label
    Friend WithEvents pbSQL As PictureBox
    Friend WithEvents pbMelranex As PictureBox
End Class
