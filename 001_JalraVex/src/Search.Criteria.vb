' Turns the search criteria into two INSERT ... SELECT statements, one over CONTAINER for files
' and one over FOLDERSTRUCTURE for folders. CheckConditionAndSetQueryFromDB first builds an OR
' group of LIKE tests on the chosen text fields, using LikeOn. It then may add a CONTAINS test on
' document content and appends AND filters for dates, size, flag, checkout, owner, folder and
' profile. Those filters come from Lit, DateTest, DateOp and ProfileCondition. The results go into
' class fields: strSearchFileText, strSearchFolderQuery, strContentSearchQuery, strsqlFilequery
' and strsqlFldrquery. An empty statement means that kind of item is not searched.
Imports GalbeRio.ModMain

''' <summary>
''' The ISearch criteria and the query text that SetSearchQueryFromDB hands to ADVANCESEARCH. The
''' procedure runs STRSEARCH as an INSERT into #MYTABLESEARCH, so the values the user typed go into
''' that text as N'...' literals with quotes doubled, as the LIKE patterns do.
''' </summary>
Partial Public Class Search

    Public Enum SearchConditional
        ANYWORD = 0
        ALLWORDS = 1
        CONT = 2
    End Enum

    Public Enum eSearchType As Short
        ALL = 0
        FILES = 1
        FOLDERS = 2
    End Enum

#Region "ISearch"
    Public Property SSNO As String Implements ISearch.SSNO
    Public Property SSNAME As String Implements ISearch.SSNAME
    Public Property CONDFLG As String Implements ISearch.CONDFLG
    ''' <summary>
    ''' The S... flags choose the text fields searched. The builder tests each for exactly "Y", so
    ''' any other value, the "N" default included, leaves that field out.
    ''' </summary>
    Public Property SFNAME As String = "N" Implements ISearch.SFNAME
    Public Property SDESC As String = "N" Implements ISearch.SDESC
    Public Property SCONT As String = "N" Implements ISearch.SCONT
    Public Property SVERSION As String = "N" Implements ISearch.SVERSION
    Public Property SPATH As String = "" Implements ISearch.SPATH
    Public Property FILECREATED As String = "" Implements ISearch.FILECREATED
    Public Property CHECKEDBY As String = "" Implements ISearch.CHECKEDBY
    Public Property FROM_DT As String = "" Implements ISearch.FROM_DT
    Public Property THROUGH_DT As String = "" Implements ISearch.THROUGH_DT
    Public Property FILEMODE As String = "" Implements ISearch.FILEMODE
    ''' <summary>
    ''' When above zero, limits items to the last DAYS days, but only when no PS_ created or
    ''' modified criteria are given.
    ''' </summary>
    Public Property DAYS As Integer Implements ISearch.DAYS
    Public Property SIZEMODE As String = "" Implements ISearch.SIZEMODE
    Public Property FSIZE As String = "" Implements ISearch.FSIZE
    Public Property OWNERID As String = "" Implements ISearch.OWNERID
    ''' <summary>
    ''' "1" turns on the PROFILEDETAILS conditions; any other value ignores them.
    ''' </summary>
    Public Property SPROFILE As String = "0" Implements ISearch.SPROFILE
    Public Property STEXT As String Implements ISearch.STEXT
    Public Property VERSION As Integer Implements ISearch.VERSION
    Public Property SEARCHTEXT As String = "" Implements ISearch.SEARCHTEXT
    Public Property SNOTE As String = "N" Implements ISearch.SNOTE
    Public Property FLAGNAME As String = "" Implements ISearch.FLAGNAME
    Public Property SFOLDERFILE As Short Implements ISearch.SFOLDERFILE
    Public Property SOWNER As String Implements ISearch.SOWNER
    Public Property SECURITY As String Implements ISearch.SECURITY
    Public Property TYPEOFSEARCH As String Implements ISearch.TYPEOFSEARCH
    Public Property SHOWCRITERIA As Boolean Implements ISearch.SHOWCRITERIA
    Public Property SRCH_IN_CURNT_FOLDER As Boolean Implements ISearch.SRCH_IN_CURNT_FOLDER
    Public Property PROFILEDETAILS As List(Of SearchProfile) Implements ISearch.PROFILEDETAILS
    Public Property Archived As Boolean Implements ISearch.Archived
    Public Property PS_CRDTCRITERIA As String = "" Implements ISearch.PS_CRDTCRITERIA
    Public Property PS_CRDTVALUE As String = "" Implements ISearch.PS_CRDTVALUE
    Public Property PS_MDDTCRITERIA As String = "" Implements ISearch.PS_MDDTCRITERIA
    Public Property PS_MDDTVALUE As String = "" Implements ISearch.PS_MDDTVALUE
    Public Property PS_TEXTINFILE As String = "" Implements ISearch.PS_TEXTINFILE
    Public Property PS_DOCID As String = "" Implements ISearch.PS_DOCID
