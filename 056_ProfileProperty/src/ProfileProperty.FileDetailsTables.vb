' Builds the schemas for the property and file-detail tables, and moves one document's stored
' profile data between the dsFl_Prof data set, the lkpProfile lookup and the gdProfile grid.
' getFileDetailsprofiledata takes a DOCID and finds its FILEDETAILS and PROPERTIES rows. It
' selects the matching profile in the lookup, adding it when missing, copies the file fields into
' class members and rebuilds dtProp as the grid's source. createpropid and createpropval later
' read the grid back, drop repeated blank rows, and join ids and values with the same filter and
' order into strpropertyid and strpropertyvalue, so the nth value lines up with the nth id.
' IsindexRelation answers from dtExt_prop, which getFileDetailsprofiledata reloads for the
' document's profile.
Imports System.IO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports GalbeRio

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' createpropid and createpropval read cell values through gvProfile but delete rows from the
    ''' DataTable set as this grid's DataSource.
    ''' </summary>
    Public WithEvents gdProfile As GridControl

    'Profile Properties and its attributes will be retrived in this data set

    Private Function createProfileTable() As DataTable
        Try
            ' Creates the empty PROPERTIES schema. The array is declared with bound 22, which in
            ' VB gives 23 slots, indexes 0 to 22, and each one is filled below. KEY is Int32 and
            ' UNIQUEVAL, LOCKED, INHERITED, ISLIVE and ISMASTER are Boolean. All other columns are
            ' strings, so date values sit in PROPERTYVALUE as text.
            Dim dt As New DataTable("PROPERTIES")
            Dim dcDynamicProp(22) As DataColumn

            dcDynamicProp(0) = New DataColumn("PROPERTYID", Type.GetType("System.String"))
            dcDynamicProp(1) = New DataColumn("PROPERTYNAME", Type.GetType("System.String"))
            dcDynamicProp(2) = New DataColumn("REQUIREDFIELD", Type.GetType("System.String"))
            dcDynamicProp(3) = New DataColumn("PROPERTYVALUE", Type.GetType("System.String"))
            dcDynamicProp(4) = New DataColumn("DATATYPE", Type.GetType("System.String"))
            dcDynamicProp(5) = New DataColumn("DOCID", Type.GetType("System.String"))
            dcDynamicProp(6) = New DataColumn("UNIQUEVAL", Type.GetType("System.Boolean"))
            dcDynamicProp(7) = New DataColumn("MASKNAME", Type.GetType("System.String"))
            dcDynamicProp(8) = New DataColumn("EDITMASK", Type.GetType("System.String"))
            dcDynamicProp(9) = New DataColumn("MASKTYPE", Type.GetType("System.String"))
            dcDynamicProp(10) = New DataColumn("MASKID", Type.GetType("System.String"))
            dcDynamicProp(11) = New DataColumn("PROPERTYFLAG", Type.GetType("System.String"))
            dcDynamicProp(12) = New DataColumn("DYNAMIC_TAGS", Type.GetType("System.String"))
            dcDynamicProp(13) = New DataColumn("LOCKED", Type.GetType("System.Boolean"))
            dcDynamicProp(14) = New DataColumn("KEY", Type.GetType("System.Int32"))
            dcDynamicProp(15) = New DataColumn("INHERITED", Type.GetType("System.Boolean"))
            dcDynamicProp(16) = New DataColumn("PROFILENAME", Type.GetType("System.String"))
            dcDynamicProp(17) = New DataColumn("PROFILEID", Type.GetType("System.String"))
            dcDynamicProp(18) = New DataColumn("PROFILEDESC", Type.GetType("System.String"))
            dcDynamicProp(19) = New DataColumn("PROPERTYDESC", Type.GetType("System.String"))
            dcDynamicProp(20) = New DataColumn("ISLIVE", Type.GetType("System.Boolean"))
            dcDynamicProp(21) = New DataColumn("ISMASTER", Type.GetType("System.Boolean"))
            dcDynamicProp(22) = New DataColumn("SAMPLE", Type.GetType("System.String"))

            dt.Columns.AddRange(dcDynamicProp)
            Return dt
        Catch ex As Exception
            ' On any failure the error is logged and, when show_error is set, shown; the function
            ' then returns Nothing instead of a table.
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    Private Function createFileDetTable() As DataTable
        Try
            ' Creates the empty FILEDETAILS schema, whose rows are matched by DOCID;
            ' getFileDetailsprofiledata reads FOLDERPATH, PROFILEID and the file fields from it.
            ' OCR and FLAGID are Int16, and BLNDYNPATH and HASRIGHTS are Boolean.
            Dim dtF As New DataTable("FILEDETAILS")
            Dim dcDynamicFILE(15) As DataColumn

            dcDynamicFILE(0) = New DataColumn("FOLDERPATH", Type.GetType("System.String"))
            dcDynamicFILE(1) = New DataColumn("SECTION", Type.GetType("System.String"))
            dcDynamicFILE(2) = New DataColumn("DESC", Type.GetType("System.String"))
            dcDynamicFILE(3) = New DataColumn("NAME", Type.GetType("System.String"))
            dcDynamicFILE(4) = New DataColumn("PROFILEID", Type.GetType("System.String"))
            dcDynamicFILE(5) = New DataColumn("DOCID", Type.GetType("System.String"))
            dcDynamicFILE(6) = New DataColumn("FILENAMEPATH", Type.GetType("System.String"))
            dcDynamicFILE(7) = New DataColumn("OCR", Type.GetType("System.Int16"))
            dcDynamicFILE(8) = New DataColumn("DOCNOTES", Type.GetType("System.String"))
            dcDynamicFILE(9) = New DataColumn("FLAGID", Type.GetType("System.Int16"))
            dcDynamicFILE(10) = New DataColumn("WFID", Type.GetType("System.String"))
            dcDynamicFILE(11) = New DataColumn("DYNPATH", Type.GetType("System.String"))
            dcDynamicFILE(12) = New DataColumn("BLNDYNPATH", Type.GetType("System.Boolean"))
            dcDynamicFILE(13) = New DataColumn("HASRIGHTS", Type.GetType("System.Boolean"))
            dcDynamicFILE(14) = New DataColumn("FOLDERNAMEPATH", Type.GetType("System.String"))
            dtF.Columns.AddRange(dcDynamicFILE)
            Return dtF
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds strpropertyid, the ♠-joined list of property ids shown in the grid. It is declared
    ''' without a return type, so it returns Object: "" when the grid has no data source, otherwise
    ''' Nothing. The useful result is left in strpropertyid.
    ''' </summary>
    Private Function createpropid()
        Try

            Dim str As String
            ' Walks the rows bottom-up and compares each row with the one above it. A row that
            ' repeats the previous PROPERTYID with a blank value is removed from the bound table.
            ' Going backwards means a removal only shifts rows already visited. Example: ids 7, 7,
            ' 9 with values "a", "", "b" lose the second row and leave 7, 9.
            For i As Integer = gvProfile.RowCount - 1 To 1 Step -1
                If i = 0 Then
                    str = CStr(gvProfile.GetRowCellValue(i, "PROPERTYID"))
                Else
                    str = CStr(gvProfile.GetRowCellValue(i - 1, "PROPERTYID"))
                End If

                If i <> 0 Then
                    If (str = gvProfile.GetRowCellValue(i, "PROPERTYID")) And (gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString.Trim = "") Then
                        Dim drr As DataRow = TryCast(gvProfile.GetRow(i), DataRowView).Row
                        CType(gdProfile.DataSource, DataTable).Rows.Remove(drr)
                    End If
                End If
            Next
            If gdProfile.DataSource Is Nothing Then
                Return ""
            Else
                ' Accepts all pending edits in the bound table before the ids are read.
                CType(gdProfile.DataSource, DataTable).AcceptChanges()
            End If
            Dim livepropid As ArrayList = New ArrayList
            Dim propid As String
            ' With a live profile, only ids in the live master list are joined; otherwise every
            ' remaining row is. Both sides of And are evaluated, so each row's PROPERTYID is read
            ' and looked up either way.
            livepropid = GetLiveMasterPropIDs()
            For i As Int16 = 0 To gvProfile.RowCount - 1
                If ((blnIsLive_Profile = True) And livepropid.Contains(((gvProfile.GetRowCellValue(i, "PROPERTYID")).ToString))) Or blnIsLive_Profile = False Then
                    ' The separator is skipped for the first joined id, so ids "12","15","20" give
                    ' "12♠15♠20".
                    If propid Is Nothing Then
                        propid = CStr(gvProfile.GetRowCellValue(i, "PROPERTYID"))
                    Else
                        propid = propid & "♠" & gvProfile.GetRowCellValue(i, "PROPERTYID")
                    End If
                End If
            Next


            ' When no row passes the filter, propid is still Nothing, so strpropertyid becomes
            ' Nothing rather than "".
            strpropertyid = propid

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Builds strpropertyvalue, the ♠-joined values that pair with strpropertyid. It repeats the
    ''' same removal of repeated blank rows and the same live-profile filter in the same row order,
    ''' so the nth value belongs to the nth id. Changing the filter in only one of the two functions
    ''' breaks that pairing.
    ''' </summary>
    Private Function createpropval()
        Try

            Dim str As String
            ' Same bottom-up removal of blank rows that repeat the previous row's id, as in
            ' createpropid.
            For i As Integer = gvProfile.RowCount - 1 To 1 Step -1
                If i = 0 Then
                    str = CStr(gvProfile.GetRowCellValue(i, "PROPERTYID"))
                Else
                    str = CStr(gvProfile.GetRowCellValue(i - 1, "PROPERTYID"))
                End If

                If i <> 0 Then
                    If (str = gvProfile.GetRowCellValue(i, "PROPERTYID")) And (gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString.Trim = "") Then
                        Dim drr As DataRow = TryCast(gvProfile.GetRow(i), DataRowView).Row
                        CType(gdProfile.DataSource, DataTable).Rows.Remove(drr)
                    End If
                End If
            Next
            If gdProfile.DataSource Is Nothing Then
                Return ""
            Else
                CType(gdProfile.DataSource, DataTable).AcceptChanges()
            End If
            Dim livepropid As ArrayList = New ArrayList
            Dim propval As String
            livepropid = GetLiveMasterPropIDs()
            For i As Int16 = 0 To gvProfile.RowCount - 1
                If ((blnIsLive_Profile = True) And livepropid.Contains(((gvProfile.GetRowCellValue(i, "PROPERTYID")).ToString)) = True) Or blnIsLive_Profile = False Then 'if live profile then fetches only available master properties of that profile 
                    ' A blank value still takes a slot. A blank first value sets propval to ""
                    ' rather than leaving it Nothing, so the next value is still prefixed with ♠.
                    ' For example, values "" then "x" join as "♠x", giving two slots for two ids.
                    If propval Is Nothing Then
                        ' DATE values are parsed with CDate and rewritten through String_to_Date.
                        ' A blank date gives an empty slot without being parsed. Values of other
                        ' types are joined as trimmed text.
                        If gvProfile.GetRowCellValue(i, "DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                            If gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString.Trim <> "" Then
                                propval = String_to_Date(CDate(gvProfile.GetRowCellValue(i, "PROPERTYVALUE")))
                            Else
                                propval = ""
                            End If
                        Else
                            propval = gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString.Trim
                        End If
                    Else
                        If gvProfile.GetRowCellValue(i, "DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                            If gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString.Trim <> "" Then
                                propval = propval & "♠" & String_to_Date(CDate(gvProfile.GetRowCellValue(i, "PROPERTYVALUE")))
                            Else
                                propval = propval & "♠"
                            End If
                        Else
                            propval = propval & "♠" & gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString.Trim
                        End If

                    End If
                End If
            Next
            ' Nothing when no row passes the filter.
            strpropertyvalue = propval
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Function
    ''' <summary>
    ''' Loads one document's saved data from dsFl_Prof into the control: it selects the profile,
    ''' fills the file members and rebuilds the property grid. Returns True on success, or False
    ''' after logging an exception.
    ''' </summary>
    Public Function getFileDetailsprofiledata(ByVal docid As String) As Boolean
        Try


            Dim dtProp_new As New DataTable
            Dim dt_PropDyn As New DataTable

            Dim drNew_File As DataRow
            Dim drProp_New As DataRow

            ' Both queries are deferred LINQ filters on DOCID, so each Count and index below runs
            ' the filter again over the current table rows.
            Dim filedet = From row In dsFl_Prof.Tables("FILEDETAILS") Where row.Field(Of String)("DOCID") = docid
                          Select row

            Dim propfil = From row In dsFl_Prof.Tables("PROPERTIES") Where row.Field(Of String)("DOCID") = docid
                          Select row

            If propfil.Count > 0 Then
                ' The rows are copied only when some exist, because CopyToDataTable throws on an
                ' empty sequence.
                dt_PropDyn = propfil.CopyToDataTable
            End If
            If filedet.Count > 0 Then
                drNew_File = filedet(0)
                FolderPath = drNew_File.Item("FOLDERPATH")
                ' In Manual mode the lookup data is reloaded whenever no profile is selected or a
                ' different one is. When the document's profile is already selected, the dslkp and
                ' dslkpstatic tables are cleared instead. Auto mode acts only when some profile is
                ' selected. It then either reloads all available profiles or fills for this
                ' document's profile alone, depending on _FillAllAvailableProfiles.
                If _DynamicFillingMode = FillingMode.Manual Then
                    If lkpProfile.EditValue Is Nothing OrElse lkpProfile.EditValue.ToString <> drNew_File.Item("PROFILEID").ToString Then
                        GetLookupData(Path.GetFileName(strfolderpath), False, True)
                    Else
                        dslkp.Tables.Clear()
                        dslkpstatic.Tables.Clear()
                    End If
                ElseIf _DynamicFillingMode = FillingMode.Auto Then
                    If lkpProfile.EditValue IsNot Nothing Then
                        If lkpProfile.EditValue.ToString <> drNew_File.Item("PROFILEID").ToString Then
                            If _FillAllAvailableProfiles = True Then
                                GetLookupData(Path.GetFileName(strfolderpath), False, True)
                            Else
                                getProfilebased_filling(drNew_File.Item("PROFILEID").ToString, True, "")
                            End If
                        Else
                            dslkp.Tables.Clear()
                            dslkpstatic.Tables.Clear()
                        End If
                    End If
                End If
                ' Selects the document's profile in lkpProfile. If the lookup's source lacks it, a
                ' row is added first, with the name read from the PROFILE table. Single quotes are
                ' doubled for both the filter and the SQL literal, so an id A'1 is written as
                ' 'A''1'. A DBNull PROFILEID leaves the selection unchanged.
                If CType(lkpProfile.Properties.DataSource, DataTable).Select("PROFILEID='" & drNew_File.Item("PROFILEID").ToString.Replace("'", "''") & "'").Count > 0 Then
                    lkpProfile.EditValue = drNew_File.Item("PROFILEID")
                Else
                    If drNew_File.Item("PROFILEID") IsNot DBNull.Value Then
                        Dim drnewprof As DataRow = CType(lkpProfile.Properties.DataSource, DataTable).NewRow
                        drnewprof.Item("PROFILEID") = drNew_File.Item("PROFILEID")
                        drnewprof.Item("PROFILENAME") = ObjDB.cmdExecuteScalar("SELECT PROFILENAME FROM PROFILE WHERE PROFILEID='" & drNew_File.Item("PROFILEID").ToString.Replace("'", "''") & "'", False)
                        CType(lkpProfile.Properties.DataSource, DataTable).Rows.Add(drnewprof)
                        lkpProfile.EditValue = drNew_File.Item("PROFILEID")
                    End If
                End If


                ' Reads the same FILEDETAILS row again, this time through DataTable.Select, and
                ' copies its fields into the class members. FILENAMEPATH and OCR are converted
                ' directly with CStr and CInt, while FLAGID, WFID, DOCNOTES, FOLDERNAMEPATH and
                ' PROFILEID go through ToString first.
                Dim rows() As DataRow = dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & docid.Replace("'", "''") & "'")
                If rows.Count > 0 Then
                    Dim dr As DataRow = rows(0)

                    Desc = dr.Item("DESC")
                    FileName = dr.Item("NAME")
                    Sectionid = dr.Item("SECTION")
                    FilenamePath = CStr(dr.Item("FILENAMEPATH"))
                    iOCR = CInt(dr.Item("OCR"))
                    intFlagID = CShort(dr.Item("FLAGID").ToString)
                    StrWFID = dr.Item("WFID").ToString
                    StrNotes = dr.Item("DOCNOTES").ToString
                    strfoldernamepath = dr.Item("FOLDERNAMEPATH").ToString
                    ProfileId = dr.Item("PROFILEID").ToString
                End If

            Else
                ' With no FILEDETAILS row every member is reset, with intFlagID set to -1 rather
                ' than 0. ProfileId becomes "", which sends the code below to clear_PropGrid.
                ProfileId = ""
                Desc = ""
                FolderPath = ""
                FileName = ""
                Sectionid = ""
                FilenamePath = ""
                iOCR = 0
                intFlagID = -1
                StrWFID = ""
                StrNotes = ""
                strfoldernamepath = ""
            End If


            ' The grid is rebuilt only when the document has stored properties and a profile id;
            ' otherwise clear_PropGrid runs.
            If propfil.Count > 0 And ProfileId <> "" Then
                ' Copying and then clearing keeps dtProp's full column set, including the MINUS
                ' and ADD image columns, while dropping its old rows.
                dtProp_new = dtProp.Copy
                dtProp_new.Rows.Clear()
                dtProp_new.AcceptChanges()
                For Each row As DataRow In dt_PropDyn.Rows
                    drProp_New = dtProp_new.NewRow
                    ' Each stored property becomes a new grid row. KEY, INHERITED, ISMASTER and
                    ' DOCID are not copied and stay null.
                    drProp_New.Item("PROPERTYID") = row.Item("PROPERTYID")
                    drProp_New.Item("PROPERTYNAME") = row.Item("PROPERTYNAME")
                    drProp_New.Item("REQUIREDFIELD") = row.Item("REQUIREDFIELD")
                    drProp_New.Item("DATATYPE") = row.Item("DATATYPE")
                    drProp_New.Item("UNIQUEVAL") = row.Item("UNIQUEVAL")
                    drProp_New.Item("MASKNAME") = row.Item("MASKNAME")
                    drProp_New.Item("EDITMASK") = row.Item("EDITMASK")
                    drProp_New.Item("MASKTYPE") = row.Item("MASKTYPE")
                    drProp_New.Item("MASKID") = row.Item("MASKID")
                    drProp_New.Item("PROPERTYFLAG") = row.Item("PROPERTYFLAG")
                    drProp_New.Item("DYNAMIC_TAGS") = row.Item("DYNAMIC_TAGS")
                    drProp_New.Item("LOCKED") = row.Item("LOCKED")
                    drProp_New.Item("PROFILENAME") = row.Item("PROFILENAME")
                    drProp_New.Item("PROFILEID") = row.Item("PROFILEID")
                    drProp_New.Item("PROFILEDESC") = row.Item("PROFILEDESC")
                    drProp_New.Item("PROPERTYDESC") = row.Item("PROPERTYDESC")
                    drProp_New.Item("ISLIVE") = row.Item("ISLIVE")
                    drProp_New.Item("SAMPLE") = row.Item("SAMPLE")
                    ' DATE values pass through formatdate. A blank date is left null rather than
                    ' set to an empty string. Values of other types are stored as text.
                    If drProp_New.Item("DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                        If row.Item("PROPERTYVALUE").ToString <> "" Then
                            drProp_New.Item("PROPERTYVALUE") = formatdate(CStr(row.Item("PROPERTYVALUE")))
                        End If
                    Else
                        drProp_New.Item("PROPERTYVALUE") = row.Item("PROPERTYVALUE").ToString
                    End If

                    ' A row with a blank PROPERTYNAME gets no ADD icon, while named rows get the
                    ' plus icon. The line after this block then sets MINUS to the cross icon on
                    ' every row, so only ADD depends on the name.
                    If row.Item("PROPERTYNAME") = "" Then
                        drProp_New.Item("MINUS") = My.Resources.icon_cross
                        drProp_New.Item("ADD") = DBNull.Value
                    Else
                        drProp_New.Item("MINUS") = DBNull.Value
                        drProp_New.Item("ADD") = My.Resources.plusgreen
                    End If
                    drProp_New.Item("MINUS") = My.Resources.icon_cross
                    dtProp_new.Rows.Add(drProp_New)

                Next
                ' Rows are accepted before binding, so they start as Unchanged and later edits
                ' show as modifications.
                dtProp_new.AcceptChanges()
                dtProp = dtProp_new
                gdProfile.DataSource = dtProp
                ' Loads the profile's external lookup rules into dtExt_prop, which IsindexRelation
                ' searches.
                dtExt_prop = ObjDB.cmdDataTable("SELECT ID,PROFILEID,PROPERTYIDS,DEPENDENTON,QUERY,LOOKUP,DSNNAME,INDEXRELATION FROM EXT_PROFILE_DETAIL WHERE PROFILEID = '" & Replace(CStr(ProfileId), "'", "''") & "'")
                ' The property-to-location mapping is loaded only when blndynamicfilename is on
                ' and blnFillpropVal is off. blndynamiclocation becomes True when some mapping
                ' targets BASLOC. In every other case the existing mapping table is emptied in
                ' place and blndynamiclocation is False.
                If blndynamicfilename = True And blnFillpropVal = False Then
                    dtProfPropMap = ObjDB.cmdDataTable("SELECT  PROFILEID, MAPPEDTO, FORMAT, MAPID, LOCKED, FORMATNAME FROM PROFILEPROPMAPPING WHERE PROFILEID='" & Replace(CStr(ProfileId), "'", "''") & "'")
                    If dtProfPropMap.Rows.Count > 0 Then
                        Dim drLocation() As DataRow = dtProfPropMap.Select("MAPPEDTO='BASLOC'")
                        If drLocation.Count > 0 Then 'if location is dynamic then 
                            blndynamiclocation = True
                        Else
                            blndynamiclocation = False 'this doesn't required
                        End If
                    Else
                        dtProfPropMap.Rows.Clear()
                        blndynamiclocation = False
                    End If
                Else
                    dtProfPropMap.Rows.Clear()
                    blndynamiclocation = False
                End If

            Else
                clear_PropGrid()
            End If
            Return True

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Tells whether propid appears in dtExt_prop's PROPERTYIDS column, using a whole-string
    ''' comparison rather than a search inside the field. An empty table gives False at once. After
    ''' an exception is logged, the function returns the Boolean default, False.
    ''' </summary>
    Private Function IsindexRelation(ByVal propid As String) As Boolean
        Try
            If dtExt_prop.Rows.Count = 0 Then
                Return False
            End If
            Dim dsrelation = From row In dtExt_prop
                             Where row.Field(Of String)("PROPERTYIDS") = propid
                             Select row
            If dsrelation.Count > 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

End Class
