' Holds one report definition in memory and moves it to and from the database through stored
' procedures. Callers fill the properties directly or load them with GetReportInfo, then save with
' AddNewReport or EditReport. The save methods build two parallel lists, arrParam holding
' parameter names and arrValue holding the value at the same index, and pass both to objDB. The
' profile and column child lists are flattened into delimited strings for that call.
' CheckIfRepExist reports whether a report name is still free, and DeleteReport removes a report
' by id. Each database method catches its own exceptions, logs them with WriteLogError and returns
' False instead of throwing.
Imports System.Drawing
Imports GalbeRio.ModMain
''' <summary>
''' Implements IDisposable only to clear its own property values; none of the fields shown holds an
''' unmanaged resource.
''' </summary>
Public Class Report_Master
    Implements IReport_Master, IDisposable

#Region "Private Constant Variables and Properties"
    Private _CHECKEDBY As String
    Private _CONDFLG As String
    ''' <summary>
    ''' Filled by converting the DAYS column text to Integer, so a NULL in that column makes
    ''' GetReportInfo throw and return False.
    ''' </summary>
    Private _DAYS As Integer
    Private _FILECREATED As String
    Private _FILEMODE As String
    Private _ARCHIVED As Boolean
    Private _FLAGNAME As String
    ''' <summary>
    ''' Kept as text. An empty or Nothing value is sent to the database as DBNull on save, and a
    ''' NULL read back becomes "" through ToString, so the round trip is stable.
    ''' </summary>
    Private _FROM_DT As String
    Private _FSIZE As String
    Private _OWNERID As String
    Private _REPORTDESC As String
    Private _REPORTID As String
    Private _REPORTNAME As String
    Private _SCONT As String
    Private _SDESC As String
    Private _SEARCHTEXT As String
    Private _SECURITY As String
    Private _SFNAME As String
    Private _SFOLDERFILE As String
    Private _SIZEMODE As String
    Private _SNOTE As String
    Private _SOWNER As String
    Private _SPATH As String
    ''' <summary>
    ''' The exact text "0" marks a report with no profile filter. Saves then send DBNull for all six
    ''' profile parameters and never read PROFILEDETAILS.
    ''' </summary>
    Private _SPROFILE As String
    Private _STEXT As String
    Private _SVERSION As String
    Private _THROUGH_DT As String
    Private _VERSION As Integer
    ''' <summary>
    ''' Only Category_ID is read when saving and only Category_ID is filled when loading. An empty
    ''' id is sent as DBNull for CATID.
    ''' </summary>
    Private _REPORTCAT As Report_Category
    ''' <summary>
    ''' Rows from the second result table of REPORT_GETALL, flattened into ♠-separated strings on
    ''' save.
    ''' </summary>
    Private _PROFILEDETAILS As List(Of IReport_Profile)
    ''' <summary>
    ''' Rows from the third result table, flattened into comma-separated strings on save. It must
    ''' hold a list, even an empty one, before either save method runs.
    ''' </summary>
    Private _COLUMNDETAILS As List(Of IReport_Columns)
    Private _PAGESIZE As IReport_Master.PAGE_SIZE
    Private _PAGEORIENTATION As IReport_Master.PAGE_ORIENTATION
    Private _REPORTTITLE As String
    Private _REPORTHEADER As String
    Private _REPORTFOOTER As String
    ''' <summary>
    ''' Persisted as the 32-bit integer from ToArgb and rebuilt with Color.FromArgb on load; the
    ''' same applies to the even-row color.
    ''' </summary>
    Private _ODDROW_COLOR As Color
    Private _EVENROW_COLOR As Color
    ''' <summary>
    ''' Only Nothing is sent as DBNull. An empty string is sent as is, and that is what a report
    ''' loaded with a NULL sort order carries.
    ''' </summary>
    Private _SORTORDER As String
    ''' <summary>
    ''' Saved through the parameter SRCH_IN_CURRENT_FLDR but read back from the column
    ''' SRCH_IN_CURNT_FOLDER, so a schema change must keep both names in step.
    ''' </summary>
    Private _SRCH_IN_CURRENT_FOLDER As Boolean
#End Region

