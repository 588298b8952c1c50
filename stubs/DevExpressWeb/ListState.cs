// Stand-in for DevExpress's list editors (continued): the items are kept in the view state, so that a list a page fills
// only on the first load (!IsPostBack) still shows its items after a post-back and its chosen value still has its
// item's text (Text, SelectedItem). The kept items stand beside Items, which holds only what the page (or the markup)
// put in it in this request: once the page fills or clears the list again, the kept items are left out.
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
        protected override object SaveViewState()
        {
            var items = new List<object>();
            foreach (var i in ShownItems) items.Add(new object[] { i.Text, i.Value, i.ImageUrl });
            if (ShownItems.Any(i => i.Value != null && !i.Value.GetType().IsSerializable)) items.Clear();   // only items the view state can hold
            return new object[] { base.SaveViewState(), items.ToArray() };
        }
        protected override void LoadViewState(object state)
        {
            var s = state as object[];
            if (s == null || s.Length != 2 || !(s[1] is object[])) { base.LoadViewState(state); return; }
            base.LoadViewState(s[0]);
            if (((object[])s[1]).Length > 0) kept = ((object[])s[1]).Cast<object[]>().Select(i => new ListEditItem((string)i[0], i[1], (string)i[2])).ToArray();
        }
    }
}
