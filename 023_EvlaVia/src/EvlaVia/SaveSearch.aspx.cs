/*
 * Lets a user name and save a search, or rename one already saved and change its visibility.
 * Page_Load reads the SID query value. A trailing E, or a trailing R unless the value is exactly
 * "RR", marks a stored row, which FillSaveSearch loads into the form on first display. Any other
 * SID, or none, makes the page take the pending search an earlier page left in
 * Session["DSSAVESEARCH"]. btnOk_Click then either passes that pending row to the ADDSAVESEARCH
 * stored procedure, with the typed name, the visibility and show-criteria choices and the current
 * user as owner, or updates only the stored row's name and two flags. Both paths reject a name
 * another saved search already uses, and on success they ask the parent window to refresh its
 * saved-search tree.
 */
using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Threading;
using System.Globalization;
using System.Web.Security;
using DevExpress.Web;
namespace EvlaVia
{
    public partial class SaveSearch : System.Web.UI.Page
    {
        /// <summary>
        /// Holds either the stored row loaded by FillSaveSearch or the pending session dataset.
        /// Page fields do not survive a postback, so Page_Load reassigns it from session on each
        /// request that takes the session branch, which is the case btnOk_Click's insert path
        /// needs.
        /// </summary>
        DataSet dsSearchSet = new DataSet();
        /// <summary>
        /// Saved-search number with single quotes doubled and any trailing E or R removed. It is
        /// null when the request has no SID, and btnOk_Click treats null, like "RR", as a request
        /// to save a new search.
        /// </summary>
        string SID;
        bool blnOthersSearch; // SID names another user's saved search: only its owner or an administrator reads or changes it
        /// <summary>
        /// Created by each method that queries, and closed and disposed in that method's finally
        /// block.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// Takes both the formatting culture and the UI culture from the LNCulture app setting, so
        /// resource messages and date or number formatting follow it for this request.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo( System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, System.EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);
                if (!string.IsNullOrEmpty(Request["SID"]))
                {
                    // Doubling single quotes lets SID be placed inside the SQL string literals
                    // built below.
                    SID = Request["SID"].Trim().Replace("'", "''");
                    // The ownership check uses the number without its one-letter suffix, so
                    // "123456E" is checked as "123456".
                    blnOthersSearch = Common.IsOthersSavedSearch(SID.EndsWith("E") || SID.EndsWith("R") ? SID.Substring(0, SID.Length - 1) : SID);
                    // && binds tighter than ||, so this reads: ends in E, or ends in R and is not
                    // "RR". "RR" therefore keeps its value and takes the session branch, and
                    // btnOk_Click later treats it as a new save.
                    if (SID.EndsWith("E") || SID.EndsWith("R") && SID != "RR")
                    {
                        SID = SID.Substring(0, SID.Length-1);
                        // The controls are filled only on the first request, so a postback keeps
                        // what the user typed. Another user's search is never loaded into the
                        // form.
                        if (!IsPostBack && !blnOthersSearch)
                        {
                            this.FillSaveSearch();
                        }
                    }
                    else
                    {
                        // A SID without the suffix is left unchanged, and the pending search comes
                        // from session.
                        dsSearchSet = (DataSet)Session["DSSAVESEARCH"];
                    }
                }
                else
                {
                    // With no SID, the pending search is the one a search page stored, for example
                    // Search.Free_Search_Execute.
                    dsSearchSet = (DataSet)Session["DSSAVESEARCH"];
                }




            }
            catch (Exception Ex)
            {
                // Any exception, including a session entry that cannot be cast to DataSet, is
                // passed to Common.Error_Display.
                Common.Error_Display(Ex);
            }
        }
        /// <summary>
        /// Loads the stored row for SID and copies its name, visibility and show-criteria flag into
        /// the controls. An unknown SID returns no rows and leaves the form blank. SQL Server style
        /// 101 turns both dates into mm/dd/yyyy text.
        /// </summary>
        private void FillSaveSearch()
        {
            if (SID != null)
            {
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();
                try
                {
                dsSearchSet = objDB.cmdDataset("SELECT SSNO,SSNAME,CONDFLG,SFNAME,SDESC,SCONT,SVERSION,SPATH,FILECREATED,CHECKEDBY," +
                    "CONVERT(VARCHAR,FROM_DT,101)AS FROM_DT,CONVERT(VARCHAR,[THROUGH_DT],101) AS THROUGH_DT,FILEMODE,DAYS,SIZEMODE,FSIZE,OWNERID,SPROFILE,STEXT,VERSION,SEARCHTEXT,SNOTE,FLAGNAME,SFOLDERFILE,SOWNER,SECURITY,TYPEOFSEARCH,SHOWCRITERIA,SRCH_IN_CURNT_FOLDER, ARCHIVED," +
                    "PS_CRDTCRITERIA,PS_CRDTVALUE,PS_MDDTCRITERIA,PS_MDDTVALUE,PS_TEXTINFILE,PS_DOCID FROM SAVESEARCH WHERE SSNO ='" + SID + "'");
                }
                finally
                {
                    // Closing in finally releases the connection even when the query throws. The
                    // rows are already held in memory by then.
                    objDB.closeConnection(); objDB.Dispose();
                }

                // Guards the field reads below against an empty result.
                if (dsSearchSet.Tables.Count > 0 && dsSearchSet.Tables[0].Rows.Count > 0)
                {
                    txtSSName.Text = dsSearchSet.Tables[0].Rows[0]["SSNAME"].ToString();
                    // SECURITY "1" selects the second radio item, and any other value, including
                    // NULL, selects the first. btnOk_Click writes these back as "1" and "0".
                    if (dsSearchSet.Tables[0].Rows[0]["SECURITY"].ToString() == "1")
                    {
                        rdgSavesearch.SelectedIndex = 1;
                    }
                    else
                    {
                        rdgSavesearch.SelectedIndex = 0;
                    }

                    // Only "Y" checks the box. "N", NULL or any other value clears it.
                    if (dsSearchSet.Tables[0].Rows[0]["SHOWCRITERIA"].ToString() == "Y")
                    {
                        chkShowCriteria.Checked = true;
                    }
                    else
                    {
                        chkShowCriteria.Checked = false;
                    }
                }

               


            }
        }
        /// <summary>
        /// After checking the name, the handler takes one of three paths: an insert when SID is
        /// null or "RR", a refusal when the search belongs to another user, or an update of the
        /// user's own row. The connection opened here is closed in finally on every path, including
        /// the early return inside try.
        /// </summary>
        protected void btnOk_Click(object sender, System.EventArgs e)
        {
            // The five lists are filled in step, so the nth entry of each describes the same
            // parameter. Every branch below adds exactly one entry to each list, and a branch that
            // skipped one would shift all later indexes.
            ArrayList Param = new ArrayList();
            ArrayList ParamVal = new ArrayList();
            ArrayList ParamPattern = new ArrayList();
            ArrayList TypeArray = new ArrayList();
            ArrayList sizearray = new ArrayList();
            try
            {
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                // The name is tested after trimming. A blank name shows A109 and returns, and the
                // finally block still closes the connection.
                if (txtSSName.Text.ToString().Trim().ToUpper().Replace("'", "''").ToString() == "")
                {
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A109);
                    return;
                }
                // "RR" is treated like a missing SID: the pending search is saved as a new row.
                if (SID == null||SID=="RR")
                {
                    // Compares the trimmed, upper-cased name with every saved search's name. The
                    // code treats a scalar of "-1" as no match and any other result as a taken
                    // name, which it reports with A113.
                    if (objDB.cmdExecuteScalar("SELECT SSNAME FROM SAVESEARCH WHERE UPPER(SSNAME)='" + txtSSName.Text.ToString().Trim().ToUpper().Replace("'", "''").ToString() + "'", false).ToString() != "-1")
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A113);
                    }
                    else
                    {
                        
                        // The pending search must be row 0 of the SAVESEARCH table in the session
                        // dataset. If the dataset is missing or empty, this throws and the catch
                        // reports it.
                        DataRow dr = dsSearchSet.Tables["SAVESEARCH"].Rows[0];
                        // The name is stored trimmed but with its case kept, unlike the
                        // upper-cased form used for the duplicate check.
                        Param.Add("SSNAME"); ParamVal.Add(txtSSName.Text.Trim()); ParamPattern.Add(1); TypeArray.Add(SqlDbType.VarChar); sizearray.Add(50);
                        
                        Param.Add("CONDFLG"); ParamVal.Add(dr["CONDFLG"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(1); 
                        Param.Add("SFNAME"); ParamVal.Add(dr["SFNAME"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(1);
                        Param.Add("SDESC"); ParamVal.Add(dr["SDESC"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(1);

                        Param.Add("SCONT"); ParamVal.Add(dr["SCONT"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(1);
                        Param.Add("SVERSION"); ParamVal.Add(dr["SVERSION"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(1);
                        Param.Add("SNOTE"); ParamVal.Add(dr["SNOTE"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(1);

                        Param.Add("SPATH"); ParamVal.Add(dr["SPATH"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.VarChar); sizearray.Add(255);
                        Param.Add("FILECREATED"); ParamVal.Add(dr["FILECREATED"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(6);
                        Param.Add("CHECKEDBY"); ParamVal.Add(dr["CHECKEDBY"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(6);
                        Param.Add("FROM_DT");
                        // "01-01-0001" and DBNull both become SQL NULL. | evaluates both sides,
                        // and a DBNull value prints as "", so the first test is simply false.
                        if (dr["FROM_DT"].ToString() == "01-01-0001"|dr["FROM_DT"]==System.DBNull.Value)
                        { ParamVal.Add(DBNull.Value); }
                        else
                        {
                            // The text is read as month/day/year split on '/'. "mm/dd/yyyy" gives
                            // fa = [mm, dd, yyyy] and then new DateTime(yyyy, mm, dd). Text in any
                            // other shape throws, and the catch reports it.
                            string[] fa = dr["FROM_DT"].ToString().Split('/');
                            string mm = fa[0];
                            string yy = fa[2];
                            string dd = fa[1];
                            ParamVal.Add(new DateTime(Convert.ToInt32(yy), Convert.ToInt32(mm), Convert.ToInt32(dd)));
                        }
                        ParamPattern.Add(1);
                        TypeArray.Add(SqlDbType.DateTime); sizearray.Add(8);
                        Param.Add("THROUGH_DT");
                        if (dr["THROUGH_DT"].ToString() == "01-01-0001" | dr["THROUGH_DT"] == System.DBNull.Value)
                        {
                            ParamVal.Add(DBNull.Value);
                        }
                        else
                        {
                            // Same rule as FROM_DT: an empty or sentinel value becomes NULL,
                            // otherwise the text is parsed as month/day/year.
                            string[] ta = dr["THROUGH_DT"].ToString().Split('/');
                            string mm = ta[0];
                            string yy = ta[2];
                            string dd = ta[1];
                            ParamVal.Add(new DateTime(Convert.ToInt32(yy), Convert.ToInt32(mm), Convert.ToInt32(dd)));
                        }

                        ParamPattern.Add(1);
                        TypeArray.Add(SqlDbType.DateTime); sizearray.Add(8);

                        Param.Add("FILEMODE"); ParamVal.Add(dr["FILEMODE"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.VarChar); sizearray.Add(20);
                        Param.Add("DAYS"); ParamVal.Add(dr["DAYS"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Int); sizearray.Add(4);
                        Param.Add("SIZEMODE"); ParamVal.Add(dr["SIZEMODE"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.VarChar); sizearray.Add(15);
                        Param.Add("FSIZE"); ParamVal.Add(dr["FSIZE"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.VarChar); sizearray.Add(15);
                        Param.Add("OWNERID"); ParamVal.Add(dr["OWNERID"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.VarChar); sizearray.Add(6);
                        // The declared size is the value's own text length.
                        Param.Add("SPROFILE"); ParamVal.Add(dr["SPROFILE"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.VarChar); sizearray.Add(dr["SPROFILE"].ToString().Length);
                        Param.Add("STEXT"); ParamVal.Add(dr["STEXT"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.VarChar); sizearray.Add(50);
                        Param.Add("VERSION"); ParamVal.Add(dr["VERSION"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Int); sizearray.Add(3);
                        Param.Add("SEARCHTEXT"); ParamVal.Add(dr["SEARCHTEXT"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.VarChar); sizearray.Add(500);
                        Param.Add("FLAGNAME"); ParamVal.Add(dr["FLAGNAME"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.VarChar); sizearray.Add(50);
                        Param.Add("SFOLDERFILE"); ParamVal.Add(dr["SFOLDERFILE"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.SmallInt); sizearray.Add(3);
                        // The owner is always the current user; the row's SOWNER column is
                        // ignored.
                        Param.Add("SOWNER"); ParamVal.Add(clsAppSetting.ApplicationSetting.UserID); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(6);
                        Param.Add("SECURITY");
                        // Index 0 is stored as "0" and any other index as "1", matching how
                        // FillSaveSearch reads SECURITY back.
                        if (rdgSavesearch.SelectedIndex == 0) { ParamVal.Add("0"); }
                        else { ParamVal.Add("1"); }
                        ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(1);
                        Param.Add("TYPEOFSEARCH"); ParamVal.Add(dr["TYPEOFSEARCH"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(1);
                        Param.Add("SHOWCRITERIA");
                        if (chkShowCriteria.Checked)
                        {
                            ParamVal.Add("Y");
                        }
                        else
                        {
                            ParamVal.Add("N");
                        }
                        ParamPattern.Add(1); TypeArray.Add(SqlDbType.Char); sizearray.Add(1);
                        Param.Add("SRCH_IN_CURNT_FOLDER"); ParamVal.Add(dr["SRCH_IN_CURNT_FOLDER"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Bit); sizearray.Add(1);
                        Param.Add("ARCHIVED"); ParamVal.Add(dr["ARCHIVED"]); ParamPattern.Add(1); TypeArray.Add(SqlDbType.Bit); sizearray.Add(1);
                        //To save profile properties
                        if (dr["SPROFILE"].ToString() == "1")
                        {
                            // When SPROFILE is "1", the SSPROFILE rows are joined into one string
                            // per column, each value followed by "♠". Two rows with PROFILEID
                            // "000123" and "000456" give "000123♠000456♠". Only the first
                            // PROFILEID is checked: if it is shorter than six characters it
                            // becomes "000000". WITHABOVE keeps just the last row's value, with no
                            // separator.
                            string profileid = null, propertyid = null, Condition = null, criteria = null, Propertyvalue = null, withabove = null;
                            foreach (DataRow row in dsSearchSet.Tables["SSPROFILE"].Rows)
                            {
                                // A non-empty profileid means the first row has already been
                                // stored, so later rows append with a separator in front.
                                if (!string.IsNullOrEmpty(profileid))
                                {
                                    profileid += "♠" + row["PROFILEID"].ToString();
                                    propertyid += "♠" + row["PROPERTYID"].ToString();
                                    Propertyvalue += "♠" + row["PROPERTYVALUE"].ToString();
                                    Condition += "♠" + row["CONDITION"].ToString();
                                    criteria += "♠" + row["CRITERIA"].ToString();
                                }
                                else
                                {
                                    profileid = row["PROFILEID"].ToString();
                                    if (profileid.Length < 6)
                                    { profileid = "000000"; }

                                    propertyid = row["PROPERTYID"].ToString();
                                    Propertyvalue = row["PROPERTYVALUE"].ToString();
                                    Condition = row["CONDITION"].ToString();
                                    criteria = row["CRITERIA"].ToString();
                                }
                                withabove = row["WITHABOVE"].ToString(); ;
                            }
                            // Appends the closing separator after the last value of each joined
                            // column.
                            profileid += "♠";
                            propertyid += "♠";
                            Propertyvalue += "♠";
                            Condition += "♠";
                            criteria += "♠";
                            // Each joined parameter is sized to its full string length.
                            Param.Add("PROFILEID"); ParamVal.Add(profileid); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(profileid.Length);
                            Param.Add("PROPERTYID"); ParamVal.Add(propertyid); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(propertyid.Length);
                            Param.Add("CONDITION"); ParamVal.Add(Condition); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(Condition.Length);
                            Param.Add("CRITERIA"); ParamVal.Add(criteria); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(criteria.Length);
                            Param.Add("PROPERTYVALUE"); ParamVal.Add(Propertyvalue); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(Propertyvalue.Length);
                            Param.Add("WITHABOVE"); ParamVal.Add(withabove); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(withabove.Length);
                        }
                        else
                        {
                            // Without profile criteria, all six profile parameters go as NULL with
                            // size 0.
                            Param.Add("PROFILEID"); ParamVal.Add(DBNull.Value); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(0);
                            Param.Add("PROPERTYID"); ParamVal.Add(DBNull.Value); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(0);
                            Param.Add("CONDITION"); ParamVal.Add(DBNull.Value); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(0);
                            Param.Add("CRITERIA"); ParamVal.Add(DBNull.Value); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(0);
                            Param.Add("PROPERTYVALUE"); ParamVal.Add(DBNull.Value); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(0);
                            Param.Add("WITHABOVE"); ParamVal.Add(DBNull.Value); ParamPattern.Add(1); TypeArray.Add(SqlDbType.NVarChar); sizearray.Add(0);

                        }

                        // For each PS_ column, empty text or DBNull (which prints as "") becomes
                        // NULL with size 0. Any other value is passed with its text length as the
                        // size.
                        Param.Add("PS_CRDTCRITERIA");
                        if (dr["PS_CRDTCRITERIA"].ToString() == "")
                        {
                            ParamVal.Add(DBNull.Value);
                            sizearray.Add(0);
                        }
                        else
                        {
                            ParamVal.Add(dr["PS_CRDTCRITERIA"].ToString());
                            sizearray.Add(dr["PS_CRDTCRITERIA"].ToString().Length);
                        }
                        ParamPattern.Add(1);
                        TypeArray.Add(SqlDbType.NVarChar);

                        Param.Add("PS_CRDTVALUE");
                        if (dr["PS_CRDTVALUE"].ToString() == "")
                        {
                            ParamVal.Add(DBNull.Value);
                            sizearray.Add(0);
                        }
                        else
                        {
                            ParamVal.Add(dr["PS_CRDTVALUE"].ToString());
                            sizearray.Add(dr["PS_CRDTVALUE"].ToString().Length);
                        }
                        ParamPattern.Add(1);
                        TypeArray.Add(SqlDbType.NVarChar);

                        Param.Add("PS_MDDTCRITERIA");
                        if (dr["PS_MDDTCRITERIA"].ToString() == "")
                        {
                            ParamVal.Add(DBNull.Value);
                            sizearray.Add(0);
                        }
                        else
                        {
                            ParamVal.Add(dr["PS_MDDTCRITERIA"]);
                            sizearray.Add(dr["PS_MDDTCRITERIA"].ToString().Length);
                        }
                        ParamPattern.Add(1);
                        TypeArray.Add(SqlDbType.NVarChar);

                        Param.Add("PS_MDDTVALUE");
                        if (dr["PS_MDDTVALUE"].ToString() == "")
                        {
                            ParamVal.Add(DBNull.Value);
                            sizearray.Add(0);
                        }
                        else
                        {
                            ParamVal.Add(dr["PS_MDDTVALUE"].ToString());
                            sizearray.Add(dr["PS_MDDTVALUE"].ToString().Length);
                        }
                        ParamPattern.Add(1);
                        TypeArray.Add(SqlDbType.NVarChar);

                        Param.Add("PS_TEXTINFILE");
                        if (dr["PS_TEXTINFILE"].ToString() == "")
                        {
                            ParamVal.Add(DBNull.Value);
                            sizearray.Add(0);
                        }
                        else
                        {
                            ParamVal.Add(dr["PS_TEXTINFILE"].ToString());
                            sizearray.Add(dr["PS_TEXTINFILE"].ToString().Length);
                        }
                        ParamPattern.Add(1);
                        TypeArray.Add(SqlDbType.NVarChar);

                        Param.Add("PS_DOCID");
                        if (dr["PS_DOCID"].ToString() == "")
                        {
                            ParamVal.Add(DBNull.Value);
                            sizearray.Add(0);
                        }
                        else
                        {
                            ParamVal.Add(dr["PS_DOCID"]);
                            sizearray.Add(dr["PS_DOCID"].ToString().Length);
                        }
                        ParamPattern.Add(1);
                        TypeArray.Add(SqlDbType.VarChar);

                        // Inserts the new saved search through the stored procedure, using the
                        // names and values collected above in matching order.
                        objDB.storeProcedureNonQuery("ADDSAVESEARCH", Param, ParamVal);
                        // Runs only if the insert did not throw. The true flag adds script tags,
                        // and the parent window must define UpdatemainSearch.
                        ScriptManager.RegisterClientScriptBlock(btnOk, this.GetType(), "", "window.parent.UpdatemainSearch('SearchTreeSS')",true);
                    }
                }
                else if (blnOthersSearch)
                {
                    // Another user's saved search is never updated from here; the user sees A49
                    // instead.
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                }
                else if (objDB.cmdExecuteScalar("SELECT SSNAME FROM SAVESEARCH WHERE UPPER(SSNAME)='" + txtSSName.Text.ToString().Trim().ToUpper().Replace("'", "''").ToString() + "' AND SSNO<> '" + SID + "'", false).ToString() == "-1")
                {
                    // Reached only when no other SSNO has this name, so keeping the row's own name
                    // passes the check.
                    string chk1;
                    if (rdgSavesearch.SelectedIndex == 0)
                    { chk1 = "0"; }
                    else
                    {
                        chk1 = "1";
                    }
                    string chk2;
                    if (chkShowCriteria.Checked)
                    {
                        chk2 = "Y";
                    }
                    else
                    {
                        chk2 = "N";
                    }
                     // Changes only the name, SECURITY and SHOWCRITERIA. The name is saved
                     // trimmed, with its case kept and quotes doubled.
                     objDB.cmdExecuteNonQuery("UPDATE SAVESEARCH SET SSNAME='" + txtSSName.Text.ToString().Trim().Replace("'", "''") + "', SECURITY='" + chk1 + "',SHOWCRITERIA='" + chk2 + "' WHERE SSNO='" + SID + "'", null, null, null, null);
                       
                    ScriptManager.RegisterClientScriptBlock(btnOk, this.GetType(), "", "window.parent.UpdatemainSearch('SearchTreeSS')", true);
                }
                else
                {
                    // The name belongs to a different saved search.
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A113);
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
            finally
            {
                // objDB is null if the constructor threw, so the check avoids a second exception
                // here.
                if (objDB != null) { objDB.closeConnection(); objDB.Dispose(); }
            }

        }      

  
    }
}
