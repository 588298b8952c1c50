/*
 * Takes the text fields and SVG signatures a user placed in the browser, stamps them into a fixed
 * PDF template, then digitally signs the result with the user's stored certificate.
 * ExecuteSignature parses two inputs into Signature_Data items and hands them to sign_document: a
 * pipe- and comma-delimited placement string, and a pipe-delimited list of base64 SVG images in
 * the same order. sign_document reads the user's active certificate row, draws text items and
 * signature images onto the template, applies an invisible signature and writes a new file beside
 * the template. GetUserData and GetFirstName answer field lookups from the user's database record.
 * Every query embeds the user id through SqlUserId.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.Services;
using System.Data;
using DBOperation;
using System.Drawing;
using System.Data.SqlClient;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.IO;
using System.Security.Cryptography.X509Certificates;
using PDFSignDll;
using TextAlign = PDFSignDll.TextAlign;


namespace EvlaVia
{
    /// <summary>
    /// The page's static WebMethods are its entry points; Page_Load does nothing, so all work
    /// happens through the page methods.
    /// </summary>
    public class web_DigitalSign_sr : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Reads the user id from the application settings on each access, so every call to
        /// SqlUserId sees the current value.
        /// </summary>
        private static string struserid { get { return clsAppSetting.ApplicationSetting.UserID; } }
        /// <summary>
        /// Holds the template path set by sign_document, which later uses it to build the output
        /// file name. Being static, it is shared by all callers of the page.
        /// </summary>
        private static string filename;

        /// <summary>
        /// Prepares the user id for embedding inside a single-quoted SQL literal by doubling each
        /// apostrophe, e.g. O'Neil becomes O''Neil. A null id becomes an empty string instead of
        /// throwing.
        /// </summary>
        private static string SqlUserId()
        {
            return (struserid ?? string.Empty).Replace("'", "''");
        }

        /// <summary>
        /// Adds text items first (type starting with "Text"), then Sign and Initials items as
        /// images, and ignores any other type. The combined bytes are signed with the PFX from the
        /// first certificate row and saved. Any exception, including an empty certificate table,
        /// goes to Error_Display and is not rethrown.
        /// </summary>
        public static void sign_document(Signature_Data[] arrobjSign)
        {
           // Password used to open the stored PFX blob in LoadCertificate.
           string password="PFX_PASSWORD";
            try
            {
                clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                DataTable dtcertificates = new DataTable();
                // Loads only this user's certificates with STATUS 0. If several match, the first
                // returned row is used below; if none match, Rows[0] throws.
                dtcertificates = objDB.cmdDataTable("SELECT CRID, USERID, CRTNO, CRTFILE, PFXFILE, PASSWORD, EXPIRY, COMMONNAME, EMAIL_ADD, STATUS FROM CERTIFICATES WHERE USERID ='" + SqlUserId() + "' AND STATUS=0");
                // The connection can close before the PDF work because the certificate table is
                // already held in memory.
                objDB.closeConnection();
                objDB.Dispose();

                // The template is a fixed PDF under the web folder of the application base
                // directory, and the signed copy is written to that same folder.
                filename = System.AppDomain.CurrentDomain.BaseDirectory + "\\web\\Service Agreement11.pdf";

                PdfInsertObject obj = new PdfInsertObject();
                obj.LoadPDFDocument(filename);

                var ListTextObjects = arrobjSign.Where(signobj => signobj.type.StartsWith("Text"));
                if (ListTextObjects.Count() > 0)
                {
                    foreach (Signature_Data signobj in ListTextObjects)
                    {
                        // Moves the start point up by half the field height, using integer
                        // division. E.g. locationY 200 with sizeht 60 gives 170, and sizeht 61
                        // also gives 170.
                        Point p = new Point(signobj.locationX, signobj.locationY - (signobj.sizeht / 2));
                        CustomText cus = new CustomText();
                        cus.Align = TextAlign.Left;
                        // The font is loaded from a fixed file path, so that file must exist on
                        // the server.
                        cus.FontFile = "c:\\arial.ttf";
                        cus.FontSize = 10;
                        cus.PageNumber = signobj.pageno;
                        cus.StartingPointPosition = p;
                        cus.Text = signobj.Text;
                        obj.AddText(cus);
                    }
                }

                var ListSignObjects = arrobjSign.Where(signobj => (signobj.type == "Sign" || signobj.type == "Initials"));
                if (ListSignObjects.Count() > 0)
                {
                    foreach (Signature_Data signobj in ListSignObjects)
                    {
                        //Add any text in image
                        Svg.SvgDocument svgDocument = Svg.SvgDocument.Open<Svg.SvgDocument>(new MemoryStream(signobj.Image));
                        // Rasterises the SVG bytes from the browser, turns the bitmap into bytes
                        // and reloads them as a fresh Bitmap; the caption is drawn on that copy.
                        Bitmap bmp = svgDocument.Draw();
                        ImageConverter converter1 = new ImageConverter();
                        Bitmap img = new Bitmap(new MemoryStream((byte[])(converter1.ConvertTo(bmp, typeof(byte[])))));

                        Graphics graphics = Graphics.FromImage(img);
                        graphics.InterpolationMode = InterpolationMode.HighQualityBicubic;
                        graphics.SmoothingMode = SmoothingMode.AntiAlias;
                        // Draws a three-part caption 20 px above the bottom, starting at the
                        // horizontal middle. Each part starts after the measured widths of the
                        // parts before it, e.g. on a 300 px wide image the first part starts at x
                        // 150.
                        graphics.DrawString("Signed with", new Font("Tahoma", 10, FontStyle.Italic), new SolidBrush(Color.Gray), new PointF(img.Width / 2, img.Height - 20));
                        var width = graphics.MeasureString("Signed with", new Font("Tahoma", 10));
                        graphics.DrawString("Docs", new Font("Tahoma", 10, FontStyle.Bold), new SolidBrush(Color.Red), new PointF((img.Width / 2) + width.Width, img.Height - 20));
                        var width1 = graphics.MeasureString("Docs", new Font("Tahoma", 10));
                        graphics.DrawString("Vault", new Font("Tahoma", 10, FontStyle.Bold), new SolidBrush(Color.Black), new PointF((img.Width / 2) + (width.Width + width1.Width), img.Height - 20));
                        img.Save(@"C:\chru.png");
                        byte[] imagebyte = (byte[])(converter1.ConvertTo(img, typeof(byte[])));
                        // Lifts the image box by three quarters of the field height and shrinks it
                        // by 16 px each way. E.g. x 100, y 200, size 150x60 gives a rectangle at
                        // (100, 155) of 134x44.
                        obj.AddImage(imagebyte, new Rectangle(signobj.locationX, Convert.ToInt32(signobj.locationY - (signobj.sizeht * 0.75)), signobj.sizewd - 16, signobj.sizeht - 16), signobj.pageno, ImagePosition.Above);
                    }
                }

                // Produces the PDF bytes with all added texts and images; signing works on these
                // bytes, not on the template file.
                byte[] data = obj.InsertObjects();
                PDFSign pdfSign = new PDFSign();
                pdfSign.LoadPDFDocument(data);

                byte[] pfxfile = (byte[])dtcertificates.Rows[0]["PFXFILE"];

                X509Certificate2 cert = pdfSign.LoadCertificate(pfxfile, password);

                pdfSign.DigitalSignatureCertificate = cert;
                // The signature is applied without a visible appearance; position and page are
                // still set.
                pdfSign.VisibleSignature = false;
                pdfSign.SignatureBasicPosition = BasicSignatureLocation.BottomRight;
                pdfSign.SignaturePage = 1;

                // Putting a new GUID in the output name gives each signing its own file, e.g.
                // Service Agreement11_<guid>.PDF.
                string guid = System.Guid.NewGuid().ToString();

                byte[] bytes = pdfSign.ApplyDigitalSignature();
                System.IO.File.WriteAllBytes(System.IO.Path.GetDirectoryName(filename) + "\\" + System.IO.Path.GetFileNameWithoutExtension(filename) + "_" + guid + ".PDF", bytes);

                pdfSign = null;
                obj = null;
            }
            catch (Exception ex)
            {
                Error_Display(ex);
            }
        }

        /// <summary>
        /// Entry point from the browser. SID holds pipe-separated items and element 0 is skipped,
        /// so "|a|b" yields two items and an empty SID yields none. images must be pipe-separated
        /// in the same order, with element i matching item i. Each item has nine comma-separated
        /// fields: canvas id, x, y, width, height, page, type, SGID, text.
        /// </summary>
        [WebMethod]
        public static void ExecuteSignature(object SID, object images)
        {
            try
            {
                string[] arrParameters = SID.ToString().Split('|');
                object[] arrimages = images.ToString().Split('|');
                Signature_Data[] arrSignObjArray = new Signature_Data[arrParameters.Length - 1];

                for (int i = 1; i < arrParameters.Length; i++)
                {
                    Signature_Data obj = new Signature_Data();

                    string[] arrParams = arrParameters[i].ToString().Split(',');
                    obj.canvasid = arrParams[0];
                    // Coordinates arrive as decimals and are rounded by decimal.Round, which
                    // rounds halves to even: 100.6 gives 101, 2.5 gives 2 and 3.5 gives 4.
                    // InvariantCulture makes the dot the decimal separator whatever the server
                    // culture.
                    obj.locationX = Convert.ToInt32(decimal.Round(Convert.ToDecimal(arrParams[1], CultureInfo.InvariantCulture)).ToString(), CultureInfo.InvariantCulture);
                    obj.locationY = Convert.ToInt32(decimal.Round(Convert.ToDecimal(arrParams[2], CultureInfo.InvariantCulture)).ToString(), CultureInfo.InvariantCulture);
                    // Strips a px suffix before parsing, so 150px gives 150.
                    obj.sizewd = Convert.ToInt32(decimal.Round(Convert.ToDecimal(arrParams[3].Replace("px", ""), CultureInfo.InvariantCulture)).ToString(), CultureInfo.InvariantCulture);
                    obj.sizeht = Convert.ToInt32(decimal.Round(Convert.ToDecimal(arrParams[4].Replace("px", ""), CultureInfo.InvariantCulture)).ToString(), CultureInfo.InvariantCulture);
                    obj.pageno = Convert.ToInt32(arrParams[5], CultureInfo.InvariantCulture);
                    obj.type = arrParams[6];
                    obj.SGID = arrParams[7];
                    obj.Text = arrParams[8];

                    // Removes the base64 SVG data-URL prefix before decoding. Every item, even a
                    // Text item, needs a valid base64 entry here or FromBase64String throws.
                    byte[] imagebyte = Convert.FromBase64String(arrimages[i].ToString().Replace("data:image/svg+xml;base64,", ""));
                    obj.Image = imagebyte;

                    arrSignObjArray[i - 1] = obj;
                }
                sign_document(arrSignObjArray);

            }
            catch (Exception e)
            {
                Error_Display(e);
            }
        }


        /// <summary>
        /// Maps a field name to a value for the current user. Unknown names and any exception give
        /// "-1", and the finally block closes the connection on every path.
        /// </summary>
        [WebMethod()]
        public static string GetUserData(string val)
        {
            clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
            try
            {
                objDB.OpenConnection();
                if(val== "INITIALS")
                {
                    // Initials are the first letters of the first two space-separated words: Mary
                    // Ann Smith gives MA and Mary gives M. An empty name makes Substring throw, so
                    // the result is -1.
                    string[] strFullname = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + SqlUserId() + "'", false).ToString().Split(' ');
                    string strData;
                    if (strFullname.Count() > 1)
                    {
                        strData = strFullname[0].Substring(0, 1) + strFullname[1].Substring(0, 1);
                    }
                    else
                    {
                        strData = strFullname[0].Substring(0, 1);
                    }
                    return strData;
                }
                    else if(val== "FIRSTNAME" || val== "LASTNAME"|| val== "FULLNAME")
                {
                    string strFullname = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + SqlUserId() + "'", false).ToString();
                    string[] struserarray = strFullname.Split(' ');
                    string strfname, strlname;
                    // Only the first two words count: Mary Ann Smith gives first name Mary and
                    // last name Ann. A one-word name is returned for both.
                    if (struserarray.Count() > 1)
                    {
                        strfname = struserarray[0];
                        strlname = struserarray[1];
                    }
                    else
                    {
                         strfname = struserarray[0];
                         strlname = struserarray[0];
                    }
                    if (val == "FIRSTNAME")
                    {
                        return strfname;
                    }
                    else if (val == "LASTNAME")
                    {
                        return strlname;
                    }
                    else
                    {
                        return strFullname;
                    }
                    
                }
                else if (val == "EMAILID")
                {
                    return objDB.cmdExecuteScalar("SELECT EMAIL FROM USERMASTER WHERE USERID='" + SqlUserId() + "'",false).ToString();
                }
                else if (val == "COMPANY")
                {
                    // The company name comes from the SETTING table, not the user's record, so
                    // every user gets the same value.
                    return objDB.cmdExecuteScalar("SELECT COMPANYNAME FROM SETTING", false).ToString();
                }
                else if (val == "TITLE")
                {
                    return "Title";
                }
                else
                {
                    return "-1";
                }
            }
            catch (Exception e)
            {
                return "-1";
            }
            finally
            {
                objDB.closeConnection();
            }
        }


        /// <summary>
        /// Returns the first space-separated word of the user's full name; both branches give the
        /// same result. Any exception returns -1.
        /// </summary>
        [WebMethod()]
        public static string GetFirstName()
        {

            try
            {
                clsSQLDBOperation objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
               
                string[] strFullname = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" + SqlUserId() + "'", false).ToString().Split(' ');
                string strFname;
                if (strFullname.Count() > 1)
                {
                    string strfname = strFullname[0];
                    strFname = strfname;
                }
                else
                {
                    string strfname = strFullname[0];
                    strFname = strfname;
                }
                objDB.closeConnection();
                objDB.Dispose();

                return strFname;
                
            }
            catch (Exception e)
            {
                return "-1";
            }

        }

        [WebMethod]
        public static void ManageSign_Save(object SID, object images)
        {
           
        }


        public static void Error_Display(Exception e)
        {
        }

    }

    /// <summary>
    /// One placed field from the browser, filled by ExecuteSignature. Position and size are whole
    /// pixels after rounding and pageno is the target PDF page. type selects text or image handling
    /// in sign_document, and Image holds the decoded SVG bytes.
    /// </summary>
    public class Signature_Data
    {
        public string canvasid;
        public int locationX;
        public int locationY;
        public int sizewd;
        public int sizeht;
        public int pageno;
        public string type;
        public string SGID;
        public byte[] Image;
        public string Text;
    }
}
