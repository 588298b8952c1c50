/*
 * On first load, reads the PRID request value and uses its third underscore-separated part as a
 * property id. It then loads that property's PROPERTYVALUE rows and binds them to the cmbValue
 * combo box. Any exception is passed to Common.Error_Display.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using DBOperation;

namespace EvlaVia
{
    public partial class AddStaticValue : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            Common.CheckUserLogin(false);

            try
            {
                if (!IsPostBack)
                {
                    // A missing PRID becomes "-1", which has no third '_' part, so the lookup
                    // below is skipped and nothing is bound.
                    String strPRID = String.IsNullOrEmpty(Request["PRID"]) ? "-1" : Request["PRID"].ToString().Trim();

                    // For example, "x_y_12" splits into three parts, and "12" is used as the id;
                    // "x_y" and "x_y_" both skip the query.
                    if (strPRID != "-1" && strPRID.Split('_').Length > 2 && !String.IsNullOrEmpty(strPRID.Split('_')[2]))
                    {
                        // The same column is selected under two aliases so the combo's text and
                        // value fields both read it, and single quotes are doubled to keep the id
                        // inside the SQL literal.
                        string sqlstr = "SELECT PROPERTYVALUE P2, PROPERTYVALUE P1 FROM PROPERTYVALUE WHERE PROPERTYID = '" + strPRID.Split('_')[2].Replace("'", "''") + "' ORDER BY PROPERTYVALUE";
                                             
                        clsSQLDBOperation dbctrl = new clsSQLDBOperation(Common.GetConnStr());
                        dbctrl.OpenConnection();

                        DataTable dt = dbctrl.cmdDataTable(sqlstr);

                        // The shown text (P1) and the stored value (P2) are therefore identical.
                        cmbValue.TextField = "P1";
                        cmbValue.ValueField = "P2";
                        cmbValue.DataSource = dt;
                        cmbValue.DataBind();                        

                        dbctrl.closeConnection();
                        dbctrl.Dispose();                        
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
