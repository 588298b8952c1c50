' Holds a saved filled-in form record and a form version record as property bags, each property
' backed by a private field, and loads them through the shared objDB helper. getFormHeaderData
' reads one row of EFORM_SAVEFILLEDFORM into its own four properties, so the caller sets FORMID
' first and then reads the properties back. getformVersionNumber runs the EFORM_GETVERSIONNO
' procedure and returns its first output value as text. Both methods log failures through
' WriteLogError instead of throwing.
Imports GalbeRio

Public Class EFormSaveFilledEForm
    Implements IEFormSaveFilledForm
    Private _FILLEDFORMID As Integer
    Public Property FILLEDFORMID() As Integer Implements IEFormSaveFilledForm.FILLEDFORMID
        Get
            Return _FILLEDFORMID
        End Get
        Set(ByVal Value As Integer)
            _FILLEDFORMID = Value
        End Set
    End Property
    ''' <summary>
    ''' Typed Object, so the column value is kept exactly as the DataTable returns it, DBNull
    ''' included, with no conversion.
    ''' </summary>
    Private _FORMDATA As Object
    Public Property FORMDATA() As Object Implements IEFormSaveFilledForm.FORMDATA
        Get
            Return _FORMDATA
        End Get
        Set(ByVal Value As Object)
            _FORMDATA = Value
        End Set
    End Property
    Private _FORMID As String
    Public Property FORMID() As String Implements IEFormSaveFilledForm.FORMID
        Get
            Return _FORMID
        End Get
        Set(ByVal Value As String)
            _FORMID = Value
        End Set
    End Property
    Private _FORMNAME As String
    Public Property FORMNAME() As String Implements IEFormSaveFilledForm.FORMNAME
        Get
            Return _FORMNAME
        End Get
        Set(ByVal Value As String)
            _FORMNAME = Value
        End Set
    End Property

    ''' <summary>
    ''' Matches FILLEDFORMID against the current FORMID value with single quotes doubled inside the
    ''' literal, e.g. FORMID "a'b" gives WHERE FILLEDFORMID= 'a''b'. Only the first returned row is
    ''' read, and FORMID itself is then overwritten from that row.
    ''' </summary>
    Public Sub getFormHeaderData()
        Try
            Dim objds As DataTable = objDB.cmdDataTable("SELECT FILLEDFORMID,FORMID,FORMNAME,FORMDATA FROM EFORM_SAVEFILLEDFORM WHERE FILLEDFORMID= '" & Replace(FORMID, "'", "''") & "'")

            ' Rows(0) throws when nothing matches, and the catch leaves every property as it was.
            ' The assignments run in order, so a DBNull that cannot convert in a later column (for
            ' example FORMNAME into a String) leaves the earlier properties already overwritten.
            FILLEDFORMID = objds.Rows(0).Item("FILLEDFORMID")
            FORMID = objds.Rows(0).Item("FORMID")
            FORMNAME = objds.Rows(0).Item("FORMNAME")
            FORMDATA = objds.Rows(0).Item("FORMDATA")
            objds.Dispose()
        Catch ex As Exception
            ' The caller gets no signal of failure apart from the log entry.
            WriteLogError(GalbeRio.LogLocation.Client, ex)
        End Try
    End Sub
End Class


''' <summary>
''' Version data for one form; only getformVersionNumber touches the database.
''' </summary>
Public Class EFormVersion
    Implements IEFormVersion
    Private _DOCUMENT As Object
    Public Property DOCUMENT() As Object Implements IEFormVersion.DOCUMENT
        Get
            Return _DOCUMENT
        End Get
        Set(ByVal Value As Object)
            _DOCUMENT = Value
        End Set
    End Property

    Private _FORMID As String
    Public Property FORMID() As String Implements IEFormVersion.FORMID
        Get
            Return _FORMID
        End Get
        Set(ByVal Value As String)
            _FORMID = Value
        End Set
    End Property
    Private _VERSIONDATE As Date
    Public Property VERSIONDATE() As Date Implements IEFormVersion.VERSIONDATE
        Get
            Return _VERSIONDATE
        End Get
        Set(ByVal Value As Date)
            _VERSIONDATE = Value
        End Set
    End Property
    Private _VERSIONID As Integer
    Public Property VERSIONID() As Integer Implements IEFormVersion.VERSIONID
        Get
            Return _VERSIONID
        End Get
        Set(ByVal Value As Integer)
            _VERSIONID = Value
        End Set
    End Property

    Private _VERSIONNO As String
    Public Property VERSIONNO() As String Implements IEFormVersion.VERSIONNO
        Get
            Return _VERSIONNO
        End Get
        Set(ByVal Value As String)
            _VERSIONNO = Value
        End Set
    End Property

    Private _VERSIONNOTES As String
    Public Property VERSIONNOTES() As String Implements IEFormVersion.VERSIONNOTES
        Get
            Return _VERSIONNOTES
        End Get
        Set(ByVal Value As String)
            _VERSIONNOTES = Value
        End Set
    End Property
    ''' <summary>
    ''' On any failure the exception is logged and the function falls through, returning Nothing.
    ''' Callers must check for Nothing before using the result.
    ''' </summary>
    Public Function getformVersionNumber(fId As String) As String

        Try
            Dim arrVal As ArrayList = New ArrayList
            Dim arrQuery As ArrayList = New ArrayList
            Dim arrType As ArrayList = New ArrayList
            Dim OutArrVal As New ArrayList
            Dim OutArrType As New ArrayList
            Dim OutArrSize As New ArrayList

            ' The lists are parallel: index 0 across all of them describes the FORMID parameter
            ' (value fId, NVarChar size 10) and index 1 describes RESULT (sent as DBNull, NVarChar
            ' size 100). A new parameter must be appended to every list at the same position.
            arrQuery.Add("FORMID") : arrVal.Add(fId) : arrType.Add(1) : OutArrType.Add(SqlDbType.NVarChar) : OutArrSize.Add(10)
            arrQuery.Add("RESULT") : arrVal.Add(DBNull.Value) : arrType.Add(2) : OutArrType.Add(SqlDbType.NVarChar) : OutArrSize.Add(100)

            ' OutArrVal goes in empty and is read right after this call.
            objDB.storeProcedureNonQuery("EFORM_GETVERSIONNO", arrQuery, arrVal, arrType, OutArrVal, OutArrType, OutArrSize)
            ' Only the first entry of OutArrVal is returned. If it is missing, the index error is
            ' logged and Nothing comes back.
            Return OutArrVal(0).ToString
        Catch ex As Exception
            WriteLogError(GalbeRio.LogLocation.DB, ex)
        End Try
    End Function
End Class
Public Class EFormVersionDetails

End Class
