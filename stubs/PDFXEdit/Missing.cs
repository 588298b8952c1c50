// Stand-in for PDF-XChange Editor's interop types (Interop.PDFXEdit) that 026_PDFXEdit names but does
// not hold: interfaces the suite never calls into (declared without members), enumerations (with the
// members that are named), compiled into 026's assembly. The structures are in Structs.cs, the types the
// suite calls (PXV_Inst, IOperation, IAFS_FileSys, IPXC_Pages, ...) in Interop.cs.
namespace PDFXEdit
{
    /// <summary>
    /// These interfaces declare no members, so code compiled against this stub cannot call anything
    /// on them, unlike the interop assembly, where each one carries the editor's methods and
    /// properties.
    /// </summary>
    public interface IAFS_File { }
    public interface IAFS_FileCachesMap { }
    public interface IAFS_FileInfo { }
    public interface ICabDataProvider { }
    public interface IMemBlock { }
    public interface IMoniker { }
    public interface INumArray { }
    public interface IObjCollection { }
    public interface IPXC_DocumentProps { }
    public interface IPXC_DrawTextCallbacks { }
    public interface IPXC_EState { }
    public interface IPXC_EmbeddedFileStream { }
    public interface IPXC_GoToETargetPath { }
    public interface IPXC_GradientStops { }
    public interface IPXC_HeaderAndFooterParams { }
    public interface IPXC_Image { }
    public interface IPXC_NameTree { }
    public interface IPXC_NumberFormatArray { }
    public interface IPXC_OCContext { }
    public interface IPXC_OCG { }
    public interface IPXC_PageText { }
    public interface IPXC_PagesOverlayInfo { }
    public interface IPXC_ParaFormat { }
    public interface IPXC_TState { }
    public interface IPXC_TabStopFormat { }
    public interface IPXC_TextTabStops { }
    public interface IPXC_Transition { }
    public interface IPXC_UndoRedoData { }
    public interface IPXC_WatermarkParams { }
    public interface IPXC_XForm { }
    public interface IPXC_XGroup { }
    public interface IPXC_XMPMetadata { }
    public interface IPXS_CryptInterface { }
    public interface IPXV_AttachmentsView { }
    public interface IPXV_FileNamesProvider { }
    public interface IPXV_FormFieldsList { }
    public interface IPXV_FormatConverter { }
    public interface IPXV_MacroHelper { }
    public interface IPXV_MainFrame { }
    public interface IPXV_MainView { }
    public interface IPXV_OpenFilesDlgRes { }
    public interface IPXV_OperationsCreator { }
    public interface IPXV_PDFNamedDestsView { }
    public interface IPXV_PageIndexesList { }
    public interface IPXV_Plugin { }
    public interface IPXV_PresetsButton { }
    public interface IPXV_PresetsIoCallbacks { }
    public interface IPXV_PresetsListCallbacks { }
    public interface IPXV_RangeCtl { }
    public interface IPXV_SaveFileDlgRes { }
    public interface IUIX_Brush { }
    public interface IUIX_Button { }
    public interface IUIX_CharFormat { }
    public interface IUIX_Cmd { }
    public interface IUIX_CmdAccelTargetCallback { }

    /// <summary>
    /// These enumerations hold no members, or only the one named, while the interop assembly gives
    /// each its full set of values; casting any other number to one of them still compiles here.
    /// </summary>
    public enum IXC_MemoryType { }
    public enum IXC_MosaicType { }
    public enum IXC_PageFormat { }
    public enum IXC_PageSwappingMode { }
    public enum IXC_ScaleMethod { }
    public enum IXC_Shear { }
    public enum IXC_StandardMatrixfilters { }
    public enum IXC_SwapChannels { }
    public enum LogMsgType { }
    public enum MeasureUnit { }
    public enum PXC_AnnotAppType { }
    public enum PXC_AnnotCaretSymbol { }
    public enum PXC_AnnotFeature { }
    public enum PXC_AnnotHighlightMode { }
    public enum PXC_AnnotLineEndingStyle { }
    public enum PXC_AnnotVisibility { }
    public enum PXC_BackgroundType { }
    public enum PXC_BlendMode { }
    public enum PXC_BookmarkStyle { }
    public enum PXC_BoxType { }
    public enum PXC_CIType { }
    public enum PXC_CI_PathCommands { }
    public enum PXC_CollectionFieldType { }
    public enum PXC_ColorSampleType { }
    public enum PXC_ColorSpaceType { }
    public enum PXC_ContentAccessMode { CAccessMode_Readonly = 0 }
    public enum PXC_DocModifyType { }
    public enum PXC_DocumentMetaOper { }
    public enum PXC_DrawFormat { }
    public enum PXC_FillRule { }
    public enum PXC_FontPolicy { FontPolicy_Auto = 0 }
    public enum PXC_FontType { }
    public enum PXC_FormFieldType { }
    public enum PXC_FunctionType { }
    public enum PXC_GCHTextType { }
    public enum PXC_ImgMemType { }
    public enum PXC_LineCap { }
    public enum PXC_LineJoin { }
    public enum PXC_MeasureCoordinateSystem { }
    public enum PXC_MeasureType { }
    public enum PXC_OCMDVisibilityPolicy { }
    public enum PXC_OCOrderElementType { }
    public enum PXC_PDFFormType { }
    public enum PXC_PageTabOrder { }
    public enum PXC_PagesLayout { }
}
