<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmErrorFileList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmErrorFileList))
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.gdError = New DevExpress.XtraGrid.GridControl()
        Me.gvError = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gvprofile1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.cmdPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdOK = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.gdError, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvError, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvprofile1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'gdError
        '
        resources.ApplyResources(Me.gdError, "gdError")
        Me.gdError.MainView = Me.gvError
        Me.gdError.Name = "gdError"
        Me.gdError.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvError, Me.gvprofile1})
        '
        'gvError
        '
        Me.gvError.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gvError.GridControl = Me.gdError
        Me.gvError.Name = "gvError"
        Me.gvError.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvError.OptionsBehavior.Editable = False
        Me.gvError.OptionsCustomization.AllowColumnMoving = False
        Me.gvError.OptionsCustomization.AllowFilter = False
        Me.gvError.OptionsCustomization.AllowSort = False
        Me.gvError.OptionsMenu.EnableColumnMenu = False
        Me.gvError.OptionsMenu.EnableFooterMenu = False
        Me.gvError.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvError.OptionsNavigation.EnterMoveNextColumn = True
        Me.gvError.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gvError.OptionsSelection.UseIndicatorForSelection = False
        Me.gvError.OptionsView.ColumnAutoWidth = False
        Me.gvError.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvError.OptionsView.ShowGroupPanel = False
        Me.gvError.OptionsView.ShowIndicator = False
        '
        'gvprofile1
        '
        Me.gvprofile1.GridControl = Me.gdError
        Me.gvprofile1.Name = "gvprofile1"
        Me.gvprofile1.OptionsCustomization.AllowColumnMoving = False
        Me.gvprofile1.OptionsCustomization.AllowFilter = False
        Me.gvprofile1.OptionsCustomization.AllowSort = False
        Me.gvprofile1.OptionsMenu.EnableColumnMenu = False
        Me.gvprofile1.OptionsMenu.EnableFooterMenu = False
        Me.gvprofile1.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvprofile1.OptionsNavigation.EnterMoveNextColumn = True
        Me.gvprofile1.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gvprofile1.OptionsSelection.MultiSelect = True
        Me.gvprofile1.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvprofile1.OptionsView.ShowGroupPanel = False
        Me.gvprofile1.OptionsView.ShowIndicator = False
        '
        'cmdPrint
        '
        resources.ApplyResources(Me.cmdPrint, "cmdPrint")
        Me.cmdPrint.Name = "cmdPrint"
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.Name = "cmdOK"
        '
        'frmErrorFileList
        '
        Me.AcceptButton = Me.cmdOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.gdError)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmErrorFileList"
        CType(Me.gdError, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvError, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvprofile1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents gdError As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvError As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gvprofile1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cmdPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdOK As DevExpress.XtraEditors.SimpleButton
End Class
