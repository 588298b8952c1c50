' Holds one email record (user, address, display name, company, visibility flag and numeric ID)
' and moves it to and from the database. Callers fill the properties first. Each of the six
' procedure-calling methods then rebuilds the shared arrParam/arrValue lists with the same seven
' parameters in the same order and calls ADDEDIT_EMAILCOLLECTION, differing mainly in the INTID
' value and in whether ID is sent. GETEMAILDATA alone copies a result row back into the
' properties, while CheckIfEmailExist runs a scalar SQL function instead. Failures are logged and
' reported as False or Nothing.
Imports GalbeRio

Public Class EMAILCOLLECTION
    Implements IEMAILCOLLECTION, IDisposable
    Private _USERID As String
    Private _EMAILID As String
    Private _ENAME As String
    Private _COMPNAME As String
    Private _VISIBILITY As Boolean
    Private _ID As Integer
    Public Property USERID() As String Implements IEMAILCOLLECTION.USERID
        Get
            Return _USERID
        End Get
        Set(ByVal Value As String)
            _USERID = Value
        End Set
    End Property

    Public Property EMAILID() As String Implements IEMAILCOLLECTION.EMAILID
        Get
            Return _EMAILID
        End Get
        Set(ByVal Value As String)
            _EMAILID = Value
        End Set
    End Property

    Public Property ENAME() As String Implements IEMAILCOLLECTION.ENAME
        Get
            Return _ENAME
        End Get
        Set(ByVal Value As String)
            _ENAME = Value
        End Set
    End Property

    Public Property COMPNAME() As String Implements IEMAILCOLLECTION.COMPNAME
        Get
            Return _COMPNAME
        End Get
        Set(ByVal Value As String)
            _COMPNAME = Value
        End Set
    End Property

    Public Property VISIBILITY() As Boolean Implements IEMAILCOLLECTION.VISIBILITY
        Get
            Return _VISIBILITY
        End Get
        Set(ByVal Value As Boolean)
            _VISIBILITY = Value
        End Set
    End Property

    Public Property ID() As Integer Implements IEMAILCOLLECTION.ID
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property

