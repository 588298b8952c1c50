' Sets up the scanner form: it starts the PDF engine, prepares scratch folders, loads the icon
' list and applies the skin. It also locks the file name and description fields according to the
' property profile map, and builds custom cursors for the eraser. The constructor runs
' InitializeComponent before InitPDFControl, and InitPDFControl fills the shared m_Inst, extension
' and operation ID fields. Filling_ImageCombo_AssgintoTree keeps three lists in step, imglstMain,
' iconCombo and IconArrayMain, so that one index points to the same icon in each. Most methods
' catch their own errors and log them rather than pass them on.
Imports System.IO
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports GdPicture10
Imports System.Runtime.InteropServices
Imports GalbeRio
Imports DVImport

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    Private WithEvents chng_dataview As System.Data.DataView

#Region "File level variables"

    'to avoid condition checking after particular image



    Private WithEvents frmOpVault As New OpenVault.frmOpenvault

#End Region




#Region "MULTISINGLEDOC"


#End Region



    Public Sub New(ByRef objdb As DBOperation.clsSQLDBOperation)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The designer controls must exist before this runs, because InitPDFControl licenses
        ' AxPXV_Control1.
        Call InitPDFControl()
        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ' Map Prop Profile

    Private Sub InitPDFControl()
        Try
            Dim sKey As String = "YOUR_PDFXCHANGE_LICENSE_KEY"
            ' The same key value both initializes the engine instance and licenses the viewer
            ' control.
            m_Inst = New PDFXEdit.PXV_Inst
            m_Inst.Init(Nothing, sKey)
            ixcInst = m_Inst.GetExtension("IXC")
            m_pxcInst = m_Inst.GetExtension("PXC")
            IAUX_Inst = m_Inst.GetExtension("AUX")
            ' The two operation IDs are looked up once here and cached for later export-to-images
            ' and images-to-document calls.
            m_nID = m_Inst.Str2ID("op.document.exportToImages", False)
            m_nID1 = m_Inst.Str2ID("op.imagesToDoc", False)
            AxPXV_Control1.SetLicKey(sKey)
        Catch ex As Exception
            ' A failure here is shown to the user, not logged, so the form still opens, but the
            ' PDF fields may stay unset.
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub SETLOCKED_FILENAMEDESCNOTE()
        Try
            ' If the profile map has no rows at all, both fields stay editable.
            If PropProfSim.dtProfPropMap.Rows.Count > 0 Then
                Dim filename() As DataRow = PropProfSim.dtProfPropMap.Select("MAPPEDTO ='" & "FLNAME" & "'")
                If filename.Count > 0 Then
                    ' A field becomes read-only only when its mapping is LOCKED and its FORMAT is
                    ' something other than the plain file name placeholder; a locked mapping to
                    ' the bare file name stays editable.
                    If filename(0)("LOCKED") = True Then
                        If filename(0)("FORMAT").ToString().Trim() = "<<FILENAME>>" Then
                            mrusim_filename.Properties.ReadOnly = False
                        Else
                            mrusim_filename.Properties.ReadOnly = True
                        End If
                    Else
                        mrusim_filename.Properties.ReadOnly = False
                    End If
                Else
                    mrusim_filename.Properties.ReadOnly = False
                End If

                ' Only the first matching row for each field is used; any further rows with the
                ' same MAPPEDTO are ignored.
                Dim description() As DataRow = PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLDESC'")
                If description.Count > 0 Then
                    If description(0)("LOCKED") = True Then
                        ' Unlike the file name check, this FORMAT value is not trimmed, so
                        ' surrounding spaces make it count as a different format and lock the
                        ' field.
                        If description(0)("FORMAT") = "<<FILENAME>>" Then
                            txtSimDesc.Properties.ReadOnly = False
                        Else
                            txtSimDesc.Properties.ReadOnly = True
                        End If
                    Else
                        txtSimDesc.Properties.ReadOnly = False
                    End If
                Else
                    txtSimDesc.Properties.ReadOnly = False
                End If

            Else
                mrusim_filename.Properties.ReadOnly = False
                txtSimDesc.Properties.ReadOnly = False
            End If
            If blnEnterpriseEdition Then
                ' In the enterprise edition the filename template list appears only while the file
                ' name can be edited.
                DvFilenameTemplateListing1.Visible = Not mrusim_filename.Properties.ReadOnly

            Else
                DvFilenameTemplateListing1.Visible = False
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.UserActivities, ex)
        End Try
    End Sub

    Private Sub createTableADR()
        Try
            ' Calling this a second time on the same dtADR throws, because the column names
            ' already exist; the error is caught and logged.
            Dim colBln As DataColumn = New DataColumn("ADRBLN", Type.GetType("System.Boolean"))
            Dim colid As DataColumn = New DataColumn("ADRID", Type.GetType("System.String"))
            Dim colname As DataColumn = New DataColumn("ADRNAME", Type.GetType("System.String"))
            Dim colImage As DataColumn = New DataColumn("ADRIMG", Type.GetType("System.Object"))
            Dim colbtn As DataColumn = New DataColumn("ADRDELETE", Type.GetType("System.Object"))
            dtADR.Columns.Add(colBln)
            dtADR.Columns.Add(colid)
            dtADR.Columns.Add(colname)
            dtADR.Columns.Add(colImage)
            dtADR.Columns.Add(colbtn)
            Dim PrimaryKeyColumns(1) As DataColumn
            PrimaryKeyColumns(0) = dtADR.Columns(1)
            dtADR.PrimaryKey = PrimaryKeyColumns
        Catch ex As Exception
            WriteLogError(LogLocation.UserActivities, ex)
        End Try
    End Sub
    Public Sub SKINSETTINGS(ByVal SKINNAME As String, ByRef LOOK_FEEL As DevExpress.LookAndFeel.DefaultLookAndFeel)

        Try
            LOOK_FEEL.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin
            ' Old skin names are mapped to current skin names, compared in upper case under the
            ' Cl_En culture; any other name is passed through unchanged.
            If SKINNAME.ToUpper(Cl_En) = "DEFAULT CLASSIC" Then
                SKINNAME = "DevExpress Style"
            ElseIf SKINNAME.ToUpper(Cl_En) = "DEFAULT DARK CLASSIC" Then
                SKINNAME = "DevExpress Dark Style"
            ElseIf SKINNAME.ToUpper(Cl_En) = "MODERN" Then 'Since Modern Skin is now Discontinued hence we are using WXI Skin in it's place 
                SKINNAME = "WXI"
            End If
            LOOK_FEEL.LookAndFeel.SkinName = SKINNAME
            DefaultLookAndFeel_Skins.LookAndFeel.SetSkinStyle(SKINNAME)
            ' Turning off UseDefaultLookAndFeel makes the component use the SkinName set above and
            ' not the application default.
            LOOK_FEEL.LookAndFeel.UseDefaultLookAndFeel = False
            LOOK_FEEL.LookAndFeel.UseWindowsXPTheme = False
            OptimizeMemory()
        Catch ex As Exception
            WriteLogError(LogLocation.UserActivities, ex)
        End Try

    End Sub
    Public Sub Filling_ImageCombo_AssgintoTree()
        Try
            Dim ind As Short
            Dim mstr As MemoryStream
            ' A non-zero DefaultIconCount means the icons are already loaded, so later calls
            ' return at once.
            If DefaultIconCount > 0 Then
                Exit Sub
            End If

            trvtop.StateImageList = imglstMain
            ' Each database icon's combo index is the index its image gets in imglstMain, so a
            ' skipped row shifts none of the icons after it.
            DefaultIconCount = imglstMain.Images.Count 'here it will be 1

            iconCombo.SmallImages = imglstMain
            iconCombo.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 0, 0)})
            IconArrayMain.Add(0)

            ' Together with item 0 added above, this gives every built-in image one combo item at
            ' its own index; with 3 built-in images, items 0, 1 and 2 are created and
            ' IconArrayMain holds 0, "", "".
            For ind = 0 To imglstMain.Images.Count - 2  'subtracted 2 to only one icon has to be added to combo because ; one dataset was taken
                iconCombo.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", ind + 1, ind + 1)})
                IconArrayMain.Add("")
            Next ind

            Dim ds As New DataSet
            arrParam = New ArrayList
            arrValue = New ArrayList

            ds = objdb.storeProcedureDataset("ICONLIST", arrParam, arrValue)
            arrParam.Clear()
            arrValue.Clear()

            For ind = 0 To ds.Tables(0).Rows.Count - 1
                ' Rows with a null ICON add nothing to any list.
                If IsDBNull(ds.Tables(0).Rows(ind).Item("ICON")) = False Then

                    Try
                        Dim b As Byte() = CType(ds.Tables(0).Rows(ind).Item("ICON"), Byte())
                        mstr = New MemoryStream(b)
                        imglstMain.Images.Add(Image.FromStream(mstr))
                        iconCombo.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", imglstMain.Images.Count - 1, imglstMain.Images.Count - 1)})
                        ' The "AUM" key is added only after the image and combo item succeed, so
                        ' IconArrayMain stays parallel to the combo; in the example above, the
                        ' first database icon becomes image 3, combo item 3 and IconArrayMain(3).
                        IconArrayMain.Add("AUM" & ds.Tables(0).Rows(ind).Item("ICONID"))
                    Catch ex As Exception
                        WriteLog(ex.ToString)
                        If show_error = True Then MessageBox.Show(ex.ToString)
                    End Try
                End If
            Next
        Catch ex As Exception
            WriteLogError(LogLocation.UserActivities, ex)
        End Try
    End Sub

    Private Sub setFolders()
        Try
            ' The scan folder is wiped and recreated on each call, so files from an earlier
            ' session are discarded.
            If Directory.Exists(strScanFolderName) Then
                Directory.Delete(strScanFolderName, True)
            End If

            Directory.CreateDirectory(strScanFolderName)

            If Directory.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Melranex") Then
                If System.IO.File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Melranex\TWAINLOGFILE.txt") Then
                    Dim iFileinfo As New FileInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Melranex\TWAINLOGFILE.txt")
                    ' The TWAIN log is deleted once it reaches 51200 bytes (50 KB), which keeps it
                    ' from growing without limit.
                    If (iFileinfo.Length >= 51200) Then
                        iFileinfo.Delete()
                    End If
                End If
            End If
        Catch ex As Exception

            ' On any failure the scan folder moves to a Temp folder under the user profile, and
            ' that Temp path is saved as the TEMPFOLDER user setting.
            strScanFolderName = System.Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Temp\Melranex\Scanner\"

            Directory.CreateDirectory(strScanFolderName)
            objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.TEMPFOLDER, System.Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Temp\")
            WriteLogError(LogLocation.UserActivities, ex)
        End Try
        ' This block is separate, so the ADR folder is still reset when the scan folder setup
        ' failed.
        Try
            If Directory.Exists(strAdrFoldername) Then
                Directory.Delete(strAdrFoldername, True)
            End If
            Directory.CreateDirectory(strAdrFoldername)
        Catch ex As Exception

            strAdrFoldername = System.Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Temp\Melranex\ADR"

            Directory.CreateDirectory(strAdrFoldername)
            WriteLogError(LogLocation.UserActivities, ex)
        End Try

    End Sub

    Private Function CreateCursor(ByVal img As Image, ByVal move As Boolean) As Cursor
        Try
            Dim newCursor As Cursor
            ' The cursor grows with the viewer zoom; for example, zoom 1.5 with erasersize 20
            ' gives 30, so the bitmap is 32 by 32 pixels after the 2-pixel margin.
            Dim cursorSize As Single = CSng(GdViewer1.Zoom * erasersize)

            Using bmp As Bitmap = New Bitmap(CType(img, Image), CType((cursorSize), Integer) + 2, CType((cursorSize), Integer) + 2)
                Using g As Graphics = Graphics.FromImage(bmp)
                    ' The hotspot is the top-left pixel of the scaled image.
                    newCursor = CreateCursorNoResize(bmp, New Point(0, 0))

                End Using
            End Using

            Return newCursor

        Catch ex As Exception
            WriteLogError(LogLocation.UserActivities, ex)
            ' Callers get Nothing when the cursor cannot be built and must handle that.
            Return Nothing
        End Try
    End Function

    Private Function CreateCursorNoResize(ByVal bmp As Bitmap, ByVal hotspot As Point) As Cursor
        Try
            Dim tmp As IconInfo = New IconInfo()
            tmp.xHotspot = hotspot.X
            tmp.yHotspot = hotspot.Y
            ' fIcon set to False makes CreateIconIndirect build a cursor that uses the hotspot
            ' coordinates and not an icon.
            tmp.fIcon = False
            tmp.hbmMask = bmp.GetHbitmap(Color.FromArgb(0, 0, 0, 0))
            tmp.hbmColor = bmp.GetHbitmap(Color.FromArgb(0, 0, 0, 0))
            Dim ptr As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(tmp))
            Marshal.StructureToPtr(tmp, ptr, True)
            ' The IconInfo structure is marshalled into unmanaged memory because
            ' CreateIconIndirect takes a pointer to it.
            Dim cursorPtr As IntPtr = CreateIconIndirect(ptr)
            ' CreateIconIndirect keeps its own copies of the bitmaps, so the structure memory and
            ' both GDI bitmaps are released straight away to avoid handle leaks.
            Marshal.FreeHGlobal(ptr)
            DeleteObject(tmp.hbmMask)
            DeleteObject(tmp.hbmColor)
            Return New System.Windows.Forms.Cursor(cursorPtr)
        Catch ex As Exception
            WriteLogError(LogLocation.UserActivities, ex)
        End Try
    End Function
End Class
