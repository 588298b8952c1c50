Imports System.Drawing
Imports System.IO
Imports DVImport
Imports Microsoft.Win32

' What a caller of 009 does (005, 027 and 038 on "Save a copy to Melranex", the add-ins, the scanning station): the
' session start, then clsIPC.MessageParse("SENDTODVSB?file?file"), which opens the import dialog with the files. The
' user's part in the dialog is done here: preview the first file, pick the repository folder "Imports" (made at the
' top of the repository when missing) in the repository dialog, pick a profile, Import. Then the folder's
' documents as the database lists them. Pictures of the two dialogs (the import dialog without and with
' its preview) are saved beside the files.
' Usage: ImportTwoFiles.exe file1 file2
Module Program
    Private strFolderID As String
    Private ReadOnly done As New HashSet(Of Form)

    Sub Main(ByVal args() As String)
        ' Message boxes are answered OK.
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub() UserPart(Path.GetDirectoryName(Path.GetFullPath(args(0))))
        tmr.Start()
        MainModule.Main(New String(0) {})

        strFolderID = VaultPick.MakeImports(MainModule.objDB, MainModule.strUserId)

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

    ' The screen with the dialog on it.
    Private Sub Picture(ByVal file As String)
        Application.DoEvents()
        Dim r As Rectangle = Screen.PrimaryScreen.Bounds
        Using bmp As New Bitmap(r.Width, r.Height), g As Graphics = Graphics.FromImage(bmp)
            g.CopyFromScreen(r.Location, Point.Empty, r.Size)
            bmp.Save(file, Imaging.ImageFormat.Png)
        End Using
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
                                             Picture(Path.Combine(strPictureDir, "import-dialog.png"))
                                             CType(dlg.Controls.Find("btnPreview", True)(0), Button).PerformClick()
                                             Picture(Path.Combine(strPictureDir, "import-dialog-preview.png"))
                                             dlg.cmdPath.PerformClick(dlg.cmdPath.Properties.Buttons(0))
                                             VaultPick.PickProfile(dlg)
                                             dlg.cmdImport.PerformClick()
                                         End Sub))
            ElseIf TypeOf f Is OpenVault.frmOpenvault AndAlso VaultPick.Shown(f) Then
                done.Add(f)
                Dim ov As OpenVault.frmOpenvault = CType(f, OpenVault.frmOpenvault)
                f.BeginInvoke(New Action(Sub() VaultPick.Pick(ov, {"Imports"}, Path.Combine(strPictureDir, "repository-dialog.png"))))
            End If
        Next
    End Sub
End Module
