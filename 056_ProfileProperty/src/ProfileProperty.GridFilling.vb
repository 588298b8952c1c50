' Builds and fills a profile-property grid for a document or folder. getProfilebased_filling loads
' the profiles into the lkpProfile lookup and picks one. getGridPropVal runs a stored procedure
' for the current folder and imports the rows into dtProp, using the schema from CreateDtProperty,
' then sets the profile state and the grid columns. GetFilePropIdPropval flattens one document's
' property IDs and values into delimited strings, reading either dsFl_Prof or the current dtProp.
' The methods share dtProp, strProfId, blnIsLive_Profile, the lookup's data source and the
' arrParam1/arrValue1 argument lists, so the lookup must be bound before getGridPropVal looks up
' or appends a profile in it.
Imports JalraVex.MelranexUserSettings
Imports GalbeRio
Imports System.Globalization
Imports System.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.LookUpEdit
Imports DevExpress.XtraEditors.Controls
Imports System.Drawing.Imaging
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports JalraVex
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Menu
Imports System.IO
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraEditors.ImageGallery
Imports System.Linq

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

#Region "Variables"



#End Region

#Region " Fill PropertyID and Value for sent DocID"

    ''' <summary>
    ''' Reads the property rows for a document from dsFl_Prof, or the grid's dtProp when the
    ''' document ID is empty. It appends to strprid and strprval instead of replacing them, so any
    ''' text the caller passes in is kept at the front. For example, non-live rows with ID 5 value
    ''' "A" and ID 9 value "B" give strprid "5,9," and strprval "A♠B♠".
    ''' </summary>
    Public Sub GetFilePropIdPropval(ByVal strDocID As String, ByRef strprid As String, ByRef strprval As String, ByRef strProfId As String)
        Try
            Dim drFilterdRows_FL As IEnumerable(Of DataRow)
            Dim drFilterdRows As IEnumerable(Of DataRow)
            ' With a document ID, the profile comes from the first matching FILEDETAILS row;
            ' without one, it comes from the lookup's current selection.
            If strDocID <> "" Then
                drFilterdRows_FL = From n In dsFl_Prof.Tables("PROPERTIES")
                            Where n.Field(Of String)("DOCID") = strDocID
                            Select n
                drFilterdRows = From n In dsFl_Prof.Tables("FILEDETAILS")
                            Where n.Field(Of String)("DOCID") = strDocID
                            Select n
                If drFilterdRows.Count > 0 Then
                    strProfId = drFilterdRows(0).Item("PROFILEID").ToString
                Else
                    strProfId = ""
                End If
            Else
                drFilterdRows_FL = From n In dtProp
                                   Select n
                strProfId = lkpProfile.EditValue.ToString

            End If

            If drFilterdRows_FL.Count > 0 Then

                For Each drprop In drFilterdRows_FL
                    ' Rows with an empty value add neither an ID nor a value, which keeps the two
                    ' lists the same length and in the same order.
                    If drprop.Item("PROPERTYVALUE").ToString <> "" Then
                        ' Taken before strprid is extended, so it shows whether this is the first
                        ' value and decides whether a leading ♠ is needed.
                        Dim blnFirstVal As Boolean = (strprid = "")
                        If strprid = "" Then
                            strprid = drprop.Item("PROPERTYID").ToString
                        Else
                            strprid = strprid & "," & drprop.Item("PROPERTYID").ToString
                        End If
                        ' In a live profile only master properties contribute their value;
                        ' non-master properties still take a slot, but it is empty.
                        If drprop.Item("ISLIVE") = True Then
                            If drprop.Item("ISMASTER") = True Then
                                If blnFirstVal Then
                                    ' The date type is compared in upper case using Cl_En, and
                                    ' dates are formatted through String_to_Date, not with the raw
                                    ' value.
                                    If drprop.Item("DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                                        If drprop.Item("PROPERTYVALUE").ToString <> "" Then
                                            strprval = String_to_Date(CDate(drprop.Item("PROPERTYVALUE")))
                                        Else
                                            strprval = ""
                                        End If
                                    Else
                                        strprval = CStr(drprop.Item("PROPERTYVALUE"))
                                    End If
                                Else
                                    strprval = strprval & "♠" & If(drprop.Item("DATATYPE").ToString.ToUpper(Cl_En) = "DATE", String_to_Date(CDate(drprop.Item("PROPERTYVALUE"))), CStr(drprop.Item("PROPERTYVALUE")))
                                End If
                            Else
                                ' Keeps the value positions matched to the IDs: master "A"
                                ' followed by a non-master row gives "A♠" before the final
                                ' terminator.
                                If blnFirstVal Then
                                    strprval = ""
                                Else
                                    strprval = strprval & "♠" & ""
                                End If
                            End If
                        Else
                            ' Non-live properties append their raw value with no date formatting,
                            ' and whether a separator is needed is judged from strprval itself.
                            If strprval = "" Then
                                strprval = drprop.Item("PROPERTYVALUE")
                            Else
                                strprval = strprval + "♠" + drprop.Item("PROPERTYVALUE")
                            End If
                        End If
                    End If


                Next
                ' One trailing delimiter goes on each string, so every entry, the last included,
                ' ends with "," or "♠".
                If strprid <> "" Then
                    strprval = strprval & "♠"
                    strprid = strprid & ","
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and shown only when show_error is set, and the ByRef outputs keep
            ' whatever was built before the failure.
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

#End Region

#Region "Get Property values if DocID is sent"


    ''' <summary>
    ''' Loads the current folder's properties through GETALL into dtProp, keeps the optional extra
    ''' tables, and sets the profile state and lookup. It then numbers the rows, prepares the
    ''' user/group list, and fills live dependent values before saving the original values and
    ''' laying out the grid columns.
    ''' </summary>
    Private Sub getGridPropVal()
        Try
            Dim dttemp As DataTable
            Dim dsadd As DataSet
            Dim dr As DataRow
            ' The shared argument lists are cleared here and again in Finally, so neither earlier
            ' nor later stored-procedure calls see leftover parameters.
            arrParam1.Clear()
            arrValue1.Clear()

            arrParam1.Add("INTID")
            arrValue1.Add(3)

            arrParam1.Add("FID")
            ' Only the last segment of strFlFldrId is sent as FID.
            arrValue1.Add(IO.Path.GetFileName(strFlFldrId))
            arrParam1.Add("UID")
            arrValue1.Add(strUserID)
            dsadd = ObjDB.storeProcedureDataset("GETALL", arrParam1, arrValue1, Nothing, Nothing, Nothing, Nothing)
            dttemp = dsadd.Tables(0)

            ' dtProp gets the fixed schema, and ImportRow copies values into the columns whose
            ' names match the procedure's result.
            dtProp = CreateDtProperty()
            For Each dr In dttemp.Rows
                dtProp.ImportRow(dr)
            Next

            dttemp.Dispose()

            ' The second and third result tables are optional; when they are missing, dtExt_prop
            ' and dtInherited keep their earlier contents.
            If dsadd.Tables.Count > 1 Then
                dtExt_prop = dsadd.Tables(1)
            End If
            If dsadd.Tables.Count > 2 Then
                dtInherited = dsadd.Tables(2)
            End If

            arrParam1.Clear()
            arrValue1.Clear()
            If dtProp.Rows.Count > 0 Then
                Dim strprofname As String
                Dim drradd As DataRow
                If Not dtProp.Columns.Contains("ISMASTER") Then
                    dtProp.Columns.Add("ISMASTER", Type.GetType("System.Boolean"))
                End If
                uniquekey = 0
                ' The first row's profile ID, name and live flag are taken as the profile for the
                ' whole result.
                strProfId = dtProp.Rows(0)("PROFILEID")
                strprofname = dtProp.Rows(0)("PROFILENAME")
                blnIsLive_Profile = dtProp.Rows(0)("ISLIVE")
                Dim arrmlpid As New ArrayList
                ' Master property IDs are fetched only for live profiles; otherwise the list stays
                ' empty and every row is marked ISMASTER False below.
                If dtProp.Rows(0).Item("ISLIVE") = True Then arrmlpid = GetLiveMasterPropIDs()

                If strProfId <> "" Then
                    ' blndynamiclocation is True only when the profile has a mapping row whose
                    ' MAPPEDTO is BASLOC.
                    dtProfPropMap = ObjDB.cmdDataTable("SELECT  PROFILEID, MAPPEDTO, FORMAT, MAPID, LOCKED, FORMATNAME FROM PROFILEPROPMAPPING WHERE PROFILEID='" & strProfId.Replace("'", "''") & "'")
                    If dtProfPropMap.Rows.Count > 0 Then
                        If dtProfPropMap.Select("MAPPEDTO='BASLOC'").Count > 0 Then
                            blndynamiclocation = True
                        Else
                            blndynamiclocation = False
                        End If
                    Else
                        dtProfPropMap.Rows.Clear()
                        blndynamiclocation = False
                    End If


                    ' If the folder's profile is not in the lookup list, a row for it is added so
                    ' EditValue can display it, and the drop-down height is recounted with a cap
                    ' of 7 (5 rows plus this one show 6; 10 show 7).
                    If (From n In CType(lkpProfile.Properties.DataSource, DataTable)
                        Where n("PROFILEID") = strProfId
                        Select n).Count = 0 Then

                        Dim _dtlkp As DataTable = lkpProfile.Properties.DataSource
                        drradd = _dtlkp.NewRow()
                        drradd("PROFILEID") = strProfId
                        drradd("PROFILENAME") = strprofname
                        _dtlkp.Rows.Add(drradd)
                        _dtlkp.AcceptChanges()
                        Dim intcount As Integer = 0
                        intcount = _dtlkp.Rows.Count
                        If intcount < 7 Then
                            lkpProfile.Properties.DropDownRows = intcount
                        Else
                            lkpProfile.Properties.DropDownRows = 7
                        End If

                    End If
                End If

                ' The flag is False while EditValue is set and True again afterwards, so code that
                ' reads it can tell this selection was made here.
                blnfirelkpprofilechng = False
                lkpProfile.EditValue = strProfId
                blnfirelkpprofilechng = True
                ' The loop runs only when KEY is first added, so key numbers, user-group defaults
                ' and ISMASTER are set once per loaded table; uniquekey was reset to 0 above, so
                ' keys run 1 to n.
                If Not dtProp.Columns.Contains("KEY") Then
                    Dim colKEY As New DataColumn("KEY", Type.GetType("System.Int32"))
                    dtProp.Columns.Add(colKEY)
                    Dim drow As Object
                    For Each drow In dtProp.Rows
                        drow.Item("KEY") = uniquekey + 1
                        uniquekey = uniquekey + 1

                        If drow("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                            ' A stored value of "0" for a user-group property is replaced with the
                            ' current user's ID.
                            If drow("PROPERTYVALUE").ToString = "0" Then
                                drow("PROPERTYVALUE") = strUserID
                            End If
                            ' The user/group list is built only while the cached dtallusersgroups
                            ' is empty, and the table takes its name from the first USERGROUP
                            ' property met.
                            If dtallusersgroups.Rows.Count = 0 Then
                                Dim dtUser As DataTable = New DataTable(drow.item("PROPERTYID").ToString)
                                dtUser.Columns.Add("UIMG", Type.GetType("System.Byte[]"))
                                dtUser.Columns.Add("UID", Type.GetType("System.String"))
                                dtUser.Columns.Add("UNAME", Type.GetType("System.String"))


                                Dim strselectedItem As String = "True♠" & "True♠" & "False♠"
                                Dim dtbindlist As DataTable = ObjDB.cmdDataTable("SELECT * FROM DBO.IDX_USERGROUP_STRING(N'" & strselectedItem & "')")

                                For Each dr1 As DataRow In dtbindlist.Rows
                                    Dim ImageConverter As ImageConverter = New ImageConverter()
                                    ' IDs starting with UR get the user icon and IDs starting with
                                    ' GR get the group icon; rows with any other prefix are left
                                    ' out.
                                    If dr1.Item("ID").ToString.StartsWith("UR") Then
                                        Dim drTemp As DataRow = dtUser.NewRow()
                                        drTemp("UIMG") = CType(ImageConverter.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                                        drTemp("UID") = dr1.Item("ID").ToString.Trim
                                        drTemp("UNAME") = dr1.Item("NAME").ToString.Trim
                                        dtUser.Rows.Add(drTemp)
                                    ElseIf dr1.Item("ID").ToString.StartsWith("GR") Then
                                        Dim drTemp As DataRow = dtUser.NewRow()
                                        drTemp("UIMG") = CType(ImageConverter.ConvertTo(My.Resources.group_1, GetType(Byte())), Byte())
                                        drTemp("UID") = dr1.Item("ID").ToString.Trim
                                        drTemp("UNAME") = dr1.Item("NAME").ToString.Trim
                                        dtUser.Rows.Add(drTemp)
                                    End If
                                Next
                                ' An empty row is inserted first so a selection can be cleared,
                                ' and the view's name sort places it, with its empty name, at the
                                ' top.
                                Dim drnone As DataRow = dtUser.NewRow()
                                drnone("UIMG") = DBNull.Value
                                drnone("UID") = ""
                                drnone("UNAME") = ""
                                dtUser.Rows.InsertAt(drnone, 0)
                                dtUser.DefaultView.Sort = "UNAME ASC"
                                dtallusersgroups = dtUser
                            End If


                        End If
                        ' A row is master when its PROPERTYID is in the live master list fetched
                        ' above.
                        If arrmlpid.Contains(drow("PROPERTYID").ToString) Then
                            drow("ISMASTER") = True
                        Else
                            drow("ISMASTER") = False
                        End If
                    Next

                    ' Accepting the changes marks the new keys and defaults as the unchanged
                    ' baseline.
                    dtProp.AcceptChanges()
                End If

                If blnIsLive_Profile Then
                    ' For a live profile, the first extended-property row with no DEPENDENTON is
                    ' taken as the root. Its PROPERTYIDS is matched to one dtProp row, and that
                    ' row's current value drives FillDependProVal_LIVE across dtProp.
                    Dim drpropext() As DataRow = dtExt_prop.Select("DEPENDENTON =''")
                    If drpropext.Count > 0 Then
                        Dim strpropids As String = drpropext(0).Item("PROPERTYIDS").ToString
                        Dim drSel As DataRow = dtProp.Select("PROPERTYID='" & strpropids & "'")(0)
                        Dim strpropval As String = drSel.Item("PROPERTYVALUE").ToString
                        Dim arrext As New ArrayList
                        FillDependProVal_LIVE(strpropids, strpropval, arrext, dtProp)
                    End If
                End If

                ' Original values are recorded after the keys, defaults and dependent values have
                ' been filled, and before the grid columns are built.
                Save_Org_Values(dtProp, strProfId)
                setPropGridColumns(dtProp)
            Else
                ' With no rows, the profile ID is cleared but the grid columns are still set up
                ' from the empty dtProp.
                strProfId = ""
                setPropGridColumns(dtProp)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
        Finally
            arrParam1.Clear()
            arrValue1.Clear()
        End Try
    End Sub

#End Region

#Region "Property Filling"

    ''' <summary>
    ''' Rebinds lkpProfile to profiles that have a BASLOC mapping; with a folder ID, only the
    ''' profiles in that folder's template are listed. Unless blnintrn is True, it then selects the
    ''' profile and loads its default properties. A strprof of "-1" means choose automatically: the
    ''' single row, else a DEFAULTPROFILE row, else the user's saved setting if it is listed, else
    ''' nothing.
    ''' </summary>
    Public Sub getProfilebased_filling(ByVal strprof As String, Optional ByVal blnintrn As Boolean = False, Optional ByVal strflfdrid As String = "")
        Dim dt As DataTable
        Dim Query As String
        Try
            ' A null or blank profile argument returns without touching any state.
            If strprof Is Nothing Then Exit Sub
            If strprof.Trim = "" Then
                Exit Sub
            Else


                If strflfdrid = "" Then
                    ' This list marks every row's DEFAULTPROFILE as 'False', so the automatic
                    ' choice skips to the user's saved setting.
                    Query = "SELECT DISTINCT PROFILENAME,PM.PROFILEID ,PR.PROFILEDESC, PR.ISLIVE, 'False' AS DEFAULTPROFILE FROM PROFILE PR INNER JOIN PROFILEPROPMAPPING PM ON PM.PROFILEID =PR.PROFILEID WHERE PM.MAPPEDTO ='BASLOC'"

                Else
                    ' The folder's template ID is looked up in FOLDERSTRUCTURE, and single quotes
                    ' in the folder ID are doubled.
                    Query = "SELECT PT.PROFILEID,PT.DEFAULTPROFILE,P.PROFILENAME,P.PROFILEDESC,P.ISLIVE FROM PROFILETEMPLATE PT INNER JOIN PROFILE P ON PT.PROFILEID=P.PROFILEID" & vbTab & vbTab & vbTab & "  " & vbCrLf &
                        vbTab & vbTab & vbTab & "  WHERE PT.PROFTEMPID = (SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & strflfdrid.Replace("'", "''") & "') AND PT.PROFILEID  IN (SELECT PROFILEID" & vbTab & "FROM PROFILEPROPMAPPING WHERE MAPPEDTO='BASLOC')"
                End If
                dt = ObjDB.cmdDataTable(Query)
                ' The fill flag, lookup datasets and shared argument lists are reset before the
                ' lookup is rebound.
                blnFillpropVal = False
                dslkp.Tables.Clear()
                dslkpstatic.Tables.Clear()
                arrParam1.Clear()
                arrValue1.Clear()
                If Not dt Is Nothing Then
                    Call clear_lkpProfile(strUserID, ConString)


                    dt.DefaultView.Sort = "PROFILENAME"

                    lkpProfile.Properties.DataSource = dt
                    lkpProfile.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt.Columns("PROFILEID").ToString))
                    lkpProfile.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo(dt.Columns("PROFILENAME").ToString))
                    lkpProfile.Properties.DisplayMember = dt.Columns("PROFILENAME").ToString
                    lkpProfile.Properties.ValueMember = dt.Columns("PROFILEID").ToString
                    lkpProfile.Properties.Columns(0).Caption = My.Resources.lkpProfile_Col0_Cap
                    lkpProfile.Properties.Columns("PROFILENAME").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                    lkpProfile.Properties.Columns(1).Caption = My.Resources.lkpProfile_Col1_Cap

                    ' The ID column is hidden but stays the ValueMember, so EditValue holds the
                    ' profile ID while the name is shown.
                    lkpProfile.Properties.Columns(dt.Columns("PROFILEID").ToString).Visible = False

                    ' The drop-down shows one row per profile up to 7; an empty list leaves the
                    ' previous setting.
                    If dt.Rows.Count > 0 Then
                        If dt.Rows.Count < 7 Then
                            lkpProfile.Properties.DropDownRows = dt.Rows.Count
                        Else
                            lkpProfile.Properties.DropDownRows = 7
                        End If
                    End If

                    If blnintrn = False Then
                        ' An explicit profile ID is selected and its defaults loaded without
                        ' checking that it is in the list.
                        If strprof <> "-1" Then
                            lkpProfile.EditValue = strprof
                            strProfId = strprof
                            getGridPropDefault(strProfId)
                        Else
                            If dt.Rows.Count = 1 Then
                                Dim strprofileid As String = dt.Rows(0).Item("PROFILEID").ToString
                                lkpProfile.EditValue = strprofileid
                                strProfId = strprofileid
                                If lkpProfile.EditValue IsNot Nothing Then
                                    getGridPropDefault(strprofileid)
                                End If
                            Else
                                ' Both conditions are evaluated with And, and the first qualifying
                                ' row wins.
                                Dim drFilterdRows As IEnumerable(Of DataRow) = From n In dt
                                            Where n.Item("DEFAULTPROFILE") = "True" And n.Item("PROFILEID") <> ""
                                            Select n
                                If drFilterdRows.Count > 0 Then
                                    strProfId = drFilterdRows.First.Item("PROFILEID")
                                    blnIsLive_Profile = drFilterdRows.First.Item("ISLIVE")
                                    lkpProfile.EditValue = strProfId
                                    If strProfId <> "" Then
                                        getGridPropDefault(strProfId)
                                    End If
                                ElseIf objUserDefaults.GetTagCodeValue(UserSettings.UserProperty.Profile_Indexing_Layer, Nothing) IsNot Nothing Then
                                    ' The saved user setting is used only when that ID is among
                                    ' the listed profiles.
                                    Dim drPro As IEnumerable(Of DataRow) = From n In dt
                                          Where n("PROFILEID") = objUserDefaults.GetTagCodeValue(UserSettings.UserProperty.Profile_Indexing_Layer, Nothing).ToString
                                          Select n
                                    If drPro.Count > 0 Then
                                        strProfId = objUserDefaults.GetTagCodeValue(UserSettings.UserProperty.Profile_Indexing_Layer, Nothing).ToString
                                        blnIsLive_Profile = drPro.First.Item("ISLIVE")
                                        lkpProfile.EditValue = strProfId
                                        If strProfId <> "" Then
                                            getGridPropDefault(strProfId)
                                        End If
                                    Else
                                        ' When nothing qualifies, the selection, live flag,
                                        ' profile ID and tooltip are reset and the grid is
                                        ' cleared.
                                        lkpProfile.EditValue = Nothing
                                        blnIsLive_Profile = False
                                        strProfId = ""
                                        lkpProfile.ToolTip = ""
                                        clear_PropGrid()
                                    End If
                                Else

                                    lkpProfile.EditValue = Nothing
                                    blnIsLive_Profile = False
                                    strProfId = ""
                                    lkpProfile.ToolTip = ""
                                    clear_PropGrid()

                                End If
                            End If


                        End If

                    End If
                    ' The filling mode is set to Auto whenever the query returned a table,
                    ' including when selection was skipped.
                    _DynamicFillingMode = FillingMode.Auto


                End If
            End If

        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Returns an empty table whose column names match the index-file fields, so getGridPropVal can
    ''' import result rows directly; if construction fails, the error is logged and the function may
    ''' return Nothing.
    ''' </summary>
    Private Function CreateDtProperty() As DataTable
        Dim dt As DataTable
        Try
            'these datatable field names are kept same as index file table name so after get values directly import the row
            dt = New DataTable

            dt.Columns.Add(New DataColumn("UNIQUEVAL", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("PROFILENAME", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("PROFILEDESC", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("PROPERTYNAME", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("PROPERTYDESC", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("ISLIVE", Type.GetType("System.Boolean")))
            dt.Columns.Add(New DataColumn("ISMASTER", Type.GetType("System.Boolean")))
            dt.Columns.Add(New DataColumn("DATATYPE", Type.GetType("System.String")))
            ' Declared as Object so one column can hold date, numeric and text values.
            dt.Columns.Add(New DataColumn("PROPERTYVALUE", Type.GetType("System.Object")))
            dt.Columns.Add(New DataColumn("PROFILEID", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("PROPERTYID", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("REQUIREDFIELD", Type.GetType("System.Boolean")))
            dt.Columns.Add(New DataColumn("PROPERTYFLAG", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("INHERITED", Type.GetType("System.Boolean")))
            dt.Columns.Add(New DataColumn("DYNAMIC_TAGS", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("LOCKED", Type.GetType("System.Boolean")))

            dt.Columns.Add(New DataColumn("MASKID", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("MASKNAME", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("MASKTYPE", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("EDITMASK", Type.GetType("System.String")))
            dt.Columns.Add(New DataColumn("SAMPLE", Type.GetType("System.String")))
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
        Return dt
    End Function
End Class
