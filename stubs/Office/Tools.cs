// Stand-in for the VSTO runtime (Microsoft.Office.Tools): the add-in base class the host loads and starts, its
// factory, custom task panes and the ribbon collection base. The host's part (creating the add-in with its host
// application, starting it, asking for its ribbon) is done by AddInHost here.
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Microsoft.VisualStudio.Tools.Applications.Runtime
{
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class StartupObjectAttribute : Attribute { public StartupObjectAttribute(int index) { } }
}

namespace Microsoft.Office.Tools
{
    public class Factory
    {
        public Ribbon.RibbonFactory GetRibbonFactory() { return new Ribbon.RibbonFactory(); }
        public Excel.Workbook GetVstoObject(Interop.Excel.Workbook workbook) { return new Excel.Workbook(workbook); }
        public CustomTaskPaneCollection CreateCustomTaskPaneCollection(IServiceProvider serviceProvider, object container, string name, string identifier, object owner)
        {
            return new CustomTaskPaneCollection();
        }
    }

    public interface ICachedDataProvider { }
    public class DataHost
    {
        public bool IsCacheInitialized { get { return false; } }
        public void FillCachedData(object o) { }
        public void StartCaching(object o, string name) { }
        public void StopCaching(object o, string name) { }
        public bool IsCached(object o, string name) { return false; }
        public bool NeedsFill(object o, string name) { return false; }
    }

    public abstract class AddInBase : System.ComponentModel.Component, System.ComponentModel.ISupportInitialize
    {
        private readonly IServiceProvider services;
        public event EventHandler Startup;
        public event EventHandler Shutdown;
        protected DataHost DataHost { get { return null; } }

        protected AddInBase(Factory factory, IServiceProvider serviceProvider, string primaryCookie, string identifier)
        {
            services = serviceProvider;
        }

        protected T GetHostItem<T>(Type type, string name) { return (T)services.GetService(type); }
        protected virtual void Initialize() { }
        protected virtual void FinishInitialization() { }
        protected virtual void InitializeDataBindings() { }
        protected virtual void OnStartup() { if (Startup != null) Startup(this, EventArgs.Empty); }
        protected virtual void OnShutdown() { if (Shutdown != null) Shutdown(this, EventArgs.Empty); }
        protected virtual Core.IRibbonExtensibility CreateRibbonExtensibilityObject() { return null; }
        public void BeginInit() { }
        public void EndInit() { }

        // What the host calls on loading an add-in, in the host's order; then it asks for the ribbon.
        internal void HostStart() { Initialize(); InitializeDataBindings(); FinishInitialization(); }
        internal void HostShutdown() { OnShutdown(); }
        internal Core.IRibbonExtensibility HostRibbon() { return CreateRibbonExtensibilityObject(); }
    }

    /// <summary>The host's part of loading an add-in: creates its start class as the host does (with a factory
    /// and the host's application as its service), starts it (Startup) and loads its ribbon.</summary>
    public static class AddInHost
    {
        private class Services : IServiceProvider
        {
            private readonly object app;
            public Services(object application) { app = application; }
            public object GetService(Type t) { return t.IsInstanceOfType(app) ? app : null; }
        }

        public static T Load<T>(object application) where T : AddInBase
        {
            // The add-in's constructor names its host's factory (Outlook's for an Outlook add-in).
            var factory = typeof(T).GetConstructors()[0].GetParameters()[0].ParameterType;
            return (T)Activator.CreateInstance(typeof(T), Activator.CreateInstance(factory), new Services(application));
        }
        public static void Start(AddInBase addin) { addin.HostStart(); }
        public static void Shutdown(AddInBase addin) { addin.HostShutdown(); }
        public static Core.RibbonHost LoadRibbon(AddInBase addin, string ribbonId)
        {
            var r = addin.HostRibbon();
            return r == null ? null : new Core.RibbonHost(r, ribbonId);
        }
    }

    public class CustomTaskPane : IDisposable
    {
        public event EventHandler VisibleChanged;
        public UserControl Control { get; internal set; }
        public string Title { get; internal set; }
        public int Width { get; set; }
        public int Height { get; set; }
        public Core.MsoCTPDockPosition DockPosition { get; set; }
        private bool visible;
        public bool Visible
        {
            get { return visible; }
            // Only stores the flag and raises VisibleChanged; nothing is shown, whereas in VSTO
            // setting it shows or hides the pane in the host's window.
            set { visible = value; if (VisibleChanged != null) VisibleChanged(this, EventArgs.Empty); }
        }
        public object Window { get; internal set; }
        public void Dispose() { if (Control != null) Control.Dispose(); }
    }

    public class CustomTaskPaneCollection : List<CustomTaskPane>, IDisposable
    {
        public CustomTaskPane Add(UserControl control, string title) { return Add(control, title, null); }
        public CustomTaskPane Add(UserControl control, string title, object window)
        {
            var p = new CustomTaskPane { Control = control, Title = title, Window = window };
            base.Add(p);
            return p;
        }
        public void BeginInit() { }
        public void EndInit() { }
        /// <summary>
        /// Does nothing in this stub, so the panes and their controls stay undisposed; VSTO's
        /// collection disposes its panes.
        /// </summary>
        public void Dispose() { }
    }
}

namespace Microsoft.Office.Core
{
    public enum MsoCTPDockPosition { msoCTPDockPositionLeft = 0, msoCTPDockPositionTop = 1, msoCTPDockPositionRight = 2, msoCTPDockPositionBottom = 3, msoCTPDockPositionFloating = 4 }
}

namespace Microsoft.Office.Tools.Ribbon
{
    public class RibbonFactory { }
    public class RibbonCollectionBase
    {
        protected RibbonCollectionBase(RibbonFactory factory) { }
    }
}
