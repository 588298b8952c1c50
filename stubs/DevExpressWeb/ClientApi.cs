// Stand-in for DevExpress's client-side API: a small script written once into each page's head that gives every
// control a client object (under its ClientInstanceName, else its ClientID) with the members the pages' scripts call
// (GetValue/SetValue, GetText/SetText, GetChecked, SetEnabled, SetVisible, Show/Hide, SetHeaderText, SetContentUrl,
// PerformCallback ...), joins the control's ClientSideEvents to the browser's events, and raises Init, and, after a
// callback (a post-back to the control, see Containers.cs), EndCallback / CallbackComplete with its JSProperties.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.Script.Serialization;
using System.Web.UI;

namespace DevExpress.Web
{
    public partial class ASPxWebControl
    {
        protected override void OnPreRender(EventArgs e) { base.OnPreRender(e); ClientApi.Register(this); }
    }

    /// <summary>The grid's focused row comes back with each post-back (the row the user clicked, which is then its selected
    /// row when no other is), before the page's Load reads it. It keeps no rows between requests: in a post-back it binds
    /// itself (raising DataBinding, where the pages hand it its data) when its rows are first asked for, or before it is shown.</summary>
    public partial class ASPxGridView
    {
        bool boundNow, rebinding;
        void EnsureBound()
        {
            if (boundNow || Page == null || !Page.IsPostBack) return;
            boundNow = true;
            rebinding = true;
            try { DataBind(); } finally { rebinding = false; }
            LoadPostedCells();
        }
        void TakeFocusedRow()   // at Init (GridState.cs)
        {
            DataBound += delegate { boundNow = true; };
            int i;
            if (Page != null && Page.IsPostBack && int.TryParse(Page.Request.Form[UniqueID + "$FocusedRow"], out i) && i >= 0)
            {
                FocusedRowIndex = i;
                if (Selection.Count == 0) { Selection.SelectRow(i); focusSelected = i; }
            }
        }
    }

    /// <summary>Collects the page's controls at PreRender and writes their client objects and the client library into the head.</summary>
    public class ClientApi : Control
    {
        readonly List<ASPxWebControl> controls = new List<ASPxWebControl>();

        internal static void Register(ASPxWebControl c)
        {
            Page page = c.Page;
            if (page == null) return;
            var api = page.Items[typeof(ClientApi)] as ClientApi;
            if (api == null)
            {
                if (page.Header == null) return;   // a page without a server-side head gets no client objects
                api = new ClientApi();
                page.Items[typeof(ClientApi)] = api;
                page.Header.Controls.Add(api);
            }
            api.controls.Add(c);
        }

        protected override void Render(HtmlTextWriter writer)
        {
            var js = new JavaScriptSerializer();
            string target = Page.IsPostBack ? Page.Request.Form["__EVENTTARGET"] : null;
            var list = controls.Select(c => new Dictionary<string, object> {
                { "id", c.ClientID }, { "uid", c.UniqueID }, { "name", c.ClientInstanceName ?? "" }, { "kind", c.GetType().Name },
                { "events", c.ClientSideEvents.All.Where(p => !string.IsNullOrEmpty(p.Value)).ToDictionary(p => p.Key, p => p.Value) },
                { "props", c.JSProperties }, { "ended", target == c.UniqueID }, { "enabled", c.ClientEnabled } }).ToList();
            writer.Write("<script type=\"text/javascript\">\n" + Library + "\ndxStandIn.init(" + js.Serialize(list) + ");\n</script>\n");
        }

