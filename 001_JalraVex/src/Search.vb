' Turns the user's search text into SQL LIKE-style patterns and full-text terms, then runs the
' ADVANCESEARCH stored procedure for files, folders or both and returns the rows as a DataSet.
' SetSearchQueryFromDB drives the flow. It fills strSearchQuery and strContentSearch from
' SEARCHTEXT according to CONDFLG, calls CheckConditionAndSetQueryFromDB, then calls
' DosearchFromDB once or twice depending on SFOLDERFILE and merges the results. The two methods
' share state through the class fields and through flags such as SCONT and SFNAME. DosearchFromDB
' may clear those flags, so a folder search that runs first changes what the file search sees. The
' PredicateBuilder module combines boolean expression trees, and SearchProfile is a property
' holder behind ISearchProfile.
Imports GalbeRio.ModMain
Imports GalbeRio.CustomEditor
Imports System.IO
Imports System.Reflection
Imports System.Linq.Expressions

Partial Public Class Search : Implements ISearch, IDisposable

    ''' <summary>
    ''' DosearchFromDB reads these query fields to decide whether to run; strsqlFilequery and
    ''' strsqlFldrquery become the STRSEARCH parameter for the file and folder calls.
    ''' </summary>
    Private strsqlFldrquery As String
    Private strsqlFilequery As String
    Private strSearchFolderQuery As String
    Private strSearchFileText As String
    Private strContentSearchQuery As String
    Private strContentSearch As String
    Private blnLinqProfile As Boolean
    ''' <summary>
    ''' Holds the LIKE pattern built by SetSearchQueryFromDB; DosearchFromDB treats an empty value
    ''' as having no text to search for.
    ''' </summary>
    Private strSearchQuery As String

    ''' <summary>
    ''' Returns Nothing in three cases: SFOLDERFILE is outside 0 to 2, no search passes its checks,
    ''' or an exception is caught and logged.
    ''' </summary>
    Public Function SetSearchQueryFromDB() As DataSet
        Dim dsres As DataSet
        Dim arValues() As String, arrValues() As String
        Dim dstmp, dstmp2 As DataSet

        Try
            strContentSearch = ""

            ' Both arrays come from splitting the same trimmed text on single spaces, so they have
            ' equal length and matching indexes. arValues is upper-cased for name patterns, while
            ' arrValues keeps the user's case for full-text terms. Repeated spaces give empty
            ' entries, which fall through to the last pattern branch.
            arValues = UCase(SEARCHTEXT).Trim.Split(" ")
            If CalledFrom <> eCalledFrom.FromProfileSearch Then
                arrValues = SEARCHTEXT.Trim.Split(" ")
            End If

            If CalledFrom <> eCalledFrom.FromProfileSearch Then
                Dim intnIndex As Short
                ' CONDFLG picks how terms combine: 0 joins them with OR, 1 joins them with AND,
                ' and 2 treats the whole text as one phrase.
                Select Case CONDFLG
                    Case 0
                        ' Example with CONDFLG 0, text 'report *.doc', an empty starting pattern,
                        ' and ignoring anything ReplaceSpecialSQLCharacters changes. 'REPORT' has
                        ' no star and gives '%REPORT%'. '*.DOC' then takes the leading-star branch
                        ' and appends ' OR %.DOC%', giving '%REPORT% OR %.DOC%'.
                        For intnIndex = 0 To arValues.Length - 1
                            ' A lone '*' or '*.*' as the first term becomes a bare '%', which
                            ' matches every name.
                            If arValues(intnIndex) = "*.*" Or arValues(intnIndex) = "*" Then
                                If strSearchQuery = "" Then
                                    strSearchQuery = "%"
                                Else
                                    strSearchQuery = strSearchQuery & " OR %" & arValues(intnIndex) & "%"
                                End If

                            ElseIf arValues(intnIndex) <> "" AndAlso arValues(intnIndex).Substring(0, 1) = "*" AndAlso Not arValues(intnIndex).Substring(1).Contains("*") Then

                                ' A single leading star becomes '%'. As the first term no trailing
                                ' '%' is added, so it matches only as a suffix; later terms get
                                ' one at both ends.
                                If strSearchQuery = "" Then
                                    ReplaceSpecialSQLCharacters(arValues(intnIndex))
                                    strSearchQuery = "%" & arValues(intnIndex).Substring(1)
                                Else
                                    ReplaceSpecialSQLCharacters(arValues(intnIndex))
                                    strSearchQuery = strSearchQuery & " OR %" & arValues(intnIndex).Substring(1) & "%"
                                End If
                            Else
                                If strSearchQuery = "" Then
                                    ' Embedded stars become '%' wildcards and a trailing '%' is
                                    ' added, so 'REP*RT' gives 'REP%RT%'. A term without stars is
                                    ' wrapped as '%TERM%'.
                                    If InStr(arValues(intnIndex), "*") = 0 Then
                                        ReplaceSpecialSQLCharacters(arValues(intnIndex))
                                        strSearchQuery = "%" & arValues(intnIndex) & "%"
                                    Else
                                        ReplaceSpecialSQLCharacters(arValues(intnIndex))
                                        strSearchQuery = Replace(arValues(intnIndex), "*", "%") & "%"
                                    End If

                                Else
                                    If (InStr(arValues(intnIndex), "*")) = 0 Then
                                        ReplaceSpecialSQLCharacters(arValues(intnIndex))
                                        strSearchQuery = strSearchQuery & " OR %" & arValues(intnIndex) & "%"
                                    Else
                                        ReplaceSpecialSQLCharacters(arValues(intnIndex))
                                        strSearchQuery = strSearchQuery & " OR " & Replace(arValues(intnIndex), "*", "%") & "%"
                                    End If
                                End If
                            End If

                            ' With content search on, each term also feeds strContentSearch as a
                            ' quoted prefix term in the user's original case, so budget becomes
                            ' "budget*".
                            If SCONT = "Y" Then
                                If strContentSearch = "" Then
                                    ' A leading-star term cannot be a prefix term. Instead,
                                    ' RETURN_FULLTEXTDATA is called with the term's stars turned
                                    ' into '%', and the first column of each returned row becomes
                                    ' its own quoted prefix term joined by OR. '*.*' adds nothing.
                                    If arrValues(intnIndex).StartsWith("*") Then
                                        If arrValues(intnIndex) <> "*.*" Then
                                            Dim arrParamName As New ArrayList
                                            arrParamName.Add("STRSEARCH")
                                            Dim arrParamValue As New ArrayList
                                            arrParamValue.Add(arrValues(intnIndex).Replace("*", "%"))

                                            Dim drowDatarow As DataRow
                                            For Each drowDatarow In objDB.storeProcedureDataTable("RETURN_FULLTEXTDATA", arrParamName, arrParamValue, Nothing).Rows
                                                If strContentSearch = "" Then
                                                    strContentSearch = """" & drowDatarow(0) & "*" & """"
                                                Else
                                                    strContentSearch = strContentSearch & " OR " & """" & drowDatarow(0) & "*" & """"
                                                End If
                                            Next
                                        End If
                                    Else
                                        ' A plain term starts the content string as a single
                                        ' quoted prefix term.
                                        strContentSearch = """" & arrValues(intnIndex) & "*" & """"
                                    End If
                                Else
                                    If arrValues(intnIndex).StartsWith("*") Then
                                        If arrValues(intnIndex) <> "*.*" Then
                                            Dim arrParamName As New ArrayList
                                            arrParamName.Add("STRSEARCH")
                                            Dim arrParamValue As New ArrayList
                                            arrParamValue.Add(arrValues(intnIndex).Replace("*", "%"))

                                            Dim drowDatarow As DataRow
                                            For Each drowDatarow In objDB.storeProcedureDataTable("RETURN_FULLTEXTDATA", arrParamName, arrParamValue, Nothing).Rows
                                                If strContentSearch = "" Then
                                                    strContentSearch = """" & drowDatarow(0) & "*" & """"
                                                Else
                                                    strContentSearch = strContentSearch & " OR " & """" & drowDatarow(0) & "*" & """"
                                                End If
                                            Next
                                        End If
                                    Else
                                        ' A plain term is ORed onto the content terms already
                                        ' collected.
                                        strContentSearch = strContentSearch & " OR " & """" & arrValues(intnIndex) & "*" & """"
                                    End If
                                End If
                            End If
                        Next

                    ' AND mode: an empty search text matches all names with '%' and all content
                    ' with a quoted '*'.
                    Case 1
                        If (SEARCHTEXT.Trim = "") Then
                            If strSearchQuery = "" Then
                                strSearchQuery = "%"
                                strContentSearch = """*"""
                            End If
                        Else
                            ' Each term is ANDed into the name pattern and, whatever SCONT holds,
                            ' into the content terms. For example, 'tax form' gives '%TAX% AND
                            ' %FORM%' and "tax*" AND "form*".
                            For intnIndex = 0 To arValues.Length - 1
                                If arValues(intnIndex) = "*.*" Or arValues(intnIndex) = "*" Then
                                    If strSearchQuery = "" Then
                                        strSearchQuery = "%"
                                    Else
                                        strSearchQuery = strSearchQuery & " AND %" & arValues(intnIndex) & "%"
                                    End If

                                ElseIf arValues(intnIndex) <> "" AndAlso arValues(intnIndex).Substring(0, 1) = "*" AndAlso Not arValues(intnIndex).Substring(1).Contains("*") Then
                                    If strSearchQuery = "" Then
                                        ReplaceSpecialSQLCharacters(arValues(intnIndex))
                                        strSearchQuery = "%" & arValues(intnIndex).Substring(1)
                                    Else
                                        ReplaceSpecialSQLCharacters(arValues(intnIndex))
                                        strSearchQuery = "%" & strSearchQuery & " AND %" & arValues(intnIndex).Substring(1) & "%"
                                    End If
                                Else
                                    If strSearchQuery = "" Then
                                        ReplaceSpecialSQLCharacters(arValues(intnIndex))
                                        strSearchQuery = "%" & Replace(arValues(intnIndex), "*", "%") & "%"
                                    Else
                                        ReplaceSpecialSQLCharacters(arValues(intnIndex))
                                        strSearchQuery = strSearchQuery & " AND %" & Replace(arValues(intnIndex), "*", "%") & "%"
                                    End If
                                End If
                                If strContentSearch = "" Then
                                    strContentSearch = """" & arrValues(intnIndex) & "*" & """"
                                Else
                                    strContentSearch = strContentSearch & " AND " & """" & arrValues(intnIndex) & "*" & """"
                                End If
                            Next
                        End If
                    ' Phrase mode keeps the whole trimmed text as one pattern with stars turned
                    ' into '%', so 'annual rep*' gives '%annual rep%%'. The content text is the
                    ' phrase upper-cased.
                    Case 2
                        Dim strString As String = SEARCHTEXT.Trim
                        Dim strStringUpperCase As String = UCase(strString)
                        ReplaceSpecialSQLCharacters(strStringUpperCase)
                        ReplaceSpecialSQLCharacters(strString)
                        If strString.Contains("*") Then
                            strString = strString.Replace("*", "%")
                        End If
                        strSearchQuery = "%" & strString & "%"
                        strContentSearch = UCase(SEARCHTEXT.Trim)
                End Select
            Else
                ' Profile searches use PS_DOCID in place of the search text when it is set, and
                ' take the content text from PS_TEXTINFILE unchanged.
                Dim strString As String = SEARCHTEXT.Trim
                If CalledFrom = eCalledFrom.FromProfileSearch And PS_DOCID.Trim <> "" Then
                    strString = PS_DOCID.Trim
                End If

                Dim strStringUpperCase As String = UCase(strString)
                ReplaceSpecialSQLCharacters(strStringUpperCase)
                ReplaceSpecialSQLCharacters(strString)
                If strString.Contains("*") Then
                    strString = strString.Replace("*", "%")
                End If

                strSearchQuery = "%" & strString & "%"
                strContentSearch = PS_TEXTINFILE

            End If
            ' After star handling, '?' becomes the single-character wildcard '_' in both strings,
            ' so 'REP?RT' gives '%REP_RT%'.
            strSearchQuery = Replace(strSearchQuery, "?", "_")
            strContentSearch = Replace(strContentSearch, "?", "_")

            ' This runs before the folder and file checks below, which read strsqlFldrquery and
            ' the other query fields.
            CheckConditionAndSetQueryFromDB(strSearchQuery)
            ' When only content, version or size is searched, and name, note, description and
            ' profile search are all off, the folder query is cleared. DosearchFromDB(2) then
            ' fails its check and returns Nothing.
            If (SCONT = "Y" Or SVERSION = "Y" Or (FSIZE <> "")) And (SFNAME = "N" And SNOTE = "N" And SDESC = "N" And SPROFILE = "0") Then
                strSearchFolderQuery = ""
            End If

            ' SFOLDERFILE 0 searches folders then files and merges the file rows into the folder
            ' DataSet; 1 is files only and 2 is folders only. The folder call runs first, so any
            ' flag reset it makes in DosearchFromDB also applies to the file call.
            If SFOLDERFILE = 0 Then
                If (strsqlFldrquery <> "") Then
                    dstmp = DosearchFromDB(2)
                End If
                dstmp2 = DosearchFromDB(1)
                If (IsNothing(dstmp) = False) Then
                    If (IsNothing(dstmp2) = False) Then
                        dstmp.Merge(dstmp2)
                    End If
                Else
                    ' If no folder search ran, the file result alone is returned.
                    dstmp = dstmp2
                End If

            ElseIf SFOLDERFILE = 1 Then
                dstmp = DosearchFromDB(1)
            ElseIf (SFOLDERFILE = 2) Then
                If (strsqlFldrquery <> "") Then
                    dstmp = DosearchFromDB(2)
                End If
            End If

            dsres = dstmp
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
        End Try
        Return dsres
    End Function

    ''' <summary>
    ''' i selects the target: 1 for files, 2 for folders. Any other value, or a failed check,
    ''' returns Nothing without calling the database.
    ''' </summary>
    Private Function DosearchFromDB(ByVal i As Integer) As DataSet
        Dim arrParamName As New ArrayList
        Dim arrParamValue As New ArrayList
        Dim arrParamType As New ArrayList
        Dim arrDirection As New ArrayList
        Dim arrSize As New ArrayList
        Dim dsres As DataSet
        Dim blnproceed As Boolean = False

        Try
            ' With no name pattern, the search-in flags are switched off. These values are shared,
            ' so the change outlasts this call and affects the checks below and every later call.
            If strSearchQuery = "" And (SNOTE = "Y" Or SCONT = "Y" Or SFNAME = "Y" Or SDESC = "Y" Or SVERSION = "Y") Then
                SNOTE = "N"
                SCONT = "N"
                SFNAME = "N"
                SDESC = "N"
                SVERSION = "N"
            End If
            If i = 1 Then
                ' ShowRetentionRecords skips the criteria check for files.
                If ShowRetentionRecords = True Then
                    blnproceed = True
                Else
                    ' Otherwise a file search needs at least one criterion flag or filter, plus a
                    ' non-empty strSearchFileText or strContentSearchQuery.
                    If ((SFNAME = "Y" Or SDESC = "Y" Or SNOTE = "Y" Or SVERSION = "Y" Or PS_DOCID <> "") Or ((FROM_DT <> "" Or THROUGH_DT <> "" Or DAYS > 0 Or FILEMODE <> "") Or FSIZE <> "" Or FLAGNAME <> "" Or SCONT = "Y" Or SPROFILE = "1" Or CHECKEDBY <> "" Or OWNERID <> "")) And (strSearchFileText <> "" Or strContentSearchQuery <> "") Then
                        blnproceed = True
                    Else
                        blnproceed = False
                    End If
                End If
            ElseIf i = 2 Then
                ' A folder search accepts fewer criteria than a file search (no content, version,
                ' size or document id) and needs a non-empty strSearchFolderQuery.
                If (((SFNAME = "Y" Or SDESC = "Y" Or SNOTE = "Y") Or ((FROM_DT <> "" Or THROUGH_DT <> "" Or DAYS > 0 Or FILEMODE <> "") Or FLAGNAME <> "" Or SPROFILE = "1" Or CHECKEDBY <> "" Or OWNERID <> "")) And strSearchFolderQuery <> "") Then
                    blnproceed = True
                Else
                    blnproceed = False
                End If
            End If

            ' With show_error on, the check result and both queries are logged before any call, so
            ' a skipped search shows up in the log.
            If show_error = True Then
                WriteLog("DoSearchFromDB blnproceed:" & blnproceed)
                WriteLog("FileQuery:" & strsqlFilequery)
                WriteLog("FolderQuery:" & strsqlFldrquery)
            End If

            If blnproceed = True Then
                If i = 1 Then
                    ' The five ArrayLists are parallel and describe one parameter per index. Every
                    ' name added must be matched by exactly one value, direction, type and size
                    ' entry, in the same order.
                    arrParamName.Add("STRSEARCH")
                    arrParamValue.Add(strsqlFilequery)
                    arrDirection.Add(1)
                    arrParamType.Add(SqlDbType.NVarChar)
                    ' The NVarChar size is the query's own length, so the full query text is sent.
                    arrSize.Add(strsqlFilequery.Length)
                    arrParamName.Add("UID")
                    arrParamValue.Add(UserID)
                    arrDirection.Add(1)
                    arrParamType.Add(SqlDbType.Char)
                    arrSize.Add(6)
                    arrParamName.Add("BLNREPORT")
                    ' BLNREPORT is true only for report callers.
                    If CalledFrom = eCalledFrom.FromReport Then
                        arrParamValue.Add(True)
                    Else
                        arrParamValue.Add(False)
                    End If
                    arrDirection.Add(1)
                    arrParamType.Add(SqlDbType.Bit)
                    arrSize.Add(1)

                    arrParamName.Add("REPORTID")
                    ' An empty ReportID is sent as DBNull with size 1; any other value is sent as
                    ' Char with size 10.
                    If ReportID = "" Then
                        arrParamValue.Add(DBNull.Value)
                        arrDirection.Add(1)
                        arrParamType.Add(SqlDbType.Char)
                        arrSize.Add(1)
                    Else
                        arrParamValue.Add(ReportID)
                        arrDirection.Add(1)
                        arrParamType.Add(SqlDbType.Char)
                        arrSize.Add(10)
                    End If

                    ' Files and folders both go through ADVANCESEARCH; only the STRSEARCH text
                    ' differs.
                    dsres = objDB.storeProcedureDataset("ADVANCESEARCH", arrParamName, arrParamValue, Nothing, arrDirection, arrParamType, arrSize)


                ElseIf i = 2 Then
                    ' Same parameter set as the file branch, but STRSEARCH carries the folder
                    ' query.
                    arrParamName.Add("STRSEARCH")
                    arrParamValue.Add(strsqlFldrquery)
                    arrDirection.Add(1)
                    arrParamType.Add(SqlDbType.NVarChar)
                    arrSize.Add(strsqlFldrquery.Length)
                    arrParamName.Add("UID")
                    arrParamValue.Add(UserID)
                    arrDirection.Add(1)
                    arrParamType.Add(SqlDbType.Char)
                    arrSize.Add(6)
                    arrParamName.Add("BLNREPORT")
                    If CalledFrom = eCalledFrom.FromReport Then
                        arrParamValue.Add(True)
                    Else
                        arrParamValue.Add(False)
                    End If
                    arrDirection.Add(1)
                    arrParamType.Add(SqlDbType.Bit)
                    arrSize.Add(1)
                    arrParamName.Add("REPORTID")
                    If ReportID = "" Then
                        arrParamValue.Add(DBNull.Value)
                        arrDirection.Add(1)
                        arrParamType.Add(SqlDbType.Char)
                        arrSize.Add(1)
                    Else
                        arrParamValue.Add(ReportID)
                        arrDirection.Add(1)
                        arrParamType.Add(SqlDbType.Char)
                        arrSize.Add(10)
                    End If

                    dsres = objDB.storeProcedureDataset("ADVANCESEARCH", arrParamName, arrParamValue, Nothing, arrDirection, arrParamType, arrSize)

                End If

                ' getLinqData takes the DataSet ByRef, so it may replace the instance returned
                ' here.
                If blnLinqProfile Then
                    Call getLinqData(dsres)
                End If

                Return dsres

            End If
        Catch ex As Exception
            ' Both queries are logged on error whatever show_error holds, and the function then
            ' returns Nothing.
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString())
            End If
            WriteLog("FileQuery:" & strsqlFilequery)
            WriteLog("FolderQuery:" & strsqlFldrquery)
        End Try
    End Function

    Private Sub getLinqData(ByRef dstemp As DataSet)
        Try

        Catch ex As Exception

        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

    ''' <summary>
    ''' CalledFrom is compared with these values. FromProfileSearch switches SetSearchQueryFromDB to
    ''' the PS_DOCID path, and FromReport sets BLNREPORT.
    ''' </summary>
    Public Enum eCalledFrom As Integer
        FromReport = 1
        FromProfileSearch = 2
        FromSavedSearch = 3
        FromQuickSearch = 4
        FromOpenvault = 5
        API = 6
    End Enum
