Imports System.Drawing
Imports System.IO
Imports DVImport
Imports Microsoft.Win32

' What a caller of 009 does (005, 027 and 038 on "Save a copy to Melranex", the add-ins, the scanning station): the
' session start, then clsIPC.MessageParse("SENDTODVSB?file?file"), which opens the import dialog with the files. The
' user's part in the dialog is done here: preview the first file, pick the repository folder "Imports" (made at the
' top of the repository when missing) in the repository dialog, pick a profile, Import. Then the folder's
' documents as the database lists them. A picture of the dialog is saved beside the files.
' Usage: ImportTwoFiles.exe file1 file2
Module Program
    Private strFolderID As String
    Private strProfileID As String
    Private ReadOnly done As New HashSet(Of Form)

    Sub Main(ByVal args() As String)
        ' The client's stored password is decrypted through the placeholder key, which gives none, so the session
        ' start makes no connection of its own: the example hands it the one the settings name (the stand-in takes
        ' the password setup stored for DVSBSA).
        ' Message boxes are answered OK (the stored password's decryption is reported in one when show_error is on).
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub() UserPart(Path.GetDirectoryName(Path.GetFullPath(args(0))))
        tmr.Start()
        Dim strConn As String
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False), srv As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False)
            strConn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(key.GetValue("SQLINSTANCENAME"), "DVSBSA", srv.GetValue("DVSBSa"), key.GetValue("DBNAME"), "True", "True")
        End Using
        MainModule.objDB = New DBOperation.clsSQLDBOperation(strConn)
        JalraVex.mainmodule.ConnectionString = strConn
        MainModule.Main(New String(0) {})

        Dim arrOut As New ArrayList
        MainModule.objDB.storeProcedureNonQuery("CREATEFOLDERPATH", New ArrayList From {"FOLDERPATH", "FOLDERID", "UID", "FOLDERIDPATH"},
            New ArrayList From {"Imports", "0", MainModule.strUserId, DBNull.Value}, New ArrayList From {1, 1, 1, 2}, arrOut,
            New ArrayList From {SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.Char, SqlDbType.Char}, New ArrayList From {-1, 11, 6, 10})
        strFolderID = arrOut(0).ToString.Trim
        ' A repository without profiles gets one (the Server Manager's Profiles tab makes them): the import dialog
        ' files into the profile the user picks.
        MainModule.objDB.cmdExecuteNonQuery("INSERT INTO PROFILE (PROFILEID, PROFILENAME) SELECT @ID, @NAME WHERE NOT EXISTS (SELECT 1 FROM PROFILE)",
            New ArrayList From {"@ID", "@NAME"}, New ArrayList From {"PR0001", "General"})
        strProfileID = MainModule.objDB.cmdExecuteScalar("SELECT MIN(PROFILEID) FROM PROFILE").ToString

        Dim ipc As New clsIPC
        ipc.MessageParse("SENDTODVSB?" & Path.GetFullPath(args(0)) & "?" & Path.GetFullPath(args(1)))

        Console.WriteLine("In the database, folder Imports (" & strFolderID & "):")
        Dim dtFiles As New DataTable
        Using da As New SqlClient.SqlDataAdapter("SELECT FILEID, FILENAME, FILESIZE FROM CONTAINER WHERE FOLDERID = @FOLDERID ORDER BY FILEID", JalraVex.mainmodule.ConnectionString)
            da.SelectCommand.Parameters.AddWithValue("@FOLDERID", strFolderID)
            da.Fill(dtFiles)
        End Using
        For Each dr As DataRow In dtFiles.Rows
            Console.WriteLine("  " & dr("FILEID").ToString & "  " & dr("FILENAME").ToString & "  " & dr("FILESIZE").ToString & " bytes")
        Next
        tmr.Stop()
    End Sub

    ' The user's part in the dialogs this run opens.
    Private Sub UserPart(ByVal strPictureDir As String)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If Not f.Visible OrElse done.Contains(f) Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                done.Add(f)
                f.DialogResult = DialogResult.OK
            ElseIf TypeOf f Is frmAddFileFolder Then
                done.Add(f)
                Dim dlg As frmAddFileFolder = CType(f, frmAddFileFolder)
                f.BeginInvoke(New Action(Sub()
                                             Console.WriteLine("Import dialog: " & String.Join(", ", dlg.dsTree.Tables("SOURCE").Rows.Cast(Of DataRow).Select(Function(r) r("NAME").ToString)))
                                             dlg.trvAdd.FocusedNode = dlg.trvAdd.Nodes(0)
                                             CType(dlg.Controls.Find("btnPreview", True)(0), Button).PerformClick()
                                             Application.DoEvents()
                                             Using bmp As New Bitmap(dlg.Width, dlg.Height), g As Graphics = Graphics.FromImage(bmp)
                                                 g.CopyFromScreen(dlg.Location, Point.Empty, dlg.Size)
                                                 bmp.Save(Path.Combine(strPictureDir, "import-dialog.png"), Imaging.ImageFormat.Png)
                                             End Using
                                             dlg.cmdPath.PerformClick(dlg.cmdPath.Properties.Buttons(0))
                                             dlg.PropProf.ProfileId = strProfileID
                                             dlg.cmdImport.PerformClick()
                                         End Sub))
            ElseIf TypeOf f Is OpenVault.frmOpenvault Then
                done.Add(f)
                Dim ov As OpenVault.frmOpenvault = CType(f, OpenVault.frmOpenvault)
                ov.arrIDPath.Add(strFolderID)
                ov.arrNamePath.Add("Repository\Imports")
                ov.DialogResult = DialogResult.OK
            End If
        Next
    End Sub
End Module
