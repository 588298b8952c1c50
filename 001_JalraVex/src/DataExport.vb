' Loads, saves and deletes one data export job row in EXP_DATAEXPORTJOBS by JOBID. It maps the
' properties to the columns of the same names through the shared row helpers. The load, save and
' delete methods log a failure to the server log and do not throw it.
Imports GalbeRio

''' <summary>A data export job: a vault location copied to a folder, one row of EXP_DATAEXPORTJOBS.</summary>
Public Class DataExport
    Implements IDataExport, IDisposable

    Public Property JOBID As Integer Implements IDataExport.JOBID
    Public Property JOBNAME As String Implements IDataExport.JOBNAME
    Public Property SOURCE As String Implements IDataExport.SOURCE
    Public Property EXPORTTO As String Implements IDataExport.EXPORTTO
    Public Property VERSIONING As DataExportVersioning Implements IDataExport.VERSIONING
    Public Property LASTFILEMODTIME As Date Implements IDataExport.LASTFILEMODTIME

    Public Sub GetDataExportJobDetails(ByVal JobID As Integer)
        Try
            Dim dt As DataTable = QueryTable("SELECT * FROM EXP_DATAEXPORTJOBS WHERE JOBID=@JOBID", "JOBID", JobID)
            ' With no matching row the properties keep their values. FillFromRow also skips NULL
            ' columns, so those properties keep what they held before.
            If dt.Rows.Count > 0 Then FillFromRow(Me, dt.Rows(0))
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub

    ''' <summary>A new job takes the next JOBID.</summary>
    Public Function SaveExportDataJob(ByVal mode As SaveMode, ByRef objExp As DataExport) As Boolean
        Try
            ' NextID with no prefix and one digit gives the plain next number: with highest JOBID
            ' 7 it returns "8". objExp is ByRef, so the caller sees the new id.
            If mode = SaveMode.Insert Then objExp.JOBID = CInt(NextID("EXP_DATAEXPORTJOBS", "JOBID", "", 1))
            SaveObject("EXP_DATAEXPORTJOBS", "JOBID", objExp, GetType(IDataExport), mode)
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
            Return False
        End Try
    End Function

    Public Sub DeleteDataExportJob(ByVal JobID As Integer)
        Try
            Execute("DELETE FROM EXP_DATAEXPORTJOBS WHERE JOBID=@JOBID", "JOBID", JobID)
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
