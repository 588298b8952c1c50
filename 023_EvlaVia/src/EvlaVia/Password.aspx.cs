/*
 * Password prompt for a shared link. The first load keeps the link's stored password in session
 * under "PWD" plus the token and colours the page from the SharedColor element of
 * images/SharedLinkBackground.xml, or from a default when that file is absent. Clicking OK checks
 * the typed text against it and either tells the parent frame the password was accepted or shows
 * the wrong-password label.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Configuration;
using System.Threading;
using System.Globalization;
using DBOperation;
using System.Xml;
using System.IO;
using DevExpress.Web;

namespace EvlaVia
{
    public partial class Password : System.Web.UI.Page
    {
        clsSQLDBOperation objDB;
        string id;
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);

            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                if (!IsPostBack)
                {
                    txtPwd.Focus();

                    id = Request.QueryString["TokenID"];

                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();

                    // Keying by token keeps several links in one session apart. An unknown token
                    // gives DBNull or null, which Convert.ToString turns into "", and id ?? ""
                    // lets a missing token reach Replace.
                    Session["PWD" + id] = Convert.ToString(objDB.cmdExecuteScalar(@"SELECT PWD FROM SHARELINK WHERE TOKENID='" + (id ?? "").Replace("'", "''") + "'", false));

                    objDB.closeConnection();

                    if (File.Exists(System.Web.HttpContext.Current.Server.MapPath(System.Web.HttpContext.Current.Request.ApplicationPath + "\\images\\SharedLinkBackground.xml")))
                    {
                        XmlDataDocument doc = new XmlDataDocument();
                        // A null resolver keeps the load from fetching any external DTD or entity.
                        doc.XmlResolver = null;
                        FileStream fs = new FileStream(System.Web.HttpContext.Current.Server.MapPath(System.Web.HttpContext.Current.Request.ApplicationPath + "\\images\\SharedLinkBackground.xml"), FileMode.Open, FileAccess.Read);
                        doc.Load(fs);
                        // Takes the first SharedColor element; if there is none, Item(0) is null
                        // and the catch handles the exception.
                        string scolor = doc.GetElementsByTagName("SharedColor").Item(0).InnerText.Trim();
                        fs.Close();
                        ((HtmlGenericControl)this.FindControl("body1")).Style.Add(HtmlTextWriterStyle.BackgroundColor, scolor);
                    }
                    else
                    {
                        ((HtmlGenericControl)this.FindControl("body1")).Style.Add(HtmlTextWriterStyle.BackgroundColor, "#c7e1f6");
                    }
                }

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }


        protected void btnCancel_Click(object sender, EventArgs e)
        {
        }

        /// <summary>OK: the typed password is compared on the server with the link's, which the first load keeps in the
        /// session; a right one is kept as sharedlogin keeps a share link's ("@@" + token), which lets ShareLink list the link.</summary>
        protected void Button1_Click(object sender, EventArgs e)
        {
            try
            {
                // Read again because the id field does not carry over from the first request.
                id = Request.QueryString["TokenID"];

                bool right = GalbeRio.ModMain.IsSharePassword(txtPwd.Text, Session["PWD" + id] as string);
                if (right)
                {
                    Session["@@" + id] = "Y";
                }
                ClientScript.RegisterStartupScript(this.GetType(), "Password", right ? "parent.passwordAccepted();" : "document.getElementById('lblWrong').style.display = 'inline';", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void Button1_Init(object sender, EventArgs e)
        {
            // Turkish culture gets the "btnimgtr" style and every other culture gets "btnimg".
            Button1.CssClass = ConfigurationManager.AppSettings["LNCulture"] == "tr-TR" ? "btnimgtr" : "btnimg";
        }
    }
}
