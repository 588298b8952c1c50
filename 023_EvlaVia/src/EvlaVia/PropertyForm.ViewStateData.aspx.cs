/*
 * Keeps a lookup DataSet and a profile-properties DataTable in the page's ViewState so both
 * survive postbacks, and sends client script that hides the loading panel.
 */
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.Services;
using DevExpress.Data;
using DevExpress.Web;
using System.Data;
using DevExpress.Web.Data;

namespace EvlaVia
{
    public partial class PropertyForm : System.Web.UI.Page
    {
        #region translation
        private void SetExternal_DS(System.Data.DataSet DS)
        {
            // The DataSet is serialized into view state and sent with the page, so it comes back
            // on each postback.
            ViewState["DSExternal_Lookup"] = DS;
        }
        private DataSet GetExternal_DS()
        {
            // Returns null until SetExternal_DS has stored a value.
            return (DataSet)ViewState["DSExternal_Lookup"];
        }
        #endregion

        #region Extenstion
        private void SetFileProfilePropertiesExternal(DataTable DT)
        {
            ViewState["DTProfileProps_External"] = DT;
        }

        private DataTable GetFileProfilePropertiesExternal()
        {
            // Returns null until SetFileProfilePropertiesExternal has stored a table.
            return (DataTable)ViewState["DTProfileProps_External"];
        }

        private void HideLoadingPanel()
        {
            // Calls Hide on the client-side _lpProperty object; the final true makes ASP.NET add
            // the script tags.
            ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "_lpProperty.Hide();", true);
        }
        #endregion

    }
}
