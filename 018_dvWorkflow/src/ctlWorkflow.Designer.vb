<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlWorkflow
    Inherits DevExpress.XtraEditors.XtraUserControl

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlWorkflow))
        Me.gdWorkflow = New DevExpress.XtraGrid.GridControl()
        Me.gvWorkflow = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnNew = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDesign = New DevExpress.XtraEditors.SimpleButton()
        Me.btnEdit = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCopy = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.gdWorkflow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvWorkflow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'gdWorkflow
        '
        Me.gdWorkflow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gdWorkflow.MainView = Me.gvWorkflow
        Me.gdWorkflow.Name = "gdWorkflow"
        Me.gdWorkflow.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvWorkflow})
        '
        'gvWorkflow
        '
        Me.gvWorkflow.GridControl = Me.gdWorkflow
        Me.gvWorkflow.Name = "gvWorkflow"
        Me.gvWorkflow.OptionsBehavior.Editable = False
        Me.gvWorkflow.OptionsView.ShowGroupPanel = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnDelete)
        Me.pnlButtons.Controls.Add(Me.btnCopy)
        Me.pnlButtons.Controls.Add(Me.btnEdit)
        Me.pnlButtons.Controls.Add(Me.btnDesign)
        Me.pnlButtons.Controls.Add(Me.btnNew)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Height = 34
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Padding = New System.Windows.Forms.Padding(4)
        '
        'btnNew
        '
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Width = 110
        '
        'btnDesign
        '
        resources.ApplyResources(Me.btnDesign, "btnDesign")
        Me.btnDesign.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDesign.Name = "btnDesign"
        Me.btnDesign.Width = 110
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Width = 80
        '
        'btnCopy
        '
        resources.ApplyResources(Me.btnCopy, "btnCopy")
        Me.btnCopy.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Width = 80
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Width = 80
        '
        'ctlWorkflow
        '
        Me.Controls.Add(Me.gdWorkflow)
        Me.Controls.Add(Me.pnlButtons)
        Me.Name = "ctlWorkflow"
        Me.Size = New System.Drawing.Size(600, 400)
        CType(Me.gdWorkflow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvWorkflow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gdWorkflow As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvWorkflow As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents btnNew As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDesign As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnEdit As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCopy As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
End Class
