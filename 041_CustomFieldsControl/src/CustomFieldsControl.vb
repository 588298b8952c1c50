' Shows and edits the custom-field values of one file or folder in a DevExpress grid, and keeps
' per-record copies of those values. CF_Connection must run first, since it creates the database
' object that every query here goes through. GetLookupData runs the GETALL procedure into dtCFV,
' writes a copy of it to an XML file in the temp folder and binds it to the grid through
' setCFGridColumns. While the user edits, the grid events pick an editor per row type, cache
' lookup lists per field ID and cap text at 255 characters. Save_customfield checks required
' fields, deletes and rewrites the stored values, then raises events for auditing and for the
' saved table. A separate DataSet, dsFl_CF, holds copies of rows keyed by RECOID, and
' createDSFl_CF must create its table before the copy, remove and set methods can use it.
Imports DBOperation
Imports GalbeRio

Public Class CustomFieldsControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    ''' <summary>
    ''' Created only by CF_Connection, and only once. It stays Nothing until CF_Connection runs with
    ''' a non-empty connection string, so every database call before that fails into its catch
    ''' block.
    ''' </summary>
    Dim ObjDB As clsSQLDBOperation
    Dim _strUserID As String
    Dim _ConString As String

    Public Property strUserID() As String
        Get
            Return _strUserID
        End Get
        Set(ByVal value As String)
            _strUserID = value
        End Set
    End Property
    Public Property ConString() As String
        Get
            Return _ConString
        End Get
        Set(ByVal value As String)
            _ConString = value
        End Set
    End Property
#Region "Private/PublicMember"
    Public Event AuditCustomFieldsValueChange(ByVal fid As String)
    Private blnAllowEdit As Boolean
    ''' <summary>
    ''' Used for every ToUpper before comparing type names such as DATE, STATIC, TEXT and NUMERIC,
    ''' and the FL prefix, so the comparison does not depend on the user's culture.
    ''' </summary>
    Dim Cl_En As New Globalization.CultureInfo("en-US", True)
    Dim strCFId As String
    ''' <summary>
    ''' Filled by GetLookupData with the GETALL result. The same object is bound to the grid,
    ''' changed in place by setCFGridColumns, copied into dsFl_CF by setFiledetailspCFdata and
    ''' passed out by SavecustomfieldColumns.
    ''' </summary>
    Public dtCFV As New DataTable
