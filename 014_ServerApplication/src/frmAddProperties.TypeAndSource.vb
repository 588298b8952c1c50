' Backs the part of the property form that checks the property name, edits the property's value
' list, switches panels by property kind, imports values from a file and manages DSN connections.
' Value lists live in the first table of dsprop, which has PID, PROPERTYID and PROPERTYVALUE
' columns. Handlers bind that table to lbxValue or lbxDynProp, or unbind it, depending on the
' selected kind. intSaveMode (0 new, 1 edit), strcmbdatatxt and strPropID are shared state that
' steers several branches. Most handlers catch exceptions, log them with WriteLogServer and show
' them only when show_error is set.
Imports System.Data.SqlClient
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Imports Server_Application.MainModule

Partial Public Class frmAddProperties
    Inherits DevExpress.XtraEditors.XtraForm

    Private Function ValidateName(Optional ByVal strID As String = "") As Boolean
        'PURPOSE: Function to check if there is an existing property name or alias with same name
        'INPUT: Property name (string)
        'OUTPUT: Boolean value; True if the property name is available, False if duplicate name is found

        Dim objResult As String
        ' The name is trimmed, upper-cased and has single quotes doubled, so the lookup is
        ' case-insensitive. For example, " Owner's " is searched as OWNER''S.
        Dim strQuery As String

        Try
            ' A new property checks against every row. An edited property (intSaveMode 1) leaves
            ' out its own PROPERTYID, so it can keep its current name.
            If intSaveMode = 0 Then
                strQuery = "SELECT PROPERTYNAME FROM PROPERTIES WHERE UPPER(PROPERTYNAME)=N'" & Replace(UCase(Trim(txtProperty.Text)), "'", "''") & "'"
            Else
                strQuery = "SELECT PROPERTYNAME FROM PROPERTIES WHERE UPPER(PROPERTYNAME) =N'" & Replace(UCase(Trim(txtProperty.Text)), "'", "''") & "' AND PROPERTYID <> '" & Replace(strID, "'", "''") & "'"
            End If
            objResult = objDB.cmdExecuteScalar(strQuery, False)
            ' cmdExecuteScalar's result is taken to be "-1" when no row matched. Any other value
            ' means the name is already taken, so the method warns, refocuses the box and returns
            ' False.
            If objResult <> CStr(-1) Then
                'means an existing field has the same name as the one being added
                XtraMessageBox.Show(Me, Message("A10"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtProperty.Focus()
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ' Nothing is returned after an exception, so the function yields the Boolean default
            ' False and the caller treats the name as not valid.
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Function

    Private Sub txtValue_KeyDown(sender As Object, e As KeyEventArgs) Handles txtValue.KeyDown
        'PURPOSE: To add a property value to the property list

        Dim i As Integer
        Try
            ' Only Enter acts. The caption of cmdAdd decides whether Enter adds a new value or
            ' replaces the selected one.
            If e.KeyCode = Keys.Enter Then
                If cmdAdd.Text = My.Resources.ButtonCaptionAdd Then
                    If Trim(txtValue.Text) = "" Then
                        XtraMessageBox.Show(Message("A6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtValue.Focus()
                        Return
                    End If
                    ' The duplicate check trims and upper-cases the input with the Cl_En culture,
                    ' and compares it with each upper-cased list item. Items were stored trimmed,
                    ' so "abc " is rejected when "ABC" is already listed.
                    For i = 0 To lbxValue.Items.Count - 1
                        If Trim(txtValue.Text.ToUpper(Cl_En)) = lbxValue.Items(i).ToString.ToUpper(Cl_En) Then
                            XtraMessageBox.Show(My.Resources.frmAddProp_value & " " & Message("A7"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtValue.Text = ""
                            txtValue.Focus()
                            Return
                        End If
                    Next
                    lbxValue.Items.Add(Trim(txtValue.Text))
                    txtValue.Text = ""
                Else
                    ' Edit path: the caption is not Add, so an item was chosen for editing. The
                    ' text overwrites the item at SelectedIndex, and the caption goes back to Add.
                    lbxValue.Enabled = True
                    If txtValue.Text = "" Then
                        XtraMessageBox.Show(Message("A6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtValue.Focus()
                        Return
                    End If
                    lbxValue.SetItemValue(Trim(txtValue.Text), lbxValue.SelectedIndex)
                    txtValue.Text = ""
                    cmdAdd.Text = My.Resources.ButtonCaptionAdd
                    ' cmdEdit stays usable only when the list box can actually take focus again.
                    If lbxValue.Focus() = False Then
                        cmdEdit.Enabled = False
                    Else
                        cmdEdit.Enabled = True
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try

    End Sub

    Private Sub cmdDynDel_Click(sender As Object, e As EventArgs) Handles cmdDynDel.Click
        'PURPOSE: To delete a static property from the list/remove a filetered property

        Dim arrValues As New ArrayList
        Try



            ' Selected values are copied into arrValues first. Removing rows from the bound table
            ' while walking SelectedItems would change the collection being enumerated.
            Dim rowview As DataRowView
            If lbxDynProp.SelectedIndex <> -1 Then
                For Each rowview In lbxDynProp.SelectedItems
                    arrValues.Add(rowview.Item("PROPERTYVALUE"))
                Next

                For Each item As String In arrValues
                    ' The filter doubles single quotes so values like O'Neil form a valid
                    ' expression. Every row with that value is removed, so repeated values all go
                    ' at once.
                    For Each row As DataRow In dsprop.Tables(0).Select("PROPERTYVALUE = '" & item.Replace("'", "''") & "'")
                        dsprop.Tables(0).Rows.Remove(row)
                        dsprop.Tables(0).AcceptChanges()
                    Next
                Next item
                ' Once the bound list is empty, both delete buttons are disabled, since there is
                ' nothing left to remove.
                If lbxDynProp.ItemCount = 0 Then
                    cmdDynDel.Enabled = False
                    cmdDynDelAll.Enabled = False
                End If
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Sub

    Private Sub cmdDynDelAll_Click(sender As Object, e As EventArgs) Handles cmdDynDelAll.Click
        'PURPOSE: To remove all static property values from the list/remove filters of filtered properties

        Try
            ' Clearing the rows of the bound table empties whichever list box is currently bound
            ' to it.
            dsprop.Tables(0).Rows.Clear()
            cmdDynDel.Enabled = False
            cmdDynDelAll.Enabled = False
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Sub

    Private Sub rdgProp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdgprop.SelectedIndexChanged
        'PURPOSE: To change the property value list panel visibility according to the selected radio button value

        Try
            ' Index 0 (dynamic) enables only the data panel. In edit mode, and in new mode when
            ' the type is Text, the shared table is moved onto lbxDynProp. A new non-Text property
            ' instead discards any collected values.
            If rdgprop.SelectedIndex = 0 Then
                'Dynamic 
                pnlData.Enabled = True
                pnldynamic.Enabled = False
                pnlStatic.Enabled = False
                pnlExternalSource.Enabled = False
                pnlServerProperty.Enabled = False
                If intSaveMode = 1 Then
                    'if the save mode is edit mode
                    If dsprop.Tables.Count > 0 Then
                        lbxDynProp.DataSource = dsprop.Tables(0)
                        lbxDynProp.DisplayMember = "PROPERTYVALUE"
                        lbxDynProp.ValueMember = "PID"
                        lbxValue.DataSource = Nothing
                    End If
                Else
                    'save mode is new
                    If cmbData.Text = "Text" Then
                        lbxDynProp.DataSource = dsprop.Tables(0)
                        lbxDynProp.DisplayMember = "PROPERTYVALUE"
                        lbxDynProp.ValueMember = "PID"
                        lbxValue.DataSource = Nothing
                    Else
                        If dsprop.Tables.Count > 0 Then dsprop.Tables(0).Clear()
                    End If
                End If
                cmdSave.Enabled = True
            ElseIf rdgprop.SelectedIndex = 1 Then
                'Static
                If intSaveMode = 1 Then
                    'save mode is edit mode
                    If strcmbdatatxt <> "Text" And (strDataType = "UserDefined") Then
                        ' An edited UserDefined property whose stored type is not Text cannot
                        ' become static. Setting the index back to 0 raises this handler again and
                        ' rebinds for the dynamic case.
                        XtraMessageBox.Show(Message("PP6"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        rdgprop.SelectedIndex = 0
                        Return
                    End If
                    lbxValue.Appearance.BackColor = lbxDynProp.Appearance.BackColor
                    If dsprop.Tables.Count > 0 Then
                        lbxValue.DataSource = dsprop.Tables(0)
                        lbxValue.DisplayMember = "PROPERTYVALUE"
                        lbxValue.ValueMember = "PID"
                        lbxDynProp.DataSource = Nothing
                    End If
                Else
                    'save mode is new
                    If dsprop.Tables.Count = 0 Then
                        ' In new mode the value table may not exist yet. It is created here with
                        ' the same three columns the other handlers read, so lbxValue has
                        ' something to bind to.
                        Dim tblCheckList As New DataTable
                        Dim dataCols(3) As DataColumn
                        dataCols(0) = New DataColumn("PID", Type.GetType("System.Int32"))
                        dataCols(1) = New DataColumn("PROPERTYID", Type.GetType("System.String"))
                        dataCols(2) = New DataColumn("PROPERTYVALUE", Type.GetType("System.String"))
                        tblCheckList.Columns.AddRange(dataCols)
                        dsprop.Tables.Add(tblCheckList)


                        lbxValue.DataSource = dsprop.Tables(0)
                        lbxValue.DisplayMember = "PROPERTYVALUE"
                        lbxValue.ValueMember = "PID"
                        lbxDynProp.DataSource = Nothing
                    Else
                        lbxValue.DataSource = dsprop.Tables(0)
                        lbxValue.DisplayMember = "PROPERTYVALUE"
                        lbxValue.ValueMember = "PID"
                        lbxDynProp.DataSource = Nothing
                    End If
                End If
                ' Only the static panel stays enabled, so values are entered through txtValue and
                ' lbxValue.
                chkUniqueVal.Enabled = False
                pnldynamic.Enabled = False
                pnlData.Enabled = False
                pnlStatic.Enabled = True
                pnlExternalSource.Enabled = False
                pnlServerProperty.Enabled = False
                cmdSave.Enabled = True
            ElseIf rdgprop.SelectedIndex = 3 Then
                'Filtered from external source
                'Do not allow changing the external source to another then the one configured	

                If strPropID IsNot Nothing AndAlso objDB.cmdExecuteScalar("SELECT COUNT(PROPERTYIDS) FROM EXT_PROFILE_DETAIL WHERE PROPERTYIDS LIKE '%" & Replace(strPropID, "'", "''") & "%'", False) > 0 Then

                    ' The PROPERTYIDS column is searched with LIKE and wildcards on both sides, so
                    ' any profile detail whose text contains this property id blocks the switch.
                    ' The group then returns to the index saved in stateSelected.
                    XtraMessageBox.Show(Message("PP21"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    rdgprop.SelectedIndex = stateSelected
                    Return
                End If

                cmdSave.Enabled = True
                pnlData.Enabled = False
                chkUniqueVal.Enabled = False
                pnlStatic.Enabled = False
                ' The DSN combo is emptied before fillcmbDSNlilst reloads it, and rbnDataSource is
                ' reset to its first option each time this kind is picked.
                cmbDsnList.Properties.Items.Clear()
                pnlExternalSource.Visible = True

                pnlServerProperty.Visible = True
                pnlExternalSource.Enabled = True
                pnlServerProperty.Enabled = True
                pnldynamic.Enabled = False
                rbnDataSource.SelectedIndex = 0
                fillcmbDSNlilst()
            ElseIf rdgprop.SelectedIndex = 2 Then
                'Dynamic (Filtered from list)
                If dsprop.Tables.Count = 0 Then
                    Dim tblCheckList As New DataTable
                    Dim dataCols(3) As DataColumn
                    dataCols(0) = New DataColumn("PID", Type.GetType("System.Int32"))
                    dataCols(1) = New DataColumn("PROPERTYID", Type.GetType("System.String"))
                    dataCols(2) = New DataColumn("PROPERTYVALUE", Type.GetType("System.String"))
                    tblCheckList.Columns.AddRange(dataCols)
                    dsprop.Tables.Add(tblCheckList)

                    lbxValue.DataSource = Nothing
                    lbxDynProp.DataSource = Nothing

                Else
                    lbxValue.DataSource = Nothing
                    lbxDynProp.DataSource = Nothing

                End If
                chkUniqueVal.Enabled = False
                pnldynamic.Enabled = True
                pnlData.Enabled = False
                pnlStatic.Enabled = False
                pnlExternalSource.Enabled = False
                pnlServerProperty.Enabled = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Sub

    Private Function ByteArrayToObject(ByVal buffer() As Byte) As Object
        'PURPOSE: Converts a bye stream to an object
        'INPUT: array of bytes
        'OUTPUT: Distilled object structure

        Dim binaryFormatter As New BinaryFormatter
        Dim memoryStream As New MemoryStream(buffer)
        ' Rebuilds an object from bytes made by ObjectToByteArray. The whole buffer is read
        ' through a MemoryStream.
        Return binaryFormatter.Deserialize(memoryStream)

    End Function

    Private Function ObjectToByteArray(ByVal inputObject As Object) As Byte()
        'PURPOSE: Writes the members of the specified object into an array of bytes
        'INPUT: Object (data to be serialized)
        'OUTPUT: array of bytes

        Dim binaryFormatter As New BinaryFormatter
        Dim memoryStream As New MemoryStream
        ' With the Simple assembly style, the stream keeps assembly names without requiring an
        ' exact version match when the bytes are read back.
        binaryFormatter.AssemblyFormat = Runtime.Serialization.Formatters.FormatterAssemblyStyle.Simple
        binaryFormatter.Serialize(memoryStream, inputObject)
        Return memoryStream.ToArray

    End Function
    Private Sub cmbData_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbData.SelectedIndexChanged

        Try

            ' Only Text properties can use the mask button. A non-Text type normally clears the
            ' collected values, since they were typed as text.
            If cmbData.Text <> "Text" Then
                ' The early clear is held back in edit mode when the type differs from the stored
                ' one. Example: stored "Numeric", user picks "Date". The Not(...) test is False,
                ' so nothing is cleared until the PP8 prompt is answered.
                If dsprop.Tables.Count > 0 AndAlso Not (intSaveMode = 1 AndAlso strcmbdatatxt <> "" AndAlso strcmbdatatxt <> cmbData.Text) Then
                    dsprop.Tables(0).Clear()
                End If
                btnMask.Enabled = False
            Else
                btnMask.Enabled = True
            End If
            'change of data type to numeric - mask should be reset
            If intSaveMode = 1 Then
                If strcmbdatatxt <> "" AndAlso strcmbdatatxt <> cmbData.Text Then
                    If XtraMessageBox.Show(Message("PP8"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then

                        ' Restoring the old text raises this handler again, which clears the
                        ' tables if the old type was not Text.
                        cmbData.Text = strcmbdatatxt

                    ElseIf cmbData.Text <> "Text" AndAlso dsprop.Tables.Count > 0 Then
                        ' The user confirmed the type change. A non-Text type cannot keep the old
                        ' value list, so it is emptied now.
                        dsprop.Tables(0).Clear()
                    End If
                    ' Going from a stored numeric type back to Text drops the numeric mask by
                    ' blanking maskid.
                    If cmbData.SelectedItem = "Text" And strDataType.ToUpper(Cl_En) = "NUMERIC" Then
                        maskid = ""

                    End If
                End If
            End If
            'implementing masking of a numeric property 
            If cmbData.SelectedItem.ToString.ToUpper(Cl_En) = "NUMERIC" Then
                pnlNumeric_masks.Visible = True
            Else
                pnlNumeric_masks.Visible = False


            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try

    End Sub

    Private Sub txtValue_EditValueChanged(sender As Object, e As EventArgs) Handles txtValue.EditValueChanged

    End Sub

    Private Sub cmbDsnList_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub cmdExternalFile_Click(sender As Object, e As EventArgs) Handles cmdExternalFile.Click

        Dim LbItemTxt As String = txtProperty.Text
        Using objServProfiles As New frmPropFromFile
        Dim dtCol As New DataTable
        dtCol.Columns.Add()
        Dim strColmnName As String
        ' Nothing changes unless the file dialog returns OK. This method has no handler of its
        ' own, so exceptions reach the caller.
        If objServProfiles.ShowDialog() = DialogResult.OK Then

            dtCol.Clear()
            dtFillFromFile = objServProfiles.ds
            strColmnName = objServProfiles.cmbColumnName.SelectedItem.ToString
            ' ToTable with distinct set to True keeps one row per distinct value of the chosen
            ' column. Only that column is read below.
            dtCol = dtFillFromFile.DefaultView.ToTable(True, strColmnName) 'selects distinct values 

            For i As Integer = 0 To dtCol.Rows.Count - 1
                LbItemTxt = dtCol.Rows(i).Item(0).ToString

                ' A value is added only if no existing row has the same trimmed PROPERTYVALUE.
                ' Each row is added before the next check, so "A" and "A " from the file give a
                ' single row "A".
                If (From row As DataRow In dsprop.Tables(0) Where row("PROPERTYVALUE") = Trim(LbItemTxt) Select row).Count = 0 Then
                    Dim row As DataRow = dsprop.Tables(0).NewRow
                    ' Imported rows get PID -99999 and the current strPropID. AcceptChanges marks
                    ' them unchanged straight away.
                    row.Item(0) = -99999
                    row.Item(1) = strPropID
                    row.Item(2) = Trim(LbItemTxt)
                    dsprop.Tables(0).Rows.Add(row)
                    dsprop.Tables(0).AcceptChanges()
                End If


            Next
            ' After the loop LbItemTxt holds the last value read, so that value becomes the
            ' selection in lbxValue.
            lbxValue.SelectedItem = LbItemTxt

            lbxValue.Refresh()
        End If
        End Using

    End Sub


    Private Sub lnkHelpBtn_OpenLink(sender As Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles lnkHelpBtn.OpenLink
        Try
            ' The culture is read from a server key under HKLM. If the key is missing, OpenSubKey
            ' returns Nothing, and the resulting exception is logged by the handler below.
            Dim strValue As String = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("LNCULTURE").ToString

            ' Both branches open the same help page in the default browser.
            If strValue = "tr-TR" Then
                System.Diagnostics.Process.Start("http://www.help.example/redir/sb/connection.QSyntax.redir.htm")
            Else
                System.Diagnostics.Process.Start("http://www.help.example/redir/sb/connection.QSyntax.redir.htm")
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Sub

    Private Sub fillcmbDSNlilst()
        Dim dtDSN As New DataTable
        Try


            ' The combo is rebuilt from every DSNNAME in DSNCONNECTIONDATA, so it matches the
            ' table after connections are added.
            dtDSN = objDB.cmdDataTable("SELECT DSNNAME FROM DSNCONNECTIONDATA")
            cmbDsnList.Properties.Items.Clear()
            For i As Integer = 0 To dtDSN.Rows.Count - 1
                cmbDsnList.Properties.Items.Add(dtDSN.Rows(i).Item("DSNNAME").ToString)
            Next
            ' With no DSNs, the combo, the delete button and the test query box are disabled,
            ' since none of them has anything to act on.
            If cmbDsnList.Properties.Items.Count = 0 Then
                cmbDsnList.Enabled = False
                btnDeleteConnection.Enabled = False
                txttestQuery.Enabled = False

            Else
                cmbDsnList.Enabled = True
                btnDeleteConnection.Enabled = True
                txttestQuery.Enabled = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try

    End Sub

    Private Sub btnAddConnetion_Click(sender As Object, e As EventArgs) Handles btnAddConnetion.Click
        Try
            Using objServProfiles As New frmDSNConnection
            ' The dialog reports before it is shown when no DSN is available. Exit Sub leaves the
            ' Using block, so the dialog is still disposed.
            If objServProfiles.blnNoDSNFound = True Then Exit Sub

            If objServProfiles.ShowDialog() = DialogResult.OK Then

                ' The combo is reloaded so the new DSN is listed, then selected by name.
                fillcmbDSNlilst()
                cmbDsnList.Enabled = True
                cmbDsnList.Text = objServProfiles.dsnName
                txttestQuery.Enabled = True
                txttestQuery.Enabled = True
                cmdSave.Enabled = True


                ' The order of tests matters because "MYSQL" also contains "SQL". A type like
                ' "MySQL ODBC" fails the first test, is not Access, and lands in MYSQL. Only the
                ' SQL branch copies server, user, password and DSN name into form state.
                If objServProfiles.dbType.ToString.ToUpper(Cl_En).Contains("SQL") And Not objServProfiles.dbType.ToString.ToUpper(Cl_En).Contains("MYSQL") Then
                    dbType = "SQL"
                    setTestQueryLabels(dbType)
                    serverName_1 = objServProfiles.servername
                    uName = objServProfiles.uName
                    uPass = objServProfiles.uPass
                    dsnName = objServProfiles.dsnName

                ElseIf objServProfiles.dbType.ToString.ToUpper(Cl_En).Contains("ACCESS") Then
                    dbType = "ACCESS"
                    setTestQueryLabels(dbType)
                ElseIf objServProfiles.dbType.ToString.ToUpper(Cl_En).Contains("MYSQL") Then
                    dbType = "MYSQL"
                    setTestQueryLabels(dbType)
                Else
                    ' A type matching none of the known kinds is labelled OTHER, and
                    ' setTestQueryLabels gets that value like the other branches.
                    dbType = "OTHER"
                    setTestQueryLabels(dbType)
                End If
            End If
            End Using
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error = True Then
                MessageBox.Show(ex.ToString())
            End If

        End Try
    End Sub

End Class
