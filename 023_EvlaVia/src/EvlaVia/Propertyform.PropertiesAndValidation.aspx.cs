/*
 * Loads, edits and checks the profile properties of a file or folder on the property form. The two
 * load methods fetch property rows and value lists through ClsProfile and bind them to
 * GrdProfileProps. The working table is kept in ViewState["ProfileProperty"], and the mask data
 * for each row is published to the hfPropDS entry "PropDS". The add and remove buttons first read
 * the grid's current entries back into that table, then insert or drop rows, rebind and rebuild
 * PropDS the same way. ExternalProfile ("True"/"False") decides which row builder and grid reader
 * runs. Static web methods check typed values and folder templates, taking the file or folder id
 * from Session["PROPERTYFORMFFID"].
 */
using System;
using System.Collections;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml.Linq;
using DBOperation;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Globalization;

namespace EvlaVia
{
public partial class PropertyForm : System.Web.UI.Page
{
    public string OwnerId = "";
    public string strVersionOwner = "";
    public string startingposition = "";
    public string STRDOCID = "";

    /// <summary>
    /// Makes every notification, schedule and event checkbox on the alert tab read-only on the
    /// client side. An exception is passed to Common.Error_Display rather than rethrown.
    /// </summary>
    private void DisableAlertTab()
    {
        try
        {
            cmbNotifyType.ClientEnabled = false;
            cmbDay.ClientEnabled = false;
            cmbMonth.ClientEnabled = false;
            cmbAlertTime.ClientEnabled = false;
            txtEmailAlertName.ClientEnabled = false;
            txtUserEmail.ClientEnabled = false;
            chkAlert_CheckAll.ClientEnabled = false;
            chkAlert_View.ClientEnabled = false;
            chkAlert_ImportScan.ClientEnabled = false;
            chkAlert_Copy.ClientEnabled = false;
            chkAlert_Route.ClientEnabled = false;
            chkAlert_Rename.ClientEnabled = false;
            chkAlert_Move.ClientEnabled = false;
            chkAlert_CheckIn.ClientEnabled = false;
            chkAlert_CheckOut.ClientEnabled = false;
            chkAlert_Version.ClientEnabled = false;
            chkAlert_AuditSetting.ClientEnabled = false;
            chkAlert_ProfileChange.ClientEnabled = false;
            chkAlert_SecurityChange.ClientEnabled = false;
            chkAlert_OwnerChange.ClientEnabled = false;
            chkAlert_DeleteRecycleBin.ClientEnabled = false;
            chkAlert_Restore.ClientEnabled = false;
            chkAlert_Delete.ClientEnabled = false;
            chkAlert_Export.ClientEnabled = false;
            chkAlert_Scanned.ClientEnabled = false;
            chkAlert_Overwrite.ClientEnabled = false;
            chkAlert_Print.ClientEnabled = false;
            chkAlert_DocNoteChange.ClientEnabled = false;
            chkAlert_UndoCheckout.ClientEnabled = false;
            chkAlert_Shared.ClientEnabled = false;
            chkAlert_Inherit.ClientEnabled = false;
            chkAlert_AssignFlag.ClientEnabled = false;
            chkAlert_WFInitiate.ClientEnabled = false;
            chkAlert_WFComplete.ClientEnabled = false;
            chkAlert_WFCancel.ClientEnabled = false;
            chkAlert_SharedSpace.ClientEnabled = false;
        }
        catch (Exception ex)
        {
            Common.Error_Display(ex);
        }
    }

    /// <summary>
    /// Builds the editor for each data row, keyed by the row's PROPERTYID. ExternalProfile must
    /// already be set by one of the Show methods before binding.
    /// </summary>
    protected void GrdProfileProps_RowDataBound(object sender, GridViewRowEventArgs e)
    {
        if (e.Row.RowType == DataControlRowType.DataRow)
        {
            if (ExternalProfile.Value == "False")
            {
                ClsProfile objProfile = new ClsProfile();
                objProfile.CreateProfilePropertyGridRow(e.Row, ((DataRowView)e.Row.DataItem)["PROPERTYID"].ToString(), CurProfilePropertyValues);
            }
            else 
            {
                // External rows also need the external property definitions and a shared DataSet.
                // That DataSet is passed by ref and stored back afterwards, so whatever one row's
                // builder adds is there for the next row.
                DataTable dtProfilePropsExternal = GetFileProfilePropertiesExternal();
                DataSet dsExternal = GetExternal_DS();
                if (dsExternal == null)
                {
                    dsExternal = new DataSet();
                }

                DataTable dt = (DataTable)ViewState["ProfileProperty"];
                ClsProfile objProfile = new ClsProfile();
                objProfile.CreateProfilePropertyGridRow_External(e.Row, ((DataRowView)e.Row.DataItem)["PROPERTYID"].ToString(), CurProfilePropertyValues, dtProfilePropsExternal, ref dsExternal, dt, blnNewStaticValAdded);
                SetExternal_DS(dsExternal);
            }
        }
    }
    protected void GrdProfileProps_RowUpdating(object sender, GridViewUpdateEventArgs e)
    {
    }

