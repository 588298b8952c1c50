' Edits the default user settings held in a UserSettings object shown in the property grid, and
' either saves them as the template under "UR0000" or applies them to the users and groups listed
' in the attachment control. A radio group switches between the two modes by rewriting the Tag
' strings of the OK button ("Save"/"Apply") and the link ("Reset"/"LoadFrom"), which the click
' handlers then test. Set ConnectionString and ControlUseAt before calling InitiateUserDefault,
' because it hands both to the attachment control. Every handler catches its own exceptions and
' logs them to the client or server log, chosen by ControlUseAt.
Imports System.ComponentModel
Imports System.Reflection
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraVerticalGrid.Data
Imports DBOperation
Imports GalbeRio.ModMain
Imports JalraVex.MelranexUserSettings
Imports DevExpress.XtraEditors

Public Class dvUserDefaults
    ''' <summary>
    ''' Starts empty, and OpenConnection ignores an empty string, so assigning "" keeps whatever
    ''' objDB connection already exists.
    ''' </summary>
    Private _ConString As String = ""
    ''' <summary>
    ''' The settings object bound to the grid; each reload disposes the previous one and replaces
    ''' it, and saving reads its property values through reflection.
    ''' </summary>
    Private objUser As JalraVex.MelranexUserSettings.UserSettings
    ''' <summary>
    ''' Registered as the default editor for Boolean properties, so those rows show as check boxes.
    ''' </summary>
    Private riCheckEdit As New RepositoryItemCheckEdit
    Public Enum UseAt
        Client
        Server
    End Enum
    ''' <summary>
    ''' Backed by a field in mainModule rather than this instance, so every user of that module sees
    ''' the same value; it also picks the log location in each catch block.
    ''' </summary>
    Public Property ControlUseAt As UseAt
        Get
            Return mainModule._controlUseAt
        End Get
        Set(ByVal value As UseAt)
            mainModule._controlUseAt = value
        End Set
    End Property
    Public Property ConnectionString As String
        Get
            Return _ConString
        End Get
        Set(value As String)
            _ConString = value
            ' Assigning the property opens a new connection at once, replacing the shared objDB.
            OpenConnection(value)
        End Set
    End Property
    ''' <summary>
    ''' Closes the old connection before creating the new one; if the constructor throws, objDB
    ''' stays Nothing because CloseConnection has already cleared it.
    ''' </summary>
    Private Sub OpenConnection(ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try

    End Sub
    Private Sub CloseConnection()
        Try
            If Not objDB Is Nothing Then
                objDB.closeConnection()
                ' Cleared so a later CloseConnection finds nothing to close and skips the call.
                objDB = Nothing
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Index 0 is the new-default mode, which saves to "UR0000"; any other index is the change
    ''' mode, which applies to chosen users.
    ''' </summary>
    Private Sub rdNewChange_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdNewChange.SelectedIndexChanged
        Try
            If rdNewChange.SelectedIndex = 0 Then
                lblNew.Visible = True
                lblChange.Visible = False
                Me.btnOK.Text = My.Resources.Resources.BtnCap_save
                Me.btnOK.Tag = "Save"
                Me.lnkResetLoad.Text = My.Resources.Resources.lnkCap_Reset
                Me.dvAttachUsers.Visible = False
                Me.lblApplyTo.Visible = False
                ' The bottom panel is 30 high here and 60 in change mode, making room for the
                ' attachment list and its label above the button.
                Me.pnlBottom.Height = 30
                Me.btnOK.Top = 3
                Me.lnkResetLoad.Tag = "Reset"
                ' Entering new-default mode discards any settings loaded from another user and
                ' reloads the "UR0000" defaults.
                If objUser IsNot Nothing Then objUser.Dispose()
                objUser = New JalraVex.MelranexUserSettings.UserSettings("UR0000", ControlUseAt)
                objUser.GetAllSettings(JalraVex.MelranexUserSettings.UserSettings.ValueType.DefaultValue)
                prpUserDefaults.SelectedObject = objUser

            Else
                ' Change mode keeps the current objUser, so values already edited in the grid
                ' carry over to Apply.
                lblNew.Visible = False
                lblChange.Visible = True
                Me.btnOK.Text = My.Resources.Resources.BtnCap_Apply
                Me.btnOK.Tag = "Apply"
                Me.lnkResetLoad.Text = My.Resources.Resources.lnkCap_Load
                Me.lnkResetLoad.Tag = "LoadFrom"
                Me.dvAttachUsers.Visible = True
                Me.lblApplyTo.Visible = True
                Me.pnlBottom.Height = 60
                Me.btnOK.Top = 36
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Does not dispose an existing objUser, so it is meant to run once when the control is first
    ''' set up.
    ''' </summary>
    Public Sub InitiateUserDefault()
        Try
            objUser = New JalraVex.MelranexUserSettings.UserSettings("UR0000", ControlUseAt)
            objUser.GetAllSettings(JalraVex.MelranexUserSettings.UserSettings.ValueType.DefaultValue)
            Me.prpUserDefaults.SelectedObject = objUser
            Me.prpUserDefaults.DefaultEditors.Add(GetType(Boolean), riCheckEdit)
            dvAttachUsers.ConnectionString = ConnectionString
            dvAttachUsers.UserID = "UR0000"
            dvAttachUsers.AllowDelete = True
            dvAttachUsers.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
            dvAttachUsers.ShowOnlyInitiator = False
            dvAttachUsers.IsTriggeredByUser = False
            dvAttachUsers.ShowWorkflowUser = False
            dvAttachUsers.IsAllowExternalUser = False
            dvAttachUsers.ControlUseAt = ControlUseAt
            prpUserDefaults.Focus()
            ' Grid rows are named "row" plus the property name, the same convention
            ' ValidateLocation uses to focus a failing row.
            prpUserDefaults.FocusedRow = prpUserDefaults.Rows("rowWebLogOutOnBrowserIdle")
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub lnkResetLoad_Click(sender As Object, e As EventArgs) Handles lnkResetLoad.Click
        Try
            ' Tag holds an Object, so this is a late-bound comparison against the strings set in
            ' rdNewChange_SelectedIndexChanged.
            If lnkResetLoad.Tag = "LoadFrom" Then
                Using frm As New frmSelectUser
                If frm.ShowDialog(Me) = DialogResult.OK Then
                    objUser.Dispose()
                    objUser = New JalraVex.MelranexUserSettings.UserSettings(frm.SelectedUserID, ControlUseAt)
                    objUser.GetAllSettings(JalraVex.MelranexUserSettings.UserSettings.ValueType.DefaultValue)
                    prpUserDefaults.SelectedObject = objUser
                    Dim Val As String
                    ' The ID prefix picks the lookup table: "UR" reads USERMASTER and "GR" reads
                    ' GROUPMASTER; single quotes are doubled before being placed in the SQL
                    ' literal.
                    If frm.SelectedUserID.StartsWith("UR") Then
                        Val = objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" & frm.SelectedUserID.Replace("'", "''") & "'", False)
                    ElseIf frm.SelectedUserID.StartsWith("GR") Then
                        Val = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & frm.SelectedUserID.Replace("'", "''") & "'", False)
                    End If
                    ' The list is replaced by the one loaded user or group, so a following Apply
                    ' targets it unless the list is edited.
                    dvAttachUsers.ClearAttachment()
                    dvAttachUsers.AddListItem(Val, frm.SelectedUserID, "")
                End If
                End Using
            ElseIf lnkResetLoad.Tag = "Reset" Then
                ' After the user confirms, the "UR0000" defaults are reloaded, discarding unsaved
                ' grid edits; _controlUseAt is the same module field that ControlUseAt wraps.
                If XtraMessageBox.Show(Me, My.Resources.Resources.M2, strGalbeRioTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    objUser.Dispose()
                    objUser = New JalraVex.MelranexUserSettings.UserSettings("UR0000", _controlUseAt)
                    objUser.GetAllSettings(JalraVex.MelranexUserSettings.UserSettings.ValueType.DefaultValue)
                    prpUserDefaults.SelectedObject = objUser
                End If
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Checks only TempLocation and CheckOutLocation. A path with no "%" passes, for example
    ''' "C:\Docs". A path with exactly two must start, ignoring case, with %userprofile%, %appdata%,
    ''' %temp% or %mydocuments%: "%TEMP%\x" passes, but "%WINDIR%\x" fails. Any other count fails,
    ''' so "%temp%\%a%" with four is rejected. A Nothing value throws inside the loop, and the catch
    ''' returns False.
    ''' </summary>
    Private Function ValidateLocation(properties As PropertyInfo()) As Boolean
        Try
            For Each prop As PropertyInfo In properties
                If prop.Name = "TempLocation" Or prop.Name = "CheckOutLocation" Then
                    Dim Location As String = prop.GetValue(objUser, Nothing)
                    Dim isPercent As Integer = Location.Where(Function(c) c = "%"c).Count
                    If isPercent > 0 Then
                        If isPercent = 2 Then
                            If (Location.ToLower.StartsWith("%userprofile%") OrElse Location.ToLower.StartsWith("%appdata%") OrElse Location.ToLower.StartsWith("%temp%") OrElse Location.ToLower.StartsWith("%mydocuments%")) Then
                                Continue For
                            Else
                                XtraMessageBox.Show(Me, String.Format(My.Resources.Resources.M6, prop.Name), strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                prpUserDefaults.Focus()
                                ' Moves focus to the offending row so the user can correct it
                                ' before retrying.
                                prpUserDefaults.FocusedRow = prpUserDefaults.Rows("row" & prop.Name)
                                Return False
                            End If
                        Else
                            XtraMessageBox.Show(Me, String.Format(My.Resources.Resources.M6, prop.Name), strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            prpUserDefaults.Focus()
                            prpUserDefaults.FocusedRow = prpUserDefaults.Rows("row" & prop.Name)
                            Return False
                        End If
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            Return False
        End Try
    End Function
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            If btnOK.Tag = "Save" Then
                ' Every public instance property of UserSettings is both validated and written, so
                ' adding a public property adds a saved setting.
                Dim properties As PropertyInfo() = GetType(JalraVex.MelranexUserSettings.UserSettings).GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
                If Not ValidateLocation(properties) Then
                    Exit Sub
                End If
                For Each prop As PropertyInfo In properties
                    ' Save writes each value against the template ID "UR0000", not against a
                    ' specific user.
                    objUser.SetTagCodeValue("UR0000", prop.Name, prop.GetValue(objUser, Nothing))
                Next
                XtraMessageBox.Show(Me, My.Resources.Resources.M5, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf btnOK.Tag = "Apply" Then
                ' Apply needs at least one target user or group in the list.
                If dvAttachUsers.ItemCount = 0 Then
                    XtraMessageBox.Show(Me, My.Resources.Resources.M3, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    dvAttachUsers.Focus()
                    Exit Sub
                End If
                Dim properties As PropertyInfo() = GetType(JalraVex.MelranexUserSettings.UserSettings).GetProperties(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)
                If Not ValidateLocation(properties) Then
                    Exit Sub
                End If
                If dvAttachUsers.GetItemList <> "" Then
                    ' GetUserIDs is a comma-separated string, and empty pieces are skipped, so
                    ' "UR0001,,GR0002" writes settings for two IDs.
                    For Each ID As String In dvAttachUsers.GetUserIDs.Split(","c).ToList
                        If ID <> "" Then
                            For Each prop As PropertyInfo In properties
                                objUser.SetTagCodeValue(ID, prop.Name, prop.GetValue(objUser, Nothing))
                            Next
                        End If
                    Next
                    XtraMessageBox.Show(Me, My.Resources.Resources.M4, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            ' Unlike the other handlers, failures during save or apply are also shown to the user
            ' before being logged.
            XtraMessageBox.Show(Me, ex.Message, strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
End Class
