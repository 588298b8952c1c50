/*
 * Builds the section edit form. On first load it fills the color combo with fifteen fixed opaque
 * colors, and each item's image is a secimage.aspx URL, so the other page draws the swatch. In new
 * mode the selected color comes from the SECTIONORDER session value. Otherwise it reads one row by
 * position from the session DataTable, using the ORDNO query value, and copies that row into the
 * fields and hidden fields. Every request checks the login first and always ends by registering a
 * HideProcessWindow script.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;


namespace EvlaVia
{
    public partial class Section : System.Web.UI.Page
    {

        private string mode = "";
        protected System.Web.UI.HtmlControls.HtmlForm form1;
        /// <summary>
        /// Filled only in edit mode with the name as loaded, so it keeps the stored name even after
        /// the user edits txtSectionName.
        /// </summary>
        protected System.Web.UI.WebControls.HiddenField hdnSecName;
        protected System.Web.UI.WebControls.HiddenField hdnOrdNo;
        protected DevExpress.Web.ASPxLabel ASPxLabel1;
        protected DevExpress.Web.ASPxTextBox txtSectionName;
        protected DevExpress.Web.ASPxLabel ASPxLabel2;
        protected DevExpress.Web.ASPxComboBox cmbColor;
        protected DevExpress.Web.ASPxLabel ASPxLabel3;
        protected DevExpress.Web.ASPxTextBox txtDesc;
        protected DevExpress.Web.ASPxButton btnClose;
        protected DevExpress.Web.ASPxButton btnSave;
        /// <summary>
        /// Sets both thread cultures from the LNCulture app setting before controls are built;
        /// passing false to CultureInfo ignores user overrides of that culture's settings.
        /// </summary>
        protected override void InitializeCulture()
        {
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The login check runs on every request, postbacks included.
                Common.CheckUserLogin(false);
                // Setup runs only on the first request because view state carries the combo items
                // and field values across postbacks; running it again would add the fifteen colors
                // a second time.
                if (!IsPostBack)
                {
                    txtSectionName.Focus();
                    System.Collections.ArrayList sectionColor = new System.Collections.ArrayList();
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 255, 233, 102));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 143, 192, 229));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 245, 163, 180));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 209, 238, 135));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 231, 109, 93));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 221, 204, 166));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 128, 222, 101));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 188, 211, 196));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 174, 239, 159));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 50, 231, 246));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 105, 205, 225));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 253, 165, 3));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 100, 255, 142));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 255, 177, 120));
                    sectionColor.Add(System.Drawing.Color.FromArgb(255, 179, 108, 127));

                    for (int i = 0; i <= sectionColor.Count - 1; i++)
                    {
                        // Each item has empty text, the ARGB integer as its value and a swatch URL
                        // as its image; an alpha of 255 sets the sign bit, so values are negative
                        // (opaque black gives -16777216) and the URL carries the minus sign.
                        cmbColor.Items.Add("", ((System.Drawing.Color)sectionColor[i]).ToArgb(), ("secimage.aspx?clr=" + (((System.Drawing.Color)sectionColor[i]).ToArgb().ToString())));
                    }
                    if (Request["MODE"] == "N")
                    {
                        // The session value is used as an item index; Convert.ToInt16 of a missing
                        // (null) value gives 0, which selects the first color.
                        cmbColor.SelectedIndex = Convert.ToInt16(Session["SECTIONORDER"]);

                    }
                    else
                    {
                        if (Session["dtSection"] != null)
                        {
                            // ORDNO is a row position, not a key: a missing ORDNO converts to 0
                            // and loads the first row, while a position past Rows.Count throws and
                            // is handled in the catch below.
                            DataRow dr = ((DataTable)Session["dtSection"]).Rows[Convert.ToInt32(Request["ORDNO"])];
                            txtSectionName.Text = dr["SECTIONNAME"].ToString();
                            hdnSecName.Value = dr["SECTIONNAME"].ToString();
                            txtDesc.Text = dr["SECDESCRIPTION"].ToString();
                            // Assigned as an int so it compares against the integer item values
                            // added above.
                            cmbColor.Value = Convert.ToInt32(dr["COLORNO"]);
                            hdnOrdNo.Value = Request["ORDNO"];
                        }

                    }
                }

            }
            catch (Exception ex)
            {
                // Errors go to Common.Error_Display rather than propagating.
                Common.Error_Display(ex);

            }
            finally
            {
                // Kept in finally so the client-side process window is hidden whether loading
                // succeeded or failed.
                System.Web.UI.ScriptManager.RegisterClientScriptBlock((System.Web.UI.Page)this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }
    }
}
