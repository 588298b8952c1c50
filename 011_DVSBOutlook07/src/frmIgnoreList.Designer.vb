<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIgnoreList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIgnoreList))
        Me.gdIgnoreList = New DevExpress.XtraGrid.GridControl()
        Me.gvIgnoreList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.btnEdit = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.gdIgnoreList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvIgnoreList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gdIgnoreList
        '
        Me.gdIgnoreList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gdIgnoreList.Location = New System.Drawing.Point(3, 3)
        Me.gdIgnoreList.MainView = Me.gvIgnoreList
        Me.gdIgnoreList.Name = "gdIgnoreList"
        Me.gdIgnoreList.Size = New System.Drawing.Size(410, 344)
        Me.gdIgnoreList.TabIndex = 0
        Me.gdIgnoreList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvIgnoreList})
        '
        'gvIgnoreList
        '
        Me.gvIgnoreList.GridControl = Me.gdIgnoreList
        Me.gvIgnoreList.Name = "gvIgnoreList"
        Me.gvIgnoreList.OptionsBehavior.Editable = False
        Me.gvIgnoreList.OptionsMenu.EnableColumnMenu = False
        Me.gvIgnoreList.OptionsMenu.EnableFooterMenu = False
        Me.gvIgnoreList.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvIgnoreList.OptionsView.ShowDetailButtons = False
        Me.gvIgnoreList.OptionsView.ShowGroupPanel = False
        Me.gvIgnoreList.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvIgnoreList.OptionsView.ShowIndicator = False
        Me.gvIgnoreList.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[True]
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(185, 353)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(60, 21)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add"
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Location = New System.Drawing.Point(264, 353)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(60, 21)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "Edit"
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Location = New System.Drawing.Point(343, 353)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(60, 21)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Delete"
        '
        'frmIgnoreList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 382)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.gdIgnoreList)
        Me.IconOptions.Icon = CType(resources.GetObject("frmIgnoreList.IconOptions.Icon"), System.Drawing.Icon)
        Me.Name = "frmIgnoreList"
        Me.Padding = New System.Windows.Forms.Padding(3, 3, 3, 35)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ignore List"
        CType(Me.gdIgnoreList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvIgnoreList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gdIgnoreList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvIgnoreList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnEdit As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
End Class
