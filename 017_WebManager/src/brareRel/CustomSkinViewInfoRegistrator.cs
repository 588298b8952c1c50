/*
 * Swaps in a DevExpress skinned tab view info that adjusts the tab control's client area. The
 * registrator's CreateViewInfo returns the custom view info, whose CalcClientBounds takes the base
 * bounds and resizes them by the skin pane's content margins.
 */
using System.Drawing;
using DevExpress.Skins;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Text;
using DevExpress.XtraEditors;
using DevExpress.XtraTab;
using DevExpress.XtraTab.Registrator;
using DevExpress.XtraTab.ViewInfo;

namespace brareRel
{
    class CustomSkinTabControlViewInfo : SkinTabControlViewInfo
    {
        public CustomSkinTabControlViewInfo(IXtraTab tabControl)
            : base(tabControl)
        {
        }

        protected override Rectangle CalcClientBounds(Graphics g, Rectangle bounds)
        {
            Rectangle result = base.CalcClientBounds(g, bounds);
            // Only the size changes, not X or Y. With left margin 2 and right 5, width grows by 3;
            // if left exceeds right, it shrinks.
            result.Width += SkinPane.ContentMargins.Right - SkinPane.ContentMargins.Left;
            result.Height += SkinPane.ContentMargins.Bottom - SkinPane.ContentMargins.Top;
            return result;
        }
    }

    /// <summary>
    /// CreateViewInfo hands each tab control a new CustomSkinTabControlViewInfo.
    /// </summary>
    class CustomSkinViewInfoRegistrator : SkinViewInfoRegistrator
    {
        public override BaseTabControlViewInfo CreateViewInfo(IXtraTab tabControl)
        {
            return new CustomSkinTabControlViewInfo(tabControl);
        }
    }
}
