Imports System.IO
Imports DBOperation
Imports GalbeRio.ModMain

''' <summary>
''' Files the import list (MainModule.dsFile, as frmAddFileFolder.FillContainer leaves it) into the repository: each
''' FOLDERSTRUCTURE row's folder path under its destination through CREATEFOLDERPATH, then each CONTAINER row as a new
''' document of its folder (the destination for a file added by itself) through NEWFILE, named by DBO.FILEMAXNAME so
''' that a name taken in the folder gets a number, with its content, its index values (FILEPROPERTIES by source path),
''' the workflow picked for it and the destination's security and audit ids. strMaxFileID holds the id of the last
''' document filed. A file that fails is logged and the others go on.
''' </summary>
Public Class clsFile
    Public Shared strMaxFileID As String

    Private Shared objFileDB As clsSQLDBOperation
    Private Shared dsImport As DataSet

    Public Sub New(ByVal objDatabase As clsSQLDBOperation, ByVal dsFiles As DataSet)
        objFileDB = objDatabase
        dsImport = dsFiles
    End Sub

    Public Shared Sub Import()
        Dim db As clsSQLDBOperation = If(objFileDB, objDB)
        Dim ds As DataSet = If(dsImport, dsFile)
        strMaxFileID = ""
        arrScanFilesImported.Clear()
        For Each drFolder As DataRow In ds.Tables("FOLDERSTRUCTURE").Select("", "PARENTFOLDERPATH")
            Try
                MakeFolder(db, drFolder("PARENTFOLDERPATH").ToString, Path.GetFileName(drFolder("DESTINATIONFOLDERPATH").ToString), drFolder("PROFID"))
            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
            End Try
        Next
        For Each drFile As DataRow In ds.Tables("CONTAINER").Rows
            Try
                Dim strDest As String = Path.GetFileName(drFile("DESTINATIONFILEPATH").ToString)
                Dim strFolder As String = strDest
                If drFile("FILEFOLDER").ToString <> "DF" AndAlso drFile("PARENTFOLDERPATH").ToString.Trim("\"c) <> "" Then
                    strFolder = MakeFolder(db, drFile("PARENTFOLDERPATH").ToString, strDest, drFile("PROFID"))
                End If
                Dim strPropIds As String = "", strPropVals As String = ""
                If ds.Tables.Contains("FILEPROPERTIES") Then
                    For Each drProp As DataRow In ds.Tables("FILEPROPERTIES").Select("SFILEPATH = '" & drFile("SFILEPATH").ToString.Replace("'", "''") & "'")
                        strPropIds &= drProp("PROPERTYID").ToString & ","
                        strPropVals &= drProp("PROPERTYVALUE").ToString & "♠"
                    Next
                End If
                Dim drDest() As DataRow = If(ds.Tables.Contains("DESTINATIONFOLDER"), ds.Tables("DESTINATIONFOLDER").Select("FOLDERID = '" & strDest.Replace("'", "''") & "'"), New DataRow() {})
                Dim strName As String = db.storeProcedureScalar("DBO.FILEMAXNAME", New ArrayList From {"FNAME", "FID"}, New ArrayList From {drFile("FILENAME").ToString, strFolder}).ToString
                Dim arrNames As New ArrayList From {"FID", "FNAME", "FDESC", "FSIZE", "UID", "VERNOTE", "NOTES", "SECTIONID", "PROFILEID",
                    "FLAGID", "SEID", "ATID", "PROPERTYIDS", "PROPERTYVALS", "DOCUMENT", "FILEID", "THUMBNAIL", "PAGECOUNT", "OCRFLAG", "WFID"}
                Dim arrValues As New ArrayList From {strFolder, strName, drFile("FILEDESC"), New FileInfo(drFile("SFILEPATH").ToString).Length, strUserId,
                    drFile("VERSIONNOTE"), drFile("NOTES"), drFile("SECTIONID"), drFile("PROFID"),
                    If(IsDBNull(drFile("FLAGID")) OrElse CInt(drFile("FLAGID")) < 0, DBNull.Value, drFile("FLAGID")),
                    If(drDest.Length > 0, drDest(0)("SECURITYID"), DBNull.Value), If(drDest.Length > 0, drDest(0)("AUDITID"), DBNull.Value),
                    strPropIds, strPropVals, File.ReadAllBytes(drFile("SFILEPATH").ToString), DBNull.Value, Column(drFile, "THUMBNAIL"), Column(drFile, "PAGECOUNT"), Column(drFile, "OCR_FLAG"), Column(drFile, "WFID")}
                Dim arrDirections As New ArrayList
                Dim arrTypes As New ArrayList
                Dim arrSizes As New ArrayList
                For i As Integer = 0 To arrNames.Count - 1
                    arrDirections.Add(If(arrNames(i) = "FILEID", 2, 1))
                    arrTypes.Add(If(arrNames(i) = "DOCUMENT" OrElse arrNames(i) = "THUMBNAIL", SqlDbType.VarBinary, If(arrNames(i) = "FSIZE", SqlDbType.BigInt, SqlDbType.NVarChar)))
                    arrSizes.Add(If(arrNames(i) = "FILEID", 10, -1))
                Next
                Dim arrOutput As New ArrayList
                db.storeProcedureNonQuery("NEWFILE", arrNames, arrValues, arrDirections, arrOutput, arrTypes, arrSizes)
                If String.Compare(arrOutput(0).ToString, strMaxFileID) > 0 Then strMaxFileID = arrOutput(0).ToString.Trim
                If blnScan Then arrScanFilesImported.Add(Path.GetFileNameWithoutExtension(drFile("FILENAME").ToString))
            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
            End Try
        Next
    End Sub

    ''' <summary>A column of the import list's row where its table has it (the thumbnail, page count and OCR flag a scan gives).</summary>
    Private Shared Function Column(ByVal dr As DataRow, ByVal strName As String) As Object
        Return If(dr.Table.Columns.Contains(strName), dr(strName), DBNull.Value)
    End Function

    ''' <summary>The folder path (names, '\'-separated) under the destination folder, made where missing; its id.</summary>
    Private Shared Function MakeFolder(ByVal db As clsSQLDBOperation, ByVal strPath As String, ByVal strDest As String, ByVal profId As Object) As String
        Dim arrNames As New ArrayList From {"FOLDERPATH", "FOLDERID", "UID", "PROFID", "FOLDERIDPATH"}
        Dim arrValues As New ArrayList From {strPath.Trim("\"c), strDest, strUserId, profId, DBNull.Value}
        Dim arrDirections As New ArrayList From {1, 1, 1, 1, 2}
        Dim arrTypes As New ArrayList From {SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.Char, SqlDbType.VarChar, SqlDbType.Char}
        Dim arrSizes As New ArrayList From {-1, 11, 6, 6, 10}
        Dim arrOutput As New ArrayList
        db.storeProcedureNonQuery("CREATEFOLDERPATH", arrNames, arrValues, arrDirections, arrOutput, arrTypes, arrSizes)
        Return arrOutput(0).ToString.Trim
    End Function
End Class
