' Loads a profile's properties into the grid table dtProp, taking each property's default value as
' its starting value, and then updates each row with mandatory flags, folder-inherited values,
' dynamic values and master flags before passing the table to setPropGridColumns. The same load
' also fills dtProfPropMap, dtExt_prop, dtInherited and dtallusersgroups. dtProfPropMap sets the
' dynamic filling mode, and SetMappedFileName later reads it to build a file name.
' SetMappedFileName works from dtProp and dtProfPropMap as they were last filled, for example by
' getGridPropDefault. UpdateNumericIndex rewrites the last ♠-separated part of a property's
' DYNAMIC_TAGS in the database. Every method writes exceptions to the log and shows them in a
' message box only when show_error is set.
Imports DBOperation
Imports GalbeRio
Imports System.Data.OleDb
Imports System.IO
Imports System.DateTime
Imports System.Globalization.DateTimeFormatInfo
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Rebuilds dtProp for profile strprof. An id that is Nothing or blank returns before anything
    ''' is disposed, so the existing tables stay as they were. An exception part way through leaves
    ''' dtProp partly built, and setPropGridColumns is then never called.
    ''' </summary>
    Public Sub getGridPropDefault(ByVal strprof As String)
        Dim strQuery As String
        Dim dtPropTemp As DataTable
        Dim arr_propvalue As ArrayList
        Dim arrPropvalueAdd As ArrayList
        Try
            If strprof Is Nothing Then Exit Sub
            If strprof.Trim = "" Then Exit Sub
            ' The old table is disposed before it is replaced. CreateDtProperty supplies the
            ' schema that the fetched rows are imported into.
            dtProp.Dispose()
            ' DEFAULTVALUE is aliased as PROPERTYVALUE and a constant 0 is selected as ISMASTER so
            ' that the rows fit dtProp's columns. ORDER BY SEQUENCE sets the row order shown in
            ' the grid.
            strQuery = "SELECT UNIQUEVAL, PROFILENAME, PROFILEDESC, PROPERTYNAME, PROPERTYDESC, " & _
            "ISLIVE, 0 AS ISMASTER, DATATYPE, DEFAULTVALUE AS PROPERTYVALUE, " & _
            "PP.PROFILEID, PR.PROPERTYID, REQUIREDFIELD,PR.PROPERTYFLAG, PR.INHERITED, PR.DYNAMIC_TAGS,PR.LOCKED, MI.MASKID, MI.MASKNAME, MI.MASKTYPE, MI.EDITMASK, MI.SAMPLE FROM " & _
            "PROFILE PF INNER JOIN PROFILEPROPERTIES PP ON PF.PROFILEID=PP.PROFILEID INNER JOIN PROPERTIES PR ON " & _
            "PP.PROPERTYID=PR.PROPERTYID LEFT OUTER JOIN MASK MI ON PR.MASKID=MI.MASKID WHERE PF.PROFILEID='" & strprof.Replace("'", "''") & "' ORDER BY SEQUENCE"
            dtProp = CreateDtProperty()

            ' ImportRow copies values by column name, so fetched columns that dtProp lacks are
            ' dropped.
            Dim dt_temp_prop As DataTable = ObjDB.cmdDataTable(strQuery)
            For Each dr As DataRow In dt_temp_prop.Rows
                dtProp.ImportRow(dr)
            Next
            dt_temp_prop.Dispose()

            ' In mandatory-only mode, REQUIREDFIELD comes from arrMandatory_indexes, matched on
            ' PROPERTYID as a string, and the database value is ignored. For example, a list
            ' holding only "P1" marks P1 required and every other row not required.
            If ShowOnlyMandatoryRows Then
                If dtProp IsNot Nothing Then
                    For Each dr As DataRow In dtProp.Rows
                        If (arrMandatory_indexes.Contains(dr("PROPERTYID").ToString)) Then
                            dr("REQUIREDFIELD") = True
                        Else
                            dr("REQUIREDFIELD") = False
                        End If
                    Next
                End If
            End If

            ' Holds the profile's extended detail rows (query, lookup, DSN, relations). This
            ' method does not read it again.
            dtExt_prop = ObjDB.cmdDataTable("SELECT ID,PROFILEID,PROPERTYIDS,DEPENDENTON,QUERY,LOOKUP,DSNNAME, INDEXRELATION FROM EXT_PROFILE_DETAIL WHERE PROFILEID = '" & strprof.Replace("'", "''") & "'")

            ' Folder-inherited values are loaded only for ids starting with "FD", and only when
            ' blnFillInherited is set and blnFillpropVal is not. Path.GetFileName keeps the last
            ' path segment as the folder id. In every other case dtInherited keeps its previous
            ' contents.
            If strFlFldrId IsNot Nothing Then
                If strFlFldrId.StartsWith("FD") Then
                    If blnFillInherited And Not blnFillpropVal Then
                        dtInherited = ObjDB.cmdDataTable("SELECT FP.PROPERTYID, FP.PROPERTYVALUE FROM FOLDERPROPERTIES FP INNER JOIN PROPERTIES " & _
                                                       " PR ON PR.PROPERTYID =FP.PROPERTYID WHERE FP.FOLDERID='" & Path.GetFileName(strFlFldrId).Replace("'", "''") & "' AND PR.INHERITED=1")
                    End If
                End If
            End If
            ' If the profile has a BASLOC mapping, dynamic filling switches to Auto. Otherwise,
            ' including when the profile has no mapping rows at all, the mode is Manual.
            dtProfPropMap = ObjDB.cmdDataTable("SELECT  PROFILEID, MAPPEDTO, FORMAT, MAPID, LOCKED, FORMATNAME FROM PROFILEPROPMAPPING WHERE PROFILEID='" & strprof.Replace("'", "''") & "'")
            If dtProfPropMap.Rows.Count > 0 Then
                If dtProfPropMap.Select("MAPPEDTO='BASLOC'").Count > 0 Then
                    blndynamiclocation = True
                    _DynamicFillingMode = FillingMode.Auto
                Else
                    blndynamiclocation = False
                    _DynamicFillingMode = FillingMode.Manual
                End If
            Else
                _DynamicFillingMode = FillingMode.Manual
                blndynamiclocation = False
                dtProfPropMap.Rows.Clear()
            End If
            ' Reading row 0 needs at least one property. A profile with none throws here, and the
            ' Catch then skips the KEY numbering and setPropGridColumns.
            blnIsLive_Profile = CType(dtProp.Rows(0)("ISLIVE"), Boolean)

            Dim arrMasterID As New ArrayList
            ' Master ids are fetched only for live profiles. For any other profile arrMasterID
            ' stays empty, so every row ends up with ISMASTER False.
            If dtProp.Rows(0)("ISLIVE") = True Then
                arrMasterID = GetLiveMasterPropIDs()
            End If
            arr_propvalue = New ArrayList

            For Each dr As DataRow In dtProp.Rows
                Dim drarr As DataRow()
                ' If there is one inherited value and the default is empty, the value is filled in
                ' place. If there are several values, or one value and a default already present,
                ' each non-null value is queued as "PROPERTYID♠value" and becomes an extra row
                ' after the loop. For example, P5 with default "A" and folder value "B" queues
                ' "P5♠B".
                If (blnFillInherited) And dr("INHERITED") = True And (dtInherited.Rows.Count > 0) Then
                    drarr = dtInherited.Select("PROPERTYID='" & dr("PROPERTYID") & "'")
                    If (drarr.Count = 1) And (dr("PROPERTYVALUE") Is DBNull.Value) Then
                        dr("PROPERTYVALUE") = drarr(0)("PROPERTYVALUE")
                    ElseIf (drarr.Count > 1) Or (drarr.Count = 1 And Not (dr("PROPERTYVALUE") Is DBNull.Value)) Then
                        For Each drval As DataRow In drarr
                            If Not (drval("PROPERTYVALUE") Is DBNull.Value) Then
                                arr_propvalue.Add(dr("PROPERTYID") & "♠" & drval("PROPERTYVALUE"))
                            End If
                        Next
                    End If
                End If
                ' Dynamic properties (PROPERTYFLAG "3") are filled only when blnShowDynProp is
                ' set. A user/group value of "0" becomes the current user id, and other types take
                ' the result of EVALUATE_DYNAMIC_INDEX for their tags and datatype.
                If blnShowDynProp And dr("PROPERTYFLAG").ToString = "3" Then
                    If dr("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                        If dr("PROPERTYVALUE").ToString = "0" Then
                            dr("PROPERTYVALUE") = strUserID
                        End If
                    Else
                        dr("PROPERTYVALUE") = EVALUATE_DYNAMIC_INDEX(dr("DYNAMIC_TAGS").ToString, dr("DATATYPE").ToString)
                    End If
                End If
                ' The user/group lookup table is built once, at the first USERGROUP row met while
                ' dtallusersgroups is still empty, and later rows reuse it. The table is named
                ' after that row's PROPERTYID.
                If dr("DATATYPE").ToString.ToUpper = "USERGROUP" AndAlso dtallusersgroups.Rows.Count = 0 Then
                    Dim dt_temp As New DataTable(dr("PROPERTYID").ToString())
                    dt_temp.Columns.Add("UIMG", System.Type.GetType("System.Byte[]"))
                    dt_temp.Columns.Add("UID", System.Type.GetType("System.String"))
                    dt_temp.Columns.Add("UNAME", System.Type.GetType("System.String"))
                    Dim strFullID As String = "True♠True♠False♠"
                    ' The string is passed to the database function unchanged, and the rows it
                    ' returns are read through their ID and NAME columns.
                    Dim dtIDlist As DataTable = ObjDB.cmdDataTable("SELECT * FROM DBO.IDX_USERGROUP_STRING(N'" & strFullID & "')")
                    For Each drow As DataRow In dtIDlist.Rows
                        Dim ImageConverter As New System.Drawing.ImageConverter
                        ' Only ids starting with "UR" (user icon) or "GR" (group icon) are kept,
                        ' and all other ids are dropped. The icons are converted to byte arrays so
                        ' that they fit the Byte() column UIMG.
                        If drow("ID").ToString.StartsWith("UR") Then
                            Dim drNew As DataRow = dt_temp.NewRow
                            drNew("UIMG") = DirectCast(ImageConverter.ConvertTo(My.Resources.user, GetType(Byte())), Byte())
                            drNew("UID") = drow("ID").ToString.Trim
                            drNew("UNAME") = drow("NAME").ToString.Trim
                            dt_temp.Rows.Add(drNew)
                        ElseIf drow("ID").ToString.StartsWith("GR") Then
                            Dim drNew As DataRow = dt_temp.NewRow
                            drNew("UIMG") = DirectCast(ImageConverter.ConvertTo(My.Resources.group_1, GetType(Byte())), Byte())
                            drNew("UID") = drow("ID").ToString.Trim
                            drNew("UNAME") = drow("NAME").ToString.Trim
                            dt_temp.Rows.Add(drNew)
                        End If
                    Next
                    ' A blank first row lets the editor clear a choice. Because an empty UNAME
                    ' sorts first in ascending order, it also stays on top in the sorted
                    ' DefaultView.
                    Dim drBlankNew As DataRow = dt_temp.NewRow
                    drBlankNew("UIMG") = System.DBNull.Value
                    drBlankNew("UID") = ""
                    drBlankNew("UNAME") = ""
                    dt_temp.Rows.InsertAt(drBlankNew, 0)
                    dt_temp.DefaultView.Sort = "UNAME ASC"
                    dtallusersgroups = dt_temp
                End If
                ' Every row's ISMASTER is set here, replacing the constant 0 from the query.
                If arrMasterID.Contains(dr("PROPERTYID").ToString) Then
                    dr("ISMASTER") = True
                Else
                    dr("ISMASTER") = False
                End If
            Next
            ' Each queued entry is split on ♠ into a property id and a value. When several rows
            ' with that id already exist, because earlier entries added copies, the first row is
            ' cloned and the copy is inserted right after that first row. For example, values B
            ' then C for P5 with default A give the order A, C, B.
            If (arr_propvalue.Count > 0) Then
                Dim dr As DataRow
                For i As Integer = 0 To arr_propvalue.Count - 1
                    dr = dtProp.NewRow
                    Dim strarrpropval As String() = CStr(arr_propvalue(i)).Split("♠"c)
                    Dim indexrows As DataRow() = dtProp.Select("PROPERTYID='" & strarrpropval(0) & "'")
                    If indexrows.Count > 1 Then
                        Dim indexrow As DataRow
                        indexrow = indexrows(0)
                        For Each col As DataColumn In dtProp.Columns
                            ' On copies, PROPERTYNAME and ADD (when present) are cleared so the
                            ' property name appears only once, and every other column is copied
                            ' from the source row.
                            If col.ColumnName = "PROPERTYNAME" Then
                                dr(col) = DBNull.Value
                            ElseIf col.ColumnName = "ADD" Then
                                dr(col) = DBNull.Value
                            ElseIf col.ColumnName = "PROPERTYVALUE" Then
                                dr(col) = strarrpropval(1)
                            Else
                                dr(col) = indexrow(col)
                            End If
                        Next
                        dtProp.Rows.InsertAt(dr, dtProp.Rows.IndexOf(indexrow) + 1)
                    ElseIf indexrows.Count = 1 Then
                        Dim indexrow As DataRow
                        indexrow = indexrows(0)
                        ' A DBNull value gives "" through ToString, so an empty single row takes
                        ' the value in place and no copy is added.
                        If indexrow("PROPERTYVALUE").ToString() = "" Then
                            indexrow("PROPERTYVALUE") = strarrpropval(1)
                        Else
                            For Each col As DataColumn In dtProp.Columns
                                If col.ColumnName = "PROPERTYNAME" Then
                                    dr(col) = DBNull.Value
                                ElseIf col.ColumnName = "ADD" Then
                                    dr(col) = DBNull.Value
                                ElseIf col.ColumnName = "PROPERTYVALUE" Then
                                    dr(col) = strarrpropval(1)
                                Else
                                    dr(col) = indexrow(col)
                                End If
                            Next
                            dtProp.Rows.InsertAt(dr, dtProp.Rows.IndexOf(indexrow) + 1)
                        End If

                    End If
                Next

            End If

            ' When the table has no KEY column, rows are numbered on from uniquekey so that keys
            ' stay unique across reloads. For example, uniquekey 10 and three rows give 11, 12 and
            ' 13, and uniquekey ends at 13. AcceptChanges then marks every row unchanged, so only
            ' later edits count as pending.
            If Not dtProp.Columns.Contains("KEY") Then
                Dim col As New DataColumn("KEY", System.Type.GetType("System.Int32"))
                dtProp.Columns.Add(col)
                For Each row In dtProp.Rows
                    row("KEY") = uniquekey + 1
                    uniquekey = uniquekey + 1
                Next
                dtProp.AcceptChanges()

            End If
            setPropGridColumns(dtProp)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the fourth ♠-separated part of DYNAMIC_TAGS with PROPERTYVALUE, saves it to
    ''' PROPERTIES and returns the new string. For example, "a♠b♠c♠5" with value "6" becomes
    ''' "a♠b♠c♠6". Tags that do not have exactly four parts return "" and write nothing. After an
    ''' exception the function returns Nothing, because the Catch has no Return.
    ''' </summary>
    Public Function UpdateNumericIndex(ByVal PROPERTYID As String, ByVal PROPERTYVALUE As String, ByVal DYNAMIC_TAGS As String) As String
        Try
            Dim arrDYN = DYNAMIC_TAGS.Split("♠"c)
            If arrDYN.Count = 4 Then
                Dim NEWDYNAMIC_TAGS As String
                NEWDYNAMIC_TAGS = arrDYN(0) & "♠" & arrDYN(1) & "♠" & arrDYN(2) & "♠" & PROPERTYVALUE

                ObjDB.cmdExecuteNonQuery("UPDATE PROPERTIES SET DYNAMIC_TAGS=N'" & NEWDYNAMIC_TAGS.Replace("'", "''") & "' WHERE PROPERTYID='" & PROPERTYID.Replace("'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                Return NEWDYNAMIC_TAGS
            Else
                Return ""
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Builds a document file name from the FLNAME format mapped to the current profile. When that
    ''' gives nothing, it falls back to stfilename or docid. The result always ends with EXT, and
    ''' the function returns "" after an exception.
    ''' </summary>
    Public Function SetMappedFileName(ByVal docid As String, ByVal EXT As String, Optional ByVal stfilename As String = "", Optional ByVal dtprop_param As DataTable = Nothing) As String
        Dim strXformedName As String = ""
        Try
            Dim filename As String
            ' filename is used only to fill the <<FILENAME>> token.
            If stfilename = "" Then
                filename = docid
            Else
                filename = stfilename
            End If
            ' If no table is passed in, the control's own dtProp supplies the values.
            If dtprop_param Is Nothing Then
                dtprop_param = dtProp
            End If
            If dtProfPropMap.Rows.Count > 0 Then
                ' The mapping is applied only when its first row belongs to strProfId, and only
                ' the first FLNAME row's FORMAT is used.
                If dtProfPropMap.Rows(0)("PROFILEID") = strProfId Then
                    Dim drarr As DataRow() = dtProfPropMap.Select("MAPPEDTO='FLNAME'")
                    If (drarr.Count > 0) Then
                        strXformedName = drarr(0)("FORMAT").ToString()
                        ' Each row's PROPERTYID found in the format is replaced as a plain
                        ' substring, one row at a time in table order.
                        For Each dr As DataRow In dtprop_param.Rows
                            ' A user/group id of "0" means the current user. UR and GR ids are
                            ' looked up for a full name or a group name. A "-1" lookup result
                            ' leaves the id in the format, and an id with any other prefix is
                            ' replaced with "".
                            If dr("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                                Dim strusername As String = ""
                                Dim STRID As String = dr("PROPERTYVALUE").ToString
                                If STRID = "0" Then
                                    STRID = strUserID
                                End If
                                If STRID.StartsWith("UR") Then
                                    strusername = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & STRID.Replace("'", "''") & "'", False)
                                ElseIf STRID.StartsWith("GR") Then
                                    strusername = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & STRID.Replace("'", "''") & "'", False)
                                End If
                                If strusername <> "-1" Then
                                    strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString, strusername)
                                End If
                            ElseIf dr("DATATYPE") <> "Date" Then
                                strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString, dr("PROPERTYVALUE").ToString.Trim)
                            ElseIf dr("PROPERTYVALUE") IsNot Nothing Then
                                ' Only the part before the first space is treated as the date
                                ' text. "ID: MMM" is checked before "ID: MM" so that the shorter
                                ' token does not consume part of the longer one. An empty date
                                ' part turns each token into "".
                                Dim dtArray As String() = dr("PROPERTYVALUE").ToString.Split(" "c)
                                If strXformedName.Contains(dr("PROPERTYID").ToString & ": DD") Then
                                    If dtArray(0) <> "" Then
                                        Dim dtDate As DateTime = Convert.ToDateTime(dtArray(0))
                                        strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString & ": DD", dtDate.ToString("dd"))
                                    Else
                                        strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString & ": DD", dtArray(0))
                                    End If

                                End If
                                If strXformedName.Contains(dr("PROPERTYID").ToString & ": MMM") Then
                                    If dtArray(0) <> "" Then
                                        Dim dtDate As DateTime = Convert.ToDateTime(dtArray(0))
                                        strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString & ": MMM", dtDate.ToString("MMM"))
                                    Else
                                        strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString & ": MMM", dtArray(0))
                                    End If

                                End If
                                If strXformedName.Contains(dr("PROPERTYID").ToString & ": MM") Then
                                    If dtArray(0) <> "" Then
                                        Dim dtDate As DateTime = Convert.ToDateTime(dtArray(0))
                                        strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString & ": MM", dtDate.ToString("MM"))
                                    Else
                                        strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString & ": MM", dtArray(0))
                                    End If

                                End If
                                If strXformedName.Contains(dr("PROPERTYID").ToString & ": YYYY") Then
                                    If dtArray(0) <> "" Then
                                        Dim dtDate As DateTime = Convert.ToDateTime(dtArray(0))
                                        strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString & ": YYYY", dtDate.ToString("yyyy"))
                                    Else
                                        strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString & ": YYYY", dtArray(0))

                                    End If
                                End If

                                ' An unformatted "ID: Date" token, or else the bare id, takes the
                                ' raw date text.
                                If strXformedName.Contains(dr("PROPERTYID").ToString & ": Date") Then
                                    strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString & ": Date", dtArray(0))
                                Else
                                    strXformedName = strXformedName.Replace(dr("PROPERTYID").ToString, dtArray(0))
                                End If
                            End If
                        Next

                        ' Date and time tokens are filled from the current moment. Each one
                        ' matches only its exact bracketed form, so <<MM>> does not match inside
                        ' <<MMM>> and <<DD>> does not match inside <<DDD>>.
                        If strXformedName.Contains("<<FILENAME>>") Then
                            strXformedName = strXformedName.Replace("<<FILENAME>>", Path.GetFileNameWithoutExtension(filename))
                        End If
                        If strXformedName.Contains("DDMMYYYY") Then
                            strXformedName = strXformedName.Replace("<<DDMMYYYY>>", Now.ToString("ddMMyyyy"))
                        End If
                        If strXformedName.Contains("MMDDYYYY") Then
                            strXformedName = strXformedName.Replace("<<MMDDYYYY>>", Now.ToString("MMddyyyy"))
                        End If
                        If strXformedName.Contains("<<YYYYMMDD>>") Then
                            strXformedName = strXformedName.Replace("<<YYYYMMDD>>", Now.ToString("yyyyMMdd"))
                        End If
                        If strXformedName.Contains("<<DD>>") Then
                            strXformedName = strXformedName.Replace("<<DD>>", Now.ToString("dd"))
                        End If
                        If strXformedName.Contains("<<DDD>>") Then
                            strXformedName = strXformedName.Replace("<<DDD>>", Now.ToString("ddd"))
                        End If
                        If strXformedName.Contains("<<MM>>") Then
                            strXformedName = strXformedName.Replace("<<MM>>", Now.ToString("MM"))
                        End If
                        If strXformedName.Contains("<<MMM>>") Then
                            strXformedName = strXformedName.Replace("<<MMM>>", Now.ToString("MMM"))
                        End If
                        If strXformedName.Contains("<<YY>>") Then
                            strXformedName = strXformedName.Replace("<<YY>>", Now.ToString("yy"))
                        End If
                        If strXformedName.Contains("<<YYYY>>") Then
                            strXformedName = strXformedName.Replace("<<YYYY>>", Now.ToString("yyyy"))
                        End If
                        If strXformedName.Contains("<<HHmmss>>") Then
                            strXformedName = strXformedName.Replace("<<HHmmss>>", Now.ToString("HHmmss"))
                        End If
                        If strXformedName.Contains("<<hhmmsstt>>") Then
                            strXformedName = strXformedName.Replace("<<hhmmsstt>>", Now.ToString("hhmmsstt"))
                        End If
                        If strXformedName.Contains("<<tt>>") Then
                            strXformedName = strXformedName.Replace("<<tt>>", Now.ToString("tt"))
                        End If
                        If strXformedName.Contains("<<hh>>") Then
                            strXformedName = strXformedName.Replace("<<hh>>", Now.ToString("hh"))
                        End If
                        If strXformedName.Contains("<<mm>>") Then
                            strXformedName = strXformedName.Replace("<<mm>>", Now.ToString("mm"))
                        End If
                        If strXformedName.Contains("<<ss>>") Then
                            strXformedName = strXformedName.Replace("<<ss>>", Now.ToString("ss"))
                        End If
                        If strXformedName.Contains("<<HH>>") Then
                            strXformedName = strXformedName.Replace("<<HH>>", Now.ToString("HH"))
                        End If
                    End If
                    ' When a name was built and docid is known, invalid file-name characters are
                    ' stripped first. The matching FILEDETAILS row's NAME is then updated, and
                    ' FileName is set to the same name with EXT.
                    If strXformedName <> "" And docid <> "" Then

                        If Not (dsFl_Prof.Tables("FILEDETAILS") Is Nothing) Then
                            Dim dr As DataRow() = dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & docid.Replace("'", "''") & "'")
                            If dr.Count > 0 Then

                                For Each c As Char In Path.GetInvalidFileNameChars()
                                    strXformedName = strXformedName.Replace(c, "")
                                Next

                                dr(0)("NAME") = strXformedName & EXT
                                FileName = strXformedName & EXT
                            End If
                        End If


                    End If

                End If
            End If

            ' Invalid characters are stripped in every case, including when the mapping produced
            ' no name.
            For Each c As Char In Path.GetInvalidFileNameChars()
                strXformedName = strXformedName.Replace(c, "")
            Next
            ' In the fallback, a trailing EXT is removed from stfilename or docid so that it is
            ' not doubled on return. For example, stfilename "in\report.pdf" with EXT ".pdf" gives
            ' "report", and the function returns "report.pdf".
            If strXformedName = "" Then

                If EXT <> "" Then

                    If stfilename IsNot Nothing AndAlso stfilename.EndsWith(EXT) Then
                        strXformedName = Path.GetFileName(stfilename.Remove(stfilename.Length - EXT.Length))
                    Else

                        If stfilename = "" Then
                            If docid.EndsWith(EXT) Then
                                strXformedName = Path.GetFileName(docid.Remove(docid.Length - EXT.Length))
                            Else
                                strXformedName = Path.GetFileName(docid)
                            End If
                        Else
                            strXformedName = Path.GetFileName(stfilename)
                        End If

                    End If
                Else

                    If EXT = "" Then
                        If stfilename = "" Then
                            strXformedName = Path.GetFileName(docid)
                        Else
                            strXformedName = Path.GetFileName(stfilename)
                        End If
                    End If

                End If

                ' Invalid characters are stripped again, because fallback names come straight from
                ' the inputs.
                For Each c As Char In Path.GetInvalidFileNameChars()
                    strXformedName = strXformedName.Replace(c, "")
                Next
            End If
            ' EXT is appended here in every successful path, so the name built above never carries
            ' it.
            Return strXformedName & EXT
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Return ""
        End Try
    End Function

End Class
