' Edits one external-index rule stored as a row of a DataTable that the calling form shares. The
' user picks a stored DSN connection, writes a SELECT query with {property} placeholders, runs it
' through frmTestQuery, and then either picks one value column and one lookup column or maps each
' returned column to a property. The constructor splits the caller's property list into
' dtTempTable and dtAssignProp. dtTempTable holds every non-EXTERNAL property; dtAssignProp holds
' those that no other rule has claimed. Load uses both tables to bind the lookups and, when
' editing, to rebuild the query and mapping grid from the rule's row in dt_ext. The query is shown
' with property names in braces but kept in txttestQuery.Tag with PROPERTYID in braces:
' btnTestQuery_Click converts names to IDs and Load converts them back. btnSave_Click leaves its
' results in the public fields for the caller after DialogResult.OK, and Cancel copies a backup
' taken in Load back into dt_ext.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports GalbeRio
''' <summary>
''' Results are left in the public fields for the caller to read after DialogResult.OK. dt_ext
''' refers to the caller's own DataTable, so row edits and removals made here act on the caller's
''' data directly.
''' </summary>
Public Class frmDynamicIndex
    'If 64 BIt Application Working with 64bitHelper for the 32bit DNS can be read and work accordingly.
    Public Enum openmode
        ''' <summary>
        ''' The constructor maps its argument i = 1 to newjob and any other value to editjob. Load
        ''' treats editjob as editing the rule whose ID is ruleID.
        ''' </summary>
        newjob = 1
        editjob = 2
    End Enum

    Dim dtDSN As New DataTable
    ''' <summary>
    ''' Properties this rule may map or pick as its lookup target: each row of the constructor's dt
    ''' that is not of DATA TYPE EXTERNAL and whose PROPERTYID is not listed in another rule's
    ''' PROPERTYIDS.
    ''' </summary>
    Dim dtAssignProp As New DataTable
    Dim dtAssignProp_NEW As New DataTable
    ''' <summary>
    ''' Rows of the mapping grid, one per column returned by the tested query. ASSGPROP is the
    ''' column name and MAPPROP the chosen property name, empty when unmapped. ASSGPROPID, LKPFIELD
    ''' and MAPPROPID are hidden and only ever hold empty text or False. The columns are added in
    ''' Load, so no rows can be added before Load has run.
    ''' </summary>
    Dim dtAllProp As New DataTable
    ''' <summary>
    ''' Check editor attached to the hidden LKPFIELD column; a null cell is drawn unchecked.
    ''' </summary>
    Dim WithEvents lkpField As RepositoryItemCheckEdit
    ''' <summary>
    ''' A new combo is created each time a MAPPROP cell is opened for editing, so its item list
    ''' reflects the mappings at that moment.
    ''' </summary>
    Dim WithEvents lkpMappedProps As RepositoryItemComboBox
    Dim dt_ext As New DataTable  'Datatable that is pass by reference to maintain the record in Parent form.

    ''' <summary>
    ''' True gives the single-lookup layout (pnlIndependent, title frmExtIndex_primary). False gives
    ''' the mapping-grid layout (pnlMapIndexes, title frmExtIndex_secondary). Nearly every handler
    ''' branches on this flag.
    ''' </summary>
    Public indexType As Boolean = False
    ''' <summary>
    ''' lookUpField through columnList are outputs written by btnSave_Click. ruleID is set by the
    ''' constructor only in edit mode and is the key used to find this rule's row in dt_ext.
    ''' </summary>
    Public lookUpField As String = ""
    Public dvIndexID As String = ""
    Public dependentOn As String = ""
    Public extQuery As String = ""
    Public dsnName As String = ""
    Public columnList As String = ""
    Public ruleID As String = ""
    Dim dt_tmp As New DataTable
    ''' <summary>
    ''' True only while Load runs, so lkpIndependentDVIndexes_EditValueChanged does not warn about
    ''' the property that Load restores from the saved rule.
    ''' </summary>
    Dim blnPageload As Boolean = False
    ''' <summary>
    ''' Copy of every dt_ext row, taken in Load for the mapping layout only. Cancel copies it back
    ''' into dt_ext to undo changes made while the dialog was open, such as the PROPERTYIDS rewrite
    ''' done when a mapping cell is edited.
    ''' </summary>
    Dim dtBackUp As New DataTable
    ''' <summary>
    ''' Every non-EXTERNAL property, including ones other rules already use. It feeds the
    ''' placeholder picker and the translation between property names and PROPERTYID in both
    ''' directions.
    ''' </summary>
    Dim dtTempTable As New DataTable
    ''' <summary>
    ''' Connection details handed to frmTestQuery. They come from DSNCONNECTIONDATA when a stored
    ''' connection is chosen, from frmDSNConnection for a newly added SQL connection, or partly from
    ''' the DSN list handler. dbType holds SQL, ACCESS, MYSQL, OTHER or the stored DSNTYPE text, and
    ''' it decides quoting, sample text and layout.
    ''' </summary>
    Dim serverName_1 As String = ""
    Dim dbType As String = ""
    Dim uName As String = ""
    Dim uPass As String = ""
    Private mode As openmode
    'On Page Load of Form
    Private Sub frmDynamicIndex_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadApplicationIcon(Me)
        blnPageload = True
        lblQuerySample.Text = ""
        lblQuerySample2.Text = ""
        lblQuerySample3.Text = ""
        Try
            ' Reopens objDB with connectionStringDBuser unless its connection string already
            ' contains dbUserName. btnSave_Click and btnCancel_Click reopen it with
            ' connectionString in their Finally blocks.
            If Not objDB.sqlcon.ConnectionString.Contains(dbUserName) Then
                objDB.Dispose()
                objDB = New DBOperation.clsSQLDBOperation(connectionStringDBuser)
            End If
            ' Only the window title differs here; the panel layout for indexType was already
            ' chosen in the constructor.
            If indexType = True Then

                Me.Text = GalbeRio.strDVTitleServer & " - " & My.Resources.frmExtIndex_primary
            Else
                Me.Text = GalbeRio.strDVTitleServer & " - " & My.Resources.frmExtIndex_secondary
            End If
            ' Columns are created here rather than in the constructor, so every step that adds
            ' mapping rows has to run after this point.
            dtAllProp.Columns.Add("ASSGPROP", Type.GetType("System.String"))
            dtAllProp.Columns.Add("ASSGPROPID", Type.GetType("System.String"))
            dtAllProp.Columns.Add("LKPFIELD", Type.GetType("System.Boolean"))
            dtAllProp.Columns.Add("MAPPROP", Type.GetType("System.String"))
            dtAllProp.Columns.Add("MAPPROPID", Type.GetType("System.String"))


            LoadApplicationIcon(Me)
            ' Edit mode. The rule row for ruleID must exist in dt_ext, because drExt(0) is read
            ' without a length check. A missing row throws, the Catch logs it, and the rest of the
            ' setup is left undone.
            If mode <> openmode.newjob Then
                btnDelete.Visible = True
                Dim drExt = dt_ext.Select("ID='" & ruleID & "'")
                'Getting External Database name from table and setting the Connection string accordingly.

                If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM DSNCONNECTIONDATA WHERE DSNNAME = N'" & drExt(0)("DSNNAME").ToString.Replace("'", "''") & "'") > 0 Then
                    cmbDSNConnection.Text = drExt(0)("DSNNAME").ToString
                    dbType = objDB.cmdExecuteScalar("SELECT DSNTYPE FROM DSNCONNECTIONDATA WHERE DSNNAME =N'" & drExt(0)("DSNNAME").ToString.Replace("'", "''") & "'")
                    setTestQueryLabels(dbType, indexType)
                Else
                    cmbDSNConnection.Text = ""
                    cmbDSNConnection.SelectedIndex = -1
                    btnSave.Enabled = False
                End If
                ' Tag keeps the saved query with {PROPERTYID} placeholders, which Save reads back;
                ' Text is only for display. Both are set before the panels are filled, because
                ' setting Text raises txttestQuery_TextChanged. That handler blanks the
                ' single-lookup choices, removes dtAllProp rows and disables both panels.
                txttestQuery.Tag = drExt(0)("QUERY").ToString
                txttestQuery.Text = drExt(0)("QUERY").ToString
                txttestQuery.Enabled = True
                pnlTestQuery.Enabled = True
                grpQuery.Enabled = True
                If indexType = True Then
                    ' Re-enabled here because the TextChanged raised just above has disabled it.
                    pnlIndependent.Enabled = True

                    ' COLUMN_LIST is the pair Save writes as value column, then lookup column.
                    ' Selecting index 0 makes cmbIndependentIndexes_SelectedIndexChanged copy item
                    ' 1 into txtLookupField, and the saved LOOKUP then overwrites that.
                    Dim strArr As String() = drExt(0)("COLUMN_LIST").ToString.Split(",")

                    For k = 0 To strArr.Length - 1
                        cmbIndependentIndexes.Properties.Items.Add(strArr(k).ToString)
                    Next
                    cmbIndependentIndexes.SelectedIndex = 0

                    ' Assigned while blnPageload is still True, so the already-used warning in
                    ' lkpIndependentDVIndexes_EditValueChanged does not fire.
                    lkpIndependentDVIndexes.EditValue = drExt(0)("PROPERTYIDS").ToString
                    txtLookupField.Text = drExt(0)("LOOKUP").ToString

                Else
                    ' Mapping layout: the stored query is turned back into names for display, and
                    ' the grid is rebuilt from the saved column and property lists.
                    pnlMapIndexes.Enabled = True
                    Dim sNewQuery As String = txttestQuery.Text.Trim
                    ' Local variable that shadows the public extQuery field; the field itself is
                    ' left unchanged here.
                    Dim extQuery As String = ""
                    ' Reverse of the rewrite in btnTestQuery_Click. For example, ''{P7}''' splits
                    ' on { into a head and P7}'''. The text before } is compared with each
                    ' PROPERTYID in upper case, and on a match the piece becomes
                    ' ''{PatientNumber}''' when P7 is that property. Because the piece itself is
                    ' not upper-cased, it matches only IDs stored in upper case.
                    Dim sErrStringArray As String() = sNewQuery.ToString.Split("{")
                    If sErrStringArray.Length > 0 Then
                        For k = 0 To sErrStringArray.Length - 1
                            If sErrStringArray(k).Contains("}") Then
                                Dim strTemp1 As String = sErrStringArray(k).ToString.Split("}").First()
                                Dim strTemp2 As String = sErrStringArray(k).ToString.Split("}").Last
                                For i As Integer = 0 To dtTempTable.Rows.Count - 1
                                    If strTemp1 = dtTempTable.Rows(i).Item("PROPERTYID").ToString.ToUpper(Cl_En) Then
                                        strTemp1 = "{" & dtTempTable.Rows(i).Item("PROPERTY NAME").ToString & "}"
                                    End If
                                Next
                                sErrStringArray(k) = strTemp1 & strTemp2
                            Else
                                sErrStringArray(k) = extQuery & sErrStringArray(k)
                            End If
                            extQuery = extQuery + sErrStringArray(k)
                        Next
                    End If
                    ' Setting Text here raises TextChanged again, which clears dtAllProp. That is
                    ' why the mapping rows are added only after this line.
                    txttestQuery.Text = extQuery
                    pnlMapIndexes.Enabled = True

                    ' COLUMN_LIST and PROPERTYIDS are parallel lists written by btnSave_Click,
                    ' with an empty slot for an unmapped column. For example, COLUMN_LIST
                    ' ColA,ColB with PROPERTYIDS P1, gives ColA mapped to P1's name and ColB
                    ' mapped to nothing. PROPERTYIDS needs at least as many entries as
                    ' COLUMN_LIST, because strArr1(k) is read for every column.
                    Dim strArr As String() = drExt(0)("COLUMN_LIST").ToString.Split(",")
                    Dim strArr1 As String() = drExt(0)("PROPERTYIDS").ToString.Split(",")
                    Dim dtrow As DataRow

                    For k = 0 To strArr.Length - 1
                        dtrow = dtAllProp.NewRow
                        dtrow("ASSGPROP") = strArr(k).ToString
                        dtrow("ASSGPROPID") = ""
                        dtrow("LKPFIELD") = False
                        ' The name is looked up in dtTempTable, so a property that another rule
                        ' also holds still shows its name here.
                        Dim drTmpProp As DataRow() = dtTempTable.Select("PROPERTYID='" & strArr1(k) & "'")
                        If drTmpProp.Length > 0 Then
                            dtrow("MAPPROP") = drTmpProp(0)("PROPERTY NAME")
                        Else
                            dtrow("MAPPROP") = ""
                        End If
                        dtrow("MAPPROPID") = ""
                        ' ASSGPROPID and MAPPROPID stay empty; only ASSGPROP and MAPPROP carry the
                        ' mapping that Save reads.
                        dtAllProp.Rows.Add(dtrow)
                    Next

                End If

            End If

            ' Primary layout. The lookup lists only dtAssignProp, shows just PROPERTY NAME and
            ' stores PROPERTYID as its value. Each column named below must exist in dtAssignProp,
            ' which the constructor creates with exactly these eight.
            If indexType = True Then
                lkpAssgIndexes.Visible = False
                lblQueriedIndex.Visible = False
                lkpIndependentDVIndexes.Properties.DataSource = Nothing
                lkpIndependentDVIndexes.Properties.DataSource = dtAssignProp
                lkpIndependentDVIndexes.Properties.PopulateColumns()
                lkpIndependentDVIndexes.Properties.Columns("PROPERTY NAME").Visible = True
                lkpIndependentDVIndexes.Properties.DisplayMember = "PROPERTY NAME"
                lkpIndependentDVIndexes.Properties.ValueMember = "PROPERTYID"
                lkpIndependentDVIndexes.Properties.Columns("PROPERTYID").Visible = False
                lkpIndependentDVIndexes.Properties.Columns("DESCRIPTION").Visible = False
                lkpIndependentDVIndexes.Properties.Columns("DATA TYPE").Visible = False
                lkpIndependentDVIndexes.Properties.Columns("REQUIRED FIELD").Visible = False
                lkpIndependentDVIndexes.Properties.Columns("DEFAULT VALUE").Visible = False
                lkpIndependentDVIndexes.Properties.Columns("EDITFIELD").Visible = False
                lkpIndependentDVIndexes.Properties.Columns("EXTERNALID").Visible = False
                lkpIndependentDVIndexes.Properties.ShowHeader = False
                lkpIndependentDVIndexes.Properties.PopupFormMinSize = New Point(150, 40)

            Else
                ' These columns match the rule fields read from dt_ext rows. ImportRow copies
                ' values by column name, so any other dt_ext columns are not backed up.
                dtBackUp.Columns.Add("ID")
                dtBackUp.Columns.Add("LOOKUP")
                dtBackUp.Columns.Add("PROPERTYIDS")
                dtBackUp.Columns.Add("QUERY")
                dtBackUp.Columns.Add("DEPENDENTON")
                dtBackUp.Columns.Add("PROFILEID")
                dtBackUp.Columns.Add("INDEXTYPE")
                dtBackUp.Columns.Add("DSNNAME")
                dtBackUp.Columns.Add("COLUMN_LIST")
                For i As Integer = 0 To dt_ext.Rows.Count - 1
                    dtBackUp.ImportRow(dt_ext.Rows(i))
                Next
                lkpAssgIndexes.Visible = True
                lblQueriedIndex.Visible = True
                ' Binding after the columns exist lets the grid create one column per dtAllProp
                ' column. ASSGPROP is made read-only and the three ID or flag columns are hidden
                ' with VisibleIndex -1, which leaves MAPPROP as the editable column.
                gdMapProps.DataSource = dtAllProp
                gvMapProps.Columns("ASSGPROP").OptionsColumn.AllowEdit = False
                gvMapProps.Columns("ASSGPROP").Caption = My.Resources.Ext_ExternalIndex
                gvMapProps.Columns("LKPFIELD").Caption = My.Resources.Ext_LookupField
                gvMapProps.Columns("MAPPROP").Caption = My.Resources.Ext_MelranexField
                gvMapProps.Columns("ASSGPROPID").VisibleIndex = -1
                gvMapProps.Columns("LKPFIELD").VisibleIndex = -1
                gvMapProps.Columns("MAPPROPID").VisibleIndex = -1
                gvMapProps.Columns("ASSGPROP").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
                gvMapProps.Columns("MAPPROP").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
                ' LKPFIELD gets a check editor even though the column is hidden.
                lkpField = New RepositoryItemCheckEdit
                lkpField.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
                lkpField.ValueGrayed = DBNull.Value
                gdMapProps.RepositoryItems.Add(lkpField)
                gvMapProps.Columns("LKPFIELD").ColumnEdit = lkpField
            End If
            ' The placeholder picker is bound to dtTempTable rather than dtAssignProp, so a query
            ' may depend on a property that another rule maps.
            lkpAssgIndexes.Properties.DataSource = Nothing
            lkpAssgIndexes.Properties.DataSource = dtTempTable
            lkpAssgIndexes.Properties.PopulateColumns()
            lkpAssgIndexes.Properties.Columns("PROPERTY NAME").Visible = True
            lkpAssgIndexes.Properties.DisplayMember = "PROPERTY NAME"
            lkpAssgIndexes.Properties.ValueMember = "PROPERTYID"
            lkpAssgIndexes.Properties.Columns("PROPERTYID").Visible = False
            lkpAssgIndexes.Properties.Columns("DESCRIPTION").Visible = False
            lkpAssgIndexes.Properties.Columns("DATA TYPE").Visible = False
            lkpAssgIndexes.Properties.Columns("REQUIRED FIELD").Visible = False
            lkpAssgIndexes.Properties.Columns("DEFAULT VALUE").Visible = False
            lkpAssgIndexes.Properties.Columns("EDITFIELD").Visible = False
            lkpAssgIndexes.Properties.Columns("EXTERNALID").Visible = False
            lkpAssgIndexes.Properties.ShowHeader = False

            ' Test Query starts disabled; choosing a connection or changing the query enables it.
            ' blnPageload is cleared before the connection list is loaded.
            btnTestQuery.Enabled = False
            blnPageload = False
            fillcmbDSNlilst()
        Catch ex As Exception
            ' Each Try block in this form ends with this same handler: the exception is logged and
            ' shown in a message box only when GalbeRio.show_error is True.
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub
    Private Sub frmDynamicIndex_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub

    'On Click of Cancel button
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            ' dt_ext is the caller's table, so clearing it and importing the backup undoes changes
            ' in place. With an empty backup, as in the single-lookup layout, dt_ext is left as it
            ' is.
            If dtBackUp.Rows.Count > 0 Then
                dt_ext.Rows.Clear()
                For k As Integer = 0 To dtBackUp.Rows.Count - 1
                    dt_ext.ImportRow(dtBackUp.Rows(k))
                Next
            End If

            Me.Close()
            ' 2 is the value of DialogResult.Cancel.
            Me.DialogResult = 2

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
                ' Runs whether or not the restore failed, returning objDB to connectionString
                ' after Load's switch.
                objDB.Dispose()
                objDB = New DBOperation.clsSQLDBOperation(connectionString)
        End Try
    End Sub

    'Onchange of Server
    Private Sub cmbDsnList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDsnList.SelectedIndexChanged
        ' Reads connection details for the DSN picked in cmbDsnList, then sets labels, box
        ' visibility, layout and the sample query for that database kind. Finally it decides which
        ' credential boxes stay editable.
        Try
            'If 64 BIt Application Working with 64bitHelper for the 32bit DNS can be read and work accordingly.

            pnlSqlServer.Enabled = True
            grpQuery.Enabled = True
            btnTestQuery.Enabled = True
            Dim CSKEY As String

            Dim DSNKEY As String

            ' The DSNDATA text of the matching dtDSN row decides the database kind. The SQL test
            ' excludes text containing MYSQL, because MYSQL itself contains SQL, so a MySQL driver
            ' falls through to the MYSQL branch.
            Dim dr() As DataRow = dtDSN.Select("DSN='" & cmbDsnList.SelectedItem.ToString.Replace("'", "''") & "'")

            ' Twenty-one empty slots, unless the helper's result replaces the array.
            Dim DSNALL(20) As String
            txtSqlServerName.Text = ""
            txtUserName.Text = ""
            ' DBNull.Value.ToString is an empty string, so credentials from a previously chosen
            ' DSN are dropped; only the MYSQL branches fill them again.
            uName = DBNull.Value.ToString
            uPass = DBNull.Value.ToString
            ' In a 64-bit process the DSN details are fetched by running 64bitHelper.exe from the
            ' executable's folder and reading its result from shared memory. WaitForExit makes
            ' sure the helper has finished before the memory map is read.
            If GalbeRio.is64Bit() Then
                Dim PName = System.Reflection.Assembly.GetExecutingAssembly.Location
                PName = StrConv(PName, VbStrConv.ProperCase)
                Dim PPath As String = System.IO.Path.GetDirectoryName(PName) + "\"
                Dim PFullFIle = Chr(34) & PPath & "64bitHelper.exe" & Chr(34)
                ' The argument is DSNDETAILS followed directly by the DSN name in double quotes,
                ' with no space between them.
                Dim PFileName = "DSNDETAILS" & Chr(34) & cmbDsnList.SelectedItem.ToString & Chr(34)
                Dim oProcess_Regsvr As Process = Process.Start(PFullFIle, PFileName)
                oProcess_Regsvr.WaitForExit()
                Dim a As Object = SharedMMF.ReadObjectFromMMF(SharedMMF.MapMode.Server) 'Reading Dataset from the MMF file.
                Dim PVar As GalbeRio.MMFVariablesServer = CType(a, GalbeRio.MMFVariablesServer)
                ' Keys and values arrive joined by ♠ in alternating order, so even indexes hold
                ' keys and the next odd index holds the value. For example,
                ' SERVER♠srv1♠USERNAME♠u1 gives srv1 as the server and u1 as the user.
                DSNALL = PVar.dsnname.Split("♠")

                If (dr(0).Item("DSNDATA").ToString.ToUpper(Cl_En).Contains("SQL") And Not dr(0).Item("DSNDATA").ToString.ToUpper(Cl_En).Contains("MYSQL")) Then
                    dbType = "SQL"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Visible = True
                    lblPassword.Visible = True
                    txtPassword.Visible = True
                    ' Only even slots are tested, by upper-cased key. SERVER fills the server box
                    ' and USERNAME or LASTUSER fills the user box; DATABASE is matched but not
                    ' used.
                    For count As Integer = 0 To DSNALL.Count - 1
                        If count Mod 2 = 0 Then
                            If Not (DSNALL(count) = "") Then
                                If DSNALL(count).ToUpper(Cl_En) = "SERVER" Then
                                    txtSqlServerName.Text = DSNALL(count + 1)

                                ElseIf (DSNALL(count).ToUpper(Cl_En) = "USERNAME") Or (DSNALL(count).ToUpper(Cl_En) = "LASTUSER") Then
                                    txtUserName.Text = DSNALL(count + 1)

                                ElseIf DSNALL(count).ToUpper(Cl_En) = "DATABASE" Then

                                End If
                            End If

                        End If
                    Next
                    If indexType = True Then
                        lblQuerySample.Text = " SELECT [FIELDNAME], [LOOKUPFIELD] FROM [SERVERNAME]."
                        lblQuerySample2.Text = "[DATABASENAME].DBO.[TABLENAME] WHERE [FIELDNAME]='VALUE'"
                        lblQuerySample3.Text = ""
                    Else
                        lblQuerySample.Text = " SELECT [FIELD1], [FIELD2] FROM [SERVERNAME]."
                        lblQuerySample2.Text = "[DATABASENAME].DBO.[TABLENAME] WHERE [FIELDNAME]='VALUE'"
                        lblQuerySample3.Text = ""
                    End If
                    lblExample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample2.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample3.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)

                    ' SQL and OTHER keep the taller connection panel that has room for the
                    ' password row, with the query group at y 129. ACCESS and MYSQL hide that row
                    ' and give the query group the freed height: 155 high at y 109.
                    pnlSqlServer.Size = New Size(420, 75)
                    grpConnection.Size = New Size(424, 123)
                    grpQuery.Size = New Size(424, 135)
                    grpQuery.Location = New Point(0, 129)

                ElseIf dr(0).Item("DSNDATA").ToString.ToUpper(Cl_En).Contains("ACCESS") Then
                    dbType = "ACCESS"
                    lblSqlServerName.Text = My.Resources.Ext_Database
                    lblSqlUserName.Visible = False
                    txtUserName.Visible = False
                    lblPassword.Visible = False
                    txtPassword.Visible = False
                    For count As Integer = 0 To DSNALL.Count - 1
                        If count Mod 2 = 0 Then
                            If Not (DSNALL(count) = "") Then
                                If DSNALL(count).ToUpper(Cl_En) = "DBQ" Then
                                    txtSqlServerName.Text = DSNALL(count + 1)

                                End If
                            End If

                        End If
                    Next
                    If indexType = True Then
                        lblQuerySample.Text = " SELECT [FIELDNAME], [LOOKUPFIELD] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME], "
                        lblQuerySample3.Text = "[LOOKUPFIELD] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                    Else
                        lblQuerySample.Text = " SELECT [FIELD1], [FIELD2] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELD1], "
                        lblQuerySample3.Text = " [FIELD2] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                    End If
                    pnlSqlServer.Size = New Size(420, 53)

                    grpConnection.Size = New Size(424, 103)
                    grpQuery.Size = New Size(424, 155)
                    grpQuery.Location = New Point(0, 109)

                    lblExample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample2.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample3.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)

                ElseIf (dr(0).Item("DSNDATA").ToString.ToUpper(Cl_En).Contains("MYSQL")) Then

                    dbType = "MYSQL"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Visible = True
                    lblPassword.Visible = False
                    txtPassword.Visible = False
                    pnlSqlServer.Size = New Size(420, 53)
                    grpConnection.Size = New Size(424, 103)
                    grpQuery.Size = New Size(424, 155)
                    grpQuery.Location = New Point(0, 109)
                    For count As Integer = 0 To DSNALL.Count - 1
                        If count Mod 2 = 0 Then
                            If Not (DSNALL(count) = "") Then
                                If (DSNALL(count).ToUpper(Cl_En) = "SERVER") Then
                                    txtSqlServerName.Text = DSNALL(count + 1)

                                ElseIf DSNALL(count).ToUpper(Cl_En) = "UID" Then
                                    txtUserName.Text = DSNALL(count + 1)
                                    uName = txtUserName.Text.Trim
                                ElseIf DSNALL(count).ToUpper(Cl_En) = "PWD" Then
                                    uPass = DSNALL(count + 1)
                                End If
                            End If

                        End If
                    Next
                    If indexType = True Then
                        lblQuerySample.Text = " SELECT [FIELDNAME], [LOOKUPFIELD] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME], "
                        lblQuerySample3.Text = "[LOOKUPFIELD] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"

                    Else
                        lblQuerySample.Text = " SELECT [FIELD1], [FIELD2] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELD1], "
                        lblQuerySample3.Text = " [FIELD2] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                    End If
                    lblExample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample2.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample3.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                Else
                    ' Any other driver gets visible, enabled user and password boxes and smaller
                    ' 6-point sample labels.
                    dbType = "OTHER"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Enabled = True
                    lblSqlUserName.Enabled = True
                    txtUserName.Visible = True
                    lblPassword.Visible = True
                    txtPassword.Visible = True
                    pnlSqlServer.Size = New Size(420, 75)
                    grpConnection.Size = New Size(424, 123)
                    grpQuery.Size = New Size(424, 135)
                    grpQuery.Location = New Point(0, 129)
                    lblExample.Font = New Font("Tahoma", 6, FontStyle.Italic)
                    lblQuerySample.Font = New Font("Tahoma", 6, FontStyle.Italic)
                    lblQuerySample2.Font = New Font("Tahoma", 6, FontStyle.Italic)
                    lblQuerySample3.Font = New Font("Tahoma", 6, FontStyle.Italic)

                    If indexType = True Then
                        lblQuerySample.Text = " SELECT [FIELDNAME], [LOOKUPFIELD] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME], "
                        lblQuerySample3.Text = "[LOOKUPFIELD] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"

                    Else
                        lblQuerySample.Text = " SELECT [FIELD1], [FIELD2] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELD1], "
                        lblQuerySample3.Text = " [FIELD2] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                    End If
                End If

            Else
                ' Without the helper, the ODBC entries under HKEY_LOCAL_MACHINE are opened.
                ' CreateSubKey opens an existing key or creates it, and DSNKEY then holds the
                ' driver name registered for this DSN.
                Dim RK As Microsoft.Win32.RegistryKey
                RK = Microsoft.Win32.Registry.LocalMachine
                DSNKEY = "SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources"

                DSNKEY = RK.CreateSubKey(DSNKEY).GetValue(cmbDsnList.SelectedItem.ToString)
                CSKEY = "SOFTWARE\ODBC\ODBC.INI\" & cmbDsnList.SelectedItem.ToString
                Dim RSK As Microsoft.Win32.RegistryKey = RK.CreateSubKey(CSKEY)

                If (dr(0).Item("DSNDATA").ToString.ToUpper(Cl_En).Contains("SQL") And Not dr(0).Item("DSNDATA").ToString.ToUpper(Cl_En).Contains("MYSQL")) Then
                    lblSqlServerName.Text = "Server Name:"
                    lblSqlUserName.Visible = True
                    txtUserName.Visible = True
                    lblPassword.Visible = True
                    txtPassword.Visible = True
                    For count As Integer = 0 To DSNALL.Count - 1
                        If count Mod 2 = 0 Then
                            If Not (DSNALL(count) = "") Then
                                If DSNALL(count).ToUpper(Cl_En) = "SERVER" Then
                                    txtSqlServerName.Text = DSNALL(count + 1)

                                ElseIf (DSNALL(count).ToUpper(Cl_En) = "USERNAME") Or (DSNALL(count).ToUpper(Cl_En) = "LASTUSER") Then
                                    txtUserName.Text = DSNALL(count + 1)

                                ElseIf DSNALL(count).ToUpper(Cl_En) = "DATABASE" Then

                                End If
                            End If

                        End If
                    Next
                    If indexType = True Then
                        lblQuerySample.Text = " SELECT [FIELDNAME], [LOOKUPFIELD] FROM [SERVERNAME]."
                        lblQuerySample2.Text = "[DATABASENAME].DBO.[TABLENAME] WHERE [FIELDNAME]='VALUE'"
                        lblQuerySample3.Text = ""
                    Else
                        lblQuerySample.Text = " SELECT [FIELD1], [FIELD2] FROM [SERVERNAME]."
                        lblQuerySample2.Text = "[DATABASENAME].DBO.[TABLENAME] WHERE [FIELDNAME]='VALUE'"
                        lblQuerySample3.Text = ""
                    End If

                ElseIf dr(0).Item("DSNDATA").ToString.ToUpper(Cl_En).Contains("ACCESS") Then
                    dbType = "ACCESS"
                    lblSqlServerName.Text = My.Resources.Ext_Database
                    lblSqlUserName.Visible = False
                    txtUserName.Visible = False
                    lblPassword.Visible = False
                    txtPassword.Visible = False
                    For count As Integer = 0 To DSNALL.Count - 1
                        If count Mod 2 = 0 Then
                            If Not (DSNALL(count) = "") Then
                                If DSNALL(count).ToUpper(Cl_En) = "DBQ" Then
                                    txtSqlServerName.Text = DSNALL(count + 1)

                                End If
                            End If

                        End If
                    Next
                    If indexType = True Then
                        lblQuerySample.Text = " SELECT [FIELDNAME], [LOOKUPFIELD] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME], "
                        lblQuerySample3.Text = "[LOOKUPFIELD] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                    Else
                        lblQuerySample.Text = " SELECT [FIELD1], [FIELD2] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELD1], "
                        lblQuerySample3.Text = " [FIELD2] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                    End If
                    pnlSqlServer.Size = New Size(420, 53)
                    grpConnection.Size = New Size(424, 103)
                    grpQuery.Size = New Size(424, 155)
                    grpQuery.Location = New Point(0, 109)

                    lblExample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample2.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample3.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)

                ElseIf (dr(0).Item("DSNDATA").ToString.ToUpper(Cl_En).Contains("MYSQL")) Then

                    dbType = "MYSQL"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Visible = True
                    lblPassword.Visible = False
                    txtPassword.Visible = False
                    pnlSqlServer.Size = New Size(420, 53)
                    grpConnection.Size = New Size(424, 103)
                    grpQuery.Size = New Size(424, 155)
                    grpQuery.Location = New Point(0, 109)
                    For count As Integer = 0 To DSNALL.Count - 1
                        If count Mod 2 = 0 Then
                            If Not (DSNALL(count) = "") Then
                                If (DSNALL(count).ToUpper(Cl_En) = "SERVER") Then
                                    txtSqlServerName.Text = DSNALL(count + 1)

                                ElseIf DSNALL(count).ToUpper(Cl_En) = "UID" Then
                                    txtUserName.Text = DSNALL(count + 1)
                                    uName = txtUserName.Text.Trim
                                ElseIf DSNALL(count).ToUpper(Cl_En) = "PWD" Then
                                    uPass = DSNALL(count + 1)
                                End If
                            End If

                        End If
                    Next
                    If indexType = True Then
                        lblQuerySample.Text = " SELECT [FIELDNAME], [LOOKUPFIELD] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME], "
                        lblQuerySample3.Text = "[LOOKUPFIELD] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                    Else
                        lblQuerySample.Text = " SELECT [FIELD1], [FIELD2] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELD1], "
                        lblQuerySample3.Text = " [FIELD2] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                    End If
                    lblExample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample2.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample3.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)

                Else
                    dbType = "OTHER"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Enabled = True
                    lblSqlUserName.Enabled = True
                    txtUserName.Visible = True
                    lblPassword.Visible = True
                    txtPassword.Visible = True
                    pnlSqlServer.Size = New Size(420, 75)
                    grpConnection.Size = New Size(424, 123)
                    grpQuery.Size = New Size(424, 135)
                    grpQuery.Location = New Point(0, 129)
                    lblExample.Font = New Font("Tahoma", 6, FontStyle.Italic)
                    lblQuerySample.Font = New Font("Tahoma", 6, FontStyle.Italic)
                    lblQuerySample2.Font = New Font("Tahoma", 6, FontStyle.Italic)
                    lblQuerySample3.Font = New Font("Tahoma", 6, FontStyle.Italic)

                    If indexType = True Then
                        lblQuerySample.Text = " SELECT [FIELDNAME], [LOOKUPFIELD] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELDNAME], "
                        lblQuerySample3.Text = "[LOOKUPFIELD] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                    Else
                        lblQuerySample.Text = " SELECT [FIELD1], [FIELD2] FROM "
                        lblQuerySample2.Text = "OPENQUERY([" & cmbDsnList.SelectedItem.ToString & "],'SELECT [FIELD1], "
                        lblQuerySample3.Text = " [FIELD2] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                    End If

                End If

            End If
            'Setting Server value according to Database.
            Dim dtCount As Integer = 0
            ' SYS.SERVERS lists the linked servers of the SQL Server that objDB is connected to. A
            ' match on the server box name locks every credential box and puts a fixed text in the
            ' disabled password box.
            dtCount = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM SYS.SERVERS WHERE NAME = '" & txtSqlServerName.Text.Trim.Replace("'", "''") & "'")
            ' Without a linked server, the password box is cleared, enabled and focused. For SQL,
            ' ACCESS and MYSQL the server and user boxes stay locked to the DSN values, while
            ' OTHER unlocks them for typing.
            If (dbType = "SQL" Or Me.dbType = "ACCESS" Or Me.dbType = "MYSQL") Then
                If dtCount > 0 Then
                    txtSqlServerName.Enabled = False
                    txtUserName.Enabled = False
                    txtPassword.Enabled = False
                    txtPassword.Text = "MARTIN"
                Else
                    txtPassword.Enabled = True
                    txtPassword.Text = ""
                    txtPassword.Select()
                    txtSqlServerName.Enabled = False
                    txtUserName.Enabled = False
                End If
            Else
                If dtCount > 0 Then
                    txtSqlServerName.Enabled = False
                    txtUserName.Enabled = False
                    txtPassword.Enabled = False
                    txtPassword.Text = "MARTIN"
                Else
                    txtPassword.Enabled = True
                    txtPassword.Text = ""
                    txtPassword.Select()
                    txtSqlServerName.Enabled = True
                    txtUserName.Enabled = True
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' dt is the property list, filtered here into dtTempTable and dtAssignProp, and dt_ext holds
    ''' the rule rows. i = 1 opens a new rule; any other value edits the rule given by ruleID.
    ''' </summary>
    Public Sub New(dt As DataTable, iType As Boolean, ByRef dt_ext As DataTable, i As Integer, Optional ruleID As String = "")

        ' This call is required by the designer.
        Try
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            dtAssignProp.Columns.Add("PROPERTYID")
            ' Both tables get the same eight columns. ImportRow later copies only these by name,
            ' so extra dt columns such as ISLIVE are not carried over.
            dtAssignProp.Columns.Add("PROPERTY NAME")
            dtAssignProp.Columns.Add("DESCRIPTION")
            dtAssignProp.Columns.Add("DATA TYPE")
            dtAssignProp.Columns.Add("REQUIRED FIELD")
            dtAssignProp.Columns.Add("DEFAULT VALUE")
            dtAssignProp.Columns.Add("EDITFIELD")
            dtAssignProp.Columns.Add("EXTERNALID")
            dtTempTable.Columns.Add("PROPERTYID")
            dtTempTable.Columns.Add("PROPERTY NAME")
            dtTempTable.Columns.Add("DESCRIPTION")
            dtTempTable.Columns.Add("DATA TYPE")
            dtTempTable.Columns.Add("REQUIRED FIELD")
            dtTempTable.Columns.Add("DEFAULT VALUE")
            dtTempTable.Columns.Add("EDITFIELD")
            dtTempTable.Columns.Add("EXTERNALID")
            For k As Integer = 0 To dt.Rows.Count - 1
                Dim dr As DataRow
                dr = dtTempTable.NewRow()
                dr = dt.Rows(k)
                ' Properties of DATA TYPE EXTERNAL go into neither table, so they are offered
                ' neither as placeholders nor as mapping targets.
                If dt.Rows(k).Item("DATA TYPE").ToString.ToUpper(Cl_En) = "EXTERNAL" Then
                Else
                    dtTempTable.ImportRow(dr)
                End If

            Next

            ' Worked case: dt_ext has rule EP1 with PROPERTYIDS P2,P3. While editing EP2, property
            ' P3 is left out of dtAssignProp; while editing EP1, it stays. Inside this
            ' constructor, ruleID is the parameter, which shadows the field; the field is set only
            ' in edit mode further down.
            For k As Integer = 0 To dt.Rows.Count - 1
                Dim blnProp As Boolean = False


                Dim dr As DataRow
                dr = dtAssignProp.NewRow()
                If dt.Rows(k).Item("DATA TYPE").ToString.ToUpper(Cl_En) = "EXTERNAL" Then
                Else
                    For r As Integer = 0 To dt_ext.Rows.Count - 1
                        ' A field is withheld when another rule's PROPERTYIDS lists its ID. The
                        ' current rule is skipped only when ruleID equals that
                        ' rule's upper-cased ID, so the rule's own fields stay available to it.
                        If dt_ext.Rows(r).Item("PROPERTYIDS").ToString.ToUpper(Cl_En).Split(","c).Contains(dt.Rows(k).Item("PROPERTYID").ToString.ToUpper(Cl_En)) And ruleID <> dt_ext.Rows(r).Item("ID").ToString.ToUpper(Cl_En) Then
                            blnProp = True
                            Exit For
                        End If
                    Next
                    If Not blnProp Then
                        dr = dt.Rows(k)
                        dtAssignProp.ImportRow(dr)
                    End If

                End If
            Next

            ' The layout is fixed here, before Load runs: one panel is shown at the top and the
            ' query box is moved and resized to suit it.
            Me.indexType = iType
            If indexType = True Then
                pnlMapIndexes.Visible = False
                pnlIndependent.Visible = True
                pnlIndependent.Location = New Point(2, 29)
                txttestQuery.Location = New Point(8, 3)
                txttestQuery.Size = New Point(421, 70)
                chkLiveProf.Visible = False
            Else
                pnlMapIndexes.Visible = True
                pnlIndependent.Visible = False

                pnlMapIndexes.Location = New Point(2, 29)
                txttestQuery.Location = New Point(8, 31)
                txttestQuery.Size = New Point(421, 49)
                chkLiveProf.Visible = True
                ' In the mapping layout dt must have at least one row, because ISLIVE is read from
                ' its first row. The box is ticked only when that value's text is True.
                If dt.Rows(0).Item("ISLIVE").ToString = "True" Then
                    chkLiveProf.Checked = True
                Else
                    chkLiveProf.Checked = False
                End If
            End If

            ' The field now refers to the caller's DataTable itself, so removals, PROPERTYIDS
            ' rewrites and Cancel's restore all change the caller's data.
            Me.dt_ext = dt_ext
            If i = 1 Then
                mode = openmode.newjob
            Else
                mode = openmode.editjob
                Me.ruleID = ruleID
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub gvMapProps_CustomRowCellEditForEditing(sender As Object, e As CustomRowCellEditEventArgs) Handles gvMapProps.CustomRowCellEditForEditing
        Dim blnProp As Boolean, blnProp1 As Boolean
        Try
            ' Builds the drop-down for a MAPPROP cell each time editing starts. The list begins
            ' with the cell's current value. It then adds each dtAssignProp name that no grid row
            ' maps yet, that no rule in dt_ext lists in PROPERTYIDS, and whose {PROPERTYID} is not
            ' a placeholder in the tested query. An empty item at the end lets the user clear the
            ' mapping.
            If e.Column.FieldName = "MAPPROP" Then
                lkpMappedProps = New RepositoryItemComboBox
                If Not gvMapProps.GetRowCellValue(e.RowHandle, "MAPPROP") = "" Then
                    lkpMappedProps.Items.Add(gvMapProps.GetRowCellValue(e.RowHandle, "MAPPROP"))
                End If
                ' In edit mode, this rule's row in dt_ext first gets its PROPERTYIDS rebuilt from
                ' the current grid, so a property unmapped from another row is offered again.
                ' Unlike Save, this drops blanks: grid values PatientNumber and empty, with
                ' PatientNumber as P7, give PROPERTYIDS P7.
                If Not mode = openmode.newjob Then
                    dvIndexID = ""
                    Dim drExtProfile As DataRow() = dt_ext.Select("ID='" & ruleID & "'")
                    If drExtProfile.Length > 0 Then
                        For mapRow = 0 To dtAllProp.Rows.Count - 1
                            For asgRow = 0 To dtAssignProp.Rows.Count - 1
                                If dtAllProp.Rows(mapRow)("MAPPROP").ToString.ToUpper(Cl_En) = dtAssignProp.Rows(asgRow)("PROPERTY NAME").ToString.ToUpper(Cl_En) Then
                                    If dvIndexID = "" Then
                                        dvIndexID = dtAssignProp.Rows(asgRow)("PROPERTYID")
                                    Else
                                        dvIndexID = dvIndexID & "," & dtAssignProp.Rows(asgRow)("PROPERTYID")
                                    End If
                                End If
                            Next
                        Next
                        drExtProfile(0)("PROPERTYIDS") = dvIndexID
                    End If
                End If
                ' blnProp marks a name that some grid row already maps. blnProp1 marks a name
                ' listed by any rule and is reset after each such hit, so it never carries over to
                ' the next property.
                For assignRow = 0 To dtAssignProp.Rows.Count - 1
                    For mapRow = 0 To dtAllProp.Rows.Count - 1
                        If dtAllProp.Rows(mapRow)("MAPPROP").ToString = dtAssignProp.Rows(assignRow)("PROPERTY NAME").ToString Then
                            blnProp = True
                            Exit For
                        Else
                            blnProp = False
                        End If
                    Next
                    If blnProp = False Then
                        For k As Integer = 0 To dt_ext.Rows.Count - 1
                            If dt_ext.Rows(k).Item("PROPERTYIDS").ToString.ToUpper(Cl_En).Trim.ToString.Split(","c).Contains(dtAssignProp.Rows(assignRow)("PROPERTYID").ToString.ToUpper(Cl_En).Trim) Then
                                blnProp1 = True
                            End If
                        Next
                        If blnProp1 = False Then
                            ' Tag is upper-cased but PROPERTYID is not, so this check matches only
                            ' IDs stored in upper case.
                            If Not txttestQuery.Tag.ToString.ToUpper(Cl_En).Contains("{" & dtAssignProp.Rows(assignRow)("PROPERTYID") & "}") Then
                                lkpMappedProps.Items.Add(dtAssignProp.Rows(assignRow)("PROPERTY NAME"))
                            End If
                        Else
                            blnProp1 = False
                        End If
                    End If
                Next
                lkpMappedProps.Items.Add("")
                ' Commits pending dtAllProp changes so the grid's rows read as unchanged before
                ' the editor is shown.
                dtAllProp.AcceptChanges()
                gvMapProps.Invalidate()
                gvMapProps.UpdateCurrentRow()
            End If

            ' DisableTextEditor limits the cell to the listed items, and AllowNullInput lets the
            ' value be cleared.
            lkpMappedProps.TextEditStyle = TextEditStyles.DisableTextEditor
            lkpMappedProps.AllowNullInput = DevExpress.Utils.DefaultBoolean.True
            e.RepositoryItem = lkpMappedProps

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub lkpAssgIndexes_EditValueChanged(sender As Object, e As EventArgs) Handles lkpAssgIndexes.EditValueChanged
        Try
            'Logic behind the function: It should add the selected property to the textbox including the dependent value. 

            'Selected name is append to the empty string.
            If Not lkpAssgIndexes.Text = "" Then
                ' Rows are matched on column 1, PROPERTY NAME, in upper case. The loop does not
                ' stop at the first match, so two properties sharing a name would both append a
                ' placeholder.
                For incre As Integer = 0 To dtTempTable.Rows.Count - 1
                    'Checking with each row of the table until and unless the desired object is fetched
                    If lkpAssgIndexes.Text.Trim.ToString.ToUpper(Cl_En) = dtTempTable.Rows(incre)(1).ToString.ToUpper(Cl_En) Then

                        'When the property selected is fetched then it is traversed to the next column and it's value is read to understand the Data type and Property ID.

                        If dbType = "SQL" Then

                            ' Text-like types are inserted as ''{Name}''', with doubled single
                            ' quotes, the escaped form used inside the quoted inner query of the
                            ' OPENQUERY samples. For ACCESS, MYSQL and other kinds, DATE becomes
                            ' #{Name}#, while SQL quotes dates like text. A type outside the
                            ' listed cases appends nothing. Each insertion changes the query, so
                            ' TextChanged clears earlier test results.
                            Select Case dtTempTable.Rows(incre)("DATA TYPE").ToString.ToUpper(Cl_En)
                                Case "STATIC"
                                    'Static property like String,Boolean,Integer values are appended as '{Property Name}' to the text.
                                    'Example if a property named PatientNumber with a data type Integer with value 123 is appended with index PatientNumber in Loaction X5.

                                    'Scenario : X5 -> PatientNumber [123] [Integer]

                                    'Query can be SELECT ReceiptNumber FROM xyz  WHERE patient number = x5 . Here x5 will be replaced by the PatientNumber value i.e "123".

                                    'Query After replacement : SELECT ReceiptNumber FROM xyz  WHERE patient number = '123'.

                                    'Similar thing with other examples as Text, Date, Numeric

                                    txttestQuery.Text = txttestQuery.Text & "''{" & lkpAssgIndexes.Text & "}'''"
                                Case "TEXT", "USERGROUP"
                                    txttestQuery.Text = txttestQuery.Text & "''{" & lkpAssgIndexes.Text & "}'''"
                                Case "DATE"

                                    txttestQuery.Text = txttestQuery.Text & "''{" & lkpAssgIndexes.Text & "}'''"
                                Case "NUMERIC"
                                    'In case of Numeric data type only value is appended.
                                    txttestQuery.Text = txttestQuery.Text + "{" & lkpAssgIndexes.Text & "}"

                            End Select

                        ElseIf (dbType = "ACCESS") Then
                            'MS-ACCESS DSN Testing.
                            Select Case dtTempTable.Rows(incre)("DATA TYPE").ToString.ToUpper(Cl_En)
                                Case "STATIC"

                                    txttestQuery.Text = txttestQuery.Text & "''{" & lkpAssgIndexes.Text & "}'''"
                                Case "TEXT", "USERGROUP"
                                    txttestQuery.Text = txttestQuery.Text & "''{" & lkpAssgIndexes.Text & "}'''"
                                Case "DATE"
                                    txttestQuery.Text = txttestQuery.Text & "#{" & lkpAssgIndexes.Text & "}#"
                                Case "NUMERIC"

                                    txttestQuery.Text = txttestQuery.Text + "{" & lkpAssgIndexes.Text & "}"

                            End Select
                        ElseIf (dbType = "MYSQL") Then
                            'MY-SQL (MySQL) DSN Testing
                            Select Case dtTempTable.Rows(incre)("DATA TYPE").ToString.ToUpper(Cl_En)
                                Case "STATIC"
                                    txttestQuery.Text = txttestQuery.Text & "''{" & lkpAssgIndexes.Text & "}'''"
                                Case "TEXT", "USERGROUP"
                                    txttestQuery.Text = txttestQuery.Text & "''{" & lkpAssgIndexes.Text & "}'''"
                                Case "DATE"

                                    txttestQuery.Text = txttestQuery.Text & "#{" & lkpAssgIndexes.Text & "}#"
                                Case "NUMERIC"
                                    txttestQuery.Text = txttestQuery.Text + "{" & lkpAssgIndexes.Text & "}"
                            End Select


                        Else
                            Select Case dtTempTable.Rows(incre)("DATA TYPE").ToString.ToUpper(Cl_En)
                                Case "STATIC"

                                    txttestQuery.Text = txttestQuery.Text & "''{" & lkpAssgIndexes.Text & "}'''"
                                Case "TEXT", "USERGROUP"
                                    txttestQuery.Text = txttestQuery.Text & "''{" & lkpAssgIndexes.Text & "}'''"
                                Case "DATE"

                                    txttestQuery.Text = txttestQuery.Text & "#{" & lkpAssgIndexes.Text & "}#"
                                Case "NUMERIC"

                                    txttestQuery.Text = txttestQuery.Text + "{" & lkpAssgIndexes.Text & "}"
                            End Select

                        End If
                    End If
                Next
                'To remove the text from Select Search box.
                lkpAssgIndexes.Text = ""
                ' Setting Text to empty just above raises this handler again, and the empty-text
                ' check at its top stops that second pass.
                lkpAssgIndexes.ClosePopup()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    'On Click of Test Query
    Private Sub btnTestQuery_Click(sender As Object, e As EventArgs) Handles btnTestQuery.Click
        ' Validates the query and, for the mapping layout, rewrites placeholder names to IDs in
        ' the Tag. It then runs the query through frmTestQuery and, on OK, fills the column
        ' choices from the returned table.
        Try
            'Checking blank value should not be passed.
            If cmbDSNConnection.Text = "" Then
                XtraMessageBox.Show(Message("A3"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            End If

            'Checkings for datatype in Test Query.
            If dbType = "SQL" Then
                If txttestQuery.Text = "" Then
                    XtraMessageBox.Show(Message("EXT4"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                Else
                    If txttestQuery.Text.Trim.ToString.ToUpper(Cl_En).StartsWith("SELECT") = False Then
                        XtraMessageBox.Show(Message("EXT6"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If

                    ' Splitting on F is case-sensitive. SELECT * FROM T gives a first piece of
                    ' SELECT * and is refused, and so is SELECT COUNT(*) FROM T. With a lowercase
                    ' from there is no F to split on, so a * anywhere in the query is refused.
                    Dim strTestQuery() As String = txttestQuery.Text.Trim.ToString.Split("F")
                    If strTestQuery.First().Contains("*") Then
                        XtraMessageBox.Show(Message("EXT13"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If
                End If

            ElseIf (dbType = "MYSQL") Or (dbType = "ACCESS") Then
                If txttestQuery.Text = "" Then
                    XtraMessageBox.Show(Message("EXT4"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                Else
                    If txttestQuery.Text.Trim.ToString.ToUpper(Cl_En).StartsWith("SELECT") = False Then
                        XtraMessageBox.Show(Message("EXT6"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If

                    Dim strTestQuery() As String = txttestQuery.Text.Trim.ToString.Split("F")
                    If strTestQuery.First().Contains("*") Then
                        XtraMessageBox.Show(Message("EXT13"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If
                End If

            Else
                If txttestQuery.Text = "" Then
                    XtraMessageBox.Show(Message("EXT4"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                Else
                    If txttestQuery.Text.Trim.ToString.ToUpper(Cl_En).StartsWith("SELECT") = False Then
                        XtraMessageBox.Show(Message("EXT6"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If

                    Dim strTestQuery() As String = txttestQuery.Text.Trim.ToString.Split("F")
                    If strTestQuery.First().Contains("*") Then
                        XtraMessageBox.Show(Message("EXT13"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Exit Sub
                    End If
                End If
            End If

            'When Property = Value is set as a query then Replacing the Property with PropertyId value.

            If indexType = False Then
                Dim sNewQuery As String = txttestQuery.Text.Trim
                'Query is then broken into array with delimeter as "{"
                Dim sErrStringArray As String() = sNewQuery.ToString.Split("{")
                If sErrStringArray.Length <= 1 Then
                    XtraMessageBox.Show(String.Format(Message("EXT15"), vbCrLf), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If

                Dim extQuery As String = ""
                'Further Traversing through each element of array to locate the property to assign the property id to the query.
                If sErrStringArray.Length > 0 Then
                    ' Reverse of Load's rewrite. The trimmed, upper-cased name before } is matched
                    ' against PROPERTY NAME and replaced by {PROPERTYID}. So ''{PatientNumber}'''
                    ' is stored in the Tag as ''{P7}''' when P7 is that property's ID, while the
                    ' displayed text keeps the names.
                    For k = 0 To sErrStringArray.Length - 1
                        If sErrStringArray(k).Contains("}") Then
                            Dim strTemp1 As String = sErrStringArray(k).ToString.Split("}").First()
                            Dim strTemp2 As String = sErrStringArray(k).ToString.Split("}").Last
                            For i As Integer = 0 To dtTempTable.Rows.Count - 1
                                If strTemp1.Trim.ToString.ToUpper(Cl_En) = dtTempTable.Rows(i)("PROPERTY NAME").ToString.ToUpper(Cl_En) Then
                                    strTemp1 = "{" & dtTempTable.Rows(i)("PROPERTYID").ToString & "}"
                                End If
                            Next
                            sErrStringArray(k) = strTemp1 & strTemp2
                        Else
                            sErrStringArray(k) = extQuery & sErrStringArray(k)
                        End If
                        extQuery = extQuery + sErrStringArray(k)
                    Next
                End If
                txttestQuery.Tag = extQuery
            Else
                ' The single-lookup layout stores the query as typed, with no name-to-ID rewrite.
                txttestQuery.Tag = txttestQuery.Text.Trim
            End If

            'Setting the properties for the TestQuery Form 
            Dim testquery As New frmTestQuery
            ' frmTestQuery receives the displayed text with names, not the Tag. SQL passes
            ' serverName_1, with line breaks flattened to spaces, and a last argument of 0. The
            ' other kinds pass dsnName in place of the server and a last argument of 1, and OTHER
            ' takes the user and password from the text boxes.
            If dbType = "SQL" Then
                testquery = New frmTestQuery(txttestQuery.Text.Trim.Replace(Environment.NewLine, " "), serverName_1, uName, uPass, dsnName, indexType, 0)
            ElseIf dbType = "ACCESS" Then
                testquery = New frmTestQuery(txttestQuery.Text.Trim, dsnName, uName, uPass, dsnName, indexType, 1)
            ElseIf dbType = "MYSQL" Then
                testquery = New frmTestQuery(txttestQuery.Text.Trim, dsnName, uName, uPass, dsnName, indexType, 1)
            Else
                uName = txtUserName.Text.Trim
                uPass = txtPassword.Text.Trim
                testquery = New frmTestQuery(txttestQuery.Text.Trim, dsnName, uName, uPass, dsnName, indexType, 1)
            End If

            testquery.ShowDialog()

            If testquery.DialogResult = Windows.Forms.DialogResult.OK Then

                'Clearing old values.
                If indexType = True Then
                    cmbIndependentIndexes.Properties.Items.Clear()
                    cmbIndependentIndexes.Text = ""
                    'Checking with the coulumns with Datatable for Independent.
                    If testquery.data.Tables(0).Columns.Count > 2 Then
                        XtraMessageBox.Show(Message("EXT7"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        txttestQuery.Select()
                        Exit Sub
                    End If

                    For k = 0 To testquery.data.Tables(0).Columns.Count - 1
                        cmbIndependentIndexes.Properties.Items.Add(testquery.data.Tables(0).Columns(k).Caption)

                    Next
                    cmbIndependentIndexes.SelectedIndex = 0
                    pnlIndependent.Enabled = True
                Else
                    'For Dependent, list of properties that is added is shown. In case a property is not added that should be added to external table.

                    dtAllProp.Clear()
                    pnlMapIndexes.Enabled = True
                    Dim AllProp As DataRow
                    For k = 0 To testquery.data.Tables(0).Columns.Count - 1

                        AllProp = dtAllProp.NewRow
                        AllProp("ASSGPROP") = testquery.data.Tables(0).Columns(k).ColumnName.Trim.ToString
                        AllProp("ASSGPROPID") = ""
                        AllProp("LKPFIELD") = False
                        AllProp("MAPPROP") = ""
                        AllProp("MAPPROPID") = ""
                        dtAllProp.Rows.Add(AllProp)

                    Next
                End If
                ' A passing test disables the password box and Test Query and enables Save. Test
                ' Query is enabled again when the query text or the chosen connection changes.
                txtPassword.Enabled = False
                btnTestQuery.Enabled = False
                btnSave.Enabled = True

            Else
                ' On failure, blnServerError reopens the password box for another try; Save stays
                ' disabled either way.
                If testquery.blnServerError = True Then
                    txtPassword.Enabled = True
                    txtPassword.Text = ""
                    txtPassword.Select()
                Else
                    txtPassword.Enabled = False
                End If
                btnSave.Enabled = False
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub cmbIndependentIndexes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbIndependentIndexes.SelectedIndexChanged
        Try
            ' Both modes pick the lookup column the same way. With two or more captions, choosing
            ' the first puts the second into txtLookupField, and choosing any other puts the first
            ' there. With a single caption nothing changes.
            If mode = openmode.newjob Then
                If cmbIndependentIndexes.Properties.Items.Count > 1 Then
                    If cmbIndependentIndexes.SelectedIndex = 0 Then
                        txtLookupField.Text = cmbIndependentIndexes.Properties.Items(1).ToString
                    Else
                        txtLookupField.Text = cmbIndependentIndexes.Properties.Items(0).ToString
                    End If
                End If
            Else
                If cmbIndependentIndexes.Properties.Items.Count > 1 Then
                    If cmbIndependentIndexes.SelectedIndex = 0 Then
                        txtLookupField.Text = cmbIndependentIndexes.Properties.Items(1).ToString
                    Else
                        txtLookupField.Text = cmbIndependentIndexes.Properties.Items(0).ToString
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    'On Save of Screen
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' Single-lookup rules need a property chosen before any output field is written.
            If indexType = True Then
                If lkpIndependentDVIndexes.EditValue = "" Then
                    XtraMessageBox.Show(Message("EXT12"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    lkpIndependentDVIndexes.Select()
                    Exit Sub
                End If
            End If
            'Assigning values ot the variables.
            If indexType = True Then
                ' columnList is the value column, then the lookup column, the order Load reads
                ' back. dvIndexID is the chosen PROPERTYID, and extQuery is the Tag set by the
                ' last successful test.
                lookUpField = txtLookupField.Text.Trim
                dependentOn = DBNull.Value.ToString
                dvIndexID = lkpIndependentDVIndexes.EditValue
                extQuery = txttestQuery.Tag.Trim()
                dsnName = cmbDSNConnection.Text.ToString
                columnList = cmbIndependentIndexes.SelectedItem.ToString & "," & txtLookupField.Text.ToString
            Else
                ' Mapping layout: dvIndexID and columnList are built as parallel comma lists, one
                ' slot per grid row, with an empty slot in dvIndexID for an unmapped row.
                lookUpField = DBNull.Value.ToString
                dependentOn = ""
                dvIndexID = ""
                ' Example: rows ColA mapped to P1, ColB unmapped and ColC mapped to P3 build
                ' P1,,P3 plus a trailing comma, which the Substring below removes. columnList
                ' becomes ColA,ColB,ColC.
                For k = 0 To dtAllProp.Rows.Count - 1
                    Dim dr() = dtAssignProp.Select("[PROPERTY NAME] = '" & dtAllProp.Rows(k)("MAPPROP").ToString.Replace("'", "''") & "'")

                    If k = 0 Then
                        If dr.Length > 0 Then
                            dvIndexID = dr(0)("PROPERTYID") & ","
                        Else
                            dvIndexID = ","
                        End If
                        columnList = dtAllProp.Rows(k)("ASSGPROP").ToString
                    Else
                        If dr.Length > 0 Then
                            dvIndexID = dvIndexID & dr(0)("PROPERTYID") & ","
                        Else
                            dvIndexID = dvIndexID & ","
                        End If
                        columnList = columnList & "," & dtAllProp.Rows(k)("ASSGPROP").ToString
                    End If

                Next
                dvIndexID = dvIndexID.Substring(0, dvIndexID.Length - 1)
                Dim strArr1() = txttestQuery.Tag.ToString.Trim.Split("=")

                ' dependentOn collects the IDs between braces in the Tag, in order: a query
                ' holding {P7} and then {P9} gives P7,P9.
                Dim strArr() = txttestQuery.Tag.ToString.ToString.Split("{")

                If strArr.Length > 0 Then
                    For k = 0 To strArr.Length - 1
                        If strArr(k).Contains("}") Then
                            Dim strTemp1 As String = strArr(k).ToString.Split("}").First()
                            If dependentOn = "" Then
                                dependentOn = strTemp1
                            Else
                                dependentOn = dependentOn & "," & strTemp1
                            End If
                        End If
                    Next


                End If
                ' A rule may not map a property that it also uses as a placeholder. The comparison
                ' ignores case and skips empty slots, and a match refuses the save with EXT8.
                Dim strDvProps() As String = dvIndexID.Split(",")
                Dim strDvDependenton() As String = dependentOn.Split(",")
                For i As Integer = 0 To strDvProps.Length - 1
                    For j As Integer = 0 To strDvDependenton.Length - 1
                        If (strDvProps(i).ToString.ToUpper(Cl_En) = strDvDependenton(j).ToString.ToUpper(Cl_En)) And strDvProps(i).ToString <> "" And strDvDependenton(j).ToString <> "" Then
                            XtraMessageBox.Show(Message("EXT8"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            Exit Sub
                        End If
                    Next
                Next


                dsnName = cmbDSNConnection.Text.Trim
                extQuery = txttestQuery.Tag.Trim()

            End If

            ' DialogResult is set before Close so the caller sees OK and reads the public fields.
            Me.DialogResult = Windows.Forms.DialogResult.OK

            Me.Close()

        Catch ex As Exception
            WriteLogServer(ex.ToString)

            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If

        Finally
            ' Finally also runs on the Exit Sub paths above, so objDB is back on connectionString
            ' even when a refused save leaves the form open.
            objDB.Dispose()
            objDB = New DBOperation.clsSQLDBOperation(connectionString)
        End Try

    End Sub
    'Filtering out InDependent Index if In case the user didnt select all the values.
    Private Sub lkpIndependentDVIndexes_EditValueChanged(sender As Object, e As EventArgs) Handles lkpIndependentDVIndexes.EditValueChanged
        Try
            ' Warns with EXT9 when the chosen PROPERTYID is listed by a rule other than this one.
            ' The list is compared as exact text, and the chosen value is kept after the warning.
            If Not blnPageload Then
                For k As Integer = 0 To dt_ext.Rows.Count - 1

                    If Not lkpIndependentDVIndexes.EditValue = "" Then
                        If Not (ruleID = dt_ext.Rows(k).Item("ID").ToString.ToUpper(Cl_En)) Then

                            If dt_ext.Rows(k).Item("PROPERTYIDS").ToString.Split(","c).Contains(lkpIndependentDVIndexes.EditValue.ToString) Then
                                XtraMessageBox.Show(Message("EXT9"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                Exit Sub
                            End If
                        End If

                    End If

                Next
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            ' The default button is No.
            If XtraMessageBox.Show(Message("EXT20"), GalbeRio.strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                ' Removes the rule from the caller's dt_ext. AcceptChanges commits every pending
                ' change in that table, not only this removal, so the row is gone rather than
                ' marked Deleted.
                Dim dr1() As DataRow = dt_ext.Select("id ='" & ruleID & "'")
                If dr1.Length > 0 Then
                    dt_ext.Rows.Remove(dr1(0))
                    dt_ext.AcceptChanges()
                End If
                ' Only IDs beginning with EP are also deleted from EXT_PROFILE_DETAIL here; for
                ' other IDs only the in-memory row is removed.
                If (ruleID.Trim.ToString.ToUpper.StartsWith("EP")) Then
                    objDB.cmdExecuteNonQuery("DELETE FROM EXT_PROFILE_DETAIL WHERE ID= '" & ruleID.Replace("'", "''") & "'")
                End If

                Me.Close()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub txttestQuery_TextChanged(sender As Object, e As EventArgs) Handles txttestQuery.TextChanged
        ' Any change to the query drops the results of the earlier test, whether it was typed,
        ' inserted from the picker or set by code. Single-lookup choices are blanked or mapping
        ' rows removed, the panel is disabled, and Test Query becomes available.
        Try

            If indexType = True Then
                cmbIndependentIndexes.Text = ""
                lkpIndependentDVIndexes.EditValue = ""
                txtLookupField.Text = ""
                pnlIndependent.Enabled = False
            Else
                dtAllProp.Rows.Clear()
                pnlMapIndexes.Enabled = False
            End If
            btnTestQuery.Enabled = True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub btnAddConnetion_Click(sender As Object, e As EventArgs) Handles btnAddConnetion.Click
        Try
            Dim dsnform As New frmDSNConnection
            ' When frmDSNConnection reports that no DSN is found, the dialog is not shown.
            If dsnform.blnNoDSNFound = True Then
                Exit Sub
            End If
            ' On OK the list is reloaded so it includes the new name, which is then selected, and
            ' the query area is enabled.
            If dsnform.ShowDialog() = DialogResult.OK Then
                fillcmbDSNlilst()
                cmbDSNConnection.Enabled = True
                cmbDSNConnection.Text = dsnform.dsnName
                txttestQuery.Enabled = True
                btnTestQuery.Enabled = True
                grpQuery.Enabled = True
                pnlTestQuery.Enabled = True


                ' The kind is decided as in the DSN list handler, checking MYSQL separately from
                ' SQL. Only the SQL branch copies server, user, password and DSN name from the
                ' dialog. The SQL and ACCESS layouts place the query group at y 36.
                If dsnform.dbType.ToString.ToUpper(Cl_En).Contains("SQL") And Not dsnform.dbType.ToString.ToUpper(Cl_En).Contains("MYSQL") Then
                    dbType = "SQL"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Visible = True
                    lblPassword.Visible = True
                    txtPassword.Visible = True
                    setTestQueryLabels(dbType, indexType)
                    lblExample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample2.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample3.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)

                    pnlSqlServer.Size = New Size(420, 75)
                    grpConnection.Size = New Size(424, 123)
                    grpQuery.Size = New Size(424, 135)
                    grpQuery.Location = New Point(0, 36)
                    serverName_1 = dsnform.servername
                    uName = dsnform.uName
                    uPass = dsnform.uPass
                    dsnName = dsnform.dsnName

                ElseIf dsnform.dbType.ToString.ToUpper(Cl_En).Contains("ACCESS") Then
                    dbType = "ACCESS"
                    lblSqlServerName.Text = My.Resources.Ext_Database
                    lblSqlUserName.Visible = False
                    txtUserName.Visible = False
                    lblPassword.Visible = False
                    txtPassword.Visible = False
                    setTestQueryLabels(dbType, indexType)

                    pnlSqlServer.Size = New Size(420, 53)
                    grpConnection.Size = New Size(424, 103)
                    grpQuery.Size = New Size(424, 135)
                    grpQuery.Location = New Point(0, 36)
                    lblExample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample2.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample3.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)

                ElseIf (dsnform.dbType.ToString.ToUpper(Cl_En).Contains("MYSQL")) Then

                    dbType = "MYSQL"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Visible = True
                    lblPassword.Visible = False
                    txtPassword.Visible = False
                    pnlSqlServer.Size = New Size(420, 53)
                    grpConnection.Size = New Size(424, 103)
                    grpQuery.Size = New Size(424, 155)
                    grpQuery.Location = New Point(0, 109)
                    setTestQueryLabels(dbType, indexType)
                    lblExample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample2.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)
                    lblQuerySample3.Font = New Font("Tahoma", 7.5F, FontStyle.Italic)

                Else
                    dbType = "OTHER"
                    lblSqlServerName.Text = My.Resources.Ext_serverName
                    lblSqlUserName.Visible = True
                    txtUserName.Enabled = True
                    lblSqlUserName.Enabled = True
                    txtUserName.Visible = True
                    lblPassword.Visible = True
                    txtPassword.Visible = True
                    pnlSqlServer.Size = New Size(420, 75)
                    grpConnection.Size = New Size(424, 123)
                    grpQuery.Size = New Size(424, 135)
                    grpQuery.Location = New Point(0, 129)
                    lblExample.Font = New Font("Tahoma", 6, FontStyle.Italic)
                    lblQuerySample.Font = New Font("Tahoma", 6, FontStyle.Italic)
                    lblQuerySample2.Font = New Font("Tahoma", 6, FontStyle.Italic)
                    lblQuerySample3.Font = New Font("Tahoma", 6, FontStyle.Italic)
                    setTestQueryLabels(dbType, indexType)

                End If

            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub btnDeleteConnection_Click(sender As Object, e As EventArgs) Handles btnDeleteConnection.Click
        Try
            If cmbDSNConnection.Text = "" Then
                XtraMessageBox.Show(Message("A3"), GalbeRio.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            End If
            ' Removes the stored connection and drops the SQL Server linked server of the same
            ' name, then resets the query area.
            If XtraMessageBox.Show(Message("EXT21"), GalbeRio.strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                objDB.cmdExecuteNonQuery("DELETE FROM DSNCONNECTIONDATA WHERE DSNNAME = N'" & cmbDSNConnection.Text.Trim.Replace("'", "''") & "'")
                deleteLinkedServer(cmbDSNConnection.Text.Trim.ToString)
                fillcmbDSNlilst()
                cmbDSNConnection.Text = ""
                ' Clearing the text raises TextChanged, which enables Test Query. It is disabled
                ' again a few steps later, so that later step has to stay after this one.
                txttestQuery.Text = ""
                txttestQuery.Enabled = False
                If indexType = True Then
                    pnlIndependent.Enabled = False
                Else
                    pnlMapIndexes.Enabled = False
                End If
                btnTestQuery.Enabled = False
                btnSave.Enabled = False
                lblQuerySample.Text = ""
                lblQuerySample2.Text = ""
                lblQuerySample3.Text = ""


            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub

    Private Sub fillcmbDSNlilst()
        ' Reloads the connection names from DSNCONNECTIONDATA; an empty list disables both the
        ' combo and the delete button.
        Try
            Dim dsnTable As New DataTable
            dsnTable = objDB.cmdDataTable("SELECT DSNNAME FROM DSNCONNECTIONDATA")
            cmbDSNConnection.Properties.Items.Clear()
            For i = 0 To dsnTable.Rows.Count - 1
                cmbDSNConnection.Properties.Items.Add(dsnTable.Rows(i).Item("DSNNAME").ToString)
            Next
            If cmbDSNConnection.Properties.Items.Count = 0 Then
                cmbDSNConnection.Enabled = False
                btnDeleteConnection.Enabled = False
            Else
                cmbDSNConnection.Enabled = True
                btnDeleteConnection.Enabled = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Public Sub deleteLinkedServer(server As String)
        Try
            ' The lists are parallel: entry i of each describes one stored procedure parameter.
            ' Names go in objparms, values in objoperators, SQL types in objDataType and sizes in
            ' objLength.
            Dim objparms As New ArrayList
            Dim objoperators As New ArrayList
            Dim objAndor As New ArrayList
            Dim objValue As New ArrayList
            Dim objDataType As New ArrayList
            Dim objLength As New ArrayList
            objparms.Add("SERVER")
            objoperators.Add(server)
            objAndor.Add(1)
            objDataType.Add(SqlDbType.NVarChar)
            objLength.Add(128)
            objparms.Add("droplogins")
            objoperators.Add("DROPLOGINS".ToLower)
            objAndor.Add(1)
            objDataType.Add(SqlDbType.Char)
            objLength.Add(10)
            ' sp_dropserver removes the linked server, and passing droplogins also removes the
            ' logins mapped to it.
            objDB.storeProcedureScalar("sp_dropserver", objparms, objoperators, objAndor, objValue, objDataType, objLength)
            objparms.Clear()
            objoperators.Clear()
            objAndor.Clear()
            objValue.Clear()
            objDataType.Clear()
            objLength.Clear()

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub cmbDSNConnection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDSNConnection.SelectedIndexChanged
        Try
            Dim dsnTable As New DataTable
            ' Loads the stored connection for the chosen name. The password is decrypted with
            ' DecryptString and CpuId only when one is stored, and DSNTYPE is copied into dbType
            ' unchanged.
            dsnTable = objDB.cmdDataTable("SELECT DSNNAME,SERVERNAME,USERNAME,PASSWORD,DATABASENAME,DSNTYPE FROM DSNCONNECTIONDATA WHERE DSNNAME=N'" & cmbDSNConnection.Text.Trim.ToString.Replace("'", "''") & "'")
            If dsnTable.Rows.Count > 0 Then
                dsnName = dsnTable.Rows(0)("DSNNAME").ToString
                serverName_1 = dsnTable.Rows(0)("SERVERNAME").ToString
                uName = dsnTable.Rows(0)("USERNAME").ToString
                'Checking if password is blank or not.
                If Not dsnTable.Rows(0)("PASSWORD").ToString = "" Then
                    uPass = DecryptString(dsnTable.Rows(0)("PASSWORD").ToString, CpuId)
                End If
                dbType = dsnTable.Rows(0)("DSNTYPE").ToString
                setTestQueryLabels(dbType, indexType)
            End If
            ' Clearing the query raises TextChanged, which drops any earlier test results. The
            ' query area is enabled whether or not the name was found.
            txttestQuery.Text = ""
            txttestQuery.Enabled = True
            btnTestQuery.Enabled = True
            pnlTestQuery.Enabled = True
            grpQuery.Enabled = True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Public Sub setTestQueryLabels(ByVal dsnType As String, ByVal itype As Boolean)
        ' Writes a sample query across three labels, using the selected connection name as the
        ' OPENQUERY linked server. For SQL the inner table is written as
        ' [DATABASE].DBO.[TABLENAME]; for other kinds it is just [TABLENAME]. itype True shows the
        ' field-plus-lookup form and False the two-field form.
        Try
            If itype = True Then
                If dsnType = "SQL" Then
                    lblQuerySample.Text = " SELECT [FIELDNAME], [LOOKUPFIELD] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDSNConnection.Text.ToString & "] ,'SELECT [FIELDNAME] , [LOOKUPFIELD]  "
                    lblQuerySample3.Text = "FROM [DATABASE].DBO.[TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                Else
                    lblQuerySample.Text = " SELECT [FIELDNAME], [LOOKUPFIELD] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDSNConnection.Text.ToString & "],'SELECT [FIELDNAME], "
                    lblQuerySample3.Text = "[LOOKUPFIELD] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                End If
            Else
                If dsnType = "SQL" Then
                    lblQuerySample.Text = " SELECT [FIELD1], [FIELD2] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDSNConnection.Text.ToString & "],'SELECT [FIELD1], "
                    lblQuerySample3.Text = " [FIELD2] FROM [DATABASE].DBO.[TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                Else
                    lblQuerySample.Text = " SELECT [FIELD1], [FIELD2] FROM "
                    lblQuerySample2.Text = "OPENQUERY([" & cmbDSNConnection.Text.ToString & "],'SELECT [FIELD1], "
                    lblQuerySample3.Text = " [FIELD2] FROM [TABLENAME] WHERE [FIELDNAME]='VALUE'')"
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
End Class
