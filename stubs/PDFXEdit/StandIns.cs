// Stand-in for PDF-XChange Editor's objects behind the interop interfaces (documents, pages, file
// names, operations and their parameter cabinets). Each object is a transparent proxy for the
// interface; calls go to the members of the same name on a small handler class here, and a member no
// handler has raises a COMException (E_NOTIMPL). Documents are opened, counted, merged and written
// through PDFsharp.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using PdfSharp.Pdf;
using PdfSharp.Pdf.IO;

namespace PDFXEdit
{
    internal static class StandIn
    {
        public static T Make<T>(object handler) where T : class { return (T)new StandInProxy(typeof(T), handler).GetTransparentProxy(); }

        public static Exception NotDone(string what) { return new COMException(what + ": not done by the PDF-XChange stand-in.", unchecked((int)0x80004001)); }

        // The handler behind a stand-in object, or null for other objects.
        public static object HandlerOf(object o)
        {
            if (o == null || !RemotingServices.IsTransparentProxy(o)) return null;
            var p = RemotingServices.GetRealProxy(o) as StandInProxy;
            return p == null ? null : p.Handler;
        }

        private sealed class StandInProxy : RealProxy, IRemotingTypeInfo
        {
            public readonly object Handler;
            private readonly Type iface;

            public StandInProxy(Type iface, object handler) : base(iface) { this.iface = iface; Handler = handler; }

            public string TypeName { get { return iface.FullName; } set { } }

            // Casting among the interop interfaces is left to the handler's calls, as with COM's
            // QueryInterface on one object.
            public bool CanCastTo(Type fromType, object o) { return fromType.IsInterface; }

            /// <summary>
            /// A call is matched to a handler method by name and argument count, falling back to a
            /// method with fewer parameters, whose extra arguments are dropped. The ReturnMessage
            /// carries no out arguments, so out and ref parameters are not written back as they
            /// would be through COM.
            /// </summary>
            public override IMessage Invoke(IMessage msg)
            {
                var call = (IMethodCallMessage)msg;
                try
                {
                    var m = Handler.GetType().GetMethods(BindingFlags.Public | BindingFlags.Instance)
                        .FirstOrDefault(x => x.Name == call.MethodName && x.GetParameters().Length == call.ArgCount)
                        ?? Handler.GetType().GetMethods(BindingFlags.Public | BindingFlags.Instance).FirstOrDefault(x => x.Name == call.MethodName && x.GetParameters().Length <= call.ArgCount);
                    if (m == null)
                    {
                        if (call.MethodName == "GetType" || call.MethodName == "GetHashCode" || call.MethodName == "Equals" || call.MethodName == "ToString")
                            return new ReturnMessage(call.MethodBase.Invoke(Handler, call.Args), null, 0, call.LogicalCallContext, call);
                        throw NotDone(iface.Name + "." + call.MethodName);
                    }
                    var args = call.Args.Take(m.GetParameters().Length).ToArray();
                    var ret = m.Invoke(Handler, args);
                    var rt = ((MethodInfo)call.MethodBase).ReturnType;
                    if (rt == typeof(void)) ret = null;
                    else if (ret != null && rt.IsPrimitive && ret.GetType() != rt) ret = Convert.ChangeType(ret, rt);
                    return new ReturnMessage(ret, null, 0, call.LogicalCallContext, call);
                }
                catch (TargetInvocationException e) { return new ReturnMessage(e.InnerException, call); }
                catch (Exception e) { return new ReturnMessage(e, call); }
            }
        }
    }

    internal sealed class StringHandler
    {
        public string Value = "";
        public string get_Value() { return Value; }
        public void set_Value(string v) { Value = v ?? ""; }
        public bool get_IsEmpty() { return Value.Length == 0; }
        public void Empty() { Value = ""; }
    }

    // ---- file system: names are paths ----

    internal sealed class AfsInstHandler
    {
        public IAFS_FileSys get_DefaultFileSys() { return StandIn.Make<IAFS_FileSys>(new FileSysHandler()); }
    }

    internal sealed class FileSysHandler
    {
        public IAFS_Name StringToName(string sName, int nFlags, IAFS_Name pBaseName)
        {
            var baseName = StandIn.HandlerOf(pBaseName) as NameHandler;
            string path = baseName != null && !Path.IsPathRooted(sName ?? "") ? Path.Combine(baseName.Path, sName ?? "") : sName;
            return StandIn.Make<IAFS_Name>(new NameHandler { Path = path });
        }
    }

