' Holds the shared enumerations for application, folder and retention rights, audit events, OCR
' states, footers and connection modes, along with the Terminal Services enumerations and
' structures. fillproperties copies the stored property values of one file into the FILEPROPERTIES
' table of dsFile, tagged with a new file path. The two dialog helpers show a modal form and
' return its DialogResult, turning any exception into Cancel. setSpellCheckProperties configures a
' spell checker to check as the user types.
Option Explicit On
Option Strict On
Imports System.Data.SqlClient
Imports System.Security.AccessControl
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSpellChecker
Imports System.Globalization

Partial Public Module MainModule
    Private Delegate Sub DISPLAY()
    'Application Rights----start
    'Application Rights----start
    Public Enum APPRIGHT
        ''' <summary>
        ''' Values start at 1, so 0 is not a defined application right.
        ''' </summary>
        CREATECABINETS = 1 'Create cabinet
        CREATESECTIONS = 2 'Create Sections
        CREATEPROFILEPROPERTY = 3 'Create Profile Property
        SETAUDITSETTINGS = 4 'Set Audit settings
        QUERYAUDITTRAIL = 5 'Query Audit Trial
        CUSTOMIZEFLAGS_ICONS = 6 'Customize flags & icons
        SETTEMPLATE = 7 'Set Template
        EMPTYRECYCLEBIN = 8 'Empty Recycle Bin
    End Enum
    Public Enum RIGHT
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
        ' names the scanning station (013) uses
        VIEW_RIGHT = READ
        ''' <summary>
        ''' Each alias shares its value with the member it names: WRITE1 and NEWFILE are both 4, so
        ''' comparisons treat them as the same right, and converting 4 back to a name may give
        ''' either one.
        ''' </summary>
        WRITE1 = NEWFILE
        DELETE = OVERWRITEANDDELETE
        ADDFOLDER = NEWFOLDER
    End Enum
    Public Enum RTNRIGHT
        CREATERECORDS = 1
        EDITDELETERECORD = 2
        CHECKOUTRECORDS = 3
        CREATEBATCH = 4
        APPROVEDBATCH = 5
        DISPOSEBATCH = 6
    End Enum

    Public Enum AuditEvent
        Subsetting = 1
        Viewed = 2
        Import = 3
        Copy = 4
        Routed = 5
        Renamed = 6
        Move = 7
        CheckedIn = 8
        CheckedOut = 9
        VersionChanged = 10
        ChangeAudit = 11
        ProfileChanged = 12
        ChangedSecurity = 13
        ChangedOwner = 14
        Delete = 15
        Restore = 16
        PermanentDeleted = 17
        Export = 18
        Scan = 19
        Overwrite = 20
        PrintPreview = 21
        DocumentNoteChanged = 22
        UndoCheckout = 23
        Share = 24
        AssignFlag = 25
        WFInitiate = 26
        WFComplete = 27
        WFCancel = 28
        SharedSpace = 29

        ''' <summary>
        ''' Values jump from 29 to 124 and later to 201, so code that iterates or validates these
        ''' events must not assume a dense range.
        ''' </summary>
        DESCRIPTION = 124
        SERIES = 125
        BASEDATE = 126
        CUSTOMFIELD = 127
        HOLDTYPE = 128
        HOLDREASON = 129

        Volume = 130 'Volume

        OpenBatch = 131
        ApprovedBatch = 132
        RecordCreated = 133
        RemoveRecord = 134
        DisposedRecord = 135
        Archieved = 201
        MoveToRecycleBin = 202
        AutoDeleted = 203

        ' names the scanning station (013) uses
        PermanentDelete = PermanentDeleted
        ''' <summary>
        ''' Rename and Modified equal 6 and 12, so an event logged under either alias stores the
        ''' same number as Renamed or ProfileChanged.
        ''' </summary>
        Rename = Renamed
        Modified = ProfileChanged
    End Enum
    ''' <summary>
    ''' Only Client has an explicit value and the rest follow from it, giving Server 1,
    ''' Retention_Client 2 and Retention_Server 3.
    ''' </summary>
    Public Enum OpenVaultCallFrom
        Client = 0
        Server
        Retention_Client
        Retention_Server
    End Enum
    'Application Rights----End
    'Application Rights----End

    Public Enum AuditAccess
        Access = 0
        Denied = 1
        ' names the scanning station (013) gives an allowed action
        sbDocumentAudit = Access
        ''' <summary>
        ''' All three aliases equal Access (0), so none of them ever means Denied.
        ''' </summary>
        dvFile = Access
        Administrator = Access
    End Enum

    Public Enum ConnMode
        Connect = 1
        Disconnect = 2
        Logoff = 3
    End Enum

    Public Enum FooterType
        NoFooter = 0
        ''' <summary>
        ''' HasNoFooter duplicates NoFooter at 0, so a footer value of 0 matches both names.
        ''' </summary>
        HasNoFooter = 0
        PrimaryFooter = 1
        DiffFirstPageDiffOddEven = 2
        DiffOddEven = 3
        DiffFirstPage = 4
    End Enum

    Public Enum OCR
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
        ' names the scanning station (013) gives a scanned PDF's flag: to be OCRed or not
        Yes = Scan
        No = NotdoOCRScan
    End Enum

    Friend Structure STRSESSIONSINFO
        Public SessionID As Integer
        Public StationName As String
        Public ConnectionState As String
    End Structure

    Public Enum Security
        Newcabinet = 0
        Foldertemplate = 1
        EditFolderFile = 2
    End Enum

    Public Enum TaskType
        NEWTASK = 0
        CHANGESTATUS = 1
        CHANGEPRIORITY = 2
        CHANGETASK = 3
        ADDNOTES = 4
        TASKFORWARDED = 5
        DUEDATECHANGED = 6
        NEWFORWARDEDTASK = 7
    End Enum

    ''' <summary>
    ''' Unlike the private structures below, this one has no marshaling attributes, and Address is
    ''' an unsized array, so it is not laid out to receive native data directly.
    ''' </summary>
    Friend Structure WTS_CLIENT_INFO
        Public WTSStatus As Boolean
        Public WTSUserName As String
        Public WTSStationName As String
        Public WTSDomainName As String
        Public WTSClientName As String
        Public AddressFamily As Integer
        Public Address() As Byte
    End Structure

    ''' <summary>
    ''' Numbering follows the Windows connection-state enumeration, so values must stay as they are
    ''' to match what the native API reports.
    ''' </summary>
    Private Enum WTS_CONNECTSTATE_CLASS
        WTSACTIVE = 0
        WTSCONNECTED = 1
        WTSCONNECTQUERY = 2
        WTSSHADOW = 3
        WTSDISCONNECTED = 4
        WTSIDLE = 5
        WTSLISTEN = 6
        WTSRESET = 7
        WTSDOWN = 8
        WTSINIT = 9
    End Enum

    ''' <summary>
    ''' Each value selects the item a native session query returns, so renumbering would ask Windows
    ''' for a different item.
    ''' </summary>
    Private Enum WTS_INFO_CLASS
        WTSINITIALPROGRAM = 0
        WTSAPPLICATIONNAME = 1
        WTSWORKINGDIRECTORY = 2
        WTSOEMID = 3
        WTSSESSIONID = 4
        WTSUSERNAME = 5
        WTSWINSTATIONNAME = 6
        WTSDOMAINNAME = 7
        WTSCONNECTSTATE = 8
        WTSCLIENTBUILDNUMBER = 9
        WTSCLIENTNAME = 10
        WTSCLIENTDIRECTORY = 11
        WTSCLIENTPRODUCTID = 12
        WTSCLIENTHARDWAREID = 13
        WTSCLIENTADDRESS = 14
        WTSCLIENTDISPLAY = 15
        WTSCLIENTPROTOCOLTYPE = 16
        WTSIDLETIME = 17
        WTSLOGONTIME = 18
        WTSINCOMINGBYTES = 19
        WTSOUTGOINGBYTES = 20
        WTSINCOMINGFRAMES = 21
        WTSOUTGOINGFRAMES = 22
    End Enum

    ''' <summary>
    ''' Sequential layout with automatic character set lets native session records be marshaled
    ''' field by field into this structure, with pWinStationName read as a string.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
    Private Structure WTS_SESSION_INFO
        Public SessionID As Integer
        Public pWinStationName As String
        Public State As WTS_CONNECTSTATE_CLASS
    End Structure

    Private Structure _WTS_CLIENT_ADDRESS
        Public AddressFamily As Integer
        ''' <summary>
        ''' ByValArray with SizeConst 20 makes Address an inline block of exactly 20 bytes, which
        ''' fixes the structure's size for marshaling.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20)>
        Public Address() As Byte
    End Structure

    ''' <summary>
    ''' Returns True only when the file has both stored properties and a container row; if either
    ''' lookup is empty, nothing is added and the result is False. An exception is logged and
    ''' optionally shown, and the function then falls through to its default of False, possibly
    ''' after some rows were already added.
    ''' </summary>
    Public Function fillproperties(ByVal strfilepath As String, ByVal copyFileID As String) As Boolean
        Try
            Dim FilePropertiesTable As DataTable
            Dim drprop As DataRow

            ' Single quotes in the ID are doubled before it goes into the literal, so an ID of a'b
            ' is sent as 'a''b'.
            FilePropertiesTable = objDB.cmdDataTable("SELECT FILEID, PROPERTYVALUE, PROPERTYID FROM FILEPROPERTIES WHERE FILEID='" & Replace(copyFileID, "'", "''") & "'")
            Dim ContainerTable As DataTable = objDB.cmdDataTable("SELECT FOLDERID, PROFID FROM CONTAINER WHERE FILEID='" & Replace(copyFileID, "'", "''") & "'")
            If FilePropertiesTable.Rows.Count > 0 AndAlso ContainerTable.Rows.Count > 0 Then
                For Each rwfp As DataRow In FilePropertiesTable.Rows
                    drprop = dsFile.Tables("FILEPROPERTIES").NewRow
                    drprop("PROPERTYID") = rwfp("PROPERTYID").ToString
                    drprop("PROPERTYVALUE") = rwfp("PROPERTYVALUE").ToString
                    drprop("SFILEPATH") = strfilepath
                    ' Only the first container row is used, so every copied property gets that
                    ' folder even if the file has several container rows.
                    drprop("PARENTFOLDERPATH") = ContainerTable.Rows(0)("FOLDERID").ToString
                    dsFile.Tables("FILEPROPERTIES").Rows.Add(drprop)
                Next
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' show_error decides whether the full exception text is also shown to the user.
            GalbeRio.ModMain.WriteLog(ex.ToString())
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Function

    ''' <summary>
    ''' The form is disposed once ShowDialog returns. A failure while creating or showing it is
    ''' logged and reported as Cancel, so callers treat it as if the user had backed out.
    ''' </summary>
    Public Function ShowMessageBox() As DialogResult
        Try
            Using objMsg As New MessageForm
                Return objMsg.ShowDialog()
            End Using
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            Return Windows.Forms.DialogResult.Cancel
        End Try
    End Function
    ''' <summary>
    ''' Works like ShowMessageBox, passing msgid and subject to the duplicate-message form.
    ''' </summary>
    Public Function ShowDuplicateMsgform(ByVal msgid As String, ByVal subject As String) As DialogResult
        Try
            Using objMsg As New frmDuplicateMsg(msgid, subject)
                Return objMsg.ShowDialog()
            End Using
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            Return Windows.Forms.DialogResult.Cancel
        End Try
    End Function
    ''' <summary>
    ''' Sets US English, checking as the user types, and checking of controls in the parent
    ''' container. A failure is only logged, which can leave the checker partly configured.
    ''' </summary>
    Public Sub setSpellCheckProperties(ByRef spellcheckerDV As SpellChecker)
        Try
            spellcheckerDV.Culture = New CultureInfo("en-US")
            spellcheckerDV.SpellCheckMode = SpellCheckMode.AsYouType
            spellcheckerDV.CheckAsYouTypeOptions.CheckControlsInParentContainer = True
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
        End Try
    End Sub
End Module
