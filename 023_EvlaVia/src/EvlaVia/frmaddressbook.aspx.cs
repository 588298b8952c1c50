/*
 * Shows the current user's e-mail address book in a grid and lets the user delete entries and
 * filter by visibility. FillGrid loads the collection through EMAILCOLLECTION, caches the DataSet
 * in ViewState under "DSEMAILCOL" and sets up captions, order and widths of the columns. cmbShow
 * picks all rows, VISIBILITY=1 or VISIBILITY=0. The same choice is applied in the selection-change
 * handler, the REFRESH callback and the DataBinding handler, all working from the cached DataSet.
 * A postback argument "DEL_EMAIL<id>" deletes that entry and reloads the grid.
 */
using System;
using System.Data;
using JalraVex;
using System.Web.UI;

namespace EvlaVia
{
    public partial class frmAddressBook : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {

                Common.CheckUserLogin(false);
                if (!IsPostBack)
                {
                    FillGrid();
                }
                else
                {
                    if (Request[postEventArgumentID].StartsWith("DEL_EMAIL"))
                    {
                        // The id follows the prefix, e.g. "DEL_EMAIL 42" becomes " 42", then "42",
                        // then 42. A non-numeric rest makes Convert.ToInt32 throw, which the catch
                        // below logs and shows.
                        int _ID = Convert.ToInt32(Request[postEventArgumentID].Replace("DEL_EMAIL", "").Trim());
                        EMAILCOLLECTION objBL = new EMAILCOLLECTION();
                        // The entry is chosen by ID together with the current USERID; the other
                        // fields are given empty values.
                        objBL.ID = _ID;
                        objBL.USERID = clsAppSetting.ApplicationSetting.UserID;
                        objBL.EMAILID = "";
                        objBL.ENAME = "";
                        objBL.VISIBILITY = false; ;
                        objBL.COMPNAME = "";
                        objBL.DELETEEMAILFROMCOLLECTION();
                        // Reloads from the database so the deleted entry is gone; FillGrid binds
                        // the unfiltered table.
                        FillGrid();
                    }
                }
            }
            catch (Exception Ex)
            {
                // The full exception text goes to the log before the error is shown to the user.
                Common.WriteLog(Ex.ToString());
                Common.Error_Display(Ex);
            }

        }

        private void FillGrid()
        {
            EMAILCOLLECTION objEmailBL = new EMAILCOLLECTION();
            objEmailBL.USERID = clsAppSetting.ApplicationSetting.UserID;
            objEmailBL.EMAILID = "";
            objEmailBL.ENAME = "";
            objEmailBL.VISIBILITY = false; ;
            objEmailBL.COMPNAME = "";
            System.Data.DataSet _dsEmail = objEmailBL.GETEMAILCOLLECTION();
            // Caching the DataSet in ViewState lets the filter handlers rebind on postbacks
            // without querying the database again.
            this.ViewState["DSEMAILCOL"] = _dsEmail;
            gdEmailList.DataSource = _dsEmail.Tables[0];
            gdEmailList.DataBind();
            // ID and USERID stay in the data for lookups but are not shown.
            gdEmailList.Columns["ID"].Visible = false;
            gdEmailList.Columns["USERID"].Visible = false;
            gdEmailList.Columns["EMAILID"].Caption = Resources.Resource.col_Email;
            gdEmailList.Columns["ENAME"].Caption = Resources.Resource.RVname;
            gdEmailList.Columns["COMPNAME"].Caption = Resources.Resource.col_Company;
            gdEmailList.Columns["VISIBILITY"].Caption = Resources.Resource.strprivate;
            // Shown order is name, e-mail, company, then for admins creator and visibility, else
            // visibility.
            gdEmailList.Columns["ENAME"].VisibleIndex = 0;
            gdEmailList.Columns["EMAILID"].VisibleIndex = 1;
            gdEmailList.Columns["COMPNAME"].VisibleIndex = 2;
            gdEmailList.Columns["VISIBILITY"].Width = 20;
            gdEmailList.Columns["ENAME"].Width = 40;
            gdEmailList.Columns["EMAILID"].Width = 40;
            gdEmailList.Columns["COMPNAME"].Width = 40;
            // The USERNAME column is only set up for admins, who see the creator of each entry.
            if (clsAppSetting.ApplicationSetting.IsAdmin)
            {
                gdEmailList.Columns["USERNAME"].Caption = Resources.Resource.col_Created_by;
                gdEmailList.Columns["USERNAME"].Width = 30;
                gdEmailList.Columns["USERNAME"].VisibleIndex = 3;
                gdEmailList.Columns["VISIBILITY"].VisibleIndex = 4;

            }
            else
            {
                gdEmailList.Columns["VISIBILITY"].VisibleIndex = 3;
            }

        }

        protected void cmbShow_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                System.Data.DataSet _dsEmail = (System.Data.DataSet)this.ViewState["DSEMAILCOL"];
                // Index 0 shows every row, 1 only VISIBILITY=1 and 2 only VISIBILITY=0; any other
                // index leaves the grid's current source.
                if (cmbShow.SelectedIndex == 0)
                {
                    gdEmailList.DataSource = _dsEmail.Tables[0];
                    gdEmailList.DataBind();
                }
                else if (cmbShow.SelectedIndex == 1)
                {
                    //Private
                    System.Data.DataView _dv = new System.Data.DataView(_dsEmail.Tables[0], "VISIBILITY=1", "", DataViewRowState.CurrentRows);
                    gdEmailList.DataSource = _dv;
                    gdEmailList.DataBind();
                }
                else if (cmbShow.SelectedIndex == 2)
                {
                    //Public
                    System.Data.DataView _dv = new System.Data.DataView(_dsEmail.Tables[0], "VISIBILITY=0", "", DataViewRowState.CurrentRows);
                    gdEmailList.DataSource = _dv;
                    gdEmailList.DataBind();
                }
            }
            catch (Exception Ex)
            {
                Common.WriteLog(Ex.ToString());
                Common.Error_Display(Ex);
            }
        }

        protected void gdEmailList_CustomCallback(object sender, DevExpress.Web.ASPxGridViewCustomCallbackEventArgs e)
        {
            try
            {
                // FillGrid first reloads from the database and binds all rows, and then the
                // current cmbShow filter is applied and bound again.
                if (e.Parameters.StartsWith("REFRESH"))
                {
                    FillGrid();
                    System.Data.DataSet _dsEmail = (System.Data.DataSet)this.ViewState["DSEMAILCOL"];
                    if (cmbShow.SelectedIndex == 0)
                    {
                        gdEmailList.DataSource = _dsEmail.Tables[0];
                        gdEmailList.DataBind();
                    }
                    else if (cmbShow.SelectedIndex == 1)
                    {
                        //Private
                        System.Data.DataView _dv = new System.Data.DataView(_dsEmail.Tables[0], "VISIBILITY=1", "", DataViewRowState.CurrentRows);
                        gdEmailList.DataSource = _dv;
                        gdEmailList.DataBind();
                    }
                    else if (cmbShow.SelectedIndex == 2)
                    {
                        //Public
                        System.Data.DataView _dv = new System.Data.DataView(_dsEmail.Tables[0], "VISIBILITY=0", "", DataViewRowState.CurrentRows);
                        gdEmailList.DataSource = _dv;
                        gdEmailList.DataBind();
                    }
                }
            }
            catch (Exception Ex)
            {
                Common.WriteLog(Ex.ToString());
                Common.Error_Display(Ex);
            }
        }

        protected void gdEmailList_DataBinding(object sender, EventArgs e)
        {
            // Sets the same filtered source as cmbShow_SelectedIndexChanged, but without calling
            // DataBind.
            System.Data.DataSet _dsEmail = (System.Data.DataSet)this.ViewState["DSEMAILCOL"];
            if (cmbShow.SelectedIndex == 0)
            {
                gdEmailList.DataSource = _dsEmail.Tables[0];
            }
            else if (cmbShow.SelectedIndex == 1)
            {
                //Private
                System.Data.DataView _dv = new System.Data.DataView(_dsEmail.Tables[0], "VISIBILITY=1", "", DataViewRowState.CurrentRows);
                gdEmailList.DataSource = _dv;
            }
            else if (cmbShow.SelectedIndex == 2)
            {
                //Public
                System.Data.DataView _dv = new System.Data.DataView(_dsEmail.Tables[0], "VISIBILITY=0", "", DataViewRowState.CurrentRows);
                gdEmailList.DataSource = _dv;
            }
        }
    }
}
