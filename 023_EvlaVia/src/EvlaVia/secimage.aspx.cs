/*
 * Serves small images chosen by query string. When clr is FL, it merges CHKMODE, LINK and DOCTYPE
 * into one icon mode. It then writes, as PNG, the bitmap that clsGetIcon.GetDefaultIcon returns
 * for EXT and that mode. Any other clr is parsed as a signed ARGB integer and drawn as a 50 by 20
 * bordered swatch in BMP; Section.aspx builds URLs of this kind for its color list. Login is
 * checked first, and any exception is passed to Common.Error_Display.
 */
using System;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Drawing;

namespace EvlaVia
{
    public partial class secimage : System.Web.UI.Page
    {
        protected System.Web.UI.HtmlControls.HtmlForm form1;

        /// <summary>
        /// Both thread cultures come from the LNCulture app setting, as on the section page.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {

            try
            {
                Common.CheckUserLogin(false);
                if ((Request["clr"] == "FL"))
                {
                    // A missing parameter converts to 0 here, and a missing LINK to false, so no
                    // parameters means mode 0, no document type and no link; non-numeric text
                    // throws FormatException.
                    short chkMode = Convert.ToInt16(Request["CHKMODE"]);
                    short docType = Convert.ToInt16(Request["DOCTYPE"]);
                    bool Link = Convert.ToBoolean(Request["LINK"]);
                    // Linking shifts base modes 0, 1 and 2 to 3, 4 and 5; other values pass
                    // through unchanged.
                    if (Link == true)
                    {
                        if ((chkMode == 0))
                        {
                            chkMode = 3;
                        }
                        else if ((chkMode == 1))
                        {
                            chkMode = 4;
                        }
                        else if ((chkMode == 2))
                        {
                            chkMode = 5;
                        }
                    }
                    if ((docType != 0))
                    {
                        // Type 1 maps 0 or 3 to 6, 1 or 4 to 7, and 2 or 5 to 8, then linking
                        // moves those to 9, 10 and 11; for example mode 1 with LINK true goes 1,
                        // 4, 7, 10, and without link stops at 7.
                        if ((docType == 1))
                        {
                            if (((chkMode == 0) | (chkMode == 3)))
                            {
                                chkMode = 6;
                            }
                            else if (((chkMode == 1) | (chkMode == 4)))
                            {
                                chkMode = 7;
                            }
                            else if (((chkMode == 2) | (chkMode == 5)))
                            {
                                chkMode = 8;
                            }
                            if (Link == true)
                            {
                                if (((chkMode == 0) | (chkMode == 6)))
                                {
                                    chkMode = 9;
                                }
                                else if (((chkMode == 1) | (chkMode == 7)))
                                {
                                    chkMode = 10;
                                }
                                else if (((chkMode == 2) | (chkMode == 8)))
                                {
                                    chkMode = 11;
                                }
                            }
                        }
                        else if ((docType == 2))
                        {
                            // Type 2 forces mode 12 whatever the link and base mode; doc types
                            // other than 0, 1 and 2 leave the mode as computed.
                            chkMode = 12;
                        }
                    }
                    clsGetIcon getIcon = new clsGetIcon();
                    System.Drawing.Bitmap Ibmp = getIcon.GetDefaultIcon(Request["EXT"], chkMode);
                    Response.ContentType = "image/png";
                    // The PNG encoder in GDI+ needs a seekable stream, so the image is encoded
                    // into memory first and then copied to the non-seekable response stream.
                    using (System.IO.MemoryStream IStream = new System.IO.MemoryStream())
                    {
                        Ibmp.Save(IStream, System.Drawing.Imaging.ImageFormat.Png);
                        IStream.WriteTo(Response.OutputStream);
                    }
                    Ibmp.Dispose();
                }
                else
                {
                    //Create a new bitmap sized image
                    using (System.Drawing.Bitmap Ibmp = new System.Drawing.Bitmap(50, 20))
                    using (System.Drawing.Graphics IGraph = System.Drawing.Graphics.FromImage(Ibmp))
                    {
                    // For example, clr -16777216 fills opaque black; a missing clr converts to 0,
                    // which is fully transparent black.
                    IGraph.Clear(System.Drawing.Color.FromArgb(System.Convert.ToInt32(Request["clr"])));
                    // A one-pixel pen covers width plus one pixels, so a 49 by 19 rectangle
                    // exactly borders the 50 by 20 bitmap.
                    IGraph.DrawRectangle(System.Drawing.Pens.Black, new Rectangle(0, 0, 49, 19));
                    Response.ContentType = "image/bmp";
                    // BMP is written straight to the response, with no intermediate buffer, unlike
                    // the PNG branch.
                    Ibmp.Save(Response.OutputStream, System.Drawing.Imaging.ImageFormat.Bmp);
                    }
                }
            }
            catch (Exception ex)
            {
                // Bad numbers in clr, CHKMODE, DOCTYPE or LINK end up here as format exceptions.
                Common.Error_Display(ex);
            }
        }
    }
}
