/*
 * Serves a captcha picture as JPEG bytes over HTTP. ProcessRequest reads the "eid" query value and
 * takes the text stored in session under "Captcha_" plus that value. GenerateImage draws that text
 * on a 140x50 white bitmap over fixed goldenrod lines, an ellipse and a Bezier curve, all rotated
 * 3 degrees. The bitmap is encoded to memory and disposed before the bytes are written. Errors in
 * either method go to Common.Error_Display, and IRequiresSessionState gives the handler access to
 * the session.
 */
using System;
using System.IO;
using System.Web;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using EvlaVia;
namespace e_Forms
{
    public class GenerateCaptcha : IHttpHandler, System.Web.SessionState.IRequiresSessionState
    {
        public void ProcessRequest(HttpContext context)
        {
            try
            {
                string empID = context.Request.QueryString ["eid"];
                MemoryStream tmpStream = new MemoryStream();
                // A missing session entry gives null here, and Convert.ToString turns it into an
                // empty string, so the image is drawn with no text.
                string rand_code = Convert.ToString(context.Session["Captcha_" + empID]);
                Bitmap bmp = GenerateImage(140, 50, rand_code);
                bmp.Save(tmpStream, ImageFormat.Jpeg);
                // ToArray copies the encoded bytes, so the bitmap can be disposed and the stream
                // closed before the response is written.
                byte[] bmpBytes = tmpStream.ToArray();
                bmp.Dispose();
                tmpStream.Close();

                context.Response.ContentType = "image/jpeg";
                context.Response.BinaryWrite(bmpBytes);
               
            }
            catch (Exception err)
            {
                  Common.Error_Display(err);
            }
        }

        public bool IsReusable
        {
            get
            {
                // Returning false makes ASP.NET create a new handler instance for each request.
                return false;
            }
        }

        public Bitmap GenerateImage(int Width, int Height, string Phrase)
        {
            Bitmap objBMP = new Bitmap(Width, Height);
            try
            {
                System.Random objRandom = new System.Random();
                using (Graphics objGraphics = Graphics.FromImage(objBMP))
                {
                objGraphics.SmoothingMode = SmoothingMode.HighQuality;
                objGraphics.TextRenderingHint = TextRenderingHint.AntiAlias;
                objGraphics.FillRectangle(Brushes.White, 0, 0, Width, Height);

                // The rotation applies to every later drawing call, including the text. Everything
                // turns about the top-left corner, and any parts that land outside the 140x50
                // canvas are clipped.
                objGraphics.RotateTransform(3.0F);

                using (Pen objPen = new Pen(Brushes.Goldenrod, 1.0F))
                {
                objGraphics.DrawLine(objPen, new Point(20, 0), new Point(50, 100));
                objGraphics.DrawLine(objPen, new Point(60, 0), new Point(125, 150));
                objGraphics.DrawLine(objPen, new Point(160, 0), new Point(30, 150));



                objGraphics.DrawLine(objPen, new Point(41, 0), new Point(50, 100));
                objGraphics.DrawLine(objPen, new Point(95, 0), new Point(130, 50));
                objGraphics.DrawLine(objPen, new Point(10, 0), new Point(150, 30));
                objGraphics.DrawLine(objPen, new Point(35, 0), new Point(10, 153));
                objGraphics.DrawLine(objPen, new Point(40, 0), new Point(130, 150));
                objGraphics.DrawLine(objPen, new Point(50, 0), new Point(30, 150));
                objGraphics.DrawLine(objPen, new Point(100, 0), new Point(30, 150));
                objGraphics.DrawLine(objPen, new Point(105, 0), new Point(30, 150));
                objGraphics.DrawEllipse(objPen, 5, 12, 150, 25);

                Point StartPoint = new Point(100, 50);
                Point ControlPoint1 = new Point(150, 30);
                Point ControlPoint2 = new Point(200, 40);
                Point EndPoint = new Point(40, 70);
                objGraphics.DrawBezier(objPen, StartPoint, ControlPoint1,
                            ControlPoint2, EndPoint);


                RectangleF objRectangleF = new RectangleF(20, 10, 44.35F, 150);
                objGraphics.DrawLine(objPen, new Point(115, 0), new Point(68, 103));
                objGraphics.DrawLine(objPen, new Point(140, 0), new Point(101, 180));
                objGraphics.DrawLine(objPen, new Point(55, 30), new Point(120, 40));
                // The text starts at (0,0) in 25-point Verdana. With the rotation it slopes
                // slightly downward to the right, across the lines drawn before it.
                using (Font objFont = new Font("Verdana", 25))
                using (SolidBrush objTextBrush = new SolidBrush(Color.FromArgb(223, 189, 117)))
                    objGraphics.DrawString(Phrase, objFont, objTextBrush, 0, 0);
                
                objGraphics.Flush();
                }
                }

                
            }
            catch (Exception err)
            {
                Common.Error_Display(err);
            }
            // The bitmap is returned even if drawing failed partway. The caller owns it and must
            // dispose it.
            return objBMP;
        }
    }
}
