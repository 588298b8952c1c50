/*
 * Shows and saves the site's web host URL, which is kept in SERVERSETTINGS under the tag WEBHOST.
 * The user must be logged in. On first load a scalar query fills txtSiteURL. A later postback
 * whose event argument contains "SAVESETTINGS##" checks the text as an absolute URI, then calls
 * the UPDATESERVERSETTINGS procedure. Each path creates its own objDB and closes it in a finally
 * block.
 */
using System;
using System.Collections;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using DBOperation;

namespace EvlaVia
{
    public partial class DefaultSiteURL : System.Web.UI.Page
    {
        /// <summary>
        /// Holds the connection for the current request only; each branch assigns a new instance.
        /// </summary>
        private clsSQLDBOperation objDB;

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {

                    //build the DB Object.
                    objDB = new clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    
                    try
                    {
                    // A result of "-1" leaves the text box as the markup defines it.
                    string retval = objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='WEBHOST'", false).ToString();
                    
                    if (retval != "-1")
                    {
                        txtSiteURL.Text = retval;
                    }

                    }
                    finally
                    {
                        objDB.closeConnection();
                    }

                }
                //save server default settings
                else if (Request[postEventArgumentID].Contains("SAVESETTINGS##"))
                {
                    //verify URL
                    Uri myUri = new Uri(txtSiteURL.Text.Trim());
                    myUri.GetComponents(UriComponents.Scheme, UriFormat.SafeUnescaped);

                    try
                    {
                        //save the server info for easier management retrivel later.
                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();

                        // Names and values are parallel lists: the name at index i pairs with the
                        // value at index i, so the Add calls must stay in matching order.
                        ArrayList parnm = new ArrayList();
                        ArrayList parvl = new ArrayList();

                        parnm.Clear();
                        parvl.Clear();

                        parnm.Add("TAGNAME");
                        parvl.Add("WEBHOST");

                        parnm.Add("TAGVAL");
                        parvl.Add(txtSiteURL.Text.Trim());

                        parnm.Add("TAGPARAM");
                        // DBNull.Value passes SQL NULL as the procedure's TAGPARAM.
                        parvl.Add(DBNull.Value);

                        objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", parnm, parvl);
                    }
                    catch (Exception ex)
                    {
                        Common.Error_Display(ex);
                    }
                    finally
                    {
                        // The null check covers a failure in the clsSQLDBOperation constructor,
                        // which leaves objDB unassigned on postback.
                        if (objDB != null) objDB.closeConnection();
                    }
                }
            }
            catch (Exception er) { Common.Error_Display(er); }
        }

        /// <summary>
        /// On unload, the update panel is handed to Common.RegisterUpdatePanel together with this
        /// page.
        /// </summary>
        protected void UPMainTabs_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
    }
}