#Region "Public Properties for REPORT_MASTER object"
    Public Property CHECKEDBY As String Implements IReport_Master.CHECKEDBY
        Get
            Return _CHECKEDBY
        End Get
        Set(value As String)
            _CHECKEDBY = value
        End Set
    End Property

    Public Property CONDFLG As String Implements IReport_Master.CONDFLG
        Get
            Return _CONDFLG
        End Get
        Set(value As String)
            _CONDFLG = value
        End Set
    End Property

    Public Property DAYS As Integer Implements IReport_Master.DAYS
        Get
            Return _DAYS
        End Get
        Set(value As Integer)
            _DAYS = value
        End Set
    End Property

    Public Property FILECREATED As String Implements IReport_Master.FILECREATED
        Get
            Return _FILECREATED
        End Get
        Set(value As String)
            _FILECREATED = value
        End Set
    End Property

    Public Property FILEMODE As String Implements IReport_Master.FILEMODE
        Get
            Return _FILEMODE
        End Get
        Set(value As String)
            _FILEMODE = value
        End Set
    End Property
    Public Property ARCHIVED As Boolean Implements IReport_Master.ARCHIVED
        Get
            Return _ARCHIVED
        End Get
        Set(value As Boolean)
            _ARCHIVED = value
        End Set
    End Property

    Public Property FLAGNAME As String Implements IReport_Master.FLAGNAME
        Get
            Return _FLAGNAME
        End Get
        Set(value As String)
            _FLAGNAME = value
        End Set
    End Property

    Public Property FROM_DT As String Implements IReport_Master.FROM_DT
        Get
            Return _FROM_DT
        End Get
        Set(value As String)
            _FROM_DT = value
        End Set
    End Property

    Public Property FSIZE As String Implements IReport_Master.FSIZE
        Get
            Return _FSIZE
        End Get
        Set(value As String)
            _FSIZE = value
        End Set
    End Property

    Public Property OWNERID As String Implements IReport_Master.OWNERID
        Get
            Return _OWNERID
        End Get
        Set(value As String)
            _OWNERID = value
        End Set
    End Property

    Public Property REPORTDESC As String Implements IReport_Master.REPORTDESC
        Get
            Return _REPORTDESC
        End Get
        Set(value As String)
            _REPORTDESC = value
        End Set
    End Property

    Public Property REPORTID As String Implements IReport_Master.REPORTID
        Get
            Return _REPORTID
        End Get
        Set(value As String)
            _REPORTID = value
        End Set
    End Property

    Public Property REPORTNAME As String Implements IReport_Master.REPORTNAME
        Get
            Return _REPORTNAME
        End Get
        Set(value As String)
            _REPORTNAME = value
        End Set
    End Property

    Public Property SCONT As String Implements IReport_Master.SCONT
        Get
            Return _SCONT
        End Get
        Set(value As String)
            _SCONT = value
        End Set
    End Property

    Public Property SDESC As String Implements IReport_Master.SDESC
        Get
            Return _SDESC
        End Get
        Set(value As String)
            _SDESC = value
        End Set
    End Property

    Public Property SEARCHTEXT As String Implements IReport_Master.SEARCHTEXT
        Get
            Return _SEARCHTEXT
        End Get
        Set(value As String)
            _SEARCHTEXT = value
        End Set
    End Property

    Public Property SECURITY As String Implements IReport_Master.SECURITY
        Get
            Return _SECURITY
        End Get
        Set(value As String)
            _SECURITY = value
        End Set
    End Property

    Public Property SFNAME As String Implements IReport_Master.SFNAME
        Get
            Return _SFNAME
        End Get
        Set(value As String)
            _SFNAME = value
        End Set
    End Property

    Public Property SFOLDERFILE As String Implements IReport_Master.SFOLDERFILE
        Get
            Return _SFOLDERFILE
        End Get
        Set(value As String)
            _SFOLDERFILE = value
        End Set
    End Property

    Public Property SIZEMODE As String Implements IReport_Master.SIZEMODE
        Get
            Return _SIZEMODE
        End Get
        Set(value As String)
            _SIZEMODE = value
        End Set
    End Property

    Public Property SNOTE As String Implements IReport_Master.SNOTE
        Get
            Return _SNOTE
        End Get
        Set(value As String)
            _SNOTE = value
        End Set
    End Property

    Public Property SOWNER As String Implements IReport_Master.SOWNER
        Get
            Return _SOWNER
        End Get
        Set(value As String)
            _SOWNER = value
        End Set
    End Property

    Public Property SPATH As String Implements IReport_Master.SPATH
        Get
            Return _SPATH
        End Get
        Set(value As String)
            _SPATH = value
        End Set
    End Property

    Public Property SPROFILE As String Implements IReport_Master.SPROFILE
        Get
            Return _SPROFILE
        End Get
        Set(value As String)
            _SPROFILE = value
        End Set
    End Property

    Public Property STEXT As String Implements IReport_Master.STEXT
        Get
            Return _STEXT
        End Get
        Set(value As String)
            _STEXT = value
        End Set
    End Property

    Public Property SVERSION As String Implements IReport_Master.SVERSION
        Get
            Return _SVERSION
        End Get
        Set(value As String)
            _SVERSION = value
        End Set
    End Property

    Public Property THROUGH_DT As String Implements IReport_Master.THROUGH_DT
        Get
            Return _THROUGH_DT
        End Get
        Set(value As String)
            _THROUGH_DT = value
        End Set
    End Property

    Public Property VERSION As Integer Implements IReport_Master.VERSION
        Get
            Return _VERSION
        End Get
        Set(value As Integer)
            _VERSION = value
        End Set
    End Property

    Public Property REPORTCAT As Report_Category Implements IReport_Master.REPORTCAT
        Get
            Return _REPORTCAT
        End Get
        Set(value As Report_Category)
            _REPORTCAT = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored list itself, so a caller that adds or removes items changes
    ''' what the next save sends.
    ''' </summary>
    Public Property PROFILEDETAILS As List(Of IReport_Profile) Implements IReport_Master.PROFILEDETAILS
        Get
            Return _PROFILEDETAILS
        End Get
        Set(value As List(Of IReport_Profile))
            _PROFILEDETAILS = value
        End Set
    End Property

    Public Property COLUMNDETAILS As List(Of IReport_Columns) Implements IReport_Master.COLUMNDETAILS
        Get
            Return _COLUMNDETAILS
        End Get
        Set(value As List(Of IReport_Columns))
            _COLUMNDETAILS = value
        End Set
    End Property

    Public Property PAGESIZE As IReport_Master.PAGE_SIZE Implements IReport_Master.PAGESIZE
        Get
            Return _PAGESIZE
        End Get
        Set(value As IReport_Master.PAGE_SIZE)
            _PAGESIZE = value
        End Set
    End Property

    Public Property PAGEORIENTATION As IReport_Master.PAGE_ORIENTATION Implements IReport_Master.PAGEORIENTATION
        Get
            Return _PAGEORIENTATION
        End Get
        Set(value As IReport_Master.PAGE_ORIENTATION)
            _PAGEORIENTATION = value
        End Set
    End Property

    Public Property REPORTTITLE As String Implements IReport_Master.REPORTTITLE
        Get
            Return _REPORTTITLE
        End Get
        Set(value As String)
            _REPORTTITLE = value
        End Set
    End Property

    Public Property REPORTHEADER As String Implements IReport_Master.REPORTHEADER
        Get
            Return _REPORTHEADER
        End Get
        Set(value As String)
            _REPORTHEADER = value
        End Set
    End Property

    Public Property REPORTFOOTER As String Implements IReport_Master.REPORTFOOTER
        Get
            Return _REPORTFOOTER
        End Get
        Set(value As String)
            _REPORTFOOTER = value
        End Set
    End Property

    Public Property ODDROW_COLOR As Color Implements IReport_Master.ODDROW_COLOR
        Get
            Return _ODDROW_COLOR
        End Get
        Set(value As Color)
            _ODDROW_COLOR = value
        End Set
    End Property

    Public Property EVENROW_COLOR As Color Implements IReport_Master.EVENROW_COLOR
        Get
            Return _EVENROW_COLOR
        End Get
        Set(value As Color)
            _EVENROW_COLOR = value
        End Set
    End Property

    Public Property SORTORDER As String Implements IReport_Master.SORTORDER
        Get
            Return _SORTORDER
        End Get
        Set(value As String)
            _SORTORDER = value
        End Set
    End Property

    Public Property SRCH_IN_CURRENT_FOLDER As Boolean Implements IReport_Master.SRCH_IN_CURRENT_FOLDER
        Get
            Return _SRCH_IN_CURRENT_FOLDER
        End Get
        Set(value As Boolean)
            _SRCH_IN_CURRENT_FOLDER = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Makes the property clearing run at most once. It is set even when disposing is False.
    ''' </summary>
    Private disposedValue As Boolean

    ' The bulk of the clean-up code is implemented in Dispose(ByVal disposing As Boolean).
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Clears the search and file-filter properties from CHECKEDBY through VERSION.
                ' Assigning Nothing to the Integer properties DAYS and VERSION sets them to 0. The
                ' page, title and color settings, SORTORDER, the category, the child lists and the
                ' Boolean flags are left untouched.
                CHECKEDBY = Nothing
                CONDFLG = Nothing
                DAYS = Nothing
                FILECREATED = Nothing
                FILEMODE = Nothing
                FLAGNAME = Nothing
                FROM_DT = Nothing
                FSIZE = Nothing
                OWNERID = Nothing
                REPORTDESC = Nothing
                REPORTID = Nothing
                REPORTNAME = Nothing
                SCONT = Nothing
                SDESC = Nothing
                SEARCHTEXT = Nothing
                SECURITY = Nothing
                SFNAME = Nothing
                SFOLDERFILE = Nothing
                SIZEMODE = Nothing
                SNOTE = Nothing
                SOWNER = Nothing
                SPATH = Nothing
                SPROFILE = Nothing
                STEXT = Nothing
                SVERSION = Nothing
                THROUGH_DT = Nothing
                VERSION = Nothing
            End If
        End If
        ' Set outside the disposing check, so a call with disposing False also marks the object
        ' disposed without clearing anything.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime not to run a finalizer for this instance once it has been disposed
        ' explicitly.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Inserts the current property values as a new report through ADDREPORT. Every name added to
    ''' arrParam must be matched by a value at the same position in arrValue; one missing or swapped
    ''' Add shifts every later parameter. The method returns True once the call raises no exception.
    ''' It returns False after logging, including when REPORTCAT or COLUMNDETAILS is Nothing, or
    ''' when PROFILEDETAILS is Nothing while SPROFILE is not "0".
    ''' </summary>
    Public Function AddNewReport() As Boolean
        Try
            ' Fresh lists on each call, so names and values from an earlier save or lookup are
            ' never sent again.
            arrParam = New ArrayList
            arrValue = New ArrayList

            arrParam.Add("REPORTNAME")
            arrValue.Add(REPORTNAME)
            arrParam.Add("REPORTDESC")
            arrValue.Add(REPORTDESC)
            arrParam.Add("CONDFLG")
            arrValue.Add(CONDFLG)
            arrParam.Add("SFNAME")
            arrValue.Add(SFNAME)
            arrParam.Add("SDESC")
            arrValue.Add(SDESC)
            arrParam.Add("SCONT")
            arrValue.Add(SCONT)
            arrParam.Add("SVERSION")
            arrValue.Add(SVERSION)
            arrParam.Add("SNOTE")
            arrValue.Add(SNOTE)
            arrParam.Add("SPATH")
            arrValue.Add(SPATH)
            arrParam.Add("FILECREATED")
            arrValue.Add(FILECREATED)
            arrParam.Add("CHECKEDBY")
            arrValue.Add(CHECKEDBY)
            arrParam.Add("FROM_DT")
            ' In Visual Basic a Nothing string compares equal to "", so both unset and empty dates
            ' go out as DBNull rather than as an empty string.
            If FROM_DT = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(FROM_DT)
            End If

            arrParam.Add("THROUGH_DT")
            If THROUGH_DT = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(THROUGH_DT)
            End If
            arrParam.Add("FILEMODE")
            arrValue.Add(FILEMODE)
            arrParam.Add("DAYS")
            arrValue.Add(DAYS)
            arrParam.Add("SIZEMODE")
            arrValue.Add(SIZEMODE)
            arrParam.Add("FSIZE")
            arrValue.Add(FSIZE)
            arrParam.Add("OWNERID")
            arrValue.Add(OWNERID)
            arrParam.Add("SPROFILE")
            arrValue.Add(SPROFILE)
            arrParam.Add("STEXT")
            arrValue.Add(STEXT)
            arrParam.Add("VERSION")
            arrValue.Add(VERSION)
            arrParam.Add("SEARCHTEXT")
            arrValue.Add(SEARCHTEXT)
            arrParam.Add("FLAGNAME")
            arrValue.Add(FLAGNAME)
            arrParam.Add("SFOLDERFILE")
            arrValue.Add(SFOLDERFILE)
            arrParam.Add("SOWNER")
            arrValue.Add(SOWNER)
            arrParam.Add("SECURITY")
            arrValue.Add(SECURITY)
            arrParam.Add("CATID")
            ' An empty category id is sent as DBNull instead of "", so CATID never receives an
            ' empty text.
            If REPORTCAT.Category_ID = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(REPORTCAT.Category_ID)
            End If

            'NOTE::performing changes to add ProfileDetails values
            'Press Shift+F12 to navigate all references
            arrParam.Add("PROFILEID")
            ' All six profile names are added before any profile value. Both branches below must
            ' therefore add exactly six values in the order PROFILEID, PROPERTYID, CONDITION,
            ' CRITERIA, PROPERTYVALUE, WITHABOVE.
            arrParam.Add("PROPERTYID")
            arrParam.Add("CONDITION")
            arrParam.Add("CRITERIA")
            arrParam.Add("PROPERTYVALUE")
            arrParam.Add("WITHABOVE")
            ' Any SPROFILE other than the exact text "0", including Nothing or "", takes the Else
            ' branch and reads PROFILEDETAILS.
            If SPROFILE = "0" Then
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
            Else
                Dim PROF_ID, PROP_ID, PROP_COND, PROP_CRIT, PROP_VALUE, WITHABOVE As String
                PROF_ID = "" : PROP_ID = "" : PROP_COND = "" : PROP_CRIT = "" : PROP_VALUE = "" : WITHABOVE = ""
                Dim intCount As Integer = 0
                ' Items are cast to Report_Profile, so any other IReport_Profile implementation in
                ' the list throws InvalidCastException. Each row adds one entry to each of the six
                ' strings, which keeps the n-th entry of every string on the same row. For
                ' example, rows with PROFILEID 3 and 7 give PROF_ID "3♠7".
                For Each dtls As Report_Profile In PROFILEDETAILS
                    ' intCount only tells the first row apart, so the first entry is written
                    ' without a leading ♠ even when its value is empty.
                    If intCount = 0 Then
                        PROF_ID = dtls.PROFILEID
                    Else
                        PROF_ID = PROF_ID & "♠" & dtls.PROFILEID
                    End If
                    If intCount = 0 Then
                        PROP_ID = dtls.PROPERTYID
                    Else
                        PROP_ID = PROP_ID & "♠" & dtls.PROPERTYID
                    End If
                    If intCount = 0 Then
                        PROP_COND = dtls.CONDITION
                    Else
                        PROP_COND = PROP_COND & "♠" & dtls.CONDITION
                    End If
                    If intCount = 0 Then
                        PROP_CRIT = dtls.CRITERIA
                    Else
                        PROP_CRIT = PROP_CRIT & "♠" & dtls.CRITERIA
                    End If
                    If intCount = 0 Then
                        PROP_VALUE = dtls.PROPERTYVALUE
                    Else
                        PROP_VALUE = PROP_VALUE & "♠" & dtls.PROPERTYVALUE
                    End If
                    If intCount = 0 Then
                        WITHABOVE = dtls.WITHABOVE
                    Else
                        WITHABOVE = WITHABOVE & "♠" & dtls.WITHABOVE
                    End If
                    intCount = intCount + 1
                Next
                ' Each string is closed with a ♠, so the "3♠7" example becomes "3♠7♠". An empty
                ' PROFILEDETAILS with SPROFILE not "0" sends a lone "♠" for all six parameters.
                arrValue.Add(PROF_ID & "♠")
                arrValue.Add(PROP_ID & "♠")
                arrValue.Add(PROP_COND & "♠")
                arrValue.Add(PROP_CRIT & "♠")
                arrValue.Add(PROP_VALUE & "♠")
                arrValue.Add(WITHABOVE & "♠")
            End If

            ' Seven names are added here, followed by seven values in the same order.
            arrParam.Add("PAGESIZE")
            arrParam.Add("PAGEORIENTATION")
            arrParam.Add("REPORTTITLE")
            arrParam.Add("REPORTHEADER")
            arrParam.Add("REPORTFOOTER")
            arrParam.Add("ODDROW_COLOR")
            arrParam.Add("EVENROW_COLOR")
            arrValue.Add(PAGESIZE)
            arrValue.Add(PAGEORIENTATION)
            arrValue.Add(REPORTTITLE)
            arrValue.Add(REPORTHEADER)
            arrValue.Add(REPORTFOOTER)
            ' ToArgb packs alpha, red, green and blue into one Int32; opaque white, for example,
            ' becomes -1.
            arrValue.Add(ODDROW_COLOR.ToArgb)
            arrValue.Add(EVENROW_COLOR.ToArgb)


            'NOTE::performing changes to add ColumnDetails values
            arrParam.Add("COLUMNPROPERTYVALUES")
            ' Three names, matched by three values from either branch below: property ids, order
            ' indexes, then widths.
            arrParam.Add("COLUMNORDERINDEX")
            arrParam.Add("COLUMNWIDTH")
            ' COLUMNDETAILS is read without a Nothing check, so an unassigned list throws here and
            ' the save returns False.
            If COLUMNDETAILS.Count = 0 Then
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
            Else
                Dim PROPERTYVALUES, COLUMNORDERINDEX, COLUMNWIDTHS As String
                PROPERTYVALUES = "" : COLUMNORDERINDEX = "" : COLUMNWIDTHS = ""
                ' Items are cast to Report_columns, and each column adds one comma-joined entry to
                ' all three strings. For example, columns (PROPERTYID 12, ORDERID 1, COLUMN_SIZE
                ' 100) and (15, 2, -1) give "12,15,", "1,2," and "100,-1," once the trailing
                ' commas below are added.
                For Each dtls As Report_columns In COLUMNDETAILS
                    If PROPERTYVALUES = "" Then
                        PROPERTYVALUES = dtls.PROPERTYID
                    Else
                        PROPERTYVALUES = PROPERTYVALUES & "," & dtls.PROPERTYID
                    End If
                    If COLUMNORDERINDEX = "" Then
                        COLUMNORDERINDEX = dtls.ORDERID
                    Else
                        COLUMNORDERINDEX = COLUMNORDERINDEX & "," & dtls.ORDERID
                    End If
                    If COLUMNWIDTHS = "" Then
                        COLUMNWIDTHS = dtls.COLUMN_SIZE
                    Else
                        COLUMNWIDTHS = COLUMNWIDTHS & "," & dtls.COLUMN_SIZE
                    End If
                Next
                ' A comma closes each list, just as a ♠ closes each profile list.
                arrValue.Add(PROPERTYVALUES & ",")
                arrValue.Add(COLUMNORDERINDEX & ",")
                arrValue.Add(COLUMNWIDTHS & ",")
            End If

            arrParam.Add("SORTORDER")
            ' Only Nothing becomes DBNull; an empty string is passed through unchanged.
            If SORTORDER IsNot Nothing Then
                arrValue.Add(SORTORDER)
            Else
                arrValue.Add(DBNull.Value)
            End If

            ' This parameter name differs both from the property name and from the column read in
            ' GetReportInfo; each has to match its own database object.
            arrParam.Add("SRCH_IN_CURRENT_FLDR")
            arrValue.Add(SRCH_IN_CURRENT_FOLDER)
            arrParam.Add("ARCHIVED")
            arrValue.Add(ARCHIVED)
            ' No result is inspected, so the True below means only that the stored procedure call
            ' raised no exception.
            objDB.storeProcedureNonQuery("ADDREPORT", arrParam, arrValue)

            Return True
        Catch ex As Exception
            ' Every error in this class is logged with LogLocation.Client.
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when no report uses the name nm, and False when one does or when the query
    ''' fails. With mode "NEW" every row counts. Any other mode skips the row whose REPORTID equals
    ''' ID, so a report being edited without a rename does not count against itself. For example,
    ''' report 5 named Sales checked with mode "EDIT", nm "Sales" and ID "5" counts 0 and returns
    ''' True.
    ''' </summary>
    Public Function CheckIfRepExist(mode As String, nm As String, Optional ByVal ID As String = "") As Boolean
        Try
            Dim Count As String
            If mode = "NEW" Then
                ' Single quotes are doubled so the name stays inside the N'...' literal, and the N
                ' prefix keeps it Unicode. For example, Q1'A is sent as Q1''A.
                Count = objDB.cmdExecuteScalar("SELECT COUNT(REPORTNAME) FROM REPORT_MASTER WHERE REPORTNAME=N'" & Replace(nm, "'", "''") & "' ", False)
            Else
                ' ID is quoted and escaped the same way and compared as text with REPORTID.
                Count = objDB.cmdExecuteScalar("SELECT COUNT(REPORTNAME) FROM REPORT_MASTER WHERE REPORTNAME=N'" & Replace(nm, "'", "''") & "' AND REPORTID !='" & Replace(ID, "'", "''") & "'", False)
            End If

            ' Count holds the scalar as a String, and the comparison with 0 converts it to a
            ' number. A result that is not numeric throws and ends in False.
            If Count > 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Deletes report repid through DELETEREPORT, passing it as REPID. Returns True when the call
    ''' raises no exception, and False after logging one.
    ''' </summary>
    Public Function DeleteReport(repid As String) As Boolean
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList

            arrParam.Add("REPID")
            arrValue.Add(repid)

            objDB.storeProcedureNonQuery("DELETEREPORT", arrParam, arrValue)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites stored report repid with the current property values through EDITREPORT. The
    ''' parameter list is AddNewReport's list with REPORTID added first, so the two methods must
    ''' change together. It has no As clause, so callers receive its Boolean result typed as Object.
    ''' </summary>
    Public Function EditReport(repid As String)
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList

            ' The id sent comes from the argument; the REPORTID property is not used by this
            ' method.
            arrParam.Add("REPORTID")
            arrValue.Add(repid)
            arrParam.Add("REPORTNAME")
            arrValue.Add(REPORTNAME)
            arrParam.Add("REPORTDESC")
            arrValue.Add(REPORTDESC)
            arrParam.Add("CONDFLG")
            arrValue.Add(CONDFLG)
            arrParam.Add("SFNAME")
            arrValue.Add(SFNAME)
            arrParam.Add("SDESC")
            arrValue.Add(SDESC)
            arrParam.Add("SCONT")
            arrValue.Add(SCONT)
            arrParam.Add("SVERSION")
            arrValue.Add(SVERSION)
            arrParam.Add("SNOTE")
            arrValue.Add(SNOTE)
            arrParam.Add("SPATH")
            arrValue.Add(SPATH)
            arrParam.Add("FILECREATED")
            arrValue.Add(FILECREATED)
            arrParam.Add("CHECKEDBY")
            arrValue.Add(CHECKEDBY)
            arrParam.Add("FROM_DT")
            ' Same rule as in AddNewReport: a Nothing or empty date is sent as DBNull.
            If FROM_DT = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(FROM_DT)
            End If
            arrParam.Add("THROUGH_DT")
            If THROUGH_DT = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(THROUGH_DT)
            End If
            arrParam.Add("FILEMODE")
            arrValue.Add(FILEMODE)
            arrParam.Add("DAYS")
            arrValue.Add(DAYS)
            arrParam.Add("SIZEMODE")
            arrValue.Add(SIZEMODE)
            arrParam.Add("FSIZE")
            arrValue.Add(FSIZE)
            arrParam.Add("OWNERID")
            arrValue.Add(OWNERID)
            arrParam.Add("SPROFILE")
            arrValue.Add(SPROFILE)
            arrParam.Add("STEXT")
            arrValue.Add(STEXT)
            arrParam.Add("VERSION")
            arrValue.Add(VERSION)
            arrParam.Add("SEARCHTEXT")
            arrValue.Add(SEARCHTEXT)
            arrParam.Add("FLAGNAME")
            arrValue.Add(FLAGNAME)
            arrParam.Add("SFOLDERFILE")
            arrValue.Add(SFOLDERFILE)
            arrParam.Add("SOWNER")
            arrValue.Add(SOWNER)
            arrParam.Add("SECURITY")
            arrValue.Add(SECURITY)
            arrParam.Add("CATID")
            If REPORTCAT.Category_ID = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(REPORTCAT.Category_ID)
            End If

            'NOTE::performing changes to add ProfileDetails values
            'Press Shift+F12 to navigate all references
            arrParam.Add("PROFILEID")
            ' The six profile names come first here too, so both branches below must add six
            ' values in this order.
            arrParam.Add("PROPERTYID")
            arrParam.Add("CONDITION")
            arrParam.Add("CRITERIA")
            arrParam.Add("PROPERTYVALUE")
            arrParam.Add("WITHABOVE")
            If SPROFILE = "0" Then
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
            Else
                Dim PROF_ID, PROP_ID, PROP_COND, PROP_CRIT, PROP_VALUE, WITHABOVE As String
                PROF_ID = "" : PROP_ID = "" : PROP_COND = "" : PROP_CRIT = "" : PROP_VALUE = "" : WITHABOVE = ""
                Dim intCount As Integer = 0
                ' Flattened exactly as in AddNewReport: ♠ between entries, one entry per row in
                ' every string, and a closing ♠ added after the loop.
                For Each dtls As Report_Profile In PROFILEDETAILS
                    If intCount = 0 Then
                        PROF_ID = dtls.PROFILEID
                    Else
                        PROF_ID = PROF_ID & "♠" & dtls.PROFILEID
                    End If
                    If intCount = 0 Then
                        PROP_ID = dtls.PROPERTYID
                    Else
                        PROP_ID = PROP_ID & "♠" & dtls.PROPERTYID
                    End If
                    If intCount = 0 Then
                        PROP_COND = dtls.CONDITION
                    Else
                        PROP_COND = PROP_COND & "♠" & dtls.CONDITION
                    End If
                    If intCount = 0 Then
                        PROP_CRIT = dtls.CRITERIA
                    Else
                        PROP_CRIT = PROP_CRIT & "♠" & dtls.CRITERIA
                    End If
                    If intCount = 0 Then
                        PROP_VALUE = dtls.PROPERTYVALUE
                    Else
                        PROP_VALUE = PROP_VALUE & "♠" & dtls.PROPERTYVALUE
                    End If
                    If intCount = 0 Then
                        WITHABOVE = dtls.WITHABOVE
                    Else
                        WITHABOVE = WITHABOVE & "♠" & dtls.WITHABOVE
                    End If
                    intCount = intCount + 1
                Next
                arrValue.Add(PROF_ID & "♠")
                arrValue.Add(PROP_ID & "♠")
                arrValue.Add(PROP_COND & "♠")
                arrValue.Add(PROP_CRIT & "♠")
                arrValue.Add(PROP_VALUE & "♠")
                arrValue.Add(WITHABOVE & "♠")
            End If

            arrParam.Add("PAGESIZE")
            arrParam.Add("PAGEORIENTATION")
            arrParam.Add("REPORTTITLE")
            arrParam.Add("REPORTHEADER")
            arrParam.Add("REPORTFOOTER")
            arrParam.Add("ODDROW_COLOR")
            arrParam.Add("EVENROW_COLOR")
            arrValue.Add(PAGESIZE)
            arrValue.Add(PAGEORIENTATION)
            arrValue.Add(REPORTTITLE)
            arrValue.Add(REPORTHEADER)
            arrValue.Add(REPORTFOOTER)
            arrValue.Add(ODDROW_COLOR.ToArgb)
            arrValue.Add(EVENROW_COLOR.ToArgb)


            'NOTE::performing changes to add ColumnDetails values
            arrParam.Add("COLUMNPROPERTYVALUES")
            arrParam.Add("COLUMNORDERINDEX")
            arrParam.Add("COLUMNWIDTH")
            ' Same Nothing-check rule as in AddNewReport: COLUMNDETAILS must be an assigned list.
            If COLUMNDETAILS.Count = 0 Then
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
                arrValue.Add(DBNull.Value)
            Else
                Dim PROPERTYVALUES, COLUMNORDERINDEX, COLUMNWIDTHS As String
                PROPERTYVALUES = "" : COLUMNORDERINDEX = "" : COLUMNWIDTHS = ""
                ' Produces the same comma lists as AddNewReport, each ending with a comma.
                For Each dtls As Report_columns In COLUMNDETAILS
                    If PROPERTYVALUES = "" Then
                        PROPERTYVALUES = dtls.PROPERTYID
                    Else
                        PROPERTYVALUES = PROPERTYVALUES & "," & dtls.PROPERTYID
                    End If
                    If COLUMNORDERINDEX = "" Then
                        COLUMNORDERINDEX = dtls.ORDERID
                    Else
                        COLUMNORDERINDEX = COLUMNORDERINDEX & "," & dtls.ORDERID
                    End If
                    If COLUMNWIDTHS = "" Then
                        COLUMNWIDTHS = dtls.COLUMN_SIZE
                    Else
                        COLUMNWIDTHS = COLUMNWIDTHS & "," & dtls.COLUMN_SIZE
                    End If
                Next
                arrValue.Add(PROPERTYVALUES & ",")
                arrValue.Add(COLUMNORDERINDEX & ",")
                arrValue.Add(COLUMNWIDTHS & ",")
            End If

            arrParam.Add("SORTORDER")
            ' Nothing becomes DBNull and "" passes through unchanged, as it does when adding.
            If SORTORDER IsNot Nothing Then
                arrValue.Add(SORTORDER)
            Else
                arrValue.Add(DBNull.Value)
            End If

            arrParam.Add("SRCH_IN_CURRENT_FLDR")
            arrValue.Add(SRCH_IN_CURRENT_FOLDER)

            arrParam.Add("ARCHIVED")
            arrValue.Add(ARCHIVED)

            ' As with ADDREPORT, True below means only that no exception was raised.
            objDB.storeProcedureNonQuery("EDITREPORT", arrParam, arrValue)

            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads report repid into this object from REPORT_GETALL, reading three result tables: the
    ''' report row, its profile rows and its column rows. A table with no rows leaves its matching
    ''' properties at their previous values, and the method still returns True. A missing table or
    ''' column, or a failed conversion, is logged and returns False.
    ''' </summary>
    Public Function GetReportInfo(repid As String) As Boolean
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList

            arrParam.Add("REPID")
            arrValue.Add(repid)

            Dim ds As DataSet
            ds = objDB.storeProcedureDataset("REPORT_GETALL", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)

            ' Only the first row of the report table is read.
            If ds.Tables(0).Rows.Count > 0 Then
                REPORTID = ds.Tables(0).Rows(0)("REPORTID").ToString
                REPORTNAME = ds.Tables(0).Rows(0)("REPORTNAME").ToString
                REPORTDESC = ds.Tables(0).Rows(0)("REPORTDESC").ToString
                ' A new category object is created and only Category_ID is set on it.
                REPORTCAT = New Report_Category
                REPORTCAT.Category_ID = ds.Tables(0).Rows(0)("CATEGORYID").ToString
                CONDFLG = ds.Tables(0).Rows(0)("CONDFLG").ToString
                SFNAME = ds.Tables(0).Rows(0)("SFNAME").ToString
                SDESC = ds.Tables(0).Rows(0)("SDESC").ToString
                SCONT = ds.Tables(0).Rows(0)("SCONT").ToString
                SVERSION = ds.Tables(0).Rows(0)("SVERSION").ToString
                SPATH = ds.Tables(0).Rows(0)("SPATH").ToString
                FILECREATED = ds.Tables(0).Rows(0)("FILECREATED").ToString
                CHECKEDBY = ds.Tables(0).Rows(0)("CHECKEDBY").ToString
                ' ToString turns a NULL date into "", which the save methods send back as DBNull.
                FROM_DT = ds.Tables(0).Rows(0)("FROM_DT").ToString
                THROUGH_DT = ds.Tables(0).Rows(0)("THROUGH_DT").ToString
                FILEMODE = ds.Tables(0).Rows(0)("FILEMODE").ToString
                ' The text is converted implicitly to Integer, and VERSION below works the same
                ' way. A NULL gives "", the conversion throws, and the load ends in False.
                DAYS = ds.Tables(0).Rows(0)("DAYS").ToString
                SIZEMODE = ds.Tables(0).Rows(0)("SIZEMODE").ToString
                FSIZE = ds.Tables(0).Rows(0)("FSIZE").ToString
                OWNERID = ds.Tables(0).Rows(0)("OWNERID").ToString
                SPROFILE = ds.Tables(0).Rows(0)("SPROFILE").ToString
                STEXT = ds.Tables(0).Rows(0)("STEXT").ToString
                VERSION = ds.Tables(0).Rows(0)("VERSION").ToString
                SEARCHTEXT = ds.Tables(0).Rows(0)("SEARCHTEXT").ToString
                SNOTE = ds.Tables(0).Rows(0)("SNOTE").ToString
                FLAGNAME = ds.Tables(0).Rows(0)("FLAGNAME").ToString
                SFOLDERFILE = ds.Tables(0).Rows(0)("SFOLDERFILE").ToString
                SOWNER = ds.Tables(0).Rows(0)("SOWNER").ToString
                SECURITY = ds.Tables(0).Rows(0)("SECURITY").ToString


                'NOTE::PERFORMING CHANGES TO GET PAGESIZE AND SAVE IT IN MODULE LEVEL VARIABLE
                'Press Shift+F12 to navigate all references
                PAGESIZE = ds.Tables(0).Rows(0)("PAGESIZE").ToString
                ' PAGESIZE above and PAGEORIENTATION here are assigned from text, which converts
                ' through the enum's underlying number. The columns must therefore hold numeric
                ' text such as "1", not member names.
                PAGEORIENTATION = ds.Tables(0).Rows(0)("PAGEORIENTATION").ToString
                REPORTTITLE = ds.Tables(0).Rows(0)("REPORTTITLE").ToString
                REPORTHEADER = ds.Tables(0).Rows(0)("REPORTHEADER").ToString
                REPORTFOOTER = ds.Tables(0).Rows(0)("REPORTFOOTER").ToString
                ' The stored integer, read as text, is converted to Int32 for FromArgb; -16777216,
                ' for example, gives opaque black. A NULL color throws, and the load returns
                ' False.
                ODDROW_COLOR = Color.FromArgb(ds.Tables(0).Rows(0)("ODDROW_COLOR").ToString)
                EVENROW_COLOR = Color.FromArgb(ds.Tables(0).Rows(0)("EVENROW_COLOR").ToString)
                ' A NULL sort order becomes "" here, so a later save sends "" rather than DBNull.
                SORTORDER = ds.Tables(0).Rows(0)("SORTORDER").ToString
                ' DBNull maps to False. Otherwise CBool parses the text, so "True", "False" and
                ' numeric text such as "1" are all accepted.
                ARCHIVED = If(ds.Tables(0).Rows(0)("ARCHIVED") Is DBNull.Value, False, CBool(ds.Tables(0).Rows(0)("ARCHIVED").ToString))
                ' A non-null value is assigned directly and converted to Boolean implicitly.
                If ds.Tables(0).Rows(0)("SRCH_IN_CURNT_FOLDER") Is DBNull.Value Then
                    SRCH_IN_CURRENT_FOLDER = False
                Else
                    SRCH_IN_CURRENT_FOLDER = ds.Tables(0).Rows(0)("SRCH_IN_CURNT_FOLDER")
                End If
            End If

            ' PROFILEDETAILS is replaced only when there is at least one profile row. Otherwise
            ' the previous list, or Nothing, stays in place.
            If ds.Tables(1).Rows.Count > 0 Then
                PROFILEDETAILS = New List(Of IReport_Profile)
                For i As Integer = 0 To ds.Tables(1).Rows.Count - 1
                    ' Each row becomes a Report_Profile, the same type the save methods cast to
                    ' when flattening.
                    Dim _PROFDET As New Report_Profile
                    _PROFDET.PROFILEID = ds.Tables(1).Rows(i)("PROFILEID").ToString
                    _PROFDET.PROPERTYID = ds.Tables(1).Rows(i)("PROPERTYID").ToString
                    _PROFDET.PROPERTYVALUE = ds.Tables(1).Rows(i)("PROPERTYVALUE").ToString
                    _PROFDET.REPORTID = ds.Tables(1).Rows(i)("REPORTID").ToString
                    _PROFDET.REPPROFID = ds.Tables(1).Rows(i)("REPPROFID").ToString
                    _PROFDET.CRITERIA = ds.Tables(1).Rows(i)("CRITERIA").ToString
                    _PROFDET.CONDITION = ds.Tables(1).Rows(i)("CONDITION").ToString
                    _PROFDET.WITHABOVE = ds.Tables(1).Rows(i)("WITHABOVE").ToString
                    ' REPORTID, REPPROFID and DATATYPE are loaded for each row, but the save
                    ' methods send only the other six fields.
                    _PROFDET.DATATYPE = ds.Tables(1).Rows(i)("DATATYPE").ToString
                    PROFILEDETAILS.Add(_PROFDET)
                Next
            End If

            ' COLUMNDETAILS follows the same rule: it is replaced only when the third table has
            ' rows.
            If ds.Tables(2).Rows.Count > 0 Then
                COLUMNDETAILS = New List(Of IReport_Columns)
                For i As Integer = 0 To ds.Tables(2).Rows.Count - 1
                    Dim _COLDET As New Report_columns
                    _COLDET.REPORTID = ds.Tables(2).Rows(i)("REPORTID").ToString
                    _COLDET.PROPERTYID = ds.Tables(2).Rows(i)("PROPERTYID").ToString
                    _COLDET.ORDERID = ds.Tables(2).Rows(i)("ORDERID").ToString
                    ' USERID and DATATYPE are kept on each column object but are not part of the
                    ' comma lists built when saving.
                    _COLDET.USERID = ds.Tables(2).Rows(i)("USERID").ToString
                    If ds.Tables(2).Rows(i)("DATATYPE").ToString Is DBNull.Value Then
                        _COLDET.DATATYPE = ""
                    Else
                        _COLDET.DATATYPE = ds.Tables(2).Rows(i)("DATATYPE").ToString
                    End If

                    ' A NULL width is stored as -1, and a later save sends it back as "-1" inside
                    ' COLUMNWIDTH.
                    If ds.Tables(2).Rows(i)("COLUMN_SIZE") Is DBNull.Value Then
                        _COLDET.COLUMN_SIZE = -1
                    Else
                        _COLDET.COLUMN_SIZE = ds.Tables(2).Rows(i)("COLUMN_SIZE").ToString
                    End If
                    COLUMNDETAILS.Add(_COLDET)
                Next
            End If


            ' Returned even when every table was empty and no property changed.
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function


End Class
