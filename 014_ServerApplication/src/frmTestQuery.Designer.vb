<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestQuery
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTestQuery))
        Me.lblFillValues = New DevExpress.XtraEditors.LabelControl()
        Me.gdExtValues = New DevExpress.XtraGrid.GridControl()
        Me.gvExtValues = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.pnlFillvalues = New DevExpress.XtraEditors.PanelControl()
        Me.btnTest = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlResult = New DevExpress.XtraEditors.PanelControl()
        Me.gdresult = New DevExpress.XtraGrid.GridControl()
        Me.gvResult = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.gdExtValues, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvExtValues, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlFillvalues, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFillvalues.SuspendLayout()
        CType(Me.pnlResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlResult.SuspendLayout()
        CType(Me.gdresult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFillValues
        '
        Me.lblFillValues.AllowHtmlString = True
        resources.ApplyResources(Me.lblFillValues, "lblFillValues")
        Me.lblFillValues.Name = "lblFillValues"
        '
        'gdExtValues
        '
        resources.ApplyResources(Me.gdExtValues, "gdExtValues")
        Me.gdExtValues.MainView = Me.gvExtValues
        Me.gdExtValues.Name = "gdExtValues"
        Me.gdExtValues.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvExtValues, Me.GridView1})
        '
        'gvExtValues
        '
        Me.gvExtValues.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvExtValues.GridControl = Me.gdExtValues
        Me.gvExtValues.Name = "gvExtValues"
        Me.gvExtValues.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvExtValues.OptionsCustomization.AllowColumnMoving = False
        Me.gvExtValues.OptionsCustomization.AllowFilter = False
        Me.gvExtValues.OptionsCustomization.AllowSort = False
        Me.gvExtValues.OptionsMenu.EnableColumnMenu = False
        Me.gvExtValues.OptionsNavigation.UseTabKey = False
        Me.gvExtValues.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvExtValues.OptionsSelection.MultiSelect = True
        Me.gvExtValues.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvExtValues.OptionsView.ShowGroupPanel = False
        Me.gvExtValues.OptionsView.ShowIndicator = False
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.gdExtValues
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.AllowIncrementalSearch = True
        '
        'pnlFillvalues
        '
        Me.pnlFillvalues.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlFillvalues.Controls.Add(Me.btnTest)
        Me.pnlFillvalues.Controls.Add(Me.gdExtValues)
        resources.ApplyResources(Me.pnlFillvalues, "pnlFillvalues")
        Me.pnlFillvalues.Name = "pnlFillvalues"
        '
        'btnTest
        '
        resources.ApplyResources(Me.btnTest, "btnTest")
        Me.btnTest.Name = "btnTest"
        '
        'pnlResult
        '
        Me.pnlResult.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlResult.Controls.Add(Me.gdresult)
        resources.ApplyResources(Me.pnlResult, "pnlResult")
        Me.pnlResult.Name = "pnlResult"
        '
        'gdresult
        '
        resources.ApplyResources(Me.gdresult, "gdresult")
        Me.gdresult.MainView = Me.gvResult
        Me.gdresult.Name = "gdresult"
        Me.gdresult.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvResult, Me.GridView3})
        '
        'gvResult
        '
        Me.gvResult.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvResult.GridControl = Me.gdresult
        Me.gvResult.Name = "gvResult"
        Me.gvResult.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvResult.OptionsBehavior.Editable = False
        Me.gvResult.OptionsCustomization.AllowColumnMoving = False
        Me.gvResult.OptionsCustomization.AllowFilter = False
        Me.gvResult.OptionsCustomization.AllowSort = False
        Me.gvResult.OptionsMenu.EnableColumnMenu = False
        Me.gvResult.OptionsNavigation.UseTabKey = False
        Me.gvResult.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvResult.OptionsSelection.MultiSelect = True
        Me.gvResult.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvResult.OptionsView.ShowGroupPanel = False
        Me.gvResult.OptionsView.ShowIndicator = False
        '
        'GridView3
        '
        Me.GridView3.GridControl = Me.gdresult
        Me.GridView3.Name = "GridView3"
        Me.GridView3.OptionsBehavior.AllowIncrementalSearch = True
        '
        'btnSave
        '
        Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'LabelControl1
        '
        Me.LabelControl1.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'frmTestQuery
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.pnlResult)
        Me.Controls.Add(Me.pnlFillvalues)
        Me.Controls.Add(Me.lblFillValues)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTestQuery"
        CType(Me.gdExtValues, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvExtValues, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlFillvalues, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFillvalues.ResumeLayout(False)
        CType(Me.pnlResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlResult.ResumeLayout(False)
        CType(Me.gdresult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFillValues As DevExpress.XtraEditors.LabelControl
    Friend WithEvents gdExtValues As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvExtValues As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents pnlFillvalues As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnTest As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlResult As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gdresult As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvResult As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView3 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
End Class