    /// <summary>
    /// Loads the profile properties of file or folder FID. dttemp[0] holds the property rows,
    /// dttemp[1] the value lists and dttemp[2] the external definitions, which may be null.
    /// </summary>
    private void ShowFolderProperties(string FID)
    {
        try
        {
            ClsProfile objProfile = new ClsProfile();
            DataTable[] dttemp = objProfile.GetFileFolderProfilePropertiesDBValues(FID);

            // The row count is checked first, so a folder with no properties is treated as
            // internal instead of throwing.
            if (dttemp[0].Rows.Count > 0 && dttemp[0].Rows[0]["ISEXTERNAL"].ToString() == "True")
                ExternalProfile.Value = "True";
            else
                ExternalProfile.Value = "False";

            if (dttemp[2] != null)
                ViewState["DTProfileProps_External"] = dttemp[2];

            CurProfilePropertyValues = dttemp[1];
            GrdProfileProps.DataSource = dttemp[0];
            ViewState["ProfileProperty"] = dttemp[0];
            // Keeps an independent copy as a snapshot next to the working table, so later edits to
            // ProfileProperty leave ProfileProperty_Org unchanged.
            ViewState["ProfileProperty_Org"] = dttemp[0].Copy();
            GrdProfileProps.DataBind();

            ArrayList list = new ArrayList();
            foreach (DataRow dr in dttemp[0].Rows)
            {
                // Each entry joins KEY, EDITMASK, MASKTYPE, SAMPLE, UNIQUEVAL and PROPERTYID with
                // the ♠ separator in that fixed order. Every place that rebinds the grid rebuilds
                // the list the same way so it stays aligned with the rows.
                list.Add(dr["KEY"].ToString() + "♠" + dr["EDITMASK"].ToString() + "♠" + dr["MASKTYPE"].ToString() + "♠" + dr["SAMPLE"].ToString() + "♠" + dr["UNIQUEVAL"].ToString() + "♠" + dr["PROPERTYID"].ToString());
            }
            hfPropDS.Remove("PropDS");
            hfPropDS.Set("PropDS", list);
            dttemp[0].Dispose();
            dttemp[1].Dispose();
            if (dttemp[2] != null)
                dttemp[2].Dispose();
        }
        catch (Exception ex)
        {
            Common.Error_Display(ex);
        }
    }
    /// <summary>
    /// Same as ShowFolderProperties, but loads by profile id and keeps no _Org snapshot.
    /// </summary>
    private void ShowProfileProperties(string PROFILEID)
    {
        try
        {
            ClsProfile objProfile = new ClsProfile();
            DataTable[] dttemp = objProfile.GetProfilePropertiesDBValues(PROFILEID, "", true);

            // Reads Rows[0] without a count check, so a profile with no properties throws here and
            // ends in the catch, leaving the grid unbound.
            if (dttemp[0].Rows[0]["ISEXTERNAL"].ToString() == "True")
                ExternalProfile.Value = "True";
            else
                ExternalProfile.Value = "False";
            
            CurProfilePropertyValues = dttemp[1];
            GrdProfileProps.DataSource = dttemp[0];
            ViewState["ProfileProperty"] = dttemp[0];
            if (dttemp[2] != null)
                ViewState["DTProfileProps_External"] = dttemp[2];
            GrdProfileProps.DataBind();

            ArrayList list = new ArrayList();
            foreach (DataRow dr in dttemp[0].Rows)
            {
                list.Add(dr["KEY"].ToString() + "♠" + dr["EDITMASK"].ToString() + "♠" + dr["MASKTYPE"].ToString() + "♠" + dr["SAMPLE"].ToString() + "♠" + dr["UNIQUEVAL"].ToString() + "♠" + dr["PROPERTYID"].ToString());
            }
            hfPropDS.Remove("PropDS");
            hfPropDS.Set("PropDS", list);

            dttemp[0].Dispose();
            dttemp[1].Dispose();
            if (dttemp[2] != null)
                dttemp[2].Dispose();
        }
        catch (Exception ex)
        {
            Common.Error_Display(ex);
        }
    }