End Class

''' <summary>
''' Builds predicates as expression trees so they can be combined at run time. An Or chain starts
''' from [False] and an And chain from [True], so the seed does not change the result.
''' </summary>
Public Module PredicateBuilder
    ' create an always true predicate
    Public Function [True](Of T)() As Expression(Of Func(Of T, Boolean))
        Return Function(f) True
    End Function

    ' create an always false predicate
    Public Function [False](Of T)() As Expression(Of Func(Of T, Boolean))
        Return Function(f) False
    End Function

    ' combine two expressions with Or
    Public Function [Or](Of T)(ByVal expr1 As Expression(Of Func(Of T, Boolean)), ByVal expr2 As Expression(Of Func(Of T, Boolean))) As Expression(Of Func(Of T, Boolean))
        ' expr2 is invoked with expr1's parameter, so the result is a lambda with one parameter.
        ' For example, x => x.A and x => x.B give x => x.A Or Invoke(x => x.B, x). Expression.Or
        ' does not short-circuit, so both sides are evaluated.
        Dim invokedExpr As InvocationExpression = Expression.Invoke(expr2, expr1.Parameters.Cast(Of Expression)())
        Return Expression.Lambda(Of Func(Of T, Boolean))(Expression.Or(expr1.Body, invokedExpr), expr1.Parameters)
    End Function

    ' combine two expressions with And
    Public Function [And](Of T)(ByVal expr1 As Expression(Of Func(Of T, Boolean)), ByVal expr2 As Expression(Of Func(Of T, Boolean))) As Expression(Of Func(Of T, Boolean))
        ' Same parameter rebinding as [Or]. Expression.And does not short-circuit, so expr2 is
        ' evaluated even when expr1 is false.
        Dim invokedExpr As InvocationExpression = Expression.Invoke(expr2, expr1.Parameters.Cast(Of Expression)())
        Return Expression.Lambda(Of Func(Of T, Boolean))(Expression.[And](expr1.Body, invokedExpr), expr1.Parameters)
    End Function
