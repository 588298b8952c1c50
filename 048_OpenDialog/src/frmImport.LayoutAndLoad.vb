' Builds the import dialog's controls from resources, then on Load prepares the shared icon
' collections, fills the global icon combo and the file-type lookup, and builds the folder tree
' with InitSystem. It then opens DefaultLocation through one of four branches: My Documents,
' Desktop or a UNC path, a drive root, or a deeper folder rebuilt as a chain of tree nodes. Each
' branch except the Desktop one ends by calling trvdir_Click for the node it focused. Errors
' anywhere in Load are logged and the form still shows.
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports GalbeRio.ModMain
Imports DevExpress.XtraEditors.Repository
Partial Public Class frmImport
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImport))
        Me.lvlLookIn = New DevExpress.XtraEditors.LabelControl()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.ImageListIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.DirectoryImageComboBox = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.NavBarControl1 = New DevExpress.XtraNavBar.NavBarControl()
        Me.navShortCut = New DevExpress.XtraNavBar.NavBarGroup()
        Me.navDesktop = New DevExpress.XtraNavBar.NavBarItem()
        Me.navMyDoc = New DevExpress.XtraNavBar.NavBarItem()
        Me.navMyComp = New DevExpress.XtraNavBar.NavBarItem()
        Me.navNetwork = New DevExpress.XtraNavBar.NavBarItem()
        Me.txtPath = New DevExpress.XtraEditors.TextEdit()
        Me.btnUp = New DevExpress.XtraEditors.SimpleButton()
        Me.ImgSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.btnNew = New DevExpress.XtraEditors.SimpleButton()
        Me.btnList = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDetails = New DevExpress.XtraEditors.SimpleButton()
        Me.trvDir = New DevExpress.XtraTreeList.TreeList()
        Me.trvDrawCol = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.trvIdCol = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.trvName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.trvDrid = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.lkupFileType = New DevExpress.XtraEditors.LookUpEdit()
        Me.imgMainList = New System.Windows.Forms.ImageList(Me.components)
        Me.imglstMain = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlListbox = New DevExpress.XtraEditors.PanelControl()
        Me.FileListView = New System.Windows.Forms.ListView()
        Me.lblType = New DevExpress.XtraEditors.LabelControl()
        Me.lblName = New DevExpress.XtraEditors.LabelControl()
        Me.imgSpecialIcon16 = New System.Windows.Forms.ImageList(Me.components)
        Me.imgColMain_org = New DevExpress.Utils.ImageCollection(Me.components)
        Me.imgMainCol_used = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.DirectoryImageComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPath.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trvDir, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkupFileType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlListbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlListbox.SuspendLayout()
        CType(Me.imgColMain_org, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgMainCol_used, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvlLookIn
        '
        resources.ApplyResources(Me.lvlLookIn, "lvlLookIn")
        Me.lvlLookIn.Name = "lvlLookIn"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'ImageListIcons
        '
        Me.ImageListIcons.ImageStream = CType(resources.GetObject("ImageListIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListIcons.Images.SetKeyName(0, "0.png")
        '
        'DirectoryImageComboBox
        '
        resources.ApplyResources(Me.DirectoryImageComboBox, "imgcmbDir")
        Me.DirectoryImageComboBox.Name = "imgcmbDir"
        Me.DirectoryImageComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("imgcmbDir.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.DirectoryImageComboBox.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(resources.GetString("imgcmbDir.Properties.Items"), resources.GetString("imgcmbDir.Properties.Items1"), CType(resources.GetObject("imgcmbDir.Properties.Items2"), Integer))})
        '
        'NavBarControl1
        '
        Me.NavBarControl1.ActiveGroup = Me.navShortCut
        resources.ApplyResources(Me.NavBarControl1, "NavBarControl1")
        Me.NavBarControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.NavBarControl1.ContentButtonHint = Nothing
        Me.NavBarControl1.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.navShortCut})
        Me.NavBarControl1.HideGroupCaptions = True
        Me.NavBarControl1.Items.AddRange(New DevExpress.XtraNavBar.NavBarItem() {Me.navDesktop, Me.navMyDoc, Me.navMyComp, Me.navNetwork})
        Me.NavBarControl1.Name = "NavBarControl1"
        Me.NavBarControl1.OptionsNavPane.ExpandedWidth = CType(resources.GetObject("resource.ExpandedWidth"), Integer)
        Me.NavBarControl1.PaintStyleKind = DevExpress.XtraNavBar.NavBarViewKind.NavigationPane
        Me.NavBarControl1.TabStop = True
        Me.NavBarControl1.View = New DevExpress.XtraNavBar.ViewInfo.Office3ViewInfoRegistrator()
        '
        'navShortCut
        '
        resources.ApplyResources(Me.navShortCut, "navShortCut")
        Me.navShortCut.Expanded = True
        Me.navShortCut.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsText
        Me.navShortCut.ItemLinks.AddRange(New DevExpress.XtraNavBar.NavBarItemLink() {New DevExpress.XtraNavBar.NavBarItemLink(Me.navDesktop), New DevExpress.XtraNavBar.NavBarItemLink(Me.navMyDoc), New DevExpress.XtraNavBar.NavBarItemLink(Me.navMyComp), New DevExpress.XtraNavBar.NavBarItemLink(Me.navNetwork)})
        Me.navShortCut.Name = "navShortCut"
        '
        'navDesktop
        '
        resources.ApplyResources(Me.navDesktop, "navDesktop")
        Me.navDesktop.ImageOptions.LargeImage = CType(resources.GetObject("navDesktop.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.navDesktop.Name = "navDesktop"
        '
        'navMyDoc
        '
        resources.ApplyResources(Me.navMyDoc, "navMyDoc")
        Me.navMyDoc.ImageOptions.LargeImage = CType(resources.GetObject("navMyDoc.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.navMyDoc.Name = "navMyDoc"
        '
        'navMyComp
        '
        resources.ApplyResources(Me.navMyComp, "navMyComp")
        Me.navMyComp.ImageOptions.LargeImage = CType(resources.GetObject("navMyComp.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.navMyComp.Name = "navMyComp"
        '
        'navNetwork
        '
        resources.ApplyResources(Me.navNetwork, "navNetwork")
        Me.navNetwork.ImageOptions.LargeImage = CType(resources.GetObject("navNetwork.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.navNetwork.Name = "navNetwork"
        '
        'txtPath
        '
        resources.ApplyResources(Me.txtPath, "txtPath")
        Me.txtPath.Name = "txtPath"
        '
        'btnUp
        '
        Me.btnUp.ImageOptions.ImageIndex = CType(resources.GetObject("btnUp.ImageOptions.ImageIndex"), Integer)
        Me.btnUp.ImageOptions.ImageList = Me.ImgSmall
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.Name = "btnUp"
        '
        'ImgSmall
        '
        Me.ImgSmall.ImageStream = CType(resources.GetObject("ImgSmall.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgSmall.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgSmall.Images.SetKeyName(0, "")
        Me.ImgSmall.Images.SetKeyName(1, "")
        Me.ImgSmall.Images.SetKeyName(2, "")
        Me.ImgSmall.Images.SetKeyName(3, "")
        Me.ImgSmall.Images.SetKeyName(4, "")
        Me.ImgSmall.Images.SetKeyName(5, "")
        '
        'btnNew
        '
        Me.btnNew.ImageOptions.ImageIndex = CType(resources.GetObject("btnNew.ImageOptions.ImageIndex"), Integer)
        Me.btnNew.ImageOptions.ImageList = Me.ImgSmall
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Name = "btnNew"
        '
        'btnList
        '
        Me.btnList.ImageOptions.ImageIndex = CType(resources.GetObject("btnList.ImageOptions.ImageIndex"), Integer)
        Me.btnList.ImageOptions.ImageList = Me.ImgSmall
        resources.ApplyResources(Me.btnList, "btnList")
        Me.btnList.Name = "btnList"
        '
        'btnDetails
        '
        Me.btnDetails.ImageOptions.ImageIndex = CType(resources.GetObject("btnDetails.ImageOptions.ImageIndex"), Integer)
        Me.btnDetails.ImageOptions.ImageList = Me.ImgSmall
        resources.ApplyResources(Me.btnDetails, "btnDetails")
        Me.btnDetails.Name = "btnDetails"
        '
        'trvDir
        '
        Me.trvDir.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.trvDrawCol, Me.trvIdCol, Me.trvName, Me.trvDrid})
        resources.ApplyResources(Me.trvDir, "trvDir")
        Me.trvDir.Name = "trvDir"
        Me.trvDir.OptionsMenu.EnableColumnMenu = False
        Me.trvDir.OptionsMenu.EnableFooterMenu = False
        Me.trvDir.OptionsSelection.InvertSelection = True
        Me.trvDir.OptionsView.ShowButtons = False
        Me.trvDir.OptionsView.ShowColumns = False
        Me.trvDir.OptionsView.ShowHorzLines = False
        Me.trvDir.OptionsView.ShowIndicator = False
        Me.trvDir.OptionsView.ShowVertLines = False
        Me.trvDir.OptionsView.TreeLineStyle = DevExpress.XtraTreeList.LineStyle.None
        '
        'trvDrawCol
        '
        Me.trvDrawCol.Name = "trvDrawCol"
        Me.trvDrawCol.OptionsColumn.AllowEdit = False
        resources.ApplyResources(Me.trvDrawCol, "trvDrawCol")
        '
        'trvIdCol
        '
        Me.trvIdCol.Name = "trvIdCol"
        Me.trvIdCol.OptionsColumn.AllowEdit = False
        '
        'trvName
        '
        Me.trvName.Name = "trvName"
        '
        'trvDrid
        '
        Me.trvDrid.Name = "trvDrid"
        Me.trvDrid.OptionsColumn.AllowEdit = False
        '
        'lkupFileType
        '
        resources.ApplyResources(Me.lkupFileType, "lkupFileType")
        Me.lkupFileType.Name = "lkupFileType"
        Me.lkupFileType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkupFileType.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkupFileType.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo(resources.GetString("lkupFileType.Properties.Columns"), resources.GetString("lkupFileType.Properties.Columns1"), CType(resources.GetObject("lkupFileType.Properties.Columns2"), Integer), CType(resources.GetObject("lkupFileType.Properties.Columns3"), DevExpress.Utils.FormatType), resources.GetString("lkupFileType.Properties.Columns4"), CType(resources.GetObject("lkupFileType.Properties.Columns5"), Boolean), CType(resources.GetObject("lkupFileType.Properties.Columns6"), DevExpress.Utils.HorzAlignment), CType(resources.GetObject("lkupFileType.Properties.Columns7"), DevExpress.Data.ColumnSortOrder), CType(resources.GetObject("lkupFileType.Properties.Columns8"), DevExpress.Utils.DefaultBoolean)), New DevExpress.XtraEditors.Controls.LookUpColumnInfo(resources.GetString("lkupFileType.Properties.Columns9"), resources.GetString("lkupFileType.Properties.Columns10"))})
        Me.lkupFileType.Properties.NullText = resources.GetString("lkupFileType.Properties.NullText")
        '
        'imgMainList
        '
        Me.imgMainList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        resources.ApplyResources(Me.imgMainList, "imgMainList")
        Me.imgMainList.TransparentColor = System.Drawing.Color.Transparent
        '
        'imglstMain
        '
        Me.imglstMain.ImageStream = CType(resources.GetObject("imglstMain.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstMain.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstMain.Images.SetKeyName(0, "")
        Me.imglstMain.Images.SetKeyName(1, "Image.png")
        Me.imglstMain.Images.SetKeyName(2, "")
        Me.imglstMain.Images.SetKeyName(3, "")
        Me.imglstMain.Images.SetKeyName(4, "drive_floppy_16.png")
        Me.imglstMain.Images.SetKeyName(5, "")
        Me.imglstMain.Images.SetKeyName(6, "")
        Me.imglstMain.Images.SetKeyName(7, "")
        Me.imglstMain.Images.SetKeyName(8, "")
        Me.imglstMain.Images.SetKeyName(9, "")
        Me.imglstMain.Images.SetKeyName(10, "")
        Me.imglstMain.Images.SetKeyName(11, "")
        Me.imglstMain.Images.SetKeyName(12, "MyDocuments.png")
        Me.imglstMain.Images.SetKeyName(13, "")
        Me.imglstMain.Images.SetKeyName(14, "")
        Me.imglstMain.Images.SetKeyName(15, "")
        Me.imglstMain.Images.SetKeyName(16, "")
        Me.imglstMain.Images.SetKeyName(17, "")
        Me.imglstMain.Images.SetKeyName(18, "repository2.png")
        Me.imglstMain.Images.SetKeyName(19, "")
        Me.imglstMain.Images.SetKeyName(20, "")
        Me.imglstMain.Images.SetKeyName(21, "greenock_FolderOpened_16.png")
        Me.imglstMain.Images.SetKeyName(22, "greenlock_FolderClosed_16.png")
        '
        'pnlListbox
        '
        resources.ApplyResources(Me.pnlListbox, "pnlListbox")
        Me.pnlListbox.Controls.Add(Me.FileListView)
        Me.pnlListbox.Name = "pnlListbox"
        '
        'FileListView
        '
        Me.FileListView.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.FileListView, "lvdrfl")
        Me.FileListView.HideSelection = False
        Me.FileListView.Name = "lvdrfl"
        Me.FileListView.UseCompatibleStateImageBehavior = False
        '
        'lblType
        '
        resources.ApplyResources(Me.lblType, "lblType")
        Me.lblType.Name = "lblType"
        '
        'lblName
        '
        resources.ApplyResources(Me.lblName, "lblName")
        Me.lblName.Name = "lblName"
        '
        'imgSpecialIcon16
        '
        Me.imgSpecialIcon16.ImageStream = CType(resources.GetObject("imgSpecialIcon16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgSpecialIcon16.TransparentColor = System.Drawing.Color.Transparent
        Me.imgSpecialIcon16.Images.SetKeyName(0, "mycomputer.png")
        Me.imgSpecialIcon16.Images.SetKeyName(1, "Desktop.png")
        Me.imgSpecialIcon16.Images.SetKeyName(2, "mydocuments.png")
        Me.imgSpecialIcon16.Images.SetKeyName(3, "Network.png")
        Me.imgSpecialIcon16.Images.SetKeyName(4, "drive.png")
        Me.imgSpecialIcon16.Images.SetKeyName(5, "Nethood.png")
        Me.imgSpecialIcon16.Images.SetKeyName(6, "Network.png")
        '
        'imgColMain_org
        '
        Me.imgColMain_org.ImageStream = CType(resources.GetObject("imgColMain_org.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgColMain_org.Images.SetKeyName(0, "0.png")
        Me.imgColMain_org.Images.SetKeyName(1, "1.png")
        Me.imgColMain_org.Images.SetKeyName(2, "2.png")
        Me.imgColMain_org.Images.SetKeyName(3, "3.png")
        Me.imgColMain_org.Images.SetKeyName(4, "4.png")
        Me.imgColMain_org.Images.SetKeyName(5, "5.png")
        Me.imgColMain_org.Images.SetKeyName(6, "6.png")
        Me.imgColMain_org.Images.SetKeyName(7, "7.png")
        Me.imgColMain_org.Images.SetKeyName(8, "8.png")
        Me.imgColMain_org.Images.SetKeyName(9, "9.png")
        Me.imgColMain_org.Images.SetKeyName(10, "10.png")
        Me.imgColMain_org.Images.SetKeyName(11, "11.png")
        Me.imgColMain_org.Images.SetKeyName(12, "12.png")
        Me.imgColMain_org.Images.SetKeyName(13, "13.png")
        Me.imgColMain_org.Images.SetKeyName(14, "14.png")
        Me.imgColMain_org.Images.SetKeyName(15, "15.png")
        Me.imgColMain_org.Images.SetKeyName(16, "16.png")
        Me.imgColMain_org.Images.SetKeyName(17, "17.png")
        Me.imgColMain_org.Images.SetKeyName(18, "18.png")
        Me.imgColMain_org.Images.SetKeyName(19, "19.png")
        Me.imgColMain_org.Images.SetKeyName(20, "20.png")
        Me.imgColMain_org.Images.SetKeyName(21, "21.png")
        Me.imgColMain_org.Images.SetKeyName(22, "19.png")
        '
        'imgMainCol_used
        '
        Me.imgMainCol_used.ImageStream = CType(resources.GetObject("imgMainCol_used.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'frmImport
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.trvDir)
        Me.Controls.Add(Me.pnlListbox)
        Me.Controls.Add(Me.lkupFileType)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.NavBarControl1)
        Me.Controls.Add(Me.DirectoryImageComboBox)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lvlLookIn)
        Me.Controls.Add(Me.btnDetails)
        Me.Controls.Add(Me.btnList)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnNew)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImport"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        CType(Me.DirectoryImageComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPath.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trvDir, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkupFileType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlListbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlListbox.ResumeLayout(False)
        CType(Me.imgColMain_org, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgMainCol_used, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' Saves every image in the list under the fixed folder, named by its index, so image 3 becomes
    ''' "3.png"; the folder must already exist for Save to succeed.
    ''' </summary>
    Private Sub savetodisk(ByVal imglst As ImageList)
        For k As Integer = 0 To imglst.Images.Count - 1
            imglst.Images(k).Save("D:\CSV\" & k & ".png")
        Next
    End Sub
    Private Sub frmImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call DevExpress.UserSkins.OfficeSkins.Register()
            Call DevExpress.UserSkins.BonusSkins.Register()
            Call DevExpress.Skins.SkinManager.EnableFormSkins()
            LoadApplicationIcon(Me)
            ' The designer list is emptied before the field is pointed at imglstMain, so from here
            ' on ImageListIcons and imglstMain are one list, and FileListView draws from it.
            Me.ImageListIcons.Images.Clear()
            arrSelectedItems = Nothing
            Me.ImageListIcons = imglstMain
            ' This assigns a reference, so imgMainCol_used and imgColMain_org now share one
            ' collection.
            imgMainCol_used = imgColMain_org

            ' Together with the loop below, this adds as many combo items and IconArrayMain
            ' entries as the image collection has images, and each item uses its own index. With
            ' 23 images, that gives 23 items, showing images 0 to 22.
            mainModule.iconCombo.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 0, 0)})
            IconArrayMain.Add("")
            For i As Integer = 0 To imgMainCol_used.Images.Count - 2
                mainModule.iconCombo.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", i + 1, i + 1)})
                IconArrayMain.Add("")
            Next


            btnOk.Enabled = False
            txtPath.Properties.ReadOnly = True 'File Path Set Read Only
            lblName.Enabled = False 'Filename label is Disabled Untill file we choose
            ' The data source must already be a DataTable. An empty table gets the default filters
            ' with "*.*" selected, a single row is preselected, and with more rows nothing is
            ' selected.
            If CType(lkupFileType.Properties.DataSource, DataTable).Rows.Count = 0 Then
                Call FillDefaultFilterType()
                lkupFileType.EditValue = "*.*"
            ElseIf CType(lkupFileType.Properties.DataSource, DataTable).Rows.Count = 1 Then
                ' The first column of the first row is used as the edit value, so that column must
                ' hold the filter string the lookup matches on.
                lkupFileType.EditValue = CType(lkupFileType.Properties.DataSource, DataTable).Rows(0).Item(0)
            End If

            ' The tree is hidden until needed; clicking txtPath or lkupFileType hides it again.
            trvDir.Visible = False
            _iconIndex = GetIconIDX("DT", "")
            DirectoryImageComboBox.Properties.SmallImages = imgMainCol_used
            DirectoryImageComboBox.Properties.LargeImages = imgMainCol_used
            DirectoryImageComboBox.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Desktop", "Desktop", _iconIndex)})
            ' Index 0 is the designer item, so index 1 is the Desktop item added just above.
            DirectoryImageComboBox.SelectedIndex = 1

            _iconIndex = idx
            DirectoryImageComboBox.Properties.ReadOnly = True
            FileListView.SmallImageList = ImageListIcons
            FileListView.LargeImageList = ImageListIcons
            FileListView.View = View.List

            ' Tree nodes receive the GetIconIDX result as a state image index, so it indexes this
            ' shared collection.
            trvDir.StateImageList = imgMainCol_used
            ' Must run before the branches below, because it creates ndMyDoc and ndMyComp and
            ' leaves the Desktop node focused.
            InitSystem()
            If DefaultLocation.ToUpper(Cl_En) = Environment.GetFolderPath(Environment.SpecialFolder.Personal).ToUpper(Cl_En) Then
                trvDir.FocusedNode = ndMyDoc
                Call trvdir_Click(sender, e)

            ElseIf DefaultLocation.ToUpper(Cl_En) = Environment.GetFolderPath(Environment.SpecialFolder.Desktop).ToUpper(Cl_En) Or DefaultLocation.Substring(0, 2) = "\\" Then
                ' A UNC path such as "\\server\share" also lands here and shows the desktop
                ' listing; Up is disabled because Desktop is the tree root.
                DesktopFolder()
                btnUp.Enabled = False
            ElseIf DefaultLocation.ToUpper(Cl_En) = Directory.GetDirectoryRoot(DefaultLocation).ToUpper(Cl_En) Then
                trvDir.FocusedNode = ndMyComp
                SetNode(trvDir.FocusedNode, DefaultLocation)


                Call trvdir_Click(sender, e)

            Else
                ' For "C:\Data\In", the drive node "C:\" is focused, then "Data" and "In" are
                ' appended as a chain. Each new node becomes the parent of the next, tagged
                ' "C:\Data" and then "C:\Data\In". Replace collapses the "\\" that appears after
                ' the root.
                Dim arr1() As String = DefaultLocation.Split(IO.Path.DirectorySeparatorChar)
                Dim chnode As DevExpress.XtraTreeList.Nodes.TreeListNode

                Dim mydrives() As String = Directory.GetLogicalDrives()
                For Each d As String In mydrives
                    ' For "C:\Data\In", arr1(0) is "C:", which becomes "C:\" and is compared with
                    ' each drive. If no drive matches, Desktop stays focused and the chain is
                    ' appended under it.
                    If arr1(0).ToUpper(Cl_En) & IO.Path.DirectorySeparatorChar = d.ToUpper(Cl_En) Then
                        trvDir.FocusedNode = ndMyComp
                        SetNode(trvDir.FocusedNode, d)
                        Exit For
                    End If
                Next

                _iconIndex = GetIconIDX("FD", "")
                For i As Short = 1 To arr1.Length - 1
                    chnode = trvDir.AppendNode(New Object() {arr1(i)}, trvDir.FocusedNode.Id, -1, -1, _iconIndex)
                    chnode.HasChildren = True

                    ' With the drive node's Item(1) being "C:\", the joined text is "C:\\Data",
                    ' which Replace turns into "C:\Data".
                    chnode.Tag = Replace(trvDir.FocusedNode.Item(1) & IO.Path.DirectorySeparatorChar & arr1(i), IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar, IO.Path.DirectorySeparatorChar)
                    chnode.Item(1) = Replace(trvDir.FocusedNode.Item(1) & IO.Path.DirectorySeparatorChar & arr1(i), IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar, IO.Path.DirectorySeparatorChar)
                    ' The parent is kept in prvnode before focus moves to the new child.
                    prvnode = trvDir.FocusedNode
                    trvDir.SetFocusedNode(chnode)
                Next

                Call trvdir_Click(sender, e)

            End If
            ' Node1 holds whichever node the chosen branch left focused.
            Node1 = trvDir.FocusedNode

            If FileListView.Items.Count > 0 Then
                FileListView.Focus()
                FileListView.Select()
            End If

            ' Only this exact version string changes the caption; any other system keeps the
            ' designer text.
            If System.Environment.OSVersion.ToString = "Microsoft Windows NT 6.0.6000.0" Then
                Dim strMyDoc As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                strMyDoc = strMyDoc.Substring(0, strMyDoc.LastIndexOf("\"))
                navMyDoc.Caption = strMyDoc.Substring(strMyDoc.LastIndexOf("\") + 1)
            End If
        Catch Ex As Exception
            ' The form still opens after an error here.
            Call WriteLog(Ex.ToString)
            ' The exception is always logged; the message box appears only when show_error is set.
            If show_error Then MessageBox.Show(Ex.ToString)
        End Try
    End Sub
End Class
