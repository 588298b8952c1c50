// Stand-in for DevExpress's WinForms library: the spreadsheet editor's bar and ribbon items.
using DevExpress.XtraBars;
using DevExpress.XtraBars.Ribbon;

namespace DevExpress.XtraSpreadsheet.UI
{
    /// <summary>
    /// These items add nothing to their bases: unlike DevExpress's, none is bound to a spreadsheet
    /// command, so clicking one runs nothing.
    /// </summary>
    public class SpreadsheetCommandBarButtonItem : BarButtonItem { }
    public class SpreadsheetCommandBarCheckItem : BarCheckItem { }
    public class SpreadsheetCommandBarSubItem : BarSubItem { }
    public class SpreadsheetCommandBarButtonGalleryDropDownItem : BarButtonItem { }
    public class PageSetupPaperKindItem : BarSubItem { }
    public class DefinedNameListItem : BarSubItem { }
    public class FunctionsFinancialItem : SpreadsheetCommandBarSubItem { }
    public class FunctionsLogicalItem : SpreadsheetCommandBarSubItem { }
    public class FunctionsTextItem : SpreadsheetCommandBarSubItem { }
    public class FunctionsDateAndTimeItem : SpreadsheetCommandBarSubItem { }
    public class FunctionsLookupAndReferenceItem : SpreadsheetCommandBarSubItem { }
    public class FunctionsMathAndTrigonometryItem : SpreadsheetCommandBarSubItem { }
    public class FunctionsStatisticalItem : SpreadsheetCommandBarSubItem { }
    public class FunctionsEngineeringItem : SpreadsheetCommandBarSubItem { }
    public class FunctionsInformationItem : SpreadsheetCommandBarSubItem { }
    public class FunctionsCompatibilityItem : SpreadsheetCommandBarSubItem { }
    public class FunctionsWebItem : SpreadsheetCommandBarSubItem { }
    public class HomeRibbonPage : RibbonPage { }
}
