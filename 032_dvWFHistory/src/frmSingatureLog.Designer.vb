<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSingatureLog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSingatureLog))
        Me.pnGrid = New DevExpress.XtraEditors.PanelControl()
        Me.gdEvents = New DevExpress.XtraGrid.GridControl()
        Me.gvEvents = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.pnShowaudit = New DevExpress.XtraEditors.PanelControl()
        Me.chkUser = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.lnkPurgeAudit = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.dtpTrailto = New DevExpress.XtraEditors.DateEdit()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        Me.dtpTrailFrom = New DevExpress.XtraEditors.DateEdit()
        Me.chkFrom = New DevExpress.XtraEditors.CheckEdit()
        Me.cmdView = New DevExpress.XtraEditors.SimpleButton()
        Me.lblUserName = New DevExpress.XtraEditors.LabelControl()
        Me.pnlSpaceser = New DevExpress.XtraEditors.PanelControl()
        Me.CmdClose = New DevExpress.XtraEditors.SimpleButton()
        Me.DvListExportas1 = New dvListExportAs.dvListExportas()
        CType(Me.pnGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnGrid.SuspendLayout()
        CType(Me.gdEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnShowaudit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnShowaudit.SuspendLayout()
        CType(Me.chkUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkPurgeAudit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpTrailto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpTrailto.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpTrailFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpTrailFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlSpaceser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnGrid
        '
        Me.pnGrid.Controls.Add(Me.gdEvents)
        resources.ApplyResources(Me.pnGrid, "pnGrid")
        Me.pnGrid.Name = "pnGrid"
        '
        'gdEvents
        '
        resources.ApplyResources(Me.gdEvents, "gdEvents")
        Me.gdEvents.EmbeddedNavigator.Margin = CType(resources.GetObject("gdEvents.EmbeddedNavigator.Margin"), System.Windows.Forms.Padding)
        Me.gdEvents.MainView = Me.gvEvents
        Me.gdEvents.Name = "gdEvents"
        Me.gdEvents.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEvents})
        '
        'gvEvents
        '
        Me.gvEvents.Appearance.GroupPanel.Font = CType(resources.GetObject("gvEvents.Appearance.GroupPanel.Font"), System.Drawing.Font)
        Me.gvEvents.Appearance.GroupPanel.ForeColor = System.Drawing.Color.Black
        Me.gvEvents.Appearance.GroupPanel.Options.UseFont = True
        Me.gvEvents.Appearance.GroupPanel.Options.UseForeColor = True
        Me.gvEvents.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gvEvents.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvEvents.GridControl = Me.gdEvents
        Me.gvEvents.Name = "gvEvents"
        Me.gvEvents.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvEvents.OptionsCustomization.AllowColumnMoving = False
        Me.gvEvents.OptionsCustomization.AllowGroup = False
        Me.gvEvents.OptionsFind.AlwaysVisible = True
        Me.gvEvents.OptionsFind.ShowCloseButton = False
        Me.gvEvents.OptionsMenu.EnableColumnMenu = False
        Me.gvEvents.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvEvents.OptionsNavigation.UseTabKey = False
        Me.gvEvents.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvEvents.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvEvents.OptionsView.ShowGroupPanel = False
        Me.gvEvents.OptionsView.ShowIndicator = False
        '
        'pnShowaudit
        '
        Me.pnShowaudit.Controls.Add(Me.chkUser)
        Me.pnShowaudit.Controls.Add(Me.lnkPurgeAudit)
        Me.pnShowaudit.Controls.Add(Me.dtpTrailto)
        Me.pnShowaudit.Controls.Add(Me.Label1)
        Me.pnShowaudit.Controls.Add(Me.dtpTrailFrom)
        Me.pnShowaudit.Controls.Add(Me.chkFrom)
        Me.pnShowaudit.Controls.Add(Me.cmdView)
        Me.pnShowaudit.Controls.Add(Me.lblUserName)
        resources.ApplyResources(Me.pnShowaudit, "pnShowaudit")
        Me.pnShowaudit.Name = "pnShowaudit"
        '
        'chkUser
        '
        resources.ApplyResources(Me.chkUser, "chkUser")
        Me.chkUser.Name = "chkUser"
        Me.chkUser.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkUser.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkUser.Properties.PopupSizeable = False
        '
        'lnkPurgeAudit
        '
        resources.ApplyResources(Me.lnkPurgeAudit, "lnkPurgeAudit")
        Me.lnkPurgeAudit.Name = "lnkPurgeAudit"
        Me.lnkPurgeAudit.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkPurgeAudit.Properties.Appearance.Options.UseBackColor = True
        Me.lnkPurgeAudit.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'dtpTrailto
        '
        resources.ApplyResources(Me.dtpTrailto, "dtpTrailto")
        Me.dtpTrailto.Name = "dtpTrailto"
        Me.dtpTrailto.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtpTrailto.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtpTrailto.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'Label1
        '
        Me.Label1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dtpTrailFrom
        '
        resources.ApplyResources(Me.dtpTrailFrom, "dtpTrailFrom")
        Me.dtpTrailFrom.Name = "dtpTrailFrom"
        Me.dtpTrailFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtpTrailFrom.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtpTrailFrom.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'chkFrom
        '
        resources.ApplyResources(Me.chkFrom, "chkFrom")
        Me.chkFrom.Name = "chkFrom"
        Me.chkFrom.Properties.Caption = resources.GetString("chkFrom.Properties.Caption")
        Me.chkFrom.Tag = ""
        '
        'cmdView
        '
        resources.ApplyResources(Me.cmdView, "cmdView")
        Me.cmdView.Name = "cmdView"
        '
        'lblUserName
        '
        Me.lblUserName.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblUserName.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Name = "lblUserName"
        '
        'pnlSpaceser
        '
        Me.pnlSpaceser.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.pnlSpaceser, "pnlSpaceser")
        Me.pnlSpaceser.Name = "pnlSpaceser"
        '
        'CmdClose
        '
        resources.ApplyResources(Me.CmdClose, "CmdClose")
        Me.CmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdClose.Name = "CmdClose"
        '
        'DvListExportas1
        '
        resources.ApplyResources(Me.DvListExportas1, "DvListExportas1")
        Me.DvListExportas1.ExpandAll = False
        Me.DvListExportas1.ExportFileName = "SignatureLog"
        Me.DvListExportas1.GrdPrint = Me.gdEvents
        Me.DvListExportas1.Name = "DvListExportas1"
        '
        'frmSingatureLog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.DvListExportas1)
        Me.Controls.Add(Me.pnGrid)
        Me.Controls.Add(Me.pnlSpaceser)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.pnShowaudit)
        Me.MinimizeBox = False
        Me.Name = "frmSingatureLog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.pnGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnGrid.ResumeLayout(False)
        CType(Me.gdEvents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEvents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnShowaudit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnShowaudit.ResumeLayout(False)
        Me.pnShowaudit.PerformLayout()
        CType(Me.chkUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lnkPurgeAudit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpTrailto.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpTrailto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpTrailFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpTrailFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlSpaceser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnGrid As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gdEvents As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvEvents As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents pnlSpaceser As DevExpress.XtraEditors.PanelControl
    Friend WithEvents CmdClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnShowaudit As DevExpress.XtraEditors.PanelControl
    Friend WithEvents chkUser As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents lnkPurgeAudit As DevExpress.XtraEditors.HyperLinkEdit
    Public WithEvents dtpTrailto As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dtpTrailFrom As DevExpress.XtraEditors.DateEdit
    Public WithEvents chkFrom As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cmdView As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblUserName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DvListExportas1 As dvListExportAs.dvListExportas
End Class
