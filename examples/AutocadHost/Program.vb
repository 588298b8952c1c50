Imports System.IO
Imports Autodesk.Windows
Imports Microsoft.Win32

' The host's part of AutoCAD for the add-in 051 (AutoCAD is its stand-in in stubs/AutoCAD): makes the application,
' runs the add-in's Initialize, opens the drawing and presses the named ribbon buttons in turn. The user's part in
' the client's dialogs is done here: the import dialog files into the repository folder "Imports" (made at the top of
' the repository when missing) with the first profile; in the repository dialog the user opens "Imports" and picks the
' drawing there. After each
' button the drawing's row in the database is printed.
' Usage: AutocadHost.exe drawing button [button ...]   (Save, CheckIn, "Undo CheckOut", SaveAs, CheckOut, View)
Module Program
    Private strFolderID, strName, strConn As String
    Private ReadOnly done As New HashSet(Of Form)

    Sub Main(ByVal args() As String)
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, AddressOf UserPart
        tmr.Start()
        Dim acad As New Autodesk.AutoCAD.ApplicationServices.Application
        ' The example's own reads of the database (the rows it prints; the folder and profile a user would have made in
        ' the Server Manager): the add-in, the client's session (009) and the repository dialog build their own.
        Dim strUser As String
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False), srv As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", False)
            strConn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(key.GetValue("SQLINSTANCENAME"), "DVSBSA", srv.GetValue("DVSBSa"), key.GetValue("DBNAME"), "True", "True")
            strUser = key.GetValue("SYSLG")
        End Using
        Dim db As New DBOperation.clsSQLDBOperation(strConn)
        Dim addin As New MelranexAutocadPlugin.MelranexApplication
        addin.Initialize()

        strFolderID = VaultPick.MakeImports(db, strUser)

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
                                             VaultPick.PickProfile(dlg)
                                             dlg.cmdImport.PerformClick()
                                         End Sub))
            ElseIf TypeOf f Is OpenVault.frmOpenvault AndAlso VaultPick.Shown(f) Then
                done.Add(f)
                Dim ov As OpenVault.frmOpenvault = CType(f, OpenVault.frmOpenvault)
                Dim folder As Boolean = Application.OpenForms.OfType(Of DVImport.frmAddFileFolder).Any
                f.BeginInvoke(New Action(Sub() VaultPick.Pick(ov, If(folder, {"Imports"}, {"Imports", strName}))))
            End If
        Next
    End Sub
End Module
