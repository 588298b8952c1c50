' Edits one external user account and the folders it may reach. On Load the control fills the
' override-user lookup from USERMASTER. In edit mode (intSaveMode = 2) it also loads the user's
' fields and folder rights through GETEXTUSERDATA into dtFolderList, which backs the grid. The add
' and remove buttons change dtFolderList. Save validates the inputs, checks the name against both
' user tables, packs the grid rows into a folder-ID string and a rights string, and calls
' UPDATE_EXTUSER inside a transaction. ControlUseAt, ConnectionString, intSaveMode and ExtUserID
' have to be set before Load runs, because Load queries objDB and branches on the mode.
Imports System.Text.RegularExpressions
Imports GalbeRio
Imports OpenVault
Imports Microsoft.Win32
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System.Resources

Public Class DVExternalUserControl

    ''' <summary>
    ''' 1 creates a new user and 2 edits the user given by ExtUserID. The value is also sent to
    ''' UPDATE_EXTUSER as INTID. Load, save and DispalyUserData all branch on it.
    ''' </summary>
    Public intSaveMode As Integer
    Public struid As String
    ''' <summary>
    ''' Holds one row per granted folder and is the grid's data source. Load defines its columns,
    ''' DispalyUserData and btnAdd add rows, btnRemove deletes them, and save reads them back
    ''' through gvList.
    ''' </summary>
    Private dtFolderList As New DataTable
    Private _scaleFactor As Single = 1
    Public Property ScaleFactor() As Single
        Get
            Return Me._scaleFactor
        End Get
        Set(ByVal value As Single)
            Me._scaleFactor = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this also loads the matching embedded icon into newImage: the client icon for Client
    ''' and the server icon for Server. Every Catch block in the class uses it to choose the log
    ''' location, so with any other value errors are swallowed without being logged.
    ''' </summary>
    Public Property ControlUseAt As UseAt
        Get
            Return _controlUseAt
        End Get
        Set(ByVal value As UseAt)
            _controlUseAt = value
            If _controlUseAt = UseAt.Client Then
                newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(DVUserModule), "AppIconClient.ico"))
            ElseIf _controlUseAt = UseAt.Server Then
                newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(DVUserModule), "AppIcon.ico"))
            End If
        End Set
    End Property
    Private _OpenMode As Integer
    Public Property OpenMode As Integer
        Get
            Return _OpenMode
        End Get
        Set(ByVal value As Integer)
            _OpenMode = value
        End Set
    End Property

    Private _UserID As String
    ''' <summary>
    ''' Passed as the user to the folder picker when the control runs on the client.
    ''' </summary>
    Public Property UserID As String
        Get
            Return _UserID
        End Get
        Set(ByVal value As String)
            _UserID = value
        End Set
    End Property

    Private _ExtUserID As String
    ''' <summary>
    ''' Key of the external user being edited. It is sent as UID when loading and saving, and it is
    ''' used by the settings reset and the password change dialog.
    ''' </summary>
    Public Property ExtUserID As String
        Get
            Return _ExtUserID
        End Get
        Set(ByVal value As String)
            _ExtUserID = value
        End Set
    End Property

    Private _ConnectionString As String = ""
    ''' <summary>
    ''' The setter opens the connection at once, so assigning a new string replaces objDB. An empty
    ''' string keeps whatever connection is already open.
    ''' </summary>
    Public Property ConnectionString As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
            OpenConnection(value)
        End Set
    End Property

    ''' <summary>
    ''' Closes any existing objDB before creating a new one, so the control holds only one
    ''' connection object. Failures are logged, not thrown. If the constructor fails after the
    ''' close, objDB is left Nothing.
    ''' </summary>
    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets objDB to Nothing after closing it, so the IsNot Nothing test here and in any later call
    ''' does not reach an already closed object.
    ''' </summary>
    Private Sub CloseConnection()
        Try
            If objDB IsNot Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Lets the hosting form drive the buttons: 0 clicks Cancel and 1 clicks Save, which runs the
    ''' full validation. Any other value does nothing, and errors are ignored.
    ''' </summary>
    Public Sub PerformSaveClose(ByVal i As Integer)
        Try
            If i = 0 Then
                cmdCancel.PerformClick()
            ElseIf i = 1 Then
                cmdSave.PerformClick()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order: name, forbidden characters, password, password strength,
    ''' confirmation, full name, email, override user, then duplicate name. The first failure shows
    ''' its message, focuses the field and exits before any database write.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        Dim strDefgroup As String = ""
        Dim i As Int16, strIntUserID As String
        Dim strPerm As String = ""
        Dim strPwd As String
        Dim strUserid As String = ""
        Dim arrParamIn, arrValueOut As ArrayList
        Dim arrDirIn As New ArrayList
        Dim arrSecColl As New ArrayList
        Dim arrTypeIn As New ArrayList
        Dim arrSizeIn As New ArrayList
        Dim blnTranStarted As Boolean
        Try
            If Trim(txtUser.Text) = "" Then
                XtraMessageBox.Show(Me, Message("GU11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtUser.Focus()
                Exit Sub
            End If
            ' A True result from Checkstring with this character set rejects the name. Those
            ' characters are tested against the trimmed name only.
            If Checkstring(txtUser.Text.Trim(), "\/:*?<>,|""") Then
                XtraMessageBox.Show(Message("GU25"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtUser.Focus()
                Exit Sub
            End If
            If Trim(txtPwd.Text) = "" Then
                XtraMessageBox.Show(Message("GU7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPwd.Focus()
                Exit Sub
            End If

            If Not CheckPasswordStrength(txtPwd.Text.Trim) Then
                XtraMessageBox.Show(String.Format(Message("GU49"), vbCrLf & vbCrLf, vbCrLf), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPwd.Focus()
                Exit Sub
            End If

            ' Both sides are trimmed, so passwords that differ only in leading or trailing spaces
            ' count as equal. In edit mode DispalyUserData puts the same mask in both boxes, so
            ' this check passes.
            If Trim(txtPwd.Text) <> Trim(txtConPwd.Text) Then
                XtraMessageBox.Show(Message("GU8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtConPwd.Text = ""
                txtConPwd.Focus()
                Exit Sub
            End If
            If Trim(txtFullName.Text) = "" Then
                XtraMessageBox.Show(Me, Message("GU24"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtFullName.Focus()
                Exit Sub
            End If
            If (Not Regex.Match(txtEmail.Text, "^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$").Success) Then
                XtraMessageBox.Show(Me, Message("LC7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtEmail.Focus()
                Exit Sub
            End If

            ' The lookup's text editor is disabled, so its text is empty until a user is picked
            ' from the list.
            If LkpOveruser.Text = "" Then
                XtraMessageBox.Show(Me, Message("GU23"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                LkpOveruser.Focus()
                Exit Sub
            End If

            strUserid = txtUser.Text.Trim
            ' The password is encrypted with a fixed key before it is sent as UPASS. The trimmed
            ' text is what gets encrypted.
            strPwd = EncryptString(Trim(txtPwd.Text), "1m22vvv5")
            ' For a new user the name is checked without regard to case against rows with DELFLAG
            ' '1' in both EXTERNALUSER and USERMASTER. A scalar result of "-1" means no match, and
            ' anything else is a duplicate. Single quotes are doubled for the SQL literal, so
            ' O'Neil becomes 'O''NEIL'.
            If intSaveMode = 1 Then
                strIntUserID = "0"
                If Not objDB.cmdExecuteScalar("SELECT USERNAME FROM EXTERNALUSER WHERE DELFLAG='1'AND UPPER(USERNAME)='" & Replace(Trim(strUserid).ToUpper(), "'", "''") & "'", False) = "-1" Then
                    XtraMessageBox.Show(Me, Message("GU6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtUser.Focus()
                    Exit Sub
                End If

                If Not objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE DELFLAG='1'AND UPPER(USERNAME)='" & Replace(Trim(strUserid).ToUpper(), "'", "''") & "'", False) = "-1" Then
                    XtraMessageBox.Show(Me, Message("GU6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtUser.Focus()
                    Exit Sub
                End If

            ElseIf intSaveMode = 2 Then
                ' When editing, the duplicate checks run only if the name differs from the one
                ' kept in txtUser.Tag at load time. Saving with the same name therefore does not
                ' collide with the user's own row.
                strIntUserID = ExtUserID
                If txtUser.Tag.ToString.Trim.ToUpper(Cl_En) <> strUserid.ToUpper(Cl_En) Then
                    If Not objDB.cmdExecuteScalar("SELECT USERNAME FROM EXTERNALUSER WHERE DELFLAG='1'AND UPPER(USERNAME)='" & Replace(Trim(strUserid).ToUpper(), "'", "''") & "'", False) = "-1" Then
                        XtraMessageBox.Show(Me, Message("GU6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtUser.Focus()
                        Exit Sub
                    End If

                    If Not objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE DELFLAG='1'AND UPPER(USERNAME)='" & Replace(Trim(strUserid).ToUpper(), "'", "''") & "'", False) = "-1" Then
                        XtraMessageBox.Show(Me, Message("GU6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtUser.Focus()
                        Exit Sub
                    End If
                End If
            End If

            ' Each grid row adds three Y/N characters (read, new file, new folder) and its
            ' FOLDERID, with no separator. The two strings line up only by position. For example,
            ' two rows with read only and read plus new folder give "YNNYNY". Row order follows
            ' the grid view's current order, not dtFolderList's.
            For i = 0 To gvList.RowCount - 1
                strPerm = strPerm & IIf(Convert.ToBoolean(gvList.GetRowCellValue(i, "UREAD")), "Y", "N") & IIf(Convert.ToBoolean(gvList.GetRowCellValue(i, "UNEWFILE")), "Y", "N") & IIf(Convert.ToBoolean(gvList.GetRowCellValue(i, "UNEWFOLDER")), "Y", "N")
                strDefgroup = strDefgroup & gvList.GetRowCellValue(i, "FOLDERID")
            Next

            arrParamIn = New ArrayList
            arrValueOut = New ArrayList
            arrSecColl = New ArrayList

            ' The five lists are parallel. Index n of each holds the name, value, direction code,
            ' SQL type and size of one parameter, so every Add chain must append to all five in
            ' the same order.
            arrParamIn.Add("INTID") : arrValueOut.Add(intSaveMode) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Int) : arrSizeIn.Add(1)

            arrParamIn.Add("UNAME") : arrValueOut.Add(strUserid) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(strUserid.Length)

            arrParamIn.Add("UPASS") : arrValueOut.Add(strPwd) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(strPwd.Length)

            arrParamIn.Add("UFULLNAME") : arrValueOut.Add(txtFullName.Text.Trim) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(txtFullName.Text.Trim.Length)

            arrParamIn.Add("UEMAIL") : arrValueOut.Add(txtEmail.Text.Trim) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(txtEmail.Text.Trim.Length)

            arrParamIn.Add("UDESC") : arrValueOut.Add(txtDesc.Text.Trim) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(txtDesc.Text.Trim.Length)

            ' EditValue is the lookup's ValueMember, so this sends the selected USERID, not the
            ' displayed user name.
            arrParamIn.Add("OVERRIDEUSER") : arrValueOut.Add(LkpOveruser.EditValue) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Char) : arrSizeIn.Add(6)

            arrParamIn.Add("FOLDERLIST") : arrValueOut.Add(strDefgroup) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.VarChar) : arrSizeIn.Add(strDefgroup.Length)

            arrParamIn.Add("URIGHT") : arrValueOut.Add(strPerm) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.VarChar) : arrSizeIn.Add(strPerm.Length)

            ' UID is the only parameter with direction code 3; all the others use 1. It carries
            ' "0" for a new user and ExtUserID when editing.
            arrParamIn.Add("UID") : arrValueOut.Add(strIntUserID) : arrDirIn.Add(3) : arrTypeIn.Add(SqlDbType.Char) : arrSizeIn.Add(6)

            arrParamIn.Add("ACTIVE") : arrValueOut.Add(chkActive.Checked) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Bit) : arrSizeIn.Add(1)

            ' Begins a transaction only if none is already open. Commit here, and rollback and
            ' MemoryRefresh below, apply only to a transaction this method began, so an outer
            ' transaction stays with whoever opened it.
            If Not objDB.blnTran Then
                objDB.BeginTran()
                blnTranStarted = True
            End If
            objDB.storeProcedureNonQuery("UPDATE_EXTUSER", arrParamIn, arrValueOut, arrDirIn, arrSecColl, arrTypeIn, arrSizeIn)
            If blnTranStarted Then
                objDB.CommitTran()
            End If
            ' The parent form closes only after a successful call. On an exception it stays open
            ' with its inputs intact.
            ParentForm.DialogResult = DialogResult.OK
            ParentForm.Close()
        Catch Ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, Ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, Ex)
            End If
            ' Rolls back only if this method began the transaction and objDB still reports it
            ' open.
            If blnTranStarted AndAlso objDB.blnTran Then
                objDB.RollbackTran()
            End If
            ' show_error decides whether the full exception text is also shown to the user.
            If show_error Then
                MessageBox.Show(Ex.ToString)
            End If
        Finally
            arrParamIn = Nothing
            arrValueOut = Nothing
            arrTypeIn = Nothing
            arrSecColl = Nothing
            arrDirIn = Nothing
            arrSizeIn = Nothing
            If blnTranStarted Then
                objDB.MemoryRefresh()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only sets the parent's DialogResult. For a form shown with ShowDialog, that also hides it.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Try
            ParentForm.DialogResult = DialogResult.Cancel
        Catch Ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, Ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, Ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' LoadApplicationIcon runs outside the Try, so its errors are not caught here. The folder
    ''' table's columns must exist before DispalyUserData adds rows and FillGrid binds them.
    ''' </summary>
    Private Sub DVExternalUserControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        LoadApplicationIcon(ParentForm)
        Try
            gvList.OptionsBehavior.Editable = True
            LocRM = New System.Resources.ResourceManager("DVUser.messages", GetType(DVUserModule).Assembly)


            ' The first four columns have no type given and hold the folder ID, name, location and
            ' ID path. The three Boolean columns show as check boxes, and save reads them by these
            ' names.
            dtFolderList.Columns.Add("FOLDERID")
            dtFolderList.Columns.Add("FOLDERNAME")
            dtFolderList.Columns.Add("LOCATION")
            dtFolderList.Columns.Add("IDPATH")
            dtFolderList.Columns.Add("UREAD", Type.GetType("System.Boolean"))
            dtFolderList.Columns.Add("UNEWFILE", Type.GetType("System.Boolean"))
            dtFolderList.Columns.Add("UNEWFOLDER", Type.GetType("System.Boolean"))

            Dim dsGetDetails As New DataSet
            ' Lists only active, not deleted, not read-only users. Column 0 (USERID) is the hidden
            ' value and column 1 (USERNAME) is the one shown, so the lookup's EditValue is an ID.
            objDB.cmdDataset("SELECT USERID ,USERNAME  FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE=1 AND READONLYUSER = 'False'", dsGetDetails, "USER")
            LkpOveruser.Properties.DataSource = dsGetDetails.Tables("USER")
            LkpOveruser.Properties.Columns.Add(New LookUpColumnInfo(dsGetDetails.Tables("USER").Columns(0).ToString))
            LkpOveruser.Properties.Columns.Add(New LookUpColumnInfo(dsGetDetails.Tables("USER").Columns(1).ToString))
            LkpOveruser.Properties.DisplayMember = dsGetDetails.Tables("USER").Columns(1).ToString()
            LkpOveruser.Properties.ValueMember = dsGetDetails.Tables("USER").Columns(0).ToString()
            LkpOveruser.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
            LkpOveruser.Properties.Columns(0).Visible = False
            LkpOveruser.Properties.Columns(1).Caption = My.Resources.Cap_Users
            LkpOveruser.Properties.ShowHeader = False
            dsGetDetails.Dispose()

            ' The root node name is read once here and later becomes the folder picker's
            ' DefaultLocation.
            openVaultMainNodeName = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ROOTNODE'", False)
            ' In edit mode the password cannot be typed: the confirm field is hidden, the password
            ' box is disabled, and changes go through cmdChangePwd. Reset settings applies only to
            ' an existing user, so it is hidden for a new one.
            Select Case intSaveMode
                Case 1
                    ParentForm.Text = strDVTitleServer & " - " & ParentForm.Text
                    btnReset.Visible = False
                Case 2
                    ParentForm.Text = strDVTitleServer & " - " & My.Resources.Title_ExtEditUser
                    lblConPwd.Visible = False
                    cmdChangePwd.Visible = True
                    txtConPwd.Visible = False
                    txtPwd.Enabled = False
                    btnReset.Visible = True
                    DispalyUserData()
            End Select
        Catch Ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, Ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, Ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' GETEXTUSERDATA returns two tables. Table 0 has one row of user fields, and table 1 has one
    ''' row per granted folder with a URIGHTS string. The password box gets a fixed mask, never the
    ''' stored value. The loaded name goes into Tag for save's rename check.
    ''' </summary>
    Private Sub DispalyUserData()
        Try
            Dim dsUser As New DataSet
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("UID")
            ' Mode 1 sends 0, but in this class the method is called only from the mode-2 branch
            ' of Load.
            If intSaveMode = 1 Then
                arrValue.Add(0)
            Else
                arrValue.Add(ExtUserID)
            End If

            dsUser = objDB.storeProcedureDataset("GETEXTUSERDATA", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)

            txtUser.Text = dsUser.Tables(0).Rows(0).Item("USERNAME")
            txtUser.Tag = dsUser.Tables(0).Rows(0).Item("USERNAME")
            txtFullName.Text = dsUser.Tables(0).Rows(0).Item("FULLNAME")
            txtDesc.Text = dsUser.Tables(0).Rows(0).Item("USERDESC")
            txtPwd.Text = "******"
            txtConPwd.Text = txtPwd.Text
            txtEmail.Text = dsUser.Tables(0).Rows(0).Item("EMAIL")
            LkpOveruser.EditValue = dsUser.Tables(0).Rows(0).Item("OVERRIDEUSER")
            chkActive.Checked = Convert.ToBoolean(dsUser.Tables(0).Rows(0).Item("ACTIVE"))
            dsUser.Dispose()

            ' URIGHTS is decoded by position, the reverse of save's encoding: character 0 is read,
            ' 1 is new file and 2 is new folder. So "YNY" gives True, False, True. A value shorter
            ' than three characters makes Substring throw, and the Catch logs it, leaving the rows
            ' added so far.
            dtFolderList.Rows.Clear()
            For i As Int16 = 0 To dsUser.Tables(1).Rows.Count - 1
                dtFolderList.Rows.Add(dsUser.Tables(1).Rows(i).Item("FOLDERID"), dsUser.Tables(1).Rows(i).Item("FOLDERNAME"), dsUser.Tables(1).Rows(i).Item("LOCATION"), dsUser.Tables(1).Rows(i).Item("IDPATH"), IIf(dsUser.Tables(1).Rows(i).Item("URIGHTS").ToString.Substring(0, 1) = "Y", True, False), IIf(dsUser.Tables(1).Rows(i).Item("URIGHTS").ToString.Substring(1, 1) = "Y", True, False), IIf(dsUser.Tables(1).Rows(i).Item("URIGHTS").ToString.Substring(2, 1) = "Y", True, False))
            Next
            ' Marks the loaded rows as unchanged, then rebinds the grid.
            dtFolderList.AcceptChanges()
            FillGrid()
        Catch Ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, Ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, Ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Every call rebinds and runs PopulateColumns, which rebuilds the columns. Captions,
    ''' visibility, widths and edit options are therefore reapplied after each change to
    ''' dtFolderList. Read is locked, so it keeps the value it had when loaded or added, which is
    ''' True for new rows. New file and new folder stay editable.
    ''' </summary>
    Private Sub FillGrid()
        Try
            gdList.DataSource = dtFolderList
            gvList.PopulateColumns()
            gvList.Columns("FOLDERID").Visible = False
            gvList.Columns("FOLDERNAME").Caption = My.Resources.Cap_Name
            gvList.Columns("LOCATION").Caption = My.Resources.Cap_Location
            gvList.Columns("IDPATH").Visible = False
            gvList.Columns("UREAD").Caption = My.Resources.Cap_Rights_Read
            gvList.Columns("UNEWFILE").Caption = My.Resources.Cap_Rights_Newfile
            gvList.Columns("UNEWFOLDER").Caption = My.Resources.Cap_Rights_NewFolder
            gvList.Columns("FOLDERNAME").OptionsColumn.AllowEdit = False
            gvList.Columns("LOCATION").OptionsColumn.AllowEdit = False

            gvList.Columns("UREAD").OptionsColumn.AllowEdit = False
            gvList.Columns("UREAD").Width = 35
            gvList.Columns("UNEWFILE").Width = 40
            gvList.Columns("UNEWFOLDER").Width = 45
            gvList.Columns("UREAD").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            gvList.Columns("UNEWFILE").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            gvList.Columns("UNEWFOLDER").AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Catch Ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, Ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, Ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes, deletes every USER_SETTINGS row for this user and copies in each TAGCODE and
    ''' CURRENTVALUE row held under the fixed user ID in the query. The two statements run one after
    ''' the other with no transaction begun here.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        Try
            If XtraMessageBox.Show(Message("UL7"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                objDB.cmdExecuteNonQuery("DELETE FROM USER_SETTINGS WHERE USERID='" & Replace(ExtUserID, "'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                objDB.cmdExecuteNonQuery("INSERT INTO USER_SETTINGS (USERID,TAGCODE,CURRENTVALUE) SELECT '" & Replace(ExtUserID, "'", "''") & "',TAGCODE,CURRENTVALUE FROM USER_SETTINGS WHERE  USERID='UR0000'", Nothing, Nothing, Nothing, Nothing)
            End If
        Catch Ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, Ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, Ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The client and server branches run the same checks. They differ only in where the user ID
    ''' comes from and in the call-from flag given to the picker. arrIDPath(0) is a
    ''' backslash-separated ID path, and choosing "DV" itself adds nothing.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Try
            If _controlUseAt = UseAt.Client Then
                Dim frmOpenvault As New OpenVault.frmOpenvault(UserID, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.Client)
                frmOpenvault.DefaultLocation = openVaultMainNodeName
                frmOpenvault.LookAndFeel.SkinName = ConvertSkinName(strskinname)
                If frmOpenvault.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If frmOpenvault.arrIDPath(0) <> "DV" Then
                        If frmOpenvault.arrIDPath(0).ToString.Length = 10 Then
                            XtraMessageBox.Show(Me, Message("EU1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        Else
                            ' Rejects a folder that is the same as, or lies inside, one already
                            ' granted, because some segment of its ID path equals an existing
                            ' FOLDERID. Example: with folder B granted at DV\A\B, picking DV\A\B\C
                            ' matches on B.
                            For Each s In frmOpenvault.arrIDPath(0).ToString.Split("\")
                                For i As Int16 = 0 To gvList.RowCount - 1
                                    If s = gvList.GetRowCellValue(i, "FOLDERID") Then
                                        XtraMessageBox.Show(Me, Message("EU3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Exit Sub
                                    End If
                                Next
                            Next
                            ' Rejects a folder that contains one already granted, because its ID
                            ' appears in that row's IDPATH. The matching row is also focused.
                            ' Example: with DV\A\B granted, picking DV\A finds A in that path.
                            Dim strFolderID As String = System.IO.Path.GetFileName(frmOpenvault.arrIDPath(0))

                            For i As Int16 = 0 To gvList.RowCount - 1
                                For Each s In gvList.GetRowCellValue(i, "IDPATH").ToString.Split("\")
                                    If strFolderID = s Then
                                        XtraMessageBox.Show(Me, Message("EU5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        gvList.FocusedRowHandle = i
                                        Exit Sub
                                    End If
                                Next
                            Next
                            ' The new row takes the last ID segment as FOLDERID and the last name
                            ' segment as the name. Location is the name path after its first
                            ' backslash, so "Root\Projects\Alpha" gives "Alpha" and
                            ' "Projects\Alpha". Read starts True and the other rights False.
                            dtFolderList.Rows.Add(strFolderID, System.IO.Path.GetFileName(frmOpenvault.arrNamePath(0)), frmOpenvault.arrNamePath(0).ToString.Substring(frmOpenvault.arrNamePath(0).ToString.IndexOf("\") + 1), frmOpenvault.arrIDPath(0), True, False, False)
                            dtFolderList.AcceptChanges()
                            FillGrid()
                        End If
                    End If
                End If
            Else
                ' On the server the user ID is read from the UserID value under a server key in
                ' HKEY_LOCAL_MACHINE. If that key is absent, OpenSubKey returns Nothing and the
                ' call throws into the Catch.
                strUserId = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False).GetValue("UserID")
                Dim frmOpenvault1 As New OpenVault.frmOpenvault(strUserId, "QSEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.Server)
                frmOpenvault1.DefaultLocation = openVaultMainNodeName
                frmOpenvault1.LookAndFeel.SkinName = ConvertSkinName(strskinname)
                If frmOpenvault1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    If frmOpenvault1.arrIDPath(0) <> "DV" Then
                        ' Same length-10 rejection as the client branch.
                        If frmOpenvault1.arrIDPath(0).ToString.Length = 10 Then
                            XtraMessageBox.Show(Me, Message("EU1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        Else
                            For Each s In frmOpenvault1.arrIDPath(0).ToString.Split("\")
                                For i As Int16 = 0 To gvList.RowCount - 1
                                    If s = gvList.GetRowCellValue(i, "FOLDERID") Then
                                        XtraMessageBox.Show(Me, Message("EU3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Exit Sub
                                    End If
                                Next
                            Next
                            ' As in the client branch, a folder that contains an already granted
                            ' folder is rejected and that row is focused.
                            Dim strFolderID As String = System.IO.Path.GetFileName(frmOpenvault1.arrIDPath(0))
                            For i As Int16 = 0 To gvList.RowCount - 1
                                For Each s In gvList.GetRowCellValue(i, "IDPATH").ToString.Split("\")
                                    If strFolderID = s Then
                                        XtraMessageBox.Show(Me, Message("EU5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        gvList.FocusedRowHandle = i
                                        Exit Sub
                                    End If
                                Next
                            Next
                            ' Builds the row exactly as the client branch does: last ID segment,
                            ' last name segment, name path after its first backslash, read True.
                            dtFolderList.Rows.Add(strFolderID, System.IO.Path.GetFileName(frmOpenvault1.arrNamePath(0)), frmOpenvault1.arrNamePath(0).ToString.Substring(frmOpenvault1.arrNamePath(0).ToString.IndexOf("\") + 1), frmOpenvault1.arrIDPath(0), True, False, False)
                            dtFolderList.AcceptChanges()
                            FillGrid()
                        End If
                    End If
                End If
            End If

        Catch Ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, Ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, Ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Removes only the focused row's DataRow, even if several rows are selected. The selection
    ''' count only gates whether a confirmation is asked.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
        Try
            If gvList.SelectedRowsCount > 0 Then
                If XtraMessageBox.Show(Message("EU4"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    dtFolderList.Rows.Remove(gvList.GetDataRow(gvList.FocusedRowHandle))
                    FillGrid()
                End If
            End If
        Catch Ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, Ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, Ex)
            End If
        End Try
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Password changes for an existing user go through this dialog, keyed by ExtUserID. The dialog
    ''' is disposed once it closes, and the masked password box here is not updated.
    ''' </summary>
    Private Sub cmdChangePwd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdChangePwd.Click
        Try
            Dim obj As New FrmChangePassword(ExtUserID)
            obj.ShowDialog()
            obj.Dispose()
        Catch Ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, Ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, Ex)
            End If
        End Try
    End Sub
End Class
