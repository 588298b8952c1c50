<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ctlWFActions" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The actions a workflow transition takes on its documents (ctlWFActions): flag, copy/move/export location, security
     and e-mail template, rename, description, notes, section, relation, shortcut, index values, PDF conversion;
     GetActionValue reads them, SetActionValue fills them. A box's button opens its picker in GeneralWindowRefresh1
     (WFSelectLocation for Copy/Move/Export to and Shortcut in, DocumentBrowser for Relate with, WFSelectIndex for Set
     indexes), whose choice comes back into the box and its hidden fields; Rename to's button opens the fields menu. --%>
<script type="text/javascript">
  (function (k) {
    function el(id) { return document.getElementById(id); }
    var enc = encodeURIComponent, win = '<%= GeneralWindowRefresh1.ClientID %>', menu = '<%= ContextDyamicFields.ClientID %>', rename = '<%= btnRename.ClientID %>', pick;
    var boxes = {
      '<%= btnCopyTo.ClientID %>': { page: 'WFSelectLocation.aspx?OP=COPY', hdn: '<%= hdnCopyTo.ClientID %>' },
      '<%= btnMoveTo.ClientID %>': { page: 'WFSelectLocation.aspx?OP=MOVE', hdn: '<%= hdnMoveTo.ClientID %>' },
      '<%= btnExportTo.ClientID %>': { page: 'WFSelectLocation.aspx?OP=EXPORT', hdn: '<%= hdnExportTo.ClientID %>' },
      '<%= btnShortcut.ClientID %>': { page: 'WFSelectLocation.aspx?OP=COPY', hdn: '<%= hdnShortcut.ClientID %>' },
      '<%= btnRelatewith.ClientID %>': { page: 'DocumentBrowser.aspx?openmode=3', hdn: '<%= hdnRelatewith.ClientID %>' },
      '<%= btnSetIndex.ClientID %>': { page: 'WFSelectIndex.aspx?', hdn: '<%= hdnSetIndexIDs.ClientID %>', hdn2: '<%= hdnSetIndexValues.ClientID %>' }
    };
    function done(text) { el(pick.box).value = text; window[win].Hide(); }
    window['CopyToButtonClick_' + k] = function (s, e) {
      if (s.name == rename) { window['_cbPnlMenu' + k].PerformCallback('INDEXES'); return; }
      pick = boxes[s.name]; pick.box = s.name;
      var url = pick.page + '&UNIKEY=' + k;
      if (pick.hdn2) url += '&PROPID=' + enc(el(pick.hdn).value) + '&PROPVAL=' + enc(el(pick.hdn2).value);
      else if (pick.page.indexOf('WFSelectLocation') == 0) url += '&EXLOC=' + enc(el(pick.hdn).value) + '&PROPLIST=' + enc(el('<%= hdnPropertyList.ClientID %>').value);
      window[win].SetHeaderText(el(s.name).previousElementSibling ? el(s.name).previousElementSibling.textContent : '');
      window[win].SetContentUrl(url); window[win].Show();
    };
    window['LocationSelected_' + k] = function (value, text) { el(pick.hdn).value = value; done(text); };
    window['IndexSelected_' + k] = function (ids, values, text) { el(pick.hdn).value = ids; el(pick.hdn2).value = values; done(text); };
    window['ClosePicker_' + k] = function () { window[win].Hide(); };
    // Relate with: the documents chosen in DocumentBrowser (it posts "AddDocs::<ids>::<names>::<icons>") join those kept
    window.addEventListener('load', function () {
      var post = window.__doPostBack;
      window.__doPostBack = function (t, a) {
        var p = (a || '').split('::');
        if (p[0] == 'AddDocs' && pick && pick.page.indexOf('DocumentBrowser') == 0) AddRelations(p); else post(t, a);
      };
      function AddRelations(p) {
        var ids = el(pick.hdn).value ? el(pick.hdn).value.split(',') : [], names = el(pick.box).value ? el(pick.box).value.split(';') : [], news = p[2].split(',');
        p[1].split(',').forEach(function (id, i) { if (id && id != 'DV' && ids.indexOf(id) < 0) { ids.push(id); names.push(news[i]); } });
        el(pick.hdn).value = ids.join(','); done(names.join(';'));
      }
    });
    // Rename to: its menu (filled by the callback "INDEXES") shows under the box; a field clicked joins the name
    window['cbPnlMenu_OnEndCallback_' + k] = function (s, e) {
      if (!s.cp_JSPROP || s.cp_JSPROP.indexOf('INDEXES') != 0) return;
      var m = el(menu), r = el(rename).getBoundingClientRect();
      m.style.cssText = 'display:block;position:fixed;background:#fff;border:1px solid #888;z-index:900;max-height:60%;overflow:auto;left:' + r.left + 'px;top:' + r.bottom + 'px';
    };
    window['ContextMenuItemClick_' + k] = function (s, e) {
      var n = e.item.name;
      if (n == 'Clear') el(rename).value = ''; else if (n.indexOf('<<') == 0) el(rename).value += n; else return;
      el(menu).style.display = 'none';
    };
    window['ContextMenuMouseover_' + k] = function (s, e) { };
  })('<%= uniqueKey %>');