    /// <summary>
    /// Returns only the value-list table (index 1) for a profile. It returns null if fewer than two
    /// tables come back or the lookup throws.
    /// </summary>
    private DataTable GetProfilePropertiesValueList(string PROFILEID)
    {
        try
        {
            DataTable[] dttemp;
            ClsProfile objProfile = new ClsProfile();
            dttemp = objProfile.GetProfilePropertiesDBValues(PROFILEID, "", true);
            if (dttemp.Length > 1)
                return dttemp[1];
            else
                return null;
        }
        catch (Exception ex)
        {
            Common.Error_Display(ex);
            return null;
        }
    }

    /// <summary>
    /// Adds another blank value row for a multi-valued property. The row index comes from the
    /// button's CommandArgument, passed through Convert.ToInt16.
    /// </summary>
    protected void BtnAddProfileProperty_Click(object sender, ImageClickEventArgs e)
    {
        try
        {
            // The grid's current entries are read back into the ViewState table first; otherwise
            // unsaved typing would be lost on rebind.
            DataTable dt = (DataTable)ViewState["ProfileProperty"];
            if (dt.Rows[0]["ISEXTERNAL"].ToString() == "True")
            {
                DataTable dtProfilePropsExternal = GetFileProfilePropertiesExternal();
                if (dtProfilePropsExternal == null)
                {
                    dtProfilePropsExternal = new DataTable();
                }

                ClsProfile objProfile = new ClsProfile();
                dt = objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dt, ref dtProfilePropsExternal);
            }
            else
            {
                ClsProfile objProfile = new ClsProfile();
                dt = objProfile.GetProfilePropertiesGridValues(GrdProfileProps, dt);
            }

            int key = Convert.ToInt16(((ImageButton)sender).CommandArgument);            
            int addindex = key;

            DataRow NewPropRow = dt.Rows[key];
            // Nothing is added while the clicked row is still empty.
            if (NewPropRow["PROPERTYVALUE"].ToString().Trim() == "")
                return;
            string strperid = NewPropRow["PROPERTYID"].ToString().Trim();
            // This scan runs to the end of the table, not just the adjacent rows. Any empty row
            // with the same PROPERTYID blocks the add, so a property never gets two pending
            // blanks.
            for (int i = key; i <= dt.Rows.Count - 1; i++)
            {
                DataRow dr = dt.Rows[i];
                if (dr["PROPERTYID"].ToString() == strperid)
                {
                    if (dr["PROPERTYVALUE"].ToString() == "")
                    {
                        return;
                    }
                }
            }

            // Finds the last row of the run of rows sharing the property. Example: rows 0 and 1
            // are property A and row 2 is B; clicking row 0 gives addindex 1, and the copy is
            // inserted at index 2, right after the group.
            for (int i = addindex; i <= dt.Rows.Count - 1; i++)
            {
                if (dt.Rows[i]["PROPERTYID"].ToString() == strperid)
                {
                    addindex = i;
                }
                else
                    break;
            }
            
            if (ExternalProfile.Value == "True")
            {
                DataTable dtProfilePropsExternal = GetFileProfilePropertiesExternal();
                // For external profiles, a property named in any DEPENDENTON value cannot get
                // extra rows. Message A413 is shown instead.
                if (dtProfilePropsExternal.Rows.Count > 0 && dtProfilePropsExternal.Select("DEPENDENTON LIKE '%" + NewPropRow["PROPERTYID"].ToString() +"%'").Count() > 0)
                {
                    Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A413);
                    return;
                }
            }

            NewPropRow = dt.NewRow();
            NewPropRow.ItemArray = dt.Rows[key].ItemArray; // Copy the current row into the new row

