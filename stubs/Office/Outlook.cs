// Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook): an Application with one explorer whose
// selection holds the mail items opened from .msg/.eml files (read with the MsgReader package), the inspector a
// mail is opened in, a mail's attachments (SaveAsFile writes the attachment's bytes, Add takes a file) and SaveAs
// writing the mail's file. Nothing else of Outlook is modelled: a mail item is its file.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Microsoft.Office.Interop.Outlook
{
    public enum OlSaveAsType { olTXT = 0, olRTF = 1, olTemplate = 2, olMSG = 3, olDoc = 4, olHTML = 5, olVCard = 6, olVCal = 7, olICal = 8, olMSGUnicode = 9 }

    public delegate void InspectorsEvents_NewInspectorEventHandler(Inspector Inspector);
    public delegate void ExplorerEvents_10_SelectionChangeEventHandler();
    public delegate void ApplicationEvents_11_ItemSendEventHandler(object Item, ref bool Cancel);

    public class Application
    {
        public event ApplicationEvents_11_ItemSendEventHandler ItemSend;
        /// <summary>Raised by a mail's Send; true when a handler cancelled the sending.</summary>
        internal bool Sending(MailItem m)
        {
            bool cancel = false;
            if (ItemSend != null) ItemSend(m, ref cancel);
            return cancel;
        }
        public Application() { Explorer = new Explorer(); Inspectors = new Inspectors(); }
        public string Version { get { return "16.0"; } }
        internal Explorer Explorer { get; private set; }
        public Inspectors Inspectors { get; private set; }
        private Inspector active;
        public Explorer ActiveExplorer() { return Explorer; }
        public Inspector ActiveInspector() { return active; }

        /// <summary>Opens a .msg or .eml file as a mail item and selects it in the explorer.</summary>
        public MailItem OpenMail(string path)
        {
            var m = new MailItem(path) { App = this };
            Explorer.Selection.Set(m);
            return m;
        }
        /// <summary>Opens the mail in an inspector (a read or compose window), as a double click does.</summary>
        public Inspector Display(MailItem m)
        {
            active = new Inspector { CurrentItem = m };
            Inspectors.Opened(active);
            return active;
        }
    }

    public class Inspectors
    {
        public event InspectorsEvents_NewInspectorEventHandler NewInspector;
        internal void Opened(Inspector i) { if (NewInspector != null) NewInspector(i); }
    }

    public class Inspector { public object CurrentItem { get; internal set; } }

    public class Explorer
    {
        public event ExplorerEvents_10_SelectionChangeEventHandler SelectionChange;
        public Explorer() { Selection = new Selection(this); }
        public Selection Selection { get; private set; }
        internal void Changed() { if (SelectionChange != null) SelectionChange(); }
    }

    public class Selection : IEnumerable
    {
        private readonly Explorer owner;
        private readonly List<object> items = new List<object>();
        internal Selection(Explorer e) { owner = e; }
        internal void Set(params object[] o) { items.Clear(); items.AddRange(o); owner.Changed(); }
        public int Count { get { return items.Count; } }
        public object this[object index] { get { return items[Convert.ToInt32(index) - 1]; } }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class MailItem
    {
        private readonly string file;
        public MailItem(string path)
        {
            file = Path.GetFullPath(path);
            Attachments = new Attachments();
            if (Path.GetExtension(path).Equals(".eml", StringComparison.OrdinalIgnoreCase))
            {
                var m = MsgReader.Mime.Message.Load(new FileInfo(file));
                Subject = m.Headers.Subject;
                To = string.Join("; ", m.Headers.To.Select(a => a.Address));
                SenderEmailAddress = m.Headers.From == null ? "" : m.Headers.From.Address;
                SenderName = m.Headers.From == null ? "" : m.Headers.From.DisplayName;
                foreach (var a in m.Attachments) Attachments.Put(a.FileName, a.Body);
            }
            else
            {
                using (var m = new MsgReader.Outlook.Storage.Message(file))
                {
                    Subject = m.Subject;
                    To = m.GetEmailRecipients(MsgReader.Outlook.RecipientType.To, false, false);
                    SenderEmailAddress = m.Sender == null ? "" : m.Sender.Email;
                    SenderName = m.Sender == null ? "" : m.Sender.DisplayName;
                    foreach (var a in m.Attachments.OfType<MsgReader.Outlook.Storage.Attachment>()) Attachments.Put(a.FileName, a.Data);
                }
            }
        }
        internal Application App { get; set; }
        public string Subject { get; set; }
        /// <summary>The recipients' addresses, separated by "; ".</summary>
        public string To { get; set; }
        /// <summary>Sends the mail: the application's ItemSend is raised first (nothing is sent here).</summary>
        public bool Send() { return !App.Sending(this); }
        public string SenderEmailAddress { get; private set; }
        public string SenderName { get; private set; }
        public Attachments Attachments { get; private set; }
        /// <summary>Writes the mail's file to the path.</summary>
        public void SaveAs(string Path, object Type = null) { File.Copy(file, Path, true); }
    }

    public class Attachments : IEnumerable
    {
        private readonly List<Attachment> list = new List<Attachment>();
        internal void Put(string name, byte[] data) { list.Add(new Attachment(name, data)); }
        public int Count { get { return list.Count; } }
        public Attachment this[object index] { get { return list[Convert.ToInt32(index) - 1]; } }
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            var a = new Attachment(System.IO.Path.GetFileName((string)Source), File.ReadAllBytes((string)Source));
            list.Add(a);
            return a;
        }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public class Attachment
    {
        private readonly byte[] data;
        internal Attachment(string name, byte[] bytes) { FileName = name; DisplayName = name; data = bytes; }
        public string FileName { get; private set; }
        public string DisplayName { get; private set; }
        public int Size { get { return data.Length; } }
        public void SaveAsFile(string Path) { File.WriteAllBytes(Path, data); }
    }

    /// <summary>The attachments picked in the reading pane, the context of the attachment context menu.</summary>
    public class AttachmentSelection : IEnumerable
    {
        private readonly List<Attachment> list;
        public AttachmentSelection(params Attachment[] a) { list = a.ToList(); }
        public int Count { get { return list.Count; } }
        public Attachment this[object index] { get { return list[Convert.ToInt32(index) - 1]; } }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }
}

namespace Microsoft.Office.Tools.Outlook
{
    // The VSTO runtime's Outlook half: the add-in base with its form regions (none are declared here).
    public class Factory : Microsoft.Office.Tools.Factory { }
    public interface IFormRegion { }
    public class FormRegionCollectionBase : System.Collections.ObjectModel.ReadOnlyCollection<IFormRegion>
    {
        public FormRegionCollectionBase(IList<IFormRegion> list) : base(list) { }
    }
    public abstract class OutlookAddInBase : AddInBase
    {
        protected OutlookAddInBase(Factory factory, IServiceProvider serviceProvider, string primaryCookie, string identifier)
            : base(factory, serviceProvider, primaryCookie, identifier) { }
        public IList<IFormRegion> GetFormRegions() { return new List<IFormRegion>(); }
        public object GetFormRegions(object windowOrInspector, Type type)
        {
            return Activator.CreateInstance(type, new List<IFormRegion>());
        }
    }
}
