namespace EvlaVia {

    public partial class ModalUpdateProgress
    {
        protected global::System.Web.UI.ScriptManagerProxy ScriptManagerProxy1;
    }
}