            // A null PROPERTYNAME marks the row as an added copy. BtnRemoveProfileProperty_Click
            // relies on this to delete such rows but only blank original ones.
            NewPropRow["PROPERTYNAME"] = DBNull.Value;
            // Gives the copy a fresh key one above the current maximum. Example: keys 1 to 5 give
            // KEY 6, so keys stay unique even after rows are inserted mid-table.
            NewPropRow["KEY"] = Convert.ToInt16(dt.Select("KEY=MAX(KEY)")[0]["KEY"]) + 1;
            NewPropRow["PROPERTYVALUE"] = "";

            dt.Rows.InsertAt(NewPropRow, addindex + 1);

            // The value lists are reloaded from the profile selected in cmbProfile because
            // RowDataBound needs them during the rebind.
            CurProfilePropertyValues = GetProfilePropertiesValueList(cmbProfile.Value.ToString());
            GrdProfileProps.DataSource = dt;
            GrdProfileProps.DataBind();

            ArrayList list = new ArrayList();
            foreach (DataRow dr in dt.Rows)
            {
                list.Add(dr["KEY"].ToString() + "♠" + dr["EDITMASK"].ToString() + "♠" + dr["MASKTYPE"].ToString() + "♠" + dr["SAMPLE"].ToString() + "♠" + dr["UNIQUEVAL"].ToString() + "♠" + dr["PROPERTYID"].ToString());
            }
            hfPropDS.Remove("PropDS");
            hfPropDS.Set("PropDS", list);
            ViewState["ProfileProperty"] = dt;
            dt.Dispose();

