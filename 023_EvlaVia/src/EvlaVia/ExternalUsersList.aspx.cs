/*
 * Adds or edits an external user account and the folders that user may reach, each folder carrying
 * three rights: read, new file and new folder. On the first request it reads USERID and ACTIONTYPE
 * from the query string and fills the override-user combo. In modify mode it also loads the stored
 * user and its folders into the grid. The folder table is carried between postbacks in ViewState,
 * and the user id in Session. Each later postback is routed by marker text in the event argument:
 * CHANGEPASSWORD, LISTSELECTIONCHANGE, SAVE, GETUSERID, the two UPDATECELLVALUE commands, ADD##
 * and REMOVE. SAVE validates the form, builds a rights string and a folder-id string from the
 * grid, and passes them with the user fields to the UPDATE_EXTUSER stored procedure inside a
 * transaction.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using DBOperation;
using DevExpress.Web;
using System.Globalization;
using System.Text.RegularExpressions;
using GalbeRio;

namespace EvlaVia
{
    public partial class ExternalUsersList : System.Web.UI.Page
    {
        /// <summary>
        /// Starts as add mode. Fields are rebuilt on every request, so the real mode is read from
        /// ACTIONTYPE on the first request and from ViewState["intSaveMode"] on SAVE.
        /// </summary>
        int intSaveMode = clsUtility.USR_ADD_MODE;
        /// <summary>
        /// The grid's folder table, with columns FOLDERID, FOLDERNAME, LOCATION and IDPATH plus the
        /// Boolean columns UREAD, UNEWFILE and UNEWFOLDER. Postback branches reload it from
        /// ViewState["dtFolderList"] because this field starts empty on each request.
        /// </summary>
        DataTable dtFolderList;
        /// <summary>
        /// Used for the culture-fixed uppercase comparison between the edited user name and the
        /// name loaded from the database.
        /// </summary>
        CultureInfo Cl_En = new CultureInfo("en-US", true);
        /// <summary>
        /// Each handler that touches the database assigns a fresh instance built from
        /// Common.GetConnStr before using it.
        /// </summary>
        private clsSQLDBOperation DB;
        DataSet dtRights = new DataSet();
        private ArrayList arrParam = new ArrayList();
        private ArrayList arrValue = new ArrayList();        
        /// <summary>
        /// Filled from the USERID query value on the first request and copied to Session["struid"].
        /// Later postbacks read Session, because this field is empty on them.
        /// </summary>
        private string struid;

        #region  Events

        // Event to load the external user form
        protected void Page_Load(object sender, EventArgs e)
        {
            // The outer catch sends any failure to Common.Error_Display, including a failed login
            // check or a missing event argument.
            try
            {
                // The login check runs on every request, before either the first-load branch or
                // any postback branch.
                Common.CheckUserLogin();
                // The first request sets up the form; every later request is a postback dispatched
                // by its event argument.
                if (IsPostBack == false)
                {                
                    DB = new clsSQLDBOperation(Common.GetConnStr());
                    try
                    {
                        // This may be null in add mode. It is stored in Session so that SAVE in
                        // modify mode, GETUSERID and btnReset_Click can read it on postbacks.
                        struid = Request["USERID"];
                        Session["struid"] = struid;
                        // If ACTIONTYPE is missing, ToString throws and the inner catch reports
                        // it, leaving the mode-specific setup below undone.
                        intSaveMode = System.Convert.ToInt32(Request["ACTIONTYPE"].ToString().Trim());
                        gvList.SettingsBehavior.AllowFocusedRow = true;
                        // The Remove button is enabled only when the grid already shows rows.
                        if (gvList.VisibleRowCount > 0)
                        {
                            btnRemove.ClientEnabled = true;
                            gvList.SettingsBehavior.AllowFocusedRow = true;
                        }
                        else
                        {
                            btnRemove.ClientEnabled = false;
                        }
                        // The combo is filled before DisplayUserData runs, so the stored override
                        // user id can be matched against loaded items when that method assigns and
                        // rebinds the value.
                        AddOverrideUser();

                        // Any other ACTIONTYPE value matches neither case. No ViewState mode is
                        // then saved, and a later SAVE gets 0 from Convert.ToInt32 on the missing
                        // entry.
                        switch (intSaveMode)
                        {
                            case clsUtility.USR_ADD_MODE:
                                {
                                    // A new user has no stored password to change and no settings
                                    // to reset, so both buttons are hidden.
                                    btnChangePswd.ClientVisible = false;
                                    btnReset.ClientVisible = false;
                                    // Saved so that the SAVE postback knows which mode the page
                                    // was opened in.
                                    ViewState["intSaveMode"] = intSaveMode;
                                    break;
                                }
                            case clsUtility.USR_MOD_MODE:
                                {
                                    // In modify mode the password comes from the database and is
                                    // locked. Changes go through the change-password window, so
                                    // the confirm field and its label are hidden.
                                    lblConPswd.ClientVisible = false;
                                    btnChangePswd.ClientVisible = true;
                                    txtConPswd.ClientVisible = false;
                                    txtPswd.ClientEnabled = false;
                                    btnReset.ClientVisible = true;
                                    ViewState["intSaveMode"] = intSaveMode;
                                    // DisplayUserData fills the form fields and builds
                                    // dtFolderList. The table is then saved so that postback
                                    // branches start from the loaded folders.
                                    DisplayUserData();
                                    ViewState["dtFolderList"] = dtFolderList;
                                    break;
                                }
                        }
                    }
                    catch (Exception Ex)
                    {
                        // Errors while reading the query or loading data are shown here, and the
                        // page still renders.
                        Common.Error_Display(Ex);
                    }
                }
                else
                {
                    // Markers are tested by substring in this order, and the first match wins. For
                    // example, an argument containing both SAVE and REMOVE runs only the SAVE
                    // branch.
                    if (Request[postEventArgumentID].Contains("CHANGEPASSWORD"))
                    {
                        btnChangePswd_Click();
                    }
                    // Enable removal when items are checked in the list
                    else if (Request[postEventArgumentID].Contains("LISTSELECTIONCHANGE"))
                    {
                        // Remove is enabled as soon as any visible row is selected; this branch
                        // never disables it.
                        for (int i = 0; i <= gvList.VisibleRowCount - 1; i++)
                        {
                            if (gvList.Selection.IsRowSelected(i))
                            {
                                string FocusedFid = Convert.ToString(gvList.GetRowValues(i, "FOLDERID"));
                                btnRemove.ClientEnabled = true;
                            }
                        }
                    }
                    // event for saving the user
                    else if (Request[postEventArgumentID].Contains("SAVE"))
                    {
                        // The SAVE branch opens its own connection, because the one from the first
                        // request does not survive the postback.
                        DB = new clsSQLDBOperation(Common.GetConnStr());
                        string strfoldlist = "";
                        int irow;
                        // This local shadows the field. It becomes "0" in add mode or the Session
                        // user id in modify mode.
                        string struid = "";
                        string strRights = "";
                        string[] strArrRights = null;
                        string UserName = "";
                        ArrayList ArrParam = new ArrayList();
                        ArrayList ArrParamVal = new ArrayList();
                        ArrayList ArrParamOut = new ArrayList();
                        ArrayList arrType = new ArrayList();
                        ArrayList arrparaml = new ArrayList();
                        // Records whether this branch opened the transaction, so that only a
                        // transaction it began is committed here.
                        bool blnCreatedTran = false;

                        // Rights are read from the grid checkboxes only when rows exist. Otherwise
                        // strArrRights stays null and the row loop below runs zero times.
                        if (gvList.VisibleRowCount > 0)
                        {
                            // GetCheck stores one three-letter string per visible row in
                            // ViewState["strRights"], indexed the same way as the loop below.
                            GetCheck();
                            strArrRights = (string[])ViewState["strRights"];
                        }
                        //Retrieve the save mode from the viewstate variable
                        intSaveMode = System.Convert.ToInt32(ViewState["intSaveMode"]);
                        // Each validation registers an alert, moves focus to the faulty field and
                        // returns, so nothing is written. The {0} placeholder in each alert is
                        // filled with an empty string, so only the resource text and a line break
                        // appear.
                        try
                        {
                            // Checking for Validations
                            if (txtUser.Text.Trim().ToString() == "")
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                              Resources.messages.GU11 + "\\n{0}\");", ""), true);
                                txtUser.Focus();
                                return;
                            }

                            // Required in both modes. In modify mode it already holds the
                            // decrypted stored password.
                            if (txtPswd.Text.Trim().ToString() == "")
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                              Resources.messages.GU7 + "\\n{0}\");", ""), true);
                                txtPswd.Focus();
                                return;
                            }

                            // Required in modify mode as well, where the field is hidden but
                            // DisplayUserData set it equal to the password.
                            if (txtConPswd.Text.Trim().ToString() == "")
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                              Resources.messages.GU62 + "\\n{0}\");", ""), true);
                                txtConPswd.Focus();
                                return;
                            }
                            string txtUsedr = txtUser.Text.Trim();
                            // The name is checked against backslash, slash, colon, asterisk,
                            // question mark, angle brackets, comma, pipe and double quote; a true
                            // result raises the GU25 alert. Later steps read the name from txtUser
                            // again, not from this copy.
                            bool blnMsg = ModMain.Checkstring(ref txtUsedr, @"\/:*?<>,|" + "\"");
                            if (blnMsg == true)
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                              Resources.messages.GU25 + "\\n{0}\");", ""), true);
                                txtUser.Focus();
                                return;
                            }
                            // Strength and match checks apply only to a new user. In modify mode
                            // the password was loaded, not typed.
                            if (intSaveMode == clsUtility.USR_ADD_MODE)
                            {
                                if (txtPswd.Text.Trim().ToString() == "")
                                {
                                    ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                                  Resources.messages.GU7 + "\\n{0}\");", ""), true);
                                    txtPswd.Focus();
                                    return;
                                }
                                // The strength rule is decided by ModMain.CheckPasswordStrength on
                                // the trimmed text.
                                if (ModMain.CheckPasswordStrength(txtPswd.Text.Trim().ToString()) == false)
                                {
                                    ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                                  Resources.messages.GU49 + "\\n{0}\");", ""), true);
                                    txtPswd.Focus();
                                    return;
                                }



                                // The two fields are compared without trimming, so a trailing
                                // space in only one of them fails the match. The confirm field is
                                // then cleared for retyping.
                                if (txtPswd.Text != txtConPswd.Text)
                                {
                                    ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                                  Resources.messages.GU8 + "\\n{0}\");", ""), true);
                                    txtConPswd.Text = "";
                                    txtConPswd.Focus();
                                    return;
                                }
                            }

                            // The full name is checked without trimming, so only a truly empty box
                            // is rejected.
                            if (txtFName.Text == "")
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                              Resources.messages.GU24 + "\\n{0}\");", ""), true);
                                txtFName.Focus();
                                return;
                            }

                            if (!Regex.Match(txtEmail.Text, @"^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$").Success)
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                              Resources.messages.LC7 + "\\n{0}\");", ""), true);
                                txtEmail.Focus();
                                return;
                            }

                            // An override user is required. The test is on the combo's display
                            // text.
                            if (cmbOverride.Text == "")
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                              Resources.messages.GU23 + "\\n{0}\");", ""), true);
                                cmbOverride.Focus();
                                return;
                            }

                            //Encrypt the password
                            txtPswd.Text = ModMain.EncryptString(txtPswd.Text.Trim(), "1m22vvv5");
                            // Both password fields now hold the encrypted text. In modify mode
                            // this is the decrypted stored password, encrypted again before
                            // sending.
                            txtConPswd.Text = txtPswd.Text;
                            //--- get details 
                            UserName = txtUser.Text.Trim();
                            string strpswd = txtPswd.Text;

                            // A new name must not match a live row, one with DELFLAG '1', in
                            // either EXTERNALUSER or USERMASTER. Single quotes are doubled before
                            // the name is placed in the query.
                            if (intSaveMode == clsUtility.USR_ADD_MODE)
                            {
                                // A new user is sent to the procedure with UID "0".
                                struid = "0";

                                // The comparison is case-insensitive through UPPER on both sides.
                                // A scalar result other than "-1" is treated as an existing name.
                                if (DB.cmdExecuteScalar("SELECT USERNAME FROM EXTERNALUSER WHERE UPPER(USERNAME)='" + UserName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'").ToString() != "-1")
                                {
                                    ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                                  Resources.messages.GU61 + "\\n{0}\");", ""), true);
                                    txtUser.Focus();
                                    return;
                                }
                                if (DB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE UPPER(USERNAME)='" + UserName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'").ToString() != "-1")
                                {
                                    ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                                  Resources.messages.GU61 + "\\n{0}\");", ""), true);
                                    txtUser.Focus();
                                    return;
                                }

                            }
                            else if (intSaveMode == clsUtility.USR_MOD_MODE)
                            {
                                // In modify mode the user id comes from Session, set on the first
                                // request.
                                struid = (string)Session["struid"];

                                // The duplicate check runs only when the name actually changed.
                                // Renaming abc to ABC skips it, because both uppercase to ABC.
                                if (Convert.ToString(ViewState["OrigUserName"]).Trim().ToUpper(Cl_En) != UserName.ToUpper(Cl_En))
                                {
                                    if (DB.cmdExecuteScalar("SELECT USERNAME FROM EXTERNALUSER WHERE UPPER(USERNAME)='" + UserName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'").ToString() != "-1")
                                    {
                                        ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                                   Resources.messages.GU61 + "\\n{0}\");", ""), true);
                                        txtUser.Focus();
                                        return;
                                    }

                                    if (DB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE UPPER(USERNAME)='" + UserName.Trim().ToUpper().Replace("'", "''") + "' AND DELFLAG='1'").ToString() != "-1")
                                    {
                                        ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                                   Resources.messages.GU61 + "\\n{0}\");", ""), true);
                                        txtUser.Focus();
                                        return;
                                    }
                                }
                            }
                            // The loop concatenates the rights and folder ids in grid order with
                            // no separator. For example, a read-only row followed by a
                            // read-and-new-file row gives "YNNYYN", while the ids are appended
                            // side by side in the same order.
                            for (irow = 0; irow < gvList.VisibleRowCount; irow++)
                            {
                                bool blnNew = Convert.ToBoolean(gvList.GetRowValues(irow, "UNEWFILE"));
                                strRights = strRights + strArrRights[irow].ToString();
                                strfoldlist = strfoldlist + (((gvList.GetRowValues(irow, "FOLDERID")))?.ToString() ?? "");
                            }

                            // Five parallel lists describe each parameter: name, value, output
                            // flag, SQL type and length. Every parameter adds one entry to each
                            // list, so they must stay in step.
                            ArrParam = new ArrayList();
                            ArrParamVal = new ArrayList();
                            ArrParamOut = new ArrayList();
                            ArrayList ArrOutValues = new ArrayList();
                            // INTID passes the save mode read from ViewState.
                            ArrParam.Add("INTID");
                            ArrParamVal.Add(intSaveMode);
                            ArrParamOut.Add(1);
                            arrType.Add(System.Data.SqlDbType.Int);
                            arrparaml.Add(1);
                            ArrParam.Add("UNAME");
                            ArrParamVal.Add(UserName);
                            ArrParamOut.Add(1);
                            arrType.Add(System.Data.SqlDbType.NVarChar);
                            // Lengths of text parameters are the actual string lengths; for
                            // example, user name "abc" gives 3.
                            arrparaml.Add(UserName.Length);
                            ArrParam.Add("UPASS");
                            ArrParamVal.Add(strpswd);
                            ArrParamOut.Add(1);
                            arrType.Add(System.Data.SqlDbType.NVarChar);
                            arrparaml.Add(strpswd.Length);
                            ArrParam.Add("UFULLNAME");
                            ArrParamVal.Add(txtFName.Text);
                            ArrParamOut.Add(1);
                            arrType.Add(System.Data.SqlDbType.NVarChar);
                            arrparaml.Add(txtFName.Text.Length);
                            ArrParam.Add("UEMAIL");
                            ArrParamVal.Add(txtEmail.Text.Trim());
                            ArrParamOut.Add(1);
                            arrType.Add(System.Data.SqlDbType.NVarChar);
                            arrparaml.Add(txtEmail.Text.Trim().Length);
                            ArrParam.Add("UDESC");
                            ArrParamVal.Add(txtDesc.Text.Trim());
                            ArrParamOut.Add(1);
                            arrType.Add(System.Data.SqlDbType.NVarChar);
                            arrparaml.Add(txtDesc.Text.Trim().Length);
                            // This sends the combo's value field, which is the USERID column
                            // loaded by AddOverrideUser.
                            ArrParam.Add("OVERRIDEUSER");
                            ArrParamVal.Add(cmbOverride.Value);
                            ArrParamOut.Add(1);
                            arrType.Add(System.Data.SqlDbType.VarChar);
                            arrparaml.Add(6);
                            ArrParam.Add("FOLDERLIST");
                            ArrParamVal.Add(strfoldlist);
                            ArrParamOut.Add(1);
                            arrType.Add(System.Data.SqlDbType.VarChar);
                            arrparaml.Add(strfoldlist.Length);
                            // Either "0" for a new user or the Session id, sent as Char with
                            // length 6.
                            ArrParam.Add("UID");
                            ArrParamVal.Add(struid);
                            ArrParamOut.Add(1);
                            arrType.Add(System.Data.SqlDbType.Char);
                            arrparaml.Add(6);
                            ArrParam.Add("URIGHT");
                            ArrParamVal.Add(strRights);
                            ArrParamOut.Add(1);
                            arrType.Add(System.Data.SqlDbType.VarChar);
                            arrparaml.Add(strRights.Length);
                            // chkActive.Checked is sent as a Bit parameter.
                            ArrParam.Add("ACTIVE");
                            ArrParamVal.Add(chkActive.Checked);
                            ArrParamOut.Add(1);
                            arrType.Add(System.Data.SqlDbType.Bit);
                            arrparaml.Add(1); ;
                            // A transaction is begun only if the connection does not already
                            // report one.
                            if (!DB.blnTran)
                            {
                                DB.BeginTran();
                                blnCreatedTran = true;
                            }
                            // If the procedure throws, control jumps to the catch before
                            // CommitTran is reached.
                            DB.storeProcedureNonQuery("UPDATE_EXTUSER", ArrParam, ArrParamVal, ArrParamOut, ref ArrOutValues, arrType, arrparaml);
                            if (blnCreatedTran)
                            {
                                DB.CommitTran();
                            }
                            DB.Dispose();
                            if (gvList.VisibleRowCount > 0)
                            {
                                gvList.SettingsBehavior.AllowFocusedRow = true;
                            }


                            int FocusedFID = gvList.FocusedRowIndex;
                            if (FocusedFID.ToString() != null)
                            {
                                btnRemove.ClientEnabled = true;
                            }

                            // Reached only after a successful save. The script hides the parent
                            // page's _GeneralWindow popup, which closes this form; validation
                            // failures return earlier and keep the form open.
                            ScriptManager.RegisterClientScriptBlock((Page)this, this.GetType(), "window", "javascript:parent._GeneralWindow.Hide();", true);


                        }

                        catch (Exception Ex)
                        {

                            Common.Error_Display(Ex);
                        }


                    }
                    //event for getting the userid so as to pass it on to the change password window
                    else if (Request[postEventArgumentID].Contains("GETUSERID"))
                    {
                        // The Session user id is JavaScript-encoded before it is placed inside the
                        // quoted OpenChangePswd call. If Session no longer holds it, ToString
                        // throws and the outer catch reports it.
                        string strscript;
                        strscript = "OpenChangePswd('" + HttpUtility.JavaScriptStringEncode(Session["struid"].ToString()) + "')";
                        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "myJsFn", strscript, true);

                    }
                    else if (Request[postEventArgumentID].Contains("UPDATECELLVALUENEWFILE♠♠"))
                    {
                        // Parameter- folderid
                        string strVal = Request[postEventArgumentID].Replace("UPDATECELLVALUENEWFILE♠♠", "");
                        // The argument has the form UPDATECELLVALUENEWFILE♠♠id♠value. For example,
                        // UPDATECELLVALUENEWFILE♠♠12♠true splits into 12 and true.
                        string[] splitVal = strVal.Split(new string[] { "♠" }, StringSplitOptions.None);

                        // In add mode, before any folder has been added, ViewState holds no table
                        // and the Select call throws.
                        dtFolderList = (DataTable)ViewState["dtFolderList"];
                        DataRow[] tempRow = dtFolderList.Select("FOLDERID ='" + splitVal[0].ToString() + "'");
                        // An id not found in the table is ignored. The value text goes into a
                        // Boolean column, so it must be text that column accepts, such as true or
                        // false.
                        if (tempRow.Length != 0)
                        {
                            tempRow[0]["UNEWFILE"] = splitVal[1].ToString();
                        }
                        // The edited table is written back to ViewState so the next postback sees
                        // the change.
                        dtFolderList.AcceptChanges();
                        ViewState["dtFolderList"] = dtFolderList;
                    }
                    else if (Request[postEventArgumentID].Contains("UPDATECELLVALUENEWFOLDER♠♠"))
                    {
                        // Parameter- folderid
                        string strVal = Request[postEventArgumentID].Replace("UPDATECELLVALUENEWFOLDER♠♠", "");
                        // Same format and handling as the NEWFILE command, but it sets the
                        // UNEWFOLDER column.
                        string[] splitVal = strVal.Split(new string[] { "♠" }, StringSplitOptions.None);

                        dtFolderList = (DataTable)ViewState["dtFolderList"];
                        DataRow[] tempRow = dtFolderList.Select("FOLDERID ='" + splitVal[0].ToString() + "'");
                        if (tempRow.Length != 0)
                        {
                            tempRow[0]["UNEWFOLDER"] = splitVal[1].ToString();
                        }
                        dtFolderList.AcceptChanges();
                        ViewState["dtFolderList"] = dtFolderList;
                    }
                    else if (Request[postEventArgumentID].Contains("ADD##"))
                    {
                        try
                        {
                            // The typed password is written back as the value attribute, so the
                            // password box keeps its text through this partial postback.
                            string TempPass = txtPswd.Text;
                            txtPswd.Attributes.Add("value", TempPass);
                            string fid;
                            string strtempfidpath;

                            // Four comma-separated fields follow ADD##: folder id, folder name,
                            // location and id path. Commas inside a field arrive as ♠ and are
                            // restored below. For example, 7,A♠B,Loc,1\7 becomes 7, "A,B", Loc and
                            // 1\7.
                            string strTemp = Request[postEventArgumentID].Replace("ADD##", "");
                            // Parameter- folderid/foldername/location/folderidpath

                            string[] strSplit = strTemp.Split(',');
                            for (int i = 0; i < strSplit.Length; i++)
                            {
                                strSplit[i] = strSplit[i].Replace('♠', ',');
                            }

                            // The first add in add mode creates the table with the same column
                            // layout that DisplayUserData uses.
                            if (ViewState["dtFolderList"] == null)
                            {
                                dtFolderList = new DataTable();
                                dtFolderList.Columns.Add("FOLDERID");
                                dtFolderList.Columns.Add("FOLDERNAME");
                                dtFolderList.Columns.Add("LOCATION");
                                dtFolderList.Columns.Add("IDPATH");
                                dtFolderList.Columns.Add("UREAD", System.Type.GetType("System.Boolean"));
                                dtFolderList.Columns.Add("UNEWFILE", System.Type.GetType("System.Boolean"));
                                dtFolderList.Columns.Add("UNEWFOLDER", System.Type.GetType("System.Boolean"));
                                ViewState["dtFolderList"] = dtFolderList;
                            }
                            else
                            {
                                dtFolderList = (DataTable)ViewState["dtFolderList"];
                            }

                            // The payload must contain a backslash somewhere, or the EU1 alert is
                            // shown and nothing is added.
                            if (strTemp.Contains('\\') == false)
                            {
                                ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                                  Resources.messages.EU1 + "\\n{0}\");", ""), true);
                                return;
                            }
                            // Each id on the new folder's path is compared with every listed
                            // FOLDERID. For example, path 1\7 is rejected with EU3 when folder 1
                            // is already listed.
                            string[] strtempfid = strSplit[3].ToString().Split(new char[] { '\\' });
                            foreach (string id in strtempfid)
                            {
                                for (int j = 0; j <= gvList.VisibleRowCount - 1; j++)
                                {
                                    if (id == (((gvList.GetRowValues(j, "FOLDERID")))?.ToString()))
                                    {
                                        ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                                  Resources.messages.EU3 + "\\n{0}\");", ""), true);
                                        return;
                                    }
                                }
                            }

                            fid = strSplit[0].ToString();

                            // The new folder id is compared with every segment of each listed
                            // IDPATH. For example, adding folder 1 when 1\7 is listed raises EU5.
                            // Together with the path check above, this rejects a folder that lies
                            // on the same path as one already listed.
                            for (int u = 0; u <= gvList.VisibleRowCount - 1; u++)
                            {
                                strtempfidpath = (((gvList.GetRowValues(u, "IDPATH"))?.ToString()) ?? "");

                                string[] strCacheFIDPath = strtempfidpath.ToString().Split(new char[] { '\\' });
                                foreach (string fidpath in strCacheFIDPath)
                                {
                                    if (fid == fidpath)
                                    {
                                        ScriptManager.RegisterClientScriptBlock(this.Page, Page.GetType(), "", string.Format("alert(\"" +
                                  Resources.messages.EU5 + "\\n{0}\");", ""), true);
                                        return;
                                    }
                                }
                            }

                            if ((DataTable)ViewState["dtFolderList"] != null)
                            {
                                dtFolderList = (DataTable)ViewState["dtFolderList"];
                            }
                            // A new folder starts with read on and new file and new folder off.
                            // The row goes into the same table object held in ViewState, so the
                            // addition is saved with the page.
                            dtFolderList.Rows.Add(new object[] { strSplit[0].ToString(), strSplit[1].ToString(), strSplit[2].ToString(), strSplit[3].ToString(), true, false, false });
                            gvList.DataSource = dtFolderList;
                            gvList.DataBind();

                            if (gvList.VisibleRowCount > 0)
                            {
                                btnRemove.ClientEnabled = true;
                                gvList.SettingsBehavior.AllowFocusedRow = true;
                            }
                            else
                            {
                                btnRemove.ClientEnabled = false;
                            }
                            // Both update panels are refreshed so the buttons and the grid redraw
                            // after the partial postback.
                            UpdateTab.Update();
                            UP_GvList.Update();
                        }
                        catch (Exception Ex)
                        {

                            Common.Error_Display(Ex);
                        }

                    }
                    else if (Request[postEventArgumentID].Contains("REMOVE"))
                    {
                        // Only the row at the focused index is removed, not the selected rows.
                        // gvList_PreRender resets focus to the first row on every render.
                        try
                        {
                            dtFolderList = (DataTable)ViewState["dtFolderList"];
                            // From here on the grid key is FOLDERID alone, instead of the
                            // composite key set in FillGrid.
                            gvList.KeyFieldName = "FOLDERID";
                            string fid = (((gvList.GetRowValues(gvList.FocusedRowIndex, "FOLDERID"))).ToString());
                            List<object> items = gvList.GetSelectedFieldValues("FOLDERID");


                            // If the focused id is not in the table, tempRow[0] throws and the
                            // catch below reports it.
                            DataRow[] tempRow = dtFolderList.Select("FOLDERID='" + fid + "'");
                            dtFolderList.Rows.Remove(tempRow[0]);
                            dtFolderList.AcceptChanges();
                            gvList.DataSource = dtFolderList;
                            gvList.DataBind();

                            // Remove stays enabled only while rows remain.
                            if (gvList.VisibleRowCount == 0)
                            {
                                btnRemove.ClientEnabled = false;
                            }
                            else
                            {
                                btnRemove.ClientEnabled = true;
                            }
                            UpdateTab.Update();
                        }
                        catch (Exception Ex)
                        {

                            Common.Error_Display(Ex);
                        }

                    }
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        // Function to add the users to override combo box
        protected void AddOverrideUser()
        {
            // Loads internal users with DELFLAG '1', ACTIVE 1 and READONLYUSER 'FALSE'. USERID is
            // the hidden value column and USERNAME is the visible caption column.
            try
            {
                DB = new clsSQLDBOperation(Common.GetConnStr());
                // clear the columns
                cmbOverride.Columns.Clear();
                // The combo's column list is cleared above first, so repeated calls do not add
                // duplicate columns.
                DataTable dt = DB.cmdDataTable("SELECT USERID, USERNAME FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE=1 AND READONLYUSER='FALSE'");
                cmbOverride.DataSource = dt;
                cmbOverride.Columns.Add(dt.Columns[0].ToString());
                cmbOverride.Columns.Add(dt.Columns[1].ToString());
                cmbOverride.TextField = dt.Columns[1].ToString();
                cmbOverride.ValueField = dt.Columns[0].ToString();
                cmbOverride.Columns[0].Visible = false;
                cmbOverride.Columns[1].Caption = Resources.Resource.UserName;
                cmbOverride.DataBind();

                // The table is kept in Session so that cmbOverride_Init can rebind the same items
                // on later requests.
                Session["dt"] = dt;
                DB.closeConnection();
                DB.Dispose();
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }

        }

        // button event to open the change password form
        protected void btnChangePswd_Click()
        {
            try
            {
                // Passing false to Redirect lets the rest of this method run after the redirect is
                // queued.
                Response.Redirect("ChangePassword.aspx?REQUESTFROM=EXTERNAL", false);
                if (Session["NewPswd"] == "" && Session["ConfirmPswd"] == "")
                {
                    txtPswd.Text = "";
                    txtConPswd.Text = "";
                }
                else if (Session["NewPswd"] == "******" && Session["ConfirmPswd"] == "******")
                {
                    txtPswd.Text = "******";
                    txtConPswd.Text = "******";
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        // Collect the rights checked for each folder in the list
        protected void GetCheck()
        {
            // For each visible row, this reads the chkRead, chkFile and chkFolder template
            // checkboxes in that order and builds Y or N for each. For example, read and new
            // folder checked gives "YNY". Position j in the array matches grid row j.
            try
            {
                string strrights = "";
                // The array is sized to the visible rows, so SAVE must loop over the same
                // VisibleRowCount.
                string[] RightString = new string[gvList.VisibleRowCount];

                GridViewDataColumn cBLLRead = gvList.Columns["UREAD"] as GridViewDataColumn;
                GridViewDataColumn cBLLFile = gvList.Columns["UNEWFILE"] as GridViewDataColumn;
                GridViewDataColumn cBLLFolder = gvList.Columns["UNEWFOLDER"] as GridViewDataColumn;

                for (int j = 0; j <= gvList.VisibleRowCount - 1; j++)
                {
                    if (((DevExpress.Web.ASPxCheckBox)gvList.FindRowCellTemplateControl(j, cBLLRead, "chkRead")).Checked)
                    {
                        strrights = "Y";
                    }
                    else
                    {
                        strrights = "N";
                    }


                    if (((DevExpress.Web.ASPxCheckBox)gvList.FindRowCellTemplateControl(j, cBLLFile, "chkFile")).Checked)
                    {
                        strrights += "Y";
                    }
                    else
                    {
                        strrights += "N";
                    }

                    if (((DevExpress.Web.ASPxCheckBox)gvList.FindRowCellTemplateControl(j, cBLLFolder, "chkFolder")).Checked)
                    {
                        strrights += "Y";
                    }
                    else
                    {
                        strrights += "N";
                    }

                    RightString[j] = strrights;
                }

                // Saved for SAVE, which reads it back right after this call.
                ViewState["strRights"] = RightString;

                ViewState["dtFolderList"] = dtFolderList;
            }
            catch (Exception Ex)
            {
                // The exception is rethrown. In SAVE this call sits before the inner try, so the
                // outer catch in Page_Load reports it.
                throw;
            }
        }

        /// <summary>
        /// Calls GETEXTUSERDATA with UID. Table 0 supplies the single user row and table 1 the
        /// folder rows. Each folder's URIGHTS is read letter by letter; for example, "YNY" gives
        /// read true, new file false and new folder true. An empty table 0, or a URIGHTS shorter
        /// than three characters, throws and is reported by the catch.
        /// </summary>
        protected void DisplayUserData()
        {
            try
            {
                DB = new clsSQLDBOperation(Common.GetConnStr());
                dtFolderList = new DataTable();
                DataSet ds = new DataSet();
                ArrayList arrparam = new ArrayList();
                ArrayList Arrval = new ArrayList();

                dtFolderList.Columns.Add("FOLDERID");
                dtFolderList.Columns.Add("FOLDERNAME");
                dtFolderList.Columns.Add("LOCATION");
                dtFolderList.Columns.Add("IDPATH");
                dtFolderList.Columns.Add("UREAD", System.Type.GetType("System.Boolean"));
                dtFolderList.Columns.Add("UNEWFILE", System.Type.GetType("System.Boolean"));
                dtFolderList.Columns.Add("UNEWFOLDER", System.Type.GetType("System.Boolean"));
                dtFolderList.Columns["FOLDERNAME"].Caption = Resources.Resource.clsGrid_Cap_FName;

                arrparam.Add("UID");
                // Page_Load calls this only in modify mode, so the struid branch is the one taken
                // there.
                if (intSaveMode == clsUtility.USR_ADD_MODE)
                {
                    Arrval.Add(0);
                }
                else
                {
                    Arrval.Add(struid);
                }
                ds = DB.storeProcedureDataset("GETEXTUSERDATA", arrparam, Arrval);
                txtUser.Text = ds.Tables[0].Rows[0]["USERNAME"].ToString();
                // Kept so that SAVE can tell whether the user name was changed.
                ViewState["OrigUserName"] = txtUser.Text;
                txtFName.Text = ds.Tables[0].Rows[0]["FULLNAME"].ToString();
                txtDesc.Text = ds.Tables[0].Rows[0]["USERDESC"].ToString();
                // The stored password is decrypted into the text box, which is then disabled in
                // modify mode.
                txtPswd.Text = ModMain.DecryptStringWeb(ds.Tables[0].Rows[0]["PASSWARD"].ToString(), "");
                txtConPswd.Text = txtPswd.Text;
                txtEmail.Text = ds.Tables[0].Rows[0]["EMAIL"].ToString();
                // The value is set before DataBind. cmbOverride_DataBound then clears it if that
                // id is not among the loaded users.
                cmbOverride.Value = ds.Tables[0].Rows[0]["OVERRIDEUSER"].ToString();
                chkActive.Checked = System.Convert.ToBoolean(ds.Tables[0].Rows[0]["ACTIVE"]);
                cmbOverride.DataBind();
                dtFolderList.Rows.Clear();
                for (int i = 0; i < ds.Tables[1].Rows.Count; i++)
                {
                    dtFolderList.Rows.Add(new object[] { ds.Tables[1].Rows[i]["FOLDERID"],ds.Tables[1].Rows[i]["FOLDERNAME"],ds.Tables[1].Rows[i]["LOCATION"],
                        ds.Tables[1].Rows[i]["IDPATH"],ds.Tables[1].Rows[i]["URIGHTS"].ToString().Substring(0,1)=="Y" ? true : false,
                        ds.Tables[1].Rows[i]["URIGHTS"].ToString().Substring(1,1)=="Y" ? true: false,ds.Tables[1].Rows[i]["URIGHTS"].ToString().Substring(2,1)=="Y"? true:false});
                }
                dtFolderList.AcceptChanges();
                DB.closeConnection();
                DB.Dispose();
                // FillGrid binds the field table. Page_Load stores the same object in ViewState
                // after this method returns.
                FillGrid();
                dtFolderList.Dispose();
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }

        }

        protected void FillGrid()
        {
            try
            {
                // The key combines FOLDERID and IDPATH. The REMOVE branch later switches it to
                // FOLDERID alone.
                gvList.KeyFieldName = "FOLDERID; IDPATH";
                gvList.DataSource = dtFolderList;
                gvList.DataBind();
                if (gvList.VisibleRowCount > 0)
                {
                    btnRemove.ClientEnabled = true;
                    gvList.SettingsBehavior.AllowFocusedRow = true;
                }
                else
                {
                    btnRemove.ClientEnabled = false;
                }
                // Clicking a row selects it, which is what the LISTSELECTIONCHANGE postback
                // inspects.
                gvList.SettingsBehavior.AllowSelectByRowClick = true;
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }

        }

        protected void UpdateTab_Unload(object sender, EventArgs e)
        {
            // Passes the unloading update panel and the page to Common.RegisterUpdatePanel.
            Common.RegisterUpdatePanel((UpdatePanel)sender, Page);
        }

        #endregion

        /// <summary>
        /// Whenever rows exist, the first row is focused on every render. This is the row REMOVE
        /// acts on unless the client moves the focus.
        /// </summary>
        protected void gvList_PreRender(object sender, EventArgs e)
        {
            if (gvList.VisibleRowCount > 0)
            {
                gvList.FocusedRowIndex = 0;

                gvList.SettingsBehavior.AllowFocusedRow = true;
            }
        }

        protected void btnReset_Click(object sender, EventArgs e)
        {
            try
            {
                // If confirm_value is absent, IndexOf throws and the catch reports it.
                string confirmValue = Request.Form["confirm_value"];

                // When several values were posted, only the last counts; for example, "No,Yes"
                // becomes "Yes". A comma at position 0 is not split, so ",Yes" does not match.
                if (confirmValue.IndexOf(',') > 0)
                {
                    confirmValue = confirmValue.Split(',').Last();
                }

                if (confirmValue == "Yes")
                {
                    DB = new clsSQLDBOperation(Common.GetConnStr());
                    struid = Session["struid"].ToString();

                    // Deletes the user's settings rows and then copies every row stored under the
                    // fixed USERID literal in the second statement. The two statements run
                    // separately, delete first, so the copy replaces the old rows rather than
                    // adding to them.
                    DB.cmdExecuteNonQuery("DELETE FROM USER_SETTINGS WHERE USERID='" + struid.Replace("'", "''") + "'");
                    DB.cmdExecuteNonQuery("INSERT INTO USER_SETTINGS (USERID,TAGCODE,CURRENTVALUE) SELECT '" + struid.Replace("'", "''") + "',TAGCODE,CURRENTVALUE FROM USER_SETTINGS WHERE  USERID='UR0000'");
                    DB.Dispose();
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        /// <summary>
        /// Each data row's three template checkboxes get client names ending in the visible index.
        /// For example, row 2 gets chkRead2, chkFile2 and chkFolder2, so the names are distinct per
        /// row.
        /// </summary>
        protected void gvList_HtmlRowCreated(object sender, DevExpress.Web.ASPxGridViewTableRowEventArgs e)
        {
            if (e.RowType == DevExpress.Web.GridViewRowType.Data)
            {
                // add the control ids with incremental id value
                GridViewDataColumn cBLLRead = (sender as DevExpress.Web.ASPxGridView).Columns["UREAD"] as GridViewDataColumn;
                if (cBLLRead != null)
                {
                    ((sender as DevExpress.Web.ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, cBLLRead, "chkRead")
                        as ASPxCheckBox).ClientInstanceName = "chkRead" + e.VisibleIndex;
                }

                GridViewDataColumn cBLLFile = (sender as DevExpress.Web.ASPxGridView).Columns["UNEWFILE"] as GridViewDataColumn;
                if (cBLLFile != null)
                {
                    ((sender as DevExpress.Web.ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, cBLLFile, "chkFile")
                        as ASPxCheckBox).ClientInstanceName = "chkFile" + e.VisibleIndex;
                }

                GridViewDataColumn cBLLFolder = (sender as DevExpress.Web.ASPxGridView).Columns["UNEWFOLDER"] as GridViewDataColumn;
                if (cBLLFolder != null)
                {
                    ((sender as DevExpress.Web.ASPxGridView).FindRowCellTemplateControl(e.VisibleIndex, cBLLFolder, "chkFolder")
                         as ASPxCheckBox).ClientInstanceName = "chkFolder" + e.VisibleIndex;
                }
            }
        }

        protected void txtPassword_PreRender(object sender, EventArgs e)
        {
            try
            {
                ASPxTextBox txt = sender as ASPxTextBox;
                // The current text is written into the client Init handler, JavaScript-encoded, so
                // the text box that raised the event sets that text on the client when it
                // initialises.
                txt.ClientSideEvents.Init = "function(s, e) {s.SetText('" + HttpUtility.JavaScriptStringEncode(txt.Text) + "');}";
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        protected void cmbOverride_Init(object sender, EventArgs e)
        {
            try
            {
                // Rebinds the combo from the table AddOverrideUser stored in Session, with USERID
                // as the hidden value and USERNAME as the caption. Nothing happens if Session
                // holds no table yet.
                if (Session["dt"] != null)
                {
                    cmbOverride.DataSource = (DataTable)Session["dt"];
                    cmbOverride.Columns.Add("USERID");
                    cmbOverride.Columns.Add("USERNAME");
                    // Assign the Text -ddl
                    cmbOverride.TextField = "USERNAME";
                    // Assign the key field - ddl
                    cmbOverride.ValueField = "USERID";
                    cmbOverride.Columns[0].Visible = false;
                    cmbOverride.Columns[1].Caption = Resources.Resource.UserName;
                    cmbOverride.DataBind();
                }
            }
            catch (Exception Ex)
            {
                Common.Error_Display(Ex);
            }
        }

        protected void cmbOverride_DataBound(object sender, EventArgs e)
        {
            ASPxComboBox cmb = (ASPxComboBox)sender;
            // A value with no matching item is cleared, so the combo never shows an id that is not
            // among the loaded users.
            if (cmb.Items.FindByValue(cmb.Value) == null)
            {
                cmb.Value = null;
            }
        }
    }

}
