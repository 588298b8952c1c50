Imports System.IO
Imports DVImport
Imports Microsoft.Win32

' Shared by the Office add-in examples (linked into each): the user's part in 009's dialogs (the import dialog files into
' the repository folder "Imports", made at the top when missing, with the first profile; in the repository dialog the
' user opens "Imports" and picks the document of the file's name there) and the document's row as the database holds it.
Module UserPart
    Private strFolderID As String
    Private strFileName As String
    Private strConn As String
    Private strFileId As String
    Private ReadOnly done As New HashSet(Of Form)
    Private ReadOnly tmr As New Timer With {.Interval = 300}

    Sub Connect(ByVal fileName As String)
        strFileName = fileName
        ' The example's own reads of the database (the rows it prints; the folder and profile a user would have made in
        ' the Server Manager): the add-in, its session and the repository dialog build their own connections.
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False), srv As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False)
            strConn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(key.GetValue("SQLINSTANCENAME"), "DVSBSA", srv.GetValue("DVSBSa"), key.GetValue("DBNAME"), "True", "True")
            Dim db As New DBOperation.clsSQLDBOperation(strConn)
            strFolderID = VaultPick.MakeImports(db, key.GetValue("SYSLG"))
        End Using
        strFileId = FileId()
    End Sub

    ' Message boxes are answered OK (with show_error on, the session start reports the password's decryption in one).
    Sub Answering()
        AddHandler tmr.Tick, AddressOf Answer
        tmr.Start()
    End Sub

    Private Function FileId() As String
        Using c As New SqlClient.SqlConnection(strConn), cmd As New SqlClient.SqlCommand("SELECT MAX(FILEID) FROM CONTAINER WHERE FOLDERID = @F AND FILENAME = @N", c)
            c.Open()
            cmd.Parameters.AddWithValue("@F", strFolderID)
            cmd.Parameters.AddWithValue("@N", strFileName)
            Return cmd.ExecuteScalar().ToString
        End Using
    End Function

    Sub PrintRow(ByVal callback As String)
        Dim dt As New DataTable
        Using da As New SqlClient.SqlDataAdapter("SELECT FILEID, FILENAME, VERSIONS, CHECKOUTFLG, CHECKOUTBY, FILESIZE FROM CONTAINER WHERE FILEID = @ID", strConn)
            strFileId = FileId()
            da.SelectCommand.Parameters.AddWithValue("@ID", strFileId)
            da.Fill(dt)
        End Using
        For Each dr As DataRow In dt.Rows
            Console.WriteLine(callback & ": Imports\" & dr("FILENAME").ToString & " id " & dr("FILEID").ToString & ", version " & dr("VERSIONS").ToString &
                              ", checked out " & dr("CHECKOUTFLG").ToString & " " & dr("CHECKOUTBY").ToString.Trim & ", " & dr("FILESIZE").ToString & " bytes")
        Next
        If dt.Rows.Count = 0 Then Console.WriteLine(callback & ": not in the repository")
    End Sub

    ' Whether a file of the name is in the repository (Outlook's attachments, filed beside the mail).
    Sub PrintFile(ByVal label As String, ByVal name As String)
        Using c As New SqlClient.SqlConnection(strConn), cmd As New SqlClient.SqlCommand("SELECT COUNT(*) FROM CONTAINER WHERE FILENAME = @N", c)
            c.Open()
            cmd.Parameters.AddWithValue("@N", name)
            Console.WriteLine(label & " " & name & ": " & cmd.ExecuteScalar().ToString & " in the repository")
        End Using
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If Not f.Visible OrElse done.Contains(f) Then Continue For
            done.Add(f)
            If f.GetType().Name = "MessageBoxForm" Then
                Console.WriteLine("Message: " & CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)).Split(ChrW(10))(0))
                f.DialogResult = DialogResult.OK
            ElseIf TypeOf f Is frmAddFileFolder Then
                Dim dlg As frmAddFileFolder = CType(f, frmAddFileFolder)
                f.BeginInvoke(New Action(Sub()
                                             dlg.cmdPath.PerformClick(dlg.cmdPath.Properties.Buttons(0))
                                             VaultPick.PickProfile(dlg)
                                             dlg.cmdImport.PerformClick()
                                         End Sub))
            ElseIf TypeOf f Is OpenVault.frmOpenvault AndAlso VaultPick.Shown(f) Then
                Dim ov As OpenVault.frmOpenvault = CType(f, OpenVault.frmOpenvault)
                Dim folder As Boolean = IsFolderPick(ov)
                f.BeginInvoke(New Action(Sub() VaultPick.Pick(ov, If(folder, {"Imports"}, {"Imports", strFileName}))))
            ElseIf f.Name = "frmOption" AndAlso VaultPick.Shown(f) Then
                ' Outlook's options: the user looks at them (a picture in the temp folder) and presses OK.
                f.BeginInvoke(New Action(Sub()
                                             Application.DoEvents()
                                             Using bmp As New Drawing.Bitmap(f.Width, f.Height), g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
                                                 g.CopyFromScreen(f.Location, Drawing.Point.Empty, f.Size)
                                                 bmp.Save(Path.Combine(Path.GetTempPath(), "options-dialog.png"), Drawing.Imaging.ImageFormat.Png)
                                             End Using
                                             CType(f.Controls.Find("btnOk", True)(0), Button).PerformClick()
                                         End Sub))
            Else
                done.Remove(f)
            End If
        Next
    End Sub

    ' The import dialog's destination asks for a folder; check-out and view ask for a document.
    Private Function IsFolderPick(ByVal ov As OpenVault.frmOpenvault) As Boolean
        Return Application.OpenForms.OfType(Of frmAddFileFolder).Any(Function(x) x.Visible)
    End Function
End Module
