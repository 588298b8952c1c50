/*
 * Wraps each COM OnEvent callback from the control's event interface into an argument object
 * holding the event ID, event and source, then passes it to the owning AxPXV_Control's
 * RaiseOnOnEvent, with that control as sender.
 */
namespace AxPDFXEdit {
    public class _IPXV_ControlEvents_OnEventEvent {
        public int nEventID;
        public PDFXEdit.IEvent pEvent;
        public object pFrom;
        public _IPXV_ControlEvents_OnEventEvent(int nEventID, PDFXEdit.IEvent pEvent, object pFrom) {
            this.nEventID = nEventID;
            this.pEvent = pEvent;
            this.pFrom = pFrom;
        }
    }

    /// <summary>
    /// With no class interface generated, COM clients reach this sink only through
    /// _IPXV_ControlEvents.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxPXV_ControlEventMulticaster: PDFXEdit._IPXV_ControlEvents {
        private AxPXV_Control parent;
        public AxPXV_ControlEventMulticaster(AxPXV_Control parent) {
            this.parent = parent;
        }
        /// <summary>
        /// Builds a new argument object for every callback.
        /// </summary>
        public virtual void OnEvent(int nEventID, PDFXEdit.IEvent pEvent, object pFrom) {
            _IPXV_ControlEvents_OnEventEvent e =
            new _IPXV_ControlEvents_OnEventEvent(nEventID, pEvent, pFrom);
            parent.RaiseOnOnEvent(parent, e);
        }
    }

    public delegate void _IPXV_ControlEvents_OnEventEventHandler(object sender,
    AxPDFXEdit._IPXV_ControlEvents_OnEventEvent e);
}
