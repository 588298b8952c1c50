// Stand-in for DevExpress's list editors (continued): a list bound to a data source on the first load only
// (!IsPostBack) keeps its items in the view state too (Editors.cs keeps those the page adds one by one), so that after a
// post-back it still shows them and its chosen value still has its item's text (Text, SelectedItem). These kept items
// stand beside Items, which holds only what the markup or the page put in it in this request (a page that branches on
// an empty list or binds it again works as before): once the page fills or clears the list again, they are left out.
using System.Collections.Generic;
using System.Linq;

namespace DevExpress.Web
{
    public partial class ListEditItemCollection
    {
        /// <summary>Items were added, removed or cleared in this request.</summary>
        internal bool Touched;
        protected override void ClearItems() { Touched = true; base.ClearItems(); }
    }

    public partial class ASPxListEdit
    {
        ListEditItem[] kept;
        /// <summary>The items the list shows: its own, else those kept from the request before.</summary>
        IEnumerable<ListEditItem> ShownItems { get { return Items.Count > 0 || Items.Touched || kept == null ? (IEnumerable<ListEditItem>)Items : kept; } }
        internal ListEditItem KeptItem() { return ShownItems == Items ? null : kept.FirstOrDefault(i => System.Convert.ToString(i.Value) == System.Convert.ToString(Value)); }
        /// <summary>The bound items (or those kept before and still shown), for the view state.</summary>
        object[] SaveKept(bool bound)
        {
            if (!bound && ShownItems == Items) return new object[0];
            var items = ShownItems.Select(i => (object)new object[] { i.Text, i.Value is System.DBNull ? null : i.Value, i.ImageUrl }).ToArray();
            return ShownItems.Any(i => i.Value != null && !i.Value.GetType().IsSerializable) ? new object[0] : items;   // only items the view state can hold
        }
        void RestoreKept() { foreach (var i in kept) Items.Add(i); kept = null; }
        /// <summary>The kept items made the list's again (a check list's or list box's posted ticks are its items').</summary>
        internal void TakeKept() { if (Items.Count == 0 && !Items.Touched && kept != null) RestoreKept(); }
        void LoadKept(object[] items) { if (items.Length > 0) kept = items.Cast<object[]>().Select(i => new ListEditItem((string)i[0], i[1], (string)i[2])).ToArray(); }
    }
}
