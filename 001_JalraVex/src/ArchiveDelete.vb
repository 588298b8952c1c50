' Loads, lists, saves and deletes archive-and-delete policy records through the stored procedures
' ARC_GETDATA, ARC_SETDATA and ARC_DELETE, and holds one policy's columns as properties. The read
' methods share the parameter lists arrParam and arrValue, which are not declared in this class.
' Each of those methods fills the lists, runs its query and resets them to Nothing in Finally.
' SaveArchive and DeleteArchive build their own local lists instead. Every public method catches
' its own exceptions, logs them with WriteLogError and reports failure as Nothing or False instead
' of throwing.
Imports GalbeRio.ModMain

<Serializable()> _
Public Class ArchiveDelete
    Implements IArchiveDelete, IDisposable

#Region " Property Declarations "
    ''' <summary>
    ''' Backing fields for the interface properties, filled by GetArchiveDetails or by the caller
    ''' before SaveArchive, and cleared by Dispose.
    ''' </summary>
    Private _AID As Integer
    Private _POLICYNAME As String
    Private _POLICYTYPE As PolicyType
    Private _DELETEOPTION As DeleteOption
    Private _DURATION As Short
    Private _DURATIONUNIT As DurationUnit
    Private _BASEDON As BasedOn
    Private _PROFILEID As String
    Private _INDEXID As String
    Private _APPLIEDTO As String
    Private _MODIFIED As DateTime
    Private _MODIFIEDBY As String
    Private _CREATED As DateTime
    Private _CREATEDBY As String
    Private _LOCATION As String
    Private _ADDINDEXID As String
    Private _ADDINDEXVALUE As String

    Public Property AID As Integer Implements IArchiveDelete.AID
        Get
            Return _AID
        End Get
        Set(value As Integer)
            _AID = value
        End Set
    End Property

    Public Property POLICYNAME As String Implements IArchiveDelete.POLICYNAME
        Get
            Return _POLICYNAME
        End Get
        Set(value As String)
            _POLICYNAME = value
        End Set
    End Property

    Public Property POLICYTYPE As PolicyType Implements IArchiveDelete.POLICYTYPE
        Get
            Return _POLICYTYPE
        End Get
        Set(value As PolicyType)
            _POLICYTYPE = value
        End Set
    End Property


    Public Property DELETEOPTION As DeleteOption Implements IArchiveDelete.DELETEOPTION
        Get
            Return _DELETEOPTION
        End Get
        Set(value As DeleteOption)
            _DELETEOPTION = value
        End Set
    End Property

    Public Property DURATION As Short Implements IArchiveDelete.DURATION
        Get
            Return _DURATION
        End Get
        Set(value As Short)
            _DURATION = value
        End Set
    End Property

    Public Property DURATIONUNIT As DurationUnit Implements IArchiveDelete.DURATIONUNIT
        Get
            Return _DURATIONUNIT
        End Get
        Set(value As DurationUnit)
            _DURATIONUNIT = value
        End Set
    End Property

    Public Property BASEDON As BasedOn Implements IArchiveDelete.BASEDON
        Get
            Return _BASEDON
        End Get
        Set(value As BasedOn)
            _BASEDON = value
        End Set
    End Property

    Public Property PROFILEID As String Implements IArchiveDelete.PROFILEID
        Get
            Return _PROFILEID
        End Get
        Set(value As String)
            _PROFILEID = value
        End Set
    End Property

    Public Property INDEXID As String Implements IArchiveDelete.INDEXID
        Get
            Return _INDEXID
        End Get
        Set(value As String)
            _INDEXID = value
        End Set
    End Property

    Public Property APPLIEDTO As String Implements IArchiveDelete.APPLIEDTO
        Get
            Return _APPLIEDTO
        End Get
        Set(value As String)
            _APPLIEDTO = value
        End Set
    End Property

    Public Property MODIFIED As Date Implements IArchiveDelete.MODIFIED
        Get
            Return _MODIFIED
        End Get
        Set(value As Date)
            _MODIFIED = value
        End Set
    End Property

    Public Property MODIFIEDBY As String Implements IArchiveDelete.MODIFIEDBY
        Get
            Return _MODIFIEDBY
        End Get
        Set(value As String)
            _MODIFIEDBY = value
        End Set
    End Property

    Public Property CREATED As Date Implements IArchiveDelete.CREATED
        Get
            Return _CREATED
        End Get
        Set(value As Date)
            _CREATED = value
        End Set
    End Property

    Public Property CREATEDBY As String Implements IArchiveDelete.CREATEDBY
        Get
            Return _CREATEDBY
        End Get
        Set(value As String)
            _CREATEDBY = value
        End Set
    End Property

    Public Property LOCATION As String Implements IArchiveDelete.LOCATION
        Get
            Return _LOCATION
        End Get
        Set(value As String)
            _LOCATION = value
        End Set
    End Property

    Public Property ADDINDEXID As String Implements IArchiveDelete.ADDINDEXID
        Get
            Return _ADDINDEXID
        End Get
        Set(value As String)
            _ADDINDEXID = value
        End Set
    End Property

    Public Property ADDINDEXVALUE As String Implements IArchiveDelete.ADDINDEXVALUE
        Get
            Return _ADDINDEXVALUE
        End Get
        Set(value As String)
            _ADDINDEXVALUE = value
        End Set
    End Property

