// Stand-in for Office.Core (the Office host's ribbon types) and the part of the host that loads an add-in's ribbon
// XML and calls its callbacks: no Office here, so a host example or test drives the ribbon through RibbonHost.
using System;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;

namespace Microsoft.Office.Core
{
    public enum MsoTriState { msoTrue = -1, msoFalse = 0, msoCTrue = 1, msoTriStateToggle = -3, msoTriStateMixed = -2 }

    public interface IRibbonExtensibility { string GetCustomUI(string RibbonID); }
    public interface IRibbonUI { void Invalidate(); void InvalidateControl(string ControlID); }
    public interface IRibbonControl { string Id { get; } object Context { get; } string Tag { get; } }

    /// <summary>The host's part of a ribbon: reads the add-in's XML, calls its onLoad, then the callback a control
    /// names when it is clicked (onAction; a repurposed command's onAction gets cancelDefault too).</summary>
    public class RibbonHost : IRibbonUI
    {
        private readonly object addin;
        public XDocument CustomUI { get; private set; }
        public int Invalidated { get; private set; }

        public RibbonHost(IRibbonExtensibility ribbon, string ribbonId)
        {
            addin = ribbon;
            CustomUI = XDocument.Parse(ribbon.GetCustomUI(ribbonId));
            var onLoad = (string)CustomUI.Root.Attribute("onLoad");
            if (onLoad != null) Call(onLoad, this);
        }

        public void Invalidate() { Invalidated++; }
        public void InvalidateControl(string ControlID) { Invalidated++; }

        private XElement Element(string id)
        {
            return CustomUI.Descendants().First(e => (string)e.Attribute("id") == id || (string)e.Attribute("idMso") == id);
        }

        private object Call(string method, params object[] args)
        {
            var m = addin.GetType().GetMethod(method, BindingFlags.Public | BindingFlags.Instance);
            if (m == null) throw new MissingMethodException(addin.GetType().Name, method);
            try { return m.Invoke(addin, args); }
            catch (TargetInvocationException e) { throw e.InnerException; }
        }

        /// <summary>Clicks the control: its onAction callback. Returns cancelDefault for a repurposed command.</summary>
        public bool Click(string id, object context = null)
        {
            var c = new Control(id, context);
            var action = (string)Element(id).Attribute("onAction");
            var m = addin.GetType().GetMethod(action);
            if (m.GetParameters().Length == 2)
            {
                var args = new object[] { c, false };
                try { m.Invoke(addin, args); } catch (TargetInvocationException e) { throw e.InnerException; }
                return (bool)args[1];
            }
            Call(action, c);
            return false;
        }

        /// <summary>The value of a control's get... callback (getEnabled, getVisible), or its fixed attribute.</summary>
        public object Get(string id, string what)
        {
            var el = Element(id);
            var cb = (string)el.Attribute("get" + what);
            if (cb != null) return Call(cb, new Control(id, null));
            var fixedValue = (string)el.Attribute(what.ToLowerInvariant());
            return fixedValue == null ? (object)true : fixedValue == "true";
        }

        private class Control : IRibbonControl
        {
            public Control(string id, object context) { Id = id; Context = context; }
            public string Id { get; private set; }
            public object Context { get; private set; }
            public string Tag { get { return null; } }
        }
    }
}
