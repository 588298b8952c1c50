' Hosts the Active Directory settings panel, which loads the stored AD settings through the
' GETADSETTINGSDATA procedure and writes the enabled flag plus the AD values through
' UPDATEADSETTINGS. Every method works through one shared objDB object, the shared parameter lists
' arrParam and arrValue, and the ADEnable, ADDomain, ADServer, ADPort, ADUser and ADPassword
' values, none of which are declared in this class. The ConnectionString property must be set
' before the control loads, because every reload builds a new objDB from it. The blnFirstAD flag
' separates check box changes made by code from changes made by the user.
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

Public Class ADConfigUserControl
    Public strDBServerName As String
    Private _ConnectionString As String = ""
    ''' <summary>
    ''' Set to True around each programmatic change to chkEnableAD so that the CheckedChanged
    ''' handler does nothing for that change.
    ''' </summary>
    Private blnFirstAD As Boolean
    Property ConnectionString As String
        Get
            Return _ConnectionString
        End Get
        Set(value As String)
            _ConnectionString = value
            openConnection(value)
        End Set
    End Property
    Private Sub OpenConnection(ConnectionString As String)
        Try
            ' An empty string leaves the current objDB in place. Otherwise the old object is
            ' closed before a new one takes its place.
            If ConnectionString <> "" Then
                CloseConnection()
                ' Only constructs the object. Callers that need a live connection call
                ' objDB.OpenConnection themselves.
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            ' This logging pattern recurs in every method. When _controlUseAt is neither Client
            ' nor Server, the exception is swallowed and nothing is logged.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(logLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(logLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub CloseConnection()
        Try
            If objDB IsNot Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(logLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(logLocation.Server, ex)
            End If
        End Try
    End Sub
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub chkEnableAD_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableAD.CheckedChanged
        arrParam = New ArrayList()
        arrValue = New ArrayList()
        Try
            ' blnFirstAD is True only while the code sets the check box itself,
            ' so that programmatic change neither prompts the user nor writes to the database.
            If blnFirstAD = False Then
                If chkEnableAD.CheckState = CheckState.Checked Then
                    ' Any blank detail label means the settings are incomplete, so enabling AD
                    ' first requires a filled settings dialog.
                    If lblADDomaintxt.Text.Trim = "" OrElse lblADServertxt.Text.Trim = "" OrElse lblADPorttxt.Text.Trim = "" OrElse lblADUsertxt.Text.Trim = "" OrElse lblADpwdtxt.Text.Trim = "" Then
                        Dim frmADSetting As New FrmActivedirectoySetting(False) With {.ConnectionString = ConnectionString}
                        If frmADSetting.ShowDialog() = DialogResult.OK Then
                            ' FillADSetting rereads the saved row, which refreshes the AD values
                            ' before updateADSettingNull writes them back with ENABLED set to
                            ' True.
                            FillADSetting()
                            updateADSettingNull(True)
                            ADSettingGroupEnable(True)
                        Else
                            ' On cancel the box is unchecked under the guard, and the stored flag
                            ' is then written as False.
                            blnFirstAD = True
                            chkEnableAD.CheckState = CheckState.Unchecked
                            blnFirstAD = False
                            updateADSettingNull(False)
                        End If
                        frmADSetting.Dispose()
                    Else
                        ADSettingGroupEnable(True)
                        updateADSettingNull(True)
                    End If
                ElseIf chkEnableAD.Checked = False Then
                    If XtraMessageBox.Show(Me, Message("GU44"), CStr(strDVTitleServer), MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.OK Then
                        ADSettingGroupEnable(False)
                        updateADSettingNull(False)
                    Else
                        ' This line runs without the guard, so it raises CheckedChanged again and
                        ' goes through the Checked branch above.
                        chkEnableAD.CheckState = CheckState.Checked
                    End If
                End If
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(logLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(logLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub FillADSetting()
        Try
            ' Closes the current objDB and opens a fresh connection from ConnectionString, which
            ' leaves objDB pointing at the new object for later callers.
            CloseConnection()
            objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            objDB.OpenConnection()
            arrParam = New ArrayList()
            arrValue = New ArrayList()
            Dim dt As DataTable
            dt = objDB.storeProcedureDataTable("GETADSETTINGSDATA", arrParam, arrValue, Nothing)
            ' Each row overwrites the same labels and values, so the last row wins. With no rows,
            ' the labels and the AD values keep their previous contents.
            For i = 0 To dt.Rows.Count - 1
                lblADDomaintxt.Text = dt.Rows.Item(i).Item("ADDOMAIN").ToString
                lblADServertxt.Text = dt.Rows.Item(i).Item("ADSERVER").ToString
                lblADPorttxt.Text = dt.Rows.Item(i).Item("ADPORT").ToString
                lblADUsertxt.Text = dt.Rows.Item(i).Item("ADUSER").ToString
                If dt.Rows.Item(i).Item("ADPASSWORD").ToString <> "" Then
                    ' The label shows only a mask. The real password is kept in Tag, and an empty
                    ' password clears both the label and Tag.
                    lblADpwdtxt.Text = "********"
                    lblADpwdtxt.Tag = dt.Rows.Item(i).Item("ADPASSWORD").ToString
                Else
                    lblADpwdtxt.Text = ""
                    lblADpwdtxt.Tag = ""
                End If
                ' CBool on the column text throws on text it cannot convert. The catch below logs
                ' the error, and the loop stops at that row.
                ADEnable = CBool(dt.Rows.Item(i).Item("ADENABLED").ToString)
                ADDomain = dt.Rows.Item(i).Item("ADDOMAIN").ToString
                ADServer = dt.Rows.Item(i).Item("ADSERVER").ToString
                ADPort = dt.Rows.Item(i).Item("ADPORT").ToString
                ADUser = dt.Rows.Item(i).Item("ADUSER").ToString
                ADPassword = dt.Rows.Item(i).Item("ADPASSWORD").ToString
                blnFirstAD = True
                ' Guarded so that reading the settings does not write them back or show prompts.
                chkEnableAD.Checked = CBool(dt.Rows.Item(i).Item("ADENABLED").ToString)
                blnFirstAD = False
            Next
            objDB.closeConnection()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(logLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(logLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes the AD values as they stand, not the label texts. The call needs objDB to be
    ''' non-null, or the failure is only logged.
    ''' </summary>
    Public Sub updateADSettingNull(isenabled As Boolean)
        Try
            objDB.OpenConnection()
            arrParam = New ArrayList()
            arrValue = New ArrayList()
            ' The procedure binds names to values by position, so ENABLED is paired first. The
            ' five names and the five values that follow must stay in the same order.
            arrParam.Add("ENABLED")
            arrValue.Add(isenabled)
            arrParam.Add("DOMAIN")
            arrParam.Add("SERVERNAME")
            arrParam.Add("PORT")
            arrParam.Add("USER")
            arrParam.Add("PASSWORD")
            arrValue.Add(ADDomain)
            arrValue.Add(ADServer)
            arrValue.Add(ADPort)
            arrValue.Add(ADUser)
            arrValue.Add(ADPassword)
            objDB.storeProcedureNonQuery("UPDATEADSETTINGS", arrParam, arrValue)
            objDB.closeConnection()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(logLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(logLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Switches the captions, the value labels and the edit button on or off together.
    ''' </summary>
    Public Sub ADSettingGroupEnable(blnValue As Boolean)
        Try
            lblADDomain.Enabled = blnValue
            lblADServerName.Enabled = blnValue
            lblADPort.Enabled = blnValue
            lblADUser.Enabled = blnValue
            lblADPwd.Enabled = blnValue
            lblADDomaintxt.Enabled = blnValue
            lblADServertxt.Enabled = blnValue
            lblADPorttxt.Enabled = blnValue
            lblADUsertxt.Enabled = blnValue
            lblADpwdtxt.Enabled = blnValue
            cmdEditADSetting.Enabled = blnValue
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(logLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(logLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub cmdEditADSetting_Click(sender As Object, e As EventArgs) Handles cmdEditADSetting.Click
        Try
            Dim frmADSetting As New FrmActivedirectoySetting(False) With {.ConnectionString = ConnectionString}
            If frmADSetting.ShowDialog = DialogResult.OK Then
                ' On OK the settings are reread from the database, and the group is enabled
                ' whatever the check box shows.
                cmdEditADSetting.Enabled = True
                FillADSetting()
                ADSettingGroupEnable(True)
            End If
            frmADSetting.Dispose()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(logLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(logLocation.Server, ex)
            End If
        End Try
    End Sub

    Sub Load_ADSettings()
        ' Runs first so that ADEnable reflects the database before the check box is set below.
        FillADSetting()
        Try
            ' FillADSetting has already closed its connection, so a new objDB is built and opened
            ' here for the second read.
            objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            objDB.OpenConnection()
            ' Setting the check state under the guard keeps loading from prompting the user or
            ' writing an update.
            blnFirstAD = True
            If ADEnable = True Then
                chkEnableAD.CheckState = CheckState.Checked
                ADSettingGroupEnable(True)
            Else
                chkEnableAD.CheckState = CheckState.Unchecked
                ADSettingGroupEnable(False)
            End If
            blnFirstAD = False

            arrParam = New ArrayList()
            arrValue = New ArrayList()
            Dim dt As DataTable
            ' Rereads the same procedure to fill the labels. This pass leaves the AD values and
            ' the check box untouched.
            dt = objDB.storeProcedureDataTable("GETADSETTINGSDATA", arrParam, arrValue, Nothing)
            For i = 0 To dt.Rows.Count - 1
                lblADDomaintxt.Text = dt.Rows.Item(i).Item("ADDOMAIN").ToString
                lblADServertxt.Text = dt.Rows.Item(i).Item("ADSERVER").ToString
                lblADPorttxt.Text = dt.Rows.Item(i).Item("ADPORT").ToString
                lblADUsertxt.Text = dt.Rows.Item(i).Item("ADUSER").ToString
                If dt.Rows.Item(i).Item("ADPASSWORD").ToString <> "" Then
                    lblADpwdtxt.Text = "********"
                    lblADpwdtxt.Tag = dt.Rows.Item(i).Item("ADPASSWORD").ToString
                Else
                    lblADpwdtxt.Text = ""
                    lblADpwdtxt.Tag = ""
                End If
            Next
            objDB.closeConnection()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(logLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(logLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub ADConfigUserControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load_ADSettings replaces this objDB, so the close on the last line acts on the object
        ' that Load_ADSettings created. Exceptions here are not caught, unlike in the other
        ' methods.
        objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
        objDB.OpenConnection()
        Load_ADSettings()
        objDB.closeConnection()
    End Sub
End Class
