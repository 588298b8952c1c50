// Stand-in for DevExpress's WinForms library: the XtraBars.Controls namespace that 017 imports.
namespace DevExpress.XtraBars.Controls
{
    public class CustomControl : System.Windows.Forms.Control { }
}
