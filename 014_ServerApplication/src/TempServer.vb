' Seeds a database with default data when SimpleButton1 is clicked. It reads an XML file from the
' application's DefaultFiles folder and writes its bytes into every SETTING row. It writes the
' same bytes into user UR0001, along with a password value produced by ModMain.EncryptString. It
' then inserts each file in the FOLDERICON and CABINETICON folders as an ICONMASTER row typed 'F'
' or 'D'. One connection field is opened and closed around each batch of commands. Any error is
' logged and optionally shown, and it stops the remaining steps.
Imports System.IO
Imports System.Data.SqlClient
Imports GalbeRio
Public Class TempServer
    ''' <summary>
    ''' Held at class level so the Finally block can close it whichever step failed.
    ''' </summary>
    Dim conn As SqlConnection

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Default_xmlIcon()
    End Sub
    Public Sub Default_xmlIcon()
        Dim stream As FileStream = Nothing
        Try
            Dim FileContent() As Byte
            Dim SqlStr As String
            connectionString = "Data Source=sqlhost.example\melranex;Initial Catalog=dvsb;User ID=sa;password =<password>"
            conn = New SqlConnection(connectionString)
            'Insert the xml
            stream = New FileStream(Application.StartupPath & "\DefaultFiles\XML\MelranexSB.xml", FileMode.Open, FileAccess.Read)
            ' ReDim takes an upper bound, so the last index is one less than the file length and
            ' exactly the file's bytes are stored: a 1,024-byte file gives 1,024 bytes.
            ReDim FileContent(stream.Length - 1)
            stream.Position = 0
            stream.Read(FileContent, 0, stream.Length)
            stream.Close()
            stream.Dispose()
            ' With no WHERE clause, every row in SETTING receives the same XML bytes.
            SqlStr = "UPDATE SETTING SET USERSETTING=@XMLSETTING"
            Dim SqlComm As New SqlCommand
            SqlComm.CommandText = SqlStr
            SqlComm.Connection = conn
            ' Passing the bytes as a VarBinary parameter sized to the array keeps the content
            ' binary and out of the SQL text.
            SqlComm.Parameters.Add("@XMLSETTING", SqlDbType.VarBinary, FileContent.Length).Value = FileContent
            ' Opened once here and reused by the UR0001 update below, then closed before the icon
            ' loops reopen it for each file.
            conn.Open()
            SqlComm.ExecuteNonQuery()
            SqlComm.Dispose()
            'SET Default Password For Admin
            Dim UpdateAdminUser As New SqlCommand
            ' Only user UR0001 is changed; it gets the same settings bytes plus a new password
            ' value.
            UpdateAdminUser.CommandText = "UPDATE USERMASTER SET USERSETTING=@XMLSETTING,PASSWARD=@PASSWARD WHERE USERID='UR0001'"
            UpdateAdminUser.Connection = conn
            UpdateAdminUser.Parameters.Add("@XMLSETTING", SqlDbType.VarBinary, FileContent.Length).Value = FileContent
            ' The stored value is whatever ModMain.EncryptString returns for these two fixed
            ' arguments.
            UpdateAdminUser.Parameters.AddWithValue("@PASSWARD", ModMain.EncryptString("<default-admin-password>", "1m22vvv5"))
            UpdateAdminUser.ExecuteNonQuery()
            UpdateAdminUser.Dispose()
            conn.Close()
            FileContent = Nothing
            'Insert Folder Icons
            For Each foundFile As String In Directory.GetFiles(Application.StartupPath & "\DefaultFiles\FOLDERICON")
                stream = New FileStream(foundFile, FileMode.Open, FileAccess.Read)
                ReDim FileContent(stream.Length - 1)
                stream.Position = 0
                stream.Read(FileContent, 0, stream.Length)
                stream.Close()
                stream.Dispose()
                SqlStr = "INSERT ICONMASTER (ICON,ICONTYPE) " & " VALUES (@ICO,'F')"
                Dim SqlComm1 As New SqlCommand
                SqlComm1.CommandText = SqlStr
                SqlComm1.Connection = conn
                SqlComm1.Parameters.Add("@ICO", SqlDbType.VarBinary, FileContent.Length).Value = FileContent
                ' Opening and closing around each insert means no transaction spans the loop, so a
                ' mid-loop failure keeps the rows already inserted.
                conn.Open()
                SqlComm1.ExecuteNonQuery()
                conn.Close()
                SqlComm1.Dispose()
                FileContent = Nothing
            Next
            'Insert Cabinets or Drawer Icons
            For Each foundFile As String In Directory.GetFiles(Application.StartupPath & "\DefaultFiles\CABINETICON")
                stream = New FileStream(foundFile, FileMode.Open, FileAccess.Read)
                ReDim FileContent(stream.Length - 1)
                stream.Position = 0
                stream.Read(FileContent, 0, stream.Length)
                stream.Close()
                stream.Dispose()
                SqlStr = "INSERT ICONMASTER (ICON,ICONTYPE) " & " VALUES (@ICO,'D')"
                Dim SqlComm2 As New SqlCommand
                SqlComm2.CommandText = SqlStr
                SqlComm2.Connection = conn
                SqlComm2.Parameters.Add("@ICO", SqlDbType.VarBinary, FileContent.Length).Value = FileContent
                conn.Open()
                SqlComm2.ExecuteNonQuery()
                conn.Close()
                SqlComm2.Dispose()
                FileContent = Nothing
            Next
        Catch ex As Exception
            ' Any failure, from a missing file to a SQL error, skips every later step; updates and
            ' inserts already executed stay in place.
            WriteLogServer(ex.ToString)
            ' The message box appears only when show_error is True; the log entry is written
            ' either way.
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            ' Disposes a stream left open when an exception struck between opening it and its own
            ' Dispose, and closes the shared connection in every case.
            If stream IsNot Nothing Then stream.Dispose()
            If conn IsNot Nothing Then conn.Close()
        End Try
    End Sub
End Class