#End Region

#Region " IDisposable Support "
    Private disposedValue As Boolean ' To detect redundant calls

    ''' <summary>
    ''' Clears state once; disposedValue makes any later call a no-op. On value-type properties,
    ''' assigning Nothing sets the type's default: DURATION becomes 0, AID becomes 0 and MODIFIED
    ''' becomes Date.MinValue. Only the string properties really become Nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                AID = Nothing
                POLICYNAME = Nothing
                POLICYTYPE = Nothing
                DELETEOPTION = Nothing
                DURATION = Nothing
                DURATIONUNIT = Nothing
                BASEDON = Nothing
                PROFILEID = Nothing
                INDEXID = Nothing
                APPLIEDTO = Nothing
                MODIFIED = Nothing
                MODIFIEDBY = Nothing
                CREATED = Nothing
                CREATEDBY = Nothing
                LOCATION = Nothing
                ADDINDEXID = Nothing
                ADDINDEXVALUE = Nothing
            End If
            Me.disposedValue = True
        End If
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Empty instance to be filled by the caller before SaveArchive, or used only to reach the list
    ''' and delete methods.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Loads one policy by key. If no row matches, the instance keeps its defaults, so AID stays 0
    ''' rather than taking the requested value. The Try here rarely fires, because GetArchiveDetails
    ''' already catches and logs its own errors.
    ''' </summary>
    Sub New(ByVal AID As Integer)
        Try
            GetArchiveDetails(AID)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills this instance from the first row of ARC_GETDATA in edit format. CREATED and CREATEDBY
    ''' are not read, so they keep whatever value they had. Fields are assigned in order, so a
    ''' DBNull in a non-guarded column such as DURATION throws after POLICYNAME, POLICYTYPE and
    ''' DELETEOPTION are already set. That exception is logged, leaving a partly filled object.
    ''' </summary>
    Public Sub GetArchiveDetails(ByVal AID As Integer) Implements IArchiveDelete.GetArchiveDetails
        Dim dt As DataTable = New DataTable
        Try
            ' The shared lists are replaced here and set to Nothing in Finally, so a caller that
            ' fills them must run its query before constructing an ArchiveDelete.
            arrParam = New ArrayList
            arrValue = New ArrayList

            ' INTID selects the result shape of ARC_GETDATA, and AID selects the record. The two
            ' lists must stay index-aligned, name with value.
            arrParam.Add("INTID") : arrValue.Add(DataFillFormat.EditFormat)
            arrParam.Add("AID") : arrValue.Add(AID)

            dt = objDB.storeProcedureDataTable("ARC_GETDATA", arrParam, arrValue, Nothing)

            If dt.Rows.Count > 0 Then
                Me.AID = AID
                POLICYNAME = dt.Rows(0)("POLICYNAME").ToString()
                ' The numeric columns are converted implicitly to the enum and Short types, so the
                ' row must hold values those types can take.
                POLICYTYPE = dt.Rows(0)("POLICYTYPE")
                DELETEOPTION = dt.Rows(0)("DELETEOPTION")
                DURATION = dt.Rows(0)("DURATION")
                DURATIONUNIT = dt.Rows(0)("DURATIONUNIT")
                BASEDON = dt.Rows(0)("BASEDON")
                ' The nullable columns pass through IIf, which turns DBNull into Nothing. Both
                ' branches of IIf are evaluated, but reading a DBNull cell does not throw, so only
                ' the chosen value matters.
                PROFILEID = IIf(IsDBNull(dt.Rows(0)("PROFILEID")), Nothing, dt.Rows(0)("PROFILEID"))
                INDEXID = IIf(IsDBNull(dt.Rows(0)("INDEXID")), Nothing, dt.Rows(0)("INDEXID"))
                APPLIEDTO = IIf(IsDBNull(dt.Rows(0)("APPLIEDTO")), Nothing, dt.Rows(0)("APPLIEDTO"))
                MODIFIED = dt.Rows(0)("MODIFIED")
                MODIFIEDBY = dt.Rows(0)("MODIFIEDBY").ToString()
                LOCATION = IIf(IsDBNull(dt.Rows(0)("LOCATION")), Nothing, dt.Rows(0)("LOCATION"))
                ADDINDEXID = IIf(IsDBNull(dt.Rows(0)("ADDINDEXID")), Nothing, dt.Rows(0)("ADDINDEXID"))
                ADDINDEXVALUE = IIf(IsDBNull(dt.Rows(0)("ADDINDEXVALUE")), Nothing, dt.Rows(0)("ADDINDEXVALUE"))
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        Finally
            ' The table is disposed even on error. The shared lists are released so the next
            ' caller starts from fresh lists.
            dt.Dispose()
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the whole ARC_GETDATA result set in the requested fill format. AID is DBNull, so no
    ''' single record is selected. On any exception the result is Nothing, so callers must test for
    ''' it before use.
    ''' </summary>
    Public Function GetArchiveData(ByVal fillformat As DataFillFormat) As DataSet

        Try
            arrParam = New ArrayList
            arrValue = New ArrayList

            arrParam.Add("INTID") : arrValue.Add(fillformat)
            arrParam.Add("AID") : arrValue.Add(DBNull.Value)

            Return objDB.storeProcedureDataset("ARC_GETDATA", arrParam, arrValue, Nothing, Nothing, Nothing, Nothing)

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        Finally
            arrParam = Nothing
            arrValue = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds one fully loaded ArchiveDelete per row of the dropdown-format result. Each element
    ''' costs a second ARC_GETDATA call through the constructor. With three rows, that is one list
    ''' query plus three detail queries.
    ''' </summary>
    Public Function GetArchiveList() As List(Of ArchiveDelete)

        Try
            arrParam = New ArrayList
            arrValue = New ArrayList

            arrParam.Add("INTID") : arrValue.Add(DataFillFormat.DropdownFormat)
            arrParam.Add("AID") : arrValue.Add(DBNull.Value)

            ' The list query runs before the loop. That order matters because each New
            ' ArchiveDelete resets the shared arrParam and arrValue to Nothing.
            Dim dt As DataTable = objDB.storeProcedureDataTable("ARC_GETDATA", arrParam, arrValue, Nothing)
            Dim lst As List(Of ArchiveDelete) = New List(Of ArchiveDelete)
            ' The counter is an Int16, so a result above 32,767 rows overflows it. That exception
            ' is caught below, logged, and the method returns Nothing.
            Dim i As Int16
            For i = 0 To dt.Rows.Count - 1 Step 1
                ' A row whose detail load fails still yields an element, left at its defaults with
                ' AID 0.
                lst.Add(New ArchiveDelete(CInt(dt.Rows(i)("AID"))))
            Next i
            Return lst
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        Finally
            arrParam = Nothing
            arrValue = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Removes one policy by key through ARC_DELETE, using local lists so the shared ones are
    ''' untouched. True means only that no exception was raised, not that a row existed.
    ''' </summary>
    Public Function DeleteArchive(ByVal AID As Integer) As Boolean
        Dim pname As ArrayList = New ArrayList
        Dim pvalue As ArrayList = New ArrayList

        Try
            pname.Add("AID") : pvalue.Add(AID)
            objDB.storeProcedureNonQuery("ARC_DELETE", pname, pvalue)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        Finally
            pname = Nothing
            pvalue = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes objArc through ARC_SETDATA, with mode passed as INTID to choose the kind of write. It
    ''' returns True when the call completes and False after logging any exception. objArc is only
    ''' read, never changed here.
    ''' </summary>
    Public Function SaveArchive(ByVal mode As SaveMode, ByRef objArc As ArchiveDelete) As Boolean Implements IArchiveDelete.SaveArchive
        ' These locals shadow the shared lists of the same names, so saving cannot disturb a read
        ' in progress. Five of the lists must stay index-aligned: name, value, not-null flag, SQL
        ' type and size. arrOutParam is passed empty.
        Dim arrParam As ArrayList = New ArrayList
        Dim arrValue As ArrayList = New ArrayList
        Dim arrNotNull As ArrayList = New ArrayList
        Dim arrOutParam As ArrayList = New ArrayList
        Dim arrSqlDataType As ArrayList = New ArrayList
        Dim arrSize As ArrayList = New ArrayList

        Try

            ' Each parameter adds one entry to each aligned list in the same order. For example,
            ' INTID gets mode, flag 1, SmallInt and size 2.
            arrParam.Add("INTID") : arrValue.Add(mode) : arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.SmallInt) : arrSize.Add(2)
            arrParam.Add("AID") : arrValue.Add(objArc.AID) : arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.Int) : arrSize.Add(4)
            arrParam.Add("POLICYNAME") : arrValue.Add(objArc.POLICYNAME) : arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.NVarChar) : arrSize.Add(255)
            arrParam.Add("POLICYTYPE") : arrValue.Add(objArc.POLICYTYPE) : arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.SmallInt) : arrSize.Add(2)
            arrParam.Add("DELETEOPTION") : arrValue.Add(objArc.DELETEOPTION) : arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.SmallInt) : arrSize.Add(2)
            arrParam.Add("DURATION") : arrValue.Add(objArc.DURATION) : arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.SmallInt) : arrSize.Add(2)
            arrParam.Add("DURATIONUNIT") : arrValue.Add(objArc.DURATIONUNIT) : arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.SmallInt) : arrSize.Add(2)
            arrParam.Add("BASEDON") : arrValue.Add(objArc.BASEDON) : arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.SmallInt) : arrSize.Add(2)
            ' Both Nothing and an empty string are sent as DBNull, so a blank PROFILEID is stored
            ' as NULL. The not-null flag is still 1 for this entry, as it is for every entry here.
            arrParam.Add("PROFILEID") : If objArc.PROFILEID Is Nothing Or objArc.PROFILEID = "" Then arrValue.Add(DBNull.Value) Else arrValue.Add(objArc.PROFILEID)
            arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.VarChar) : arrSize.Add(6)
            arrParam.Add("INDEXID") : If objArc.INDEXID Is Nothing Or objArc.INDEXID = "" Then arrValue.Add(DBNull.Value) Else arrValue.Add(objArc.INDEXID)
            arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.VarChar) : arrSize.Add(6)
            ' APPLIEDTO is the widest text parameter, VarChar 1000, while PROFILEID and INDEXID
            ' are limited to 6.
            arrParam.Add("APPLIEDTO") : If objArc.APPLIEDTO Is Nothing Or objArc.APPLIEDTO = "" Then arrValue.Add(DBNull.Value) Else arrValue.Add(objArc.APPLIEDTO)
            arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.VarChar) : arrSize.Add(1000)
            ' MODIFIEDBY is sent as given, with no blank-to-DBNull mapping. It is typed Char 6, a
            ' fixed-length field unlike the VarChar parameters.
            arrParam.Add("MODIFIEDBY") : arrValue.Add(objArc.MODIFIEDBY) : arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.Char) : arrSize.Add(6)
            arrParam.Add("LOCATION") : If objArc.LOCATION Is Nothing Or objArc.LOCATION = "" Then arrValue.Add(DBNull.Value) Else arrValue.Add(objArc.LOCATION)
            arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.VarChar) : arrSize.Add(10)

            ' ADDINDEXID and ADDINDEXVALUE follow the same blank-to-DBNull rule. The value is
            ' NVarChar 256, so it can carry Unicode text.
            arrParam.Add("ADDINDEXID") : If objArc.ADDINDEXID Is Nothing Or objArc.ADDINDEXID = "" Then arrValue.Add(DBNull.Value) Else arrValue.Add(objArc.ADDINDEXID)
            arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.VarChar) : arrSize.Add(6)

            arrParam.Add("ADDINDEXVALUE") : If objArc.ADDINDEXVALUE Is Nothing Or objArc.ADDINDEXVALUE = "" Then arrValue.Add(DBNull.Value) Else arrValue.Add(objArc.ADDINDEXVALUE)
            arrNotNull.Add(1) : arrSqlDataType.Add(SqlDbType.NVarChar) : arrSize.Add(256)

            objDB.storeProcedureNonQuery("ARC_SETDATA", arrParam, arrValue, arrNotNull, arrOutParam, arrSqlDataType, arrSize)
            Return True

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        Finally
            ' Local lists are released whatever the outcome, mirroring the cleanup in the read
            ' methods.
            arrParam = Nothing
            arrValue = Nothing
            arrNotNull = Nothing
            arrOutParam = Nothing
            arrSqlDataType = Nothing
            arrSize = Nothing
        End Try
    End Function
End Class
