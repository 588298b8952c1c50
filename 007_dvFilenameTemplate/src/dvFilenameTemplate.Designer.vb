<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dvFilenameTemplate
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dvFilenameTemplate))
        Me.btnFileTemplate = New DevExpress.XtraEditors.SimpleButton()
        Me.SuspendLayout()
        '
        'btnFileTemplate
        '
        Me.btnFileTemplate.ImageOptions.Image = CType(resources.GetObject("btnFileTemplate.ImageOptions.Image"), System.Drawing.Image)
        Me.btnFileTemplate.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        resources.ApplyResources(Me.btnFileTemplate, "btnFileTemplate")
        Me.btnFileTemplate.Name = "btnFileTemplate"
        '
        'dvFilenameTemplate
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.btnFileTemplate)
        Me.Name = "dvFilenameTemplate"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnFileTemplate As DevExpress.XtraEditors.SimpleButton

End Class
