/*
 * Sets up an authenticator app. On the first load it derives a secret from a fresh GUID, shows it
 * as a QR code image and as dash-grouped text, and starts with the save button disabled. Two
 * static page methods let the page's script check a code against a secret and save the secret. The
 * secret is not kept on the server between requests, so the caller must send it back to SaveTwoFA.
 * The TWOFAUSER session value picks whose account is saved and whether the title is shown.
 */
using System;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using EvlaVia.Classes;
using DBOperation;
using GalbeRio;
using System.Data;
using System.IO;
using System.Drawing.Imaging;

using System.Data.SqlClient;
using DevExpress.Drawing;
using DevExpress.BarCodes;
using System.Drawing;
using System.Text.RegularExpressions;

namespace EvlaVia
{
    public partial class TwoFAAuthApp : System.Web.UI.Page
    {
        /// <summary>
        /// Instance fields are set only during the first load; each request creates a new page
        /// object, so later postbacks and the static methods never see them.
        /// </summary>
        Guid obj;
        string secret;
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                this.Page.Header.DataBind();
                if (!IsPostBack)
                {
                    obj = Guid.NewGuid();
                    string sec = EvlaVia.Classes.TwoFA.Create2FASecret(obj.ToString());
                    // Only the first 16 characters of the generated value are used; a shorter
                    // result would throw ArgumentOutOfRangeException.
                    secret = sec.Substring(0, 16);
                    string barc = EvlaVia.Classes.TwoFA.GenerateURI(secret);
                    BarCode barCode = new BarCode();
                    barCode.Symbology = Symbology.QRCode;
                    barCode.CodeText = barc;
                    barCode.BackColor = System.Drawing.Color.White;
                    barCode.ForeColor = System.Drawing.Color.Black;
                    barCode.RotationAngle = 0;
                    // The encoded bytes come from the URI text in the system's default ANSI code
                    // page, matching the Byte compaction mode set next; error level H gives the QR
                    // code its highest error correction.
                    barCode.CodeBinaryData = System.Text.Encoding.Default.GetBytes(barCode.CodeText);
                    barCode.Options.QRCode.CompactionMode = QRCodeCompactionMode.Byte;
                    barCode.Options.QRCode.ErrorLevel = QRCodeErrorLevel.H;
                    barCode.Options.QRCode.ShowCodeText = false;
                    barCode.DpiX = 72;
                    barCode.DpiY = 72;
                    barCode.Module=Convert.ToDouble(2);
                    DXBitmap BmpImage = barCode.BarCodeImage; 

                    System.IO.MemoryStream ms = new System.IO.MemoryStream();
                    // The bitmap is encoded as GIF, and the bytes go straight into the binary
                    // image control.
                    BmpImage.Save(ms, System.Drawing.Imaging.ImageFormat.Gif);
                     byte[] byteImage = ms.ToArray();
                    ImgQRPic.Value = byteImage;

                    // Puts a dash after every four characters and cuts the trailing one, e.g.
                    // "abcdefghijklmnop" becomes "abcd-efgh-ijkl-mnop-" and then
                    // "abcd-efgh-ijkl-mnop" (19 characters).
                    lblSecretCode1.Value = Regex.Replace(secret, ".{4}", "$0-").Substring(0,19);

                    btnSave1.Disabled = true;
                    // Without TWOFAUSER the title is hidden and the container gets a fixed 434px
                    // height.
                    if (HttpContext.Current.Session["TWOFAUSER"] == null)
                    {
                        TwoFA_Title.Style["display"] = "none";
                        Maindiv.Style["height"] = "434px";
                    }
                }
            }
            catch (Exception Ex) { Common.Error_Display(Ex); }
        }

        // Classes/TwoFA's [WebMethod]s are static members of a plain class, which no web service serves: the page's
        // script reaches them through these page methods (the app's first code, then the secret for the user whom
        // TwoFA.GenerateURI names: the one setting up at sign-in, else the signed-in user)
        [System.Web.Services.WebMethod]
        public static bool VerifyCode(string scrt, string vcode)
        {
            return TwoFA.VerifyCode(scrt, "Melranex", vcode);
        }

        [System.Web.Services.WebMethod(EnableSession = true)]
        public static bool SaveTwoFA(string secret)
        {
            object user = HttpContext.Current.Session["TWOFAUSER"];
            // Saves for the TWOFAUSER user when one is set, otherwise for the signed-in user's ID.
            return TwoFA.SaveTwoFA(secret, user != null ? user.ToString() : clsAppSetting.ApplicationSetting.UserID);
        }
    }
}