End Module

''' <summary>
''' Holds the values of one search profile entry behind ISearchProfile; setters store values as
''' given, with no checks.
''' </summary>
Public Class SearchProfile : Implements ISearchProfile

    ''' <summary>
    ''' _SSNO backs the SSNO property further down, not SSPROFID.
    ''' </summary>
    Private _SSNO As String
    ''' <summary>
    ''' SSPROFID is an Integer backed by the String field _SSPROFID, so each get and set converts
    ''' implicitly between the number and its text.
    ''' </summary>
    Public Property SSPROFID() As Integer Implements ISearchProfile.SSPROFID
        Get
            Return _SSPROFID
        End Get
        Set(value As Integer)
            _SSPROFID = value
        End Set
    End Property

    Private _SSPROFID As String
    Public Property Profileid() As String Implements ISearchProfile.Profileid
        Get
            Return _PROFILEID
        End Get
        Set(value As String)
            _PROFILEID = value
        End Set
    End Property
    Private _PROFILEID As String
    Public Property Propertyid As String Implements ISearchProfile.Propertyid
        Get
            Return _Propertyid
        End Get
        Set(ByVal value As String)
            _Propertyid = value
        End Set
    End Property
    Private _Propertyid As String
    Public Property PropertyValue As String Implements ISearchProfile.PropertyValue
        Get
            Return _PropertyValue
        End Get
        Set(ByVal value As String)
            _PropertyValue = value
        End Set
    End Property
    Private _PropertyValue As String
    Public Property Criteria() As String Implements ISearchProfile.Criteria
        Get
            Return _Criteria
        End Get
        Set(value As String)
            _Criteria = value
        End Set
    End Property
    Private _Criteria As String
    Public Property Condition() As String Implements ISearchProfile.Condition
        Get
            Return _Condition
        End Get
        Set(value As String)
            _Condition = value
        End Set
    End Property
    Private _Condition As String
    Public Property Withabove As String Implements ISearchProfile.Withabove
        Get
            Return _Withabove
        End Get
        Set(ByVal value As String)
            _Withabove = value
        End Set
    End Property
    Private _Withabove As String
    Public Property SSNO As String Implements ISearchProfile.SSNO
        Get
            Return _SSNO
        End Get
        Set(ByVal value As String)
            _SSNO = value
        End Set
    End Property
    ' The web client's name of SSNO.
    Public Property ISearchProfile_SSNO As String
        Get
            ' Reads and writes go through SSNO, so both property names share the single _SSNO
            ' value.
            Return SSNO
        End Get
        Set(ByVal value As String)
            SSNO = value
        End Set
    End Property

    Private _DataType As String
    Public Property DataType() As String Implements ISearchProfile.DataType
        Get
            Return _DataType
        End Get
        Set(value As String)
            _DataType = value
        End Set
    End Property

End Class
