' Binds a profile lookup and a property grid, and restores the grid's edits on request.
' assigndataset is the entry point: it resets the lookup through clear_lkpProfile, fills the
' lookup from the profile table and picks a default profile. When blnFillpropVal is set, it
' snapshots the property table through Save_Org_Values, stamps row keys and hands the table to
' setPropGridColumns. Otherwise it leaves the grid to getGridPropDefault. Cancel_prop depends on
' that earlier snapshot; it rebuilds the grid from dtProp with the same key stamping and column
' setup, and uniquekey is a counter both paths share.
Imports System.Data.SqlClient
Imports DBOperation.clsSQLDBOperation
Imports JalraVex
Imports JalraVex.MelranexUserSettings.UserSettings
Imports GalbeRio.ModMain
Imports DevExpress.XtraEditors

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

#Region "Global variables"
#End Region

    ''' <summary>
    ''' Only acts when the grid was filled from a supplied property table. It ends the open edit and
    ''' clears column errors before unbinding, so a half-typed cell value does not survive the
    ''' reload.
    ''' </summary>
    Public Sub Cancel_prop()
        Try
            If blnFillpropVal = True Then
                gvProfile.CloseEditor()
                gvProfile.HideEditor()
                gvProfile.ClearColumnErrors()
                gdProfile.DataSource = Nothing
                Get_org_Values(dtProp)
                ' The snapshot taken in assigndataset is copied before KEY is added, so the table
                ' may lack KEY here and needs fresh numbers.
                If dtProp.Columns.Contains("KEY") = False Then
                    Dim column As DataColumn = New DataColumn("KEY", System.Type.GetType("System.Int32"))
                    dtProp.Columns.Add(column)
                    ' Keys continue from the shared uniquekey counter rather than restarting at 1.
                    ' For example, with uniquekey at 5 and three rows, the rows get 6, 7 and 8 and
                    ' the counter ends at 8.
                    For Each dr As DataRow In dtProp.Rows
                        dr.Item("KEY") = uniquekey + 1
                        uniquekey = uniquekey + 1
                    Next
                    ' AcceptChanges commits the key values so they do not leave the rows marked as
                    ' modified.
                    dtProp.AcceptChanges()
                End If
                setPropGridColumns(dtProp)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adds the ADD and MINUS image columns, marks groups of rows, binds the table to gdProfile and
    ''' configures visibility, editors, widths, captions and order. Any exception, such as a missing
    ''' expected column, is logged and ends the setup at that point, leaving the rest of the columns
    ''' unconfigured.
    ''' </summary>
    Private Sub setPropGridColumns(ByRef dttemp As DataTable)
        Try
            If dttemp.Columns.Contains("ADD") = False Then
                Dim column As DataColumn = New DataColumn("ADD", System.Type.GetType("System.Object"))
                dttemp.Columns.Add(column)
            End If
            If dttemp.Columns.Contains("MINUS") = False Then
                Dim column As DataColumn = New DataColumn("MINUS", System.Type.GetType("System.Object"))
                dttemp.Columns.Add(column)
            End If
            If dttemp.Columns.Contains("KEY") = False Then
                Dim column As DataColumn = New DataColumn("KEY", System.Type.GetType("System.Int32"))
                dtProp.Columns.Add(column)
            End If
            ' Rows are grouped by consecutive equal PROPERTYID. The first row of each run keeps
            ' its name and gets the plus image, and later rows in the run lose both. For example,
            ' PROPERTYIDs P1, P1, P2 give a named row with plus, a blank-named row without plus,
            ' then a named row with plus. The grouping assumes rows of one property are adjacent.
            Dim strid As String = ""
            For Each drow As DataRow In dttemp.Rows
                If strid = "" Then
                    strid = drow("PROPERTYID")
                    drow("ADD") = My.Resources.plusgreen
                Else
                    If drow("PROPERTYID") = strid Then
                        drow("PROPERTYNAME") = DBNull.Value
                        drow("ADD") = DBNull.Value
                    Else
                        strid = drow("PROPERTYID")
                        drow("ADD") = My.Resources.plusgreen
                    End If
                End If
                ' Every row, first in its group or not, gets the cross image.
                drow("MINUS") = My.Resources.icon_cross
                ' Date values are normalised to a date without time only for non-live profiles;
                ' empty values are left untouched.
                If (drow("DATATYPE").ToString.ToUpper(Cl_En) = "DATE") And (blnIsLive_Profile = False) Then
                    If Not (drow("PROPERTYVALUE").ToString() Is Nothing Or drow("PROPERTYVALUE").ToString() = "") Then
                        drow("PROPERTYVALUE") = formatdate(drow("PROPERTYVALUE").ToString).Date
                    End If
                End If
            Next

            ' The grid columns exist only after binding, so all column configuration below must
            ' follow this line.
            gdProfile.DataSource = dttemp
            ' Columns("name") yields Nothing when absent, so each check hides the column only when
            ' the bound table actually has it.
            If gvProfile.Columns.Contains(gvProfile.Columns("PROFILEDESC")) Then
                gvProfile.Columns("PROFILEDESC").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("PROPERTYDESC")) Then
                gvProfile.Columns("PROPERTYDESC").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("PROFILENAME")) Then
                gvProfile.Columns("PROFILENAME").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("PROFILEID")) Then
                gvProfile.Columns("PROFILEID").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("FOLDERFILEID")) Then
                gvProfile.Columns("FOLDERFILEID").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("MASKID")) Then
                gvProfile.Columns("MASKID").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("MASKNAME")) Then
                gvProfile.Columns("MASKNAME").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("MASKTYPE")) Then
                gvProfile.Columns("MASKTYPE").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("EDITMASK")) Then
                gvProfile.Columns("EDITMASK").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("SAMPLE")) Then
                gvProfile.Columns("SAMPLE").Visible = False
            End If

            If gvProfile.Columns.Contains(gvProfile.Columns("PROPERTYFLAG")) Then
                gvProfile.Columns("PROPERTYFLAG").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("DYNAMIC_TAGS")) Then
                gvProfile.Columns("DYNAMIC_TAGS").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("INHERITED")) Then
                gvProfile.Columns("INHERITED").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("LOCKED")) Then
                gvProfile.Columns("LOCKED").Visible = False
            End If
            If gvProfile.Columns.Contains(gvProfile.Columns("ISLIVE")) Then gvProfile.Columns("ISLIVE").Visible = False
            If gvProfile.Columns.Contains(gvProfile.Columns("ISMASTER")) Then gvProfile.Columns("ISMASTER").Visible = False
            ' DATATYPE and KEY are hidden without a presence check, so the bound table must
            ' contain both.
            gvProfile.Columns("DATATYPE").Visible = False
            gvProfile.Columns("KEY").Visible = False

            ' One repository button editor serves both ADD and MINUS. A blank NullText keeps cells
            ' without an image (non-first rows in ADD) visually empty.
            repbtn_Add_minus.NullText = " "
            repbtn_Add_minus.ShowMenu = False
            gvProfile.Columns("ADD").ColumnEdit = repbtn_Add_minus
            gvProfile.Columns("MINUS").ColumnEdit = repbtn_Add_minus

            ' Both check editors draw from the same image list: index 0 marks a required field,
            ' and index 1 marks a unique value.
            repchkedit.Images = imgProfProp
            repchkedit.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.UserDefined
            repchkedit.ImageIndexChecked = 0

            repuniqueval.Images = imgProfProp
            repuniqueval.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.UserDefined
            repuniqueval.ImageIndexChecked = 1
            gvProfile.Columns("UNIQUEVAL").ColumnEdit = repuniqueval


            gvProfile.Columns("REQUIREDFIELD").ColumnEdit = repchkedit

            gvProfile.Columns("PROPERTYID").Visible = False

            ' Only PROPERTYVALUE and the ADD/MINUS buttons are editable; the name, required and
            ' unique columns are display only.
            gvProfile.Columns("PROPERTYNAME").OptionsColumn.AllowEdit = False
            gvProfile.Columns("PROPERTYNAME").OptionsColumn.AllowSize = True
            gvProfile.Columns("PROPERTYNAME").OptionsColumn.AllowFocus = False
            gvProfile.Columns("REQUIREDFIELD").OptionsColumn.AllowEdit = False
            gvProfile.Columns("REQUIREDFIELD").OptionsColumn.FixedWidth = True
            gvProfile.Columns("REQUIREDFIELD").OptionsColumn.AllowSize = False
            gvProfile.Columns("REQUIREDFIELD").OptionsColumn.AllowFocus = False
            gvProfile.Columns("PROPERTYVALUE").OptionsColumn.AllowEdit = True
            gvProfile.Columns("PROPERTYVALUE").OptionsColumn.AllowFocus = True

            gvProfile.Columns("ADD").OptionsColumn.AllowEdit = True
            gvProfile.Columns("ADD").OptionsColumn.FixedWidth = True
            gvProfile.Columns("ADD").OptionsColumn.AllowSize = False
            gvProfile.Columns("ADD").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
            ' blnAddMinusCol_NoTabstop lets keyboard tabbing skip the button columns so focus
            ' moves between values.
            If blnAddMinusCol_NoTabstop = True Then
                gvProfile.Columns("ADD").OptionsColumn.TabStop = False
            Else
                gvProfile.Columns("ADD").OptionsColumn.TabStop = True
            End If

            gvProfile.Columns("MINUS").OptionsColumn.AllowEdit = True
            gvProfile.Columns("MINUS").OptionsColumn.FixedWidth = True
            gvProfile.Columns("MINUS").OptionsColumn.AllowSize = False
            gvProfile.Columns("MINUS").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
            If blnAddMinusCol_NoTabstop = True Then
                gvProfile.Columns("MINUS").OptionsColumn.TabStop = False
            Else
                gvProfile.Columns("MINUS").OptionsColumn.TabStop = True
            End If

            gvProfile.Columns("UNIQUEVAL").OptionsColumn.AllowEdit = False
            gvProfile.Columns("UNIQUEVAL").OptionsColumn.FixedWidth = True
            gvProfile.Columns("UNIQUEVAL").OptionsColumn.AllowSize = False
            gvProfile.Columns("UNIQUEVAL").OptionsColumn.AllowFocus = False
            gvProfile.Columns("UNIQUEVAL").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False

            gvProfile.Columns("ADD").Width = 8
            gvProfile.Columns("MINUS").Width = 10
            gvProfile.Columns("PROPERTYNAME").Width = 50
            gvProfile.Columns("REQUIREDFIELD").Width = 10
            gvProfile.Columns("PROPERTYVALUE").Width = 70
            gvProfile.Columns("UNIQUEVAL").Width = 10


            gvProfile.Columns("PROPERTYNAME").Caption = My.Resources.gvProfile_Col_PROPNM_Cap

            gvProfile.Columns("REQUIREDFIELD").Caption = My.Resources.gvProfile_Col_RQDFLD_Cap

            gvProfile.Columns("PROPERTYVALUE").Caption = My.Resources.gvProfile_Col_PROPVAL_Cap

            ' In read-only mode, only name and value are shown, in positions 0 and 1. Otherwise
            ' the order is unique, name, value, add, minus, required.
            If AllowEdit = False Then
                gvProfile.Columns("ADD").Visible = False
                gvProfile.Columns("MINUS").Visible = False
                gvProfile.Columns("REQUIREDFIELD").Visible = False
                gvProfile.Columns("UNIQUEVAL").Visible = False

                gvProfile.Columns("PROPERTYNAME").VisibleIndex = 0
                gvProfile.Columns("PROPERTYVALUE").VisibleIndex = 1
            Else
                gvProfile.Columns("UNIQUEVAL").VisibleIndex = 0
                gvProfile.Columns("PROPERTYNAME").VisibleIndex = 1
                gvProfile.Columns("PROPERTYVALUE").VisibleIndex = 2
                gvProfile.Columns("ADD").VisibleIndex = 3
                gvProfile.Columns("MINUS").VisibleIndex = 4
                gvProfile.Columns("REQUIREDFIELD").VisibleIndex = 5

            End If
            ' This is applied after the AllowEdit branch, so it hides ADD even when editing is
            ' allowed.
            If ShowOnlyMandatoryRows = True Then
                gvProfile.Columns("ADD").Visible = False
            End If

            gdProfile.Refresh()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Stores the user and connection, resets the profile lookup, loads user details and admin
    ''' status on first connection, and picks the UI culture from the registry.
    ''' </summary>
    Public Sub clear_lkpProfile(ByVal strUserId As String, ByVal constr As String)
        Try
            Me.strUserID = strUserId
            Me.ConString = constr
            mainmodule.ConnectionString = constr
            objUserDefaults = New MelranexUserSettings.UserSettings(strUserId, MelranexUserSettings.UserSettings.UseAt.Other)
            lkpProfile.Properties.DataSource = Nothing
            lkpProfile.Properties.Columns.Clear()

            ' blnfirelkpprofilechng is False while EditValue is cleared, so anything reading the
            ' flag during that change sees False.
            blnfirelkpprofilechng = False
            lkpProfile.EditValue = Nothing
            blnfirelkpprofilechng = True
            Try
                If Me.ConString <> "" Then
                    ' The database object is created only once. User name, email, full name and
                    ' admin status are therefore read only on the first call with a non-empty
                    ' connection string, and later calls keep those values.
                    If ObjDB Is Nothing = True Then
                        ObjDB = New DBOperation.clsSQLDBOperation(Me.ConString)

                        Dim dt As DataTable = ObjDB.cmdDataTable("SELECT USERNAME,EMAIL,FULLNAME FROM USERMASTER WHERE USERID='" & Replace(strUserId, "'", "''") & "'")
                        If dt.Rows.Count > 0 Then
                            strusername = dt.Rows(0).Item("USERNAME").ToString
                            struseremail = dt.Rows(0).Item("EMAIL").ToString
                            struserfullname = dt.Rows(0).Item("FULLNAME").ToString
                        End If
                        ' Any scalar result other than "-1" sets ISADMIN, so the user counts as
                        ' admin whenever this query reports a row for group GR0001.
                        Dim empNumber As String = ObjDB.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE USERID='" & Replace(strUserId, "'", "''") & "' AND GROUPID='GR0001'", False)
                        If empNumber <> "-1" Then
                            ISADMIN = True
                        Else
                            ISADMIN = False
                        End If
                    End If
                End If
            Catch ex As Exception
                ' A lookup failure is only logged unless show_error is set. In that case it is
                ' rethrown to the outer handler, which shows it and skips the culture selection.
                WriteLog(ex.ToString)
                If show_error = True Then
                    Throw ex
                End If
            End Try
            Dim registrykey As Microsoft.Win32.RegistryKey
            ' The key is opened read-only under the current user hive. When it is absent, lang
            ' stays empty and the culture falls to the default case.
            registrykey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False)
            Dim lang As String = ""
            If registrykey IsNot Nothing Then
                Try
                    lang = Convert.ToString(registrykey.GetValue("LNCULTURE"))
                Finally
                    ' Finally closes the key even if GetValue throws.
                    registrykey.Close()
                End Try
            End If
            ' Only tr-TR and cs-CZ are recognised; any other value, including empty, gives en-US.
            Select Case lang
                Case "tr-TR"
                    defaultculture = Globalization.CultureInfo.CreateSpecificCulture("tr-TR")
                Case "cs-CZ"
                    defaultculture = Globalization.CultureInfo.CreateSpecificCulture("cs-CZ")
                Case Else
                    defaultculture = Globalization.CultureInfo.CreateSpecificCulture("en-US")
            End Select
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Unbinds the property grid without touching the lookup or any stored tables.
    ''' </summary>
    Public Sub clear_PropGrid()
        Try
            gdProfile.DataSource = Nothing

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Loads the profile lookup from dtprof and, depending on blnfillprop, either binds dtprop to
    ''' the grid or defers to getGridPropDefault. It passes the already stored strUserID and
    ''' ConString back to clear_lkpProfile, so those must have been set by an earlier call for the
    ''' database steps to run.
    ''' </summary>
    Public Sub assigndataset(ByRef dtprof As DataTable, ByRef dtprop As DataTable, ByVal blnfillprop As Boolean, ByVal strdefprof As String)
        Try
            blnds = True
            blnFillpropVal = blnfillprop
            clear_lkpProfile(strUserID, ConString)
            ' The sort affects only the default view that the lookup shows, not the order of
            ' dtprof.Rows.
            dtprof.DefaultView.Sort = "PROFILENAME"
            lkpProfile.Properties.DataSource = dtprof
            ' PROFILENAME is added first and PROFILEID second, which the index-based captions
            ' below rely on.
            lkpProfile.Properties.Columns.Add(New Controls.LookUpColumnInfo(dtprof.Columns("PROFILENAME").ToString))
            lkpProfile.Properties.Columns.Add(New Controls.LookUpColumnInfo(dtprof.Columns("PROFILEID").ToString))
            lkpProfile.Properties.DisplayMember = dtprof.Columns("PROFILENAME").ToString
            lkpProfile.Properties.ValueMember = dtprof.Columns("PROFILEID").ToString
            lkpProfile.Properties.Columns(0).Caption = My.Resources.lkpProfile_Col0_Cap

            lkpProfile.Properties.Columns(1).Caption = My.Resources.lkpProfile_Col1_Cap
            lkpProfile.Properties.Columns(dtprof.Columns("PROFILEID").ToString).Visible = False

            ' Drop-down height is the row count capped at 7: 3 profiles give 3 rows, and 12 give
            ' 7. An empty table leaves the current setting.
            If dtprof.Rows.Count > 0 Then
                Dim intdropdownRows As Integer = dtprof.Rows.Count
                If intdropdownRows < 7 Then
                    lkpProfile.Properties.DropDownRows = intdropdownRows
                Else
                    lkpProfile.Properties.DropDownRows = 7
                End If
            End If
            ' Without a given default, the first row of dtprof.Rows is chosen; this is storage
            ' order, not the PROFILENAME-sorted view.
            If strdefprof = "" Then
                If dtprof.Rows.Count > 0 Then
                    strdefprof = CType(dtprof.Rows(0)("PROFILEID"), String)
                End If
            End If

            strProfId = strdefprof
            ' As in clear_lkpProfile, the flag is False while the selection is set.
            blnfirelkpprofilechng = False
            lkpProfile.EditValue = strdefprof
            blnfirelkpprofilechng = True
            If blnFillpropVal = True Then
                dtExt_prop = ObjDB.cmdDataTable("SELECT ID,PROFILEID,PROPERTYIDS,DEPENDENTON,QUERY,LOOKUP,DSNNAME, INDEXRELATION  FROM EXT_PROFILE_DETAIL WHERE PROFILEID = '" & Replace(strdefprof, "'", "''") & "'")
                ' ISLIVE is read from the first property row, so dtprop must have at least one row
                ' when blnFillpropVal is set.
                blnIsLive_Profile = dtprop.Rows(0).Item("ISLIVE")
                If blnIsLive_Profile = True Then
                    ' For a live profile, the extended-detail row with empty DEPENDENTON is taken
                    ' as the root. Its PROPERTYIDS and that property's current value start
                    ' FillDependProVal_LIVE with an empty list. An absent root row or property
                    ' raises an exception here that is logged.
                    Dim strIds As String = dtExt_prop.Select("DEPENDENTON =''")(0).Item("PROPERTYIDS").ToString
                    Dim strVal As String = dtprop.Select("PROPERTYID='" & strIds & "'")(0).Item("PROPERTYVALUE").ToString
                    Dim arr As New ArrayList
                    FillDependProVal_LIVE(strIds, strVal, arr, dtprop)
                End If
                ' The snapshot is taken before KEY, ADD and MINUS are added, which is why
                ' Cancel_prop re-adds KEY after restoring.
                Save_Org_Values(dtprop, strdefprof)
                If dtprop.Columns.Contains("KEY") = False Then
                    Dim column As DataColumn = New DataColumn("KEY", System.Type.GetType("System.Int32"))
                    dtprop.Columns.Add(column)
                    For Each dr As DataRow In dtprop.Rows
                        dr.Item("KEY") = uniquekey + 1
                        uniquekey = uniquekey + 1
                    Next
                End If

                setPropGridColumns(dtprop)
            Else
                getGridPropDefault(strdefprof)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Records the profile id the snapshot belongs to and keeps a copy of the table for
    ''' Cancel_prop.
    ''' </summary>
    Private Sub Save_Org_Values(ByVal dttemp As DataTable, ByVal strpr As String)
        Try
            strorgprofid = strpr
            ' The name is set on the caller's table object itself, so the copy made next carries
            ' it too.
            dttemp.TableName = "PROPERTIES"
            ' DataTable.Copy duplicates both schema and rows, so later grid edits to dttemp do not
            ' change the snapshot.
            dtorg_profileproperty = dttemp.Copy
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Queries the database server's clock, not the local machine's. SQL Server style 100 gives
    ''' month abbreviation, day, year and 12-hour time with AM/PM. On any error it returns an empty
    ''' string after logging.
    ''' </summary>
    Public Function GetServerDate_DocNotes() As String
        Try
            GetServerDate_DocNotes = ObjDB.cmdExecuteScalar("SELECT CONVERT(VARCHAR(30), GETDATE(), 100)", False)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            GetServerDate_DocNotes = ""
        End Try
    End Function
End Class
