Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEmailFailurelog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEmailFailurelog))
        Me.CtrlEmailLog1 = New EmailLog.ctrlEmailLog()
        Me.SuspendLayout()
        '
        'CtrlEmailLog1
        '
        Me.CtrlEmailLog1.ConString = ""
        resources.ApplyResources(Me.CtrlEmailLog1, "CtrlEmailLog1")
        Me.CtrlEmailLog1.IsAdmin = False
        Me.CtrlEmailLog1.IsUsedAT = EmailLog.ctrlEmailLog.UsedAt.Server
        Me.CtrlEmailLog1.IsUsedFor = EmailLog.ctrlEmailLog.UsedFor.FailedEmails
        Me.CtrlEmailLog1.Name = "CtrlEmailLog1"
        Me.CtrlEmailLog1.Userid = Nothing
        '
        'FrmEmailFailurelog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.CtrlEmailLog1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmEmailFailurelog"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CtrlEmailLog1 As EmailLog.ctrlEmailLog
End Class
