/*
 * Runs a free-text search over the areas picked by three check boxes (names or descriptions,
 * content, index values) and lets the user reopen and refine a saved free search.
 * Free_Search_Execute builds a one-row SAVESEARCH dataset from the form, runs
 * Classes.Search.Free_Search, stores the dataset and the result table in session, and tells the
 * parent window to show the results; SaveSearch later reads that dataset back. Page_Load treats a
 * six-character SID as a stored search number and "R" as the pending session search, and fills the
 * form from it. btnRefineSave_Click writes the changed options to the stored row, or for "R"
 * rebuilds the pending dataset and calls the parent's ShowSaveSearch.
 */
using System;
using System.Linq;
using System.Configuration;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Threading;
using System.Globalization;
using DevExpress.Web;

namespace EvlaVia
{
    public partial class Search : System.Web.UI.Page
    {
        /// <summary>
        /// Sets both cultures from the LNCulture app setting, the same way SaveSearch does.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        /// <summary>
        /// Result table for the main grid, handed on through Session["DTSEARCH"].
        /// </summary>
        System.Data.DataTable dtsearch;
        string SID;
        bool blnOthersSearch; // SID names another user's saved search: only its owner or an administrator reads or changes it
        /// <summary>
        /// Row source read by FillSaveSearch, either queried from the database or taken from
        /// dsSaveSearch.
        /// </summary>
        DataSet dsSearchSet;
        /// <summary>
        /// Pending search definition. It is rebuilt from the form before each search or refine, and
        /// loaded from session when SID is "R".
        /// </summary>
        DataSet dsSaveSearch;
        protected void btnFreeSearch_Click(object sender, EventArgs e)
        {
            Free_Search_Execute();
        }
        public void Free_Search_Execute()
        {
            bool nmxcr = chkNameDesc.Checked;
            bool indxcr = chkSrchindval_free.Checked;
            bool contncr = chkSrchContn_Free.Checked;

            // CreateSaveSearch must run first, because FillDSSaveSearch adds its row to that
            // dataset's SAVESEARCH table.
            Classes.Search objfreesearch = new Classes.Search();
            dsSaveSearch = objfreesearch.CreateSaveSearch();
            this.FillDSSaveSearch();

            DataSet _FreeSearchSet = objfreesearch.Free_Search(txtFreeSearch.Text.ToString(), nmxcr, indxcr, contncr);

            dtsearch = objfreesearch.FillMainGrid(_FreeSearchSet);

            // Both session entries are replaced on every search, so SaveSearch always sees the
            // latest one.
            Session["DSSAVESEARCH"] = dsSaveSearch;
            Session["DTSEARCH"] = dtsearch;
             ScriptManager.RegisterClientScriptBlock(btnFreeSearch, this.GetType(), "", "window.parent.UpdatemainSearch('FREESEARCH')",true);
        }
        /// <summary>
        /// Adds exactly one row describing a free search: TYPEOFSEARCH "0", SDESC, SVERSION and
        /// SNOTE set to "N", no dates, and SEARCHTAB "WEBMAIN". SFNAME, SCONT and SPROFILE follow
        /// the three check boxes. SPROFILE "1" makes SaveSearch read an SSPROFILE table, which this
        /// method leaves as CreateSaveSearch made it.
        /// </summary>
        private void FillDSSaveSearch()
        {
            DataRow Drow = dsSaveSearch.Tables["SAVESEARCH"].NewRow();
            Drow["SSNO"] = DBNull.Value;
            Drow["SSNAME"] = DBNull.Value;
            Drow["CONDFLG"] = "0";
            if (chkNameDesc.Checked)
            {
                Drow["SFNAME"] ="Y";
            }
            else
            {
                Drow["SFNAME"] ="N";
            }
            Drow["SDESC"] = "N";
            if (chkSrchContn_Free.Checked)
            {
                Drow["SCONT"] = "Y";
            }
            else
            {
                Drow["SCONT"] = "N";
            }
            Drow["SVERSION"] = "N";
            Drow["SNOTE"] = "N";
            Drow["SPATH"] = "Melranex";
            Drow["FILECREATED"] = DBNull.Value;
            Drow["CHECKEDBY"] = DBNull.Value;
            Drow["FROM_DT"] = DBNull.Value;
            Drow["THROUGH_DT"] = DBNull.Value;
            Drow["DAYS"] = DBNull.Value;
            Drow["FILEMODE"] = DBNull.Value;
            Drow["SIZEMODE"] = DBNull.Value;
            Drow["FSIZE"] = DBNull.Value;
            Drow["OWNERID"] = DBNull.Value;
            Drow["SFOLDERFILE"] = DBNull.Value;
            if (chkSrchindval_free.Checked)
            {
                Drow["SPROFILE"] = "1";
            }
            else
            {
                Drow["SPROFILE"] = "0";
            }

            Drow["VERSION"] = 0;
            Drow["FLAGNAME"] = DBNull.Value;
            Drow["SEARCHTEXT"] = txtFreeSearch.Text.Trim();
            Drow["TYPEOFSEARCH"] = "0";
            Drow["SEARCHTAB"] = "WEBMAIN";
            dsSaveSearch.Tables["SAVESEARCH"].Rows.Add(Drow);

        }