#End Region
    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property AllowEdit() As Boolean
        Get
            Return blnAllowEdit
        End Get
        Set(ByVal value As Boolean)
            blnAllowEdit = value
            ' With editing on, the name column stays read-only and the required column moves to
            ' position 2. Each column is looked up before use so the setter can run before the
            ' grid is bound; Contains is false for a column that is not there.
            If blnAllowEdit Then
                gvCustomFields.OptionsBehavior.Editable = True
                If gvCustomFields.Columns.Contains(gvCustomFields.Columns("CFNAME")) Then
                    gvCustomFields.Columns("CFNAME").OptionsColumn.AllowEdit = False
                End If
                If gvCustomFields.Columns.Contains(gvCustomFields.Columns("CFREQUIRED")) Then
                    gvCustomFields.Columns("CFREQUIRED").VisibleIndex = 2
                End If
                gvCustomFields.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
            Else
                gvCustomFields.OptionsBehavior.Editable = False
                If gvCustomFields.Columns.Contains(gvCustomFields.Columns("CFREQUIRED")) Then
                    gvCustomFields.Columns("CFREQUIRED").Visible = False
                    gvCustomFields.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.Default
                End If

            End If
        End Set
    End Property
    Dim blnBottamPanelCFV As Boolean

    ''' <summary>
    ''' Only the setter acts. True turns off odd-row shading, horizontal lines and editing; false
    ''' restores the first two and clears read-only. The border is removed for either value.
    ''' </summary>
    Public Property DisplayOnly() As Boolean
        Get

        End Get
        Set(ByVal value As Boolean)
            blnBottamPanelCFV = value
            gvCustomFields.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            gvCustomFields.OptionsView.EnableAppearanceOddRow = Not (value)
            gvCustomFields.OptionsView.ShowHorzLines = Not (value)
            gvCustomFields.OptionsBehavior.[ReadOnly] = value
        End Set

    End Property

    Public Property customfieldId() As String
        Get
            Return strCFId
        End Get
        Set(ByVal value As String)
            strCFId = value
        End Set
    End Property
    Dim _CustomFieldsFocus As Boolean
    Public Property CustomFieldsLostfocus() As Boolean
        Get
            Return _CustomFieldsFocus
        End Get
        Set(ByVal value As Boolean)
            _CustomFieldsFocus = value
        End Set
    End Property

    ''' <summary>
    ''' Serializes the table as XML to strxmlpath, creating the temp subfolder first. Renaming the
    ''' table to CUSTOMFIELDS also renames the caller's table, because the same object is passed in.
    ''' A failure is logged, and shown when show_error is set, so the caller carries on without the
    ''' file.
    ''' </summary>
    Private Sub Save_Org_Values(ByVal dttemp As DataTable)
        Try
            If (System.IO.Directory.Exists(System.IO.Path.GetTempPath() + "\Melranex") = False) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.GetTempPath() + "\Melranex")
            End If
            dttemp.TableName = "CUSTOMFIELDS"
            Dim x As New System.Xml.Serialization.XmlSerializer(dttemp.[GetType]())
            Dim writer As New System.IO.StreamWriter(strxmlpath)
            x.Serialize(writer, dttemp)
            writer.Close()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    Dim blnRTNCFVal As Boolean
    ''' <summary>
    ''' Parameter names and values for the stored procedure calls, shared by GetLookupData and
    ''' Save_customfield; each fills them and clears them after its call.
    ''' </summary>
    Dim arrParam1 As New ArrayList
    Dim arrValue1 As New ArrayList

    ''' <summary>
    ''' Reloads the field list for strfid and binds it. Both lookup caches are cleared, so lists are
    ''' fetched again on the next edit. With blninternal set, dtCFV is refreshed but neither the XML
    ''' copy nor the grid is touched.
    ''' </summary>
    Public Sub GetLookupData(ByVal strfid As String, Optional ByVal blnpropval As Boolean = False, Optional ByVal blninternal As Boolean = False)
        Try
            strFlFldrId = strfid
            blnRTNCFVal = blnpropval
            dslkp.Tables.Clear()
            dslkpstatic.Tables.Clear()
            arrParam1.Clear()
            arrValue1.Clear()
            ' INTID is 11 when an ID is given and 12 when the ID is blank or only spaces, as
            ' clear_CFGrid passes.
            If strFlFldrId.Trim <> "" Then
                arrParam1.Add("INTID")
                arrValue1.Add(11)
            Else
                arrParam1.Add("INTID")
                arrValue1.Add(12)
            End If
            arrParam1.Add("FID")
            ' Only the last path segment is sent, so an ID given as x\FL12 is sent as FL12.
            arrValue1.Add(System.IO.Path.GetFileName(strFlFldrId))
            arrParam1.Add("UID")
            arrValue1.Add(strUserID)
            dtCFV = ObjDB.storeProcedureDataTable("GETALL", arrParam1, arrValue1, Nothing)
            arrParam1.Clear()
            arrValue1.Clear()
            If blninternal = False Then
                ' The XML copy is written only when GETALL returned rows. An empty result is still
                ' bound, so the grid shows no rows.
                If dtCFV.Rows.Count > 0 Then
                    Save_Org_Values(dtCFV)
                    setCFGridColumns(dtCFV)
                Else
                    setCFGridColumns(dtCFV)
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Holds copies of field rows for several records in one CUSTOMFIELDS table, told apart by
    ''' RECOID.
    ''' </summary>
    Public dsFl_CF As New DataSet

    ''' <summary>
    ''' Adds the empty CUSTOMFIELDS table once, and calling it again does nothing. copyCFdata,
    ''' RemoveFileDetailsProfileData and setFiledetailspCFdata all index that table and fail into
    ''' their catch blocks if it has not been added.
    ''' </summary>
    Public Function createDSFl_CF() As Boolean
        Try
            If dsFl_CF.Tables.Contains("CUSTOMFIELDS") = False Then
                Dim dt1 As DataTable = createcustomfieldTable()
                dsFl_CF.Tables.Add(dt1)
            End If
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Blanks the value and RECOID cells of grid rows. The loop bound comes from the row count of
    ''' dsFl_CF's CUSTOMFIELDS table, while the writes go to grid row handles counting up from 0.
    ''' Nothing runs when that table has not been created.
    ''' </summary>
    Public Function ClearCFValues()
        Try


            If dsFl_CF.Tables.Contains("CUSTOMFIELDS") Then
                For x As Integer = 0 To dsFl_CF.Tables("CUSTOMFIELDS").Rows.Count - 1
                    gvCustomFields.SetRowCellValue(x, "CUSTFIELDVALUE", "")
                    gvCustomFields.SetRowCellValue(x, "RECOID", "")
                Next
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Builds the six string columns of the per-record table in dsFl_CF; copyCFdata and
    ''' setFiledetailspCFdata fill exactly these columns.
    ''' </summary>
    Private Function createcustomfieldTable() As DataTable
        Try
            Dim dt As New DataTable("CUSTOMFIELDS")
            ' VB arrays are declared by upper bound, so cols(5) holds six columns, 0 to 5.
            Dim cols(5) As DataColumn
            cols(0) = New DataColumn("CUSTFIELDID", Type.GetType("System.String"))
            cols(1) = New DataColumn("CFNAME", Type.GetType("System.String"))
            cols(2) = New DataColumn("CFREQUIRED", Type.GetType("System.String"))
            cols(3) = New DataColumn("CUSTFIELDVALUE", Type.GetType("System.String"))
            cols(4) = New DataColumn("CFDATATYPE", Type.GetType("System.String"))
            cols(5) = New DataColumn("RECOID", Type.GetType("System.String"))

            dt.Columns.AddRange(cols)
            Return dt
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    Dim strcustomfieldid As String
    ''' <summary>
    ''' Drops repeated blank rows of a field, then joins the remaining field IDs with ♠ into
    ''' strcustomfieldid.
    ''' </summary>
    Private Function createCFid()
        Dim strCurid As String
        Try
            ' Walks from the last row down to row 1 and compares each row with the one above. A
            ' row is removed when it repeats the ID above it and its value is blank. Going
            ' backwards keeps the handles still to visit valid after a removal. For rows A(x),
            ' A(blank), B(y), row 1 is removed and the joined result is A♠B.
            For i = gvCustomFields.RowCount - 1 To 1 Step -1
                Dim tempid As String
                If i = 0 Then
                    tempid = CStr(gvCustomFields.GetRowCellValue(i, "CUSTFIELDID"))
                Else
                    tempid = CStr(gvCustomFields.GetRowCellValue(i - 1, "CUSTFIELDID"))
                End If
                If i <> 0 Then
                    If tempid = gvCustomFields.GetRowCellValue(i, "CUSTFIELDID") And gvCustomFields.GetRowCellValue(i, "CUSTFIELDVALUE").ToString.Trim = "" Then
                        Dim nrow As DataRow = CType(gvCustomFields.GetRow(i), DataRowView).Row
                        CType(gdCustomFields.DataSource, DataTable).Rows.Remove(nrow)
                    End If
                End If
            Next
            If gdCustomFields.DataSource Is Nothing Then
                createCFid = ""
                Exit Function
            End If
            ' Commits the table's pending changes, including edits made in the grid.
            CType(gdCustomFields.DataSource, DataTable).AcceptChanges()
            For i As Int16 = 0 To gvCustomFields.RowCount - 1
                If i = 0 Then
                    strCurid = CStr(gvCustomFields.GetRowCellValue(i, "CUSTFIELDID"))
                Else
                    strCurid = strCurid & "♠" & gvCustomFields.GetRowCellValue(i, "CUSTFIELDID")

                End If
            Next
            strcustomfieldid = strCurid
            Exit Function
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Replaces the dsFl_CF rows of destDocid with copies of the rows of srcdocid, relabelled with
    ''' destDocid. When both IDs are the same, the rows are removed first and nothing is left to
    ''' copy, so that record ends up with no rows.
    ''' </summary>
    Public Function copyCFdata(ByVal srcdocid As String, ByVal destDocid As String)
        Try
            ' The query is deferred, so dr.Count and each dr(i) run it again over the current
            ' table. Removing from the last match down keeps each index inside the shrinking
            ' result: with three matches it removes item 2, then 1, then 0.
            Dim dr = dsFl_CF.Tables("CUSTOMFIELDS").AsEnumerable.Select(Function(n) n).Where(Function(f) f("RECOID") = destDocid)
            If dr.Count > 0 Then
                For i As Integer = dr.Count - 1 To 0 Step -1
                    dsFl_CF.Tables("CUSTOMFIELDS").Rows.Remove(dr(i))
                Next
            End If
            dsFl_CF.Tables("CUSTOMFIELDS").AcceptChanges()

            ' Taken as a list first: the rows are added to the table that the query reads.
            Dim drnew = dsFl_CF.Tables("CUSTOMFIELDS").AsEnumerable.Select(Function(n) n).Where(Function(f) f("RECOID") = srcdocid).ToList
            If drnew.Count > 0 Then
                For Each it As DataRow In drnew
                    Dim row As DataRow
                    row = dsFl_CF.Tables("CUSTOMFIELDS").NewRow()
                    row("RECOID") = destDocid
                    row("CUSTFIELDID") = it("CUSTFIELDID").ToString
                    row("CFNAME") = it("CFNAME").ToString
                    row("CFREQUIRED") = it("CFREQUIRED").ToString
                    row("CFDATATYPE") = it("CFDATATYPE").ToString
                    row("CUSTFIELDVALUE") = it("CUSTFIELDVALUE").ToString
                    dsFl_CF.Tables("CUSTOMFIELDS").Rows.Add(row)
                Next
            End If
            ' The copies are committed at once, so they carry no Added state.
            dsFl_CF.Tables("CUSTOMFIELDS").AcceptChanges()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Function
    ''' <summary>
    ''' Removes every dsFl_CF row whose RECOID matches, in the same way copyCFdata clears its
    ''' target. It returns False only when an exception is caught, such as when the table has not
    ''' been created.
    ''' </summary>
    Public Function RemoveFileDetailsProfileData(ByVal RECOID As String) As Boolean
        Try
            Dim dr = dsFl_CF.Tables("CUSTOMFIELDS").AsEnumerable.Select(Function(n) n).Where(Function(f) f("RECOID") = RECOID)
            If dr.Count > 0 Then
                For i As Integer = dr.Count - 1 To 0 Step -1
                    dsFl_CF.Tables("CUSTOMFIELDS").Rows.Remove(dr(i))
                Next
            End If

            dsFl_CF.Tables("CUSTOMFIELDS").AcceptChanges()
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The ID last passed to GetLookupData. Save_customfield writes only when it is not empty and
    ''' uses its last path segment as FILEID.
    ''' </summary>
    Public strFlFldrId As String
    ''' <summary>
    ''' Replaces the rows of RECOID in dsFl_CF with one new row per dtCFV row. The removals are
    ''' committed, but the new rows are left in the Added state.
    ''' </summary>
    Public Function setFiledetailspCFdata(ByVal RECOID As String) As Boolean
        Try
            Dim dr = dsFl_CF.Tables("CUSTOMFIELDS").AsEnumerable.Select(Function(n) n).Where(Function(f) f("RECOID") = RECOID)
            If dr.Count > 0 Then
                For i As Integer = dr.Count - 1 To 0 Step -1
                    dsFl_CF.Tables("CUSTOMFIELDS").Rows.Remove(dr(i))
                Next
                dsFl_CF.Tables("CUSTOMFIELDS").AcceptChanges()
            End If
            For j As Integer = 0 To dtCFV.Rows.Count - 1
                Dim row As DataRow

                row = dsFl_CF.Tables("CUSTOMFIELDS").NewRow()
                row("RECOID") = RECOID
                row("CUSTFIELDID") = dtCFV.Rows(j)("CUSTFIELDID").ToString
                row("CFNAME") = dtCFV.Rows(j)("CFNAME").ToString
                row("CFREQUIRED") = dtCFV.Rows(j)("CFREQUIRED").ToString
                row("CFDATATYPE") = dtCFV.Rows(j)("CFDATATYPE").ToString
                ' DATE values go through CDate and String_to_Date. An empty DATE value is never
                ' written, so that cell stays DBNull. Other values are cut to 255 characters, so a
                ' 300-character value becomes 255, the same cap the grid applies.
                If row("CFDATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                    If dtCFV.Rows(j)("CUSTFIELDVALUE").ToString <> "" Then
                        row("CUSTFIELDVALUE") = String_to_Date(CDate(dtCFV.Rows(j)("CUSTFIELDVALUE").ToString))
                    End If
                Else
                    If dtCFV.Rows(j)("CUSTFIELDVALUE").ToString.Length > 255 Then
                        row("CUSTFIELDVALUE") = dtCFV.Rows(j)("CUSTFIELDVALUE").ToString.Substring(0, 255)
                    Else
                        row("CUSTFIELDVALUE") = dtCFV.Rows(j)("CUSTFIELDVALUE").ToString
                    End If
                End If
                dsFl_CF.Tables("CUSTOMFIELDS").Rows.Add(row)
            Next
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Focuses the first row whose value is blank or spaces and whose CFREQUIRED text is exactly
    ''' True, then returns False. It returns True when no such row exists, including when the grid
    ''' is empty. A caught exception also ends in False.
    ''' </summary>
    Public Function checkCFREQUIRED(Optional ByVal blnShowmsg As Boolean = True) As Boolean
        Try
            For k As Integer = 0 To gvCustomFields.RowCount - 1
                If gvCustomFields.GetRowCellValue(k, "CUSTFIELDVALUE").ToString.Trim = "" AndAlso gvCustomFields.GetRowCellValue(k, "CFREQUIRED").ToString.Trim = "True" Then
                    gvCustomFields.FocusedRowHandle = k
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Writes the grid's values for the file named by strFlFldrId. It returns False without writing
    ''' when strFlFldrId is empty or a required field is blank. Otherwise it removes repeated blank
    ''' rows, deletes the stored values, sends the non-blank values to RTNUPDATECFVALUES, and raises
    ''' AuditTrailcustomfield and then SavecustomfieldColumns.
    ''' </summary>
    Public Function Save_customfield() As Boolean
        Try
            If strFlFldrId <> "" Then
                If checkCFREQUIRED() = False Then
                    Exit Function
                End If
                Dim tempid As String
                Dim strDocVerCustVal, strDocVerCustID As String
                For j As Integer = 0 To gvCustomFields.RowCount - 1
                    If gvCustomFields.GetRowCellValue(j, "CUSTFIELDVALUE").ToString.Trim = "" Then
                    Else
                        Exit For
                    End If
                Next
                ' Same removal of repeated blank rows as createCFid. A row that repeats the ID
                ' above it and has a blank value is removed, walking from the bottom so the
                ' remaining handles stay valid.
                For i As Integer = gvCustomFields.RowCount - 1 To 1 Step -1
                    If i = 0 Then
                        tempid = CStr(gvCustomFields.GetRowCellValue(i, "CUSTFIELDID"))
                    Else
                        tempid = CStr(gvCustomFields.GetRowCellValue(i - 1, "CUSTFIELDID"))
                    End If
                    If i <> 0 Then
                        If tempid = gvCustomFields.GetRowCellValue(i, "CUSTFIELDID") And gvCustomFields.GetRowCellValue(i, "CUSTFIELDVALUE").ToString.Trim = "" Then
                            Dim nrow As DataRow = CType(gvCustomFields.GetRow(i), DataRowView).Row
                            CType(gdCustomFields.DataSource, DataTable).Rows.Remove(nrow)
                        End If
                    End If
                Next
                CType(gdCustomFields.DataSource, DataTable).AcceptChanges()

                Dim strDeleteSql As String = ""
                ' The delete is built only when the file name starts with FL in any letter case;
                ' for other names an empty command is passed. Quotes are doubled for the SQL
                ' literal.
                If System.IO.Path.GetFileName(strFlFldrId).ToUpper(Cl_En).StartsWith("FL") Then strDeleteSql = String.Format("DELETE FROM RTNRECORDCFVALUES WHERE FILEID='{0}'", System.IO.Path.GetFileName(strFlFldrId).Replace("'", "''"))
                ObjDB.cmdExecuteNonQuery(strDeleteSql, Nothing, Nothing, Nothing, Nothing)

                strDocVerCustID = ""
                strDocVerCustVal = ""
                ' Only rows with a value are sent. IDs and values are joined with ♠ in the same
                ' order, so the two lists line up position by position. DATE values are normalised
                ' through CDate and String_to_Date.
                For i As Int16 = 0 To gvCustomFields.RowCount - 1
                    If gvCustomFields.GetRowCellValue(i, "CUSTFIELDVALUE").ToString.Trim <> "" Then
                        If strDocVerCustID = "" Then
                            strDocVerCustID = CStr(gvCustomFields.GetRowCellValue(i, "CUSTFIELDID"))
                        Else
                            strDocVerCustID = strDocVerCustID & "♠" & gvCustomFields.GetRowCellValue(i, "CUSTFIELDID")
                        End If
                        If strDocVerCustVal = "" Then
                            If gvCustomFields.GetRowCellValue(i, "CFDATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                                If gvCustomFields.GetRowCellValue(i, "CUSTFIELDVALUE").ToString.Trim <> "" Then
                                    strDocVerCustVal = String_to_Date(CDate(gvCustomFields.GetRowCellValue(i, "CUSTFIELDVALUE")))
                                Else
                                    strDocVerCustVal = strDocVerCustVal
                                End If
                            Else
                                strDocVerCustVal = gvCustomFields.GetRowCellValue(i, "CUSTFIELDVALUE").ToString.Trim
                            End If
                        Else
                            If gvCustomFields.GetRowCellValue(i, "CFDATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                                If gvCustomFields.GetRowCellValue(i, "CUSTFIELDVALUE").ToString.Trim <> "" Then
                                    strDocVerCustVal = strDocVerCustVal & "♠" & String_to_Date(CDate(gvCustomFields.GetRowCellValue(i, "CUSTFIELDVALUE")))
                                Else
                                    strDocVerCustVal = strDocVerCustVal & "♠"
                                End If
                            Else
                                strDocVerCustVal = strDocVerCustVal & "♠" & gvCustomFields.GetRowCellValue(i, "CUSTFIELDVALUE").ToString.Trim
                            End If
                        End If
                    End If
                Next
                ' Both lists end with ♠. For rows A=x, B blank and C holding a date, the IDs are
                ' A♠C♠ and the values are x♠, then the converted date, then ♠. With no values at
                ' all, both lists are a single ♠.
                strDocVerCustID = strDocVerCustID & "♠"
                strDocVerCustVal = strDocVerCustVal & "♠"
                arrParam1.Add("CUSTFIELDID")
                arrParam1.Add("CUSTFIELDVALUE")
                arrParam1.Add("FILEID")
                arrValue1.Add(strDocVerCustID)
                arrValue1.Add(strDocVerCustVal)
                arrValue1.Add(System.IO.Path.GetFileName(strFlFldrId))

                ObjDB.storeProcedureNonQuery("RTNUPDATECFVALUES", arrParam1, arrValue1)
                arrParam1.Clear()
                arrValue1.Clear()
                RaiseEvent AuditTrailcustomfield(System.IO.Path.GetFileName(strFlFldrId))
                Dim dt1 As New DataTable
                dt1 = dtCFV.Copy
                For Each r As DataRow In dt1.Rows
                    If r("CFDATATYPE").ToString.ToUpper(Cl_En) = "DATE" AndAlso Not (r("CUSTFIELDVALUE").ToString Is Nothing Or r("CUSTFIELDVALUE").ToString = "") Then
                        r("CUSTFIELDVALUE") = String_to_Date(r("CUSTFIELDVALUE"))
                    End If
                Next
                dt1.RejectChanges()
                ' The return value is set before SavecustomfieldColumns is raised, so a handler
                ' that throws is logged but the method still returns True.
                Save_customfield = True
                ' dtCFV is the bound table, so it already holds the grid edits and the removed
                ' rows.
                RaiseEvent SavecustomfieldColumns(System.IO.Path.GetFileName(strFlFldrId), dtCFV)
                Exit Function

            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Path of the XML copy written by Save_Org_Values; each load that returns rows overwrites it.
    ''' </summary>
    Dim strxmlpath As String = String.Concat(System.IO.Path.GetTempPath(), "\Melranex\CFValues.xml")
    Dim strCFvalue As String
    ''' <summary>
    ''' Prepares dttemp, which is dtCFV for every caller here, in place and binds it. Rows of one
    ''' field are expected to be next to each other. Each row whose ID equals the previous field's
    ''' ID has its name set to DBNull, so the name shows once per group: for IDs A, A, B the names
    ''' stay, clear, stay. Non-empty DATE values are replaced by their date part through formatdate.
    ''' </summary>
    Private Sub setCFGridColumns(ByRef dttemp As DataTable)
        Dim dRow As DataRow
        Dim prevfieldid As String
        Try
            For Each dRow In dttemp.Rows
                If prevfieldid <> "" Then
                    If dRow("CUSTFIELDID") = prevfieldid Then
                        dRow("CFNAME") = DBNull.Value
                    Else
                        prevfieldid = CStr(dRow("CUSTFIELDID"))
                    End If
                Else
                    prevfieldid = CStr(dRow("CUSTFIELDID"))
                End If
                If dRow("CFDATATYPE").ToString.ToUpper(Cl_En) = "DATE" AndAlso Not (dRow("CUSTFIELDVALUE").ToString Is Nothing Or dRow("CUSTFIELDVALUE").ToString = "") Then
                    dRow("CUSTFIELDVALUE") = formatdate(CStr(dRow("CUSTFIELDVALUE"))).Date
                End If
            Next
            gdCustomFields.DataSource = dttemp
            ' The bound table must have CFDATATYPE, CUSTFIELDID, CFORDER, RECOID, CFNAME,
            ' CFREQUIRED and CUSTFIELDVALUE. A missing one makes its column lookup fail, and the
            ' rest of this setup is skipped; FOLDERFILEID alone is optional.
            gvCustomFields.Columns("CFDATATYPE").Visible = False
            repchkedit.Images = imgcustomfield
            repchkedit.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.UserDefined
            repchkedit.ImageIndexChecked = 0
            gvCustomFields.Columns("CFREQUIRED").ColumnEdit = repchkedit
            gvCustomFields.Columns("CUSTFIELDID").Visible = False
            gvCustomFields.Columns("CFORDER").Visible = False
            gvCustomFields.Columns("RECOID").Visible = False
            gvCustomFields.Columns("CFNAME").VisibleIndex = 0
            ' The required column shows only when AllowEdit is on at bind time; the AllowEdit
            ' setter adjusts it again later.
            If AllowEdit = False Then
                gvCustomFields.Columns("CFREQUIRED").Visible = False
            Else
                gvCustomFields.Columns("CFREQUIRED").VisibleIndex = 4
            End If
            ' CFNAME is moved to index 0 and then to 1. The final order is name, then value, then
            ' the required flag when it is shown.
            gvCustomFields.Columns("CFNAME").VisibleIndex = 1
            gvCustomFields.Columns("CUSTFIELDVALUE").VisibleIndex = 2


            gvCustomFields.Columns("CFNAME").OptionsColumn.AllowEdit = False
            gvCustomFields.Columns("CFNAME").OptionsColumn.AllowSize = True
            gvCustomFields.Columns("CFNAME").OptionsColumn.AllowFocus = False
            gvCustomFields.Columns("CFREQUIRED").OptionsColumn.AllowEdit = False
            gvCustomFields.Columns("CFREQUIRED").OptionsColumn.FixedWidth = True
            gvCustomFields.Columns("CFREQUIRED").OptionsColumn.AllowSize = False
            gvCustomFields.Columns("CFREQUIRED").OptionsColumn.AllowFocus = False
            gvCustomFields.Columns("CUSTFIELDVALUE").OptionsColumn.AllowEdit = True
            gvCustomFields.Columns("CUSTFIELDVALUE").OptionsColumn.AllowFocus = True

            gvCustomFields.Columns("CFNAME").Width = 65
            gvCustomFields.Columns("CFREQUIRED").Width = 10
            gvCustomFields.Columns("CUSTFIELDVALUE").Width = 80

            gvCustomFields.Columns("CFNAME").Caption = My.Resources.gvCustomFields_Col_CF_Cap
            gvCustomFields.Columns("CFREQUIRED").Caption = My.Resources.gvCustomFields_Col_RQDFLD_Cap
            gvCustomFields.Columns("CUSTFIELDVALUE").Caption = My.Resources.gvCustomFields_Col_CFVAL_Cap
            If gvCustomFields.Columns.Contains(gvCustomFields.Columns("FOLDERFILEID")) Then
                gvCustomFields.Columns("FOLDERFILEID").Visible = False
            End If
            gdCustomFields.Refresh()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    Public Event CustomFieldValueChanged(ByVal irow As Integer, ByVal col As DevExpress.XtraGrid.Columns.GridColumn, ByVal value As Object)
    ''' <summary>
    ''' A value longer than 255 characters is cut back by setting the cell again. That raises this
    ''' handler a second time with the short value, which is then passed on, so a 300-character
    ''' entry reaches CustomFieldValueChanged once, as 255 characters. A Nothing value is ignored.
    ''' </summary>
    Private Sub gvCustomFields_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvCustomFields.CellValueChanged
        Try
            If e.Value Is Nothing Then
                Exit Sub
            End If
            If e.Value.ToString() <> "" Then
                If e.Value.ToString.Length > 255 Then
                    gvCustomFields.SetRowCellValue(e.RowHandle, e.Column, e.Value.ToString.Substring(0, 255))
                    Exit Sub
                End If
            End If

            RaiseEvent CustomFieldValueChanged(e.RowHandle, e.Column, e.Value)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' For DATE rows, a non-empty value is first checked with CDate. A value that does not convert
    ''' throws, is logged, and keeps the grid's own text; a valid date shows in the short date
    ''' format. Required flags show the App_Yes or App_No text, and any text other than True counts
    ''' as no.
    ''' </summary>
    Private Sub gvCustomFields_CustomColumnDisplayText(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles gvCustomFields.CustomColumnDisplayText
        Try
            If e.Column Is gvCustomFields.Columns("CUSTFIELDVALUE") Then
                If CStr(gvCustomFields.GetListSourceRowCellValue(e.ListSourceRowIndex, gvCustomFields.Columns("CFDATATYPE"))).ToUpper(Cl_En) = "DATE" Then
                    If Not IsDBNull(gvCustomFields.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column)) Then
                        If gvCustomFields.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column) <> "" Then
                            Dim testdate As Date = CDate(gvCustomFields.GetListSourceRowCellValue(e.ListSourceRowIndex, e.Column))
                        Else
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                    e.DisplayText = FormatDateTime(CDate(e.Value), DateFormat.ShortDate)
                End If
            End If
            If e.Column Is gvCustomFields.Columns("CFREQUIRED") Then
                If CStr(gvCustomFields.GetListSourceRowCellValue(e.ListSourceRowIndex, gvCustomFields.Columns("CFREQUIRED"))) = "True" Then
                    e.DisplayText = My.Resources.App_Yes
                Else
                    e.DisplayText = My.Resources.App_No
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    Private blnCFEditmode As Boolean
    ''' <summary>
    ''' Names are drawn bold with ": " added, unless the text is blank or already ends with a colon,
    ''' so the blanked names of repeated rows stay empty.
    ''' </summary>
    Private Sub gvCustomFields_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvCustomFields.CustomDrawCell
        Try
            If e.Column.Name = "colCFNAME" Then
                e.Appearance.Font = New System.Drawing.Font(e.Appearance.Font, System.Drawing.FontStyle.Bold)
                If e.DisplayText.Trim <> "" And Not e.DisplayText.Trim.EndsWith(":") Then

                    e.DisplayText = e.DisplayText & ": "
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Editors reused across rows. The check editor draws the required flag with images from
    ''' imgcustomfield, and one spin editor and one date editor serve every NUMERIC and DATE row.
    ''' </summary>
    Dim repchkedit As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
    Dim repspnedit As New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
    Dim repDateedit As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Dim repcmbedit As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Private WithEvents repLkpupEdit As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    ''' <summary>
    ''' Lookup caches holding one table per field ID, named by that ID. Each is filled on the first
    ''' edit of that field and cleared by GetLookupData.
    ''' </summary>
    Dim dslkpstatic As New DataSet
    Dim dslkp As New DataSet
    ''' <summary>
    ''' Chooses the editor for a value cell from the row's CFDATATYPE; other columns and other types
    ''' keep the default editor. Lookup lists are read from RTNCUSTFIELDVALUES once per field ID and
    ''' cached in dslkpstatic or dslkp.
    ''' </summary>
    Private Sub gvCustomFields_CustomRowCellEditForEditing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles gvCustomFields.CustomRowCellEditForEditing
        Dim strcustomvalid As String
        Dim sqlstr As String
        Dim l_Drow As DataRow
        Try
            If e.Column Is DirectCast(sender, DevExpress.XtraGrid.Views.Grid.GridView).Columns("CUSTFIELDVALUE") Then
                Dim gridview = DirectCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
                strcustomvalid = CStr(gridview.GetRowCellValue(e.RowHandle, gridview.Columns("CUSTFIELDID")))
                If gridview.GetRowCellValue(e.RowHandle, gridview.Columns("CFDATATYPE")).ToString.ToUpper(Cl_En) = "STATIC" Then
                    ' A new combo is built each time, so items from another field do not carry
                    ' over. It starts with an empty entry so the value can be cleared, and free
                    ' typing is disabled so only listed values can be picked.
                    repcmbedit = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
                    repcmbedit.Items.Add("")

                    With repcmbedit
                        .HotTrackItems = True

                        .ImmediatePopup = True
                        .AutoComplete = True
                        .Sorted = True
                        .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
                        .NullText = ""
                    End With
                    e.RepositoryItem = repcmbedit
                    If dslkpstatic.Tables.Contains(strcustomvalid) = False Then
                        sqlstr = String.Format("SELECT CFID, CUSTFIELDVALUE FROM RTNCUSTFIELDVALUES WHERE CUSTFIELDID ='{0}' ORDER BY CUSTFIELDVALUE", strcustomvalid.Replace("'", "''"))
                        ObjDB.cmdDataset(sqlstr, dslkpstatic, strcustomvalid)
                    End If
                    If dslkpstatic.Tables(strcustomvalid).Rows.Count > 0 Then
                        For Each drLoop As DataRow In dslkpstatic.Tables(strcustomvalid).Rows
                            repcmbedit.Items.Add(drLoop.Item(1))
                        Next
                    End If

                End If
                If gridview.GetRowCellValue(e.RowHandle, gridview.Columns("CFDATATYPE")).ToString.ToUpper(Cl_En) = "TEXT" Then
                    ' TEXT rows get a new lookup that also accepts typed values, which
                    ' repLkpupEdit_ProcessNewValue handles.
                    repLkpupEdit = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
                    e.RepositoryItem = repLkpupEdit
                    If dslkp.Tables.Contains(strcustomvalid) = False Then
                        sqlstr = String.Format("SELECT CFID, CUSTFIELDVALUE P2,CUSTFIELDVALUE P1 FROM RTNCUSTFIELDVALUES WHERE CUSTFIELDID ='{0}' ORDER BY CUSTFIELDVALUE", strcustomvalid.Replace("'", "''"))
                        ObjDB.cmdDataset(sqlstr, dslkp, strcustomvalid)

                        ' On first load the cache gets a blank row at the top with CFID 0. When
                        ' the cell holds a value, it also gets a row with CFID -21 carrying that
                        ' value, so the current value can display even when it is not in the
                        ' stored list. Both rows are added only when the field's list is first
                        ' fetched.
                        l_Drow = dslkp.Tables(strcustomvalid).NewRow()
                        l_Drow("CFID") = 0
                        l_Drow("P1") = ""
                        l_Drow("P2") = ""

                        dslkp.Tables(strcustomvalid).Rows.InsertAt(l_Drow, 0)
                        If gridview.GetRowCellValue(e.RowHandle, gridview.Columns("CUSTFIELDVALUE")) IsNot DBNull.Value Then
                            If gridview.GetRowCellValue(e.RowHandle, gridview.Columns("CUSTFIELDVALUE")).ToString.Trim <> String.Empty Then
                                Dim dr1 As DataRow = dslkp.Tables(strcustomvalid).NewRow
                                dr1("CFID") = -21
                                dr1("P1") = gridview.GetRowCellValue(e.RowHandle, gridview.Columns("CUSTFIELDVALUE")).ToString.Trim
                                dr1("P2") = gridview.GetRowCellValue(e.RowHandle, gridview.Columns("CUSTFIELDVALUE")).ToString.Trim
                                dslkp.Tables(strcustomvalid).Rows.Add(dr1)

                            End If
                        End If
                    End If
                    With repLkpupEdit
                        .DataSource = dslkp.Tables(strcustomvalid)

                        ' P2 and P1 both hold the value text. Columns are added as P2, P1, CFID,
                        ' and then CFID and P2 are hidden, so the drop-down shows only P1. P2 is
                        ' the value member and P1 the display text.
                        .Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dslkp.Tables(strcustomvalid).Columns(1).ToString))
                        .Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dslkp.Tables(strcustomvalid).Columns(2).ToString))
                        .Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dslkp.Tables(strcustomvalid).Columns(0).ToString))

                        .Columns(0).Caption = "CFID"
                        .Columns(1).Caption = My.Resources.repLkup_col1_cap
                        .Columns(2).Caption = My.Resources.repLkup_col2_cap
                        .Columns(dslkp.Tables(strcustomvalid).Columns(0).ToString).Visible = False
                        .Columns(dslkp.Tables(strcustomvalid).Columns(1).ToString).Visible = False

                        .DisplayMember = dslkp.Tables(strcustomvalid).Columns(2).ToString
                        .ValueMember = dslkp.Tables(strcustomvalid).Columns(1).ToString
                        .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                        .ImmediatePopup = False
                        .AutoHeight = False
                        .CaseSensitiveSearch = False
                        ' Lists of fewer than 7 rows drop down 5 rows; longer lists drop down 7.
                        If dslkp.Tables(strcustomvalid).Rows.Count < 7 Then
                            .DropDownRows = 5
                        Else
                            .DropDownRows = 7
                        End If
                        .HotTrackItems = True
                        .NullText = ""
                        .ReadOnly = False
                        .ShowFooter = False
                        .ShowHeader = False
                        .SortColumnIndex = 3
                    End With
                    AddHandler repLkpupEdit.ProcessNewValue, AddressOf repLkpupEdit_ProcessNewValue

                End If
                ' DATE rows use the short date pattern d for editing and display. NUMERIC rows use
                ' mask d, which takes whole numbers.
                If gridview.GetRowCellValue(e.RowHandle, gridview.Columns("CFDATATYPE")).ToString.ToUpper(Cl_En) = "DATE" Then
                    e.RepositoryItem = repDateedit

                    With repDateedit
                        .EditMask = "d"
                        .EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
                        .EditFormat.FormatString = "d"
                        .DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
                        .DisplayFormat.FormatString = "d"
                    End With

                End If
                If gridview.GetRowCellValue(e.RowHandle, gridview.Columns("CFDATATYPE")).ToString.ToUpper(Cl_En) = "NUMERIC" Then
                    e.RepositoryItem = repspnedit
                    repspnedit.EditFormat.FormatType = DevExpress.Utils.FormatType.[Numeric]
                    repspnedit.DisplayFormat.FormatType = DevExpress.Utils.FormatType.[Numeric]
                    repspnedit.Mask.EditMask = "d"
                End If

            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Handles text typed into a TEXT field that is not in its list. Blank or all-space text clears
    ''' the value. Text longer than 255 characters is cut to 255, so 300 characters become 255. The
    ''' new entry is added only to the cached table behind the editor; nothing is written to
    ''' RTNCUSTFIELDVALUES here, and it disappears when GetLookupData clears the cache.
    ''' </summary>
    Private Sub repLkpupEdit_ProcessNewValue(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ProcessNewValueEventArgs) Handles repLkpupEdit.ProcessNewValue
        Try
            Dim nValue As String
            ' ed is the active lookup editor. Its DataSource is the same cached dslkp table, so a
            ' row added here shows at once.
            Dim ed As DevExpress.XtraEditors.LookUpEdit = gvCustomFields.ActiveEditor
            Dim strCustFldID As String = gvCustomFields.GetRowCellValue(gvCustomFields.FocusedRowHandle, "CUSTFIELDID")
            If e.DisplayValue = String.Empty Then
                ed.EditValue = Nothing
                e.Handled = True
            Else
                If e.DisplayValue.ToString.Trim = String.Empty Then
                    ed.EditValue = Nothing
                    e.Handled = True
                    Exit Sub
                Else
                    If e.DisplayValue.ToString.Length > 255 Then e.DisplayValue = e.DisplayValue.ToString.Substring(0, 255)
                    Dim SourceTable As DataTable = ed.Properties.DataSource
                    ' CFID is 1 in an empty list and 11111 otherwise. CFID is hidden and is not
                    ' the value member.
                    If SourceTable.Rows.Count = 0 Then
                        nValue = 1
                    Else
                        nValue = 11111
                        ' Text already present in P1 is only marked handled, so no duplicate row
                        ' is added. The match compares against the text with its quotes doubled.
                        If SourceTable.AsEnumerable.Where(Function(n) n("P1") = Replace(CStr(e.DisplayValue), "'", "''")).Select(Function(dr) dr).Count > 0 Then
                            e.Handled = True
                            Exit Sub
                        End If
                    End If
                    Dim row As DataRow = SourceTable.NewRow()
                    ' Columns 1 and 2 are P2 and P1, so the typed text becomes both the value and
                    ' the display text.
                    row(1) = e.DisplayValue
                    row(2) = e.DisplayValue
                    row("CFID") = nValue
                    SourceTable.Rows.Add(row)
                    SourceTable.AcceptChanges()
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Public Event gotfocus_customfield(ByVal sender As Object)
    ''' <summary>
    ''' Forwards grid focus to this control's own event, passing the control rather than the grid.
    ''' </summary>
    Private Sub gvCustomFields_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gvCustomFields.GotFocus
        Try
            RaiseEvent gotfocus_customfield(Me)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    Public Event gridcustomfield_mouseup(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    ''' <summary>
    ''' Forwards the grid's mouse-up with the grid as sender.
    ''' </summary>
    Private Sub gvCustomFields_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles gvCustomFields.MouseUp
        Try
            RaiseEvent gridcustomfield_mouseup(sender, e)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Public Event gridcustomfield_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    ''' <summary>
    ''' Forwards the grid's key-up with the grid as sender.
    ''' </summary>
    Private Sub gvCustomFields_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gvCustomFields.KeyUp
        Try
            RaiseEvent gridcustomfield_KeyUp(sender, e)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Tab on the last row, or Shift+Tab on the first, first closes any open editor so its value is
    ''' committed. It then sends Ctrl+Tab to move focus out of the grid and marks the key handled so
    ''' the grid does not act on it. Other keys and rows are left to the grid.
    ''' </summary>
    Private Sub gdCustomFields_ProcessGridKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gdCustomFields.ProcessGridKey
        Dim gridView As DevExpress.XtraGrid.Views.Grid.GridView
        Try


            If e.KeyCode = Keys.Tab Then
                gridView = CType(CType(sender, DevExpress.XtraGrid.GridControl).FocusedView, DevExpress.XtraGrid.Views.Grid.GridView)
                If (CInt(e.Modifiers) = 0 AndAlso gridView.IsLastRow) Or (e.Modifiers = Keys.Shift AndAlso gridView.IsFirstRow) Then
                    If gridView.IsEditing Then
                        gridView.CloseEditor()
                    End If
                    SendKeys.Send("^{TAB}")

                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Public Event AuditTrailcustomfield(ByVal fid As String)
    Public Event SavecustomfieldColumns(ByVal fid As String, ByVal dt As DataTable)

    ''' <summary>
    ''' Unbinds the grid and reloads with an empty ID, which sends INTID 12 and binds whatever that
    ''' returns.
    ''' </summary>
    Public Sub clear_CFGrid()
        Try
            gdCustomFields.DataSource = Nothing
            GetLookupData("")
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Stores the user and connection string. The database object is created only on the first call
    ''' with a non-empty string, and later calls do not replace it, even with a different string. A
    ''' creation error is rethrown to the outer handler, where it is shown, only when show_error is
    ''' set; otherwise it is only logged.
    ''' </summary>
    Public Sub CF_Connection(ByVal strUserId As String, ByVal constr As String)

        Try
            Me.strUserID = strUserId
            ConString = constr
            Try
                If ConString <> "" Then
                    If ObjDB Is Nothing Then
                        ObjDB = New clsSQLDBOperation(ConString)
                    End If
                End If
            Catch ex As Exception
                WriteLog(ex.ToString)
                If show_error Then
                    Throw ex
                End If
            End Try
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
End Class
