<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dvWFHistory
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dvWFHistory))
        Me.btnShowHistory = New DevExpress.XtraEditors.SimpleButton()
        Me.SuspendLayout()
        '
        'btnShowHistory
        '
        resources.ApplyResources(Me.btnShowHistory, "btnShowHistory")
        Me.btnShowHistory.Name = "btnShowHistory"
        '
        'dvWFHistory
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.btnShowHistory)
        Me.Name = "dvWFHistory"
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents btnShowHistory As DevExpress.XtraEditors.SimpleButton

End Class