        /// <summary>
        /// In this stub PerformCallback, SendCallback and Refresh submit the whole form, so the
        /// page reloads, while DevExpress's callbacks go by an asynchronous request that leaves the
        /// page in place. InCallback always returns false here, and AdjustControl, SetWidth,
        /// SetHeight and UpdatePosition do nothing. In DevExpress, InCallback is true while a
        /// callback is under way, and the other four size or place the control.
        /// </summary>
        const string Library = @"var dxStandIn = window.dxStandIn || (function () {
  var dx = { all: [] };
  var css = document.createElement('style'); css.textContent = '.dxgvFocusedRow td { background: #cfe0f5; }'; document.head.appendChild(css);
  function form() { return document.forms[0]; }
  function field(n) { var f = form(), i = f.elements[n]; if (!i) { i = document.createElement('input'); i.type = 'hidden'; i.name = n; i.id = n; f.appendChild(i); } return i; }
  // a client-disabled editor still posts its value, as its server side expects
  function enableAll() {
    form().querySelectorAll('[disabled]').forEach(function (i) { i.disabled = false; });
    dx.all.forEach(function (o) { if (/Grid/.test(o.c.kind)) field(o.c.uid + '$FocusedRow').value = o.GetFocusedRowIndex(); });
  }
  dx.post = function (target, arg) { dx.posted = true; field('__EVENTTARGET').value = target || ''; field('__EVENTARGUMENT').value = arg == null ? '' : arg; enableAll(); form().submit(); };
  if (typeof window.__doPostBack != 'function') window.__doPostBack = dx.post;
  function Ctl(c) { this.c = c; this.name = c.name || c.id; for (var k in c.props) this[k] = c.props[k]; }
  Ctl.prototype = {
    GetMainElement: function () { return document.getElementById(this.c.id); },
    input: function () { var e = this.GetMainElement(); if (!e) return null; if (/^(INPUT|SELECT|TEXTAREA)$/.test(e.tagName)) return e; return e.querySelector('input,select,textarea'); },
    GetValue: function () { var e = this.GetMainElement(); if (e && /CheckBoxList|RadioButtonList/.test(this.c.kind)) { var ch = e.querySelector('input:checked'); return ch ? ch.value : null; } var i = this.input(); if (!i) return null; if (i.type == 'checkbox' || i.type == 'radio') return i.checked; return i.value === '' ? null : i.value; },
    SetValue: function (v) { var i = this.input(); if (!i) return; if (i.type == 'checkbox' || i.type == 'radio') i.checked = !!v; else i.value = v == null ? '' : v; },
    GetText: function () { var i = this.input(); if (i && i.tagName == 'SELECT') return i.selectedIndex < 0 ? '' : i.options[i.selectedIndex].text; if (i) return i.value; var e = this.GetMainElement(); return e ? e.textContent : ''; },
    SetText: function (t) { var i = this.input(); if (i) i.value = t; else { var e = this.GetMainElement(); if (e) e.textContent = t; } },
    GetChecked: function () { return !!this.GetValue(); }, SetChecked: function (v) { this.SetValue(v); },
    GetSelectedIndex: function () { var i = this.input(); return i && i.tagName == 'SELECT' ? i.selectedIndex : -1; },
    SetSelectedIndex: function (n) { var i = this.input(); if (i && i.tagName == 'SELECT') i.selectedIndex = n; },
    GetEnabled: function () { var i = this.input() || this.GetMainElement(); return !(i && i.disabled); },
    SetEnabled: function (v) { var e = this.GetMainElement(); if (!e) return; (e.matches('input,select,textarea,button') ? [e] : e.querySelectorAll('input,select,textarea,button')).forEach(function (i) { i.disabled = !v; }); },
    GetVisible: function () { var e = this.GetMainElement(); return !!e && e.style.display != 'none'; },
    SetVisible: function (v) { var e = this.GetMainElement(); if (e) e.style.display = v ? '' : 'none'; },
    SetClientVisible: function (v) { this.SetVisible(v); },
    IsVisible: function () { return this.GetVisible(); },
    Show: function () { var e = this.GetMainElement(); if (!e) return; if (/Popup/.test(this.c.kind)) { e.style.cssText += ';position:fixed;left:3%;top:3%;width:94%;height:92%;background:#fff;border:1px solid #888;z-index:1000;overflow:auto'; var f = e.querySelector('iframe'); if (f) f.style.cssText = 'width:100%;height:92%;border:0'; } e.style.display = 'block'; },
    Hide: function () { var e = this.GetMainElement(); if (!e || e.style.display == 'none') return; e.style.display = 'none'; this.raise('CloseUp'); },   // a popup closed raises CloseUp
    SetHeaderText: function (t) { var e = this.GetMainElement(); if (!e) return; var h = e.querySelector('.dxHeader'); if (!h) { h = document.createElement('div'); h.className = 'dxHeader'; e.insertBefore(h, e.firstChild); } h.textContent = t; },
    GetContentIFrame: function () { var e = this.GetMainElement(); if (!e) return null; var f = e.querySelector('iframe'); if (!f) { f = document.createElement('iframe'); f.name = this.name + '_CIF'; f.style.cssText = 'width:100%;height:92%;border:0'; e.appendChild(f); } return f; },
    GetContentIFrameWindow: function () { var f = this.GetContentIFrame(); return f && f.contentWindow; },
    SetContentUrl: function (u) { var f = this.GetContentIFrame(); if (f) f.src = u; },
    RefreshContentUrl: function () { var f = this.GetContentIFrame(); if (f) f.contentWindow.location.reload(); },
    SetContentHtml: function (h) { var e = this.GetMainElement(); if (e) e.innerHTML = h; },
    PerformCallback: function (arg) { dx.post(this.c.uid, arg); },
    SendCallback: function (arg) { dx.post(this.c.uid, arg); },
    Refresh: function () { dx.post(this.c.uid, ''); },
    Focus: function () { var i = this.input(); if (i) i.focus(); }, SetFocus: function () { this.Focus(); },
    InCallback: function () { return false; }, AdjustControl: function () { }, SetWidth: function () { }, SetHeight: function () { }, UpdatePosition: function () { },
    rows: function () { var e = this.GetMainElement(); return e ? Array.prototype.slice.call(e.querySelectorAll('tr[data-key]')) : []; },
    GetFocusedRowIndex: function () { var r = this.rows(); for (var i = 0; i < r.length; i++) if (/\bdxgvFocusedRow\b/.test(r[i].className)) return i; return -1; },
    SetFocusedRowIndex: function (n) { this.rows().forEach(function (r, i) { r.className = r.className.replace(/\s*dxgvFocusedRow/g, '') + (i == n ? ' dxgvFocusedRow' : ''); }); },
    // a menu's item (its li): SetEnabled greys it and keeps it from being clicked, as the server's ClientEnabled = false does
    GetItemByName: function (n) { var e = this.GetMainElement(), li = e && e.querySelector('[data-item-name=""' + n + '""]'); return li && { name: n, SetEnabled: function (v) { if (v) { li.removeAttribute('aria-disabled'); li.style.color = ''; } else { li.setAttribute('aria-disabled', 'true'); li.style.color = '#999'; } }, GetEnabled: function () { return !li.getAttribute('aria-disabled'); } }; },
    GetRowKey: function (n) { var r = this.rows()[n]; return r ? r.getAttribute('data-key') : null; },
    GetVisibleRowsOnPage: function () { return this.rows().length; },
    raise: function (name, e) { var h = this.c.events[name]; if (!h) return; e = e || {}; (0, eval)('(' + h + ')')(this, e); return e; }
  };
  dx.init = function (list) { list.forEach(function (c) { var o = new Ctl(c); dx.all.push(o); if (c.name) window[c.name] = o; else if (!(c.id in window) || window[c.id] instanceof Element) window[c.id] = o; }); };
  document.addEventListener('DOMContentLoaded', function () {
    if (form()) form().addEventListener('submit', enableAll);
    window.__doPostBack = dx.post;   // also in place of the one the page writes, so that the editors' and grids' state goes with it
    dx.all.forEach(function (o) {
      var e = o.GetMainElement(); if (!e) return;
      var ev = o.c.events;
      if (!o.c.enabled) o.SetEnabled(false);   // ClientEnabled = false
      if (e.tagName == 'SELECT' && !e.multiple && e.size < 2 && !e.querySelector('option[selected]')) e.selectedIndex = -1;   // a list with no value set has none chosen (the browser's first option is none)
      // a click on a box, list, link, label or button in a row is that control's (as the row's own post-back leaves it, Grid.cs)
      if (/Grid/.test(o.c.kind)) e.addEventListener('click', function (x) { var r = x.target.closest('tr[data-key]'); if (!r || x.target.closest('input,select,textarea,a,label,button')) return; var i = o.rows().indexOf(r); o.SetFocusedRowIndex(i); dx.posted = false; o.raise('FocusedRowChanged'); o.raise('RowClick', { visibleIndex: i }); if (dx.posted) x.stopPropagation(); }, true);   // before the row's own post-back, which carries it (and which a post-back of the handlers replaces)
      // (not one that the element's own onchange runs already: a combo's new selection, Editors.cs, which also runs where an UpdatePanel's update gives it no client object)
      ['ValueChanged', 'TextChanged', 'CheckedChanged', 'SelectedIndexChanged'].forEach(function (n) { if (ev[n] && (e.getAttribute('onchange') || '').indexOf(ev[n]) < 0) e.addEventListener('change', function () { o.raise(n, { processOnServer: false }); }); });
      // a button's Click runs in the page's global scope (its inline onclick would see the form's fields under the controls' names)
      if (ev.Click && /Button/.test(o.c.kind)) e.onclick = function (x) { var a = o.raise('Click', { processOnServer: e.type == 'submit' }); if (!a.processOnServer) x.preventDefault(); };
      else if (ev.Click) e.addEventListener('click', function () { o.raise('Click', { processOnServer: false }); });
      if (ev.ItemClick) e.addEventListener('click', function (x) { var a = x.target.closest('[data-item-name]'); if (a) { x.preventDefault(); if (a.getAttribute('aria-disabled')) return; var p = a.parentElement.closest('[data-item-name]'); o.raise('ItemClick', { item: { name: a.getAttribute('data-item-name'), GetText: function () { return a.textContent; }, parent: p && { name: p.getAttribute('data-item-name') } }, processOnServer: false }); } });
    });
    dx.all.forEach(function (o) { o.raise('Init'); });
    dx.all.forEach(function (o) { (o.uploaded || []).forEach(function (u) { o.raise('FileUploadComplete', u); }); });
    dx.all.forEach(function (o) { if (o.c.ended) { o.raise('EndCallback'); o.raise('CallbackComplete', { result: window[o.name + '_result'], parameter: '' }); } });
  });
  return dx;
})();";
    }
}
