// Stand-in for DevExpress's WinForms library: DevExpress.Drawing paper kinds.
namespace DevExpress.Drawing.Printing
{
    public enum DXPaperKind { Custom = 0, Letter = 1, Legal = 5, A3 = 8, A4 = 9, A5 = 11 }
}