</script>
<asp:HiddenField ID="hdnPropertyList" runat="server" />
<dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Set flag" /> <dx:ASPxComboBox ID="cmbFlag" runat="server" /> <asp:HiddenField ID="hdnFlag" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Copy to" /> <dx:ASPxButtonEdit ID="btnCopyTo" runat="server"><Buttons><dx:EditButton /></Buttons></dx:ASPxButtonEdit> <asp:HiddenField ID="hdnCopyTo" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Move to" /> <dx:ASPxButtonEdit ID="btnMoveTo" runat="server"><Buttons><dx:EditButton /></Buttons></dx:ASPxButtonEdit> <asp:HiddenField ID="hdnMoveTo" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel15" runat="server" Text="Export to" /> <dx:ASPxButtonEdit ID="btnExportTo" runat="server"><Buttons><dx:EditButton /></Buttons></dx:ASPxButtonEdit> <asp:HiddenField ID="hdnExportTo" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel6" runat="server" Text="Shortcut in" /> <dx:ASPxButtonEdit ID="btnShortcut" runat="server"><Buttons><dx:EditButton /></Buttons></dx:ASPxButtonEdit> <asp:HiddenField ID="hdnShortcut" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel7" runat="server" Text="Relate with" /> <dx:ASPxButtonEdit ID="btnRelatewith" runat="server"><Buttons><dx:EditButton /></Buttons></dx:ASPxButtonEdit> <asp:HiddenField ID="hdnRelatewith" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel9" runat="server" Text="Set indexes" /> <dx:ASPxButtonEdit ID="btnSetIndex" runat="server"><Buttons><dx:EditButton /></Buttons></dx:ASPxButtonEdit> <asp:HiddenField ID="hdnSetIndexIDs" runat="server" /> <asp:HiddenField ID="hdnSetIndexValues" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Security" /> <dx:ASPxGridLookup ID="glkpSecurity" runat="server" KeyFieldName="TEMPLATEID" OnDataBinding="glkpSecurity_DataBinding" /> <asp:HiddenField ID="hdnSecurity" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel12" runat="server" Text="E-mail template" /> <dx:ASPxGridLookup ID="glkpEmailTemplate" runat="server" KeyFieldName="ID" OnDataBinding="glkpEmailTemplate_DataBinding" /> <asp:HiddenField ID="hdnEmailTemplate" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel13" runat="server" Text="Rename to" /> <dx:ASPxButtonEdit ID="btnRename" runat="server"><Buttons><dx:EditButton /></Buttons></dx:ASPxButtonEdit> <asp:HiddenField ID="hdnRename" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel14" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtSetDesc" runat="server" /> <asp:HiddenField ID="hdnDesc" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel8" runat="server" Text="Document notes" /> <dx:ASPxMemo ID="txtDocNotes" runat="server" /> <asp:HiddenField ID="hdnDocNotes" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Section" /> <dx:ASPxComboBox ID="DDLSection" runat="server" /> <asp:HiddenField ID="hdnSection" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel16" runat="server" Text="Convert to PDF" /> <dx:ASPxCheckBox ID="chkConvertToPdf" runat="server" /> <asp:HiddenField ID="hdnConvertToPdf" runat="server" />
<dx:ASPxLabel ID="ASPxLabel10" runat="server" /> <dx:ASPxLabel ID="ASPxLabel11" runat="server" />
<dx:ASPxCallbackPanel ID="cbPnlMenu" runat="server" OnCallback="cbPnlMenu_Callback" OnPreRender="cbPnlMenu_PreRender"><dx:ASPxPopupMenu ID="ContextDyamicFields" runat="server" ClientVisible="false"><Items>
  <dx:MenuItem Name="Date" Text="Date"><Items><dx:MenuItem Name="&lt;&lt;DDMMYYYY&gt;&gt;" Text="Date (DDMMYYYY)" /><dx:MenuItem Name="&lt;&lt;MMDDYYYY&gt;&gt;" Text="Date (MMDDYYYY)" /><dx:MenuItem Name="&lt;&lt;YYYYMMDD&gt;&gt;" Text="Date (YYYYMMDD)" /><dx:MenuItem Name="&lt;&lt;DD&gt;&gt;" Text="Day (DD)" /><dx:MenuItem Name="&lt;&lt;DDD&gt;&gt;" Text="Day (DDD)" /><dx:MenuItem Name="&lt;&lt;MM&gt;&gt;" Text="Month (MM)" /><dx:MenuItem Name="&lt;&lt;MMM&gt;&gt;" Text="Month (MMM)" /><dx:MenuItem Name="&lt;&lt;YY&gt;&gt;" Text="Year (YY)" /><dx:MenuItem Name="&lt;&lt;YYYY&gt;&gt;" Text="Year (YYYY)" /></Items></dx:MenuItem>
  <dx:MenuItem Name="Time" Text="Time"><Items><dx:MenuItem Name="&lt;&lt;HHmiss&gt;&gt;" Text="Time (HHmmss)" /><dx:MenuItem Name="&lt;&lt;hhmisstt&gt;&gt;" Text="Time (hhmmsstt)" /><dx:MenuItem Name="&lt;&lt;HH&gt;&gt;" Text="Hour (HH)" /><dx:MenuItem Name="&lt;&lt;hh&gt;&gt;" Text="Hours (hh)" /><dx:MenuItem Name="&lt;&lt;mi&gt;&gt;" Text="Minutes (mm)" /><dx:MenuItem Name="&lt;&lt;ss&gt;&gt;" Text="Seconds (ss)" /><dx:MenuItem Name="&lt;&lt;tt&gt;&gt;" Text="Meridiem (tt)" /></Items></dx:MenuItem>
  <dx:MenuItem Name="Indexes" Text="Indexes" /><dx:MenuItem Name="Clear" Text="Clear" /></Items></dx:ASPxPopupMenu></dx:ASPxCallbackPanel>
<dx:ASPxPopupControl ID="GeneralWindowRefresh1" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
