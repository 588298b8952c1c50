/*
 * Lets a user edit an e-mail body in an HTML editor and keeps it in session state under
 * "EMAILBODY", which is also the key used to prefill the editor on first load. On that first load,
 * a combo box of insertable fields is filled from the "dtIndexes" table held in session. A
 * postback whose event argument contains "SAVE" writes the editor's HTML back to session. It then
 * registers client script that calls AllowRefresh() and hides the parent window's
 * _GeneralWindowNoRefresh popup.
 */
using System;
using System.Data;
using System.IO;
using System.Web;
using System.Web.Services;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using DevExpress.Web;
using JalraVex;
using DevExpress.Data;
using System.Net.Mail;
using System.Security.Cryptography;
using DevExpress.XtraPrinting;
using DevExpress.Spreadsheet;
using PDFSignDll;

namespace EvlaVia
{
    public partial class EmailSenderBodyTemplate : System.Web.UI.Page
    {
        #region FIELDS

        private DBOperation.clsSQLDBOperation objDB;
        #endregion

        #region FUNCTIONS

        /// <summary>
        /// Requires Session["dtIndexes"] to hold a DataTable with PROPERTYNAME and PROPERTYID
        /// columns; if it is missing, the cast yields null, reading Rows throws, and the catch
        /// hands the error to Common.Error_Display with the combo left empty.
        /// </summary>
        private void FillIndex()
        {
            try
            {
                DataTable Dtlt = new DataTable();
                Dtlt = (System.Data.DataTable)Session["dtIndexes"];
                for (int i = 0; i <= Dtlt.Rows.Count - 1; i++)
                {
                    this.cmbDynamicFields.Items.Add(Dtlt.Rows[i]["PROPERTYNAME"].ToString(), Dtlt.Rows[i]["PROPERTYID"].ToString());
                }
                this.cmbDynamicFields.TextField = "PROPERTYNAME";
                this.cmbDynamicFields.ValueField = "PROPERTYID";
                // The two fixed entries are appended after the property rows, so they appear last,
                // and their value is the same text rather than a PROPERTYID.
                this.cmbDynamicFields.Items.Add("File Folder Name", "File Folder Name");
                this.cmbDynamicFields.Items.Add("Repeat Text", "Repeat Text");
            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        #endregion

        #region EVENTS

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                if (IsPostBack == false)
                {
                    FillIndex();
                    if (Session["EMAILBODY"] != null)
                    {
                        HTMLMessage.Html = Session["EMAILBODY"].ToString();
                    }
                   
                }
                else
                {

                    // Contains rather than equality, so any event argument holding SAVE anywhere
                    // triggers the save; if the argument is absent, Request returns null and the
                    // exception goes to the catch.
                    if (Request[postEventArgumentID].Contains("SAVE"))
                    {
                        Session["EMAILBODY"] = HTMLMessage.Html.ToString();
                        string msg1 = "AllowRefresh()";
                        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "myJsFn", msg1, true);
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "window", "javascript:parent._GeneralWindowNoRefresh.Hide();", true);
                    }

                }

            }
            catch(Exception ex)
            {
                Common.Error_Display(ex);
            }
           
        }

        /// <summary>
        /// Same session write as the SAVE branch of Page_Load, but this handler registers no client
        /// script, so it does not hide the popup itself.
        /// </summary>
        protected void btnSave_Click(object sender, EventArgs e)
        {
            Session["EMAILBODY"] = HTMLMessage.Html.ToString();
        }
        #endregion
    }
}
