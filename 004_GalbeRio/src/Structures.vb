''' <summary>
''' Two plain value-type records of user settings, one public field per setting, mostly strings with
''' some Booleans. Many field names match, ignoring case, the tag keys that XMLFlags.DefaultEntry
''' seeds with defaults, for example ALTERNATEROW and alternaterow, or SKIN and Skin. Because both
''' are structures, assigning one to another variable copies every field, so changing a copy leaves
''' the original as it was. A newly declared instance holds Nothing in every String field and False
''' in every Boolean field.
''' </summary>
Public Structure DVVariables
    ''' <summary>
    ''' The XMLFlags defaults store alternaterow as the text False and colorOddrows as True, but
    ''' here both are Booleans rather than strings.
    ''' </summary>
    Public ALTERNATEROW As Boolean
    Public COLORODDROWS As Boolean

    ''' <summary>
    ''' The XMLFlags default for this setting is the text NULL, which XMLFlags.getXml returns as an
    ''' empty string.
    ''' </summary>
    Public APPLICATIONCLOSETIME As String
    Public DONOTPOPUPREMINDER As String
    Public DONOTNOTIFYTASK As String
    Public DONOTSHOWMAINTASK As String
    ''' <summary>
    ''' The XMLFlags default is the text 7, so numeric settings like this one stay strings and must
    ''' be parsed where they are used.
    ''' </summary>
    Public FILETASKDURATION As String
    Public TASKUSERS As String

    ''' <summary>
    ''' The XMLFlags default is -1, stored as text.
    ''' </summary>
    Public BURNINGDEVICE As String
    Public CDWRITESPEED As String
    Public DVDWRITESPEED As String
    Public VERIFYDATA As String
    Public SHOWCDFORM As String

    Public SHOWNOTE As Boolean
    Public SHOWTASK As Boolean
    Public SHOWPROFILE As Boolean

    ''' <summary>
    ''' The XMLFlags default is the comma-separated list 0,0,0,0,0. ColumnWidth and spcLeftRight
    ''' below likewise default to comma lists, of eight and two numbers.
    ''' </summary>
    Public MAINWINSIZE As String
    Public COLUMNWIDTH As String
    Public SPCLEFTRIGHT As String
    Public REMPASS As String

    Public PREVIEWSIZE As String
    Public PRINTOPTIONS As String
    Public PDFEDITORSIZE As String
    Public PDFVIEWTHUMBNAIL As String

    Public PDFVIEWPROFILE As String
    Public PDFEDITPROFILE As String

    ''' <summary>
    ''' The XMLFlags default joins the Desktop and Personal folder paths with a question mark, so
    ''' this one string carries two paths.
    ''' </summary>
    Public EXPORTLOC As String
    Public DROPFOLDER As Boolean
    Public DROPLOC As String
    Public SORTBY As String

    Public DEFAULTVIEW As String
    Public DEFAULTSIZE As String
    Public DEFAULTSORTBY As String

    Public SRCHPROF As String
    Public SRCHTXT As String
    Public SRCHCNTNT As String

    Public SHOWBTMPNL As Boolean

    Public SYSIDLE As Boolean
    Public IDLEINTERVAL As String

    Public WATCHFOLDERFILLINGSIZE As String

    Public TASKINSORT As String
    Public TASKOUTSORT As String
    Public TASKPERSONALSORT As String

    Public IMPORT_SIZE As String
    Public FILINGAREA_LEFT As String
    Public FILINGAREA_RIGHT As String
    Public PDFVIEWZOOM As String
    Public FILESEARCH As String
    Public PDFVIEWFIT As String

    Public SORT_WFMANAGE As String
    Public SORT_WFPARTBYME As String
    Public SORT_WFMYWORK As String

    Public GVWFDETAILS_COLUMNS As String
    Public GVWF_COLUMNS As String

    Public SORT_FILLINGAREA As String

    Public HTWF_COLUMNS As String
    Public HTWFMAIN_COLUMNS As String

    Public DVWF_MASTERCOLUMN As String
    Public DVWF_DETAILEDCOLUMN As String

    Public WF_HISTORYSIZE As String
    Public WF_HISTORYCOLUMNS As String

    Public WF_MOREHISTORYSIZE As String

    Public IMGEDITOR_SIZE As String
    Public IMGEDITOR_LOC As String
    Public MOUSEWHEELMODE_IMGEDITOR As String
    Public IMGEDITOR_EDGFILLUP As String

    Public IMGEDITOR_EDGFILLUP_CLR As String
    Public EXPANDNEWCAB As Boolean
    Public STARTDOCS As Boolean
    Public SHOWIMAGE As String

    Public SHOWSTATUSBAR As String
    Public SHOWTOOLBAR As String
    Public SHOWDOCVIEWER As Boolean
    Public RIGHTPANELCONTROLSIZE As String

    Public HOTKEY As String

    Public DIGSIGN_MOUSEMODE As String
    Public DIGSIGN_VIEWFIT As String
    Public DIGSIGN_SIGNID As String
    Public DIGSIGN_SIZE As String
    Public PDFVIEWSIGNATURE As String
    Public SIGNDOCU_SIGNATURE As String
End Structure
''' <summary>
''' Only MMFVariables carries Serializable, so only it, and not DVVariables, can be handled by
''' runtime serializers that require that attribute.
''' </summary>
<Serializable()> _
Public Structure MMFVariables
    Public ONDBLCLICKCHECKOUTFILE As String

    Public SCANNERSIZE As String
    Public SCANSETTINGID As String
    Public SCANTYPE As String
    Public WIA As String

    Public OCRLANG As String
    Public SCANNER_RIGHTPANEL_WD As String
    Public SCANNER_LEFTPANEL_WD As String
    Public SCAN_THUMBNAILSIZE As String
    Public FOLDERSEARCH As String

    Public ACTIVETABTAG As String
    Public CHECKOUTPATH As String
    Public SKIN As String
    Public CHECKOUTFILEOPEN As Boolean

    Public SUBFOLDERFILECHECKOUT As String
    Public SHOWCHECKOUTFORM As String
    Public DEFAULTAPPLICATION As String
    Public USEDVPDFEDITOR As Boolean
    Public NEWVERSION As Boolean
    Public DELCHECKINFILE As Boolean
    Public KEEPCHECKOUT As Boolean
    Public SUBFOLDERFILECHECKIN As Boolean
    ''' <summary>
    ''' XMLFlags.editXml can append to the shortcut tag after an @ separator instead of replacing
    ''' it, so the stored value may hold several entries, such as DV@AB.
    ''' </summary>
    Public SHORTCUT As String
    ''' <summary>
    ''' The XMLFlags default is the current user's Desktop path, read each time the defaults are
    ''' rebuilt.
    ''' </summary>
    Public OPDEFAULTLOC As String
    Public IMPORTDELETESOURCE As Boolean
    Public IMPORTKEEPSYSDATE As Boolean
    Public OP_LOOKIN As String
    Public OP_SEARCHFOR As String
    Public OP_FOLDERSEARCH As String
    Public USEDVPDFVIEW As Boolean
    Public USEDVPDFVIEWIMAGE As Boolean
    Public FILENAME As String
    Public EMAILWITHATTACHMENT As Boolean
    Public ATTACHMENTFILTER As String
    Public ATTACHMENTCHECKED As Boolean
    Public TEMPLOCATION As String

    'Mouse Wheel Mode
    Public MOUSEWHEELMODE_IMPORT As String
    Public MOUSEWHEELMODE_SCAN As String
    Public MOUSEWHEELMODE_PREVIEW As String
    Public MOUSEWHEELMODE_FILLINGAREA As String
    Public SCAN_EDGFILLUP As String
    Public SCAN_EDGFILLUP_CLR As String
    Public WORDRIGHTTASKPANEL As String

End Structure
