/*
 * Lets the user pick a profile and tick which of its properties are chosen. On the first request,
 * an empty SELVAL selects profile "PF0001"; otherwise SELVAL has the form "profileId♠id1,id2",
 * which selects that profile and pre-ticks the listed property ids. A postback argument of
 * "FILLINDEX##profileId" reloads the checkbox list for another profile. FillProfile binds the
 * combo box to all profiles, and FillIndex loads the chosen profile's properties in SEQUENCE
 * order. GetSelectedCheckboxValue joins the ticked ids back into a comma-separated string.
 */
using System;
using System.ServiceModel;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Net.Mail;
using System.Xml.XPath;
using System.Xml.Xsl;
using JalraVex;
using JalraVex.MelranexWorkflow;
using System.Data.SqlClient;
using DevExpress.Web;
using DevExpress.Data;
using System.Security.Principal;
using System.IdentityModel.Tokens;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Diagnostics.Eventing.Reader;
using DBOperation;
using System.Runtime.InteropServices.ComTypes;
using System.Web.Hosting;
using JalraVex.ProfileIndex;


namespace EvlaVia
{
    /// <summary>
    /// when workflow as manually define workflow then need to provide Custom data to add values to perform action and check valause as well in workflow.
    /// </summary>

    public partial class WFMandatoryIndex : System.Web.UI.Page
    {
        clsSQLDBOperation objDB;
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    string ActionID;

                    // A missing SELVAL makes ToString throw, and the catch shows the error; Trim
                    // makes a whitespace-only value count as empty.
                    ActionID = Request["SELVAL"].ToString().Trim();
                    FillProfile();
                    if (ActionID == "")
                    {
                        ddlProfile.Value = "PF0001";
                        FillIndex(ddlProfile.Value.ToString());

                    }
                    else
                    {
                        // For example, "P2♠A,B" selects profile P2, loads its properties, then
                        // ticks A and B. Loading has to come first because ticking matches
                        // existing items. A value without ♠ makes index 1 throw.
                        ddlProfile.Value = ActionID.Split('♠')[0];
                        FillIndex(ddlProfile.Value.ToString());
                        ///load UI for selected Values
                        SetSelectedCheckboxValue(ActionID.Split('♠')[1]);
                    }
                }
                else if (Request[postEventArgumentID].StartsWith("FILLINDEX##"))
                {
                    // "FILLINDEX##X" splits on "##" into "FILLINDEX" and "X", so element 1 is the
                    // profile id.
                    FillIndex((Request[postEventArgumentID].Split(new string[] { "##" }, StringSplitOptions.None))[1].ToString());
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                ScriptManager.RegisterClientScriptBlock((Page)this, GetType(), "alert", "HideProcessWindow();", true);
            }

        }
        /// <summary>
        /// Ticks the first item whose value equals each comma-separated id. Ids with no matching
        /// item are ignored. The match is exact, with no trimming, so in "A, B" the second id " B"
        /// matches nothing.
        /// </summary>
        private void SetSelectedCheckboxValue(string result)
        {
            try
            {
                string[] SplVal;
                SplVal = result.Split(',');
                for (var i = 0; i <= SplVal.Length - 1; i++)
                {
                    for (var j = 0; j <= ((ListEditItemCollectionBase)chkIndex.Items).Count - 1; j++)
                    {
                        if (chkIndex.Items[j].Value.ToString() == SplVal[i])
                        {
                            chkIndex.Items[j].Selected = true;
                            break;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Joins the selected values in their collection order; for example, ticked A and C give
        /// "A,C". No ticks give "", and any error also returns "" after displaying it.
        /// </summary>
        private string GetSelectedCheckboxValue()
        {
            try
            {
                string result = "";
                for (var i = 0; i <= ((SelectedItemAndIndexCollectionBase)chkIndex.SelectedItems).Count - 1; i++)
                {
                    if (result == "")
                    {
                        result = ((SelectedValueCollectionBase)chkIndex.SelectedValues)[i].ToString();
                    }
                    else
                    {
                        result = result + "," + ((SelectedValueCollectionBase)chkIndex.SelectedValues)[i].ToString();
                    }
                }

                return result;
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
                return "";
            }

        }

        private void FillProfile()
        {
            try
            {
                Profile profile = new Profile();
                DataTable Dt = new DataTable();
                Dt = profile.GetAllProfiles();

                // Profile names are shown and profile ids are stored as values, so
                // ddlProfile.Value holds a PROFILEID.
                ddlProfile.TextField = "PROFILENAME";
                ddlProfile.ValueField = "PROFILEID";
                ddlProfile.DataSource = Dt;
                ddlProfile.DataBind();

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
        private void FillIndex(string ProfileID)
        {
            try
            {
                DataTable dt = new DataTable();
                using (SqlConnection conn = new SqlConnection(Common.GetConnStr()))
                using (SqlCommand cmd = new SqlCommand("SELECT PR.PROPERTYID,PR.PROPERTYNAME FROM PROFILEPROPERTIES PP, PROPERTIES PR WHERE PP.PROPERTYID=PR.PROPERTYID AND PP.PROFILEID=@PROFILEID ORDER BY SEQUENCE", conn))
                {
                    // The profile id is sent as a parameter; a null id becomes "", and any id that
                    // matches no profile yields no rows.
                    cmd.Parameters.AddWithValue("@PROFILEID", ProfileID ?? "");
                    using (SqlDataAdapter da = new SqlDataAdapter(cmd))
                    {
                        da.Fill(dt);
                    }
                }
                // Clearing first stops properties and ticks from a previous profile from mixing
                // into the new list.
                chkIndex.Items.Clear();
                for (int i = 0; i <= dt.Rows.Count - 1; i++)
                {
                    // The text is the property name and the value is the property id, which both
                    // checkbox helpers match against.
                    chkIndex.Items.Add(dt.Rows[i]["PROPERTYNAME"].ToString(), dt.Rows[i]["PROPERTYID"].ToString());
                }
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }
    }
}
