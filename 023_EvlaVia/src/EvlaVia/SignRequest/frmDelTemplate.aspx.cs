/*
 * Fills the template combo box on the page's first load, after the login check. It opens a
 * database connection and reads the templates the current user may see: admins get every row, and
 * others get rows with SECURITY '0' or their own USERID. It binds TEMPLATENAME as the shown text
 * and TEMPLATEID as the value. Postbacks skip the query and the rebinding, and any exception goes
 * to Common.Error_Display.
 */
using System;
using System.Data;
using System.Web;
using System.Web.UI;
using DevExpress.Web;
using DBOperation;
using System.Web.UI.WebControls;
using DevExpress.Web.Data;

namespace EvlaVia.SignRequest
{
    public partial class frmDelTemplate : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                /*User Login Checking*/
                Common.CheckUserLogin(true);
                if (!Page.IsPostBack)
                {
                    clsSQLDBOperation objDbOp = new clsSQLDBOperation(Common.GetConnStr());
                    objDbOp.OpenConnection();
                    try
                    {
                    DataTable dtFolder = new DataTable();
                    // Single quotes in the user id are doubled so that the value stays inside the
                    // quoted SQL literal built below.
                    string securityId = clsAppSetting.ApplicationSetting.UserID;
                    //TEMPLATEID	TEMPLATENAME
                    if (!Common.IsAdmin(securityId))
                        dtFolder = objDbOp.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME FROM SIGNREQUEST_TEMPLATE WHERE SECURITY='0' OR USERID='" + securityId.Replace("'", "''") + "'");
                    else
                        dtFolder = objDbOp.cmdDataTable("SELECT TEMPLATEID,TEMPLATENAME FROM SIGNREQUEST_TEMPLATE");
                    
                    cmbTemplate.DataSource = dtFolder;
                    cmbTemplate.TextField = "TEMPLATENAME";
                    cmbTemplate.ValueField = "TEMPLATEID";
                    cmbTemplate.DataBind();
                    }
                    finally
                    {
                    // This runs even if the query or the binding throws, so the connection is
                    // closed and disposed before the outer catch reports the error.
                    objDbOp.closeConnection();
                    objDbOp.Dispose();
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }

        }
    }

}
