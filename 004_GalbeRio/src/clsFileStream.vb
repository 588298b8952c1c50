''' <summary>
''' A stored document's content in memory, read when the object is made (a failed read throws), by its file id:
''' FL... a file, a 15-character FL id a file version, WF... a workflow document. DBO.GET_FILESIZE gives the size;
''' READFROMFILESTREAM gives up to 100 MiB in one call, larger documents in 1 MiB chunks. Without a connection it
''' opens its own on the database the program connected to last.
''' </summary>
Public Class clsFileStream
    Implements IDisposable

    Private _FileMemorystream As New IO.MemoryStream

    Public Sub New(FileID As String)
        Using objDB As New DBOperation.clsSQLDBOperation(DBOperation.clsSQLDBOperation.LastConnectionString)
            ReadFileStream(objDB, FileID)
        End Using
    End Sub

    Public Sub New(FileID As String, ByRef objDB As DBOperation.clsSQLDBOperation)
        ReadFileStream(objDB, FileID)
    End Sub

    ''' <summary>The content, from its first byte.</summary>
    Public ReadOnly Property FileMemoryStream As IO.MemoryStream
        Get
            _FileMemorystream.Seek(0, IO.SeekOrigin.Begin)
            Return _FileMemorystream
        End Get
    End Property

    Private Sub ReadFileStream(objDB As DBOperation.clsSQLDBOperation, strFileID As String)
        Const CHUNKSIZE As Long = 1048576
        Dim INIT As Integer
        If strFileID.StartsWith("FL") AndAlso strFileID.Length = 15 Then
            INIT = 1
        ElseIf strFileID.StartsWith("FL") Then
            INIT = 0
        ElseIf strFileID.StartsWith("WF") Then
            INIT = 2
        Else
            Exit Sub
        End If
        Dim lSize As Long = CLng(objDB.cmdExecuteScalar("SELECT DBO.GET_FILESIZE('" & INIT & "','" & strFileID.Replace("'", "''") & "')", False))
        If lSize <= 0 Then Exit Sub
        ' One call reads the whole document with INIT + 6 from offset 0; chunks take INIT and 1-based offsets.
        If lSize <= 104857600 Then
            ReadChunk(objDB, CStr(INIT + 6), strFileID, 0, lSize)
        Else
            For lOffset As Long = 1 To lSize Step CHUNKSIZE
                ReadChunk(objDB, CStr(INIT), strFileID, lOffset, Math.Min(CHUNKSIZE, lSize - lOffset + 1))
            Next
        End If
    End Sub

    Private Sub ReadChunk(objDB As DBOperation.clsSQLDBOperation, INIT As String, strFileID As String, lOffset As Long, lLength As Long)
        Dim arrPara As New ArrayList From {"INIT", "FID", "FILEOFFSET", "LENGTHOFDATA"}
        Dim arrValue As New ArrayList From {INIT, strFileID, lOffset, lLength}
        Dim arrDirection As New ArrayList From {1, 1, 1, 1}
        Dim arrType As New ArrayList From {SqlDbType.Char, SqlDbType.VarChar, SqlDbType.BigInt, SqlDbType.Int}
        Dim arrSize As New ArrayList From {1, strFileID.Length, 0, 0}
        Dim buffer As Byte() = CType(objDB.storeProcedureDataset("READFROMFILESTREAM", arrPara, arrValue, Nothing, arrDirection, arrType, arrSize).Tables(0).Rows(0)(0), Byte())
        _FileMemorystream.Write(buffer, 0, buffer.Length)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _FileMemorystream.Dispose()
    End Sub
End Class
