<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOCRSummary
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOCRSummary))
        Me.grpCntOCR = New DevExpress.XtraEditors.GroupControl()
        Me.lblFilter = New DevExpress.XtraEditors.LabelControl()
        Me.cbeFilter = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.gcOCR = New DevExpress.XtraGrid.GridControl()
        Me.gvOCR = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.lblmsg = New DevExpress.XtraEditors.LabelControl()
        Me.lblIndicator = New DevExpress.XtraEditors.LabelControl()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.grpCntOCR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCntOCR.SuspendLayout()
        CType(Me.cbeFilter.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcOCR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvOCR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpCntOCR
        '
        Me.grpCntOCR.AllowHtmlText = True
        Me.grpCntOCR.Controls.Add(Me.lblFilter)
        Me.grpCntOCR.Controls.Add(Me.cbeFilter)
        Me.grpCntOCR.Controls.Add(Me.gcOCR)
        resources.ApplyResources(Me.grpCntOCR, "grpCntOCR")
        Me.grpCntOCR.Name = "grpCntOCR"
        '
        'lblFilter
        '
        resources.ApplyResources(Me.lblFilter, "lblFilter")
        Me.lblFilter.Name = "lblFilter"
        '
        'cbeFilter
        '
        resources.ApplyResources(Me.cbeFilter, "cbeFilter")
        Me.cbeFilter.Name = "cbeFilter"
        Me.cbeFilter.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cbeFilter.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cbeFilter.Properties.Items.AddRange(New Object() {resources.GetString("cbeFilter.Properties.Items"), resources.GetString("cbeFilter.Properties.Items1"), resources.GetString("cbeFilter.Properties.Items2")})
        Me.cbeFilter.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'gcOCR
        '
        resources.ApplyResources(Me.gcOCR, "gcOCR")
        Me.gcOCR.MainView = Me.gvOCR
        Me.gcOCR.Name = "gcOCR"
        Me.gcOCR.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvOCR})
        '
        'gvOCR
        '
        Me.gvOCR.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvOCR.GridControl = Me.gcOCR
        Me.gvOCR.Name = "gvOCR"
        Me.gvOCR.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvOCR.OptionsBehavior.AutoSelectAllInEditor = False
        Me.gvOCR.OptionsCustomization.AllowFilter = False
        Me.gvOCR.OptionsCustomization.AllowGroup = False
        Me.gvOCR.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvOCR.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvOCR.OptionsFilter.AllowFilterEditor = False
        Me.gvOCR.OptionsFilter.AllowMRUFilterList = False
        Me.gvOCR.OptionsFind.AlwaysVisible = True
        Me.gvOCR.OptionsFind.ShowCloseButton = False
        Me.gvOCR.OptionsMenu.EnableColumnMenu = False
        Me.gvOCR.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvOCR.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gvOCR.OptionsView.ShowGroupPanel = False
        Me.gvOCR.OptionsView.ShowIndicator = False
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        '
        'lblmsg
        '
        resources.ApplyResources(Me.lblmsg, "lblmsg")
        Me.lblmsg.Name = "lblmsg"
        '
        'lblIndicator
        '
        resources.ApplyResources(Me.lblIndicator, "lblIndicator")
        Me.lblIndicator.Name = "lblIndicator"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'frmOCRSummary
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblIndicator)
        Me.Controls.Add(Me.lblmsg)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.grpCntOCR)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmOCRSummary"
        CType(Me.grpCntOCR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCntOCR.ResumeLayout(False)
        Me.grpCntOCR.PerformLayout()
        CType(Me.cbeFilter.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcOCR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvOCR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grpCntOCR As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gcOCR As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvOCR As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblFilter As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbeFilter As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblmsg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblIndicator As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton

End Class
