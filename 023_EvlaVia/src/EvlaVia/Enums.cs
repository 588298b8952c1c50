/*
 * Shared enumerations, a property contract and an alert record for EvlaVia tasks, OCR states,
 * viewers, certification, access rights, workflow documents and vault dialogs; apart from
 * IProperty and TaskAlert, every type here holds only named constants.
 */
namespace EvlaVia
{
    using JalraVex;

    public interface IProperty
    {
        bool Enable { get; set; }
    }

    public enum SystemTaskEvent
    {
        Forward,
        DocumentAdded,
        DocumentDeleted,
        MarkDone,
        MarkUndone,
        ChangePriority,
        FileTask,
        unFileTask,
        DueDateChanged,
        TitleChanged
    }
    public enum TaskType
    {
        newTask,
        ChangeStatus,
        ChangePriority,
        ChangeTask,
        AddNotes,
        TaskForwarded,
        DueDateChanged,
        NewForwardedTask,
        /// <summary>
        /// Updated is an alias with the same value as ChangeTask (3), so the two compare equal and
        /// turning the value back into text gives one name for both.
        /// </summary>
        Updated = ChangeTask
    }
    public struct TaskAlert
    {
        public string TaskID;
        public string TaskTitle;
        /// <summary>
        /// As a short, the count cannot go above 32767.
        /// </summary>
        public short TaskCount;
        public string TaskContent;
    }

    public enum AuditAccess 
    { 
        Access, 
        Denied 
    }

    /// <summary>
    /// Holds the OCR type of the file,
    /// </summary>
    public enum OCR
    {
        NotdoOCRScan,
        Scan,
        NotdoOCRImport,
        Import,
        TextBase,
        ReOCR,
        Failure,
        OCRed,
        Unavailable,
        OtherThanPDF,
        /// <summary>
        /// DigiSign is a member of its own after Processing, with value 11.
        /// </summary>
        Processing,DigiSign
    }
    /// <summary>
    /// None shares value 0 with Unknown, which is also what an uninitialized ViewerType holds.
    /// </summary>
    public enum ViewerType { Unknown, RTF, SpreadSheet, PDF, Email, None = Unknown }
    public enum CertifyMethod
    {
        CertificateNotUsed=-1,
        AnnotationsAndFormFilling = 0,
        FormFilling = 1,
        NoChangesAllowed = 2,
    }

    public enum RIGHT
    {
        /// <summary>
        /// Numbering starts at 1, so default(RIGHT), which is 0, matches no named right.
        /// </summary>
        LIST = 1,
        PREVIEW = 2,
        READ = 3,
        NEWFILE = 4,
        CREATEVERSION = 5,
        UNDOCHECKOUT = 6,
        OVERWRITEANDDELETE = 7,
        CHANGESECURITY = 8,
        CHANGEOWNER = 9,
        NEWFOLDER = 10,
        EXPORT = 11,
        SETAVAILABLEPROFILE = 12
    }
    public enum WFDocType
    {
        WorkflowDocument, ReferenceDocument, AttachedDocument, CopyToMoveToFolder,FolderTrigger,BackToBackTrigger
    }
    public enum openvaultfilter
    {
        SHOWALL, ALL, TEXT, PDF, IMAGE, DOCS, EMAIL, WEB
    }
    public enum openvaultmode
    {folder=1,file=2,filefolder=3}
    public enum DuplicateDecision
    {
        /// <summary>
        /// Starting at 1 makes YESTOALL, NO and CANCEL 2, 3 and 4, and leaves the default 0
        /// unnamed.
        /// </summary>
        YES=1,YESTOALL,NO,CANCEL
    }
}
