<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlEmailLog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlEmailLog))
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl()
        Me.gdEmailLog = New DevExpress.XtraGrid.GridControl()
        Me.gvEmailLog = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView6 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView7 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.DvListExportas1 = New dvListExportAs.dvListExportas()
        Me.btnPurgeEmail = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl()
        Me.dtPurgeEmail = New DevExpress.XtraEditors.DateEdit()
        Me.lblDeleteEmailLog = New DevExpress.XtraEditors.LabelControl()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        Me.tcEmailLog = New DevExpress.XtraTab.XtraTabControl()
        Me.tpDetails = New DevExpress.XtraTab.XtraTabPage()
        Me.rcMessage = New DevExpress.XtraRichEdit.RichEditControl()
        Me.txtAttachments = New DevExpress.XtraEditors.TextEdit()
        Me.lblAttachments = New DevExpress.XtraEditors.LabelControl()
        Me.tpError = New DevExpress.XtraTab.XtraTabPage()
        Me.meError = New DevExpress.XtraEditors.MemoEdit()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.gdEmailLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEmailLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.dtPurgeEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtPurgeEmail.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcEmailLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcEmailLog.SuspendLayout()
        Me.tpDetails.SuspendLayout()
        CType(Me.txtAttachments.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpError.SuspendLayout()
        CType(Me.meError.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupControl2
        '
        Me.GroupControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GroupControl2.Controls.Add(Me.gdEmailLog)
        Me.GroupControl2.Controls.Add(Me.PanelControl1)
        Me.GroupControl2.Controls.Add(Me.SplitterControl1)
        Me.GroupControl2.Controls.Add(Me.tcEmailLog)
        resources.ApplyResources(Me.GroupControl2, "GroupControl2")
        Me.GroupControl2.Name = "GroupControl2"
        '
        'gdEmailLog
        '
        resources.ApplyResources(Me.gdEmailLog, "gdEmailLog")
        Me.gdEmailLog.MainView = Me.gvEmailLog
        Me.gdEmailLog.Name = "gdEmailLog"
        Me.gdEmailLog.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEmailLog, Me.GridView6, Me.GridView7})
        '
        'gvEmailLog
        '
        Me.gvEmailLog.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvEmailLog.GridControl = Me.gdEmailLog
        Me.gvEmailLog.Name = "gvEmailLog"
        Me.gvEmailLog.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvEmailLog.OptionsBehavior.KeepFocusedRowOnUpdate = False
        Me.gvEmailLog.OptionsCustomization.AllowColumnMoving = False
        Me.gvEmailLog.OptionsCustomization.AllowGroup = False
        Me.gvEmailLog.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvEmailLog.OptionsMenu.EnableColumnMenu = False
        Me.gvEmailLog.OptionsMenu.EnableFooterMenu = False
        Me.gvEmailLog.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvEmailLog.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvEmailLog.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvEmailLog.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.gvEmailLog.OptionsView.ShowGroupPanel = False
        Me.gvEmailLog.OptionsView.ShowIndicator = False
        '
        'GridView6
        '
        Me.GridView6.GridControl = Me.gdEmailLog
        Me.GridView6.Name = "GridView6"
        '
        'GridView7
        '
        Me.GridView7.GridControl = Me.gdEmailLog
        Me.GridView7.Name = "GridView7"
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.DvListExportas1)
        Me.PanelControl1.Controls.Add(Me.btnPurgeEmail)
        Me.PanelControl1.Controls.Add(Me.LabelControl10)
        Me.PanelControl1.Controls.Add(Me.dtPurgeEmail)
        Me.PanelControl1.Controls.Add(Me.lblDeleteEmailLog)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'DvListExportas1
        '
        resources.ApplyResources(Me.DvListExportas1, "DvListExportas1")
        Me.DvListExportas1.ExpandAll = False
        Me.DvListExportas1.ExportFileName = "Melranex"
        Me.DvListExportas1.GrdPrint = Me.gdEmailLog
        Me.DvListExportas1.Name = "DvListExportas1"
        '
        'btnPurgeEmail
        '
        resources.ApplyResources(Me.btnPurgeEmail, "btnPurgeEmail")
        Me.btnPurgeEmail.Name = "btnPurgeEmail"
        '
        'LabelControl10
        '
        Me.LabelControl10.Appearance.Font = CType(resources.GetObject("LabelControl10.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl10.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl10, "LabelControl10")
        Me.LabelControl10.Name = "LabelControl10"
        '
        'dtPurgeEmail
        '
        resources.ApplyResources(Me.dtPurgeEmail, "dtPurgeEmail")
        Me.dtPurgeEmail.Name = "dtPurgeEmail"
        Me.dtPurgeEmail.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dtPurgeEmail.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dtPurgeEmail.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtPurgeEmail.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblDeleteEmailLog
        '
        resources.ApplyResources(Me.lblDeleteEmailLog, "lblDeleteEmailLog")
        Me.lblDeleteEmailLog.Name = "lblDeleteEmailLog"
        '
        'SplitterControl1
        '
        resources.ApplyResources(Me.SplitterControl1, "SplitterControl1")
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.TabStop = False
        '
        'tcEmailLog
        '
        Me.tcEmailLog.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.tcEmailLog.Appearance.ForeColor = System.Drawing.Color.Transparent
        Me.tcEmailLog.Appearance.Options.UseBackColor = True
        Me.tcEmailLog.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me.tcEmailLog, "tcEmailLog")
        Me.tcEmailLog.Name = "tcEmailLog"
        Me.tcEmailLog.SelectedTabPage = Me.tpDetails
        Me.tcEmailLog.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpDetails, Me.tpError})
        '
        'tpDetails
        '
        Me.tpDetails.Controls.Add(Me.rcMessage)
        Me.tpDetails.Controls.Add(Me.txtAttachments)
        Me.tpDetails.Controls.Add(Me.lblAttachments)
        Me.tpDetails.Name = "tpDetails"
        resources.ApplyResources(Me.tpDetails, "tpDetails")
        '
        'rcMessage
        '
        resources.ApplyResources(Me.rcMessage, "rcMessage")
        Me.rcMessage.Appearance.Text.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.rcMessage.Appearance.Text.Options.UseForeColor = True
        Me.rcMessage.Name = "rcMessage"
        Me.rcMessage.Options.HorizontalRuler.ShowLeftIndent = False
        Me.rcMessage.Options.HorizontalRuler.ShowRightIndent = False
        Me.rcMessage.Options.HorizontalRuler.ShowTabs = False
        Me.rcMessage.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.rcMessage.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.rcMessage.ReadOnly = True
        '
        'txtAttachments
        '
        resources.ApplyResources(Me.txtAttachments, "txtAttachments")
        Me.txtAttachments.Name = "txtAttachments"
        Me.txtAttachments.Properties.Appearance.Font = CType(resources.GetObject("txtAttachments.Properties.Appearance.Font"), System.Drawing.Font)
        Me.txtAttachments.Properties.Appearance.Options.UseFont = True
        Me.txtAttachments.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtAttachments.Properties.ReadOnly = True
        '
        'lblAttachments
        '
        resources.ApplyResources(Me.lblAttachments, "lblAttachments")
        Me.lblAttachments.Name = "lblAttachments"
        '
        'tpError
        '
        Me.tpError.Controls.Add(Me.meError)
        Me.tpError.Name = "tpError"
        resources.ApplyResources(Me.tpError, "tpError")
        '
        'meError
        '
        resources.ApplyResources(Me.meError, "meError")
        Me.meError.Name = "meError"
        Me.meError.Properties.ReadOnly = True
        '
        'ctrlEmailLog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.GroupControl2)
        Me.Name = "ctrlEmailLog"
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        CType(Me.gdEmailLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEmailLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.dtPurgeEmail.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtPurgeEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcEmailLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcEmailLog.ResumeLayout(False)
        Me.tpDetails.ResumeLayout(False)
        Me.tpDetails.PerformLayout()
        CType(Me.txtAttachments.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpError.ResumeLayout(False)
        CType(Me.meError.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnPurgeEmail As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents dtPurgeEmail As DevExpress.XtraEditors.DateEdit
    Friend WithEvents lblDeleteEmailLog As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Friend WithEvents tcEmailLog As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpDetails As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents txtAttachments As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblAttachments As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tpError As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents meError As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents gdEmailLog As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvEmailLog As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView6 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView7 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents DvListExportas1 As dvListExportAs.dvListExportas
    Friend WithEvents rcMessage As DevExpress.XtraRichEdit.RichEditControl
End Class