            // Sets the script variable blnProperty to true after the postback.
            ScriptManager.RegisterClientScriptBlock(GrdProfileProps, this.GetType(), "", "blnProperty = true;", true);
        }
        catch (Exception ex)
        {
            Common.Error_Display(ex);
        }
    }
    /// <summary>
    /// Removes an added value row, or blanks an original one, at the index in CommandArgument.
    /// </summary>
    protected void BtnRemoveProfileProperty_Click(object sender, ImageClickEventArgs e)
    {
        try
        {
            int key = Convert.ToInt16(((ImageButton)sender).CommandArgument);
            DataTable dt = (DataTable)ViewState["ProfileProperty"];
            if(dt.Rows[0]["ISEXTERNAL"].ToString() == "True")
            {
                ClsProfile objProfile = new ClsProfile();
                DataTable dtProfilePropsExternal = GetFileProfilePropertiesExternal();
                if (dtProfilePropsExternal == null)
                {
                    dtProfilePropsExternal = new DataTable();
                }
                // The grid is read back first, as in the add handler. ClearDepenPropVals receives
                // the clicked property's id, the external definitions and the table by ref, so dt
                // may come back changed before the row is touched.
                dt = objProfile.GetProfilePropertiesGridValues_External(GrdProfileProps, dt, ref dtProfilePropsExternal);
                ArrayList Arr = new ArrayList();
                objProfile.ClearDepenPropVals(dt.Rows[key]["PROPERTYID"].ToString(), ref Arr, dtProfilePropsExternal, ref dt);
            }
            else
            {
                ClsProfile objProfile = new ClsProfile();
                dt = objProfile.GetProfilePropertiesGridValues(GrdProfileProps, dt);
            }

            // Only rows created by the add button (PROPERTYNAME null) are deleted. Original rows
            // keep their place and lose only their value.
            if(dt.Rows[key]["PROPERTYNAME"] == DBNull.Value)
            {
                dt.Rows.RemoveAt(key);
            }
            else
            {
                dt.Rows[key]["PROPERTYVALUE"] = "";
            }

            CurProfilePropertyValues = GetProfilePropertiesValueList(cmbProfile.Value.ToString());
            GrdProfileProps.DataSource = dt;
            GrdProfileProps.DataBind();
            ViewState["ProfileProperty"] = dt;

            ArrayList list = new ArrayList();
            foreach (DataRow dr in dt.Rows)
            {
                list.Add(dr["KEY"].ToString() + "♠" + dr["EDITMASK"].ToString() + "♠" + dr["MASKTYPE"].ToString() + "♠" + dr["SAMPLE"].ToString() + "♠" + dr["UNIQUEVAL"].ToString() + "♠" + dr["PROPERTYID"].ToString());
            }
            hfPropDS.Remove("PropDS");
            hfPropDS.Set("PropDS", list);

            ScriptManager.RegisterClientScriptBlock(GrdProfileProps, this.GetType(), "", "blnProperty = true;", true);
            dt.Dispose();
        }
        catch (Exception ex)
        {
            Common.Error_Display(ex);
        }
    }


    protected void pageControlProperty_ActiveTabChanged(object source, DevExpress.Web.TabControlEventArgs e)
    {
    }
    protected void chkAudit_AssignFlag_CheckedChanged(object sender, EventArgs e)
    {
    }
    /// <summary>
    /// Hands the unloading update panel to Common.RegisterUpdatePanel.
    /// </summary>
    protected void UP_Unload(object sender, EventArgs e)
    {
        Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
    }

    /// <summary>
    /// Returns two results joined by ♠. The first is "TRUE" when the mask matches, the validator's
    /// error text when it doesn't, or "FALSE" when there is no mask. The second is "TRUE" when
    /// uniqueness is required and CheckUniqueVal returns false, a duplicate message when it returns
    /// true, or "FALSE" when uniqueness is not required. Example: a matching value with a unique
    /// flag that passes gives "TRUE♠TRUE".
    /// </summary>
    [System.Web.Services.WebMethod]
    public static string MaskValidation(string strval, string mask, string masktype, string unqval, string prop)
    {
        string rtnreturn = "";
        ClsProfile objprofile = new ClsProfile();
        // Session["PROPERTYFORMFFID"] must be set; if it is missing, ToString throws, and nothing
        // here catches it.
        objprofile.strfilefolderid = HttpContext.Current.Session["PROPERTYFORMFFID"].ToString();

        if (mask != "")
        {
            // ♠ characters in the incoming mask are turned back into backslashes before
            // validation, which always uses the en-US culture.
            mask = mask.Replace("♠", "\\");
            if (objprofile.ValidateMask(strval, mask, System.Globalization.CultureInfo.CreateSpecificCulture("en-US"), masktype) == false)
            {
                rtnreturn = objprofile.STRERRORSTRING;
            }
            else
                rtnreturn = "TRUE";
        }
        else
            rtnreturn = "FALSE";

        if (unqval.ToUpper() == "TRUE")
        {
            if (objprofile.CheckUniqueVal(prop, strval) == false)
                rtnreturn += "♠TRUE";
            else
                rtnreturn += "♠Duplicate values are not allowed";
        }
        else
            rtnreturn += "♠FALSE";

        return rtnreturn;
    }

    /// <summary>
    /// Returns "True" unless a profile tied to the first part of the folder's path fails
    /// CheckMandatoryField. Errors also give "False".
    /// </summary>
    [System.Web.Services.WebMethod]
    public static string FolderTemplateValidation(string strval)
    {
        clsSQLDBOperation objsql = new clsSQLDBOperation(Common.GetConnStr());
        objsql.OpenConnection();
        string dtvalidation = "True";
        try
        {
            // The path is split on '>', and only its first segment is matched against BASLOC
            // mappings. Doubling the quotes keeps a quote in a folder name from ending the SQL
            // literal.
            string[] Folderpath = Common.GetPath(HttpContext.Current.Session["PROPERTYFORMFFID"].ToString(), "N").Split(new char[] { '>' });
            string STRSQL = "SELECT PROFILEID,MAPPEDTO,FORMAT,FORMATNAME FROM PROFILEPROPMAPPING WHERE PROFILEID = (SELECT PROFILEID FROM PROFILEPROPMAPPING WHERE MAPPEDTO='BASLOC' AND FORMAT='" + Folderpath[0].Replace("'", "''") + "')";
            DataTable dtAsgnProfileProperty = objsql.cmdDataTable(STRSQL);
            if (dtAsgnProfileProperty.Rows.Count > 0)
            {
                var distinctRows = (from DataRow dRow in dtAsgnProfileProperty.AsEnumerable() select dRow["PROFILEID"]).Distinct();

                foreach (object distprofileid in distinctRows)
                {
                    if (!CheckMandatoryField(distprofileid.ToString(), dtAsgnProfileProperty))
                    {
                        // The connection is closed on every exit path, including the early "False"
                        // and the catch.
                        objsql.closeConnection();
                        return "False";
                    }
                }
            }
            objsql.closeConnection();
            return dtvalidation;
        }
        catch (Exception e)
        {
            objsql.closeConnection();
            Common.Error_Display(e);
            return "False";
        }
    }

    /// <summary>
    /// Splits strval on backslashes and returns true if any non-empty segment passes. A segment
    /// passes if it is exactly one of the date/time tokens, contains one, or, with &lt;&lt; and
    /// &gt;&gt; removed, names a row in dtAsgnProp whose REQUIREDFIELD is true. Example:
    /// "&lt;&lt;YYYY&gt;&gt;\&lt;&lt;Dept&gt;&gt;" passes on its first segment. "Dept" alone passes
    /// only if a Dept row is required. An empty string returns false.
    /// </summary>
    private static bool CheckMandatoryField(string strval, DataTable dtAsgnProp)
    {
        try
        {
            bool Isvalid = false;
            string chkmask;
            string[] strMask = strval.Split('\\');
            ArrayList aryMask = new ArrayList();

            aryMask.Add("<<DDMMYYYY>>");
            aryMask.Add("<<MMDDYYYY>>");
            aryMask.Add("<<YYYYMMDD>>");
            aryMask.Add("<<DD>>");
            aryMask.Add("<<DDD>>");
            aryMask.Add("<<MM>>");
            aryMask.Add("<<MMM>>");
            aryMask.Add("<<YY>>");
            aryMask.Add("<<YYYY>>");
            aryMask.Add("<<HHmmss>>");
            aryMask.Add("<<hhmmsstt>>");
            aryMask.Add("<<HH>>");
            aryMask.Add("<<hh>>");
            aryMask.Add("<<mm>>");
            aryMask.Add("<<ss>>");
            aryMask.Add("<<tt>>");

            foreach (string strpropmask in strMask)
            {
                if (strpropmask != "")
                {
                    chkmask = strpropmask;
                    if (aryMask.Contains(chkmask))
                    {
                        Isvalid = true;
                        continue;
                    }
                    else
                    {
                        foreach (object maskarray in aryMask)
                        {
                            if (chkmask.Contains(maskarray.ToString()))
                                Isvalid = true;
                        }
                        chkmask = strpropmask.Replace(">>", "").Replace("<<", "");
                        if (chkmask != "")
                        {
                            // Quotes are doubled so a property name containing an apostrophe still
                            // forms a valid filter.
                            DataRow[] Rows = dtAsgnProp.Select("PROPERTYNAME='" + chkmask.Replace("'", "''") + "'");
                            if (Rows.Count() > 0 && Convert.ToBoolean(Rows[0]["REQUIREDFIELD"]))
                                Isvalid = true;
                        }
                    }
                }
            }
            return Isvalid;
        }
        catch (Exception e)
        {
            Common.Error_Display(e);
            return false;
        }
    }

    /// <summary>
    /// Returns column S from the first row of DOCID_GETCURRENTPOSITION for strfid, or "" when no
    /// row comes back. The local startingposition hides the page field of the same name, so the
    /// field is not changed.
    /// </summary>
    public string GETGLOBAL_LOCALCOUNTER(string strfid)
    {
        DataTable dtPosition = new DataTable();
        string startingposition = "";
        clsSQLDBOperation objSQL = new clsSQLDBOperation(Common.GetConnStr());
        objSQL.OpenConnection();
        try
        {
            // A null id is sent as an empty string. The finally block closes the connection even
            // if the query throws, and that exception then propagates to the caller.
            dtPosition = objSQL.cmdDataTable("SELECT S from DOCID_GETCURRENTPOSITION ('" + (strfid ?? "").Replace("'", "''") + "')");
        }
        finally
        {
            objSQL.closeConnection();
        }
        // For the literal id "FD99999999" and for any other id, the result is the same: the first
        // row's S, or the initial empty string.
        if (strfid == "FD99999999")
        {
            if (dtPosition.Rows.Count > 0)
                startingposition = dtPosition.Rows[0]["S"].ToString();
            else
                startingposition = "";
        }
        else
        {
            if (dtPosition.Rows.Count > 0)
                startingposition = dtPosition.Rows[0]["S"].ToString();
        }
        return startingposition;
    }

    /// <summary>
    /// Binds the security grid to the table in Session["dtSecurity"]. When the session holds
    /// nothing, the grid's data source is left as it was.
    /// </summary>
    protected void gvSecurity_DataBinding(object sender, EventArgs e)
    {
        DevExpress.Web.ASPxGridView gv = (DevExpress.Web.ASPxGridView)sender;
        if (Session["dtSecurity"] != null)
            gv.DataSource = Session["dtSecurity"];
    }
}
}
