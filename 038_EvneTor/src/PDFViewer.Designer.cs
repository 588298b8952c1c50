using DevExpress.Utils.Menu;
using DevExpress.Utils.Svg;
using DevExpress.XtraPdfViewer;

namespace EvneTor
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class PDFViewer : System.Windows.Forms.UserControl
    {

        //UserControl overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is not null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PDFViewer));
            PdfViewer1 = new PdfViewer();
            BarManager1 = new DevExpress.XtraBars.BarManager(components);
            PdfCommandBar1 = new DevExpress.XtraPdfViewer.Bars.PdfCommandBar();
            tbtnPDFDocSaveAS = new DevExpress.XtraBars.BarButtonItem();
            tbtnPDFDocSaveAS_1 = new DevExpress.XtraBars.BarButtonItem();
            popmnuSaveAsOptions = new DevExpress.XtraBars.PopupMenu(components);
            btnSaveCopytoMelranex = new DevExpress.XtraBars.BarButtonItem();
            btnSaveCopytoLocalComputer = new DevExpress.XtraBars.BarButtonItem();
            tbtnPDFEditDoc = new DevExpress.XtraBars.BarButtonItem();
            tbtnPDFPrint = new DevExpress.XtraBars.BarButtonItem();
            tbtnPDFRotateLeft = new DevExpress.XtraBars.BarButtonItem();
            tbtnPDFRotateRight = new DevExpress.XtraBars.BarButtonItem();
            PdfZoomOutBarItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoomOutBarItem();
            PdfZoomInBarItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoomInBarItem();
            tbtnPDFActualSize = new DevExpress.XtraBars.BarButtonItem();
            tbtnPDFFitWidth = new DevExpress.XtraBars.BarButtonItem();
            TbtnPDFSelectText = new DevExpress.XtraBars.BarButtonItem();
            tbtnPDFPan = new DevExpress.XtraBars.BarButtonItem();
            tbtnSelectTool = new DevExpress.XtraBars.BarButtonItem();
            PdfPreviousPageBarItem1 = new DevExpress.XtraPdfViewer.Bars.PdfPreviousPageBarItem();
            PdfNextPageBarItem1 = new DevExpress.XtraPdfViewer.Bars.PdfNextPageBarItem();
            PdfSetPageNumberBarItem1 = new DevExpress.XtraPdfViewer.Bars.PdfSetPageNumberBarItem();
            RepositoryItemPageNumberEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemPageNumberEdit();
            PdfFindTextBarItem1 = new DevExpress.XtraPdfViewer.Bars.PdfFindTextBarItem();
            StandaloneBarDockControl1 = new DevExpress.XtraBars.StandaloneBarDockControl();
            barDockControlTop = new DevExpress.XtraBars.BarDockControl();
            barDockControlBottom = new DevExpress.XtraBars.BarDockControl();
            barDockControlLeft = new DevExpress.XtraBars.BarDockControl();
            barDockControlRight = new DevExpress.XtraBars.BarDockControl();
            imgViewer = new DevExpress.Utils.ImageCollection(components);
            PdfExactZoomListBarSubItem1 = new DevExpress.XtraPdfViewer.Bars.PdfExactZoomListBarSubItem();
            PdfZoom10CheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoom10CheckItem();
            PdfZoom25CheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoom25CheckItem();
            PdfZoom50CheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoom50CheckItem();
            PdfZoom75CheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoom75CheckItem();
            PdfZoom100CheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoom100CheckItem();
            PdfZoom125CheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoom125CheckItem();
            PdfZoom150CheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoom150CheckItem();
            PdfZoom200CheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoom200CheckItem();
            PdfZoom400CheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoom400CheckItem();
            PdfZoom500CheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfZoom500CheckItem();
            PdfSetActualSizeZoomModeCheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfSetActualSizeZoomModeCheckItem();
            PdfSetPageLevelZoomModeCheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfSetPageLevelZoomModeCheckItem();
            PdfSetFitWidthZoomModeCheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfSetFitWidthZoomModeCheckItem();
            PdfSetFitVisibleZoomModeCheckItem1 = new DevExpress.XtraPdfViewer.Bars.PdfSetFitVisibleZoomModeCheckItem();
            BarButtonItem1 = new DevExpress.XtraBars.BarButtonItem();
            PdfBarController1 = new DevExpress.XtraPdfViewer.Bars.PdfBarController();
            components.Add(PdfBarController1);
            pnlmain = new DevExpress.XtraEditors.PanelControl();
            pnlTop = new DevExpress.XtraEditors.PanelControl();
            cmdFullscreen = new DevExpress.XtraEditors.SimpleButton();
            cmdclose = new DevExpress.XtraEditors.SimpleButton();
            lblTitle = new DevExpress.XtraEditors.LabelControl();
            picnopreview = new DevExpress.XtraEditors.PictureEdit();
            ((System.ComponentModel.ISupportInitialize)BarManager1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)popmnuSaveAsOptions).BeginInit();
            ((System.ComponentModel.ISupportInitialize)RepositoryItemPageNumberEdit1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)imgViewer).BeginInit();
            ((System.ComponentModel.ISupportInitialize)PdfBarController1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)pnlmain).BeginInit();
            pnlmain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pnlTop).BeginInit();
            pnlTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)picnopreview.Properties).BeginInit();
            SuspendLayout();
            // 
            // PdfViewer1
            // 
            PdfViewer1.DetachStreamAfterLoadComplete = true;
            PdfViewer1.Dock = System.Windows.Forms.DockStyle.Fill;
            PdfViewer1.Location = new System.Drawing.Point(2, 30);
            PdfViewer1.MenuManager = BarManager1;
            PdfViewer1.Name = "PdfViewer1";
            PdfViewer1.NavigationPanePageVisibility = DevExpress.XtraPdfViewer.PdfNavigationPanePageVisibility.None;
            PdfViewer1.PasswordAttemptsLimit = 5;
            PdfViewer1.Size = new System.Drawing.Size(608, 412);
            PdfViewer1.TabIndex = 0;
            PdfViewer1.ZoomMode = DevExpress.XtraPdfViewer.PdfZoomMode.FitToWidth;
            // 
            // BarManager1
            // 
            BarManager1.AllowCustomization = false;
            BarManager1.AllowMoveBarOnToolbar = false;
            BarManager1.AllowQuickCustomization = false;
            BarManager1.Bars.AddRange(new DevExpress.XtraBars.Bar[] { PdfCommandBar1 });
            BarManager1.DockControls.Add(barDockControlTop);
            BarManager1.DockControls.Add(barDockControlBottom);
            BarManager1.DockControls.Add(barDockControlLeft);
            BarManager1.DockControls.Add(barDockControlRight);
            BarManager1.DockControls.Add(StandaloneBarDockControl1);
            BarManager1.Form = this;
            BarManager1.Images = imgViewer;
            BarManager1.Items.AddRange(new DevExpress.XtraBars.BarItem[] { PdfFindTextBarItem1, PdfPreviousPageBarItem1, PdfNextPageBarItem1, PdfSetPageNumberBarItem1, PdfZoomOutBarItem1, PdfZoomInBarItem1, PdfExactZoomListBarSubItem1, PdfZoom10CheckItem1, PdfZoom25CheckItem1, PdfZoom50CheckItem1, PdfZoom75CheckItem1, PdfZoom100CheckItem1, PdfZoom125CheckItem1, PdfZoom150CheckItem1, PdfZoom200CheckItem1, PdfZoom400CheckItem1, PdfZoom500CheckItem1, PdfSetActualSizeZoomModeCheckItem1, PdfSetPageLevelZoomModeCheckItem1, PdfSetFitWidthZoomModeCheckItem1, PdfSetFitVisibleZoomModeCheckItem1, tbtnPDFDocSaveAS, tbtnPDFEditDoc, tbtnPDFRotateRight, tbtnPDFRotateLeft, tbtnPDFActualSize, tbtnPDFFitWidth, TbtnPDFSelectText, tbtnPDFPan, tbtnPDFPrint, BarButtonItem1, tbtnSelectTool, tbtnPDFDocSaveAS_1, btnSaveCopytoMelranex, btnSaveCopytoLocalComputer });
            BarManager1.MaxItemId = 38;
            BarManager1.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] { RepositoryItemPageNumberEdit1 });
            // 
            // PdfCommandBar1
            // 
            PdfCommandBar1.Control = PdfViewer1;
            PdfCommandBar1.DockCol = 0;
            PdfCommandBar1.DockRow = 0;
            PdfCommandBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone;
            PdfCommandBar1.FloatLocation = new System.Drawing.Point(91, 130);
            PdfCommandBar1.FloatSize = new System.Drawing.Size(352, 31);
            PdfCommandBar1.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] { new DevExpress.XtraBars.LinkPersistInfo(tbtnPDFDocSaveAS), new DevExpress.XtraBars.LinkPersistInfo(tbtnPDFDocSaveAS_1), new DevExpress.XtraBars.LinkPersistInfo(tbtnPDFEditDoc), new DevExpress.XtraBars.LinkPersistInfo(tbtnPDFPrint), new DevExpress.XtraBars.LinkPersistInfo(tbtnPDFRotateLeft, true), new DevExpress.XtraBars.LinkPersistInfo(tbtnPDFRotateRight), new DevExpress.XtraBars.LinkPersistInfo(PdfZoomOutBarItem1, true), new DevExpress.XtraBars.LinkPersistInfo(PdfZoomInBarItem1), new DevExpress.XtraBars.LinkPersistInfo(tbtnPDFActualSize), new DevExpress.XtraBars.LinkPersistInfo(tbtnPDFFitWidth), new DevExpress.XtraBars.LinkPersistInfo(TbtnPDFSelectText), new DevExpress.XtraBars.LinkPersistInfo(tbtnPDFPan), new DevExpress.XtraBars.LinkPersistInfo(tbtnSelectTool), new DevExpress.XtraBars.LinkPersistInfo(PdfPreviousPageBarItem1, true), new DevExpress.XtraBars.LinkPersistInfo(PdfNextPageBarItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfSetPageNumberBarItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfFindTextBarItem1, true) });
            PdfCommandBar1.OptionsBar.AllowQuickCustomization = false;
            PdfCommandBar1.OptionsBar.DisableClose = true;
            PdfCommandBar1.OptionsBar.DisableCustomization = true;
            PdfCommandBar1.OptionsBar.DrawBorder = false;
            PdfCommandBar1.OptionsBar.DrawDragBorder = false;
            PdfCommandBar1.OptionsBar.RotateWhenVertical = false;
            PdfCommandBar1.OptionsBar.UseWholeRow = true;
            PdfCommandBar1.StandaloneBarDockControl = StandaloneBarDockControl1;
            // 
            // tbtnPDFDocSaveAS
            // 
            tbtnPDFDocSaveAS.Caption = "Document Save as..";
            tbtnPDFDocSaveAS.Id = 24;
            tbtnPDFDocSaveAS.ImageOptions.ImageIndex = 17;
            tbtnPDFDocSaveAS.Name = "tbtnPDFDocSaveAS";
            tbtnPDFDocSaveAS.Visibility = DevExpress.XtraBars.BarItemVisibility.Never;
            // 
            // tbtnPDFDocSaveAS_1
            // 
            tbtnPDFDocSaveAS_1.ActAsDropDown = true;
            tbtnPDFDocSaveAS_1.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown;
            tbtnPDFDocSaveAS_1.DropDownControl = popmnuSaveAsOptions;
            tbtnPDFDocSaveAS_1.Id = 35;
            tbtnPDFDocSaveAS_1.ImageOptions.ImageIndex = 17;
            tbtnPDFDocSaveAS_1.Name = "tbtnPDFDocSaveAS_1";
            // 
            // popmnuSaveAsOptions
            // 
            popmnuSaveAsOptions.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] { new DevExpress.XtraBars.LinkPersistInfo(btnSaveCopytoMelranex), new DevExpress.XtraBars.LinkPersistInfo(btnSaveCopytoLocalComputer) });
            popmnuSaveAsOptions.Manager = BarManager1;
            popmnuSaveAsOptions.Name = "popmnuSaveAsOptions";
            // 
            // btnSaveCopytoMelranex
            // 
            btnSaveCopytoMelranex.Caption = "Save Copy to Melranex";
            btnSaveCopytoMelranex.Id = 36;
            btnSaveCopytoMelranex.Name = "btnSaveCopytoMelranex";
            // 
            // btnSaveCopytoLocalComputer
            // 
            btnSaveCopytoLocalComputer.Caption = "Save Copy to Local Computer";
            btnSaveCopytoLocalComputer.Id = 37;
            btnSaveCopytoLocalComputer.Name = "btnSaveCopytoLocalComputer";
            // 
            // tbtnPDFEditDoc
            // 
            tbtnPDFEditDoc.Caption = "Edit (Check out)";
            tbtnPDFEditDoc.Id = 25;
            tbtnPDFEditDoc.ImageOptions.ImageIndex = 16;
            tbtnPDFEditDoc.Name = "tbtnPDFEditDoc";
            // 
            // tbtnPDFPrint
            // 
            tbtnPDFPrint.Caption = "Print";
            tbtnPDFPrint.Id = 32;
            tbtnPDFPrint.ImageOptions.ImageIndex = 22;
            tbtnPDFPrint.Name = "tbtnPDFPrint";
            // 
            // tbtnPDFRotateLeft
            // 
            tbtnPDFRotateLeft.Caption = "Rotate left";
            tbtnPDFRotateLeft.Id = 27;
            tbtnPDFRotateLeft.ImageOptions.ImageIndex = 4;
            tbtnPDFRotateLeft.Name = "tbtnPDFRotateLeft";
            // 
            // tbtnPDFRotateRight
            // 
            tbtnPDFRotateRight.Caption = "Rotate right";
            tbtnPDFRotateRight.Id = 26;
            tbtnPDFRotateRight.ImageOptions.ImageIndex = 5;
            tbtnPDFRotateRight.Name = "tbtnPDFRotateRight";
            // 
            // PdfZoomOutBarItem1
            // 
            PdfZoomOutBarItem1.Id = 7;
            PdfZoomOutBarItem1.ImageOptions.ImageIndex = 7;
            PdfZoomOutBarItem1.Name = "PdfZoomOutBarItem1";
            // 
            // PdfZoomInBarItem1
            // 
            PdfZoomInBarItem1.Id = 8;
            PdfZoomInBarItem1.ImageOptions.ImageIndex = 6;
            PdfZoomInBarItem1.Name = "PdfZoomInBarItem1";
            // 
            // tbtnPDFActualSize
            // 
            tbtnPDFActualSize.Caption = "Actual Size";
            tbtnPDFActualSize.Id = 28;
            tbtnPDFActualSize.ImageOptions.ImageIndex = 8;
            tbtnPDFActualSize.Name = "tbtnPDFActualSize";
            // 
            // tbtnPDFFitWidth
            // 
            tbtnPDFFitWidth.Caption = "Fit To Width";
            tbtnPDFFitWidth.Id = 29;
            tbtnPDFFitWidth.ImageOptions.ImageIndex = 15;
            tbtnPDFFitWidth.Name = "tbtnPDFFitWidth";
            // 
            // TbtnPDFSelectText
            // 
            TbtnPDFSelectText.Caption = "Select Text";
            TbtnPDFSelectText.Id = 30;
            TbtnPDFSelectText.ImageOptions.ImageIndex = 38;
            TbtnPDFSelectText.Name = "TbtnPDFSelectText";
            TbtnPDFSelectText.Visibility = DevExpress.XtraBars.BarItemVisibility.Never;
            // 
            // tbtnPDFPan
            // 
            tbtnPDFPan.Caption = "Pan";
            tbtnPDFPan.Id = 31;
            tbtnPDFPan.ImageOptions.ImageIndex = 10;
            tbtnPDFPan.Name = "tbtnPDFPan";
            // 
            // tbtnSelectTool
            // 
            tbtnSelectTool.Caption = "Select Tool";
            tbtnSelectTool.Id = 34;
            tbtnSelectTool.ImageOptions.ImageIndex = 42;
            tbtnSelectTool.Name = "tbtnSelectTool";
            // 
            // PdfPreviousPageBarItem1
            // 
            PdfPreviousPageBarItem1.Id = 4;
            PdfPreviousPageBarItem1.Name = "PdfPreviousPageBarItem1";
            // 
            // PdfNextPageBarItem1
            // 
            PdfNextPageBarItem1.Id = 5;
            PdfNextPageBarItem1.Name = "PdfNextPageBarItem1";
            // 
            // PdfSetPageNumberBarItem1
            // 
            PdfSetPageNumberBarItem1.Edit = RepositoryItemPageNumberEdit1;
            PdfSetPageNumberBarItem1.EditValue = 0;
            PdfSetPageNumberBarItem1.Id = 6;
            PdfSetPageNumberBarItem1.Name = "PdfSetPageNumberBarItem1";
            // 
            // RepositoryItemPageNumberEdit1
            // 
            RepositoryItemPageNumberEdit1.AutoHeight = false;
            RepositoryItemPageNumberEdit1.Mask.EditMask = "########;";
            RepositoryItemPageNumberEdit1.Name = "RepositoryItemPageNumberEdit1";
            RepositoryItemPageNumberEdit1.Orientation = DevExpress.XtraEditors.PagerOrientation.Horizontal;
            // 
            // PdfFindTextBarItem1
            // 
            PdfFindTextBarItem1.Id = 3;
            PdfFindTextBarItem1.ImageOptions.ImageIndex = 41;
            PdfFindTextBarItem1.ItemShortcut = new DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.F);
            PdfFindTextBarItem1.Name = "PdfFindTextBarItem1";
            PdfFindTextBarItem1.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph;
            // 
            // StandaloneBarDockControl1
            // 
            StandaloneBarDockControl1.CausesValidation = false;
            StandaloneBarDockControl1.Dock = System.Windows.Forms.DockStyle.Top;
            StandaloneBarDockControl1.Location = new System.Drawing.Point(2, 2);
            StandaloneBarDockControl1.Manager = BarManager1;
            StandaloneBarDockControl1.Name = "StandaloneBarDockControl1";
            StandaloneBarDockControl1.Size = new System.Drawing.Size(608, 28);
            StandaloneBarDockControl1.Text = "StandaloneBarDockControl1";
            // 
            // barDockControlTop
            // 
            barDockControlTop.CausesValidation = false;
            barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top;
            barDockControlTop.Location = new System.Drawing.Point(0, 0);
            barDockControlTop.Manager = BarManager1;
            barDockControlTop.Size = new System.Drawing.Size(612, 0);
            // 
            // barDockControlBottom
            // 
            barDockControlBottom.CausesValidation = false;
            barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            barDockControlBottom.Location = new System.Drawing.Point(0, 466);
            barDockControlBottom.Manager = BarManager1;
            barDockControlBottom.Size = new System.Drawing.Size(612, 0);
            // 
            // barDockControlLeft
            // 
            barDockControlLeft.CausesValidation = false;
            barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left;
            barDockControlLeft.Location = new System.Drawing.Point(0, 0);
            barDockControlLeft.Manager = BarManager1;
            barDockControlLeft.Size = new System.Drawing.Size(0, 466);
            // 
            // barDockControlRight
            // 
            barDockControlRight.CausesValidation = false;
            barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right;
            barDockControlRight.Location = new System.Drawing.Point(612, 0);
            barDockControlRight.Manager = BarManager1;
            barDockControlRight.Size = new System.Drawing.Size(0, 466);
            // 
            // imgViewer
            // 
            imgViewer.ImageStream = (DevExpress.Utils.ImageCollectionStreamer)resources.GetObject("imgViewer.ImageStream");
            imgViewer.Images.SetKeyName(0, "FirstPage.png");
            imgViewer.Images.SetKeyName(1, "LastPage.png");
            imgViewer.Images.SetKeyName(2, "NextPage.png");
            imgViewer.Images.SetKeyName(3, "Previous.png");
            imgViewer.Images.SetKeyName(4, "rotate_left.png");
            imgViewer.Images.SetKeyName(5, "rotate_right.png");
            imgViewer.Images.SetKeyName(6, "zoom-1.png");
            imgViewer.Images.SetKeyName(7, "zoom-2.png");
            imgViewer.Images.SetKeyName(8, "Fit_Page_1.png");
            imgViewer.Images.SetKeyName(9, "rubber_bandZoom.png");
            imgViewer.Images.SetKeyName(10, "icon_pan.png");
            imgViewer.Images.SetKeyName(11, "Delete.png");
            imgViewer.Images.SetKeyName(12, "mouse-wheel.png");
            imgViewer.Images.SetKeyName(13, "OCR_16.png");
            imgViewer.Images.SetKeyName(14, "find.png");
            imgViewer.Images.SetKeyName(15, "fitWidth.png");
            imgViewer.Images.SetKeyName(16, "checkout.png");
            imgViewer.Images.SetKeyName(17, "SAVE.png");
            imgViewer.Images.SetKeyName(18, "Actual_Size_1.png");
            imgViewer.Images.SetKeyName(19, "3_Rotate_3d.png");
            imgViewer.Images.SetKeyName(20, "layer-brown.png");
            imgViewer.Images.SetKeyName(21, "pdf_16.png");
            imgViewer.Images.SetKeyName(22, "printer1.png");
            imgViewer.Images.SetKeyName(23, "rotate7.png");
            imgViewer.Images.SetKeyName(24, "bufferring-blue.png");
            imgViewer.Images.SetKeyName(25, "text3.png");
            imgViewer.Images.SetKeyName(26, "shx-font.png");
            imgViewer.Images.SetKeyName(27, "axis3.png");
            imgViewer.Images.SetKeyName(28, "color drawing3.png");
            imgViewer.Images.SetKeyName(29, "blackr-drawing1.png");
            imgViewer.Images.SetKeyName(30, "black color4.png");
            imgViewer.Images.SetKeyName(31, "color drawing  white.png");
            imgViewer.Images.SetKeyName(32, "red color.png");
            imgViewer.Images.SetKeyName(33, "dimension2.png");
            imgViewer.Images.SetKeyName(34, "view.png");
            imgViewer.Images.SetKeyName(35, "animate.png");
            imgViewer.Images.SetKeyName(36, "profile_property1.png");
            imgViewer.Images.SetKeyName(37, "restore.png");
            imgViewer.Images.SetKeyName(38, "select-text-1.png");
            imgViewer.Images.SetKeyName(39, "windows-level.png");
            imgViewer.Images.SetKeyName(40, "windows-level-diabled.png");
            imgViewer.Images.SetKeyName(41, "search.png");
            imgViewer.Images.SetKeyName(42, "select_16x16.png");
            // 
            // PdfExactZoomListBarSubItem1
            // 
            PdfExactZoomListBarSubItem1.Id = 9;
            PdfExactZoomListBarSubItem1.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] { new DevExpress.XtraBars.LinkPersistInfo(PdfZoom10CheckItem1, true), new DevExpress.XtraBars.LinkPersistInfo(PdfZoom25CheckItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfZoom50CheckItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfZoom75CheckItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfZoom100CheckItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfZoom125CheckItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfZoom150CheckItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfZoom200CheckItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfZoom400CheckItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfZoom500CheckItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfSetActualSizeZoomModeCheckItem1, true), new DevExpress.XtraBars.LinkPersistInfo(PdfSetPageLevelZoomModeCheckItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfSetFitWidthZoomModeCheckItem1), new DevExpress.XtraBars.LinkPersistInfo(PdfSetFitVisibleZoomModeCheckItem1) });
            PdfExactZoomListBarSubItem1.Name = "PdfExactZoomListBarSubItem1";
            PdfExactZoomListBarSubItem1.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu;
            // 
            // PdfZoom10CheckItem1
            // 
            PdfZoom10CheckItem1.Id = 10;
            PdfZoom10CheckItem1.Name = "PdfZoom10CheckItem1";
            // 
            // PdfZoom25CheckItem1
            // 
            PdfZoom25CheckItem1.Id = 11;
            PdfZoom25CheckItem1.Name = "PdfZoom25CheckItem1";
            // 
            // PdfZoom50CheckItem1
            // 
            PdfZoom50CheckItem1.Id = 12;
            PdfZoom50CheckItem1.Name = "PdfZoom50CheckItem1";
            // 
            // PdfZoom75CheckItem1
            // 
            PdfZoom75CheckItem1.Id = 13;
            PdfZoom75CheckItem1.Name = "PdfZoom75CheckItem1";
            // 
            // PdfZoom100CheckItem1
            // 
            PdfZoom100CheckItem1.Id = 14;
            PdfZoom100CheckItem1.Name = "PdfZoom100CheckItem1";
            // 
            // PdfZoom125CheckItem1
            // 
            PdfZoom125CheckItem1.Id = 15;
            PdfZoom125CheckItem1.Name = "PdfZoom125CheckItem1";
            // 
            // PdfZoom150CheckItem1
            // 
            PdfZoom150CheckItem1.Id = 16;
            PdfZoom150CheckItem1.Name = "PdfZoom150CheckItem1";
            // 
            // PdfZoom200CheckItem1
            // 
            PdfZoom200CheckItem1.Id = 17;
            PdfZoom200CheckItem1.Name = "PdfZoom200CheckItem1";
            // 
            // PdfZoom400CheckItem1
            // 
            PdfZoom400CheckItem1.Id = 18;
            PdfZoom400CheckItem1.Name = "PdfZoom400CheckItem1";
            // 
            // PdfZoom500CheckItem1
            // 
            PdfZoom500CheckItem1.Id = 19;
            PdfZoom500CheckItem1.Name = "PdfZoom500CheckItem1";
            // 
            // PdfSetActualSizeZoomModeCheckItem1
            // 
            PdfSetActualSizeZoomModeCheckItem1.Id = 20;
            PdfSetActualSizeZoomModeCheckItem1.Name = "PdfSetActualSizeZoomModeCheckItem1";
            // 
            // PdfSetPageLevelZoomModeCheckItem1
            // 
            PdfSetPageLevelZoomModeCheckItem1.Id = 21;
            PdfSetPageLevelZoomModeCheckItem1.Name = "PdfSetPageLevelZoomModeCheckItem1";
            // 
            // PdfSetFitWidthZoomModeCheckItem1
            // 
            PdfSetFitWidthZoomModeCheckItem1.Id = 22;
            PdfSetFitWidthZoomModeCheckItem1.Name = "PdfSetFitWidthZoomModeCheckItem1";
            // 
            // PdfSetFitVisibleZoomModeCheckItem1
            // 
            PdfSetFitVisibleZoomModeCheckItem1.Id = 23;
            PdfSetFitVisibleZoomModeCheckItem1.Name = "PdfSetFitVisibleZoomModeCheckItem1";
            // 
            // BarButtonItem1
            // 
            BarButtonItem1.Caption = "FindNew";
            BarButtonItem1.Id = 33;
            BarButtonItem1.Name = "BarButtonItem1";
            // 
            // PdfBarController1
            // 
            PdfBarController1.BarItems.Add(PdfFindTextBarItem1);
            PdfBarController1.BarItems.Add(PdfPreviousPageBarItem1);
            PdfBarController1.BarItems.Add(PdfNextPageBarItem1);
            PdfBarController1.BarItems.Add(PdfSetPageNumberBarItem1);
            PdfBarController1.BarItems.Add(PdfZoomOutBarItem1);
            PdfBarController1.BarItems.Add(PdfZoomInBarItem1);
            PdfBarController1.BarItems.Add(PdfExactZoomListBarSubItem1);
            PdfBarController1.BarItems.Add(PdfZoom10CheckItem1);
            PdfBarController1.BarItems.Add(PdfZoom25CheckItem1);
            PdfBarController1.BarItems.Add(PdfZoom50CheckItem1);
            PdfBarController1.BarItems.Add(PdfZoom75CheckItem1);
            PdfBarController1.BarItems.Add(PdfZoom100CheckItem1);
            PdfBarController1.BarItems.Add(PdfZoom125CheckItem1);
            PdfBarController1.BarItems.Add(PdfZoom150CheckItem1);
            PdfBarController1.BarItems.Add(PdfZoom200CheckItem1);
            PdfBarController1.BarItems.Add(PdfZoom400CheckItem1);
            PdfBarController1.BarItems.Add(PdfZoom500CheckItem1);
            PdfBarController1.BarItems.Add(PdfSetActualSizeZoomModeCheckItem1);
            PdfBarController1.BarItems.Add(PdfSetPageLevelZoomModeCheckItem1);
            PdfBarController1.BarItems.Add(PdfSetFitWidthZoomModeCheckItem1);
            PdfBarController1.BarItems.Add(PdfSetFitVisibleZoomModeCheckItem1);
            PdfBarController1.Control = PdfViewer1;
            // 
            // pnlmain
            // 
            pnlmain.Controls.Add(PdfViewer1);
            pnlmain.Controls.Add(StandaloneBarDockControl1);
            pnlmain.Dock = System.Windows.Forms.DockStyle.Fill;
            pnlmain.Location = new System.Drawing.Point(0, 22);
            pnlmain.Name = "pnlmain";
            pnlmain.Size = new System.Drawing.Size(612, 444);
            pnlmain.TabIndex = 5;
            // 
            // pnlTop
            // 
            pnlTop.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            pnlTop.Controls.Add(cmdFullscreen);
            pnlTop.Controls.Add(cmdclose);
            pnlTop.Controls.Add(lblTitle);
            pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            pnlTop.Location = new System.Drawing.Point(0, 0);
            pnlTop.Name = "pnlTop";
            pnlTop.Size = new System.Drawing.Size(612, 22);
            pnlTop.TabIndex = 11;
            // 
            // cmdFullscreen
            // 
            cmdFullscreen.AllowFocus = false;
            cmdFullscreen.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            cmdFullscreen.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            cmdFullscreen.Appearance.Options.UseFont = true;
            cmdFullscreen.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat;
            cmdFullscreen.ImageOptions.Image = (System.Drawing.Image)resources.GetObject("cmdFullscreen.ImageOptions.Image");
            cmdFullscreen.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            cmdFullscreen.Location = new System.Drawing.Point(568, 3);
            cmdFullscreen.Name = "cmdFullscreen";
            cmdFullscreen.Size = new System.Drawing.Size(16, 16);
            cmdFullscreen.TabIndex = 33;
            cmdFullscreen.ToolTip = "Show in Fullscreen";
            // 
            // cmdclose
            // 
            cmdclose.AllowFocus = false;
            cmdclose.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            cmdclose.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            cmdclose.Appearance.Options.UseFont = true;
            cmdclose.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat;
            cmdclose.ImageOptions.Image = (System.Drawing.Image)resources.GetObject("cmdclose.ImageOptions.Image");
            cmdclose.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            cmdclose.Location = new System.Drawing.Point(590, 3);
            cmdclose.Name = "cmdclose";
            cmdclose.Size = new System.Drawing.Size(16, 16);
            cmdclose.TabIndex = 32;
            cmdclose.ToolTip = "Close";
            // 
            // lblTitle
            // 
            lblTitle.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F);
            lblTitle.Appearance.Options.UseFont = true;
            lblTitle.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            lblTitle.Location = new System.Drawing.Point(8, 3);
            lblTitle.Name = "lblTitle";
            lblTitle.Size = new System.Drawing.Size(106, 16);
            lblTitle.TabIndex = 0;
            lblTitle.Text = "Document Preview";
            // 
            // picnopreview
            // 
            picnopreview.Dock = System.Windows.Forms.DockStyle.Fill;
            picnopreview.Location = new System.Drawing.Point(0, 22);
            picnopreview.MenuManager = BarManager1;
            picnopreview.Name = "picnopreview";
            picnopreview.Properties.NullText = "No preview available";
            picnopreview.Properties.ShowMenu = false;
            picnopreview.Properties.ShowZoomSubMenu = DevExpress.Utils.DefaultBoolean.False;
            picnopreview.Size = new System.Drawing.Size(612, 444);
            picnopreview.TabIndex = 6;
            picnopreview.Visible = false;
            // 
            // PDFViewer
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Controls.Add(picnopreview);
            this.Controls.Add(pnlmain);
            this.Controls.Add(pnlTop);
            this.Controls.Add(barDockControlLeft);
            this.Controls.Add(barDockControlRight);
            this.Controls.Add(barDockControlBottom);
            this.Controls.Add(barDockControlTop);
            this.Name = "PDFViewer";
            this.Size = new System.Drawing.Size(612, 466);

            ((System.ComponentModel.ISupportInitialize)BarManager1).EndInit();
            ((System.ComponentModel.ISupportInitialize)popmnuSaveAsOptions).EndInit();
            ((System.ComponentModel.ISupportInitialize)RepositoryItemPageNumberEdit1).EndInit();
            ((System.ComponentModel.ISupportInitialize)imgViewer).EndInit();
            ((System.ComponentModel.ISupportInitialize)PdfBarController1).EndInit();
            ((System.ComponentModel.ISupportInitialize)pnlmain).EndInit();
            pnlmain.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pnlTop).EndInit();
            pnlTop.ResumeLayout(false);
            pnlTop.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)picnopreview.Properties).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
        private PdfViewer _PdfViewer1;

        internal virtual PdfViewer PdfViewer1
        {
            get
            {
                return _PdfViewer1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraPdfViewer.PdfPopupMenuShowingEventHandler PdfViewer1_PopupMenuShowing_delegate = PdfViewer1_PopupMenuShowing;
                PdfDocumentClosingEventHandler PdfViewer1_DocumentClosing_delegate = PdfViewer1_DocumentClosing;
                System.Windows.Forms.KeyEventHandler PdfViewer1_KeyDown_delegate = PdfViewer1_KeyDown;
                DevExpress.Pdf.PdfPasswordRequestedEventHandler PdfViewer1_PasswordRequested_delegate = PdfViewer1_PasswordRequested;
                PdfZoomChangedEventHandler PdfViewer1_ZoomChanged_delegate = PdfViewer1_ZoomChanged;
                if (_PdfViewer1 != null)
                {
                    _PdfViewer1.PopupMenuShowing -= PdfViewer1_PopupMenuShowing_delegate;
                    _PdfViewer1.DocumentClosing -= PdfViewer1_DocumentClosing_delegate;
                    _PdfViewer1.KeyDown -= PdfViewer1_KeyDown_delegate;
                    _PdfViewer1.PasswordRequested -= PdfViewer1_PasswordRequested_delegate;
                    _PdfViewer1.ZoomChanged -= PdfViewer1_ZoomChanged_delegate;
                }

                _PdfViewer1 = value;
                if (_PdfViewer1 != null)
                {
                    _PdfViewer1.PopupMenuShowing += PdfViewer1_PopupMenuShowing_delegate;
                    _PdfViewer1.DocumentClosing += PdfViewer1_DocumentClosing_delegate;
                    _PdfViewer1.KeyDown += PdfViewer1_KeyDown_delegate;
                    _PdfViewer1.PasswordRequested += PdfViewer1_PasswordRequested_delegate;
                    _PdfViewer1.ZoomChanged += PdfViewer1_ZoomChanged_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarManager _BarManager1;

        internal virtual DevExpress.XtraBars.BarManager BarManager1
        {
            get
            {
                return _BarManager1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ShortcutItemClickEventHandler BarManager1_ShortcutItemClick_delegate = BarManager1_ShortcutItemClick;
                if (_BarManager1 != null)
                {
                    _BarManager1.ShortcutItemClick -= BarManager1_ShortcutItemClick_delegate;
                }

                _BarManager1 = value;
                if (_BarManager1 != null)
                {
                    _BarManager1.ShortcutItemClick += BarManager1_ShortcutItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfCommandBar _PdfCommandBar1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfCommandBar PdfCommandBar1
        {
            get
            {
                return _PdfCommandBar1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfCommandBar1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfFindTextBarItem _PdfFindTextBarItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfFindTextBarItem PdfFindTextBarItem1
        {
            get
            {
                return _PdfFindTextBarItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfFindTextBarItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfPreviousPageBarItem _PdfPreviousPageBarItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfPreviousPageBarItem PdfPreviousPageBarItem1
        {
            get
            {
                return _PdfPreviousPageBarItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfPreviousPageBarItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfNextPageBarItem _PdfNextPageBarItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfNextPageBarItem PdfNextPageBarItem1
        {
            get
            {
                return _PdfNextPageBarItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfNextPageBarItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfSetPageNumberBarItem _PdfSetPageNumberBarItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfSetPageNumberBarItem PdfSetPageNumberBarItem1
        {
            get
            {
                return _PdfSetPageNumberBarItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfSetPageNumberBarItem1 = value;
            }
        }

        private DevExpress.XtraEditors.Repository.RepositoryItemPageNumberEdit _RepositoryItemPageNumberEdit1;

        internal virtual DevExpress.XtraEditors.Repository.RepositoryItemPageNumberEdit RepositoryItemPageNumberEdit1
        {
            get
            {
                return _RepositoryItemPageNumberEdit1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _RepositoryItemPageNumberEdit1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoomOutBarItem _PdfZoomOutBarItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoomOutBarItem PdfZoomOutBarItem1
        {
            get
            {
                return _PdfZoomOutBarItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoomOutBarItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoomInBarItem _PdfZoomInBarItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoomInBarItem PdfZoomInBarItem1
        {
            get
            {
                return _PdfZoomInBarItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoomInBarItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfExactZoomListBarSubItem _PdfExactZoomListBarSubItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfExactZoomListBarSubItem PdfExactZoomListBarSubItem1
        {
            get
            {
                return _PdfExactZoomListBarSubItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfExactZoomListBarSubItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoom10CheckItem _PdfZoom10CheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoom10CheckItem PdfZoom10CheckItem1
        {
            get
            {
                return _PdfZoom10CheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoom10CheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoom25CheckItem _PdfZoom25CheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoom25CheckItem PdfZoom25CheckItem1
        {
            get
            {
                return _PdfZoom25CheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoom25CheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoom50CheckItem _PdfZoom50CheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoom50CheckItem PdfZoom50CheckItem1
        {
            get
            {
                return _PdfZoom50CheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoom50CheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoom75CheckItem _PdfZoom75CheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoom75CheckItem PdfZoom75CheckItem1
        {
            get
            {
                return _PdfZoom75CheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoom75CheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoom100CheckItem _PdfZoom100CheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoom100CheckItem PdfZoom100CheckItem1
        {
            get
            {
                return _PdfZoom100CheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoom100CheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoom125CheckItem _PdfZoom125CheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoom125CheckItem PdfZoom125CheckItem1
        {
            get
            {
                return _PdfZoom125CheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoom125CheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoom150CheckItem _PdfZoom150CheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoom150CheckItem PdfZoom150CheckItem1
        {
            get
            {
                return _PdfZoom150CheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoom150CheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoom200CheckItem _PdfZoom200CheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoom200CheckItem PdfZoom200CheckItem1
        {
            get
            {
                return _PdfZoom200CheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoom200CheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoom400CheckItem _PdfZoom400CheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoom400CheckItem PdfZoom400CheckItem1
        {
            get
            {
                return _PdfZoom400CheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoom400CheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfZoom500CheckItem _PdfZoom500CheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfZoom500CheckItem PdfZoom500CheckItem1
        {
            get
            {
                return _PdfZoom500CheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfZoom500CheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfSetActualSizeZoomModeCheckItem _PdfSetActualSizeZoomModeCheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfSetActualSizeZoomModeCheckItem PdfSetActualSizeZoomModeCheckItem1
        {
            get
            {
                return _PdfSetActualSizeZoomModeCheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfSetActualSizeZoomModeCheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfSetPageLevelZoomModeCheckItem _PdfSetPageLevelZoomModeCheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfSetPageLevelZoomModeCheckItem PdfSetPageLevelZoomModeCheckItem1
        {
            get
            {
                return _PdfSetPageLevelZoomModeCheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfSetPageLevelZoomModeCheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfSetFitWidthZoomModeCheckItem _PdfSetFitWidthZoomModeCheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfSetFitWidthZoomModeCheckItem PdfSetFitWidthZoomModeCheckItem1
        {
            get
            {
                return _PdfSetFitWidthZoomModeCheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfSetFitWidthZoomModeCheckItem1 = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfSetFitVisibleZoomModeCheckItem _PdfSetFitVisibleZoomModeCheckItem1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfSetFitVisibleZoomModeCheckItem PdfSetFitVisibleZoomModeCheckItem1
        {
            get
            {
                return _PdfSetFitVisibleZoomModeCheckItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfSetFitVisibleZoomModeCheckItem1 = value;
            }
        }

        private DevExpress.XtraBars.BarDockControl _barDockControlTop;

        internal virtual DevExpress.XtraBars.BarDockControl barDockControlTop
        {
            get
            {
                return _barDockControlTop;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _barDockControlTop = value;
            }
        }

        private DevExpress.XtraBars.BarDockControl _barDockControlBottom;

        internal virtual DevExpress.XtraBars.BarDockControl barDockControlBottom
        {
            get
            {
                return _barDockControlBottom;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _barDockControlBottom = value;
            }
        }

        private DevExpress.XtraBars.BarDockControl _barDockControlLeft;

        internal virtual DevExpress.XtraBars.BarDockControl barDockControlLeft
        {
            get
            {
                return _barDockControlLeft;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _barDockControlLeft = value;
            }
        }

        private DevExpress.XtraBars.BarDockControl _barDockControlRight;

        internal virtual DevExpress.XtraBars.BarDockControl barDockControlRight
        {
            get
            {
                return _barDockControlRight;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _barDockControlRight = value;
            }
        }

        private DevExpress.XtraPdfViewer.Bars.PdfBarController _PdfBarController1;

        internal virtual DevExpress.XtraPdfViewer.Bars.PdfBarController PdfBarController1
        {
            get
            {
                return _PdfBarController1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _PdfBarController1 = value;
            }
        }

        private DevExpress.Utils.ImageCollection _imgViewer;

        internal virtual DevExpress.Utils.ImageCollection imgViewer
        {
            get
            {
                return _imgViewer;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _imgViewer = value;
            }
        }

        private DevExpress.XtraBars.BarButtonItem _tbtnPDFDocSaveAS;

        internal virtual DevExpress.XtraBars.BarButtonItem tbtnPDFDocSaveAS
        {
            get
            {
                return _tbtnPDFDocSaveAS;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ItemClickEventHandler TbtnPDFDocSaveAS_ItemClick_delegate = TbtnPDFDocSaveAS_ItemClick;
                if (_tbtnPDFDocSaveAS != null)
                {
                    _tbtnPDFDocSaveAS.ItemClick -= TbtnPDFDocSaveAS_ItemClick_delegate;
                }

                _tbtnPDFDocSaveAS = value;
                if (_tbtnPDFDocSaveAS != null)
                {
                    _tbtnPDFDocSaveAS.ItemClick += TbtnPDFDocSaveAS_ItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarButtonItem _tbtnPDFEditDoc;

        internal virtual DevExpress.XtraBars.BarButtonItem tbtnPDFEditDoc
        {
            get
            {
                return _tbtnPDFEditDoc;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ItemClickEventHandler TbtnPDFEditDoc_ItemClick_delegate = TbtnPDFEditDoc_ItemClick;
                if (_tbtnPDFEditDoc != null)
                {
                    _tbtnPDFEditDoc.ItemClick -= TbtnPDFEditDoc_ItemClick_delegate;
                }

                _tbtnPDFEditDoc = value;
                if (_tbtnPDFEditDoc != null)
                {
                    _tbtnPDFEditDoc.ItemClick += TbtnPDFEditDoc_ItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarButtonItem _tbtnPDFRotateLeft;

        internal virtual DevExpress.XtraBars.BarButtonItem tbtnPDFRotateLeft
        {
            get
            {
                return _tbtnPDFRotateLeft;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ItemClickEventHandler TbtnPDFRotateLeft_ItemClick_delegate = TbtnPDFRotateLeft_ItemClick;
                if (_tbtnPDFRotateLeft != null)
                {
                    _tbtnPDFRotateLeft.ItemClick -= TbtnPDFRotateLeft_ItemClick_delegate;
                }

                _tbtnPDFRotateLeft = value;
                if (_tbtnPDFRotateLeft != null)
                {
                    _tbtnPDFRotateLeft.ItemClick += TbtnPDFRotateLeft_ItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarButtonItem _tbtnPDFRotateRight;

        internal virtual DevExpress.XtraBars.BarButtonItem tbtnPDFRotateRight
        {
            get
            {
                return _tbtnPDFRotateRight;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ItemClickEventHandler TbtnPDFRotateRight_ItemClick_delegate = TbtnPDFRotateRight_ItemClick;
                if (_tbtnPDFRotateRight != null)
                {
                    _tbtnPDFRotateRight.ItemClick -= TbtnPDFRotateRight_ItemClick_delegate;
                }

                _tbtnPDFRotateRight = value;
                if (_tbtnPDFRotateRight != null)
                {
                    _tbtnPDFRotateRight.ItemClick += TbtnPDFRotateRight_ItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarButtonItem _tbtnPDFActualSize;

        internal virtual DevExpress.XtraBars.BarButtonItem tbtnPDFActualSize
        {
            get
            {
                return _tbtnPDFActualSize;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ItemClickEventHandler TbtnPDFActualSize_ItemClick_delegate = TbtnPDFActualSize_ItemClick;
                if (_tbtnPDFActualSize != null)
                {
                    _tbtnPDFActualSize.ItemClick -= TbtnPDFActualSize_ItemClick_delegate;
                }

                _tbtnPDFActualSize = value;
                if (_tbtnPDFActualSize != null)
                {
                    _tbtnPDFActualSize.ItemClick += TbtnPDFActualSize_ItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarButtonItem _tbtnPDFFitWidth;

        internal virtual DevExpress.XtraBars.BarButtonItem tbtnPDFFitWidth
        {
            get
            {
                return _tbtnPDFFitWidth;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ItemClickEventHandler TbtnPDFFitWidth_ItemClick_delegate = TbtnPDFFitWidth_ItemClick;
                if (_tbtnPDFFitWidth != null)
                {
                    _tbtnPDFFitWidth.ItemClick -= TbtnPDFFitWidth_ItemClick_delegate;
                }

                _tbtnPDFFitWidth = value;
                if (_tbtnPDFFitWidth != null)
                {
                    _tbtnPDFFitWidth.ItemClick += TbtnPDFFitWidth_ItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarButtonItem _TbtnPDFSelectText;

        internal virtual DevExpress.XtraBars.BarButtonItem TbtnPDFSelectText
        {
            get
            {
                return _TbtnPDFSelectText;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _TbtnPDFSelectText = value;
            }
        }

        private DevExpress.XtraBars.BarButtonItem _tbtnPDFPan;

        internal virtual DevExpress.XtraBars.BarButtonItem tbtnPDFPan
        {
            get
            {
                return _tbtnPDFPan;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ItemClickEventHandler TbtnPDFPan_ItemClick_delegate = TbtnPDFPan_ItemClick;
                if (_tbtnPDFPan != null)
                {
                    _tbtnPDFPan.ItemClick -= TbtnPDFPan_ItemClick_delegate;
                }

                _tbtnPDFPan = value;
                if (_tbtnPDFPan != null)
                {
                    _tbtnPDFPan.ItemClick += TbtnPDFPan_ItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarButtonItem _tbtnPDFPrint;

        internal virtual DevExpress.XtraBars.BarButtonItem tbtnPDFPrint
        {
            get
            {
                return _tbtnPDFPrint;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ItemClickEventHandler TbtnPDFPrint_ItemClick_delegate = TbtnPDFPrint_ItemClick;
                if (_tbtnPDFPrint != null)
                {
                    _tbtnPDFPrint.ItemClick -= TbtnPDFPrint_ItemClick_delegate;
                }

                _tbtnPDFPrint = value;
                if (_tbtnPDFPrint != null)
                {
                    _tbtnPDFPrint.ItemClick += TbtnPDFPrint_ItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarButtonItem _BarButtonItem1;

        internal virtual DevExpress.XtraBars.BarButtonItem BarButtonItem1
        {
            get
            {
                return _BarButtonItem1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _BarButtonItem1 = value;
            }
        }

        private DevExpress.XtraEditors.PanelControl _pnlmain;

        internal virtual DevExpress.XtraEditors.PanelControl pnlmain
        {
            get
            {
                return _pnlmain;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _pnlmain = value;
            }
        }

        private DevExpress.XtraEditors.PanelControl _pnlTop;

        internal virtual DevExpress.XtraEditors.PanelControl pnlTop
        {
            get
            {
                return _pnlTop;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _pnlTop = value;
            }
        }

        private DevExpress.XtraEditors.SimpleButton _cmdclose;

        internal virtual DevExpress.XtraEditors.SimpleButton cmdclose
        {
            get
            {
                return _cmdclose;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler Cmdclose_Click_delegate = Cmdclose_Click;
                if (_cmdclose != null)
                {
                    _cmdclose.Click -= Cmdclose_Click_delegate;
                }

                _cmdclose = value;
                if (_cmdclose != null)
                {
                    _cmdclose.Click += Cmdclose_Click_delegate;
                }
            }
        }
        private DevExpress.XtraEditors.LabelControl _lblTitle;

        internal virtual DevExpress.XtraEditors.LabelControl lblTitle
        {
            get
            {
                return _lblTitle;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _lblTitle = value;
            }
        }

        private DevExpress.XtraBars.StandaloneBarDockControl _StandaloneBarDockControl1;

        internal virtual DevExpress.XtraBars.StandaloneBarDockControl StandaloneBarDockControl1
        {
            get
            {
                return _StandaloneBarDockControl1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _StandaloneBarDockControl1 = value;
            }
        }

        private DevExpress.XtraEditors.PictureEdit _picnopreview;

        internal virtual DevExpress.XtraEditors.PictureEdit picnopreview
        {
            get
            {
                return _picnopreview;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler picnopreview_EditValueChanged_delegate = picnopreview_EditValueChanged;
                if (_picnopreview != null)
                {
                    _picnopreview.EditValueChanged -= picnopreview_EditValueChanged_delegate;
                }

                _picnopreview = value;
                if (_picnopreview != null)
                {
                    _picnopreview.EditValueChanged += picnopreview_EditValueChanged_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarButtonItem _tbtnSelectTool;

        internal virtual DevExpress.XtraBars.BarButtonItem tbtnSelectTool
        {
            get
            {
                return _tbtnSelectTool;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ItemClickEventHandler tbtnSelectTool_ItemClick_delegate = tbtnSelectTool_ItemClick;
                if (_tbtnSelectTool != null)
                {
                    _tbtnSelectTool.ItemClick -= tbtnSelectTool_ItemClick_delegate;
                }

                _tbtnSelectTool = value;
                if (_tbtnSelectTool != null)
                {
                    _tbtnSelectTool.ItemClick += tbtnSelectTool_ItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraEditors.SimpleButton _cmdFullscreen;

        internal virtual DevExpress.XtraEditors.SimpleButton cmdFullscreen
        {
            get
            {
                return _cmdFullscreen;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                System.EventHandler cmdFullscreen_Click_delegate = cmdFullscreen_Click;
                if (_cmdFullscreen != null)
                {
                    _cmdFullscreen.Click -= cmdFullscreen_Click_delegate;
                }

                _cmdFullscreen = value;
                if (_cmdFullscreen != null)
                {
                    _cmdFullscreen.Click += cmdFullscreen_Click_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarButtonItem _tbtnPDFDocSaveAS_1;

        internal virtual DevExpress.XtraBars.BarButtonItem tbtnPDFDocSaveAS_1
        {
            get
            {
                return _tbtnPDFDocSaveAS_1;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _tbtnPDFDocSaveAS_1 = value;
            }
        }

        private DevExpress.XtraBars.BarButtonItem _btnSaveCopytoMelranex;

        internal virtual DevExpress.XtraBars.BarButtonItem btnSaveCopytoMelranex
        {
            get
            {
                return _btnSaveCopytoMelranex;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ItemClickEventHandler btnSaveCopytoMelranex_ItemClick_delegate = btnSaveCopytoMelranex_ItemClick;
                if (_btnSaveCopytoMelranex != null)
                {
                    _btnSaveCopytoMelranex.ItemClick -= btnSaveCopytoMelranex_ItemClick_delegate;
                }

                _btnSaveCopytoMelranex = value;
                if (_btnSaveCopytoMelranex != null)
                {
                    _btnSaveCopytoMelranex.ItemClick += btnSaveCopytoMelranex_ItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraBars.BarButtonItem _btnSaveCopytoLocalComputer;

        internal virtual DevExpress.XtraBars.BarButtonItem btnSaveCopytoLocalComputer
        {
            get
            {
                return _btnSaveCopytoLocalComputer;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                DevExpress.XtraBars.ItemClickEventHandler btnSaveCopytoLocalComputer_ItemClick_delegate = btnSaveCopytoLocalComputer_ItemClick;
                if (_btnSaveCopytoLocalComputer != null)
                {
                    _btnSaveCopytoLocalComputer.ItemClick -= btnSaveCopytoLocalComputer_ItemClick_delegate;
                }

                _btnSaveCopytoLocalComputer = value;
                if (_btnSaveCopytoLocalComputer != null)
                {
                    _btnSaveCopytoLocalComputer.ItemClick += btnSaveCopytoLocalComputer_ItemClick_delegate;
                }
            }
        }

        private DevExpress.XtraBars.PopupMenu _popmnuSaveAsOptions;

        internal virtual DevExpress.XtraBars.PopupMenu popmnuSaveAsOptions
        {
            get
            {
                return _popmnuSaveAsOptions;
            }

            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                _popmnuSaveAsOptions = value;
            }
        }
    }
}
