<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWFAuditLog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWFAuditLog))
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim EditorButtonImageOptions2 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject7 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject8 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.pnGrid = New DevExpress.XtraEditors.PanelControl()
        Me.gdEvents = New DevExpress.XtraGrid.GridControl()
        Me.gvEvents = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.pnlTop = New DevExpress.XtraEditors.PanelControl()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.cmbStatus = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbInitiateType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.txtDocsLocation = New DevExpress.XtraEditors.ButtonEdit()
        Me.Label7 = New DevExpress.XtraEditors.LabelControl()
        Me.cmdView = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.chkCmbParticipant = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.dtpTrailto = New DevExpress.XtraEditors.DateEdit()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        Me.dtpTrailFrom = New DevExpress.XtraEditors.DateEdit()
        Me.chkFrom = New DevExpress.XtraEditors.CheckEdit()
        Me.lblInitiator = New DevExpress.XtraEditors.LabelControl()
        Me.chkCmbInitiator = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.chkCmbManager = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.chkCmbWatcher = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl()
        Me.chkCmbWF = New DevExpress.XtraEditors.CheckedComboBoxEdit()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdPrint = New DevExpress.XtraEditors.SimpleButton()
        Me.btnExport = New dvListExportAs.dvListExportas()
        Me.btnShowMore = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.pnGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnGrid.SuspendLayout()
        CType(Me.gdEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.cmbStatus.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbInitiateType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDocsLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCmbParticipant.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpTrailto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpTrailto.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpTrailFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpTrailFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkFrom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCmbInitiator.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCmbManager.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCmbWatcher.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCmbWF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.pnGrid)
        Me.PanelControl1.Controls.Add(Me.pnlTop)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'pnGrid
        '
        Me.pnGrid.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnGrid.Controls.Add(Me.gdEvents)
        resources.ApplyResources(Me.pnGrid, "pnGrid")
        Me.pnGrid.Name = "pnGrid"
        '
        'gdEvents
        '
        resources.ApplyResources(Me.gdEvents, "gdEvents")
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
        Me.gvEvents.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvEvents.GridControl = Me.gdEvents
        Me.gvEvents.Name = "gvEvents"
        Me.gvEvents.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvEvents.OptionsBehavior.Editable = False
        Me.gvEvents.OptionsCustomization.AllowColumnMoving = False
        Me.gvEvents.OptionsFind.ShowCloseButton = False
        Me.gvEvents.OptionsMenu.EnableColumnMenu = False
        Me.gvEvents.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvEvents.OptionsNavigation.UseTabKey = False
        Me.gvEvents.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvEvents.OptionsView.AllowCellMerge = True
        Me.gvEvents.OptionsView.ColumnAutoWidth = False
        Me.gvEvents.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvEvents.OptionsView.ShowGroupPanel = False
        Me.gvEvents.OptionsView.ShowIndicator = False
        '
        'pnlTop
        '
        Me.pnlTop.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlTop.Controls.Add(Me.SimpleButton1)
        Me.pnlTop.Controls.Add(Me.cmbStatus)
        Me.pnlTop.Controls.Add(Me.cmbInitiateType)
        Me.pnlTop.Controls.Add(Me.LabelControl6)
        Me.pnlTop.Controls.Add(Me.txtDocsLocation)
        Me.pnlTop.Controls.Add(Me.Label7)
        Me.pnlTop.Controls.Add(Me.cmdView)
        Me.pnlTop.Controls.Add(Me.LabelControl5)
        Me.pnlTop.Controls.Add(Me.chkCmbParticipant)
        Me.pnlTop.Controls.Add(Me.dtpTrailto)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.pnlTop.Controls.Add(Me.dtpTrailFrom)
        Me.pnlTop.Controls.Add(Me.chkFrom)
        Me.pnlTop.Controls.Add(Me.lblInitiator)
        Me.pnlTop.Controls.Add(Me.chkCmbInitiator)
        Me.pnlTop.Controls.Add(Me.LabelControl3)
        Me.pnlTop.Controls.Add(Me.chkCmbManager)
        Me.pnlTop.Controls.Add(Me.LabelControl2)
        Me.pnlTop.Controls.Add(Me.chkCmbWatcher)
        Me.pnlTop.Controls.Add(Me.LabelControl1)
        Me.pnlTop.Controls.Add(Me.LabelControl18)
        Me.pnlTop.Controls.Add(Me.chkCmbWF)
        resources.ApplyResources(Me.pnlTop, "pnlTop")
        Me.pnlTop.Name = "pnlTop"
        '
        'SimpleButton1
        '
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Name = "SimpleButton1"
        '
        'cmbStatus
        '
        resources.ApplyResources(Me.cmbStatus, "cmbStatus")
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbStatus.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbStatus.Properties.Items.AddRange(New Object() {resources.GetString("cmbStatus.Properties.Items"), resources.GetString("cmbStatus.Properties.Items1"), resources.GetString("cmbStatus.Properties.Items2"), resources.GetString("cmbStatus.Properties.Items3")})
        Me.cmbStatus.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'cmbInitiateType
        '
        resources.ApplyResources(Me.cmbInitiateType, "cmbInitiateType")
        Me.cmbInitiateType.Name = "cmbInitiateType"
        Me.cmbInitiateType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbInitiateType.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbInitiateType.Properties.Items.AddRange(New Object() {resources.GetString("cmbInitiateType.Properties.Items"), resources.GetString("cmbInitiateType.Properties.Items1"), resources.GetString("cmbInitiateType.Properties.Items2"), resources.GetString("cmbInitiateType.Properties.Items3"), resources.GetString("cmbInitiateType.Properties.Items4")})
        Me.cmbInitiateType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'LabelControl6
        '
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'txtDocsLocation
        '
        resources.ApplyResources(Me.txtDocsLocation, "txtDocsLocation")
        Me.txtDocsLocation.Name = "txtDocsLocation"
        Me.txtDocsLocation.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("txtDocsLocation.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("txtDocsLocation.Properties.Buttons1"), CType(resources.GetObject("txtDocsLocation.Properties.Buttons2"), Integer), CType(resources.GetObject("txtDocsLocation.Properties.Buttons3"), Boolean), CType(resources.GetObject("txtDocsLocation.Properties.Buttons4"), Boolean), CType(resources.GetObject("txtDocsLocation.Properties.Buttons5"), Boolean), EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, resources.GetString("txtDocsLocation.Properties.Buttons6"), resources.GetString("txtDocsLocation.Properties.Buttons7"), CType(resources.GetObject("txtDocsLocation.Properties.Buttons8"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("txtDocsLocation.Properties.Buttons9"), DevExpress.Utils.ToolTipAnchor)), New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("txtDocsLocation.Properties.Buttons10"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("txtDocsLocation.Properties.Buttons11"), CType(resources.GetObject("txtDocsLocation.Properties.Buttons12"), Integer), CType(resources.GetObject("txtDocsLocation.Properties.Buttons13"), Boolean), CType(resources.GetObject("txtDocsLocation.Properties.Buttons14"), Boolean), CType(resources.GetObject("txtDocsLocation.Properties.Buttons15"), Boolean), EditorButtonImageOptions2, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, SerializableAppearanceObject6, SerializableAppearanceObject7, SerializableAppearanceObject8, resources.GetString("txtDocsLocation.Properties.Buttons16"), resources.GetString("txtDocsLocation.Properties.Buttons17"), CType(resources.GetObject("txtDocsLocation.Properties.Buttons18"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("txtDocsLocation.Properties.Buttons19"), DevExpress.Utils.ToolTipAnchor))})
        Me.txtDocsLocation.Properties.ReadOnly = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'cmdView
        '
        resources.ApplyResources(Me.cmdView, "cmdView")
        Me.cmdView.Name = "cmdView"
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'chkCmbParticipant
        '
        resources.ApplyResources(Me.chkCmbParticipant, "chkCmbParticipant")
        Me.chkCmbParticipant.Name = "chkCmbParticipant"
        Me.chkCmbParticipant.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkCmbParticipant.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkCmbParticipant.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkCmbParticipant.Properties.NullText = resources.GetString("chkCmbParticipant.Properties.NullText")
        Me.chkCmbParticipant.Properties.SelectAllItemCaption = resources.GetString("chkCmbParticipant.Properties.SelectAllItemCaption")
        Me.chkCmbParticipant.Properties.SeparatorChar = Global.Microsoft.VisualBasic.ChrW(59)
        '
        'dtpTrailto
        '
        resources.ApplyResources(Me.dtpTrailto, "dtpTrailto")
        Me.dtpTrailto.Name = "dtpTrailto"
        Me.dtpTrailto.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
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
        Me.dtpTrailFrom.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.dtpTrailFrom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtpTrailFrom.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtpTrailFrom.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'chkFrom
        '
        resources.ApplyResources(Me.chkFrom, "chkFrom")
        Me.chkFrom.Name = "chkFrom"
        Me.chkFrom.Properties.Caption = resources.GetString("chkFrom.Properties.Caption")
        '
        'lblInitiator
        '
        resources.ApplyResources(Me.lblInitiator, "lblInitiator")
        Me.lblInitiator.Name = "lblInitiator"
        '
        'chkCmbInitiator
        '
        resources.ApplyResources(Me.chkCmbInitiator, "chkCmbInitiator")
        Me.chkCmbInitiator.Name = "chkCmbInitiator"
        Me.chkCmbInitiator.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkCmbInitiator.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkCmbInitiator.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkCmbInitiator.Properties.NullText = resources.GetString("chkCmbInitiator.Properties.NullText")
        Me.chkCmbInitiator.Properties.SelectAllItemCaption = resources.GetString("chkCmbInitiator.Properties.SelectAllItemCaption")
        Me.chkCmbInitiator.Properties.SeparatorChar = Global.Microsoft.VisualBasic.ChrW(59)
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'chkCmbManager
        '
        resources.ApplyResources(Me.chkCmbManager, "chkCmbManager")
        Me.chkCmbManager.Name = "chkCmbManager"
        Me.chkCmbManager.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkCmbManager.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkCmbManager.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkCmbManager.Properties.NullText = resources.GetString("chkCmbManager.Properties.NullText")
        Me.chkCmbManager.Properties.SelectAllItemCaption = resources.GetString("chkCmbManager.Properties.SelectAllItemCaption")
        Me.chkCmbManager.Properties.SeparatorChar = Global.Microsoft.VisualBasic.ChrW(59)
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'chkCmbWatcher
        '
        resources.ApplyResources(Me.chkCmbWatcher, "chkCmbWatcher")
        Me.chkCmbWatcher.Name = "chkCmbWatcher"
        Me.chkCmbWatcher.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkCmbWatcher.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkCmbWatcher.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkCmbWatcher.Properties.NullText = resources.GetString("chkCmbWatcher.Properties.NullText")
        Me.chkCmbWatcher.Properties.SelectAllItemCaption = resources.GetString("chkCmbWatcher.Properties.SelectAllItemCaption")
        Me.chkCmbWatcher.Properties.SeparatorChar = Global.Microsoft.VisualBasic.ChrW(59)
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'LabelControl18
        '
        resources.ApplyResources(Me.LabelControl18, "LabelControl18")
        Me.LabelControl18.Name = "LabelControl18"
        '
        'chkCmbWF
        '
        resources.ApplyResources(Me.chkCmbWF, "chkCmbWF")
        Me.chkCmbWF.Name = "chkCmbWF"
        Me.chkCmbWF.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.chkCmbWF.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("chkCmbWF.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.chkCmbWF.Properties.NullText = resources.GetString("chkCmbWF.Properties.NullText")
        Me.chkCmbWF.Properties.SelectAllItemCaption = resources.GetString("chkCmbWF.Properties.SelectAllItemCaption")
        Me.chkCmbWF.Properties.SeparatorChar = Global.Microsoft.VisualBasic.ChrW(59)
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Name = "btnClose"
        '
        'cmdPrint
        '
        resources.ApplyResources(Me.cmdPrint, "cmdPrint")
        Me.cmdPrint.Name = "cmdPrint"
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.ExpandAll = False
        Me.btnExport.ExportFileName = "WFAuditLog"
        Me.btnExport.GrdPrint = Me.gdEvents
        Me.btnExport.Name = "btnExport"
        '
        'btnShowMore
        '
        resources.ApplyResources(Me.btnShowMore, "btnShowMore")
        Me.btnShowMore.Name = "btnShowMore"
        '
        'frmWFAuditLog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.btnShowMore)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.PanelControl1)
        Me.MinimizeBox = False
        Me.Name = "frmWFAuditLog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.pnGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnGrid.ResumeLayout(False)
        CType(Me.gdEvents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEvents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.cmbStatus.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbInitiateType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDocsLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCmbParticipant.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpTrailto.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpTrailto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpTrailFrom.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpTrailFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkFrom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCmbInitiator.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCmbManager.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCmbWatcher.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCmbWF.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblInitiator As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkCmbInitiator As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkCmbManager As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkCmbWatcher As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl18 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkCmbWF As DevExpress.XtraEditors.CheckedComboBoxEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkCmbParticipant As DevExpress.XtraEditors.CheckedComboBoxEdit
    Public WithEvents dtpTrailto As DevExpress.XtraEditors.DateEdit
    Friend WithEvents Label1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dtpTrailFrom As DevExpress.XtraEditors.DateEdit
    Public WithEvents chkFrom As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtDocsLocation As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents Label7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmdView As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdPrint As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnExport As dvListExportAs.dvListExportas
    Friend WithEvents pnlTop As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnGrid As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gdEvents As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvEvents As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cmbInitiateType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbStatus As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnShowMore As DevExpress.XtraEditors.SimpleButton
End Class
