Partial Class frmEmailBodyTemplate
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailBodyTemplate))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.rcMessage = New DevExpress.XtraRichEdit.RichEditControl()
        Me.BarManager2 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.FontBar2 = New DevExpress.XtraRichEdit.UI.FontBar()
        Me.ChangeFontNameItem1 = New DevExpress.XtraRichEdit.UI.ChangeFontNameItem()
        Me.RepositoryItemFontEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemFontEdit()
        Me.ChangeFontSizeItem1 = New DevExpress.XtraRichEdit.UI.ChangeFontSizeItem()
        Me.RepositoryItemRichEditFontSizeEdit1 = New DevExpress.XtraRichEdit.Design.RepositoryItemRichEditFontSizeEdit()
        Me.FontSizeIncreaseItem1 = New DevExpress.XtraRichEdit.UI.FontSizeIncreaseItem()
        Me.FontSizeDecreaseItem1 = New DevExpress.XtraRichEdit.UI.FontSizeDecreaseItem()
        Me.ToggleFontBoldItem1 = New DevExpress.XtraRichEdit.UI.ToggleFontBoldItem()
        Me.ToggleFontItalicItem1 = New DevExpress.XtraRichEdit.UI.ToggleFontItalicItem()
        Me.ToggleFontUnderlineItem1 = New DevExpress.XtraRichEdit.UI.ToggleFontUnderlineItem()
        Me.ToggleFontStrikeoutItem1 = New DevExpress.XtraRichEdit.UI.ToggleFontStrikeoutItem()
        Me.ChangeFontColorItem1 = New DevExpress.XtraRichEdit.UI.ChangeFontColorItem()
        Me.ToggleBulletedListItem1 = New DevExpress.XtraRichEdit.UI.ToggleBulletedListItem()
        Me.ToggleNumberingListItem1 = New DevExpress.XtraRichEdit.UI.ToggleNumberingListItem()
        Me.ToggleMultiLevelListItem1 = New DevExpress.XtraRichEdit.UI.ToggleMultiLevelListItem()
        Me.ToggleParagraphAlignmentLeftItem1 = New DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentLeftItem()
        Me.ToggleParagraphAlignmentCenterItem1 = New DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentCenterItem()
        Me.ToggleParagraphAlignmentRightItem1 = New DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentRightItem()
        Me.CopyItem1 = New DevExpress.XtraRichEdit.UI.CopyItem()
        Me.PasteItem1 = New DevExpress.XtraRichEdit.UI.PasteItem()
        Me.CutItem1 = New DevExpress.XtraRichEdit.UI.CutItem()
        Me.StandaloneBarDockControl2 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.bsubIndex = New DevExpress.XtraBars.BarSubItem()
        Me.BarSubDate = New DevExpress.XtraBars.BarSubItem()
        Me.mnuDDMMYYYY = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuMMDDYYYY = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuYYYYMMDD = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuDD = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuDDD = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuMM = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuMMM = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuYY = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuYYYY = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubTime = New DevExpress.XtraBars.BarSubItem()
        Me.mnuHHmmss = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuhhmmsstt = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuHH = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuhh1 = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuMinute = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuss = New DevExpress.XtraBars.BarButtonItem()
        Me.mnutt = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubCat = New DevExpress.XtraBars.BarSubItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubIndex2 = New DevExpress.XtraBars.BarSubItem()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.mnuusername = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuUserEmail = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuUserFullName = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
        Me.mnuusername2 = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuUserEmail2 = New DevExpress.XtraBars.BarButtonItem()
        Me.mnuUserFullName2 = New DevExpress.XtraBars.BarButtonItem()
        Me.CheckSpellingItem1 = New DevExpress.XtraRichEdit.UI.CheckSpellingItem()
        Me.ChangeLanguageItem1 = New DevExpress.XtraRichEdit.UI.ChangeLanguageItem()
        Me.ProtectDocumentItem1 = New DevExpress.XtraRichEdit.UI.ProtectDocumentItem()
        Me.ChangeRangeEditingPermissionsItem1 = New DevExpress.XtraRichEdit.UI.ChangeRangeEditingPermissionsItem()
        Me.UnprotectDocumentItem1 = New DevExpress.XtraRichEdit.UI.UnprotectDocumentItem()
        Me.NewCommentItem1 = New DevExpress.XtraRichEdit.UI.NewCommentItem()
        Me.DeleteCommentsItem1 = New DevExpress.XtraRichEdit.UI.DeleteCommentsItem()
        Me.DeleteOneCommentItem1 = New DevExpress.XtraRichEdit.UI.DeleteOneCommentItem()
        Me.DeleteAllCommentsShownItem1 = New DevExpress.XtraRichEdit.UI.DeleteAllCommentsShownItem()
        Me.DeleteAllCommentsItem1 = New DevExpress.XtraRichEdit.UI.DeleteAllCommentsItem()
        Me.PreviousCommentItem1 = New DevExpress.XtraRichEdit.UI.PreviousCommentItem()
        Me.NextCommentItem1 = New DevExpress.XtraRichEdit.UI.NextCommentItem()
        Me.ChangeCommentItem1 = New DevExpress.XtraRichEdit.UI.ChangeCommentItem()
        Me.ReviewersItem1 = New DevExpress.XtraRichEdit.UI.ReviewersItem()
        Me.ReviewingPaneItem1 = New DevExpress.XtraRichEdit.UI.ReviewingPaneItem()
        Me.SwitchToSimpleViewItem1 = New DevExpress.XtraRichEdit.UI.SwitchToSimpleViewItem()
        Me.SwitchToDraftViewItem1 = New DevExpress.XtraRichEdit.UI.SwitchToDraftViewItem()
        Me.SwitchToPrintLayoutViewItem1 = New DevExpress.XtraRichEdit.UI.SwitchToPrintLayoutViewItem()
        Me.ToggleShowHorizontalRulerItem1 = New DevExpress.XtraRichEdit.UI.ToggleShowHorizontalRulerItem()
        Me.ToggleShowVerticalRulerItem1 = New DevExpress.XtraRichEdit.UI.ToggleShowVerticalRulerItem()
        Me.ZoomOutItem1 = New DevExpress.XtraRichEdit.UI.ZoomOutItem()
        Me.ZoomInItem1 = New DevExpress.XtraRichEdit.UI.ZoomInItem()
        Me.ChangeSectionPageMarginsItem1 = New DevExpress.XtraRichEdit.UI.ChangeSectionPageMarginsItem()
        Me.SetNormalSectionPageMarginsItem1 = New DevExpress.XtraRichEdit.UI.SetNormalSectionPageMarginsItem()
        Me.SetNarrowSectionPageMarginsItem1 = New DevExpress.XtraRichEdit.UI.SetNarrowSectionPageMarginsItem()
        Me.SetModerateSectionPageMarginsItem1 = New DevExpress.XtraRichEdit.UI.SetModerateSectionPageMarginsItem()
        Me.SetWideSectionPageMarginsItem1 = New DevExpress.XtraRichEdit.UI.SetWideSectionPageMarginsItem()
        Me.ShowPageMarginsSetupFormItem1 = New DevExpress.XtraRichEdit.UI.ShowPageMarginsSetupFormItem()
        Me.ChangeSectionPageOrientationItem1 = New DevExpress.XtraRichEdit.UI.ChangeSectionPageOrientationItem()
        Me.SetPortraitPageOrientationItem1 = New DevExpress.XtraRichEdit.UI.SetPortraitPageOrientationItem()
        Me.SetLandscapePageOrientationItem1 = New DevExpress.XtraRichEdit.UI.SetLandscapePageOrientationItem()
        Me.ChangeSectionPaperKindItem1 = New DevExpress.XtraRichEdit.UI.ChangeSectionPaperKindItem()
        Me.ChangeSectionColumnsItem1 = New DevExpress.XtraRichEdit.UI.ChangeSectionColumnsItem()
        Me.SetSectionOneColumnItem1 = New DevExpress.XtraRichEdit.UI.SetSectionOneColumnItem()
        Me.SetSectionTwoColumnsItem1 = New DevExpress.XtraRichEdit.UI.SetSectionTwoColumnsItem()
        Me.SetSectionThreeColumnsItem1 = New DevExpress.XtraRichEdit.UI.SetSectionThreeColumnsItem()
        Me.ShowColumnsSetupFormItem1 = New DevExpress.XtraRichEdit.UI.ShowColumnsSetupFormItem()
        Me.InsertBreakItem1 = New DevExpress.XtraRichEdit.UI.InsertBreakItem()
        Me.InsertPageBreakItem1 = New DevExpress.XtraRichEdit.UI.InsertPageBreakItem()
        Me.InsertColumnBreakItem1 = New DevExpress.XtraRichEdit.UI.InsertColumnBreakItem()
        Me.InsertSectionBreakNextPageItem1 = New DevExpress.XtraRichEdit.UI.InsertSectionBreakNextPageItem()
        Me.InsertSectionBreakEvenPageItem1 = New DevExpress.XtraRichEdit.UI.InsertSectionBreakEvenPageItem()
        Me.InsertSectionBreakOddPageItem1 = New DevExpress.XtraRichEdit.UI.InsertSectionBreakOddPageItem()
        Me.ChangeSectionLineNumberingItem1 = New DevExpress.XtraRichEdit.UI.ChangeSectionLineNumberingItem()
        Me.SetSectionLineNumberingNoneItem1 = New DevExpress.XtraRichEdit.UI.SetSectionLineNumberingNoneItem()
        Me.SetSectionLineNumberingContinuousItem1 = New DevExpress.XtraRichEdit.UI.SetSectionLineNumberingContinuousItem()
        Me.SetSectionLineNumberingRestartNewPageItem1 = New DevExpress.XtraRichEdit.UI.SetSectionLineNumberingRestartNewPageItem()
        Me.SetSectionLineNumberingRestartNewSectionItem1 = New DevExpress.XtraRichEdit.UI.SetSectionLineNumberingRestartNewSectionItem()
        Me.ToggleParagraphSuppressLineNumbersItem1 = New DevExpress.XtraRichEdit.UI.ToggleParagraphSuppressLineNumbersItem()
        Me.ShowLineNumberingFormItem1 = New DevExpress.XtraRichEdit.UI.ShowLineNumberingFormItem()
        Me.ChangePageColorItem1 = New DevExpress.XtraRichEdit.UI.ChangePageColorItem()
        Me.PasteSpecialItem1 = New DevExpress.XtraRichEdit.UI.PasteSpecialItem()
        Me.ToggleFontDoubleUnderlineItem1 = New DevExpress.XtraRichEdit.UI.ToggleFontDoubleUnderlineItem()
        Me.ToggleFontDoubleStrikeoutItem1 = New DevExpress.XtraRichEdit.UI.ToggleFontDoubleStrikeoutItem()
        Me.ToggleFontSuperscriptItem1 = New DevExpress.XtraRichEdit.UI.ToggleFontSuperscriptItem()
        Me.ToggleFontSubscriptItem1 = New DevExpress.XtraRichEdit.UI.ToggleFontSubscriptItem()
        Me.ChangeFontBackColorItem1 = New DevExpress.XtraRichEdit.UI.ChangeFontBackColorItem()
        Me.ChangeTextCaseItem1 = New DevExpress.XtraRichEdit.UI.ChangeTextCaseItem()
        Me.MakeTextUpperCaseItem1 = New DevExpress.XtraRichEdit.UI.MakeTextUpperCaseItem()
        Me.MakeTextLowerCaseItem1 = New DevExpress.XtraRichEdit.UI.MakeTextLowerCaseItem()
        Me.CapitalizeEachWordCaseItem1 = New DevExpress.XtraRichEdit.UI.CapitalizeEachWordCaseItem()
        Me.ToggleTextCaseItem1 = New DevExpress.XtraRichEdit.UI.ToggleTextCaseItem()
        Me.ClearFormattingItem1 = New DevExpress.XtraRichEdit.UI.ClearFormattingItem()
        Me.ShowFontFormItem1 = New DevExpress.XtraRichEdit.UI.ShowFontFormItem()
        Me.DecreaseIndentItem1 = New DevExpress.XtraRichEdit.UI.DecreaseIndentItem()
        Me.IncreaseIndentItem1 = New DevExpress.XtraRichEdit.UI.IncreaseIndentItem()
        Me.ToggleParagraphAlignmentJustifyItem1 = New DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentJustifyItem()
        Me.ToggleShowWhitespaceItem1 = New DevExpress.XtraRichEdit.UI.ToggleShowWhitespaceItem()
        Me.ChangeParagraphLineSpacingItem1 = New DevExpress.XtraRichEdit.UI.ChangeParagraphLineSpacingItem()
        Me.SetSingleParagraphSpacingItem1 = New DevExpress.XtraRichEdit.UI.SetSingleParagraphSpacingItem()
        Me.SetSesquialteralParagraphSpacingItem1 = New DevExpress.XtraRichEdit.UI.SetSesquialteralParagraphSpacingItem()
        Me.SetDoubleParagraphSpacingItem1 = New DevExpress.XtraRichEdit.UI.SetDoubleParagraphSpacingItem()
        Me.ShowLineSpacingFormItem1 = New DevExpress.XtraRichEdit.UI.ShowLineSpacingFormItem()
        Me.AddSpacingBeforeParagraphItem1 = New DevExpress.XtraRichEdit.UI.AddSpacingBeforeParagraphItem()
        Me.RemoveSpacingBeforeParagraphItem1 = New DevExpress.XtraRichEdit.UI.RemoveSpacingBeforeParagraphItem()
        Me.AddSpacingAfterParagraphItem1 = New DevExpress.XtraRichEdit.UI.AddSpacingAfterParagraphItem()
        Me.RemoveSpacingAfterParagraphItem1 = New DevExpress.XtraRichEdit.UI.RemoveSpacingAfterParagraphItem()
        Me.ChangeParagraphBackColorItem1 = New DevExpress.XtraRichEdit.UI.ChangeParagraphBackColorItem()
        Me.ShowParagraphFormItem1 = New DevExpress.XtraRichEdit.UI.ShowParagraphFormItem()
        Me.ChangeStyleItem1 = New DevExpress.XtraRichEdit.UI.ChangeStyleItem()
        Me.RepositoryItemRichEditStyleEdit1 = New DevExpress.XtraRichEdit.Design.RepositoryItemRichEditStyleEdit()
        Me.ShowEditStyleFormItem1 = New DevExpress.XtraRichEdit.UI.ShowEditStyleFormItem()
        Me.FindItem1 = New DevExpress.XtraRichEdit.UI.FindItem()
        Me.ReplaceItem1 = New DevExpress.XtraRichEdit.UI.ReplaceItem()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.RichEditBarController1 = New DevExpress.XtraRichEdit.UI.RichEditBarController(Me.components)
        Me.btnToField = New DevExpress.XtraEditors.DropDownButton()
        Me.lblInformation = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.BarManager2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRichEditFontSizeEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRichEditStyleEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RichEditBarController1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PanelControl3
        '
        resources.ApplyResources(Me.PanelControl3, "PanelControl3")
        Me.PanelControl3.Controls.Add(Me.rcMessage)
        Me.PanelControl3.Controls.Add(Me.StandaloneBarDockControl2)
        Me.PanelControl3.Controls.Add(Me.StandaloneBarDockControl1)
        Me.PanelControl3.Name = "PanelControl3"
        '
        'rcMessage
        '
        Me.rcMessage.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        resources.ApplyResources(Me.rcMessage, "rcMessage")
        Me.rcMessage.LayoutUnit = DevExpress.XtraRichEdit.DocumentLayoutUnit.Pixel
        Me.rcMessage.MenuManager = Me.BarManager2
        Me.rcMessage.Name = "rcMessage"
        Me.rcMessage.Options.Behavior.CreateNew = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.rcMessage.Options.Behavior.Save = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.rcMessage.Options.Behavior.SaveAs = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.rcMessage.Options.Printing.PrintPreviewFormKind = DevExpress.XtraRichEdit.PrintPreviewFormKind.Bars
        '
        'BarManager2
        '
        Me.BarManager2.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.FontBar2})
        Me.BarManager2.DockControls.Add(Me.BarDockControl1)
        Me.BarManager2.DockControls.Add(Me.BarDockControl2)
        Me.BarManager2.DockControls.Add(Me.BarDockControl3)
        Me.BarManager2.DockControls.Add(Me.BarDockControl4)
        Me.BarManager2.DockControls.Add(Me.StandaloneBarDockControl2)
        Me.BarManager2.DockControls.Add(Me.StandaloneBarDockControl1)
        Me.BarManager2.Form = Me
        Me.BarManager2.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bsubIndex, Me.BarSubDate, Me.BarSubTime, Me.BarSubCat, Me.mnuDDMMYYYY, Me.mnuMMDDYYYY, Me.mnuYYYYMMDD, Me.mnuDD, Me.mnuDDD, Me.mnuMM, Me.mnuMMM, Me.mnuYY, Me.mnuYYYY, Me.mnuHHmmss, Me.mnuhhmmsstt, Me.mnuHH, Me.mnuhh1, Me.mnuMinute, Me.mnuss, Me.mnutt, Me.BarButtonItem2, Me.BarSubIndex2, Me.BarSubItem1, Me.mnuusername, Me.mnuUserEmail, Me.BarButtonItem1, Me.BarSubItem2, Me.mnuusername2, Me.mnuUserEmail2, Me.CheckSpellingItem1, Me.ChangeLanguageItem1, Me.ProtectDocumentItem1, Me.ChangeRangeEditingPermissionsItem1, Me.UnprotectDocumentItem1, Me.NewCommentItem1, Me.DeleteCommentsItem1, Me.DeleteOneCommentItem1, Me.DeleteAllCommentsShownItem1, Me.DeleteAllCommentsItem1, Me.PreviousCommentItem1, Me.NextCommentItem1, Me.ChangeCommentItem1, Me.ReviewersItem1, Me.ReviewingPaneItem1, Me.SwitchToSimpleViewItem1, Me.SwitchToDraftViewItem1, Me.SwitchToPrintLayoutViewItem1, Me.ToggleShowHorizontalRulerItem1, Me.ToggleShowVerticalRulerItem1, Me.ZoomOutItem1, Me.ZoomInItem1, Me.ChangeSectionPageMarginsItem1, Me.SetNormalSectionPageMarginsItem1, Me.SetNarrowSectionPageMarginsItem1, Me.SetModerateSectionPageMarginsItem1, Me.SetWideSectionPageMarginsItem1, Me.ShowPageMarginsSetupFormItem1, Me.ChangeSectionPageOrientationItem1, Me.SetPortraitPageOrientationItem1, Me.SetLandscapePageOrientationItem1, Me.ChangeSectionPaperKindItem1, Me.ChangeSectionColumnsItem1, Me.SetSectionOneColumnItem1, Me.SetSectionTwoColumnsItem1, Me.SetSectionThreeColumnsItem1, Me.ShowColumnsSetupFormItem1, Me.InsertBreakItem1, Me.InsertPageBreakItem1, Me.InsertColumnBreakItem1, Me.InsertSectionBreakNextPageItem1, Me.InsertSectionBreakEvenPageItem1, Me.InsertSectionBreakOddPageItem1, Me.ChangeSectionLineNumberingItem1, Me.SetSectionLineNumberingNoneItem1, Me.SetSectionLineNumberingContinuousItem1, Me.SetSectionLineNumberingRestartNewPageItem1, Me.SetSectionLineNumberingRestartNewSectionItem1, Me.ToggleParagraphSuppressLineNumbersItem1, Me.ShowLineNumberingFormItem1, Me.ChangePageColorItem1, Me.PasteItem1, Me.CutItem1, Me.CopyItem1, Me.PasteSpecialItem1, Me.ChangeFontNameItem1, Me.ChangeFontSizeItem1, Me.FontSizeIncreaseItem1, Me.FontSizeDecreaseItem1, Me.ToggleFontBoldItem1, Me.ToggleFontItalicItem1, Me.ToggleFontUnderlineItem1, Me.ToggleFontDoubleUnderlineItem1, Me.ToggleFontStrikeoutItem1, Me.ToggleFontDoubleStrikeoutItem1, Me.ToggleFontSuperscriptItem1, Me.ToggleFontSubscriptItem1, Me.ChangeFontColorItem1, Me.ChangeFontBackColorItem1, Me.ChangeTextCaseItem1, Me.MakeTextUpperCaseItem1, Me.MakeTextLowerCaseItem1, Me.CapitalizeEachWordCaseItem1, Me.ToggleTextCaseItem1, Me.ClearFormattingItem1, Me.ShowFontFormItem1, Me.ToggleBulletedListItem1, Me.ToggleNumberingListItem1, Me.ToggleMultiLevelListItem1, Me.DecreaseIndentItem1, Me.IncreaseIndentItem1, Me.ToggleParagraphAlignmentLeftItem1, Me.ToggleParagraphAlignmentCenterItem1, Me.ToggleParagraphAlignmentRightItem1, Me.ToggleParagraphAlignmentJustifyItem1, Me.ToggleShowWhitespaceItem1, Me.ChangeParagraphLineSpacingItem1, Me.SetSingleParagraphSpacingItem1, Me.SetSesquialteralParagraphSpacingItem1, Me.SetDoubleParagraphSpacingItem1, Me.ShowLineSpacingFormItem1, Me.AddSpacingBeforeParagraphItem1, Me.RemoveSpacingBeforeParagraphItem1, Me.AddSpacingAfterParagraphItem1, Me.RemoveSpacingAfterParagraphItem1, Me.ChangeParagraphBackColorItem1, Me.ShowParagraphFormItem1, Me.ChangeStyleItem1, Me.ShowEditStyleFormItem1, Me.FindItem1, Me.ReplaceItem1, Me.mnuUserFullName, Me.mnuUserFullName2})
        Me.BarManager2.MaxItemId = 132
        Me.BarManager2.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemFontEdit1, Me.RepositoryItemRichEditFontSizeEdit1, Me.RepositoryItemRichEditStyleEdit1})
        '
        'FontBar2
        '
        Me.FontBar2.Control = Me.rcMessage
        Me.FontBar2.DockCol = 0
        Me.FontBar2.DockRow = 0
        Me.FontBar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.FontBar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeFontNameItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "FF", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.ChangeFontSizeItem1), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.FontSizeIncreaseItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "FG", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.FontSizeDecreaseItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "FK", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontBoldItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontItalicItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontUnderlineItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleFontStrikeoutItem1), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ChangeFontColorItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "FC", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleBulletedListItem1, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "U", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleNumberingListItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "N", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleMultiLevelListItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "M", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleParagraphAlignmentLeftItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "AL", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleParagraphAlignmentCenterItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "AC", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleParagraphAlignmentRightItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "AR", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleParagraphAlignmentRightItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "AR", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.CopyItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "C", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.PasteItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "V", ""), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.CutItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "X", "")})
        Me.FontBar2.OptionsBar.AllowQuickCustomization = False
        Me.FontBar2.OptionsBar.DisableClose = True
        Me.FontBar2.OptionsBar.DisableCustomization = True
        Me.FontBar2.OptionsBar.DrawDragBorder = False
        Me.FontBar2.StandaloneBarDockControl = Me.StandaloneBarDockControl2
        '
        'ChangeFontNameItem1
        '
        Me.ChangeFontNameItem1.Edit = Me.RepositoryItemFontEdit1
        resources.ApplyResources(Me.ChangeFontNameItem1, "ChangeFontNameItem1")
        Me.ChangeFontNameItem1.Id = 80
        Me.ChangeFontNameItem1.Name = "ChangeFontNameItem1"
        '
        'RepositoryItemFontEdit1
        '
        resources.ApplyResources(Me.RepositoryItemFontEdit1, "RepositoryItemFontEdit1")
        Me.RepositoryItemFontEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemFontEdit1.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemFontEdit1.Name = "RepositoryItemFontEdit1"
        '
        'ChangeFontSizeItem1
        '
        Me.ChangeFontSizeItem1.Edit = Me.RepositoryItemRichEditFontSizeEdit1
        resources.ApplyResources(Me.ChangeFontSizeItem1, "ChangeFontSizeItem1")
        Me.ChangeFontSizeItem1.Id = 85
        Me.ChangeFontSizeItem1.Name = "ChangeFontSizeItem1"
        '
        'RepositoryItemRichEditFontSizeEdit1
        '
        resources.ApplyResources(Me.RepositoryItemRichEditFontSizeEdit1, "RepositoryItemRichEditFontSizeEdit1")
        Me.RepositoryItemRichEditFontSizeEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemRichEditFontSizeEdit1.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemRichEditFontSizeEdit1.Control = Me.rcMessage
        Me.RepositoryItemRichEditFontSizeEdit1.Name = "RepositoryItemRichEditFontSizeEdit1"
        '
        'FontSizeIncreaseItem1
        '
        Me.FontSizeIncreaseItem1.Id = 86
        Me.FontSizeIncreaseItem1.Name = "FontSizeIncreaseItem1"
        '
        'FontSizeDecreaseItem1
        '
        Me.FontSizeDecreaseItem1.Id = 87
        Me.FontSizeDecreaseItem1.Name = "FontSizeDecreaseItem1"
        '
        'ToggleFontBoldItem1
        '
        Me.ToggleFontBoldItem1.Id = 88
        Me.ToggleFontBoldItem1.Name = "ToggleFontBoldItem1"
        '
        'ToggleFontItalicItem1
        '
        Me.ToggleFontItalicItem1.Id = 89
        Me.ToggleFontItalicItem1.Name = "ToggleFontItalicItem1"
        '
        'ToggleFontUnderlineItem1
        '
        Me.ToggleFontUnderlineItem1.Id = 90
        Me.ToggleFontUnderlineItem1.Name = "ToggleFontUnderlineItem1"
        '
        'ToggleFontStrikeoutItem1
        '
        Me.ToggleFontStrikeoutItem1.Id = 92
        Me.ToggleFontStrikeoutItem1.Name = "ToggleFontStrikeoutItem1"
        '
        'ChangeFontColorItem1
        '
        Me.ChangeFontColorItem1.Id = 96
        Me.ChangeFontColorItem1.Name = "ChangeFontColorItem1"
        '
        'ToggleBulletedListItem1
        '
        Me.ToggleBulletedListItem1.Id = 105
        Me.ToggleBulletedListItem1.Name = "ToggleBulletedListItem1"
        '
        'ToggleNumberingListItem1
        '
        Me.ToggleNumberingListItem1.Id = 106
        Me.ToggleNumberingListItem1.Name = "ToggleNumberingListItem1"
        '
        'ToggleMultiLevelListItem1
        '
        Me.ToggleMultiLevelListItem1.Id = 107
        Me.ToggleMultiLevelListItem1.Name = "ToggleMultiLevelListItem1"
        '
        'ToggleParagraphAlignmentLeftItem1
        '
        Me.ToggleParagraphAlignmentLeftItem1.Id = 110
        Me.ToggleParagraphAlignmentLeftItem1.Name = "ToggleParagraphAlignmentLeftItem1"
        '
        'ToggleParagraphAlignmentCenterItem1
        '
        Me.ToggleParagraphAlignmentCenterItem1.Id = 111
        Me.ToggleParagraphAlignmentCenterItem1.Name = "ToggleParagraphAlignmentCenterItem1"
        '
        'ToggleParagraphAlignmentRightItem1
        '
        Me.ToggleParagraphAlignmentRightItem1.Id = 112
        Me.ToggleParagraphAlignmentRightItem1.Name = "ToggleParagraphAlignmentRightItem1"
        '
        'CopyItem1
        '
        Me.CopyItem1.Id = 83
        Me.CopyItem1.Name = "CopyItem1"
        '
        'PasteItem1
        '
        Me.PasteItem1.Id = 81
        Me.PasteItem1.Name = "PasteItem1"
        '
        'CutItem1
        '
        Me.CutItem1.Id = 82
        Me.CutItem1.Name = "CutItem1"
        '
        'StandaloneBarDockControl2
        '
        Me.StandaloneBarDockControl2.CausesValidation = False
        resources.ApplyResources(Me.StandaloneBarDockControl2, "StandaloneBarDockControl2")
        Me.StandaloneBarDockControl2.Manager = Me.BarManager2
        Me.StandaloneBarDockControl2.Name = "StandaloneBarDockControl2"
        '
        'BarDockControl1
        '
        Me.BarDockControl1.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl1, "BarDockControl1")
        Me.BarDockControl1.Manager = Me.BarManager2
        '
        'BarDockControl2
        '
        Me.BarDockControl2.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl2, "BarDockControl2")
        Me.BarDockControl2.Manager = Me.BarManager2
        '
        'BarDockControl3
        '
        Me.BarDockControl3.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl3, "BarDockControl3")
        Me.BarDockControl3.Manager = Me.BarManager2
        '
        'BarDockControl4
        '
        Me.BarDockControl4.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl4, "BarDockControl4")
        Me.BarDockControl4.Manager = Me.BarManager2
        '
        'StandaloneBarDockControl1
        '
        Me.StandaloneBarDockControl1.CausesValidation = False
        resources.ApplyResources(Me.StandaloneBarDockControl1, "StandaloneBarDockControl1")
        Me.StandaloneBarDockControl1.Manager = Me.BarManager2
        Me.StandaloneBarDockControl1.Name = "StandaloneBarDockControl1"
        '
        'bsubIndex
        '
        resources.ApplyResources(Me.bsubIndex, "bsubIndex")
        Me.bsubIndex.Id = 0
        Me.bsubIndex.Name = "bsubIndex"
        '
        'BarSubDate
        '
        resources.ApplyResources(Me.BarSubDate, "BarSubDate")
        Me.BarSubDate.Id = 1
        Me.BarSubDate.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDDMMYYYY), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuMMDDYYYY), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuYYYYMMDD), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDD), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuDDD), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuMM), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuMMM), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuYY), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuYYYY)})
        Me.BarSubDate.Name = "BarSubDate"
        '
        'mnuDDMMYYYY
        '
        resources.ApplyResources(Me.mnuDDMMYYYY, "mnuDDMMYYYY")
        Me.mnuDDMMYYYY.Id = 4
        Me.mnuDDMMYYYY.Name = "mnuDDMMYYYY"
        Me.mnuDDMMYYYY.Tag = "<<DDMMYYYY>>"
        '
        'mnuMMDDYYYY
        '
        resources.ApplyResources(Me.mnuMMDDYYYY, "mnuMMDDYYYY")
        Me.mnuMMDDYYYY.Id = 5
        Me.mnuMMDDYYYY.Name = "mnuMMDDYYYY"
        Me.mnuMMDDYYYY.Tag = "<<MMDDYYYY>>"
        '
        'mnuYYYYMMDD
        '
        resources.ApplyResources(Me.mnuYYYYMMDD, "mnuYYYYMMDD")
        Me.mnuYYYYMMDD.Id = 6
        Me.mnuYYYYMMDD.Name = "mnuYYYYMMDD"
        Me.mnuYYYYMMDD.Tag = "<<YYYYMMDD>>"
        '
        'mnuDD
        '
        resources.ApplyResources(Me.mnuDD, "mnuDD")
        Me.mnuDD.Id = 7
        Me.mnuDD.Name = "mnuDD"
        Me.mnuDD.Tag = "<<DD>>"
        '
        'mnuDDD
        '
        resources.ApplyResources(Me.mnuDDD, "mnuDDD")
        Me.mnuDDD.Id = 8
        Me.mnuDDD.Name = "mnuDDD"
        Me.mnuDDD.Tag = "<<DDD>>"
        '
        'mnuMM
        '
        resources.ApplyResources(Me.mnuMM, "mnuMM")
        Me.mnuMM.Id = 9
        Me.mnuMM.Name = "mnuMM"
        Me.mnuMM.Tag = "<<MM>>"
        '
        'mnuMMM
        '
        resources.ApplyResources(Me.mnuMMM, "mnuMMM")
        Me.mnuMMM.Id = 10
        Me.mnuMMM.Name = "mnuMMM"
        Me.mnuMMM.Tag = "<<MMM>>"
        '
        'mnuYY
        '
        resources.ApplyResources(Me.mnuYY, "mnuYY")
        Me.mnuYY.Id = 11
        Me.mnuYY.Name = "mnuYY"
        Me.mnuYY.Tag = "<<YY>>"
        '
        'mnuYYYY
        '
        resources.ApplyResources(Me.mnuYYYY, "mnuYYYY")
        Me.mnuYYYY.Id = 12
        Me.mnuYYYY.Name = "mnuYYYY"
        Me.mnuYYYY.Tag = "<<YYYY>>"
        '
        'BarSubTime
        '
        resources.ApplyResources(Me.BarSubTime, "BarSubTime")
        Me.BarSubTime.Id = 2
        Me.BarSubTime.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHHmmss), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuhhmmsstt), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuHH), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuhh1), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuMinute), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuss), New DevExpress.XtraBars.LinkPersistInfo(Me.mnutt)})
        Me.BarSubTime.Name = "BarSubTime"
        '
        'mnuHHmmss
        '
        resources.ApplyResources(Me.mnuHHmmss, "mnuHHmmss")
        Me.mnuHHmmss.Id = 13
        Me.mnuHHmmss.Name = "mnuHHmmss"
        Me.mnuHHmmss.Tag = "<<HHmmss>>"
        '
        'mnuhhmmsstt
        '
        resources.ApplyResources(Me.mnuhhmmsstt, "mnuhhmmsstt")
        Me.mnuhhmmsstt.Id = 14
        Me.mnuhhmmsstt.Name = "mnuhhmmsstt"
        Me.mnuhhmmsstt.Tag = "<<hhmmsstt>>"
        '
        'mnuHH
        '
        resources.ApplyResources(Me.mnuHH, "mnuHH")
        Me.mnuHH.Id = 15
        Me.mnuHH.Name = "mnuHH"
        Me.mnuHH.Tag = "<<HH>>"
        '
        'mnuhh1
        '
        resources.ApplyResources(Me.mnuhh1, "mnuhh1")
        Me.mnuhh1.Id = 16
        Me.mnuhh1.Name = "mnuhh1"
        Me.mnuhh1.Tag = "<<hh>>"
        '
        'mnuMinute
        '
        resources.ApplyResources(Me.mnuMinute, "mnuMinute")
        Me.mnuMinute.Id = 17
        Me.mnuMinute.Name = "mnuMinute"
        Me.mnuMinute.Tag = "<<mm>>"
        '
        'mnuss
        '
        resources.ApplyResources(Me.mnuss, "mnuss")
        Me.mnuss.Id = 18
        Me.mnuss.Name = "mnuss"
        Me.mnuss.Tag = "<<ss>>"
        '
        'mnutt
        '
        resources.ApplyResources(Me.mnutt, "mnutt")
        Me.mnutt.Id = 19
        Me.mnutt.Name = "mnutt"
        Me.mnutt.Tag = "<<tt>>"
        '
        'BarSubCat
        '
        resources.ApplyResources(Me.BarSubCat, "BarSubCat")
        Me.BarSubCat.Id = 3
        Me.BarSubCat.Name = "BarSubCat"
        '
        'BarButtonItem2
        '
        resources.ApplyResources(Me.BarButtonItem2, "BarButtonItem2")
        Me.BarButtonItem2.Id = 20
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BarSubIndex2
        '
        resources.ApplyResources(Me.BarSubIndex2, "BarSubIndex2")
        Me.BarSubIndex2.Id = 21
        Me.BarSubIndex2.Name = "BarSubIndex2"
        '
        'BarSubItem1
        '
        resources.ApplyResources(Me.BarSubItem1, "BarSubItem1")
        Me.BarSubItem1.Id = 22
        Me.BarSubItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuusername), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuUserEmail), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuUserFullName)})
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'mnuusername
        '
        resources.ApplyResources(Me.mnuusername, "mnuusername")
        Me.mnuusername.Id = 23
        Me.mnuusername.Name = "mnuusername"
        Me.mnuusername.Tag = "<<username>>"
        '
        'mnuUserEmail
        '
        resources.ApplyResources(Me.mnuUserEmail, "mnuUserEmail")
        Me.mnuUserEmail.Id = 24
        Me.mnuUserEmail.Name = "mnuUserEmail"
        Me.mnuUserEmail.Tag = "<<useremail>>"
        '
        'mnuUserFullName
        '
        resources.ApplyResources(Me.mnuUserFullName, "mnuUserFullName")
        Me.mnuUserFullName.Id = 130
        Me.mnuUserFullName.Name = "mnuUserFullName"
        Me.mnuUserFullName.Tag = "<<userfullname>>"
        '
        'BarButtonItem1
        '
        resources.ApplyResources(Me.BarButtonItem1, "BarButtonItem1")
        Me.BarButtonItem1.Id = 25
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarSubItem2
        '
        resources.ApplyResources(Me.BarSubItem2, "BarSubItem2")
        Me.BarSubItem2.Id = 26
        Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.mnuusername2), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuUserEmail2), New DevExpress.XtraBars.LinkPersistInfo(Me.mnuUserFullName2)})
        Me.BarSubItem2.Name = "BarSubItem2"
        '
        'mnuusername2
        '
        resources.ApplyResources(Me.mnuusername2, "mnuusername2")
        Me.mnuusername2.Id = 27
        Me.mnuusername2.Name = "mnuusername2"
        Me.mnuusername2.Tag = "<<username>>"
        Me.mnuusername2.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'mnuUserEmail2
        '
        resources.ApplyResources(Me.mnuUserEmail2, "mnuUserEmail2")
        Me.mnuUserEmail2.Id = 28
        Me.mnuUserEmail2.Name = "mnuUserEmail2"
        Me.mnuUserEmail2.Tag = "<<useremail>>"
        '
        'mnuUserFullName2
        '
        resources.ApplyResources(Me.mnuUserFullName2, "mnuUserFullName2")
        Me.mnuUserFullName2.Id = 131
        Me.mnuUserFullName2.Name = "mnuUserFullName2"
        Me.mnuUserFullName2.Tag = "<<userfullname>>"
        Me.mnuUserFullName2.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'CheckSpellingItem1
        '
        Me.CheckSpellingItem1.Id = 29
        Me.CheckSpellingItem1.Name = "CheckSpellingItem1"
        '
        'ChangeLanguageItem1
        '
        Me.ChangeLanguageItem1.Id = 30
        Me.ChangeLanguageItem1.Name = "ChangeLanguageItem1"
        '
        'ProtectDocumentItem1
        '
        Me.ProtectDocumentItem1.Id = 31
        Me.ProtectDocumentItem1.Name = "ProtectDocumentItem1"
        '
        'ChangeRangeEditingPermissionsItem1
        '
        Me.ChangeRangeEditingPermissionsItem1.Id = 32
        Me.ChangeRangeEditingPermissionsItem1.Name = "ChangeRangeEditingPermissionsItem1"
        '
        'UnprotectDocumentItem1
        '
        Me.UnprotectDocumentItem1.Id = 33
        Me.UnprotectDocumentItem1.Name = "UnprotectDocumentItem1"
        '
        'NewCommentItem1
        '
        Me.NewCommentItem1.Id = 34
        Me.NewCommentItem1.Name = "NewCommentItem1"
        '
        'DeleteCommentsItem1
        '
        Me.DeleteCommentsItem1.Id = 35
        Me.DeleteCommentsItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.DeleteOneCommentItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.DeleteAllCommentsShownItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.DeleteAllCommentsItem1)})
        Me.DeleteCommentsItem1.Name = "DeleteCommentsItem1"
        '
        'DeleteOneCommentItem1
        '
        Me.DeleteOneCommentItem1.Id = 36
        Me.DeleteOneCommentItem1.Name = "DeleteOneCommentItem1"
        '
        'DeleteAllCommentsShownItem1
        '
        Me.DeleteAllCommentsShownItem1.Id = 37
        Me.DeleteAllCommentsShownItem1.Name = "DeleteAllCommentsShownItem1"
        '
        'DeleteAllCommentsItem1
        '
        Me.DeleteAllCommentsItem1.Id = 38
        Me.DeleteAllCommentsItem1.Name = "DeleteAllCommentsItem1"
        '
        'PreviousCommentItem1
        '
        Me.PreviousCommentItem1.Id = 39
        Me.PreviousCommentItem1.Name = "PreviousCommentItem1"
        '
        'NextCommentItem1
        '
        Me.NextCommentItem1.Id = 40
        Me.NextCommentItem1.Name = "NextCommentItem1"
        '
        'ChangeCommentItem1
        '
        Me.ChangeCommentItem1.Id = 41
        Me.ChangeCommentItem1.Name = "ChangeCommentItem1"
        '
        'ReviewersItem1
        '
        Me.ReviewersItem1.Id = 42
        Me.ReviewersItem1.Name = "ReviewersItem1"
        '
        'ReviewingPaneItem1
        '
        Me.ReviewingPaneItem1.Id = 43
        Me.ReviewingPaneItem1.Name = "ReviewingPaneItem1"
        '
        'SwitchToSimpleViewItem1
        '
        Me.SwitchToSimpleViewItem1.Id = 44
        Me.SwitchToSimpleViewItem1.Name = "SwitchToSimpleViewItem1"
        '
        'SwitchToDraftViewItem1
        '
        Me.SwitchToDraftViewItem1.Id = 45
        Me.SwitchToDraftViewItem1.Name = "SwitchToDraftViewItem1"
        '
        'SwitchToPrintLayoutViewItem1
        '
        Me.SwitchToPrintLayoutViewItem1.Id = 46
        Me.SwitchToPrintLayoutViewItem1.Name = "SwitchToPrintLayoutViewItem1"
        '
        'ToggleShowHorizontalRulerItem1
        '
        Me.ToggleShowHorizontalRulerItem1.Id = 47
        Me.ToggleShowHorizontalRulerItem1.Name = "ToggleShowHorizontalRulerItem1"
        '
        'ToggleShowVerticalRulerItem1
        '
        Me.ToggleShowVerticalRulerItem1.Id = 48
        Me.ToggleShowVerticalRulerItem1.Name = "ToggleShowVerticalRulerItem1"
        '
        'ZoomOutItem1
        '
        Me.ZoomOutItem1.Id = 49
        Me.ZoomOutItem1.Name = "ZoomOutItem1"
        '
        'ZoomInItem1
        '
        Me.ZoomInItem1.Id = 50
        Me.ZoomInItem1.Name = "ZoomInItem1"
        '
        'ChangeSectionPageMarginsItem1
        '
        Me.ChangeSectionPageMarginsItem1.Id = 51
        Me.ChangeSectionPageMarginsItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SetNormalSectionPageMarginsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetNarrowSectionPageMarginsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetModerateSectionPageMarginsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetWideSectionPageMarginsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowPageMarginsSetupFormItem1)})
        Me.ChangeSectionPageMarginsItem1.Name = "ChangeSectionPageMarginsItem1"
        '
        'SetNormalSectionPageMarginsItem1
        '
        Me.SetNormalSectionPageMarginsItem1.Id = 52
        Me.SetNormalSectionPageMarginsItem1.Name = "SetNormalSectionPageMarginsItem1"
        '
        'SetNarrowSectionPageMarginsItem1
        '
        Me.SetNarrowSectionPageMarginsItem1.Id = 53
        Me.SetNarrowSectionPageMarginsItem1.Name = "SetNarrowSectionPageMarginsItem1"
        '
        'SetModerateSectionPageMarginsItem1
        '
        Me.SetModerateSectionPageMarginsItem1.Id = 54
        Me.SetModerateSectionPageMarginsItem1.Name = "SetModerateSectionPageMarginsItem1"
        '
        'SetWideSectionPageMarginsItem1
        '
        Me.SetWideSectionPageMarginsItem1.Id = 55
        Me.SetWideSectionPageMarginsItem1.Name = "SetWideSectionPageMarginsItem1"
        '
        'ShowPageMarginsSetupFormItem1
        '
        Me.ShowPageMarginsSetupFormItem1.Id = 56
        Me.ShowPageMarginsSetupFormItem1.Name = "ShowPageMarginsSetupFormItem1"
        '
        'ChangeSectionPageOrientationItem1
        '
        Me.ChangeSectionPageOrientationItem1.Id = 57
        Me.ChangeSectionPageOrientationItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SetPortraitPageOrientationItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetLandscapePageOrientationItem1)})
        Me.ChangeSectionPageOrientationItem1.Name = "ChangeSectionPageOrientationItem1"
        '
        'SetPortraitPageOrientationItem1
        '
        Me.SetPortraitPageOrientationItem1.Id = 58
        Me.SetPortraitPageOrientationItem1.Name = "SetPortraitPageOrientationItem1"
        '
        'SetLandscapePageOrientationItem1
        '
        Me.SetLandscapePageOrientationItem1.Id = 59
        Me.SetLandscapePageOrientationItem1.Name = "SetLandscapePageOrientationItem1"
        '
        'ChangeSectionPaperKindItem1
        '
        Me.ChangeSectionPaperKindItem1.Id = 60
        Me.ChangeSectionPaperKindItem1.Name = "ChangeSectionPaperKindItem1"
        '
        'ChangeSectionColumnsItem1
        '
        Me.ChangeSectionColumnsItem1.Id = 61
        Me.ChangeSectionColumnsItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionOneColumnItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionTwoColumnsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionThreeColumnsItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowColumnsSetupFormItem1)})
        Me.ChangeSectionColumnsItem1.Name = "ChangeSectionColumnsItem1"
        '
        'SetSectionOneColumnItem1
        '
        Me.SetSectionOneColumnItem1.Id = 62
        Me.SetSectionOneColumnItem1.Name = "SetSectionOneColumnItem1"
        '
        'SetSectionTwoColumnsItem1
        '
        Me.SetSectionTwoColumnsItem1.Id = 63
        Me.SetSectionTwoColumnsItem1.Name = "SetSectionTwoColumnsItem1"
        '
        'SetSectionThreeColumnsItem1
        '
        Me.SetSectionThreeColumnsItem1.Id = 64
        Me.SetSectionThreeColumnsItem1.Name = "SetSectionThreeColumnsItem1"
        '
        'ShowColumnsSetupFormItem1
        '
        Me.ShowColumnsSetupFormItem1.Id = 65
        Me.ShowColumnsSetupFormItem1.Name = "ShowColumnsSetupFormItem1"
        '
        'InsertBreakItem1
        '
        Me.InsertBreakItem1.Id = 66
        Me.InsertBreakItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.InsertPageBreakItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "B", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertColumnBreakItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertSectionBreakNextPageItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertSectionBreakEvenPageItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.InsertSectionBreakOddPageItem1)})
        Me.InsertBreakItem1.Name = "InsertBreakItem1"
        '
        'InsertPageBreakItem1
        '
        Me.InsertPageBreakItem1.Id = 67
        Me.InsertPageBreakItem1.Name = "InsertPageBreakItem1"
        '
        'InsertColumnBreakItem1
        '
        Me.InsertColumnBreakItem1.Id = 68
        Me.InsertColumnBreakItem1.Name = "InsertColumnBreakItem1"
        '
        'InsertSectionBreakNextPageItem1
        '
        Me.InsertSectionBreakNextPageItem1.Id = 69
        Me.InsertSectionBreakNextPageItem1.Name = "InsertSectionBreakNextPageItem1"
        '
        'InsertSectionBreakEvenPageItem1
        '
        Me.InsertSectionBreakEvenPageItem1.Id = 70
        Me.InsertSectionBreakEvenPageItem1.Name = "InsertSectionBreakEvenPageItem1"
        '
        'InsertSectionBreakOddPageItem1
        '
        Me.InsertSectionBreakOddPageItem1.Id = 71
        Me.InsertSectionBreakOddPageItem1.Name = "InsertSectionBreakOddPageItem1"
        '
        'ChangeSectionLineNumberingItem1
        '
        Me.ChangeSectionLineNumberingItem1.Id = 72
        Me.ChangeSectionLineNumberingItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionLineNumberingNoneItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionLineNumberingContinuousItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionLineNumberingRestartNewPageItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSectionLineNumberingRestartNewSectionItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleParagraphSuppressLineNumbersItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowLineNumberingFormItem1)})
        Me.ChangeSectionLineNumberingItem1.Name = "ChangeSectionLineNumberingItem1"
        '
        'SetSectionLineNumberingNoneItem1
        '
        Me.SetSectionLineNumberingNoneItem1.Id = 73
        Me.SetSectionLineNumberingNoneItem1.Name = "SetSectionLineNumberingNoneItem1"
        '
        'SetSectionLineNumberingContinuousItem1
        '
        Me.SetSectionLineNumberingContinuousItem1.Id = 74
        Me.SetSectionLineNumberingContinuousItem1.Name = "SetSectionLineNumberingContinuousItem1"
        '
        'SetSectionLineNumberingRestartNewPageItem1
        '
        Me.SetSectionLineNumberingRestartNewPageItem1.Id = 75
        Me.SetSectionLineNumberingRestartNewPageItem1.Name = "SetSectionLineNumberingRestartNewPageItem1"
        '
        'SetSectionLineNumberingRestartNewSectionItem1
        '
        Me.SetSectionLineNumberingRestartNewSectionItem1.Id = 76
        Me.SetSectionLineNumberingRestartNewSectionItem1.Name = "SetSectionLineNumberingRestartNewSectionItem1"
        '
        'ToggleParagraphSuppressLineNumbersItem1
        '
        Me.ToggleParagraphSuppressLineNumbersItem1.Id = 77
        Me.ToggleParagraphSuppressLineNumbersItem1.Name = "ToggleParagraphSuppressLineNumbersItem1"
        '
        'ShowLineNumberingFormItem1
        '
        Me.ShowLineNumberingFormItem1.Id = 78
        Me.ShowLineNumberingFormItem1.Name = "ShowLineNumberingFormItem1"
        '
        'ChangePageColorItem1
        '
        Me.ChangePageColorItem1.Id = 79
        Me.ChangePageColorItem1.Name = "ChangePageColorItem1"
        '
        'PasteSpecialItem1
        '
        Me.PasteSpecialItem1.Id = 84
        Me.PasteSpecialItem1.Name = "PasteSpecialItem1"
        '
        'ToggleFontDoubleUnderlineItem1
        '
        Me.ToggleFontDoubleUnderlineItem1.Id = 91
        Me.ToggleFontDoubleUnderlineItem1.Name = "ToggleFontDoubleUnderlineItem1"
        Me.ToggleFontDoubleUnderlineItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'ToggleFontDoubleStrikeoutItem1
        '
        Me.ToggleFontDoubleStrikeoutItem1.Id = 93
        Me.ToggleFontDoubleStrikeoutItem1.Name = "ToggleFontDoubleStrikeoutItem1"
        Me.ToggleFontDoubleStrikeoutItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'ToggleFontSuperscriptItem1
        '
        Me.ToggleFontSuperscriptItem1.Id = 94
        Me.ToggleFontSuperscriptItem1.Name = "ToggleFontSuperscriptItem1"
        Me.ToggleFontSuperscriptItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'ToggleFontSubscriptItem1
        '
        Me.ToggleFontSubscriptItem1.Id = 95
        Me.ToggleFontSubscriptItem1.Name = "ToggleFontSubscriptItem1"
        '
        'ChangeFontBackColorItem1
        '
        Me.ChangeFontBackColorItem1.Id = 97
        Me.ChangeFontBackColorItem1.Name = "ChangeFontBackColorItem1"
        Me.ChangeFontBackColorItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'ChangeTextCaseItem1
        '
        Me.ChangeTextCaseItem1.Id = 98
        Me.ChangeTextCaseItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MakeTextUpperCaseItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.MakeTextLowerCaseItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.CapitalizeEachWordCaseItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ToggleTextCaseItem1)})
        Me.ChangeTextCaseItem1.Name = "ChangeTextCaseItem1"
        Me.ChangeTextCaseItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'MakeTextUpperCaseItem1
        '
        Me.MakeTextUpperCaseItem1.Id = 99
        Me.MakeTextUpperCaseItem1.Name = "MakeTextUpperCaseItem1"
        '
        'MakeTextLowerCaseItem1
        '
        Me.MakeTextLowerCaseItem1.Id = 100
        Me.MakeTextLowerCaseItem1.Name = "MakeTextLowerCaseItem1"
        '
        'CapitalizeEachWordCaseItem1
        '
        Me.CapitalizeEachWordCaseItem1.Id = 101
        Me.CapitalizeEachWordCaseItem1.Name = "CapitalizeEachWordCaseItem1"
        '
        'ToggleTextCaseItem1
        '
        Me.ToggleTextCaseItem1.Id = 102
        Me.ToggleTextCaseItem1.Name = "ToggleTextCaseItem1"
        '
        'ClearFormattingItem1
        '
        Me.ClearFormattingItem1.Id = 103
        Me.ClearFormattingItem1.Name = "ClearFormattingItem1"
        Me.ClearFormattingItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'ShowFontFormItem1
        '
        Me.ShowFontFormItem1.Id = 104
        Me.ShowFontFormItem1.Name = "ShowFontFormItem1"
        '
        'DecreaseIndentItem1
        '
        Me.DecreaseIndentItem1.Id = 108
        Me.DecreaseIndentItem1.Name = "DecreaseIndentItem1"
        '
        'IncreaseIndentItem1
        '
        Me.IncreaseIndentItem1.Id = 109
        Me.IncreaseIndentItem1.Name = "IncreaseIndentItem1"
        '
        'ToggleParagraphAlignmentJustifyItem1
        '
        Me.ToggleParagraphAlignmentJustifyItem1.Id = 113
        Me.ToggleParagraphAlignmentJustifyItem1.Name = "ToggleParagraphAlignmentJustifyItem1"
        '
        'ToggleShowWhitespaceItem1
        '
        Me.ToggleShowWhitespaceItem1.Id = 114
        Me.ToggleShowWhitespaceItem1.Name = "ToggleShowWhitespaceItem1"
        '
        'ChangeParagraphLineSpacingItem1
        '
        Me.ChangeParagraphLineSpacingItem1.Id = 115
        Me.ChangeParagraphLineSpacingItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.ToggleParagraphAlignmentJustifyItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "AJ", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSingleParagraphSpacingItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetSesquialteralParagraphSpacingItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.SetDoubleParagraphSpacingItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.ShowLineSpacingFormItem1), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, Me.AddSpacingBeforeParagraphItem1, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "B", ""), New DevExpress.XtraBars.LinkPersistInfo(Me.RemoveSpacingBeforeParagraphItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.AddSpacingAfterParagraphItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.RemoveSpacingAfterParagraphItem1)})
        Me.ChangeParagraphLineSpacingItem1.Name = "ChangeParagraphLineSpacingItem1"
        '
        'SetSingleParagraphSpacingItem1
        '
        Me.SetSingleParagraphSpacingItem1.Id = 116
        Me.SetSingleParagraphSpacingItem1.Name = "SetSingleParagraphSpacingItem1"
        '
        'SetSesquialteralParagraphSpacingItem1
        '
        Me.SetSesquialteralParagraphSpacingItem1.Id = 117
        Me.SetSesquialteralParagraphSpacingItem1.Name = "SetSesquialteralParagraphSpacingItem1"
        '
        'SetDoubleParagraphSpacingItem1
        '
        Me.SetDoubleParagraphSpacingItem1.Id = 118
        Me.SetDoubleParagraphSpacingItem1.Name = "SetDoubleParagraphSpacingItem1"
        '
        'ShowLineSpacingFormItem1
        '
        Me.ShowLineSpacingFormItem1.Id = 119
        Me.ShowLineSpacingFormItem1.Name = "ShowLineSpacingFormItem1"
        '
        'AddSpacingBeforeParagraphItem1
        '
        Me.AddSpacingBeforeParagraphItem1.Id = 120
        Me.AddSpacingBeforeParagraphItem1.Name = "AddSpacingBeforeParagraphItem1"
        '
        'RemoveSpacingBeforeParagraphItem1
        '
        Me.RemoveSpacingBeforeParagraphItem1.Id = 121
        Me.RemoveSpacingBeforeParagraphItem1.Name = "RemoveSpacingBeforeParagraphItem1"
        '
        'AddSpacingAfterParagraphItem1
        '
        Me.AddSpacingAfterParagraphItem1.Id = 122
        Me.AddSpacingAfterParagraphItem1.Name = "AddSpacingAfterParagraphItem1"
        '
        'RemoveSpacingAfterParagraphItem1
        '
        Me.RemoveSpacingAfterParagraphItem1.Id = 123
        Me.RemoveSpacingAfterParagraphItem1.Name = "RemoveSpacingAfterParagraphItem1"
        '
        'ChangeParagraphBackColorItem1
        '
        Me.ChangeParagraphBackColorItem1.Id = 124
        Me.ChangeParagraphBackColorItem1.Name = "ChangeParagraphBackColorItem1"
        '
        'ShowParagraphFormItem1
        '
        Me.ShowParagraphFormItem1.Id = 125
        Me.ShowParagraphFormItem1.Name = "ShowParagraphFormItem1"
        '
        'ChangeStyleItem1
        '
        Me.ChangeStyleItem1.Edit = Me.RepositoryItemRichEditStyleEdit1
        Me.ChangeStyleItem1.Id = 128
        Me.ChangeStyleItem1.Name = "ChangeStyleItem1"
        '
        'RepositoryItemRichEditStyleEdit1
        '
        resources.ApplyResources(Me.RepositoryItemRichEditStyleEdit1, "RepositoryItemRichEditStyleEdit1")
        Me.RepositoryItemRichEditStyleEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemRichEditStyleEdit1.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemRichEditStyleEdit1.Control = Me.rcMessage
        Me.RepositoryItemRichEditStyleEdit1.Name = "RepositoryItemRichEditStyleEdit1"
        '
        'ShowEditStyleFormItem1
        '
        Me.ShowEditStyleFormItem1.Id = 129
        Me.ShowEditStyleFormItem1.Name = "ShowEditStyleFormItem1"
        '
        'FindItem1
        '
        Me.FindItem1.Id = 126
        Me.FindItem1.Name = "FindItem1"
        '
        'ReplaceItem1
        '
        Me.ReplaceItem1.Id = 127
        Me.ReplaceItem1.Name = "ReplaceItem1"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        '
        'PopupMenu2
        '
        Me.PopupMenu2.Manager = Me.BarManager2
        Me.PopupMenu2.Name = "PopupMenu2"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bsubIndex), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubDate), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubTime), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubItem1)})
        Me.PopupMenu1.Manager = Me.BarManager2
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'RichEditBarController1
        '
        Me.RichEditBarController1.BarItems.Add(Me.CheckSpellingItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeLanguageItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ProtectDocumentItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeRangeEditingPermissionsItem1)
        Me.RichEditBarController1.BarItems.Add(Me.UnprotectDocumentItem1)
        Me.RichEditBarController1.BarItems.Add(Me.NewCommentItem1)
        Me.RichEditBarController1.BarItems.Add(Me.DeleteCommentsItem1)
        Me.RichEditBarController1.BarItems.Add(Me.DeleteOneCommentItem1)
        Me.RichEditBarController1.BarItems.Add(Me.DeleteAllCommentsShownItem1)
        Me.RichEditBarController1.BarItems.Add(Me.DeleteAllCommentsItem1)
        Me.RichEditBarController1.BarItems.Add(Me.PreviousCommentItem1)
        Me.RichEditBarController1.BarItems.Add(Me.NextCommentItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeCommentItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ReviewersItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ReviewingPaneItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SwitchToSimpleViewItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SwitchToDraftViewItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SwitchToPrintLayoutViewItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleShowHorizontalRulerItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleShowVerticalRulerItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ZoomOutItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ZoomInItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeSectionPageMarginsItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetNormalSectionPageMarginsItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetNarrowSectionPageMarginsItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetModerateSectionPageMarginsItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetWideSectionPageMarginsItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ShowPageMarginsSetupFormItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeSectionPageOrientationItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetPortraitPageOrientationItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetLandscapePageOrientationItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeSectionPaperKindItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeSectionColumnsItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetSectionOneColumnItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetSectionTwoColumnsItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetSectionThreeColumnsItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ShowColumnsSetupFormItem1)
        Me.RichEditBarController1.BarItems.Add(Me.InsertBreakItem1)
        Me.RichEditBarController1.BarItems.Add(Me.InsertPageBreakItem1)
        Me.RichEditBarController1.BarItems.Add(Me.InsertColumnBreakItem1)
        Me.RichEditBarController1.BarItems.Add(Me.InsertSectionBreakNextPageItem1)
        Me.RichEditBarController1.BarItems.Add(Me.InsertSectionBreakEvenPageItem1)
        Me.RichEditBarController1.BarItems.Add(Me.InsertSectionBreakOddPageItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeSectionLineNumberingItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetSectionLineNumberingNoneItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetSectionLineNumberingContinuousItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetSectionLineNumberingRestartNewPageItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetSectionLineNumberingRestartNewSectionItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleParagraphSuppressLineNumbersItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ShowLineNumberingFormItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangePageColorItem1)
        Me.RichEditBarController1.BarItems.Add(Me.PasteItem1)
        Me.RichEditBarController1.BarItems.Add(Me.CutItem1)
        Me.RichEditBarController1.BarItems.Add(Me.CopyItem1)
        Me.RichEditBarController1.BarItems.Add(Me.PasteSpecialItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeFontNameItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeFontSizeItem1)
        Me.RichEditBarController1.BarItems.Add(Me.FontSizeIncreaseItem1)
        Me.RichEditBarController1.BarItems.Add(Me.FontSizeDecreaseItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleFontBoldItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleFontItalicItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleFontUnderlineItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleFontDoubleUnderlineItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleFontStrikeoutItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleFontDoubleStrikeoutItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleFontSuperscriptItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleFontSubscriptItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeFontColorItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeFontBackColorItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeTextCaseItem1)
        Me.RichEditBarController1.BarItems.Add(Me.MakeTextUpperCaseItem1)
        Me.RichEditBarController1.BarItems.Add(Me.MakeTextLowerCaseItem1)
        Me.RichEditBarController1.BarItems.Add(Me.CapitalizeEachWordCaseItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleTextCaseItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ClearFormattingItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ShowFontFormItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleBulletedListItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleNumberingListItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleMultiLevelListItem1)
        Me.RichEditBarController1.BarItems.Add(Me.DecreaseIndentItem1)
        Me.RichEditBarController1.BarItems.Add(Me.IncreaseIndentItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleParagraphAlignmentLeftItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleParagraphAlignmentCenterItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleParagraphAlignmentRightItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleParagraphAlignmentJustifyItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ToggleShowWhitespaceItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeParagraphLineSpacingItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetSingleParagraphSpacingItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetSesquialteralParagraphSpacingItem1)
        Me.RichEditBarController1.BarItems.Add(Me.SetDoubleParagraphSpacingItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ShowLineSpacingFormItem1)
        Me.RichEditBarController1.BarItems.Add(Me.AddSpacingBeforeParagraphItem1)
        Me.RichEditBarController1.BarItems.Add(Me.RemoveSpacingBeforeParagraphItem1)
        Me.RichEditBarController1.BarItems.Add(Me.AddSpacingAfterParagraphItem1)
        Me.RichEditBarController1.BarItems.Add(Me.RemoveSpacingAfterParagraphItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeParagraphBackColorItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ShowParagraphFormItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ChangeStyleItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ShowEditStyleFormItem1)
        Me.RichEditBarController1.BarItems.Add(Me.FindItem1)
        Me.RichEditBarController1.BarItems.Add(Me.ReplaceItem1)
        Me.RichEditBarController1.Control = Me.rcMessage
        '
        'btnToField
        '
        Me.btnToField.DropDownControl = Me.PopupMenu2
        resources.ApplyResources(Me.btnToField, "btnToField")
        Me.btnToField.Name = "btnToField"
        '
        'lblInformation
        '
        Me.lblInformation.Appearance.BackColor = System.Drawing.Color.White
        Me.lblInformation.Appearance.Image = CType(resources.GetObject("lblInformation.Appearance.Image"), System.Drawing.Image)
        Me.lblInformation.Appearance.Options.UseBackColor = True
        Me.lblInformation.Appearance.Options.UseImage = True
        resources.ApplyResources(Me.lblInformation, "lblInformation")
        Me.lblInformation.Name = "lblInformation"
        '
        'frmEmailBodyTemplate
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.lblInformation)
        Me.Controls.Add(Me.btnToField)
        Me.Controls.Add(Me.PanelControl3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEmailBodyTemplate"
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        CType(Me.BarManager2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRichEditFontSizeEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRichEditStyleEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RichEditBarController1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents CapitalizeEachWordCaseItem1 As DevExpress.XtraRichEdit.UI.CapitalizeEachWordCaseItem
    Friend WithEvents ChangeCommentItem1 As DevExpress.XtraRichEdit.UI.ChangeCommentItem
    Friend WithEvents ChangeFontBackColorItem1 As DevExpress.XtraRichEdit.UI.ChangeFontBackColorItem
    Friend WithEvents ChangePageColorItem1 As DevExpress.XtraRichEdit.UI.ChangePageColorItem
    Friend WithEvents ChangeRangeEditingPermissionsItem1 As DevExpress.XtraRichEdit.UI.ChangeRangeEditingPermissionsItem
    Friend WithEvents ChangeSectionColumnsItem1 As DevExpress.XtraRichEdit.UI.ChangeSectionColumnsItem
    Friend WithEvents ChangeSectionLineNumberingItem1 As DevExpress.XtraRichEdit.UI.ChangeSectionLineNumberingItem
    Friend WithEvents ChangeSectionPageMarginsItem1 As DevExpress.XtraRichEdit.UI.ChangeSectionPageMarginsItem
    Friend WithEvents ChangeSectionPageOrientationItem1 As DevExpress.XtraRichEdit.UI.ChangeSectionPageOrientationItem
    Friend WithEvents ChangeSectionPaperKindItem1 As DevExpress.XtraRichEdit.UI.ChangeSectionPaperKindItem
    Friend WithEvents ChangeTextCaseItem1 As DevExpress.XtraRichEdit.UI.ChangeTextCaseItem
    Friend WithEvents ClearFormattingItem1 As DevExpress.XtraRichEdit.UI.ClearFormattingItem
    Friend WithEvents DeleteAllCommentsItem1 As DevExpress.XtraRichEdit.UI.DeleteAllCommentsItem
    Friend WithEvents DeleteAllCommentsShownItem1 As DevExpress.XtraRichEdit.UI.DeleteAllCommentsShownItem
    Friend WithEvents DeleteCommentsItem1 As DevExpress.XtraRichEdit.UI.DeleteCommentsItem
    Friend WithEvents DeleteOneCommentItem1 As DevExpress.XtraRichEdit.UI.DeleteOneCommentItem
    Friend WithEvents InsertBreakItem1 As DevExpress.XtraRichEdit.UI.InsertBreakItem
    Friend WithEvents InsertColumnBreakItem1 As DevExpress.XtraRichEdit.UI.InsertColumnBreakItem
    Friend WithEvents InsertPageBreakItem1 As DevExpress.XtraRichEdit.UI.InsertPageBreakItem
    Friend WithEvents InsertSectionBreakEvenPageItem1 As DevExpress.XtraRichEdit.UI.InsertSectionBreakEvenPageItem
    Friend WithEvents InsertSectionBreakNextPageItem1 As DevExpress.XtraRichEdit.UI.InsertSectionBreakNextPageItem
    Friend WithEvents InsertSectionBreakOddPageItem1 As DevExpress.XtraRichEdit.UI.InsertSectionBreakOddPageItem
    Friend WithEvents MakeTextLowerCaseItem1 As DevExpress.XtraRichEdit.UI.MakeTextLowerCaseItem
    Friend WithEvents MakeTextUpperCaseItem1 As DevExpress.XtraRichEdit.UI.MakeTextUpperCaseItem
    Friend WithEvents NewCommentItem1 As DevExpress.XtraRichEdit.UI.NewCommentItem
    Friend WithEvents NextCommentItem1 As DevExpress.XtraRichEdit.UI.NextCommentItem
    Friend WithEvents PasteSpecialItem1 As DevExpress.XtraRichEdit.UI.PasteSpecialItem
    Friend WithEvents PreviousCommentItem1 As DevExpress.XtraRichEdit.UI.PreviousCommentItem
    Friend WithEvents ReviewersItem1 As DevExpress.XtraRichEdit.UI.ReviewersItem
    Friend WithEvents ReviewingPaneItem1 As DevExpress.XtraRichEdit.UI.ReviewingPaneItem
    Friend WithEvents SetLandscapePageOrientationItem1 As DevExpress.XtraRichEdit.UI.SetLandscapePageOrientationItem
    Friend WithEvents SetModerateSectionPageMarginsItem1 As DevExpress.XtraRichEdit.UI.SetModerateSectionPageMarginsItem
    Friend WithEvents SetNarrowSectionPageMarginsItem1 As DevExpress.XtraRichEdit.UI.SetNarrowSectionPageMarginsItem
    Friend WithEvents SetNormalSectionPageMarginsItem1 As DevExpress.XtraRichEdit.UI.SetNormalSectionPageMarginsItem
    Friend WithEvents SetPortraitPageOrientationItem1 As DevExpress.XtraRichEdit.UI.SetPortraitPageOrientationItem
    Friend WithEvents SetSectionLineNumberingContinuousItem1 As DevExpress.XtraRichEdit.UI.SetSectionLineNumberingContinuousItem
    Friend WithEvents SetSectionLineNumberingNoneItem1 As DevExpress.XtraRichEdit.UI.SetSectionLineNumberingNoneItem
    Friend WithEvents SetSectionLineNumberingRestartNewPageItem1 As DevExpress.XtraRichEdit.UI.SetSectionLineNumberingRestartNewPageItem
    Friend WithEvents SetSectionLineNumberingRestartNewSectionItem1 As DevExpress.XtraRichEdit.UI.SetSectionLineNumberingRestartNewSectionItem
    Friend WithEvents SetSectionOneColumnItem1 As DevExpress.XtraRichEdit.UI.SetSectionOneColumnItem
    Friend WithEvents SetSectionThreeColumnsItem1 As DevExpress.XtraRichEdit.UI.SetSectionThreeColumnsItem
    Friend WithEvents SetSectionTwoColumnsItem1 As DevExpress.XtraRichEdit.UI.SetSectionTwoColumnsItem
    Friend WithEvents SetWideSectionPageMarginsItem1 As DevExpress.XtraRichEdit.UI.SetWideSectionPageMarginsItem
    Friend WithEvents ShowColumnsSetupFormItem1 As DevExpress.XtraRichEdit.UI.ShowColumnsSetupFormItem
    Friend WithEvents ShowLineNumberingFormItem1 As DevExpress.XtraRichEdit.UI.ShowLineNumberingFormItem
    Friend WithEvents ShowPageMarginsSetupFormItem1 As DevExpress.XtraRichEdit.UI.ShowPageMarginsSetupFormItem
    Friend WithEvents SwitchToDraftViewItem1 As DevExpress.XtraRichEdit.UI.SwitchToDraftViewItem
    Friend WithEvents SwitchToPrintLayoutViewItem1 As DevExpress.XtraRichEdit.UI.SwitchToPrintLayoutViewItem
    Friend WithEvents SwitchToSimpleViewItem1 As DevExpress.XtraRichEdit.UI.SwitchToSimpleViewItem
    Friend WithEvents ToggleFontDoubleStrikeoutItem1 As DevExpress.XtraRichEdit.UI.ToggleFontDoubleStrikeoutItem
    Friend WithEvents ToggleFontDoubleUnderlineItem1 As DevExpress.XtraRichEdit.UI.ToggleFontDoubleUnderlineItem
    Friend WithEvents ToggleFontSubscriptItem1 As DevExpress.XtraRichEdit.UI.ToggleFontSubscriptItem
    Friend WithEvents ToggleFontSuperscriptItem1 As DevExpress.XtraRichEdit.UI.ToggleFontSuperscriptItem
    Friend WithEvents ToggleParagraphSuppressLineNumbersItem1 As DevExpress.XtraRichEdit.UI.ToggleParagraphSuppressLineNumbersItem
    Friend WithEvents ToggleShowHorizontalRulerItem1 As DevExpress.XtraRichEdit.UI.ToggleShowHorizontalRulerItem
    Friend WithEvents ToggleShowVerticalRulerItem1 As DevExpress.XtraRichEdit.UI.ToggleShowVerticalRulerItem
    Friend WithEvents ToggleTextCaseItem1 As DevExpress.XtraRichEdit.UI.ToggleTextCaseItem
    Friend WithEvents UnprotectDocumentItem1 As DevExpress.XtraRichEdit.UI.UnprotectDocumentItem
    Friend WithEvents ZoomInItem1 As DevExpress.XtraRichEdit.UI.ZoomInItem
    Friend WithEvents ZoomOutItem1 As DevExpress.XtraRichEdit.UI.ZoomOutItem
End Class
