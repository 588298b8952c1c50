' Builds description and notes strings for a document from a profile's mapped format templates,
' resolves the base location mapped for the profile, and checks whether the current user may
' create files in dynamic folder paths. The two template methods read the first mapping row whose
' MAPPEDTO is FLDESC or FLNOTE from dtProfPropMap, replace property ids with values from the
' property table, then replace bracketed date and time tokens with the current time. They store
' the result on the matching FILEDETAILS row of dsFl_Prof and in Desc or Notes. CheckRights_All
' walks FILEDETAILS, builds each dynamic path from the BASLOC mapping and sets HASRIGHTS. It asks
' CheckRights, which uses IsFileFolderExistByPath, FileFolderRight and Applicationright, and it
' caches one answer per distinct path.
Imports GalbeRio

Partial Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns the expanded FLDESC template, or an empty string when no mapping applies or an error
    ''' occurs; when docid is not empty, the same text is also written to that document's DESC
    ''' column and to Desc.
    ''' </summary>
    Public Function SetMappedFileDesc(ByVal docid As String, Optional ByVal stfilename As String = "", Optional ByVal dtprop_param As DataTable = Nothing) As String
        Dim str As String
        Dim strName As String
        Try
            str = ""
            ' The name used for the <<FILENAME>> token falls back to the document id when no file
            ' name is passed.
            If stfilename = "" Then
                strName = docid
            Else
                strName = stfilename
            End If

            ' Without an explicit property table, the control's current dtProp rows supply the
            ' replacement values.
            If dtprop_param Is Nothing Then
                dtprop_param = dtProp
            End If

            ' Mapping rows are used only when the table is not empty and its first row belongs to
            ' the current profile, strProfId; otherwise the method returns an empty string and
            ' writes nothing back.
            If dtProfPropMap.Rows.Count > 0 Then
                If dtProfPropMap.Rows(0)("PROFILEID") = strProfId Then
                    ' Only the first FLDESC row is used; if there is none, str stays empty and the
                    ' write-back below is skipped.
                    Dim rows1 = dtProfPropMap.Select("MAPPEDTO='FLDESC'")

                    If rows1.Count > 0 Then
                        str = rows1(0)("FORMAT").ToString

                        ' Each property row replaces every occurrence of its PROPERTYID text in
                        ' the template, in row order, so a later row sees the text already
                        ' produced by earlier rows.
                        For Each dr1 As DataRow In dtprop_param.Rows
                            If dr1("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                                Dim stName = ""
                                Dim sid = dr1("PROPERTYVALUE").ToString
                                ' A stored value of "0" stands for the current user, so the name
                                ' of strUserID is looked up instead.
                                If sid = "0" Then
                                    sid = strUserID
                                End If
                                ' The id prefix picks the lookup: "UR" reads a user's full name
                                ' and "GR" reads a group name. Any other id leaves stName empty,
                                ' so the property id is replaced with nothing.
                                If sid.StartsWith("UR") Then

                                    stName = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & sid.Replace("'", "''") & "'", False)
                                ElseIf sid.StartsWith("GR") Then
                                    stName = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & sid.Replace("'", "''") & "'", False)
                                End If
                                ' When the lookup returns "-1", the property id is left in the
                                ' template unchanged.
                                If Not stName = "-1" Then
                                    str = str.Replace(dr1("PROPERTYID").ToString, stName)
                                End If

                            ElseIf dr1("DATATYPE") <> "Date" Then
                                ' Non-date values are inserted after trimming surrounding spaces.
                                str = str.Replace(dr1("PROPERTYID").ToString, dr1("PROPERTYVALUE").ToString.Trim)
                            Else
                                If dr1("PROPERTYVALUE") IsNot Nothing Then
                                    ' Only the text before the first space is used, so a value
                                    ' holding a date and a time contributes just its date part.
                                    Dim strArrValue() As String = dr1("PROPERTYVALUE").ToString.Split(" "c)

                                    ' A template may ask for parts of a date property by writing
                                    ' the property id followed by ": DD", ": MMM", ": MM" or ":
                                    ' YYYY". An empty date part replaces the token with an empty
                                    ' string instead of being parsed.
                                    If str.Contains(dr1("PROPERTYID").ToString & ": DD") Then
                                        If Not strArrValue(0) = "" Then
                                            Dim dt As Date = Convert.ToDateTime(strArrValue(0))
                                            str = str.Replace(dr1("PROPERTYID").ToString & ": DD", dt.ToString("dd"))
                                        Else
                                            str = str.Replace(dr1("PROPERTYID").ToString & ": DD", strArrValue(0))
                                        End If
                                    End If
                                    ' ": MMM" must be handled before ": MM", because ": MM" is a
                                    ' prefix of ": MMM". With PROPERTYID P5 and the template "P5:
                                    ' MMM", the reverse order would replace "P5: MM" and leave a
                                    ' stray "M" after the two-digit month.
                                    If str.Contains(dr1("PROPERTYID").ToString & ": MMM") Then
                                        If Not strArrValue(0) = "" Then
                                            Dim dt As Date = Convert.ToDateTime(strArrValue(0))
                                            str = str.Replace(dr1("PROPERTYID").ToString & ": MMM", dt.ToString("MMM"))
                                        Else
                                            str = str.Replace(dr1("PROPERTYID").ToString & ": MMM", strArrValue(0))
                                        End If
                                    End If
                                    If str.Contains(dr1("PROPERTYID").ToString & ": MM") Then
                                        If Not strArrValue(0) = "" Then
                                            Dim dt As Date = Convert.ToDateTime(strArrValue(0))
                                            str = str.Replace(dr1("PROPERTYID").ToString & ": MM", dt.ToString("MM"))
                                        Else
                                            str = str.Replace(dr1("PROPERTYID").ToString & ": MM", strArrValue(0))
                                        End If
                                    End If
                                    If str.Contains(dr1("PROPERTYID").ToString & ": YYYY") Then
                                        If Not strArrValue(0) = "" Then
                                            Dim dt As Date = Convert.ToDateTime(strArrValue(0))
                                            str = str.Replace(dr1("PROPERTYID").ToString & ": YYYY", dt.ToString("yyyy"))
                                        Else
                                            str = str.Replace(dr1("PROPERTYID").ToString & ": YYYY", strArrValue(0))
                                        End If
                                    End If
                                    ' Any "id: Date" token, or otherwise any remaining bare id,
                                    ' gets the unformatted date text. This runs last, so the bare
                                    ' id is not replaced inside the part tokens handled above.
                                    If str.Contains(dr1("PROPERTYID").ToString & ": Date") Then
                                        str = str.Replace(dr1("PROPERTYID").ToString & ": Date", strArrValue(0))
                                    Else
                                        str = str.Replace(dr1("PROPERTYID").ToString, strArrValue(0))
                                    End If
                                End If
                            End If
                        Next


                        ' GetFileNameWithoutExtension turns a name such as report.pdf into report
                        ' for the <<FILENAME>> token.
                        If str.Contains("<<FILENAME>>") Then
                            str = str.Replace("<<FILENAME>>", IO.Path.GetFileNameWithoutExtension(strName))
                        End If
                        ' The remaining tokens are filled from the local clock at the time of the
                        ' call, using the current culture for names such as MMM, ddd and tt.
                        ' Because of the angle brackets, the tokens <<DD>> and <<DDMMYYYY>> do not
                        ' match each other.
                        If str.Contains("DDMMYYYY") Then
                            str = str.Replace("<<DDMMYYYY>>", Now.ToString("ddMMyyyy"))
                        End If
                        If str.Contains("MMDDYYYY") Then
                            str = str.Replace("<<MMDDYYYY>>", Now.ToString("MMddyyyy"))
                        End If
                        If str.Contains("<<YYYYMMDD>>") Then
                            str = str.Replace("<<YYYYMMDD>>", Now.ToString("yyyyMMdd"))
                        End If
                        If str.Contains("<<DD>>") Then
                            str = str.Replace("<<DD>>", Now.ToString("dd"))
                        End If
                        If str.Contains("<<DDD>>") Then
                            str = str.Replace("<<DDD>>", Now.ToString("ddd"))
                        End If
                        If str.Contains("<<MM>>") Then
                            str = str.Replace("<<MM>>", Now.ToString("MM"))
                        End If
                        If str.Contains("<<MMM>>") Then
                            str = str.Replace("<<MMM>>", Now.ToString("MMM"))
                        End If
                        If str.Contains("<<YY>>") Then
                            str = str.Replace("<<YY>>", Now.ToString("yy"))
                        End If
                        If str.Contains("<<YYYY>>") Then
                            str = str.Replace("<<YYYY>>", Now.ToString("yyyy"))
                        End If
                        ' "HH" is the 24-hour hour; "hh" with "tt" is the 12-hour hour and its
                        ' AM/PM marker.
                        If str.Contains("<<HHmmss>>") Then
                            str = str.Replace("<<HHmmss>>", Now.ToString("HHmmss"))
                        End If
                        If str.Contains("<<hhmmsstt>>") Then
                            str = str.Replace("<<hhmmsstt>>", Now.ToString("hhmmsstt"))
                        End If
                        If str.Contains("<<tt>>") Then
                            str = str.Replace("<<tt>>", Now.ToString("tt"))
                        End If
                        If str.Contains("<<hh>>") Then
                            str = str.Replace("<<hh>>", Now.ToString("hh"))
                        End If
                        If str.Contains("<<mm>>") Then
                            str = str.Replace("<<mm>>", Now.ToString("mm"))
                        End If
                        If str.Contains("<<ss>>") Then
                            str = str.Replace("<<ss>>", Now.ToString("ss"))
                        End If

                        If str.Contains("<<HH>>") Then
                            str = str.Replace("<<HH>>", Now.ToString("HH"))
                        End If
                    End If
                    ' The result is stored only when both the text and the document id are
                    ' non-empty, and only on the first FILEDETAILS row whose DOCID matches.
                    If Not str = "" And Not docid = "" Then
                        If dsFl_Prof.Tables("FILEDETAILS") IsNot Nothing Then
                            ' Single quotes are doubled so that the id stays a valid string
                            ' literal inside the DataTable filter expression.
                            Dim rowsf = dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & docid.Replace("'", "''") & "'")
                            If rowsf.Count > 0 Then
                                rowsf(0)("DESC") = str
                                Desc = str
                            End If
                        End If
                    End If
                End If
            End If
            Return str
        Catch ex As Exception
            ' Errors are logged, shown in a message box only when show_error is set, and turned
            ' into an empty result.
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Works the same way as SetMappedFileDesc, but it uses the FLNOTE mapping and writes to the
    ''' DOCNOTES column and Notes instead of DESC and Desc.
    ''' </summary>
    Public Function SetMappedDocNotes(ByVal docid As String, Optional ByVal stfilename As String = "", Optional ByVal dtprop_param As DataTable = Nothing) As String
        Dim str As String
        Dim strName As String
        Try
            str = ""
            If stfilename = "" Then
                strName = docid
            Else
                strName = stfilename
            End If

            If dtprop_param Is Nothing Then
                dtprop_param = dtProp
            End If

            If dtProfPropMap.Rows.Count > 0 Then
                If dtProfPropMap.Rows(0)("PROFILEID") = strProfId Then
                    ' Only the first FLNOTE row's FORMAT is used as the notes template.
                    Dim rows1 = dtProfPropMap.Select("MAPPEDTO='FLNOTE'")

                    If rows1.Count > 0 Then

                        str = rows1(0)("FORMAT").ToString
                        For Each dr1 As DataRow In dtprop_param.Rows
                            If dr1("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                                Dim stName = ""
                                Dim sid = dr1("PROPERTYVALUE").ToString
                                ' As in the description template, "0" stands for the current user
                                ' id.
                                If sid = "0" Then
                                    sid = strUserID
                                End If
                                If sid.StartsWith("UR") Then

                                    stName = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & sid.Replace("'", "''") & "'", False)
                                ElseIf sid.StartsWith("GR") Then
                                    stName = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & sid.Replace("'", "''") & "'", False)
                                End If
                                If Not stName = "-1" Then
                                    str = str.Replace(dr1("PROPERTYID").ToString, stName)
                                End If
                            Else
                                ' This nested check gives the same branching as the ElseIf in
                                ' SetMappedFileDesc: non-date values are trimmed and inserted, and
                                ' date values go through the part tokens.
                                If dr1("DATATYPE") <> "Date" Then
                                    str = str.Replace(dr1("PROPERTYID").ToString, dr1("PROPERTYVALUE").ToString.Trim)
                                Else
                                    If dr1("PROPERTYVALUE") IsNot Nothing Then
                                        Dim strArrValue() As String = dr1("PROPERTYVALUE").ToString.Split(" "c)

                                        If str.Contains(dr1("PROPERTYID").ToString & ": DD") Then
                                            If Not strArrValue(0) = "" Then
                                                Dim dt As Date = Convert.ToDateTime(strArrValue(0))
                                                str = str.Replace(dr1("PROPERTYID").ToString & ": DD", dt.ToString("dd"))
                                            Else
                                                str = str.Replace(dr1("PROPERTYID").ToString & ": DD", strArrValue(0))
                                            End If
                                        End If
                                        If str.Contains(dr1("PROPERTYID").ToString & ": MMM") Then
                                            If Not strArrValue(0) = "" Then
                                                Dim dt As Date = Convert.ToDateTime(strArrValue(0))
                                                str = str.Replace(dr1("PROPERTYID").ToString & ": MMM", dt.ToString("MMM"))
                                            Else
                                                str = str.Replace(dr1("PROPERTYID").ToString & ": MMM", strArrValue(0))
                                            End If
                                        End If
                                        ' Reached only after ": MMM" has been replaced, so that ":
                                        ' MM" cannot match the start of a three-letter month
                                        ' token.
                                        If str.Contains(dr1("PROPERTYID").ToString & ": MM") Then
                                            If Not strArrValue(0) = "" Then
                                                Dim dt As Date = Convert.ToDateTime(strArrValue(0))
                                                str = str.Replace(dr1("PROPERTYID").ToString & ": MM", dt.ToString("MM"))
                                            Else
                                                str = str.Replace(dr1("PROPERTYID").ToString & ": MM", strArrValue(0))
                                            End If
                                        End If
                                        If str.Contains(dr1("PROPERTYID").ToString & ": YYYY") Then
                                            If Not strArrValue(0) = "" Then
                                                Dim dt As Date = Convert.ToDateTime(strArrValue(0))
                                                str = str.Replace(dr1("PROPERTYID").ToString & ": YYYY", dt.ToString("yyyy"))
                                            Else
                                                str = str.Replace(dr1("PROPERTYID").ToString & ": YYYY", strArrValue(0))
                                            End If
                                        End If
                                        If str.Contains(dr1("PROPERTYID").ToString & ": Date") Then
                                            str = str.Replace(dr1("PROPERTYID").ToString & ": Date", strArrValue(0))
                                        Else
                                            str = str.Replace(dr1("PROPERTYID").ToString, strArrValue(0))
                                        End If
                                    End If
                                End If
                            End If
                        Next


                        ' The file name and clock tokens are filled exactly as for the
                        ' description.
                        If str.Contains("<<FILENAME>>") Then
                            str = str.Replace("<<FILENAME>>", IO.Path.GetFileNameWithoutExtension(strName))
                        End If
                        If str.Contains("DDMMYYYY") Then
                            str = str.Replace("<<DDMMYYYY>>", Now.ToString("ddMMyyyy"))
                        End If
                        If str.Contains("MMDDYYYY") Then
                            str = str.Replace("<<MMDDYYYY>>", Now.ToString("MMddyyyy"))
                        End If
                        If str.Contains("<<YYYYMMDD>>") Then
                            str = str.Replace("<<YYYYMMDD>>", Now.ToString("yyyyMMdd"))
                        End If
                        If str.Contains("<<DD>>") Then
                            str = str.Replace("<<DD>>", Now.ToString("dd"))
                        End If
                        If str.Contains("<<DDD>>") Then
                            str = str.Replace("<<DDD>>", Now.ToString("ddd"))
                        End If
                        If str.Contains("<<MM>>") Then
                            str = str.Replace("<<MM>>", Now.ToString("MM"))
                        End If
                        If str.Contains("<<MMM>>") Then
                            str = str.Replace("<<MMM>>", Now.ToString("MMM"))
                        End If
                        If str.Contains("<<YY>>") Then
                            str = str.Replace("<<YY>>", Now.ToString("yy"))
                        End If
                        If str.Contains("<<YYYY>>") Then
                            str = str.Replace("<<YYYY>>", Now.ToString("yyyy"))
                        End If
                        If str.Contains("<<HHmmss>>") Then
                            str = str.Replace("<<HHmmss>>", Now.ToString("HHmmss"))
                        End If
                        If str.Contains("<<hhmmsstt>>") Then
                            str = str.Replace("<<hhmmsstt>>", Now.ToString("hhmmsstt"))
                        End If
                        If str.Contains("<<tt>>") Then
                            str = str.Replace("<<tt>>", Now.ToString("tt"))
                        End If
                        If str.Contains("<<hh>>") Then
                            str = str.Replace("<<hh>>", Now.ToString("hh"))
                        End If
                        If str.Contains("<<mm>>") Then
                            str = str.Replace("<<mm>>", Now.ToString("mm"))
                        End If
                        If str.Contains("<<ss>>") Then
                            str = str.Replace("<<ss>>", Now.ToString("ss"))
                        End If

                        If str.Contains("<<HH>>") Then
                            str = str.Replace("<<HH>>", Now.ToString("HH"))
                        End If
                    End If
                    ' Both conditions are evaluated, and the notes are stored only when the text
                    ' and the document id are non-empty.
                    If Not str = "" And Not docid = "" Then
                        If dsFl_Prof.Tables("FILEDETAILS") IsNot Nothing Then
                            Dim rowsf = dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & docid.Replace("'", "''") & "'")
                            If rowsf.Count > 0 Then
                                rowsf(0)("DOCNOTES") = str
                                Notes = str
                            End If
                        End If
                    End If
                End If
            End If
            Return str
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            ' Like the description method, any error gives an empty string after logging.
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Returns False for every cabinet id; the argument is not read.
    ''' </summary>
    Public Function IsCabinetRestricted(ByVal CabinetID As String) As Boolean
        Try
            Return False
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the profile's BASLOC mapping as comma-separated text, or an empty string when there
    ''' is no mapping for the current profile or an error occurs.
    ''' </summary>
    Public Function SetMapped_BaseLocation(ByVal docid As String) As String
        Try
            Dim BasLocStr As String = ""
            If dtProfPropMap.Rows.Count > 0 Then
                If dtProfPropMap.Rows(0)("PROFILEID") = strProfId Then
                    Dim rows1 = dtProfPropMap.Select("MAPPEDTO='BASLOC'")
                    If rows1.Count > 0 Then
                        Dim pathId As String = ""

                        ' When FORMAT holds a backslash path, only its last segment is passed to
                        ' GetPath.
                        If rows1(0)("FORMAT").ToString.Contains("\") Then

                            pathId = GetPath(IO.Path.GetFileName(rows1(0)("FORMAT").ToString), "N")

                        Else
                            pathId = GetPath(rows1(0)("FORMAT").ToString, "N")

                        End If

                        ' If GetPath's result contains "FALSE", the raw FORMAT and FORMATNAME are
                        ' joined with a comma instead.
                        If (pathId.Contains("FALSE")) Then
                            BasLocStr = rows1(0)("FORMAT").ToString & "," & rows1(0)("FORMATNAME").ToString
                        Else

                            ' Otherwise every ">" in the returned path becomes a comma, so "A>B>C"
                            ' turns into "A,B,C".
                            BasLocStr = pathId.Replace(">", ",")
                        End If
                    End If
                End If
            End If
            Return BasLocStr
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Asks the database function ISFILEFOLDEREXIST and treats only the exact result "T" as
    ''' existing.
    ''' </summary>
    Public Function IsFileFolderExist(ByVal strFileID As String) As Boolean
        Try
            If ObjDB.cmdExecuteScalar("SELECT DBO.ISFILEFOLDEREXIST('" & strFileID.Replace("'", "''") & "')", False) = "T" Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
            ' Unlike the other helpers here, errors are rethrown after logging, so callers must
            ' handle them.
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Reports whether the current user holds an application-level right. Administrators always
    ''' pass, and the others are decided by the APPLICATIONRIGHT stored procedure.
    ''' </summary>
    Public Function Applicationright(ByVal AR As APPRIGHT) As Boolean

        Dim arrPara As ArrayList
        Dim arrValues As ArrayList
        Try
            ' Administrators skip the database call entirely.
            If ISADMIN = True Then
                Return True
            End If
            Dim rights As Integer
            ' Each enum member maps to the numeric flag the procedure expects, from 1 for
            ' CREATECABINETS through 11 for CREATEFORM. A value outside these cases leaves the
            ' flag at 0.
            Select Case AR
                Case APPRIGHT.CREATECABINETS

                    rights = 1

                Case APPRIGHT.CREATESECTIONS

                    rights = 2

                Case APPRIGHT.CREATEPROFILEPROPERTY

                    rights = 3

                Case APPRIGHT.SETAUDITSETTINGS

                    rights = 4

                Case APPRIGHT.QUERYAUDITTRAIL

                    rights = 5

                Case APPRIGHT.CUSTOMIZEFLAGS_ICONS

                    rights = 6

                Case APPRIGHT.SETTEMPLATE

                    rights = 7

                Case APPRIGHT.EMPTYRECYCLEBIN

                    rights = 8

                Case APPRIGHT.CREATEPUBLICLINKS

                    rights = 9
                Case APPRIGHT.CREATEWORKFLOW

                    rights = 10

                Case APPRIGHT.CREATEFORM

                    rights = 11

            End Select

            ' Parameter names and values are added in matching order, so the procedure receives
            ' UID paired with the user id and RIGHTFLAG paired with the flag.
            arrPara = New ArrayList
            arrValues = New ArrayList

            arrPara.Add("UID")
            arrValues.Add(strUserID)
            arrPara.Add("RIGHTFLAG")
            arrValues.Add(rights)

            ' Any non-zero scalar means the right is granted, and zero means it is denied.
            If CInt(ObjDB.storeProcedureScalar("APPLICATIONRIGHT", arrPara, arrValues, Nothing, Nothing, Nothing, Nothing)) <> 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' After an error, the function reaches its end without a Return, so it yields False.
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        Finally
            ' Both lists are cleared on every path, including the early Return for administrators.
            arrPara = Nothing
            arrValues = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the text of IDFROMPATH for the given path. CheckRights treats "-1" as not found, and
    ''' on an error the function returns Nothing.
    ''' </summary>
    Public Function IsFileFolderExistByPath(ByVal strFileID As String) As String
        Try
            ' Quotes in the path are doubled to keep the SQL string literal intact.
            IsFileFolderExistByPath = ObjDB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" & strFileID.Replace("'", "''") & "')", False).ToString
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try


    End Function

    ''' <summary>
    ''' Sets HASRIGHTS on every FILEDETAILS row with a dynamic path. Each row's path is built from
    ''' the BASLOC FORMATNAME plus its DYNPATH, and rows without BLNDYNPATH, or any row when there
    ''' is no BASLOC mapping, are left unchanged.
    ''' </summary>
    Public Sub CheckRights_All()
        Try
            Dim ht As New Hashtable
            ' The Hashtable caches one result per distinct path within this call, so rows that
            ' share a path trigger only one CheckRights lookup.
            For Each dr As DataRow In dsFl_Prof.Tables("FILEDETAILS").Rows
                Dim strCheck As String = ""
                If dr("BLNDYNPATH") = True Then
                    Dim rows1 = dtProfPropMap.Select("MAPPEDTO='BASLOC'")
                    If rows1.Count > 0 Then
                        ' A null or empty DYNPATH means the row is checked against the base
                        ' location itself.
                        If Not (dr("DYNPATH") Is DBNull.Value) AndAlso dr("DYNPATH") <> "" Then

                            strCheck = rows1(0)("FORMATNAME").ToString & "\" & dr("DYNPATH")
                        Else
                            strCheck = rows1(0)("FORMATNAME").ToString
                        End If
                        ' The first row with a given path computes the right and caches it, and
                        ' later rows copy the cached value.
                        If Not ht.ContainsKey(strCheck) Then
                            If (CheckRights(strCheck)) Then
                                dr("HASRIGHTS") = True
                                ht.Add(strCheck, True)
                            Else
                                dr("HASRIGHTS") = False
                                ht.Add(strCheck, False)
                            End If
                        Else
                            dr("HASRIGHTS") = ht(strCheck)
                        End If
                    End If
                End If

            Next


        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Returns whether the current user may create new files at a backslash path. The check walks
    ''' up to the nearest existing ancestor, and an error yields False.
    ''' </summary>
    Private Function CheckRights(ByVal str As String) As Boolean
        Try
            Dim path_Id As String
            If str.Contains("\") Then
                ' The full path is resolved first; "-1" means no file or folder matches it.
                path_Id = IsFileFolderExistByPath(str)

                If Not CStr(path_Id) = "-1" Then
                    ' The NEWFILE right is checked against the last segment of the returned id, as
                    ' produced by IO.Path.GetFileName.
                    If (FileFolderRight(IO.Path.GetFileName(path_Id), ProfileProperty.RIGHTS.NEWFILE, strUserID)) Then
                        Return True
                    Else : Return False
                    End If
                Else
                    ' A missing folder is checked against its parent, so "Cab\A\B" falls back to
                    ' "Cab\A" and then to "Cab" until a path resolves.
                    Return CheckRights(str.Substring(0, str.LastIndexOf("\")))
                End If
            Else
                path_Id = IsFileFolderExistByPath(str)
                ' At the top level, an existing cabinet is checked for the NEWFILE right; a
                ' cabinet that does not exist needs the CREATECABINETS application right instead.
                If Not CStr(path_Id) = "-1" Then
                    If (FileFolderRight(path_Id, ProfileProperty.RIGHTS.NEWFILE, strUserID)) Then
                        Return True
                    Else : Return False
                    End If
                Else
                    'If cabinet not exist
                    If (Applicationright(ProfileProperty.APPRIGHT.CREATECABINETS)) Then
                        Return True
                    Else : Return False
                    End If

                End If
            End If


        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function
End Class
