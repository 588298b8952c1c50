// Stand-in for DevExpress's WinForms library: the rich-text editor's bar and ribbon items, bar controller and repository items.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Ribbon;

namespace DevExpress.XtraRichEdit.UI
{
    public class AddSpacingAfterParagraphItem : BarButtonItem { }
    public class AddSpacingBeforeParagraphItem : BarButtonItem { }
    public class CapitalizeEachWordCaseItem : BarButtonItem { }
    public class ChangeCommentItem : BarButtonItem { }
    public class ChangeFontBackColorItem : BarButtonItem { }
    public class ChangeFontColorItem : BarButtonItem { }
    public class ChangeFontNameItem : BarEditItem { }
    public class ChangeFontSizeItem : BarEditItem { }
    public class ChangeLanguageItem : BarButtonItem { }
    public class ChangePageColorItem : BarButtonItem { }
    public class ChangeParagraphBackColorItem : BarButtonItem { }
    public class ChangeParagraphLineSpacingItem : BarSubItem { }
    public class ChangeRangeEditingPermissionsItem : BarButtonItem { }
    public class ChangeSectionColumnsItem : BarSubItem { }
    public class ChangeSectionLineNumberingItem : BarSubItem { }
    public class ChangeSectionPageMarginsItem : BarSubItem { }
    public class ChangeSectionPageOrientationItem : BarSubItem { }
    public class ChangeSectionPaperKindItem : BarSubItem { }
    public class ChangeStyleItem : BarEditItem { }
    public class ChangeTextCaseItem : BarSubItem { }
    public class CheckSpellingItem : BarButtonItem { }
    public class ClearFormattingItem : BarButtonItem { }
    public class CopyItem : BarButtonItem { }
    public class CutItem : BarButtonItem { }
    public class DecreaseIndentItem : BarButtonItem { }
    public class DeleteAllCommentsItem : BarButtonItem { }
    public class DeleteAllCommentsShownItem : BarButtonItem { }
    public class DeleteCommentsItem : BarSubItem { }
    public class DeleteOneCommentItem : BarButtonItem { }
    public class FindItem : BarButtonItem { }
    public class FontSizeDecreaseItem : BarButtonItem { }
    public class FontSizeIncreaseItem : BarButtonItem { }
    public class IncreaseIndentItem : BarButtonItem { }
    public class InsertBreakItem : BarSubItem { }
    public class InsertColumnBreakItem : BarButtonItem { }
    public class InsertPageBreakItem : BarButtonItem { }
    public class InsertSectionBreakEvenPageItem : BarButtonItem { }
    public class InsertSectionBreakNextPageItem : BarButtonItem { }
    public class InsertSectionBreakOddPageItem : BarButtonItem { }
    public class MakeTextLowerCaseItem : BarButtonItem { }
    public class MakeTextUpperCaseItem : BarButtonItem { }
    public class NewCommentItem : BarButtonItem { }
    public class NextCommentItem : BarButtonItem { }
    public class PasteItem : BarButtonItem { }
    public class PasteSpecialItem : BarButtonItem { }
    public class PreviousCommentItem : BarButtonItem { }
    public class ProtectDocumentItem : BarButtonItem { }
    public class RemoveSpacingAfterParagraphItem : BarButtonItem { }
    public class RemoveSpacingBeforeParagraphItem : BarButtonItem { }
    public class ReplaceItem : BarButtonItem { }
    public class ReviewersItem : BarSubItem { }
    public class ReviewingPaneItem : BarButtonItem { }
    public class SetDoubleParagraphSpacingItem : BarButtonItem { }
    public class SetLandscapePageOrientationItem : BarButtonItem { }
    public class SetModerateSectionPageMarginsItem : BarButtonItem { }
    public class SetNarrowSectionPageMarginsItem : BarButtonItem { }
    public class SetNormalSectionPageMarginsItem : BarButtonItem { }
    public class SetPortraitPageOrientationItem : BarButtonItem { }
    public class SetSectionLineNumberingContinuousItem : BarButtonItem { }
    public class SetSectionLineNumberingNoneItem : BarButtonItem { }
    public class SetSectionLineNumberingRestartNewPageItem : BarButtonItem { }
    public class SetSectionLineNumberingRestartNewSectionItem : BarButtonItem { }
    public class SetSectionOneColumnItem : BarButtonItem { }
    public class SetSectionThreeColumnsItem : BarButtonItem { }
    public class SetSectionTwoColumnsItem : BarButtonItem { }
    public class SetSesquialteralParagraphSpacingItem : BarButtonItem { }
    public class SetSingleParagraphSpacingItem : BarButtonItem { }
    public class SetWideSectionPageMarginsItem : BarButtonItem { }
    public class ShowColumnsSetupFormItem : BarButtonItem { }
    public class ShowEditStyleFormItem : BarButtonItem { }
    public class ShowFontFormItem : BarButtonItem { }
    public class ShowLineNumberingFormItem : BarButtonItem { }
    public class ShowLineSpacingFormItem : BarButtonItem { }
    public class ShowPageMarginsSetupFormItem : BarButtonItem { }
    public class ShowParagraphFormItem : BarButtonItem { }
    public class SwitchToDraftViewItem : BarCheckItem { }
    public class SwitchToPrintLayoutViewItem : BarCheckItem { }
    public class SwitchToSimpleViewItem : BarCheckItem { }
    public class ToggleBulletedListItem : BarCheckItem { }
    public class ToggleFontBoldItem : BarCheckItem { }
    public class ToggleFontDoubleStrikeoutItem : BarCheckItem { }
    public class ToggleFontDoubleUnderlineItem : BarCheckItem { }
    public class ToggleFontItalicItem : BarCheckItem { }
    public class ToggleFontStrikeoutItem : BarCheckItem { }
    public class ToggleFontSubscriptItem : BarCheckItem { }
    public class ToggleFontSuperscriptItem : BarCheckItem { }
    public class ToggleFontUnderlineItem : BarCheckItem { }
    public class ToggleMultiLevelListItem : BarCheckItem { }
    public class ToggleNumberingListItem : BarCheckItem { }
    public class ToggleParagraphAlignmentCenterItem : BarCheckItem { }
    public class ToggleParagraphAlignmentJustifyItem : BarCheckItem { }
    public class ToggleParagraphAlignmentLeftItem : BarCheckItem { }
    public class ToggleParagraphAlignmentRightItem : BarCheckItem { }
    public class ToggleParagraphSuppressLineNumbersItem : BarCheckItem { }
    public class ToggleShowHorizontalRulerItem : BarCheckItem { }
    public class ToggleShowVerticalRulerItem : BarCheckItem { }
    public class ToggleShowWhitespaceItem : BarCheckItem { }
    public class ToggleTextCaseItem : BarCheckItem { }
    public class UnprotectDocumentItem : BarButtonItem { }
    public class ZoomInItem : BarButtonItem { }
    public class ZoomOutItem : BarButtonItem { }
    public class HomeRibbonPage : RibbonPage { }
    public class ViewRibbonPage : RibbonPage { }
    public class DocumentProtectionRibbonPageGroup : RibbonPageGroup { }
    public class DocumentCommentRibbonPageGroup : RibbonPageGroup { }
    public class DocumentTrackingRibbonPageGroup : RibbonPageGroup { }
    public class DocumentViewsRibbonPageGroup : RibbonPageGroup { }
    public class ShowRibbonPageGroup : RibbonPageGroup { }
    public class ZoomRibbonPageGroup : RibbonPageGroup { }
    public class StylesRibbonPageGroup : RibbonPageGroup { }
    public class BarItemCollection : IEnumerable<BarItem>
    {
        readonly List<BarItem> items = new List<BarItem>(); readonly Action<BarItem> run;
        internal BarItemCollection(Action<BarItem> run) { this.run = run; }
        public int Count => items.Count;
        public BarItem this[int index] => items[index];
        /// <summary>
        /// Each Add hooks ItemClick again, so adding the same item twice runs its command twice per
        /// click.
        /// </summary>
        public void Add(BarItem item) { items.Add(item); item.ItemClick += (s, e) => run(item); }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        public IEnumerator<BarItem> GetEnumerator() { return items.GetEnumerator(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return items.GetEnumerator(); }
    }
    public class FontBar : Bar { public RichEditControl Control { get; set; } }

