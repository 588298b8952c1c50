/*
 * Offers a static [WebMethod] page method that reports whether a signature-request template name
 * is still free. For non-admins, only templates with SECURITY '0' or templates they own count as a
 * clash, while for admins any template with that name does. It returns the string "true" when no
 * matching row exists and "false" otherwise. The connection is closed in finally even if the query
 * throws.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Services;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using JalraVex;
using Newtonsoft.Json.Linq;
using System.Runtime.Remoting.Metadata.W3cXsd2001;
using Newtonsoft.Json;
namespace EvlaVia
{
	public partial class frmSignNameTemplate : System.Web.UI.Page
	{
		protected void Page_Load(object sender, EventArgs e)
		{

		}

        [WebMethod]
        public static string CheckDuplicateTemplateName(string templtname)
        {
            DataTable dtTemplate = new DataTable();
            String UserId = clsAppSetting.ApplicationSetting.UserID;
            DBOperation.clsSQLDBOperation objSuppDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
            objSuppDB.OpenConnection();
            try
            {
            if (clsAppSetting.ApplicationSetting.IsAdmin != true)
            {
                // Single quotes in the name and user ID are doubled so both stay inside their SQL
                // string literals; a null UserId is treated as an empty string.
                dtTemplate = objSuppDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME FROM SIGNREQUEST_TEMPLATE WHERE (SECURITY='0' AND TEMPLATENAME='" + templtname.Replace("'", "''") + "') OR (USERID='" + (UserId ?? "").Replace("'", "''") + "' AND TEMPLATENAME='" + templtname.Replace("'", "''") + "')");
            }
            else
            {
                dtTemplate = objSuppDB.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME FROM SIGNREQUEST_TEMPLATE WHERE TEMPLATENAME='" + templtname.Replace("'", "''") + "'");
            }
            if (dtTemplate.Rows.Count > 0)
            {
                return "false";
            }
            else
            {
                return "true";
            }
            }
            finally
            {
                objSuppDB.closeConnection();
            }
        }
	}
}
