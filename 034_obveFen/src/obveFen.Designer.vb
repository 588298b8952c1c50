<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class obveFen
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

    Friend WithEvents tpEmailSetup As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpRuleConfig As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents btnNext As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblStepConfig As DevExpress.XtraEditors.LabelControl
    Friend WithEvents picEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pnlScope As DevExpress.XtraEditors.PanelControl
    Friend WithEvents grpSetschedule As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblAt As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblOn As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbRunat As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbMonthDay As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbWeekDay As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblJobRun As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tmTime As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents cmbAmPm As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblRunJob As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtJobName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblJobName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpScope As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtAddValue As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblSpecified As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbExactlyUpto As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lkpAddIndexes As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbISorISnot As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents ckbAdditional As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cmbRuleProfile As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbRuleIndex As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents spCount As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents cmbInterval As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbSendEmail As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbApplyToFolder As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblSendEmail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblRuleIndex As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblRuleForProfile As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblApplyTo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnDeleteRow As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddFolder As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gdFolderList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvFolderList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lblScopeDescription As System.Windows.Forms.Label
    Friend WithEvents btnSetSchedule As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tpTemplateConfig As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents picStep2 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents btnPrevious As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblTemplate As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlTemplate As DevExpress.XtraEditors.PanelControl
    Friend WithEvents klAttachOther As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents chkAttachments As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents gdIcon As DevExpress.XtraGrid.GridControl
    Friend WithEvents layoutIcon As DevExpress.XtraGrid.Views.Layout.LayoutView
    Friend WithEvents layoutIconCard As DevExpress.XtraGrid.Views.Layout.LayoutViewCard
    Friend WithEvents lblAttachment As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDynamicFields As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnInsert As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbProperties As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents txtFromEmail As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtTo As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtCc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtBcc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtSubject As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtFromName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblBody As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSubject As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblBcc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblCc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblTo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFromEmail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFromName As DevExpress.XtraEditors.LabelControl

    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem2 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem3 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarEditItem2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarLinkContainerItem1 As DevExpress.XtraBars.BarLinkContainerItem
    Friend WithEvents BarEditItem3 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemColorEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents BarEditItem4 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemFontEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemFontEdit
    Friend WithEvents BarButtonItem7 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem8 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem9 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem10 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem6 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents imglstMain As DevExpress.Utils.ImageCollection
    Friend WithEvents txtExtraAddValue As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lkpExtraAddIndexes As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbExtraISorISnot As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents chkExtraAdditionalCriteria As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents dvUsers As dvAttachment.dvAttachment

    Friend WithEvents chkIsConsolidateEmail As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents hlEmailBody As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents rcMessage As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents imgChkOut As DevExpress.Utils.ImageCollection
    Friend WithEvents removePopUp As DevExpress.XtraBars.PopupMenu
    Friend WithEvents barRemove As DevExpress.XtraBars.BarButtonItem
End Class