    // Runs the commands of the items it holds on its control's text.
    public class RichEditBarController : Component, ISupportInitialize
    {
        public RichEditBarController() { BarItems = new BarItemCollection(i => Run(Control, i)); }
        public RichEditBarController(IContainer container) : this() { container?.Add(this); }
        public RichEditControl Control { get; set; }
        public BarItemCollection BarItems { get; }
        public void BeginInit() { }
        public void EndInit() { }

        internal static void Run(RichEditControl c, BarItem item)
        {
            if (c == null) return;
            Font f = c.SelectionFont ?? c.Font;
            // Items are matched by class name, and only the names below do anything; every other
            // item, such as the comment, section, spacing, line-numbering and view items, does
            // nothing when clicked, unlike DevExpress, where each item runs its own command.
            switch (item.GetType().Name)
            {
                case "CopyItem": c.Copy(); break;
                case "CutItem": c.Cut(); break;
                case "PasteItem": case "PasteSpecialItem": c.Paste(); break;
                // Each style toggle flips one bit of the selection's font, or of the control's
                // font when SelectionFont is null, so a second click undoes the first.
                case "ToggleFontBoldItem": c.SelectionFont = new Font(f, f.Style ^ FontStyle.Bold); break;
                case "ToggleFontItalicItem": c.SelectionFont = new Font(f, f.Style ^ FontStyle.Italic); break;
                case "ToggleFontUnderlineItem": c.SelectionFont = new Font(f, f.Style ^ FontStyle.Underline); break;
                case "ToggleFontStrikeoutItem": c.SelectionFont = new Font(f, f.Style ^ FontStyle.Strikeout); break;
                case "FontSizeIncreaseItem": c.SelectionFont = new Font(f.FontFamily, f.Size + 1, f.Style); break;
                case "FontSizeDecreaseItem": c.SelectionFont = new Font(f.FontFamily, Math.Max(1, f.Size - 1), f.Style); break;
                case "ToggleParagraphAlignmentLeftItem": c.SelectionAlignment = HorizontalAlignment.Left; break;
                case "ToggleParagraphAlignmentCenterItem": c.SelectionAlignment = HorizontalAlignment.Center; break;
                case "ToggleParagraphAlignmentRightItem": c.SelectionAlignment = HorizontalAlignment.Right; break;
                case "ToggleBulletedListItem": c.SelectionBullet = !c.SelectionBullet; break;
                case "IncreaseIndentItem": c.SelectionIndent += 20; break;
                case "DecreaseIndentItem": c.SelectionIndent = Math.Max(0, c.SelectionIndent - 20); break;
                case "MakeTextUpperCaseItem": c.SelectedText = c.SelectedText.ToUpper(); break;
                case "MakeTextLowerCaseItem": c.SelectedText = c.SelectedText.ToLower(); break;
                case "ZoomInItem": c.ActiveView.ZoomFactor += 0.1f; break;
                case "ZoomOutItem": c.ActiveView.ZoomFactor -= 0.1f; break;
                case "FindItem": case "ReplaceItem": c.ShowSearchForm(); break;
                // The color and font items open a standard Windows dialog and change the selection
                // only when it returns OK.
                case "ChangeFontColorItem": using (var d = new ColorDialog()) if (d.ShowDialog() == DialogResult.OK) c.SelectionColor = d.Color; break;
                case "ShowFontFormItem": using (var d = new FontDialog { Font = f }) if (d.ShowDialog() == DialogResult.OK) c.SelectionFont = d.Font; break;
            }
        }
    }
}

namespace DevExpress.XtraRichEdit.Design
{
    public class RepositoryItemRichEditFontSizeEdit : XtraEditors.Repository.RepositoryItemComboBox { public RichEditControl Control { get; set; } }
    public class RepositoryItemRichEditStyleEdit : XtraEditors.Repository.RepositoryItemComboBox { public RichEditControl Control { get; set; } }
}
