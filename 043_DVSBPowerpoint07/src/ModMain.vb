' Module-wide state for the PowerPoint add-in. It holds the application reference with its events,
' the database object that CreateConnection builds from per-user registry settings, and the
' enabled and checked flags that the ribbon callbacks in RibbonDV read. It also keeps hashtables
' that track open and checked-out documents, and switches that decide whether PowerPoint's own
' save commands go through the vault. CreateConnection must succeed before objdb is used. Until it
' does, objdb is Nothing. check_DV_Before is the gate that ribbon actions call before any vault
' operation.
Imports Microsoft.Win32
Imports Microsoft.Office.Interop
Imports GalbeRio
Imports Microsoft.VisualBasic


Module ModMain

    ''' <summary>
    ''' WithEvents lets procedures with Handles clauses receive PowerPoint application events
    ''' through this field.
    ''' </summary>
    Public WithEvents objApplication As PowerPoint.Application

    ''' <summary>
    ''' Stays Nothing until CreateConnection completes. A failed call leaves the previous value in
    ''' place.
    ''' </summary>
    Public objdb As DBOperation.clsSQLDBOperation
    Private sqlInstanceName As String
    Private DBName As String
    Private SApwd As String
    Private strConn As String

    Private DVsa As String

    Public version As String = ""
    ''' <summary>
    ''' A fixed en-US culture makes the upper-casing in RemoveHashTableData give the same result
    ''' whatever the user's locale is.
    ''' </summary>
    Public Cl_En As New System.Globalization.CultureInfo("en-US", True)
    Public blnOpenforview As Boolean = False
    Public appVersion As Double
    Public Const MELRANEX_IDENTITY_SB As String = "MELRANEX_IDENTITY_SMB_V5.7"
    Public Const DVSB_MESSAGEFROM As String = "MELRANEX_TO_POWERPOINT"

    ''' <summary>
    ''' These flags are plain backing fields. Setting one does not redraw the ribbon. The new value
    ''' only appears after InvalidateRibbon makes Office call the matching getEnabled callback
    ''' again.
    ''' </summary>
    Private _blnIsbtnSave_enabled As Boolean
    Public Property IsbtnSave_enabled() As Boolean
        Get
            Return _blnIsbtnSave_enabled
        End Get
        Set(value As Boolean)
            _blnIsbtnSave_enabled = value
        End Set
    End Property

    Private _blnIsbtnCheckin_enabled As Boolean
    Public Property IsbtnCheckin_enabled() As Boolean
        Get
            Return _blnIsbtnCheckin_enabled
        End Get
        Set(value As Boolean)
            _blnIsbtnCheckin_enabled = value
        End Set
    End Property

    Private _blnIsbtnCheckout_enabled As Boolean
    Public Property IsbtnCheckout_enabled() As Boolean
        Get
            Return _blnIsbtnCheckout_enabled
        End Get
        Set(value As Boolean)
            _blnIsbtnCheckout_enabled = value
        End Set
    End Property

    Private _blnIsbtnUndoCheckout_enabled As Boolean
    Public Property IsbtnUndoCheckout_enabled() As Boolean
        Get
            Return _blnIsbtnUndoCheckout_enabled
        End Get
        Set(value As Boolean)
            _blnIsbtnUndoCheckout_enabled = value
        End Set
    End Property

    Private _blnIsbtnView_enabled As Boolean
    Public Property IsbtnView_enabled() As Boolean
        Get
            Return _blnIsbtnView_enabled
        End Get
        Set(value As Boolean)
            _blnIsbtnView_enabled = value
        End Set
    End Property

    Private _blnIsbtnPanel_enabled As Boolean
    Public Property IsbtnPanel_enabled() As Boolean
        Get
            Return _blnIsbtnPanel_enabled
        End Get
        Set(value As Boolean)
            _blnIsbtnPanel_enabled = value
        End Set
    End Property

    Private _blnIsbtnSaveasNew_enabled As Boolean
    Public Property IsbtnSaveasNew_enabled() As Boolean
        Get
            Return _blnIsbtnSaveasNew_enabled
        End Get
        Set(value As Boolean)
            _blnIsbtnSaveasNew_enabled = value
        End Set
    End Property

    Private _blnIsckbProfile_checked As Boolean
    Public Property IsckbProfile_checked() As Boolean
        Get
            Return _blnIsckbProfile_checked
        End Get
        Set(value As Boolean)
            _blnIsckbProfile_checked = value
        End Set
    End Property

    Private _blnIsckbNotes_checked As Boolean
    Public Property IsckbNotes_checked() As Boolean
        Get
            Return _blnIsckbNotes_checked
        End Get
        Set(value As Boolean)
            _blnIsckbNotes_checked = value
        End Set
    End Property

    Private _blnIsckbDesc_checked As Boolean
    Public Property IsckbDesc_checked() As Boolean
        Get
            Return _blnIsckbDesc_checked
        End Get
        Set(value As Boolean)
            _blnIsckbDesc_checked = value
        End Set
    End Property

    Private _blnIsckbAll_checked As Boolean
    Public Property IsckbAll_checked() As Boolean
        Get
            Return _blnIsckbAll_checked
        End Get
        Set(value As Boolean)
            _blnIsckbAll_checked = value
        End Set
    End Property

    Public dvfilenamepath As String = String.Empty
    Public IsCheckInClick As Boolean = False
    Public ArrCheckOutDocument As New Hashtable
    Public ArrOpenDocument As New Hashtable
    Public HashOpenDocuments As New Hashtable

    ''' <summary>
    ''' Unlike the other flags, the two vault-save button flags start out True, so those buttons are
    ''' enabled before any document logic runs.
    ''' </summary>
    Private _blnIsbtnDVSaveAs_Enabled As Boolean = True
    Public Property IsbtnDVSaveAs_Enabled() As Boolean
        Get
            Return _blnIsbtnDVSaveAs_Enabled
        End Get
        Set(value As Boolean)
            _blnIsbtnDVSaveAs_Enabled = value
        End Set
    End Property

    Private _blnIsbtnDVSave_Enabled As Boolean = True
    Public Property IsbtnDVSave_Enabled() As Boolean
        Get
            Return _blnIsbtnDVSave_Enabled
        End Get
        Set(value As Boolean)
            _blnIsbtnDVSave_Enabled = value
        End Set
    End Property

    Private currentUserID As String = ""
    Private securityID As String = ""

    ''' <summary>
    ''' Adds an entry only when the key is absent or maps to Nothing, so an existing value is never
    ''' overwritten. For example, adding "A"-&gt;"x" and then "A"-&gt;"y" leaves "x". A Nothing key
    ''' raises an exception, which is caught and shown only when show_error is on.
    ''' </summary>
    Public Sub AddHashTableData(ByRef hashTbl As Hashtable, StrKet As String, strVal As String)
        Try
            If hashTbl(StrKet) Is Nothing Then
                hashTbl(StrKet) = strVal
            End If
        Catch ex As Exception
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' With blnVlaue True, StrKet is compared against the values instead of the keys, and the key
    ''' of the first matching value is removed. Otherwise the entry is removed by key. Missing
    ''' entries are ignored.
    ''' </summary>
    Public Sub RemoveHashTableData(ByRef hashTbl As Hashtable, StrKet As String, Optional ByVal blnVlaue As Boolean = False)
        Try
            Dim oEnum As IDictionaryEnumerator
            Dim strHashKey As String

            If blnVlaue = True Then
                oEnum = hashTbl.GetEnumerator()
                ' The enumerator is advanced exactly Count times. Hashtable order is unspecified,
                ' so when several values match, which one's key gets removed is not fixed.
                For i As Integer = 0 To hashTbl.Count - 1
                    oEnum.MoveNext()


                    ' The comparison ignores case and surrounding spaces: a stored value "
                    ' Deck.pptx " matches "DECK.PPTX". A Nothing value makes ToString throw, and
                    ' that exception is caught below.
                    If oEnum.Value.ToString.ToUpper(Cl_En).Trim = StrKet.ToUpper(Cl_En).Trim Then
                        strHashKey = CStr(oEnum.Key)
                        Exit For
                    End If
                Next

                ' strHashKey is still Nothing when no value matched, so nothing is removed.
                If Not strHashKey Is Nothing Then
                    hashTbl.Remove(strHashKey)
                End If

            Else
                If hashTbl(StrKet) IsNot Nothing Then
                    hashTbl.Remove(StrKet)
                End If
            End If

        Catch ex As Exception
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' All settings come from HKCU\SOFTWARE\MELRANEX\DVSB. If that key is absent, OpenSubKey
    ''' returns Nothing and the GetValue call throws. The error is logged and rethrown, and objdb is
    ''' not replaced.
    ''' </summary>
    Public Sub CreateConnection()
        Dim sqlCon As String
        Try
            ' The key is opened read-only. If it is missing, dvsbKey is Nothing and the first
            ' GetValue call throws.
            Using dvsbKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False)
                currentUserID = dvsbKey.GetValue("SYSLG")
                sqlInstanceName = dvsbKey.GetValue("SQLINSTANCENAME")

                DBName = dvsbKey.GetValue("DBNAME")
                SApwd = dvsbKey.GetValue("DBPWD")
            End Using

            sqlCon = SApwd
            ' The password is stored encrypted in the registry. It is decrypted here, before the
            ' connection string is built.
            SApwd = GalbeRio.ModMain.DecryptString(sqlCon, "", False)

            ' The connection string uses the fixed login "DVSBSA" together with the decrypted
            ' password and the instance and database names read from the registry.
            strConn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", SApwd, DBName, True, True, Nothing, Nothing, True)


            objdb = New DBOperation.clsSQLDBOperation(strConn)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
            ' The exception is logged first and then rethrown, so callers still see the failure.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when Check_MelraNexRunning reports the vault client running. If an
    ''' exception is caught, the function ends without Return and yields False.
    ''' </summary>
    Public Function check_DV_Before(Optional ByVal blnMessage As Boolean = True) As Boolean
        Try
            If Not Check_MelraNexRunning() Then
                If blnMessage Then
                    ' The warning text comes from the msg1 resource, with the long client title
                    ' filled in. It appears only when blnMessage is True.
                    MessageBox.Show(String.Format(My.Resources.msg1, strDVTitleLongClient), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Return False
            End If

            Return True

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly)
            End If
        End Try
    End Function

    Public blnSaveToLocal_fromImport As Boolean = False

    ''' <summary>
    ''' When True, RibbonDV hides the local save tabs, shows the vault save tab, and cancels
    ''' PowerPoint's built-in save in the cases it does not handle itself.
    ''' </summary>
    Public blnMSOfficeRmvLocalSave As Boolean = False

    ''' <summary>
    ''' When True, RibbonDV routes the built-in Save and Save As commands through the vault. When
    ''' False, they run unchanged.
    ''' </summary>
    Public blnMSOfficeSaveOverride As Boolean = False

    ''' <summary>
    ''' Set by the RibbonDV save handlers just before saving to the vault: False from the vault
    ''' buttons, and the inverse of blnMSOfficeRmvLocalSave on the built-in save paths.
    ''' </summary>
    Public blnEnableLocalSave As Boolean = False

End Module
