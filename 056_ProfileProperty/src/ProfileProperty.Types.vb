' Delegates fix the signatures of the events the control raises. Audit_Event_Args carries the item
' ID and audit text out of save_Property. The enums give fixed numbers to filling modes, rights
' and OCR states. Several OCRProf names share one number, so code that compares by value treats
' those aliases as the same state.
Imports DevExpress.XtraGrid.Columns

' The control's own enums, event arguments and event delegates, which its members and hosts name
' as ProfileProperty.X.
Partial Public Class ProfileProperty

    Public Enum FillingMode
        Manual = 0
        Auto = 1
        ByFile = 2
        ExcludeName = 3
        Word = 4
    End Enum

    ''' <summary>
    ''' Each value is set explicitly, so adding or reordering members leaves every existing number
    ''' unchanged.
    ''' </summary>
    Public Enum APPRIGHT
        CREATECABINETS = 1
        CREATESECTIONS = 2
        CREATEPROFILEPROPERTY = 3
        SETAUDITSETTINGS = 4
        QUERYAUDITTRAIL = 5
        CUSTOMIZEFLAGS_ICONS = 6
        SETTEMPLATE = 7
        EMPTYRECYCLEBIN = 8
        CREATEPUBLICLINKS = 9
        CREATEWORKFLOW = 10
        CREATEFORM = 11
    End Enum

    Public Enum RIGHTS
        LIST = 1
        PREVIEW = 2
        READ = 3
        NEWFILE = 4
        CREATEVERSION = 5
        UNDOCHECKOUT = 6
        OVERWRITEANDDELETE = 7
        CHANGESECURITY = 8
        CHANGEOWNER = 9
        NEWFOLDER = 10
        EXPORT = 11
        SETAVAILABLEPROFILE = 12
    End Enum

    ''' <summary>OCR state stored in the OCR column of the file details: the client's OCR enum (009 MainModule).</summary>
    Public Enum OCRProf
        NotdoOCRScan = 0
        Scan = 1
        NotdoOCRImport = 2
        Import = 3
        TextBase = 4
        ReOCR = 5
        Failure = 6
        OCRed = 7
        Unavailable = 8
        OtherThanPDF = 9
        Processing = 10
        ' names the import dialog (009) gives these states
        All = Import
        ProfileDefault = Import
        STD_OCR = Import
        AddNewProfile = Import
        OnlyDocSearch = NotdoOCRImport
        _OCRNO = NotdoOCRImport
        IgnoreExistingText = NotdoOCRImport
        MoveProfile = NotdoOCRImport
        Preserve = NotdoOCRImport
        none = OtherThanPDF
        NoOCRNoDirectText = OtherThanPDF
        EditProfile = OtherThanPDF
        ' names the scanning station (013) gives these states: a scan left without OCR, a scan to be OCRed, an import
        OFF = NotdoOCRScan
        NO = NotdoOCRScan
        No_OCR = NotdoOCRScan
        EnableOCR = Scan
        Manual = Scan
        FromImport = Import
    End Enum

    Public Enum AuditEvent
        ProfileChanged = 12
    End Enum

    Public Enum AuditAccess
        Access = 0
    End Enum

    ''' <summary>
    ''' save_Property fills fid with the last path segment of the item ID and AuditLog with the text
    ''' from SetAuditTrail. It raises the event only when that text is not empty.
    ''' </summary>
    Public Class Audit_Event_Args
        Public fid As String
        Public AuditLog As String
    End Class

    Public Delegate Sub AuditTrailProfilePropertyEventHandler(ByVal e As Audit_Event_Args)
    ''' <summary>
    ''' Raised only at the end of a full save, with the last path segment of the item ID and dtProp
    ''' itself, its ADD/MINUS columns included.
    ''' </summary>
    Public Delegate Sub SavePropertyColumnsEventHandler(ByVal fid As String, ByVal dt As DataTable)
    Public Delegate Sub CreateProfile_linkClickedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub gridprofile_mouseupEventHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Delegate Sub gridProfile_KeyUpEventHandler(ByVal sender As Object, ByVal e As KeyEventArgs)
    Public Delegate Sub ControlDoubleClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub RefreshGridEventHandler(ByVal fid As String)
    Public Delegate Sub btnFavProfile_clickedEventHandler(ByVal dt As DataTable)
    Public Delegate Sub PropValChangedEventHandler(ByVal irow As Integer, ByVal col As GridColumn, ByVal value As Object)
    Public Delegate Sub ProfileChangedEventHandler(ByVal value As Object)
    Public Delegate Sub lostFocus_ProfileEventHandler()
    Public Delegate Sub gotfocus_profileEventHandler(ByVal sender As Object)

End Class
