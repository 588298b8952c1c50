Imports System.IO
Imports Autodesk.Windows
Imports Microsoft.Win32

' The host's part of AutoCAD for the add-in 051 (AutoCAD is its stand-in in stubs/AutoCAD): makes the application,
' runs the add-in's Initialize, opens the drawing and presses the named ribbon buttons in turn. The user's part in
' the client's dialogs is done here: the import dialog files into the repository folder "Imports" (made at the top of
' the repository when missing) with a profile; the repository dialog picks the drawing last filed there. After each
' button the drawing's row in the database is printed.
' Usage: AutocadHost.exe drawing button [button ...]   (Save, CheckIn, "Undo CheckOut", SaveAs, CheckOut, View)
Module Program
    Private strFolderID, strProfileID, strName, strConn As String
    Private ReadOnly done As New HashSet(Of Form)

    Sub Main(ByVal args() As String)
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, AddressOf UserPart
        tmr.Start()
        Dim acad As New Autodesk.AutoCAD.ApplicationServices.Application
        ' The client's session (009) and the add-in's own connection are made from the stored password through the
        ' placeholder key, which gives none: the host hands both the connection the settings name.
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False), srv As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False)
            strConn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(key.GetValue("SQLINSTANCENAME"), "DVSBSA", srv.GetValue("DVSBSa"), key.GetValue("DBNAME"), "True", "True")
        End Using
        Dim db As New DBOperation.clsSQLDBOperation(strConn)
        DVImport.MainModule.objDB = db
        JalraVex.mainmodule.ConnectionString = strConn
        GetType(OpenVault.frmOpenvault).Assembly.GetType("OpenVault.modOpenvault").GetField("objDB").SetValue(Nothing, db)
        Dim addin As New MelranexAutocadPlugin.MelranexApplication
        addin.Initialize()
        GetType(MelranexAutocadPlugin.MelranexApplication).Assembly.GetType("MelranexAutocadPlugin.ModMain").GetField("objdb").SetValue(Nothing, db)
        DVImport.MainModule.Main(New String(0) {})

        Dim arrOut As New ArrayList
        db.storeProcedureNonQuery("CREATEFOLDERPATH", New ArrayList From {"FOLDERPATH", "FOLDERID", "UID", "FOLDERIDPATH"},
            New ArrayList From {"Imports", "0", DVImport.MainModule.strUserId, DBNull.Value}, New ArrayList From {1, 1, 1, 2}, arrOut,
            New ArrayList From {SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.Char, SqlDbType.Char}, New ArrayList From {-1, 11, 6, 10})
        strFolderID = arrOut(0).ToString.Trim
        db.cmdExecuteNonQuery("INSERT INTO PROFILE (PROFILEID, PROFILENAME) SELECT @ID, @NAME WHERE NOT EXISTS (SELECT 1 FROM PROFILE)",
            New ArrayList From {"@ID", "@NAME"}, New ArrayList From {"PR0001", "General"})
        strProfileID = db.cmdExecuteScalar("SELECT MIN(PROFILEID) FROM PROFILE").ToString

        strName = Path.GetFileName(args(0))
        acad.DocumentManager.Open(Path.GetFullPath(args(0)))
        Dim tab As RibbonTab = ComponentManager.Ribbon.Tabs.First(Function(t) t.Title = "Melranex")
        Dim buttons = tab.Panels.SelectMany(Function(p) p.Source.Items).OfType(Of RibbonGallery).SelectMany(Function(g) g.Items).OfType(Of RibbonButton)
        Console.WriteLine("Ribbon tab " & tab.Title & ": " & String.Join(", ", buttons.Select(Function(b) b.Text)))
        For Each strButton As String In args.Skip(1)
            Dim btn As RibbonButton = buttons.First(Function(b) b.Text = strButton)
            btn.CommandHandler.Execute(btn)
            Dim doc = acad.DocumentManager.MdiActiveDocument
            Console.WriteLine(strButton & ": active drawing " & If(doc Is Nothing, "none", doc.Name))
            Using da As New SqlClient.SqlDataAdapter("SELECT FILEID, FILENAME, VERSIONS, CHECKOUTFLG, CHECKOUTBY FROM CONTAINER WHERE FOLDERID = @F AND FILENAME = @N", strConn), dt As New DataTable
                da.SelectCommand.Parameters.AddWithValue("@F", strFolderID)
                da.SelectCommand.Parameters.AddWithValue("@N", strName)
                da.Fill(dt)
                For Each dr As DataRow In dt.Rows
                    Console.WriteLine("  in the repository: " & String.Join("  ", dr.ItemArray.Select(Function(v) v.ToString)))
                Next
            End Using
        Next
        tmr.Stop()
    End Sub

    ' The user's part in the dialogs the buttons open.
    Private Sub UserPart()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If Not f.Visible OrElse done.Contains(f) Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                done.Add(f)
                Console.WriteLine("  message: " & CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)).Split(ChrW(10))(0))
                f.DialogResult = DialogResult.OK
            ElseIf TypeOf f Is DVImport.frmAddFileFolder Then
                done.Add(f)
                Dim dlg As DVImport.frmAddFileFolder = CType(f, DVImport.frmAddFileFolder)
                f.BeginInvoke(New Action(Sub()
                                             dlg.cmdPath.PerformClick(dlg.cmdPath.Properties.Buttons(0))
                                             dlg.PropProf.ProfileId = strProfileID
                                             dlg.cmdImport.PerformClick()
                                         End Sub))
            ElseIf TypeOf f Is OpenVault.frmOpenvault Then
                done.Add(f)
                Dim ov As OpenVault.frmOpenvault = CType(f, OpenVault.frmOpenvault)
                If Application.OpenForms.OfType(Of DVImport.frmAddFileFolder).Any Then
                    ov.arrIDPath.Add(strFolderID)
                    ov.arrNamePath.Add("Repository\Imports")
                Else
                    Dim strFileID As String
                    Using c As New SqlClient.SqlConnection(strConn), cmd As New SqlClient.SqlCommand("SELECT MAX(FILEID) FROM CONTAINER WHERE FOLDERID = @F AND FILENAME = @N", c)
                        c.Open()
                        cmd.Parameters.AddWithValue("@F", strFolderID)
                        cmd.Parameters.AddWithValue("@N", strName)
                        strFileID = cmd.ExecuteScalar().ToString
                    End Using
                    ov.arrIDPath.Add(strFolderID & "\" & strFileID)
                    ov.arrNamePath.Add("Repository\Imports\" & strName)
                End If
                ov.DialogResult = DialogResult.OK
            End If
        Next
    End Sub
End Module