#End Region

    Public Property CalledFrom As eCalledFrom
    Public Property UserID As String
    Public Property ReportID As String = ""
    Public Property ShowRetentionRecords As Boolean
    Public Property NamePathRequired As Boolean

    ''' <summary>
    ''' value &amp; "" turns Nothing into an empty string, so Nothing gives N''. For example,
    ''' O'Brien becomes N'O''Brien'.
    ''' </summary>
    Private Shared Function Lit(ByVal value As String) As String
        Return "N'" & Replace(value & "", "'", "''") & "'"
    End Function

    ' One LIKE per pattern of strQuery, joined as the patterns are (" OR " / " AND ").
    Private Shared Function LikeOn(ByVal column As String, ByVal strQuery As String) As String
        ' Quotes are doubled before the joins are replaced, so the quotes this function inserts
        ' stay single. With F.FILENAME and "%A% OR %B%", the result is (UPPER(F.FILENAME) LIKE
        ' N'%A%' ESCAPE '\' OR UPPER(F.FILENAME) LIKE N'%B%' ESCAPE '\'). A backslash in a pattern
        ' escapes % or _.
        Dim strEsc As String = "' ESCAPE '\'"
        Return "(UPPER(" & column & ") LIKE N'" & Replace(strQuery, "'", "''").Replace(" OR ", strEsc & " OR UPPER(" & column & ") LIKE N'").Replace(" AND ", strEsc & " AND UPPER(" & column & ") LIKE N'") & strEsc & ")"
    End Function

    Private Shared Function DateOp(ByVal criteria As String) As String
        ' Symbols pass through trimmed and the two word forms map to < or >. Anything else,
        ' including EQUAL, an empty value and Nothing, gives "=".
        Select Case (criteria & "").Trim.ToUpperInvariant
            Case "<", ">", "<=", ">=", "<>" : Return criteria.Trim
            Case "BEFORE", "LESS THAN" : Return "<"
            Case "AFTER", "GREATER THAN" : Return ">"
            Case Else : Return "="
        End Select
    End Function

    ' A date test on column: IN a period of the date lists (this month, last year ...), WITHIN the last n days, or one
    ' comparison with a date; a period the lists offer as "empty" asks for no value.
    Private Shared Function DateTest(ByVal column As String, ByVal criteria As String, ByVal value As String) As String
        ' wk is the Sunday that starts the current week, since DayOfWeek counts Sunday as 0. On a
        ' Wednesday (3) it lies three days back, so THISWEEK runs from that Sunday to the next
        ' Saturday. mo is the first of the current month.
        Dim d As Date = Today, wk As Date = Today.AddDays(-Today.DayOfWeek), mo As New Date(Today.Year, Today.Month, 1)
        Dim dtFrom As Date, dtTo As Date
        ' the web profile search's "Is" takes a period of its date list as "In" does
        If (criteria & "").Trim.ToUpperInvariant = "IS" AndAlso Not IsDate(value) Then criteria = "IN"
        Select Case (criteria & "").Trim.ToUpperInvariant
            ' Val reads the leading number, so "5" spans five days back through today. A value
            ' with no number gives 0, which means today only.
            Case "WITHIN" : dtFrom = d.AddDays(-Val(value)) : dtTo = d
            Case "IN"
                Select Case (value & "").Trim.ToUpperInvariant
                    Case "TODAY" : dtFrom = d : dtTo = d
                    Case "TOMORROW" : dtFrom = d.AddDays(1) : dtTo = dtFrom
                    Case "YESTERDAY" : dtFrom = d.AddDays(-1) : dtTo = dtFrom
                    Case "THISWEEK" : dtFrom = wk : dtTo = wk.AddDays(6)
                    Case "LASTWEEK" : dtFrom = wk.AddDays(-7) : dtTo = wk.AddDays(-1)
                    Case "NEXTWEEK" : dtFrom = wk.AddDays(7) : dtTo = wk.AddDays(13)
                    ' Ending on the day before the next month's first gives each month its true
                    ' length, February included.
                    Case "THISMONTH" : dtFrom = mo : dtTo = mo.AddMonths(1).AddDays(-1)
                    Case "LASTMONTH" : dtFrom = mo.AddMonths(-1) : dtTo = mo.AddDays(-1)
                    Case "NEXTMONTH" : dtFrom = mo.AddMonths(1) : dtTo = mo.AddMonths(2).AddDays(-1)
                    ' The 3- and 6-month periods roll from today rather than following calendar
                    ' months.
                    Case "LAST3MONTHS" : dtFrom = d.AddMonths(-3) : dtTo = d
                    Case "NEXT3MONTHS" : dtFrom = d : dtTo = d.AddMonths(3)
                    Case "LAST6MONTHS" : dtFrom = d.AddMonths(-6) : dtTo = d
                    Case "NEXT6MONTHS" : dtFrom = d : dtTo = d.AddMonths(6)
                    Case "THISYEAR" : dtFrom = New Date(d.Year, 1, 1) : dtTo = New Date(d.Year, 12, 31)
                    Case "LASTYEAR" : dtFrom = New Date(d.Year - 1, 1, 1) : dtTo = New Date(d.Year - 1, 12, 31)
                    Case "NEXTYEAR" : dtFrom = New Date(d.Year + 1, 1, 1) : dtTo = New Date(d.Year + 1, 12, 31)
                    ' An unrecognised or empty period name also lands here, so it matches only
                    ' items with no date.
                    Case Else : Return "ISNULL(" & column & ",'')=''"
                End Select
            ' CONVERT(DATE, ...) on both sides drops the time, so "=" matches the whole day of the
            ' given date.
            Case Else : Return "CONVERT(DATE," & column & ") " & DateOp(criteria) & " CONVERT(DATE," & Lit(value) & ")"
        End Select
        ' BETWEEN includes both ends. The yyyy-MM-dd form converts to DATE the same way whatever
        ' the session's date format.
        Return "CONVERT(DATE," & column & ") BETWEEN CONVERT(DATE," & Lit(dtFrom.ToString("yyyy-MM-dd")) & ") AND CONVERT(DATE," & Lit(dtTo.ToString("yyyy-MM-dd")) & ")"
    End Function

    ''' <summary>
    ''' Builds the file and folder conditions from the search text and the other criteria, and from
    ''' them the two statements that fill #MYTABLESEARCH.
    ''' </summary>
    Private Sub CheckConditionAndSetQueryFromDB(ByVal strQuery As String)
        ' Uppercased to match the UPPER(column) side of every LIKE, making the text search
        ' case-insensitive.
        Dim strQ As String = UCase(strQuery)
        Dim lstFile As New List(Of String), lstFolder As New List(Of String)
        Dim lstFilter As New List(Of String), lstFldFilter As New List(Of String)

        ' Only whether PS_DOCID is filled matters here; the document id is searched with the same
        ' text as the other fields.
        If PS_DOCID.Trim <> "" Then
            lstFile.Add(LikeOn("F.DOCID", strQ))
            lstFolder.Add(LikeOn("F.DOCID", strQ))
        End If
        If SFNAME = "Y" Then
            lstFile.Add(LikeOn("F.FILENAME", strQ))
            lstFolder.Add(LikeOn("F.FOLDERNAME", strQ))
        End If
        If SDESC = "Y" Then
            lstFile.Add(LikeOn("F.FILEDESC", strQ))
            lstFolder.Add(LikeOn("F.FOLDERDESC", strQ))
        End If
        If SNOTE = "Y" Then
            lstFile.Add(LikeOn("F.NOTES", strQ))
            lstFolder.Add(LikeOn("F.NOTES", strQ))
        End If
        ' Version notes exist only for files, so folders get no matching test.
        If SVERSION = "Y" Then lstFile.Add(LikeOn("F.VERSIONNOTE", strQ))
        ' the quick search's index row (any profile, any index) is one more place the text is looked for
        Dim blnQuickIndex As Boolean = SPROFILE = "1" AndAlso CalledFrom = eCalledFrom.FromQuickSearch AndAlso PROFILEDETAILS IsNot Nothing AndAlso PROFILEDETAILS.Count > 0
        ' When true, the profile test joins the OR group here, and the AND profile filter further
        ' down is skipped so the test is not applied twice.
        If blnQuickIndex Then
            lstFile.Add(ProfileCondition("FILEPROPERTIES", "FILEID"))
            lstFolder.Add(ProfileCondition("FOLDERPROPERTIES", "FOLDERID"))
        End If
        ' With no text field chosen, the other criteria alone pick the rows.
        strSearchFileText = If(lstFile.Count > 0, "(" & String.Join(" OR ", lstFile) & ")", If(strQ.Trim("%"c) = "", "", "(1=1)"))
        strSearchFolderQuery = If(lstFolder.Count > 0, "(" & String.Join(" OR ", lstFolder) & ")", If(strQ.Trim("%"c) = "", "", "(1=1)"))
        If strSearchFileText = "" AndAlso (FROM_DT <> "" OrElse DAYS > 0 OrElse FLAGNAME <> "" OrElse SPROFILE = "1" OrElse CHECKEDBY <> "" OrElse OWNERID <> "" OrElse FSIZE <> "" OrElse ShowRetentionRecords) Then strSearchFileText = "(1=1)"
        ' Unlike the file check, size and retention are not counted here, so a search by size
        ' alone fills only files.
        If strSearchFolderQuery = "" AndAlso (FROM_DT <> "" OrElse DAYS > 0 OrElse FLAGNAME <> "" OrElse SPROFILE = "1" OrElse CHECKEDBY <> "" OrElse OWNERID <> "") Then strSearchFolderQuery = "(1=1)"

        ' Cleared on every call so a content query from an earlier search does not carry over.
        strContentSearchQuery = ""
        ' the search panel's "Text inside files" (PS_TEXTINFILE) is the text looked for in the documents when given
        If SCONT = "Y" AndAlso PS_TEXTINFILE.Trim <> "" Then strContentSearch = PS_TEXTINFILE.Trim
        ' Without PS_TEXTINFILE, whatever strContentSearch already holds is the text looked for.
        If SCONT = "Y" AndAlso strContentSearch <> "" Then
            strContentSearchQuery = "CONTAINS(F.DOCUMENT, " & Lit(strContentSearch) & ")"
            ' When the text part matches everything or is empty, the content test alone restricts
            ' the files. Otherwise it widens the text group with OR. Folders get no content test.
            strSearchFileText = If(strSearchFileText = "" Or strSearchFileText = "(1=1)", strContentSearchQuery, "(" & strSearchFileText & " OR " & strContentSearchQuery & ")")
        End If

        Dim strFileDate As String = "F.FILEMODIFIEDDATE", strFolderDate As String = "F.FOLDERMODIFIEDDATE"
        ' FILEMODE affects only the DAYS and FROM_DT/THROUGH_DT tests; the PS_ criteria name their
        ' own columns.
        If FILEMODE.ToUpperInvariant.Contains("CREATED") Then strFileDate = "F.FILECREATEDDATE" : strFolderDate = "F.FOLDERCREATEDATE"
        ' The created-date test is added on its own, apart from the Else chain below.
        If PS_CRDTCRITERIA <> "" AndAlso PS_CRDTVALUE <> "" Then
            lstFilter.Add(DateTest("F.FILECREATEDDATE", PS_CRDTCRITERIA, PS_CRDTVALUE))
            lstFldFilter.Add(DateTest("F.FOLDERCREATEDATE", PS_CRDTCRITERIA, PS_CRDTVALUE))
        End If
        ' In this chain the PS_ modified criteria come first. DAYS applies only with no PS_
        ' created criteria and wins over the date range. FROM_DT without THROUGH_DT adds nothing.
        If PS_MDDTCRITERIA <> "" AndAlso PS_MDDTVALUE <> "" Then
            lstFilter.Add(DateTest("F.FILEMODIFIEDDATE", PS_MDDTCRITERIA, PS_MDDTVALUE))
            lstFldFilter.Add(DateTest("F.FOLDERMODIFIEDDATE", PS_MDDTCRITERIA, PS_MDDTVALUE))
        ElseIf PS_CRDTCRITERIA = "" AndAlso DAYS > 0 Then
            ' DAYS 7 gives F.FILEMODIFIEDDATE >= DATEADD(DAY,-7,GETDATE()). Unlike DateTest, this
            ' keeps the time of day.
            lstFilter.Add(strFileDate & " >= DATEADD(DAY," & -DAYS & ",GETDATE())")
            lstFldFilter.Add(strFolderDate & " >= DATEADD(DAY," & -DAYS & ",GETDATE())")
        ElseIf PS_CRDTCRITERIA = "" AndAlso FROM_DT <> "" AndAlso THROUGH_DT <> "" Then
            lstFilter.Add("CONVERT(DATE," & strFileDate & ") BETWEEN CONVERT(DATE," & Lit(FROM_DT) & ") AND CONVERT(DATE," & Lit(THROUGH_DT) & ")")
            lstFldFilter.Add("CONVERT(DATE," & strFolderDate & ") BETWEEN CONVERT(DATE," & Lit(FROM_DT) & ") AND CONVERT(DATE," & Lit(THROUGH_DT) & ")")
        End If
        If FSIZE <> "" AndAlso IsNumeric(FSIZE) Then
            ' FSIZE is taken as KB, so "1.5" becomes 1536 bytes. A SIZEMODE starting "AT MOST" or
            ' "<" gives <=, and anything else gives >=. Folders get no size filter.
            lstFilter.Add("F.FILESIZE " & If(SIZEMODE.ToUpperInvariant.StartsWith("AT MOST") OrElse SIZEMODE.StartsWith("<"), "<=", ">=") & " " & CLng(CDbl(FSIZE) * 1024))
        End If
        If FLAGNAME <> "" Then
            lstFilter.Add("F.FLAGID IN (SELECT FLAGID FROM FLAGMASTER WHERE FLGNAME=" & Lit(FLAGNAME) & ")")
            lstFldFilter.Add("F.FLAGID IN (SELECT FLAGID FROM FLAGMASTER WHERE FLGNAME=" & Lit(FLAGNAME) & ")")
        End If
        If CHECKEDBY <> "" Then
            lstFilter.Add("F.CHECKOUTBY=" & Lit(CHECKEDBY))
            lstFldFilter.Add("F.CHECKOUTBY=" & Lit(CHECKEDBY))
        End If
        If OWNERID <> "" Then
            lstFilter.Add("F.OWNERID=" & Lit(OWNERID))
            lstFldFilter.Add("F.OWNERID=" & Lit(OWNERID))
        End If
        ' Limits the search to direct children: files whose FOLDERID is SPATH and folders whose
        ' FOLDERHEADER is SPATH. The MELRANEX value adds no folder limit.
        If SRCH_IN_CURNT_FOLDER AndAlso SPATH <> "" AndAlso SPATH <> "MELRANEX" Then
            lstFilter.Add("F.FOLDERID=" & Lit(SPATH))
            lstFldFilter.Add("F.FOLDERHEADER=" & Lit(SPATH))
        End If
        If SPROFILE = "1" AndAlso Not blnQuickIndex AndAlso PROFILEDETAILS IsNot Nothing AndAlso PROFILEDETAILS.Count > 0 Then
            lstFilter.Add(ProfileCondition("FILEPROPERTIES", "FILEID"))
            lstFldFilter.Add(ProfileCondition("FOLDERPROPERTIES", "FOLDERID"))
        End If

        ' Each filter gets its own leading " AND " so the result can be appended right after the
        ' text group. An empty list gives "".
        Dim strFileWhere As String = String.Join("", lstFilter.Select(Function(s) " AND " & s))
        Dim strFolderWhere As String = String.Join("", lstFldFilter.Select(Function(s) " AND " & s))
        blnLinqProfile = False
        strsqlFilequery = ""
        strsqlFldrquery = ""
        ' A statement is built only when its text group is non-empty. Both fill the same columns:
        ' files put NULL in ICONID, folders put NULL in FSIZE, and PARENTID is the containing
        ' folder.
        If strSearchFileText <> "" Then
            strsqlFilequery = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,MDDATE,SEID,OWNERID,FSIZE,ICONID,PARENTID) " &
                "SELECT F.FILEID,F.FILENAME,F.FILEDESC,F.FILECREATEDDATE,F.FILEMODIFIEDDATE,F.SECURITYID,F.OWNERID,F.FILESIZE,NULL,F.FOLDERID FROM CONTAINER F " &
                "WHERE F.FILEDELETEFLAG<>'Y' AND F.FOLDERID IS NOT NULL AND " & strSearchFileText & strFileWhere
        End If
        If strSearchFolderQuery <> "" Then
            strsqlFldrquery = "INSERT INTO #MYTABLESEARCH(FFID,FNAME,FDESC,CRDATE,MDDATE,SEID,OWNERID,FSIZE,ICONID,PARENTID) " &
                "SELECT F.FOLDERID,F.FOLDERNAME,F.FOLDERDESC,F.FOLDERCREATEDATE,F.FOLDERMODIFIEDDATE,F.SECURITYID,F.OWNERID,NULL,F.ICONID,F.FOLDERHEADER FROM FOLDERSTRUCTURE F " &
                "WHERE F.FOLDERDELETEFLAG<>'Y' AND F.FOLDERHEADER IS NOT NULL AND " & strSearchFolderQuery & strFolderWhere
        End If
    End Sub

    ' Profile rows: the profile itself, and per index the value test; rows join by their Withabove.
    Private Function ProfileCondition(ByVal table As String, ByVal key As String) As String
        Dim strCond As String = ""
        ' Each row becomes one parenthesised group joined to the ones before by its own Withabove,
        ' so the first row's Withabove is ignored. The joins carry no extra parentheses, so rows
        ' A, B (OR) and C (AND) read as A OR (B AND C).
        For Each sp As SearchProfile In PROFILEDETAILS
            ' any profile (the web pages store 000000, the explorer -99) and any index add no test
            Dim strOne As String = If(sp.Profileid = "" OrElse sp.Profileid = "-99" OrElse sp.Profileid = "000000", "1=1", "F.PROFID=" & Lit(sp.Profileid))
            ' any index with a value given: the value in any of the item's indexes ('*' as a wildcard)
            If sp.Propertyid = "-99" AndAlso (sp.PropertyValue & "").Trim("*"c) <> "" Then
                ' Both sides are uppercased and each * becomes %. A value of only * adds no test.
                strOne &= " AND EXISTS (SELECT 1 FROM " & table & " P WHERE P." & key & "=F." & key & " AND UPPER(P.PROPERTYVALUE) LIKE " & Lit(UCase(sp.PropertyValue).Replace("*", "%")) & ")"
            End If
            If sp.Propertyid <> "" AndAlso sp.Propertyid <> "-99" Then
                Dim strTest As String
                ' the web pages store the criterion as its shown text (Is equal to, Is less than, ...)
                Dim strCrit As String = (sp.Criteria & "").Trim.ToUpperInvariant.Replace("IS ", "").Replace(" TO", "")
                ' a number or a date index compares its values as numbers or dates (an empty value is none)
                Dim strType As String = (sp.DataType & "").ToUpperInvariant
                ' The first true case wins. CONTAINS applies to any type, without uppercasing.
                ' Every remaining case, dates and any other type whose criterion is not matched
                ' above, goes through DateTest.
                Select Case True
                    Case strCrit = "CONTAINS" : strTest = "P.PROPERTYVALUE LIKE " & Lit("%" & sp.PropertyValue & "%")
                    Case strType = "NUMERIC" : strTest = "CONVERT(FLOAT,NULLIF(P.PROPERTYVALUE,'')) " & DateOp(strCrit) & " CONVERT(FLOAT," & Lit(sp.PropertyValue) & ")"
                    Case strType <> "DATE" AndAlso (strCrit = "IS" OrElse strCrit = "=" OrElse strCrit = "EQUAL") : strTest = "P.PROPERTYVALUE=" & Lit(sp.PropertyValue)
                    Case Else : strTest = DateTest("NULLIF(P.PROPERTYVALUE,'')", strCrit, sp.PropertyValue)
                End Select
                ' The EXISTS matches a property row of the same item with this index and a passing
                ' value.
                strOne &= " AND EXISTS (SELECT 1 FROM " & table & " P WHERE P." & key & "=F." & key & " AND P.PROPERTYID=" & Lit(sp.Propertyid) & " AND " & strTest & ")"
            End If
            strCond = If(strCond = "", "(" & strOne & ")", strCond & If(UCase(sp.Withabove) = "OR", " OR ", " AND ") & "(" & strOne & ")")
        Next
        ' Wrapped so it can sit inside the OR text group or after an AND.
        Return "(" & strCond & ")"
    End Function
End Class
