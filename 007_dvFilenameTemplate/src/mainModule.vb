' Holds the shared database handle and parameter lists used across the control, and decides
' whether a user holds a given application right. Applicationright first checks membership in
' group GR0001, which grants any right asked for. Otherwise it calls the APPLICATIONRIGHT stored
' procedure with the right's number. objDB must already be opened, as the control's
' ConnectionString setter does, before any check runs.
Imports GalbeRio
Imports dvListExportAs.dvListExportas.ExportType
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Public Module mainModule
    Public objDB As DBOperation.clsSQLDBOperation
    Public arrParam As ArrayList
    Public arrValue As ArrayList
    Public newImage As Icon
    Public msgForm As DevExpress.XtraEditors.XtraMessageBox
    ''' <summary>
    ''' Member values double as the right numbers passed to the stored procedure.
    ''' </summary>
    Public Enum APPRIGHT
        CREATECABINETS = 1
        CREATESECTIONS = 2
        CREATEPROFILEPROPERTY = 3
        SETAUDITSETTINGS = 4
        QUERYAUDITTRAIL = 5
        CUSTOMIZEFLAGS_ICONS = 6
        SETTEMPLATE = 7
        EMPTYRECYCLEBIN = 8
        CREATEPUBLICLINKS = 9
        CREATEWORKFLOW = 10
        CREATEFORM = 11
        EMAILSENDERJOBREMINDER = 12
    End Enum

    Public Function Applicationright(ByVal AR As APPRIGHT, ByVal UID As String) As Boolean
        Dim arRetIDParam As ArrayList
        Dim arRetIDValue As ArrayList
        Dim intAppRight As Integer
        Try
            If Not UID Is Nothing Then
                ' Single quotes in the ID are doubled so that it stays inside the SQL string
                ' literal. A match returns True without consulting the stored procedure, and a
                ' Nothing UID skips this check entirely.
                If objDB.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE GROUPID='GR0001' AND USERID='" & UID.Replace("'", "''") & "'", False).ToString = UID.ToString Then
                    Return True
                End If
            End If
            ' Each member maps to its own value; for example, SETTEMPLATE gives 7. A value outside
            ' the list leaves intAppRight at 0.
            Select Case AR
                Case APPRIGHT.CREATECABINETS
                    intAppRight = 1
                Case APPRIGHT.CREATESECTIONS
                    intAppRight = 2
                Case APPRIGHT.CREATEPROFILEPROPERTY
                    intAppRight = 3
                Case APPRIGHT.SETAUDITSETTINGS
                    intAppRight = 4
                Case APPRIGHT.QUERYAUDITTRAIL
                    intAppRight = 5
                Case APPRIGHT.CUSTOMIZEFLAGS_ICONS
                    intAppRight = 6
                Case APPRIGHT.SETTEMPLATE
                    intAppRight = 7
                Case APPRIGHT.EMPTYRECYCLEBIN
                    intAppRight = 8
                Case APPRIGHT.CREATEPUBLICLINKS
                    intAppRight = 9
                Case APPRIGHT.CREATEWORKFLOW
                    intAppRight = 10
                Case APPRIGHT.CREATEFORM
                    intAppRight = 11
                Case APPRIGHT.EMAILSENDERJOBREMINDER
                    intAppRight = 12
            End Select

            arRetIDParam = New ArrayList
            arRetIDValue = New ArrayList

            arRetIDParam.Add("UID")
            arRetIDValue.Add(UID)
            arRetIDParam.Add("RIGHTFLAG")
            arRetIDValue.Add(intAppRight)

            ' Any nonzero scalar from the procedure counts as granted.
            If CInt(objDB.storeProcedureScalar("APPLICATIONRIGHT", arRetIDParam, arRetIDValue, Nothing, Nothing, Nothing, Nothing)) <> 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' A failure in either query is logged, and the function then returns False, the
            ' default result of a Boolean function that ends without Return.
            WriteLogError(, ex)
        Finally
            arRetIDParam = Nothing
            arRetIDValue = Nothing

        End Try
    End Function
End Module
