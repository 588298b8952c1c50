' Builds profile-driven text for documents and answers yes/no questions about files, folders and
' profiles from the database. SetMapped_DynamicLocation takes the DYNLOC format from dtProfPropMap
' and fills it with property values, user or group names and the current date and time. It cleans
' each value with SanitizeFolderName. EVALUATE_DYNAMIC_INDEX produces one dynamic property value
' from its tag and datatype. The other methods send queries through ObjDB to report checkout
' state, whether a profile maps BASLOC or FLNAME, and access rights. Errors go to WriteLog and,
' when show_error is set, to a message box.
Imports DBOperation
Imports GalbeRio
Partial Class ProfileProperty
    Inherits UserControl
    ''' <summary>
    ''' Starts from the FORMAT text of the DYNLOC mapping and replaces each PROPERTYID found in it
    ''' with that property's value, then replaces the &lt;&lt;...&gt;&gt; file name and clock
    ''' tokens. Replacement is plain ordinal String.Replace, so every occurrence of a matching
    ''' substring changes.
    ''' </summary>
    Public Function SetMapped_DynamicLocation(ByVal docid As String, Optional ByVal stfilename As String = "", Optional ByVal dtprop_param As System.Data.DataTable = Nothing) As String
        Dim sourl As String
        Try
            sourl = ""
            Dim str As String
            ' The <<FILENAME>> token is later filled from this value, so a given file name takes
            ' precedence over the document ID.
            If stfilename = "" Then
                str = docid
            Else
                str = stfilename
            End If
            ' Without a caller-supplied table the form's dtProp supplies the property rows.
            If dtprop_param Is Nothing Then
                dtprop_param = dtProp
            End If
            If dtProfPropMap.Rows.Count > 0 Then
                ' Only the first DYNLOC row's FORMAT is used. With no DYNLOC row, or an empty
                ' mapping table, the method returns an empty string.
                Dim foundDYNLOCMapping() As DataRow = dtProfPropMap.Select("MAPPEDTO='DYNLOC'")
                If foundDYNLOCMapping.Count>0 Then
                    sourl = foundDYNLOCMapping(0)("FORMAT").ToString()
                    Dim foundrows() As DataRow
                    ' The presence of a FILEDETAILS table selects the update path, where the
                    ' PROPERTIES rows of this DOCID are used; the quote doubling keeps an ID
                    ' containing ' valid inside the filter expression.
                    If dsFl_Prof.Tables("FILEDETAILS") IsNot Nothing Then '/// For Properties Update
                        foundrows = dsFl_Prof.Tables("PROPERTIES").Select("DOCID ='" & docid.Replace("'", "''") & "'")
                        If foundrows.Count=0 Then
                            ' When the dataset holds no properties for this DOCID, every row of
                            ' the fallback table is used instead.
                            foundrows = dtprop_param.Select 
                        End If
                    Else '/// For New File Upload 
                        foundrows = dtprop_param.Select 
                    End If
                    If foundrows.Count>0 Then
                        For Each drProp As DataRow In foundrows
                            ' This test ignores case, while the Date test below matches only the
                            ' exact text Date.
                            If drProp("DATATYPE").ToString.ToUpper() = "USERGROUP" Then
                                Dim strGroupName As String = ""
                                Dim strpropValue As String = drProp("PROPERTYVALUE").ToString()
                                ' A stored value of 0 is read as the current user, so it is looked
                                ' up by strUserID.
                                If strpropValue = "0" Then
                                    strpropValue = strUserID
                                End If
                                ' The ID prefix picks the lookup table: UR reads a user's full
                                ' name and GR a group's name. Any other value leaves strGroupName
                                ' empty, so the token is replaced with nothing.
                                If strpropValue.StartsWith("UR") Then
                                    strGroupName = ObjDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & strpropValue.Replace("'", "''") & "'", False)
                                ElseIf strpropValue.StartsWith("GR") Then
                                    strGroupName = ObjDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & strpropValue.Replace("'", "''") & "'", False)
                                End If
                                ' A lookup result of -1 leaves the PROPERTYID token untouched in
                                ' the format.
                                If strGroupName <> "-1" Then
                                    SanitizeFolderName(strGroupName)
                                    sourl = sourl.Replace(drProp("PROPERTYID").ToString(), strGroupName.Trim())
                                
                                End If
                               Else if drProp("DATATYPE")<> "Date" Then

                                ' Covers every datatype other than USERGROUP and the exact text
                                ' Date.
                                Dim strpropValue As String = drProp("PROPERTYVALUE").ToString().Trim()

                                If strpropValue <> "" Then
                                    SanitizeFolderName(strpropValue)
                                End If
                                ' Runs even for an empty value, so a blank property removes its
                                ' token from the location.
                                sourl = sourl.Replace(drProp("PROPERTYID").ToString(), strpropValue) 
                             Else if drProp("PROPERTYVALUE") IsNot Nothing Then
                                Dim arraDate() As String
                                ' Only the part before the first space is kept, so a value holding
                                ' a date and a time uses just the date.
                                arraDate = drProp("PROPERTYVALUE").ToString.Split(New [Char]() {" "c})
                                If sourl.Contains(drProp("PROPERTYID").ToString() & ": DD") Then '/// DD day
                                    If arraDate(0) <> "" Then
                                        ' Convert.ToDateTime parses with the current culture. Text
                                        ' it cannot parse raises an exception, and the whole
                                        ' method then returns an empty string.
                                        Dim dtdate As Date = Convert.ToDateTime(arraDate(0))
                                        sourl = sourl.Replace(drProp("PROPERTYID").ToString() & ": DD", dtdate.ToString("dd"))
                                    Else
                                        ' With an empty date part this branch replaces the token
                                        ' with an empty string, dropping it from the location.
                                        Dim stvalue As String = arraDate(0).Trim()
                                        SanitizeFolderName(stvalue)
                                        sourl = sourl.Replace(drProp("PROPERTYID").ToString() & ": DD", stvalue.Trim())
                                    End If

                                End If
                                ' ": MMM" must be handled before ": MM", because ": MM" is a
                                ' prefix of it. For month 3, running MM first would turn "P1: MMM"
                                ' into "03M".
                                If sourl.Contains(drProp("PROPERTYID").ToString() & ": MMM") Then '/// MMM Month
                                    If arraDate(0) <> "" Then

                                        Dim dtdate As Date = Convert.ToDateTime(arraDate(0))
                                        sourl = sourl.Replace(drProp("PROPERTYID").ToString() & ": MMM", dtdate.ToString("MMM"))
                                    Else
                                        Dim stvalue As String = arraDate(0).Trim()
                                        SanitizeFolderName(stvalue)
                                        sourl = sourl.Replace(drProp("PROPERTYID").ToString() & ": MMM", stvalue.Trim())
                                    End If

                                End If
                                If sourl.Contains(drProp("PROPERTYID").ToString() & ": MM") Then '/// MM numeric 
                                    If arraDate(0) <> "" Then
                                        Dim dtdate As Date = Convert.ToDateTime(arraDate(0))
                                        sourl = sourl.Replace(drProp("PROPERTYID").ToString() & ": MM", dtdate.ToString("MM"))
                                    Else
                                        Dim stvalue As String = arraDate(0).Trim()
                                        SanitizeFolderName(stvalue)
                                        sourl = sourl.Replace(drProp("PROPERTYID").ToString() & ": MM", stvalue.Trim())
                                    End If
                                End If
                                ' The format token is upper-case YYYY, but the .NET pattern passed
                                ' to ToString must be lower-case yyyy for the year.
                                If sourl.Contains(drProp("PROPERTYID").ToString() & ": YYYY") Then
                                    If arraDate(0) <> "" Then
                                        Dim dtdate As Date = Convert.ToDateTime(arraDate(0))
                                        sourl = sourl.Replace(drProp("PROPERTYID").ToString() & ": YYYY", dtdate.ToString("yyyy"))
                                    Else
                                        Dim stvalue As String = arraDate(0).Trim()
                                        SanitizeFolderName(stvalue)
                                        sourl = sourl.Replace(drProp("PROPERTYID").ToString() & ": YYYY", stvalue.Trim())
                                    End If
                                End If
                                ' ": Date" inserts the raw date part. Without it, any bare
                                ' PROPERTYID still left after the suffix replacements above gets
                                ' the raw date part.
                                If sourl.Contains(drProp("PROPERTYID").ToString() & ": Date") Then
                                    Dim stvalue As String = arraDate(0).Trim()
                                    SanitizeFolderName(stvalue)
                                    sourl = sourl.Replace(drProp("PROPERTYID").ToString() & ": Date", stvalue.Trim())
                                Else
                                    Dim stvalue As String = arraDate(0).Trim()
                                    SanitizeFolderName(stvalue)
                                    sourl = sourl.Replace(drProp("PROPERTYID").ToString(), stvalue.Trim())
                                End If
                           
                                End If
                        Next
                    End If
                    If sourl.Contains("<<FILENAME>>") Then '/// file name 
                        ' Only the name without extension is inserted, so "report.pdf" gives
                        ' "report".
                        sourl = sourl.Replace("<<FILENAME>>", System.IO.Path.GetFileNameWithoutExtension(str))
                    End If
                    If sourl.Contains("DDMMYYYY") Then
                        sourl = sourl.Replace("<<DDMMYYYY>>", Now.ToString("ddMMyyyy"))
                    End If
                    If sourl.Contains("MMDDYYYY") Then
                        sourl = sourl.Replace("<<MMDDYYYY>>", Now.ToString("MMddyyyy"))
                    End If
                    If sourl.Contains("<<YYYYMMDD>>") Then
                        sourl = sourl.Replace("<<YYYYMMDD>>", Now.ToString("yyyyMMdd"))
                    End If
                    ' Each token keeps its brackets, so "<<DD>>" never matches inside "<<DDD>>"
                    ' and the order of these replacements does not change the result.
                    If sourl.Contains("<<DD>>") Then '/// DD day 
                        sourl = sourl.Replace("<<DD>>", Now.ToString("dd"))
                    End If
                    If sourl.Contains("<<DDD>>") Then '/// DDD day 
                        sourl = sourl.Replace("<<DDD>>", Now.ToString("ddd"))
                    End If
                    If sourl.Contains("<<MM>>") Then '/// MM Month
                        sourl = sourl.Replace("<<MM>>", Now.ToString("MM"))
                    End If
                    If sourl.Contains("<<MMM>>") Then '/// MMM Month
                        sourl = sourl.Replace("<<MMM>>", Now.ToString("MMM"))
                    End If
                    If sourl.Contains("<<YY>>") Then '/// YY Year
                        sourl = sourl.Replace("<<YY>>", Now.ToString("yy"))
                    End If
                    If sourl.Contains("<<YYYY>>") Then
                        sourl = sourl.Replace("<<YYYY>>", Now.ToString("yyyy"))
                    End If
                    If sourl.Contains("<<HHmmss>>") Then
                        sourl = sourl.Replace("<<HHmmss>>", Now.ToString("HHmmss"))
                    End If
                    ' Replace is case-sensitive, so <<hh>> (12-hour) and <<HH>> (24-hour) stay
                    ' distinct, as do <<mm>> minutes and <<MM>> month.
                    If sourl.Contains("<<hhmmsstt>>") Then
                        sourl = sourl.Replace("<<hhmmsstt>>", Now.ToString("hhmmsstt"))
                    End If
                    If sourl.Contains("<<tt>>") Then '/// for AM/PM
                        sourl = sourl.Replace("<<tt>>", Now.ToString("tt"))
                    End If
                    If sourl.Contains("<<hh>>") Then
                        sourl = sourl.Replace("<<hh>>", Now.ToString("hh"))
                    End If
                    If sourl.Contains("<<mm>>") Then
                        sourl = sourl.Replace("<<mm>>", Now.ToString("mm"))
                    End If
                    If sourl.Contains("<<ss>>") Then
                        sourl = sourl.Replace("<<ss>>", Now.ToString("ss"))
                    End If
                    If sourl.Contains("<<HH>>") Then
                        sourl = sourl.Replace("<<HH>>", Now.ToString("HH"))
                    End If
                    
                End If
            End If
            ' An empty string here means no DYNLOC mapping was found; the catch below returns the
            ' same value on failure.
            Return sourl
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Works through the ByRef argument; callers ignore the return value. It strips every character
    ''' .NET reports as invalid in a path or file name. On Windows this includes / and \, so "A/B"
    ''' becomes "AB" and a value cannot add a folder level.
    ''' </summary>
    Private Function SanitizeFolderName(ByRef strval As String)  
    Try
            ' An empty value is left as is, which lets empty tokens be removed upstream.
            If strval <> "" Then
                For Each badChar As Char In System.IO.Path.GetInvalidPathChars
                    strval = strval.Replace(badChar, "")
                Next
                For Each badChar As Char In System.IO.Path.GetInvalidFileNameChars
                    strval = strval.Replace(badChar, "")
                Next
                Checkstring(strval, "/\:*?|<>""")
            End If        

    Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
            Return ""
    End Try
    End Function
    ''' <summary>
    ''' Text tags get user and clock tokens replaced. Numeric and Date tags are ♠-separated
    ''' instructions that are computed. Any datatype or tag shape not matched below ends without a
    ''' Return, so the caller receives Nothing.
    ''' </summary>
    Public Function EVALUATE_DYNAMIC_INDEX(ByVal STRDYNAMIC_TAG As String, ByVal STRDATATYPE As String) As String
        Try
            If STRDATATYPE.Trim() = "Text" Then
                Dim strprvalu As String = STRDYNAMIC_TAG
                ' The token texts come from the project resources and the values from the
                ' logged-in user fields strusername, struseremail and struserfullname.
                If strprvalu.Contains(My.Resources.Dynamic_username) Then '''FOR USERNAME DYNAMIC PROPERTY.
                    strprvalu = strprvalu.Replace(My.Resources.Dynamic_username, strusername)
                End If
                If strprvalu.Contains(My.Resources.Dynamic_Emaild) Then '''FOR Emailid DYNAMIC PROPERTY.
                    strprvalu = strprvalu.Replace(My.Resources.Dynamic_Emaild, struseremail)
                End If
                If strprvalu.Contains(My.Resources.Dynamic_UserFullName) Then '''FOR UserFullName DYNAMIC PROPERTY.
                    strprvalu = strprvalu.Replace(My.Resources.Dynamic_UserFullName, struserfullname)
                End If
                ' These checks run in order, so if one resource token's text contained another's,
                ' the earlier replacement would consume it; keep that in mind when adding tokens.
                If strprvalu.Contains(My.Resources.DateFormat_DD) Then '''ADDED FOR DAY DYNAMIC PROPERTY
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_DD, Now.ToString("dd"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_YY) Then
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_YY, Now.ToString("yy"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_DDD) Then '''ADDED FOR DAY DYNAMIC PROPERTY
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_DDD, Now.ToString("ddd"))
                End If 'FOR DD-MM-YYYY DYNAMIC PROPERTY.
                If strprvalu.Contains(My.Resources.DateFormat_DDMMYYYY) Then
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_DDMMYYYY, Now.ToString("ddMMyyyy"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_MMDDYYYY) Then
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_MMDDYYYY, Now.ToString("MMddyyyy"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_YYYYMMDD) Then  ''' YYYY-MM-DD for Dynamic Properties
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_YYYYMMDD, Now.ToString("yyyyMMdd"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_MM) Then '''ADDED FOR MONTH DYNAMIC PROPERTY
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_MM, Now.ToString("MM"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_MMM) Then
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_MMM, Now.ToString("MMM"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_YYYY) Then '''ADDED FOR YEAR DYNAMIC PROPERTY
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_YYYY, Now.ToString("yyyy"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_HHmmss) Then  ''' Dynamics Time Value
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_HHmmss, Now.ToString("HHmmss"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_hhmmsstt) Then  ''' Dynamics Time Value
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_hhmmsstt, Now.ToString("hhmmsstt"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_HH) Then  ''' Dynamics Time Value
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_HH, Now.ToString("HH"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_hh1) Then  ''' Dynamics Time Value
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_hh1, Now.ToString("hh"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_ss) Then  ''' Dynamics Time Value
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_ss, Now.ToString("ss"))
                End If
                If strprvalu.Contains(My.Resources.DateFormat_tt) Then  ''' Dynamics Time Value
                    strprvalu = strprvalu.Replace(My.Resources.DateFormat_tt, Now.ToString("tt"))
                End If
                Return strprvalu
            ElseIf STRDATATYPE.Trim() = "Numeric" Then
                Dim arFromToData() As String
                ' Needs exactly four parts. The first part is not read, the second is the operator
                ' code, and the third and fourth are operands parsed with CDbl in the current
                ' culture. "x♠0♠5♠12" gives "7".
                arFromToData = STRDYNAMIC_TAG.Split(New [Char]() {"♠"c})
                If arFromToData.Count = 4 Then
                    Dim dblFrom As Double = CDbl(arFromToData(2))
                    Dim dblTo As Double = CDbl(arFromToData(3))
                    ' Code 0 subtracts the third part from the fourth and code 1 adds them. Any
                    ' other code returns Nothing.
                    If arFromToData(1) = "0" Then
                        Return CStr(dblTo - dblFrom)
                    ElseIf arFromToData(1) = "1" Then
                        Return CStr(dblTo + dblFrom)
                    End If
                End If
            ElseIf STRDATATYPE.Trim() = "Date" Then
                Dim arFromToDate() As String
                arFromToDate = STRDYNAMIC_TAG.Split(New [Char]() {"♠"c})
                ' Needs exactly two parts: a direction code and a day count, counted from today's
                ' date with the time dropped.
                If arFromToDate.Count = 2 Then
                    Dim datecount As Double = CDbl(arFromToDate(1))
                    If arFromToDate(0) = "0" Then
                        ' Code 0 counts backwards, so "0♠7" means seven days before today and
                        ' "1♠7" seven days after.
                        datecount = -1 * datecount
                        Dim dtDate As Date = Now.Date.AddDays(datecount)
                        ' The short date text is passed through ModMain.String_to_Date before
                        ' being returned.
                        Return ModMain.String_to_Date(dtDate.ToShortDateString())
                    ElseIf arFromToDate(0) = "1" Then
                        Dim dtDate As Date = Now.Date.AddDays(datecount)
                        Return ModMain.String_to_Date(dtDate.ToShortDateString())
                    End If
                End If
            End If

        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' The first two characters choose the table: FD is looked up in FOLDERSTRUCTURE and FL in
    ''' CONTAINER. Any other prefix reaches the end without a Return and so yields False.
    ''' </summary>
    Public Function IsCheckOut(ByVal strObjectID As String) As Boolean
        Try
            ' An ID shorter than two characters makes Substring throw; like every error here, it
            ' is logged and rethrown.
            If strObjectID.Substring(0, 2) = "FD" Then
                ' CBool of the string accepts both True/False text and numbers, so a flag stored
                ' as 1 counts as checked out.
                If CBool(CStr(ObjDB.cmdExecuteScalar("SELECT CHECKOUTFLG FROM FOLDERSTRUCTURE WHERE FOLDERID='" & strObjectID.Replace("'", "''") & "'", False))) Then
                    Return True
                End If
                Return False
            ElseIf strObjectID.Substring(0, 2) = "FL" Then
                ' A FL ID exactly 15 characters long is reported as not checked out without
                ' querying the database.
                If strObjectID.Length = 15 Then
                    Return False
                End If
                If CBool(CStr(ObjDB.cmdExecuteScalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID='" & strObjectID.Replace("'", "''") & "'", False))) Then
                    Return True
                End If
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Counts BASLOC mappings on the profile of a file (FL), of a folder (FD), or of a profile ID
    ''' given directly (PF). The prefix test ignores case. The result is True only when the count is
    ''' positive.
    ''' </summary>
    Public Function IsAutoFillingApplied(ByVal filefolderprofid As String) As Boolean
        Try
            Dim intCount As Integer = 0
            If filefolderprofid.ToUpperInvariant().StartsWith("FL") Then
                ' The inner query resolves the file's profile from CONTAINER.PROFID before
                ' counting.
                intCount = CInt(ObjDB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILEPROPMAPPING WHERE PROFILEID=( SELECT PROFID FROM CONTAINER WHERE FILEID='" & filefolderprofid.Replace("'", "''") & "') AND MAPPEDTO='BASLOC'", False))
            ElseIf filefolderprofid.ToUpperInvariant().StartsWith("FD") Then
                intCount = CInt(ObjDB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILEPROPMAPPING WHERE PROFILEID=( SELECT PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & filefolderprofid.Replace("'", "''") & "') AND MAPPEDTO='BASLOC'", False))
            ElseIf filefolderprofid.ToUpperInvariant().StartsWith("PF") Then
                intCount = CInt(ObjDB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILEPROPMAPPING WHERE PROFILEID='" & filefolderprofid.Replace("'", "''") & "' AND MAPPEDTO='BASLOC'", False))
            Else
                ' An unknown prefix gets a negative count, so the check below returns False
                ' without a query.
                intCount = -99
            End If
            If intCount <= 0 Then
                Return False
            End If
            If intCount > 0 Then
                Return True
            End If
        Catch ex As Exception
            ' Errors are logged but not rethrown, so the function ends without a Return and yields
            ' False.
            WriteLog(ex.ToString())
            If show_error = True Then MessageBox.Show(ex.ToString())
        End Try
    End Function
    ''' <summary>
    ''' Uses the same ID-prefix routing as IsAutoFillingApplied but counts FLNAME mappings, and
    ''' likewise yields False on an unknown prefix or an error.
    ''' </summary>
    Public Function IsAutoNamingApplied(ByVal filefolderid As String) As Boolean
        Try
            Dim intCount As Integer = 0
            If filefolderid.ToUpperInvariant().StartsWith("FL") Then
                intCount = CInt(ObjDB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILEPROPMAPPING WHERE PROFILEID=( SELECT PROFID FROM CONTAINER WHERE FILEID='" & filefolderid.Replace("'", "''") & "') AND MAPPEDTO='FLNAME'", False))
            ElseIf filefolderid.ToUpperInvariant().StartsWith("FD") Then
                intCount = CInt(ObjDB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILEPROPMAPPING WHERE PROFILEID=( SELECT PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & filefolderid.Replace("'", "''") & "') AND MAPPEDTO='FLNAME'", False))
            ElseIf filefolderid.ToUpperInvariant().StartsWith("PF") Then
                intCount = CInt(ObjDB.cmdExecuteScalar("SELECT COUNT(*) FROM PROFILEPROPMAPPING WHERE PROFILEID='" & filefolderid.Replace("'", "''") & "' AND MAPPEDTO='FLNAME'", False))
            Else
                intCount = -99
            End If
            If intCount <= 0 Then
                Return False
            End If
            If intCount > 0 Then
                Return True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error = True Then MessageBox.Show(ex.ToString())
        End Try
    End Function
    ''' <summary>
    ''' Grants immediately to members of group GR0001 or, when no user is passed, to an admin
    ''' session. Otherwise the FILEFOLDERRIGHT stored procedure decides for the current or given
    ''' user.
    ''' </summary>
    Public Function FileFolderRight(ByVal fid As String, ByVal FR As RIGHTS, Optional ByVal UID As String = Nothing) As Boolean
        Dim intRightID As Integer
        Dim arParamNames As New ArrayList
        Dim arParamValues As New ArrayList
        Try
            If UID IsNot Nothing Then
                ' When UID is passed, only its GR0001 membership can short-circuit; ISADMIN is
                ' checked only for the current user.
                If ObjDB.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE GROUPID='GR0001' AND USERID='" & UID.Replace("'", "''") & "'", False).ToString() = UID.ToString() Then
                    Return True
                End If
            ElseIf ISADMIN Then
                Return True
            End If
            ' Maps each RIGHTS value to a right ID from 1 to 12. A value not listed leaves
            ' intRightID at 0, and 0 is still sent to the procedure.
            Select Case FR
                Case RIGHTS.LIST
                    intRightID = 1
                Case RIGHTS.PREVIEW
                    intRightID = 2
                Case RIGHTS.READ
                    intRightID = 3
                Case RIGHTS.NEWFILE
                    intRightID = 4
                Case RIGHTS.CREATEVERSION
                    intRightID = 5
                Case RIGHTS.UNDOCHECKOUT
                    intRightID = 6
                Case RIGHTS.OVERWRITEANDDELETE
                    intRightID = 7
                Case RIGHTS.CHANGESECURITY
                    intRightID = 8
                Case RIGHTS.CHANGEOWNER
                    intRightID = 9
                Case RIGHTS.NEWFOLDER
                    intRightID = 10
                Case RIGHTS.EXPORT
                    intRightID = 11
                Case RIGHTS.SETAVAILABLEPROFILE
                    intRightID = 12
            End Select
            ' Names and values are parallel lists, so each Add pair must stay in the same order.
            arParamNames = New ArrayList
            arParamValues = New ArrayList
            arParamNames.Add("FLFDID")
            arParamValues.Add(fid)
            arParamNames.Add("UID")
            If UID Is Nothing Then
                arParamValues.Add(strUserID)
            Else
                arParamValues.Add(UID)
            End If
            ' SETEMPID is always passed as a database null.
            arParamNames.Add("SETEMPID")
            arParamValues.Add(DBNull.Value)
            arParamNames.Add("RIGHTID")
            arParamValues.Add(intRightID)
            ' Any nonzero scalar from the procedure counts as the right being granted.
            If CInt(ObjDB.storeProcedureScalar("FILEFOLDERRIGHT", arParamNames, arParamValues, Nothing, Nothing, Nothing, Nothing)) <> 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error = True Then MessageBox.Show(ex.ToString())
            ' Unlike the auto-fill and auto-naming checks, a failure is logged and then rethrown
            ' to the caller.
            Throw ex
        End Try
    End Function
End Class