    internal sealed class NameHandler
    {
        public string Path;
        public string FileSysName() { return Path; }
        public override string ToString() { return Path; }
    }

    internal sealed class AuxInstHandler
    {
        public string FormatHRESULT(int hr, uint nFlags)
        {
            var e = Marshal.GetExceptionForHR(hr);
            return string.Format("0x{0:X8}: {1}", hr, e == null ? "no error" : e.Message);
        }
    }

    // ---- documents ----

    internal sealed class PxcInstHandler
    {
        public IPXC_Document OpenDocumentFromFile(string lpszFileName, object pAuthCallback, object pProgressMon, uint nFlags, uint nRestrictPerms)
        {
            return DocumentHandler.Open(lpszFileName);
        }

        public IPXC_Document OpenDocumentFrom(object pSrc, object pAuthCallback, object pProgressMon, uint nFlags, uint nRestrictPerms)
        {
            var name = StandIn.HandlerOf(pSrc) as NameHandler;
            if (name == null) throw StandIn.NotDone("IPXC_Inst.OpenDocumentFrom (a source other than a file name)");
            return DocumentHandler.Open(name.Path);
        }
    }

    internal sealed class DocumentHandler
    {
        public PdfDocument Pdf;
        public string Path;

        /// <summary>
        /// Opening goes through PDFsharp in Modify mode on an in-memory copy of the file's bytes,
        /// so a file PDFsharp cannot read fails here even where the editor could open it. The
        /// authentication callback, progress monitor, flags and permission limits given to the
        /// PxcInstHandler open methods are dropped before this point.
        /// </summary>
        public static IPXC_Document Open(string path)
        {
            if (!File.Exists(path)) throw new COMException("File not found: " + path, unchecked((int)0x80070002));
            PdfDocument pdf;
            try { pdf = PdfReader.Open(new MemoryStream(File.ReadAllBytes(path)), PdfDocumentOpenMode.Modify); }
            catch (Exception e) { throw new COMException("Not a PDF document the stand-in can open: " + e.Message, unchecked((int)0x80004005)); }
            return StandIn.Make<IPXC_Document>(new DocumentHandler { Pdf = pdf, Path = path });
        }

        public IPXC_Pages get_Pages() { return StandIn.Make<IPXC_Pages>(new PagesHandler { Doc = this }); }
        public IPXC_DocumentInfo get_Info() { return StandIn.Make<IPXC_DocumentInfo>(new InfoHandler { Doc = this }); }

        /// <summary>
        /// The progress argument and the flags are ignored. PDFsharp's Save writes the file, and
        /// later writes go to the new path.
        /// </summary>
        public void WriteToFile(string sDestFileName, object pProgress, uint nFlags) { Pdf.Save(sDestFileName); Path = sDestFileName; }

        public void WriteTo(object pDest, object pProgress, uint nFlags)
        {
            var name = StandIn.HandlerOf(pDest) as NameHandler;
            if (name == null) throw StandIn.NotDone("IPXC_Document.WriteTo (a destination other than a file name)");
            WriteToFile(name.Path, pProgress, nFlags);
        }

        public void Close(uint nFlags) { if (Pdf != null) { Pdf.Dispose(); Pdf = null; } }
    }

    internal sealed class PagesHandler
    {
        public DocumentHandler Doc;
        public uint get_Count() { return (uint)Doc.Pdf.PageCount; }

        public IPXC_Page get_Item(uint nIndex)
        {
            if (nIndex >= Doc.Pdf.PageCount) throw new COMException("Page index out of range.", unchecked((int)0x80070057));
            return StandIn.Make<IPXC_Page>(new PageHandler { Page = Doc.Pdf.Pages[(int)nIndex] });
        }
    }

    internal sealed class PageHandler { public PdfPage Page; }

    internal sealed class InfoHandler
    {
        public DocumentHandler Doc;
        private static readonly string[] keys = { "/Title", "/Author", "/Subject", "/Keywords", "/Creator", "/Producer", "/CreationDate", "/ModDate" };
        public string get_Item(PXC_DocumentInfoKey nKey) { return Doc.Pdf.Info.Elements.GetString(keys[(int)nKey]); }
        public void set_Item(PXC_DocumentInfoKey nKey, string value) { Doc.Pdf.Info.Elements.SetString(keys[(int)nKey], value ?? ""); }
    }

