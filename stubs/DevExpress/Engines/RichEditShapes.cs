// Stand-in for DevExpress's rich-text document API: the document's floating shapes (pictures, text boxes), as a list
// that the stand-in documents keep empty (they hold no floating objects).
using System.Collections.Generic;

namespace DevExpress.XtraRichEdit.API.Native
{
    public class Shape { public string Name { get; set; } }
    public class ShapeCollection : List<Shape> { }
}