#Region " IDisposable Support "
    ''' <summary>
    ''' Set on every Dispose call, including repeated ones; once it is True, later calls skip the
    ''' reset.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only the disposing=True path clears the properties to Nothing, False and 0; a call with
        ' False just marks the object disposed. The data methods do not check this flag.
        If Not Me.disposedValue Then
            If disposing Then
                Me.USERID = Nothing
                Me.EMAILID = Nothing
                Me.ENAME = Nothing
                Me.COMPNAME = Nothing
                Me.VISIBILITY = False
                Me.ID = 0
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Tells the runtime not to run a finalizer for this instance.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Sends INTID "1" with ID as DBNull. True only means the procedure call returned without
    ''' throwing; no result is inspected.
    ''' </summary>
    Function ADDEMAILTOCOLLECTION() As Boolean
        Try
            ' New lists on each call keep parameters from an earlier method out; names and values
            ' are matched only by position.
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("INTID")
            arrValue.Add("1")

            arrParam.Add("ID")
            arrValue.Add(DBNull.Value)


            arrParam.Add("USERID")
            arrValue.Add(Me.USERID)
            arrParam.Add("EMAILID")
            arrValue.Add(Me.EMAILID)
            arrParam.Add("ENAME")
            ' Trim is called directly, so a Nothing ENAME throws and the catch returns False. A
            ' blank or whitespace-only name is replaced by the email address, e.g. ENAME "  " with
            ' EMAILID "x" sends "x".
            If Me.ENAME.Trim = "" Then
                arrValue.Add(Me.EMAILID)
            Else
                arrValue.Add(Me.ENAME)
            End If

            arrParam.Add("COMPNAME")
            ' The same rule sends DBNull for a blank or whitespace-only company, and a Nothing
            ' company fails the whole call.
            If Me.COMPNAME.Trim = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(Me.COMPNAME)
            End If


            arrParam.Add("VISIBILITY")
            arrValue.Add(Me.VISIBILITY)
            objDB.storeProcedureNonQuery("ADDEDIT_EMAILCOLLECTION", arrParam, arrValue)
            Return True
        Catch ex As Exception
            WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Sends INTID 3 with ID as DBNull and passes every property unmodified, with no blank-name
    ''' substitution. The result is whatever the seven-argument storeProcedureDataset overload
    ''' returns, or Nothing after a logged failure.
    ''' </summary>
    Function GETEMAILCOLLECTION() As DataSet
        Try
            Dim oDs As New DataSet
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("INTID")
            arrValue.Add(3)

            arrParam.Add("ID")
            arrValue.Add(DBNull.Value)

            arrParam.Add("USERID")
            arrValue.Add(Me.USERID)
            arrParam.Add("EMAILID")
            arrValue.Add(Me.EMAILID)
            arrParam.Add("ENAME")
            arrValue.Add(Me.ENAME)

            arrParam.Add("COMPNAME")
            arrValue.Add(Me.COMPNAME)

            arrParam.Add("VISIBILITY")
            arrValue.Add(Me.VISIBILITY)
            Return objDB.storeProcedureDataset("ADDEDIT_EMAILCOLLECTION", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)
        Catch ex As Exception
            WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Sends INTID "6" with the current ID and fills oDs through the overload that takes the
    ''' DataSet as an argument. With at least one row, the first row overwrites five properties (ID
    ''' keeps the value sent) and True is returned. Zero rows return False and leave the properties
    ''' untouched.
    ''' </summary>
    Function GETEMAILDATA() As Boolean
        Try
            Dim oDs As New DataSet
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("INTID")
            arrValue.Add("6")

            arrParam.Add("ID")
            arrValue.Add(ID)

            arrParam.Add("USERID")
            arrValue.Add(Me.USERID)
            arrParam.Add("EMAILID")
            arrValue.Add(Me.EMAILID)
            arrParam.Add("ENAME")
            arrValue.Add(Me.ENAME)

            arrParam.Add("COMPNAME")
            arrValue.Add(Me.COMPNAME)

            arrParam.Add("VISIBILITY")
            arrValue.Add(Me.VISIBILITY)
            objDB.storeProcedureDataset("ADDEDIT_EMAILCOLLECTION", oDs, arrParam, arrValue, Nothing, Nothing)
            If oDs.Tables(0).Rows.Count > 0 Then
                ' ToString turns a DBNull column into an empty string rather than Nothing.
                USERID = oDs.Tables(0).Rows(0).Item("USERID").ToString
                EMAILID = oDs.Tables(0).Rows(0).Item("EMAILID").ToString
                ENAME = oDs.Tables(0).Rows(0).Item("ENAME").ToString
                COMPNAME = oDs.Tables(0).Rows(0).Item("COMPNAME").ToString
                ' The text is implicitly converted to Boolean: "True" and "False" convert, but a
                ' DBNull column gives "", which fails. The catch then returns False after USERID
                ' through COMPNAME were already overwritten.
                VISIBILITY = oDs.Tables(0).Rows(0).Item("VISIBILITY").ToString
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Sends INTID "2" with the current ID; the other properties pass through unchanged. True only
    ''' means no exception was raised.
    ''' </summary>
    Function DELETEEMAILFROMCOLLECTION() As Boolean
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("INTID")
            arrValue.Add("2")
            arrParam.Add("ID")
            arrValue.Add(Me.ID)
            arrParam.Add("USERID")
            arrValue.Add(Me.USERID)
            arrParam.Add("EMAILID")
            arrValue.Add(Me.EMAILID)
            arrParam.Add("ENAME")
            arrValue.Add(Me.ENAME)

            arrParam.Add("COMPNAME")
            arrValue.Add(Me.COMPNAME)

            arrParam.Add("VISIBILITY")
            arrValue.Add(Me.VISIBILITY)
            objDB.storeProcedureNonQuery("ADDEDIT_EMAILCOLLECTION", arrParam, arrValue)
            Return True
        Catch ex As Exception
            WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Sends INTID "4" with the current ID. Unlike ADDEMAILTOCOLLECTION, this compares with = ""
    ''' and does not trim. Because Nothing equals "" in VB, a Nothing ENAME falls back to EMAILID
    ''' instead of failing, while a whitespace-only name such as " " is sent as it is.
    ''' </summary>
    Function EDITEMAILCOLLECTION() As Boolean

        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("INTID")
            arrValue.Add("4")
            arrParam.Add("ID")
            arrValue.Add(Me.ID)
            arrParam.Add("USERID")
            arrValue.Add(Me.USERID)
            arrParam.Add("EMAILID")
            arrValue.Add(Me.EMAILID)
            arrParam.Add("ENAME")
            If Me.ENAME = "" Then
                arrValue.Add(Me.EMAILID)
            Else
                arrValue.Add(Me.ENAME)
            End If

            arrParam.Add("COMPNAME")
            ' Blank or Nothing company becomes DBNull under the same untrimmed comparison.
            If Me.COMPNAME = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(Me.COMPNAME)
            End If
            arrParam.Add("VISIBILITY")
            arrValue.Add(Me.VISIBILITY)
            objDB.storeProcedureNonQuery("ADDEDIT_EMAILCOLLECTION", arrParam, arrValue)
            Return True
        Catch ex As Exception
            WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sends INTID "5" with ID as DBNull and returns the DataSet filled in place by the procedure
    ''' call, or Nothing after logging.
    ''' </summary>
    Function GETCOMPANIES() As DataSet
        Try
            Dim oDs As New DataSet
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("INTID")
            arrValue.Add("5")

            arrParam.Add("ID")
            arrValue.Add(DBNull.Value)

            arrParam.Add("USERID")
            arrValue.Add(Me.USERID)
            arrParam.Add("EMAILID")
            arrValue.Add(Me.EMAILID)
            arrParam.Add("ENAME")
            arrValue.Add(Me.ENAME)

            arrParam.Add("COMPNAME")
            arrValue.Add(Me.COMPNAME)

            arrParam.Add("VISIBILITY")
            arrValue.Add(Me.VISIBILITY)

            objDB.storeProcedureDataset("ADDEDIT_EMAILCOLLECTION", oDs, arrParam, arrValue, Nothing, Nothing)
            Return oDs
        Catch ex As Exception
            WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds a DBO.ISEMAILEXISTS call as SQL text rather than through the parameter lists. Mode
    ''' "NEW" passes 1 and NULL for the ID, and any other mode passes 2 and the given ID. String
    ''' arguments have single quotes doubled, while visibility and ID are concatenated as numbers.
    ''' Example: mode "NEW", email "x", userid "o'neil", visibility 1 gives SELECT
    ''' DBO.ISEMAILEXISTS(1,NULL,'x','o''neil',1).
    ''' </summary>
    Public Function CheckIfEmailExist(ByVal mode As String, ByVal email As String, ByVal userid As String, ByVal visibility As Integer, ByVal ID As Integer) As Boolean
        Try
            If mode = "NEW" Then
                ' The ID argument is not used on this branch.
                Return objDB.cmdExecuteScalar("SELECT DBO.ISEMAILEXISTS(1,NULL,'" & Replace(email, "'", "''") & "','" & Replace(userid, "'", "''") & "'," & visibility & ")", False)
            Else
                Return objDB.cmdExecuteScalar("SELECT DBO.ISEMAILEXISTS(2," & ID & ",'" & Replace(email, "'", "''") & "','" & Replace(userid, "'", "''") & "'," & visibility & ")", False)
            End If

        Catch ex As Exception
            ' A database or conversion error also yields False, the same value as a negative
            ' answer.
            WriteLogError(GalbeRio.LogLocation.Client, ex)
            Return False
        End Try
    End Function
End Class