    // ---- operations and their parameter cabinets ----

    internal sealed class CabNodeHandler
    {
        public object Value;
        public readonly Dictionary<string, CoAUX_Cab> Children = new Dictionary<string, CoAUX_Cab>(StringComparer.OrdinalIgnoreCase);

        public CoAUX_Cab get_Item(object itemIdentity, CabDataTypeID nType)
        {
            string key = Convert.ToString(itemIdentity, System.Globalization.CultureInfo.InvariantCulture) ?? "";
            CoAUX_Cab node;
            if (!Children.TryGetValue(key, out node)) { node = StandIn.Make<CoAUX_Cab>(new CabNodeHandler()); Children[key] = node; }
            return node;
        }

        public object get_v() { return Value; }
        public void set_v(object value) { Value = value; }
        public object get_Unknown() { return Value; }
        public void set_Unknown(object value) { Value = value; }

        // A value stored under a dotted path ("PagesRange.Text").
        public object At(string path)
        {
            var n = this;
            foreach (var part in path.Split('.'))
            {
                CoAUX_Cab child;
                if (!n.Children.TryGetValue(part, out child)) { if (path.Contains(".") && n.Children.TryGetValue(path, out child)) return ((CabNodeHandler)StandIn.HandlerOf(child)).Value; return null; }
                n = (CabNodeHandler)StandIn.HandlerOf(child);
            }
            return n.Value;
        }
    }

    internal sealed class CabHandler
    {
        public readonly CabNodeHandler RootNode = new CabNodeHandler();
        private ICabNode root;
        public ICabNode get_Root() { return root ?? (root = StandIn.Make<CoAUX_Cab>(RootNode)); }
    }

    internal sealed class OperationHandler
    {
        private readonly string name;
        private readonly CabHandler cab = new CabHandler();
        private ICab parameters;

        public OperationHandler(string name) { this.name = name; }

        public ICab get_Params() { return parameters ?? (parameters = StandIn.Make<ICab>(cab)); }

        /// <summary>
        /// Only the insert-pages operation does any work here; every other operation name raises
        /// the not-done COMException.
        /// </summary>
        public void Do(int nFlags)
        {
            if (name == "op.document.insertPages") { InsertPages(); return; }
            throw StandIn.NotDone("operation " + name);
        }

        // Inserts the pages of Options.Src (a file name) into Input (a document), Before or After the
        // zero-based Options.Position, taking Options.PagesRange.Text ("1-5, 7") or all pages.
        private void InsertPages()
        {
            var root = cab.RootNode;
            var target = Document(root.At("Input"));
            var src = StandIn.HandlerOf(root.At("Options.Src")) as NameHandler;
            if (target == null || src == null) throw new COMException("insertPages needs an input document and a source file.", unchecked((int)0x80070057));
            using (var from = PdfReader.Open(src.Path, PdfDocumentOpenMode.Import))
            {
                int pos = Convert.ToInt32(root.At("Options.Position") ?? 0);
                bool before = string.Equals(Convert.ToString(root.At("Options.Location")), "Before", StringComparison.OrdinalIgnoreCase);
                int at = Math.Max(0, Math.Min(target.Pdf.PageCount, before ? pos : pos + 1));
                var range = Convert.ToString(root.At("Options.PagesRange.Text"));
                foreach (int p in Pages(range, from.PageCount))
                    target.Pdf.Pages.Insert(at++, from.Pages[p]);
            }
        }

        private static DocumentHandler Document(object input)
        {
            var h = StandIn.HandlerOf(input);
            if (h is DocumentHandler) return (DocumentHandler)h;
            var v = input as IPXV_Document;
            return v == null ? null : StandIn.HandlerOf(v.CoreDoc) as DocumentHandler;
        }

        private static IEnumerable<int> Pages(string range, int count)
        {
            if (string.IsNullOrWhiteSpace(range)) { for (int i = 0; i < count; i++) yield return i; yield break; }
            foreach (var part in range.Split(','))
            {
                var ends = part.Split('-');
                int a, b;
                if (!int.TryParse(ends[0].Trim(), out a)) continue;
                if (ends.Length < 2 || !int.TryParse(ends[1].Trim(), out b)) b = a;
                for (int i = Math.Max(1, a); i <= Math.Min(count, b); i++) yield return i - 1;
            }
        }
    }
}
