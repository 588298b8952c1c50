Imports JalraVex.MelranexUserSettings.UserSettings
Imports System.IO
Imports System.Globalization
Imports DBOperation.clsSQLDBOperation
Imports System.Security
Imports GalbeRio.ModMain
Imports System.Windows.Forms.Keys
Imports DVSBWord07.Utils
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports DevExpress.Compression
Imports System.Reflection
Imports System.Windows.Forms.MouseButtons
Imports System.Threading.CancellationTokenSource
Imports DVSBWord07.DVSBWord.VstoDVSBWord
Module ModMain

    ' Untuk Word
    Public WithEvents objApplication As Microsoft.Office.Interop.Word.Application


    Public appVersion As Double

    Public objUserDefaults As JalraVex.MelranexUserSettings.UserSettings

    Public Const MELRANEX_IDENTITY_SB As String = "MELRANEX_IDENTITY_SMB_V5.7"
    ' Message from via Windows System Copy Data


    Public Const DVSB_MESSAGEFROM As String = "MELRANEX_TO_WORD"

    Public objdb As clsSQLDBOperation

    Public ArrCheckOutDocument As New Hashtable    'e-BinderDV

    Public ArrOpenDocument As New Hashtable    'e-BinderDV
    Public HashOpenDocuments As New Hashtable
    Public blnOpenforview As Boolean = False
    Public dvfilenamepath As String = String.Empty

    ''' <summary>
    ''' The numbers are passed unchanged to the FILEFOLDERRIGHT procedure as RIGHTID, so do not
    ''' renumber or reorder these members. Each level includes every right below it.
    ''' </summary>
    Public Enum RIGHT
        ''' <summary>
        ''' Can List the File/folder
        ''' </summary>
        LIST = 1
        ''' <summary>
        ''' Can List the File/folder and Preview the File
        ''' </summary>
        PREVIEW = 2
        ''' <summary>
        ''' Can List the File/folder Preview the File and view the file
        ''' </summary>
        READ = 3
        ''' <summary>
        ''' Can List the File/folder Preview the file view the file create a New file
        ''' </summary>
        NEWFILE = 4
        ''' <summary>
        ''' Can List the File/folder Preview the file view the file create a New file and create a new version
        ''' </summary>
        CREATEVERSION = 5
        ''' <summary>
        ''' Can List the File/folder Preview the file view the file create a New file and create a new version and Undocheck out file
        ''' </summary>
        UNDOCHECKOUT = 6
        ''' <summary>
        ''' Can List the File/folder Preview the file view the file create a New file and create a new version Undocheck out file and overwrite the files and delete the file
        ''' </summary>
        OVERWRITEANDDELETE = 7
        ''' <summary>
        ''' Can List the File/folder Preview the file view the file create a New file and create a new version Undocheck out file and overwrite the files and delete the file and change the security
        ''' </summary>
        CHANGESECURITY = 8
        ''' <summary>
        ''' Can List the File/folder Preview the file view the file create a New file and create a new version Undocheck out file and overwrite the files and delete the file and change the security as well as ownership
        ''' </summary>
        CHANGEOWNER = 9
        ''' <summary>
        ''' Can List the File/folder Preview the file view the file create a New file and create a new version Undocheck out file and overwrite the files and delete the file and change the security ownership create a new folder
        ''' </summary>
        NEWFOLDER = 10
        ''' <summary>
        ''' Can List the File/folder Preview the file view the file create a New file and create a new version Undocheck out file and overwrite the files and delete the file and change the security ownership create a new folder and export the file/folder
        ''' </summary>
        EXPORT = 11
        ''' <summary>
        ''' Can List the File/folder Preview the file view the file create a New file and create a new version Undocheck out file and overwrite the files and delete the file and change the security ownership create a new folder and export the file/folder and set available profile
        ''' </summary>
        SETAVAILABLEPROFILE = 12
    End Enum

    Public arrParam As ArrayList
    Public arrValue As ArrayList

    ''' <summary>
    ''' Fixed en-US culture for upper-casing, so value matching in RemoveHashTableData gives the
    ''' same result whatever culture the user runs Word under.
    ''' </summary>
    Public Cl_En As CultureInfo = New CultureInfo("en-US", True)
    Public IscheckinClick As Boolean = False
    Public save2DV As Boolean = False

    Public blnSaveToLocal_fromImport As Boolean = False
    Public blnOpenToView As Boolean = False

    Public strconn As String
    Public currentUserID As String = ""
    Private sqlInstanceName As String
    Private DBName As String
    Private SApwd As String
    Private securityID As String = ""
    Private DVsa As String

    Public version As String = ""

    'Document Properties

    Public Property IsbtnSave_enabled As Boolean
        Get
            Return _blnIsbtnSave_enabled
        End Get
        Set
            _blnIsbtnSave_enabled = Value
        End Set
    End Property

    Public Property IsbtnCheckin_enabled As Boolean
        Get
            Return _blnIsbtnCheckin_enabled
        End Get
        Set
            _blnIsbtnCheckin_enabled = Value
        End Set
    End Property

    Public Property IsbtnCheckout_enabled As Boolean
        Get
            Return _blnIsbtnCheckout_enabled
        End Get
        Set
            _blnIsbtnCheckout_enabled = Value
        End Set
    End Property

    Public Property IsbtnUndoCheckout_enabled As Boolean
        Get
            Return _blnIsbtnUndoCheckout_enabled
        End Get
        Set
            _blnIsbtnUndoCheckout_enabled = Value
        End Set
    End Property

    Public Property IsbtnView_enabled As Boolean
        Get
            Return _blnIsbtnView_enabled
        End Get
        Set
            _blnIsbtnView_enabled = Value
        End Set
    End Property

    Public Property IsbtnPanel_enabled As Boolean
        Get
            Return _blnIsbtnPanel_enabled
        End Get
        Set
            _blnIsbtnPanel_enabled = Value
        End Set
    End Property

    Public Property IsbtnSaveasNew_enabled As Boolean
        Get
            Return _blnIsbtnSaveasNew_enabled
        End Get
        Set
            _blnIsbtnSaveasNew_enabled = Value
        End Set
    End Property

    Public Property IsckbProfile_checked As Boolean
        Get
            Return _blnIsckbProfile_checked
        End Get
        Set
            _blnIsckbProfile_checked = Value
        End Set
    End Property

    Public Property IsckbNotes_checked As Boolean
        Get
            Return _blnIsckbNotes_checked
        End Get
        Set
            _blnIsckbNotes_checked = Value
        End Set
    End Property

    Public Property IsckbDesc_checked As Boolean
        Get
            Return _blnIsckbDesc_checked
        End Get
        Set
            _blnIsckbDesc_checked = Value
        End Set
    End Property

    Public Property IsckbAll_checked As Boolean
        Get
            Return _blnIsckbAll_checked
        End Get
        Set
            _blnIsckbAll_checked = Value
        End Set
    End Property

    Private _
        _blnIsbtnSave_enabled As Boolean,
        _blnIsbtnCheckin_enabled As Boolean,
        _blnIsbtnCheckout_enabled As Boolean,
        _blnIsbtnUndoCheckout_enabled As Boolean,
        _blnIsbtnView_enabled As Boolean,
        _blnIsbtnPanel_enabled As Boolean,
        _blnIsbtnSaveasNew_enabled As Boolean

    Private _
        _blnIsckbProfile_checked As Boolean,
        _blnIsckbNotes_checked As Boolean,
        _blnIsckbDesc_checked As Boolean,
        _blnIsckbAll_checked As Boolean

    ' Office Properties 

    Public Property IsbtnDVSaveAs_Enabled As Boolean
        Get
            Return _blnIsbtnDVSaveAs_Enabled
        End Get
        Set
            _blnIsbtnDVSaveAs_Enabled = Value
        End Set
    End Property

    Public Property IsbtnDVSave_Enabled As Boolean
        Get
            Return _blnIsbtnDVSave_Enabled
        End Get
        Set
            _blnIsbtnDVSave_Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Save and Save As start enabled. All the other button and checkbox flags start as False.
    ''' </summary>
    Private _blnIsbtnDVSaveAs_Enabled As Boolean = True,
           _blnIsbtnDVSave_Enabled As Boolean = True

    'e-Binder
    Public blnMSOfficeRmvLocalSave As Boolean = False
    Public blnMSOfficeSaveOverride As Boolean = False

    'DV Insert NC
    Public blnEnableLocalSave As Boolean = False

    Public blnEnableAutoStamp As Boolean = False
    Public strAutoStampIDFormula As String = ""
    Public iAutoStampPosition As Integer = 0
    Public iAutoStampPages As Integer = 0
    Public iAutoStampFont As Integer = 8

    ''' <summary>
    ''' Adds only when the key is missing, so a key already present keeps its first value and later
    ''' values for it are ignored.
    ''' </summary>
    Public Sub AddHashTableData(ByRef hashTbl As Hashtable, ByVal StrKet As String, ByVal strVal As String)
        Try
            ' The Hashtable indexer returns Nothing for a missing key instead of throwing.
            If hashTbl(StrKet) Is Nothing Then
                hashTbl(StrKet) = strVal

            End If
        Catch ex As Exception
            If GalbeRio.ModMain.show_error = True Then MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' With blnVlaue set, StrKet is matched against the values, not the keys, ignoring case and
    ''' surrounding spaces.
    ''' </summary>
    Public Sub RemoveHashTableData(ByRef hashTbl As Hashtable, ByVal StrKet As String, Optional ByVal blnVlaue As Boolean = False)
        Try

            If blnVlaue Then
                Dim myenum As IDictionaryEnumerator
                myenum = hashTbl.GetEnumerator
                Dim strKy As String
                ' Stops at the first match, so only one entry is removed even if several values
                ' match. Hashtable order is not defined, so which one is removed is not fixed.
                For i As Integer = 0 To hashTbl.Count - 1
                    myenum.MoveNext()
                    If myenum.Value.ToString.ToUpper(Cl_En).Trim = StrKet.ToUpper(Cl_En).Trim Then
                        strKy = myenum.Key
                        Exit For
                    End If
                Next
                ' strKy stays Nothing when no value matched, and then the table is left unchanged.
                If strKy IsNot Nothing Then
                    hashTbl.Remove(strKy)
                End If
            Else
                If hashTbl(StrKet) IsNot Nothing Then
                    hashTbl.Remove(StrKet)
                End If
            End If
        Catch ex As Exception
            If GalbeRio.ModMain.show_error = True Then MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Returns False when the tray application is not running. If the check itself throws, the
    ''' error is logged and the function falls through to its default result, False.
    ''' </summary>
    Public Function check_DV_Before(Optional ByVal blnMessage As Boolean = True) As Boolean
        Try
            If Not Check_MelraNexRunning() Then
                If blnMessage = True Then
                    MessageBox.Show(String.Format(My.Resources.msg1, strDVTitleLongClient), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Return False
            End If
            Return True
        Catch ex As Exception
            Call WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Must run before FileFolderRight or any other use of objdb. All settings come from
    ''' HKCU\SOFTWARE\MELRANEX\DVSB.
    ''' </summary>
    Public Sub CreateConnection()
        Try
            ' OpenSubKey returns Nothing when the key is absent, so a missing key raises an
            ' exception here. That exception is logged and passed on to the caller.
            Using dvsbKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False)
                currentUserID = dvsbKey.GetValue("SYSLG")
                sqlInstanceName = dvsbKey.GetValue("SQLINSTANCENAME")

                DBName = dvsbKey.GetValue("DBNAME")
                SApwd = dvsbKey.GetValue("DBPWD")
            End Using
            ' CONNECT TO MELRANEX DB
            SApwd = DecryptString(SApwd, "", False)
            strconn = GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", SApwd, DBName, "True", "True",
                                                         Nothing, Nothing, "True")
            objdb = New clsSQLDBOperation(strconn)

        Catch ex As Exception
            Call WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then MessageBox.Show(ex.ToString)
            Throw ex
        End Try
    End Sub

    Public Function FileFolderRight(ByVal fid As String, ByVal FR As RIGHT, Optional ByVal UID As String = Nothing) As Boolean
        Try

            ' Members of group GR0001 are granted every right on every file and folder without the
            ' per-item check below.
            Dim strQuery As String = "SELECT USERID FROM USERGROUP WHERE GROUPID='GR0001' AND USERID='" + Replace(UID, "'", "''") + "'"
            Dim obj As Object = objdb.cmdExecuteScalar(strQuery, False)
            If obj.ToString = UID.ToString Then
                Return True
            End If

            Dim intRight As Integer
            ' Copies the enum value to an Integer unchanged. A value outside 1 to 12 leaves intRight at
            ' 0, and 0 is sent as RIGHTID.
            Select Case FR
                Case RIGHT.LIST
                    intRight = RIGHT.LIST
                Case RIGHT.PREVIEW
                    intRight = RIGHT.PREVIEW
                Case RIGHT.READ
                    intRight = RIGHT.READ
                Case RIGHT.NEWFILE
                    intRight = RIGHT.NEWFILE
                Case RIGHT.CREATEVERSION
                    intRight = RIGHT.CREATEVERSION
                Case RIGHT.UNDOCHECKOUT
                    intRight = RIGHT.UNDOCHECKOUT
                Case RIGHT.OVERWRITEANDDELETE
                    intRight = RIGHT.OVERWRITEANDDELETE
                Case RIGHT.CHANGESECURITY
                    intRight = RIGHT.CHANGESECURITY
                Case RIGHT.CHANGEOWNER
                    intRight = RIGHT.CHANGEOWNER
                Case RIGHT.NEWFOLDER
                    intRight = RIGHT.NEWFOLDER
                Case RIGHT.EXPORT
                    intRight = RIGHT.EXPORT
                Case RIGHT.SETAVAILABLEPROFILE
                    intRight = RIGHT.SETAVAILABLEPROFILE
            End Select
            ' arrParam and arrValue are shared module fields and are replaced on every call. Names
            ' and values are paired by position, so each name and its value must be added in the
            ' same order.
            arrParam = New ArrayList
            arrValue = New ArrayList

            arrParam.Add("FLFDID")
            arrValue.Add(fid)

            arrParam.Add("UID")
            If UID IsNot Nothing Then
                arrValue.Add(UID)
            End If

            arrParam.Add("SETEMPID")
            ' SETEMPID is always sent as a database NULL.
            arrValue.Add(DBNull.Value)

            arrParam.Add("RIGHTID")
            arrValue.Add(intRight)

            ' Any non-zero result from the procedure means the right is granted. Zero means it is
            ' not.
            If CInt(objdb.storeProcedureScalar("FILEFOLDERRIGHT", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)) <> 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Call WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then MessageBox.Show(ex.ToString)
            Throw ex
        End Try


    End Function

End Module
