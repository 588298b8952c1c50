// Stand-in for the CADImport library's viewer control (CADImport.CADImportControls.CADViewerControl):
// plain stand-in. It lays out as a control with an empty drawing area; the view, colour and zoom
// commands keep their settings and draw nothing.
using System.Drawing;
using System.Windows.Forms;

namespace CADImport.CADImportControls
{
    public class Orbit3D : Control
    {
        public void Disable3dOrbit() { Visible = false; }
    }

    public class CADViewerControl : UserControl
    {
        public CADViewerControl()
        {
            ViewerCADPictureBox = new PictureBox { Dock = DockStyle.Fill, BackColor = Color.White };
            Orb3D = new Orbit3D { Visible = false };
            Controls.Add(ViewerCADPictureBox);
        }

        public PictureBox ViewerCADPictureBox { get; }
        public Orbit3D Orb3D { get; }
        public CADImage Image { get; set; }
        public Form LayerForm { get; } = new Form { Text = "Layers" };
        public Form PrintingForm { get; } = new Form { Text = "Print" };

        public bool ColorDraw { get; set; } = true;
        public bool DimensionVisible { get; set; } = true;
        public bool TextVisible { get; set; } = true;
        public bool EntityPropertyGridVisible { get; set; }
        public bool EntityTreeVisible { get; set; }
        public bool LayoutsPanelVisible { get; set; }
        public bool PropertyEntityPanelVisible { get; set; }
        public bool StatusBarPanelVisible { get; set; }
        public bool ToolsPanelVisible { get; set; }
        public bool ShowLineWeight { get; set; }
        public float ImagePreviousScale { get; set; } = 1f;
        public float ImageScale { get; set; } = 1f;
        public float LeftImagePosition { get; set; }
        public float TopImagePosition { get; set; }
        public string InFileName { get; set; } = "";
        public string OutFileName { get; set; } = "";
        public PointF Position { get; set; }
        public PointF PreviousPosition { get; set; }
        public SizeF VisibleAreaSize { get; set; }

        public void LoadFile(string fileName)
        {
            InFileName = fileName;
            Image = CADImage.CreateImageByExtension(fileName);
            Image.LoadFromFile(fileName);
        }

        public void InvalidateImage() => ViewerCADPictureBox.Invalidate();
        public void SetCADImageOptions() { }
        public void ChangeControlState() { }
        /// <summary>
        /// Zooming here only doubles or halves ImageScale and nothing is redrawn, while the library
        /// repaints the drawing at the new scale.
        /// </summary>
        public void DoZoomIn() => ImageScale *= 2f;
        public void DoZoomOut() => ImageScale /= 2f;
        public void ResetScaling() => ImageScale = 1f;
        /// <summary>
        /// This view setter and the others down to SetSEIsometricView have empty bodies in this
        /// stub, so the view never turns; in the library they change the direction the loaded
        /// drawing is viewed from.
        /// </summary>
        public void SetBackView() { }
        public void SetFrontView() { }
        public void SetRightView() { }
        public void SetLeftView() { }
        public void SetBottomView() { }
        public void SetTopView() { }
        public void SetInitialView() { }
        public void SetSWIsometricView() { }
        public void SetNWIsometricView() { }
        public void SetNEIsometricView() { }
        public void SetSEIsometricView() { }
        public void Color_Click() => ColorDraw = true;
        public void Black_Click() => ViewerCADPictureBox.BackColor = Color.Black;
        public void White_Click() => ViewerCADPictureBox.BackColor = Color.White;
        public void DoNormalColor() => ColorDraw = true;
        public void DoBlackColor() => ColorDraw = false;
        public void Enable3DOrbit() => Orb3D.Visible = true;
        public void Rotate2D(float angle) { }
        public void Change3DAxesVisiblity() { }
        public void ChangeTextsVisiblity(bool visible) => TextVisible = visible;
        public void ChangeDimensionsVisiblity(bool visible) => DimensionVisible = visible;
        public void ChangeTypeFont() { }
        public void SaveAsImage() { }
    }
}