        DBOperation.clsSQLDBOperation objDB;
        
        protected void Page_Load(object sender, System.EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);

                if (Request["SID"] != null)
                {
                    SID = Request["SID"].Trim().Replace("'", "''");

                    if (SID != "")
                    {
                        // Count() on a string counts its characters, so only a SID exactly six
                        // characters long is taken as a stored search number.
                        if ((SID).Count() == 6)
                        {
                            blnOthersSearch = Common.IsOthersSavedSearch(SID);
                            if (!IsPostBack && !blnOthersSearch)
                            {
                                this.FillSaveSearch(SID);
                            }

                        }
                        else if (SID == "R")
                        {
                            // The pending session search is shown without the ownership check.
                            dsSaveSearch = (DataSet)Session["DSSAVESEARCH"];
                            if (!IsPostBack)
                            {
                                this.FillSaveSearch(SID);
                            }
                           
                        }
                      
                    }
                    // Runs whenever the SID parameter is present, even if it is empty.
                    txtFreeSearch.Focus();
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        /// <summary>
        /// The parameter hides the SID field. At least one row is required: an empty result or a
        /// missing session dataset throws, and Page_Load's catch shows the error. When TYPEOFSEARCH
        /// is "1", the form is left unchanged.
        /// </summary>
        public void FillSaveSearch(string SID)
        {
            if (SID == "R")
            {
                dsSearchSet = dsSaveSearch;
            }
            else
            {
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                try
                {
                objDB.OpenConnection();
                dsSearchSet = objDB.cmdDataset("SELECT SSNO,SSNAME,CONDFLG,SFNAME,SDESC,SCONT,SVERSION,SPATH,FILECREATED,CHECKEDBY," +
                      "CONVERT(VARCHAR,FROM_DT,101)AS FROM_DT,CONVERT(VARCHAR,[THROUGH_DT],101) AS THROUGH_DT,FILEMODE,DAYS,SIZEMODE,FSIZE,OWNERID,SPROFILE,STEXT,VERSION,SEARCHTEXT,SNOTE,FLAGNAME,SFOLDERFILE,SOWNER,SECURITY,TYPEOFSEARCH,SHOWCRITERIA,SRCH_IN_CURNT_FOLDER,ARCHIVED," +
                      "PS_CRDTCRITERIA,PS_CRDTVALUE,PS_MDDTCRITERIA,PS_MDDTVALUE,PS_TEXTINFILE,PS_DOCID FROM SAVESEARCH WHERE SSNO ='" + SID + "'");               
                }
                finally
                {
                    objDB.closeConnection(); objDB.Dispose();
                }
            }
           
            if (dsSearchSet.Tables[0].Rows[0]["TYPEOFSEARCH"].ToString() != "1")
            {
                if (dsSearchSet.Tables[0].Rows[0]["SFNAME"].ToString() == "Y")
                {
                    chkNameDesc.Checked = true;
                }
                else
                {
                    chkNameDesc.Checked = false;
                }
                if (dsSearchSet.Tables[0].Rows[0]["SCONT"].ToString() == "Y")
                {
                    chkSrchContn_Free.Checked = true;
                }
                else
                {
                    chkSrchContn_Free.Checked = false;
                }
                if (dsSearchSet.Tables[0].Rows[0]["SPROFILE"].ToString() == "1")
                {
                    chkSrchindval_free.Checked = true;
                }
                else
                {
                    chkSrchindval_free.Checked = false;
                }
                txtFreeSearch.Text = dsSearchSet.Tables[0].Rows[0]["SEARCHTEXT"].ToString();
                // The hidden field holds the text that btnRefineSave_Click saves.
                hdnfld.Value= dsSearchSet.Tables[0].Rows[0]["SEARCHTEXT"].ToString();
                // A loaded search offers refine-and-save in place of the advanced-search link.
                hypAdvSearchFree.Visible = false;
                btnRefineSave.Visible = true;
            }
        }

        protected void btnRefineSave_Click(object sender, System.EventArgs e)
        {
            try
            {
                // Any SID other than "R" is treated as a stored row to update.
                if (SID != "R")
                {
                    if (blnOthersSearch)
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                        return;
                    }
                    string chk1;
                    if (chkNameDesc.Checked)
                    {
                        chk1 = "Y";
                    }
                    else
                    {
                        chk1 = "N";
                    }
                    string chk2;
                    if (chkSrchContn_Free.Checked)
                    {
                        chk2 = "Y";
                    }
                    else
                    {
                        chk2 = "N";
                    }
                    string chk3;
                    if (chkSrchindval_free.Checked)
                    {
                        chk3 = "1";
                    }
                    else
                    {
                        chk3 = "0";
                    }
                    // The saved text comes from the hidden field, not the text box. An empty value
                    // returns with nothing written.
                    string SearchStr = hdnfld.Value.ToString().Trim();
                    if (SearchStr.Trim()=="")
                    {
                        return;
                    }
                    objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                    objDB.OpenConnection();
                    // Updates only the three option flags and the search text. Single quotes in
                    // the text are doubled.
                    objDB.cmdExecuteNonQuery("UPDATE SAVESEARCH SET SFNAME='" + chk1 + "',SCONT='" + chk2 + "',SPROFILE='" + chk3 + "',SEARCHTEXT='" + SearchStr.Replace("'", "''") + "' WHERE SSNO ='" + SID + "'", null, null, null, null);
                    
                    // Asks the parent window to refresh its saved-search tree.
                    ScriptManager.RegisterClientScriptBlock(btnFreeSearch, this.GetType(), "", string.Format("window.parent.UpdatemainSearch('SearchTree')"), true);
                }
                else
                {
                    // Nothing is written to the database here. The pending search is rebuilt from
                    // the current form, replaces the session copy, and the parent's ShowSaveSearch
                    // is called with "R#0".
                    dsSaveSearch = new Classes.Search().CreateSaveSearch();
                    this.FillDSSaveSearch();
                    Session["DSSAVESEARCH"] = dsSaveSearch;
                    ScriptManager.RegisterClientScriptBlock(btnRefineSave, this.GetType(), "", "window.parent.ShowSaveSearch('" + SID + "#0')", true);
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
            finally
            {
                // objDB stays null on the "R" path and on the early returns, so the check skips
                // the close there.
                if (objDB != null) { objDB.closeConnection(); objDB.Dispose(); }
            }

        }

        /// <summary>
        /// Casts the cross-page PreviousPage to Main. It returns null when there is no previous
        /// page, and a page of any other type throws on the cast.
        /// </summary>
        public new Main PreviousPage
        {
            get { return ((Main)base.PreviousPage); }
        }

    }
}
