' Reads and writes flag records through the shared objDB connection, using scalar SQL functions,
' stored procedures or direct queries on FLAGMASTER. Each stored-procedure call is built from six
' parallel ArrayLists. Index i of every list describes the same parameter: its name, value,
' direction code, SQL type and size. Output values are read back from arrReturn. SaveFlag and
' GetFlagByID move data between the stored record and the object's properties, and IsDuplicate
' checks for name or image clashes before an insert or update. Each database method catches its
' own exceptions and returns a fallback value, and all but IsDuplicate also log them.
Imports System.Data.SqlClient
Imports DBOperation
Imports GalbeRio

Public Class Flag
    Implements IDisposable
    Implements IFlag

#Region "Destructor"
    ''' <summary>
    ''' Becomes True after the first Dispose call, so later calls skip the reset block.
    ''' </summary>
    Private disposedValue As Boolean '// To detect redundant calls
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        If Not Me.disposedValue Then
            If disposing Then
                ' FlagID and FlagImageID go back to 0 and FlagName to Nothing, while every other
                ' property keeps its value.
                FlagID = Nothing
                FlagImageID = Nothing
                FlagName = Nothing
                '// dispose other managed resources here
            End If
            '// dispose of unmanaged resources here
        End If
        ' This is set outside the If, so a call with disposing False also marks the object as
        ' disposed.
        Me.disposedValue = True

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Public Variables/Properties"
    ''' <summary>
    ''' RightFlag and UserFlag are sent to FLG_FLAGDETAILS as VarChar sized to the string's length,
    ''' and an empty or Nothing value is sent as NULL.
    ''' </summary>
    Public Property RightFlag As String Implements IFlag.RightFlag
    Public Property UserFlag As String Implements IFlag.UserFlag
    Public Property FlagID As Integer Implements IFlag.FlagID
    Public Property FlagImageID As Integer Implements IFlag.FlagImageID
    Public Property FlagName As String Implements IFlag.FlagName
    Public Property ApplyDocOwnership As Boolean Implements IFlag.ApplyDocOwnership
    Public Property ApplyDocSecurity As Boolean Implements IFlag.ApplyDocSecurity
    Public Property FlagDesc As String Implements IFlag.FlagDesc
    ''' <summary>
    ''' OwnerID is sent as VarChar(6). After GetFlagByID a NULL owner becomes Nothing, while a NULL
    ''' SecurityTemplateID becomes an empty string.
    ''' </summary>
    Public Property OwnerID As String Implements IFlag.OwnerID
    Public Property SecurityTemplateID As String Implements IFlag.SecurityTemplateID
    Public Property SecurityType As SecurityType Implements IFlag.SecurityType
    Public Property MaintainVersion As Boolean Implements IFlag.MaintainVersion
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Asks the database function ISFLAGEXIST about one file or folder ID, doubling any single
    ''' quote so it stays inside the SQL literal (O'Neil becomes O''Neil). CBool turns the scalar
    ''' into the answer, and any error yields False.
    ''' </summary>
    Public Function IsFlagExist(ByVal FileFolderID As String) As Boolean
        Try
            Return CBool(objDB.cmdExecuteScalar("SELECT DBO.ISFLAGEXIST('" & Replace(FileFolderID, "'", "''") & "') ", False))

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as IsFlagExist against ISFLAGMAINTAINVERSION, so an error also
    ''' reads as False.
    ''' </summary>
    Public Function IsFlagMaintainVersion(ByVal FileFolderID As String) As Boolean
        Try
            Return CBool(objDB.cmdExecuteScalar("SELECT DBO.ISFLAGMAINTAINVERSION('" & Replace(FileFolderID, "'", "''") & "') ", False))
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Calls FLG_FLAG_ASSIGNCLEAR with the operation code, the IDs and the version note, then
    ''' stores the FLAGIMAGEID output in FlagImageID. It returns True only if both the call and the
    ''' read-back complete.
    ''' </summary>
    Public Function Assign_Clear_Flag(ByVal operation As FlagOperation, ByVal FileFolderID As String, ByVal UserID As String, Optional ByVal VerNote As String = "", Optional ByVal aFlagID As Integer = 0) As Boolean
        Dim arrParam As New System.Collections.ArrayList
        Dim arrValue As New System.Collections.ArrayList
        Dim arrType As New System.Collections.ArrayList
        Dim arrReturn As New System.Collections.ArrayList
        Dim arrDbType As New System.Collections.ArrayList
        Dim arrSize As New System.Collections.ArrayList
        Try
            arrParam.Add("INTID")
            arrValue.Add(operation)
            ' Direction code 1 marks a value that is only sent in. Entries with code 3 are the
            ' ones read back from arrReturn, in the order they were added.
            arrType.Add(1)
            arrDbType.Add(SqlDbType.SmallInt)
            arrSize.Add(2)

            arrParam.Add("FFID")
            arrValue.Add(FileFolderID)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.Char)
            ' FFID is declared Char(10) and USERID Char(6), so both IDs are passed at those fixed
            ' widths.
            arrSize.Add(10)

            arrParam.Add("USERID")
            arrValue.Add(UserID)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.Char)
            arrSize.Add(6)

            arrParam.Add("FLAGID")
            arrValue.Add(aFlagID)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.Int)
            arrSize.Add(4)

            arrParam.Add("FLAGIMAGEID")
            arrValue.Add(0)
            ' This is the only code-3 parameter in this call, so its returned value is
            ' arrReturn(0). The 0 added here is just its starting value.
            arrType.Add(3)
            arrDbType.Add(SqlDbType.Int)
            arrSize.Add(4)

            arrParam.Add("VNOTE")
            ' Nothing is sent as NULL with size 0. Otherwise the size is the note's length, so
            ' "fixed typo" is sent with size 10. The default "" is sent as an empty string, not as
            ' NULL.
            If VerNote Is Nothing Then
                arrValue.Add(DBNull.Value)
                arrSize.Add(0)
            Else
                arrValue.Add(VerNote)
                arrSize.Add(VerNote.Length)
            End If
            arrType.Add(1)
            arrDbType.Add(SqlDbType.NVarChar)

            objDB.storeProcedureNonQuery("FLG_FLAG_ASSIGNCLEAR", arrParam, arrValue, arrType, arrReturn, arrDbType, arrSize)
            ' If arrReturn has no entry here, the read throws and the method returns False after
            ' logging.
            Me.FlagImageID = arrReturn(0)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        Finally
            arrParam = Nothing
            arrValue = Nothing
            arrType = Nothing
            arrReturn = Nothing
            arrDbType = Nothing
            arrSize = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Inserts or updates the flag from the current properties through FLG_FLAGDETAILS. It then
    ''' writes the returned FLAGID back to FlagID and the RESULT output to returnValue. A True
    ''' result means the call ran; it does not reflect what RESULT holds.
    ''' </summary>
    Public Function SaveFlag(ByVal operation As SaveMode, ByRef returnValue As Short) As Boolean
        Dim arrParam = New ArrayList
        Dim arrValue = New ArrayList
        Dim arrType = New ArrayList
        Dim arrReturn = New ArrayList
        Dim arrDbType = New ArrayList
        Dim arrSize = New ArrayList
        Try
            arrParam.Add("INTID")
            arrValue.Add(operation)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.SmallInt)
            arrSize.Add(2)

            arrParam.Add("FLAGID")
            arrValue.Add(Me.FlagID)
            ' FLAGID carries the current ID in with code 3 and is read back as arrReturn(0), which
            ' is how the object picks up the ID the procedure hands back.
            arrType.Add(3)
            arrDbType.Add(SqlDbType.Int)
            arrSize.Add(4)

            arrParam.Add("FLGNAME")
            ' Empty and Nothing names are both sent as NULL, so the procedure never receives an
            ' empty string for these optional text columns.
            If Me.FlagName Is Nothing Or Me.FlagName = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(Me.FlagName)
            End If
            arrType.Add(1)
            arrDbType.Add(SqlDbType.NVarChar)
            arrSize.Add(255)

            arrParam.Add("FLAGIMAGEID")
            arrValue.Add(Me.FlagImageID)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.Int)
            arrSize.Add(4)

            arrParam.Add("FLGDESC")
            If Me.FlagDesc Is Nothing Or Me.FlagDesc = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(Me.FlagDesc)
            End If
            arrType.Add(1)
            arrDbType.Add(SqlDbType.NVarChar)
            arrSize.Add(500)

            arrParam.Add("APPLYDOCSECURITY")
            arrValue.Add(Me.ApplyDocSecurity)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.Bit)
            arrSize.Add(1)

            arrParam.Add("APPLYDOCOWNERSHIP")
            arrValue.Add(Me.ApplyDocOwnership)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.Bit)
            arrSize.Add(1)

            arrParam.Add("OWNERID")
            If Me.OwnerID Is Nothing Or Me.OwnerID = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(Me.OwnerID)
            End If
            arrType.Add(1)
            arrDbType.Add(SqlDbType.VarChar)
            arrSize.Add(6)

            arrParam.Add("SECURITYTYPE")
            arrValue.Add(Me.SecurityType)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.Int)
            arrSize.Add(4)

            arrParam.Add("SECURITYTEMPLATEID")
            If Me.SecurityTemplateID Is Nothing Or Me.SecurityTemplateID = "" Then
                arrValue.Add(DBNull.Value)
            Else
                arrValue.Add(Me.SecurityTemplateID)
            End If
            arrType.Add(1)
            arrDbType.Add(SqlDbType.VarChar)
            arrSize.Add(10)

            arrParam.Add("USERFLG")
            ' Unlike the fixed-size columns above, these two are sized to the string's length,
            ' with size 0 when sent as NULL.
            If Me.UserFlag Is Nothing Or Me.UserFlag = "" Then
                arrValue.Add(DBNull.Value)
                arrSize.Add(0)
            Else
                arrValue.Add(Me.UserFlag)
                arrSize.Add(Me.UserFlag.Length)
            End If
            arrType.Add(1)
            arrDbType.Add(SqlDbType.VarChar)

            arrParam.Add("RIGHTFLAG")
            If Me.RightFlag Is Nothing Or Me.RightFlag = "" Then
                arrValue.Add(DBNull.Value)
                arrSize.Add(0)
            Else
                arrValue.Add(Me.RightFlag)
                arrSize.Add(Me.RightFlag.Length)
            End If
            arrType.Add(1)
            arrDbType.Add(SqlDbType.VarChar)

            arrParam.Add("MAINTAINVERSION")
            arrValue.Add(Me.MaintainVersion)
            arrType.Add(1)
            arrDbType.Add(SqlDbType.Bit)
            arrSize.Add(1)

            ' RESULT is the second code-3 entry, so its value comes back as arrReturn(1). It is
            ' seeded with the operation code.
            arrParam.Add("RESULT")
            arrValue.Add(operation)
            arrType.Add(3)
            arrDbType.Add(SqlDbType.SmallInt)
            arrSize.Add(2)

            objDB.storeProcedureNonQuery("FLG_FLAGDETAILS", arrParam, arrValue, arrType, arrReturn, arrDbType, arrSize)
            Me.FlagID = arrReturn(0)
            returnValue = arrReturn(1)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return False
        Finally
            arrParam = Nothing
            arrValue = Nothing
            arrType = Nothing
            arrReturn = Nothing
            arrDbType = Nothing
            arrSize = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fetches flag rows through GETFLAGDETAILS, passing NULL for FLAGID where GetFlagByID passes
    ''' one ID, and returns Nothing on error. It uses the module-wide arrParam and arrValue,
    ''' replacing them at the start and setting them to Nothing in Finally.
    ''' </summary>
    Public Function GetFlagData(ByVal fillformat As DataFillFormat) As DataTable
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList

            arrParam.Add("INTID")
            arrValue.Add(fillformat)

            arrParam.Add("FLAGID")
            arrValue.Add(DBNull.Value)

            Return objDB.storeProcedureDataTable("GETFLAGDETAILS", arrParam, arrValue, Nothing)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        Finally
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads one flag into this object's properties from the first row returned in EditFormat. With
    ''' no rows nothing changes. An error is logged and may leave only part of the row copied.
    ''' </summary>
    Public Sub GetFlagByID(ByVal FLAGID As Integer)
        Dim dTable As New DataTable
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList


            arrParam.Add("INTID")
            arrValue.Add(DataFillFormat.EditFormat)

            arrParam.Add("FLAGID")
            arrValue.Add(FLAGID)

            dTable = objDB.storeProcedureDataTable("GETFLAGDETAILS", arrParam, arrValue, Nothing)
            If dTable.Rows.Count > 0 Then
                ' FLAGID and the text columns go through ToString, so a NULL FLGNAME or FLGDESC
                ' becomes an empty string.
                Me.FlagID = CInt(dTable.Rows(0)("FLAGID").ToString)
                Me.FlagName = dTable.Rows(0)("FLGNAME").ToString
                Me.FlagImageID = dTable.Rows(0)("FLAGIMAGEID")
                Me.FlagDesc = dTable.Rows(0)("FLGDESC").ToString
                Me.ApplyDocSecurity = dTable.Rows(0)("APPLYDOCSECURITY")
                Me.ApplyDocOwnership = dTable.Rows(0)("APPLYDOCOWNERSHIP")
                Me.MaintainVersion = dTable.Rows(0)("MAINTAINVERSION")
                ' A NULL OWNERID stays Nothing, while SECURITYTEMPLATEID below becomes "" instead.
                ' SaveFlag sends both cases back as NULL.
                Me.OwnerID = IIf(IsDBNull(dTable.Rows(0)("OWNERID")), Nothing, dTable.Rows(0)("OWNERID"))
                Me.SecurityType = dTable.Rows(0)("SECURITYTYPE")
                Me.SecurityTemplateID = dTable.Rows(0)("SECURITYTEMPLATEID").ToString
            End If
            Exit Sub
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Exit Sub
        Finally
            ' dTable is created before the Try, so Finally can dispose it even when the query
            ' throws.
            dTable.Dispose()
            arrParam = Nothing
            arrValue = Nothing
        End Try
    End Sub

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads the flag at construction. Because GetFlagByID catches its own errors, an unknown ID
    ''' simply leaves the properties at their defaults.
    ''' </summary>
    Public Sub New(ByVal FLAGID As Integer)
        Try
            GetFlagByID(FLAGID)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts FLAGMASTER rows that clash on either name or image ID. For Update the flag's own row
    ''' is excluded, so renaming flag 7 to its current name matches only row 7 and is not a
    ''' duplicate. Other SaveMode values give False, and any error gives True, so a failed check
    ''' counts as a clash.
    ''' </summary>
    Public Function IsDuplicate(ByVal operation As SaveMode, ByVal FlgName As String, ByVal FlagImageID As Integer, Optional ByVal FlagID As Integer = -1) As Boolean
        Try
            Select Case operation
                Case SaveMode.Insert
                    ' The name is compared as an N'' literal with its quotes doubled, and the
                    ' image ID is numeric and appended as it is.
                    If CDbl(CStr(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FLAGMASTER WHERE FLGNAME =N'" & Replace(FlgName, "'", "''") & "' OR FLAGIMAGEID =" & CStr(FlagImageID), False))) > 0 Then Return True
                Case SaveMode.Update
                    If CDbl(CStr(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FLAGMASTER WHERE FLAGID <> '" & CStr(FlagID) & "'AND (FLGNAME =N'" & Replace(FlgName, "'", "''") & "' OR FLAGIMAGEID =" & CStr(FlagImageID) & ")", False))) > 0 Then Return True
            End Select
            Return False
        Catch ex As Exception
            Return True
        End Try
    End Function
#End Region
End Class
