namespace EvlaVia
{
    // The audit events (ADDAUDITEVENT's EVENT numbers) and application rights (APPLICATIONRIGHT's RIGHTFLAG) of the
    // web client, numbered as the other parts' copies (009's MainModule, 007's mainModule) number them.
    public enum AuditEvent
    {
        Subsetting = 1, Viewed = 2, Import = 3, Copy = 4, Routed = 5, Renamed = 6, Move = 7, CheckedIn = 8, CheckedOut = 9,
        VersionChanged = 10, ChangeAudit = 11, ProfileChanged = 12, ChangedSecurity = 13, ChangedOwner = 14, Delete = 15,
        Restore = 16, PermanentDeleted = 17, Export = 18, Scan = 19, Overwrite = 20, PrintPreview = 21,
        DocumentNoteChanged = 22, UndoCheckout = 23, Shared = 24, AssignFlag = 25, WFInitiate = 26, WFComplete = 27,
        WFCancel = 28, SharedSpace = 29
    }

    public enum APPRIGHT
    {
        CREATECABINETS = 1, CREATESECTIONS = 2, CREATEPROFILEPROPERTY = 3, SETAUDITSETTINGS = 4, QUERYAUDITTRAIL = 5,
        CUSTOMIZEFLAGS_ICONS = 6, SETTEMPLATE = 7, EMPTYRECYCLEBIN = 8, CREATEPUBLICLINKS = 9, EDITWORKFLOW = 10,
        CREATEFORM = 11, EMAILSENDERJOBREMINDER = 12
    }
}
