<%@ Page Language="C#" MasterPageFile="eFormMain1.Master" AutoEventWireup="true" Inherits="e_Forms.WebForm2" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The e-form designer's layout (its texts and the themes list). Plainest client script: a field (its caption) added
     to the form, and Save posting "Controls" (types, captions, ids, values, names, texts, the form's markup, name,
     description) as the code-behind reads it. --%>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server"></asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <asp:Localize ID="Localize106" runat="server" />
  <asp:Localize ID="Localize129" runat="server" />
  <asp:Localize ID="Localize130" runat="server" />
  <asp:UpdatePanel ID="idDesnFtPanel" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <div id="idDragDropMain" runat="server"></div>
  <p>Field caption <input type="text" id="txtFieldCaption" /> <input type="button" id="btnAddField" value="Add field" onclick="AddField()" />
    Theme <select id="idThemesList" runat="server"></select> <input type="button" id="btnSaveForm" value="Save" onclick="SaveForm()" /></p>
  <p id="idMessage" class="message"></p>
  <%-- the form's name and description as the first load read them (formInfo), kept across the post-backs --%>
  <input type="hidden" id="hdnInfo" name="hdnInfo" value="<%: formInfo != "" ? formInfo.Trim('\'').Replace("\\'", "'") : Request.Form["hdnInfo"] %>" />
  <script type="text/javascript">
    function fields() { return document.querySelectorAll('#<%= idDragDropMain.ClientID %> [data-control]'); }
    function AddField() {
      var c = document.getElementById('txtFieldCaption').value; if (c == '') return;
      var p = document.createElement('p'), n = 'idFormField_' + (fields().length + 1);
      p.innerHTML = '<label></label> <input type="text" data-control="Textbox" />';
      p.firstChild.textContent = c; p.lastChild.id = n; p.lastChild.name = n; p.lastChild.setAttribute('data-header', c);
      document.getElementById('<%= idDragDropMain.ClientID %>').appendChild(p);
    }
    function SaveForm() {
      var l = [[], [], [], [], [], []], info = document.getElementById('hdnInfo').value.split('\u2660');
      fields().forEach(function (f) { [f.getAttribute('data-control'), f.getAttribute('data-header'), f.id, '', f.name, ''].forEach(function (v, i) { l[i].push(v); }); });
      __doPostBack('', 'Controls\u2660\u2660' + l.map(function (a) { return a.join('\u2665'); }).join('\u2660\u2660') + '\u2660\u2660' +
        document.getElementById('<%= idDragDropMain.ClientID %>').innerHTML + '\u2660\u2660' + info[0] + '\u2660\u2660' + info[1]);
    }
    function DisplaySuccessMessage(ok) { document.getElementById('idMessage').textContent = ok == 'true' ? 'The e-form is saved.' : 'The e-form is not saved.'; }
  </script>
  <asp:Localize ID="Localize1" runat="server" />
  <asp:Localize ID="Localize2" runat="server" />
  <asp:Localize ID="Localize3" runat="server" />
  <asp:Localize ID="Localize4" runat="server" />
  <asp:Localize ID="Localize5" runat="server" />
  <asp:Localize ID="Localize6" runat="server" />
  <asp:Localize ID="Localize7" runat="server" />
  <asp:Localize ID="Localize8" runat="server" />
  <asp:Localize ID="Localize9" runat="server" />
  <asp:Localize ID="Localize10" runat="server" />
  <asp:Localize ID="Localize11" runat="server" />
  <asp:Localize ID="Localize12" runat="server" />
  <asp:Localize ID="Localize13" runat="server" />
  <asp:Localize ID="Localize14" runat="server" />
  <asp:Localize ID="Localize15" runat="server" />
  <asp:Localize ID="Localize16" runat="server" />
  <asp:Localize ID="Localize17" runat="server" />
  <asp:Localize ID="Localize18" runat="server" />
  <asp:Localize ID="Localize19" runat="server" />
  <asp:Localize ID="Localize215" runat="server" />
  <asp:Localize ID="Localize20" runat="server" />
  <asp:Localize ID="Localize21" runat="server" />
  <asp:Localize ID="Localize22" runat="server" />
  <asp:Localize ID="Localize206" runat="server" />
  <asp:Localize ID="Localize23" runat="server" />
  <asp:Localize ID="Localize24" runat="server" />
  <asp:Localize ID="Localize25" runat="server" />
  <asp:Localize ID="Localize26" runat="server" />
  <asp:Localize ID="Localize27" runat="server" />
  <asp:Localize ID="Localize146" runat="server" />
  <asp:Localize ID="Localize147" runat="server" />
  <asp:Localize ID="Localize148" runat="server" />
  <asp:Localize ID="Localize28" runat="server" />
  <asp:Localize ID="Localize29" runat="server" />
  <asp:Localize ID="Localize30" runat="server" />
  <asp:Localize ID="Localize31" runat="server" />
  <asp:Localize ID="Localize32" runat="server" />
  <asp:Localize ID="Localize33" runat="server" />
  <asp:Localize ID="Localize34" runat="server" />
  <asp:Localize ID="Localize35" runat="server" />
  <asp:Localize ID="Localize36" runat="server" />
  <asp:Localize ID="Localize37" runat="server" />
  <asp:Localize ID="Localize38" runat="server" />
  <asp:Localize ID="Localize39" runat="server" />
  <asp:Localize ID="Localize149" runat="server" />
  <asp:Localize ID="Localize150" runat="server" />
  <asp:Localize ID="Localize151" runat="server" />
  <asp:Localize ID="Localize40" runat="server" />
  <asp:Localize ID="Localize41" runat="server" />
  <asp:Localize ID="Localize42" runat="server" />
  <asp:Localize ID="Localize43" runat="server" />
  <asp:Localize ID="Localize195" runat="server" />
  <asp:Localize ID="Localize196" runat="server" />
  <asp:Localize ID="Localize44" runat="server" />
  <asp:Localize ID="Localize45" runat="server" />
  <asp:Localize ID="Localize46" runat="server" />
  <asp:Localize ID="Localize47" runat="server" />
  <asp:Localize ID="Localize48" runat="server" />
  <asp:Localize ID="Localize152" runat="server" />
  <asp:Localize ID="Localize153" runat="server" />
  <asp:Localize ID="Localize154" runat="server" />
  <asp:Localize ID="Localize49" runat="server" />
  <asp:Localize ID="Localize50" runat="server" />
  <asp:Localize ID="Localize51" runat="server" />
  <asp:Localize ID="Localize52" runat="server" />
  <asp:Localize ID="Localize190" runat="server" />
  <asp:Localize ID="Localize194" runat="server" />
  <asp:Localize ID="Localize53" runat="server" />
  <asp:Localize ID="Localize54" runat="server" />
  <asp:Localize ID="Localize55" runat="server" />
  <asp:Localize ID="Localize56" runat="server" />
  <asp:Localize ID="Localize155" runat="server" />
  <asp:Localize ID="Localize156" runat="server" />
  <asp:Localize ID="Localize157" runat="server" />
  <asp:Localize ID="Localize57" runat="server" />
  <asp:Localize ID="Localize58" runat="server" />
  <asp:Localize ID="Localize59" runat="server" />
  <asp:Localize ID="Localize60" runat="server" />
  <asp:Localize ID="Localize61" runat="server" />
  <asp:Localize ID="Localize62" runat="server" />
  <asp:Localize ID="Localize63" runat="server" />
  <asp:Localize ID="Localize64" runat="server" />
  <asp:Localize ID="Localize188" runat="server" />
  <asp:Localize ID="Localize189" runat="server" />
  <asp:Localize ID="Localize158" runat="server" />
  <asp:Localize ID="Localize159" runat="server" />
  <asp:Localize ID="Localize160" runat="server" />
  <asp:Localize ID="Localize65" runat="server" />
  <asp:Localize ID="Localize66" runat="server" />
  <asp:Localize ID="Localize67" runat="server" />
  <asp:Localize ID="Localize68" runat="server" />
  <asp:Localize ID="Localize69" runat="server" />
  <asp:Localize ID="Localize70" runat="server" />
  <asp:Localize ID="Localize71" runat="server" />
  <asp:Localize ID="Localize72" runat="server" />
  <asp:Localize ID="Localize73" runat="server" />
  <asp:Localize ID="Localize74" runat="server" />
  <asp:Localize ID="Localize75" runat="server" />
  <asp:Localize ID="Localize76" runat="server" />
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize211" runat="server" />
  <asp:Localize ID="Localize212" runat="server" />
  <asp:Localize ID="Localize213" runat="server" />
  <asp:Localize ID="Localize214" runat="server" />
  <asp:Localize ID="Localize77" runat="server" />
  <asp:Localize ID="Localize78" runat="server" />
  <asp:Localize ID="Localize79" runat="server" />
  <asp:Localize ID="Localize161" runat="server" />
  <asp:Localize ID="Localize162" runat="server" />
  <asp:Localize ID="Localize163" runat="server" />
  <asp:Localize ID="Localize80" runat="server" />
  <asp:Localize ID="Localize81" runat="server" />
  <asp:Localize ID="Localize82" runat="server" />
  <asp:Localize ID="Localize83" runat="server" />
  <asp:Localize ID="Localize84" runat="server" />
  <asp:Localize ID="Localize107" runat="server" />
  <asp:Localize ID="Localize108" runat="server" />
  <asp:Localize ID="Localize109" runat="server" />
  <asp:Localize ID="Localize164" runat="server" />
  <asp:Localize ID="Localize165" runat="server" />
  <asp:Localize ID="Localize166" runat="server" />
  <asp:Localize ID="Localize85" runat="server" />
  <asp:Localize ID="Localize86" runat="server" />
  <asp:Localize ID="Localize87" runat="server" />
  <asp:Localize ID="Localize167" runat="server" />
  <asp:Localize ID="Localize168" runat="server" />
  <asp:Localize ID="Localize169" runat="server" />
  <asp:Localize ID="Localize88" runat="server" />
  <asp:Localize ID="Localize89" runat="server" />
  <asp:Localize ID="Localize90" runat="server" />
  <asp:Localize ID="Localize91" runat="server" />
  <asp:Localize ID="Localize92" runat="server" />
  <asp:Localize ID="Localize93" runat="server" />
  <asp:Localize ID="Localize94" runat="server" />
  <asp:Localize ID="Localize95" runat="server" />
  <asp:Localize ID="Localize96" runat="server" />
  <asp:Localize ID="Localize97" runat="server" />
  <asp:Localize ID="Localize170" runat="server" />
  <asp:Localize ID="Localize171" runat="server" />
  <asp:Localize ID="Localize172" runat="server" />
  <asp:Localize ID="Localize98" runat="server" />
  <asp:Localize ID="Localize99" runat="server" />
  <asp:Localize ID="Localize100" runat="server" />
  <asp:Localize ID="Localize173" runat="server" />
  <asp:Localize ID="Localize174" runat="server" />
  <asp:Localize ID="Localize175" runat="server" />
  <asp:Localize ID="Localize101" runat="server" />
  <asp:Localize ID="Localize102" runat="server" />
  <asp:Localize ID="Localize103" runat="server" />
  <asp:Localize ID="Localize104" runat="server" />
  <asp:Localize ID="Localize176" runat="server" />
  <asp:Localize ID="Localize177" runat="server" />
  <asp:Localize ID="Localize178" runat="server" />
  <asp:Localize ID="Localize105" runat="server" />
  <asp:Localize ID="Localize137" runat="server" />
  <asp:Localize ID="Localize138" runat="server" />
  <asp:Localize ID="Localize139" runat="server" />
  <asp:Localize ID="Localize179" runat="server" />
  <asp:Localize ID="Localize180" runat="server" />
  <asp:Localize ID="Localize181" runat="server" />
  <asp:Localize ID="Localize182" runat="server" />
  <asp:Localize ID="Localize142" runat="server" />
  <asp:Localize ID="Localize183" runat="server" />
  <asp:Localize ID="Localize184" runat="server" />
  <asp:Localize ID="Localize111" runat="server" />
  <asp:Localize ID="Localize112" runat="server" />
  <asp:Localize ID="Localize113" runat="server" />
  <asp:Localize ID="Localize114" runat="server" />
  <asp:Localize ID="Localize115" runat="server" />
  <asp:Localize ID="Localize110" runat="server" />
  <asp:Localize ID="Localize140" runat="server" />
  <asp:Localize ID="Localize141" runat="server" />
  <asp:Localize ID="Localize143" runat="server" />
  <asp:Localize ID="Localize144" runat="server" />
  <asp:Localize ID="Localize145" runat="server" />
  <asp:Localize ID="Localize116" runat="server" />
  <asp:Localize ID="Localize117" runat="server" />
  <asp:Localize ID="Localize118" runat="server" />
  <asp:Localize ID="Localize131" runat="server" />
  <asp:Localize ID="Localize132" runat="server" />
  <asp:Localize ID="Localize133" runat="server" />
  <asp:Localize ID="Localize119" runat="server" />
  <asp:Localize ID="Localize120" runat="server" />
  <asp:Localize ID="Localize125" runat="server" />
  <asp:Localize ID="Localize126" runat="server" />
  <asp:Localize ID="Localize127" runat="server" />
  <asp:Localize ID="Localize128" runat="server" />
  <asp:Localize ID="Localize121" runat="server" />
  <asp:Localize ID="Localize134" runat="server" />
  <asp:Localize ID="Localize135" runat="server" />
  <asp:Localize ID="Localize136" runat="server" />
  <asp:Localize ID="Localize191" runat="server" />
  <asp:Localize ID="Localize192" runat="server" />
  <asp:Localize ID="Localize193" runat="server" />
  <asp:Localize ID="Localize185" runat="server" />
  <asp:Localize ID="Localize197" runat="server" />
  <asp:Localize ID="Localize198" runat="server" />
  <asp:Localize ID="Localize199" runat="server" />
  <asp:Localize ID="Localize204" runat="server" />
  <asp:Localize ID="Localize205" runat="server" />
  <asp:Localize ID="Localize216" runat="server" />
  <asp:Localize ID="Localize210" runat="server" />
  <asp:Localize ID="Localize200" runat="server" />
  <asp:Localize ID="Localize201" runat="server" />
  <asp:Localize ID="Localize202" runat="server" />
  <asp:Localize ID="Localize203" runat="server" />
  <asp:Localize ID="Localize207" runat="server" />
  <asp:Localize ID="Localize208" runat="server" />
  <asp:Localize ID="Localize209" runat="server" />
  <dx:ASPxPopupControl ID="WinMessage" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" />
  <asp:Localize ID="Localize122" runat="server" />
  <asp:Localize ID="Localize123" runat="server" />
  <asp:Localize ID="Localize124" runat="server" />
  <asp:Localize ID="Localize186" runat="server" />
  <asp:Localize ID="Localize187" runat="server" />
</asp:Content>
