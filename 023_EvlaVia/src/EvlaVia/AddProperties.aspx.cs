/*
 * Edits a single property definition and saves it through stored procedures. A property has a
 * name, a description and one of three kinds: user input (flag "1"), a static list of values (flag
 * "0") or dynamic content (flag "3"). After the login check, Page_Load opens a database connection
 * for the request. On first load it fills the form from PROPERTIES joined to MASK, where an ID of
 * "-1" starts a new property; on postback it acts on a keyword in the event argument. The working
 * list of values lives in ViewState under PROPERTYVALS, with the loaded copy under
 * PROPERTYVALS_OLD, and the hidden field hfPropID carries MASKID, SETRELATION and USERGROUP
 * between requests. A numeric mask is inserted or updated through addeditnewmask before
 * NEWPROPERTY or UPDATEPROPERTY runs, so the saved property can carry the mask's id.
 */
using System;
using System.Data;
using System.Configuration;
using DBOperation;
using System.Collections;
using System.Web;
using DevExpress.Web;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Globalization;
using System.Net.Mail;
using System.Security.Cryptography;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

namespace EvlaVia
{
    public partial class AddProperties : System.Web.UI.Page
    {
        /// <summary>
        /// Created and opened near the top of Page_Load and closed and disposed in its finally
        /// block, so the helper methods that use it only work while Page_Load is running.
        /// </summary>
        DBOperation.clsSQLDBOperation objDB;
        /// <summary>
        /// Set again from the ID request value on every request, on first load and on postback
        /// alike; the value "-1" selects the new-property paths.
        /// </summary>
        string Propertyid;
        protected override void InitializeCulture()
        {
            // Both cultures come from the LNCulture app setting, and passing false ignores the
            // machine user's overrides, so number and date parsing follow the configured culture
            // as defined.
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // Runs before the database object exists; if it throws, objDB is still null, which
                // the null check in the finally block allows for.
                Common.CheckUserLogin(false);
                objDB = new DBOperation.clsSQLDBOperation(Common.GetConnStr());
                // This connection is closed in the finally block on every way out of the try,
                // including the early returns after a failed name check.
                objDB.OpenConnection();
                if (!IsPostBack)
                {
                    // The picker is filled from resource strings only on first load; the control
                    // keeps its items across postbacks, so adding them again would duplicate them.
                    cmbText_Dyn.Items.Add(Resources.Resource.Dynamic_userfullname);
                    cmbText_Dyn.Items.Add(Resources.Resource.Dynamic_username);
                    cmbText_Dyn.Items.Add(Resources.Resource.Dynamic_Emaild);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_DD);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_YY);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_DDD);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_DDMMYYYY);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_MMDDYYYY);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_YYYYMMDD);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_MM);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_MMM);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_YYYY);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_HHmmss);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_hhmmsstt);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_HH);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_hh1);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_ss);
                    cmbText_Dyn.Items.Add(Resources.Resource.DateFormat_tt);
                    // cmbDataType serves user input, and cmbDataType_dyn has Users/Groups as a
                    // fourth choice. For a new property the save picks the dynamic tag format by
                    // the index of cmbDataType_dyn (0 Text, 1 Numeric, 2 Date, 3 Users/Groups), so
                    // this order must stay as it is.
                    cmbDataType.Items.Add("Text");
                    cmbDataType.Items.Add("Numeric");
                    cmbDataType.Items.Add("Date");
                    cmbDataType_dyn.Items.Add("Text");
                    cmbDataType_dyn.Items.Add("Numeric");
                    cmbDataType_dyn.Items.Add("Date");
                    cmbDataType_dyn.Items.Add("Users/Groups");
                    // Configures the user browser that is shown for a custom user/group list; its
                    // panel divAttachInitiators is shown or hidden together with the custom list
                    // choice.
                    AttachInitiators.UserID = clsAppSetting.ApplicationSetting.UserID;
                    AttachInitiators.AllowDelete = true;
                    AttachInitiators.ShowLinkButton = true;
                    AttachInitiators.UserControlMode = UCAttachment.BrowseMode.Users;
                    AttachInitiators.IsTriggeredByUser = true;
                    AttachInitiators.ShowOnlyInitiator = false;
                    AttachInitiators.ShowWorkflowUser = false;
                    Propertyid = Request["ID"].Trim();
                    // New property: start as a user-input Text property with only the text area
                    // visible and the static and dynamic control groups disabled.
                    if (Propertyid == "-1")
                    {
                        rdgUserInput.Checked = true;
                        cmbDataType.SelectedIndex = 0;
                        Numdiv.Style["display"] = "none";
                        Dtdiv.Style["display"] = "none";
                        Textdiv.Style["display"] = "block";
                        divUserNum.Style["display"] = "none";
                        divUserText.Style["display"] = "block";
                        divTextMask.Style["display"] = "block";
                        divlblfixed_digit.Style["display"] = "none";
                        divspnfixed_digits.Style["display"] = "none";
                        divspndecimals.Style["display"] = "none";
                        divlblDecimals.Style["display"] = "none";
                        divlblCrncySymb.Style["display"] = "none";
                        divtxtCrncySymb.Style["display"] = "none";
                        divAttachInitiators.Style["display"] = "none";
                        enabledisableDynamic(false);
                        enabledisablestatic(false);
                        enabledisableUI(true);
                        // A MASKID of "-1" means no mask yet; the save turns "-1" into a database
                        // NULL rather than storing it.
                        hfPropID.Set("MASKID", "-1");
                        hfPropID.Set("SETRELATION", "False");
                        // Two separate empty tables are created, so values added later change only
                        // the working list and not the loaded copy.
                        ViewState["PROPERTYVALS"] = CreateDTPROP();
                        ViewState["PROPERTYVALS_OLD"] = CreateDTPROP();
                        txtIndexName.Focus();
                        hfPropID.Set("USERGROUP", "");
                    }
                    else
                    {
                        // The left join still returns one row for a property without a mask, with
                        // MASKID, MASKTYPE, SAMPLE and MASKNAME empty; single quotes in the ID are
                        // doubled inside the literal.
                        DataTable dt = objDB.cmdDataTable("SELECT PROPERTYID,PROPERTYNAME,PROPERTYDESC,DATATYPE,PROPERTYFLAG, UNIQUEVAL,DYNAMIC_TAGS,LOCKED,MASK.MASKID, EDITMASK,MASKTYPE,CUSTOM,MASKNAME,SAMPLE, INHERITED ,SETRELATION FROM PROPERTIES LEFT OUTER JOIN MASK ON MASK.MASKID= PROPERTIES.MASKID WHERE PROPERTYID='" + Propertyid.Replace("'", "''") + "'");
                        ViewState["PROPERTYINFO"] = dt;
                        if (dt.Rows.Count > 0)
                        {
                            txtIndexName.Text = dt.Rows[0]["PROPERTYNAME"].ToString();
                            txtIndexDesc.Text = dt.Rows[0]["PROPERTYDESC"].ToString();
                            // A NULL MASKID from the left join reads as an empty string and is
                            // stored as "-1".
                            if (dt.Rows[0]["MASKID"].ToString() == "")
                            {
                                hfPropID.Set("MASKID", "-1");
                            }
                            else
                            {
                                hfPropID.Set("MASKID", dt.Rows[0]["MASKID"].ToString());
                            }
                            // SETRELATION as loaded is kept so the update save can tell whether
                            // document relation was switched on during this edit; a NULL is stored
                            // here as an empty string.
                            hfPropID.Set("SETRELATION", dt.Rows[0]["SETRELATION"].ToString());
                            // For numeric masks the spinner fields are rebuilt from SAMPLE, which
                            // addeditnewmask writes in one of three formats; any other mask shows
                            // only its name.
                            if (dt.Rows[0]["MASKTYPE"].ToString() == "NUMERIC_MASK")
                            {
                                if (dt.Rows[0]["SAMPLE"].ToString() != "")
                                {
                                    // A fixed-digit sample looks like "F5, D2" and is recognised
                                    // by its comma, which is tested first. Splitting on the comma
                                    // gives "F5" and " D2", and removing the letters leaves "5"
                                    // and " 2". Convert.ToInt16 accepts the leading space, so the
                                    // result is 5 fixed digits and 2 decimals; item index 2 is
                                    // Fixed Digits.
                                    if (dt.Rows[0]["SAMPLE"].ToString().Contains(","))
                                    {
                                        cmbNumericMask.SelectedIndex = 2;
                                        lblfixed_digit.Text = "Fixed Digits:";
                                        string[] numstr = dt.Rows[0]["SAMPLE"].ToString().Split(',');
                                        if (numstr.Length == 2)
                                        {
                                            string strfixeddigits = numstr[0].Replace("F", "");
                                            if (strfixeddigits.Trim() != "")
                                            {
                                                spnfixed_digits.Value = Convert.ToInt16(strfixeddigits);
                                            }
                                            string strdecimal = numstr[1].Replace("D", "");
                                            if (strdecimal.Trim() != "")
                                            {
                                                spndecimals.Value = Convert.ToInt16(strdecimal);
                                            }
                                        }
                                        divlblfixed_digit.Style["display"] = "block";
                                        divspnfixed_digits.Style["display"] = "block";
                                        divspndecimals.Style["display"] = "block";
                                        divlblDecimals.Style["display"] = "block";
                                        divlblCrncySymb.Style["display"] = "none";
                                        divtxtCrncySymb.Style["display"] = "none";
                                        divAttachInitiators.Style["display"] = "block";
                                    }
                                    else if (dt.Rows[0]["SAMPLE"].ToString().StartsWith("C"))
                                    {
                                        cmbNumericMask.SelectedIndex = 1;
                                        lblfixed_digit.Text = "Max. Digits:";
                                        string[] numstr = dt.Rows[0]["SAMPLE"].ToString().Split('#');
                                        if (numstr.Length == 3)
                                        {
                                            string strdecimal = numstr[0].Replace("C", "");
                                            if (strdecimal != "")
                                            {
                                                spndecimals.Value = Convert.ToInt16(strdecimal);
                                            }
                                            string strfixeddigits = numstr[2].Replace("M", "");
                                            if (strfixeddigits != "")
                                            {
                                                spnfixed_digits.Value = Convert.ToInt16(strfixeddigits);
                                            }
                                            txtCrncySymb.Text = numstr[1];
                                        }
                                        divlblfixed_digit.Style["display"] = "block";
                                        divspnfixed_digits.Style["display"] = "block";
                                        divspndecimals.Style["display"] = "block";
                                        divlblDecimals.Style["display"] = "block";
                                        divlblCrncySymb.Style["display"] = "block";
                                        divtxtCrncySymb.Style["display"] = "block";
                                        divAttachInitiators.Style["display"] = "block";
                                    }
                                    else if (dt.Rows[0]["SAMPLE"].ToString().StartsWith("P"))
                                    {
                                        cmbNumericMask.SelectedIndex = 3;
                                        string[] numstr = dt.Rows[0]["SAMPLE"].ToString().Split('#');
                                        if (numstr.Length == 2)
                                        {
                                            string strdecimal = numstr[0].Replace("P", "");
                                            if (strdecimal.Trim() != "")
                                            {
                                                spndecimals.Value = Convert.ToInt16(strdecimal);
                                            }
                                        }
                                        divlblfixed_digit.Style["display"] = "none";
                                        divspnfixed_digits.Style["display"] = "none";
                                        divspndecimals.Style["display"] = "block";
                                        divlblDecimals.Style["display"] = "block";
                                        divlblCrncySymb.Style["display"] = "none";
                                        divtxtCrncySymb.Style["display"] = "none";
                                        divAttachInitiators.Style["display"] = "none";
                                    }
                                }
                            }
                            else
                            {
                                txtMask.Text = dt.Rows[0]["MASKNAME"].ToString();
                            }
                            // txtMask is filled only for non-numeric masks above, so a numeric
                            // mask does not by itself switch the button to Edit Mask.
                            if (txtMask.Text == "")
                            {
                                btnSetMask.Text = "Set Mask";
                            }
                            else
                            {
                                btnSetMask.Text = "Edit Mask";
                            }
                            // UNIQUEVAL, INHERITED and SETRELATION are all read the same way: NULL
                            // counts as false, and a non-null bit column's text ("True" or
                            // "False") goes through bool.Parse.
                            if (dt.Rows[0]["UNIQUEVAL"] != DBNull.Value)
                            {
                                if (bool.Parse(dt.Rows[0]["UNIQUEVAL"].ToString()) == true)
                                {
                                    chkUnqVal.Checked = true;
                                }
                                else
                                {
                                    chkUnqVal.Checked = false;
                                }
                            }
                            else
                            {
                                chkUnqVal.Checked = false;
                            }
                            if (dt.Rows[0]["INHERITED"] != DBNull.Value)
                            {
                                if (bool.Parse(dt.Rows[0]["INHERITED"].ToString()) == true)
                                {
                                    chkInheritIndex.Checked = true;
                                }
                                else
                                {
                                    chkInheritIndex.Checked = false;
                                }
                            }
                            else
                            {
                                chkInheritIndex.Checked = false;
                            }
                            if (dt.Rows[0]["SETRELATION"] != DBNull.Value)
                            {
                                if (bool.Parse(dt.Rows[0]["SETRELATION"].ToString()) == true)
                                {
                                    chkDocRelation.Checked = true;
                                }
                                else
                                {
                                    chkDocRelation.Checked = false;
                                }
                            }
                            else
                            {
                                chkDocRelation.Checked = false;
                            }
                            // PROPERTYFLAG selects the kind: "1" is user input, "0" a static list
                            // and "3" dynamic. Each branch enables only the matching group of
                            // controls and sets USERGROUP so the hidden field always has a value
                            // on postback.
                            if (dt.Rows[0]["PROPERTYFLAG"].ToString() == "1")
                            {
                                rdgUserInput.Checked = true;
                                rdgStatic.Checked = false;
                                rdgDynamic.Checked = false;
                                enabledisableDynamic(false);
                                enabledisablestatic(false);
                                enabledisableUI(true);
                                // For an existing property the type list is narrowed. A Text
                                // property offers only Text, while a Date or Numeric property can
                                // keep its type or change to Text.
                                if (dt.Rows[0]["DATATYPE"].ToString().ToUpperInvariant() == "TEXT")
                                {
                                    cmbDataType.Items.Clear();
                                    cmbDataType.Items.Add("Text");
                                    cmbDataType.Text = "Text";
                                    // The stored values are loaded sorted by value and kept as
                                    // both the working and the loaded list; the update save
                                    // compares the two to find added and removed values.
                                    DataTable dtval = objDB.cmdDataTable("SELECT * FROM PROPERTYVALUE WHERE PROPERTYID='" + Propertyid.Replace("'", "''") + "' ORDER BY PROPERTYVALUE");
                                    ViewState["PROPERTYVALS"] = dtval;
                                    ViewState["PROPERTYVALS_OLD"] = dtval;
                                    BindLstUI(dtval);
                                    divUserNum.Style["display"] = "none";
                                    divUserText.Style["display"] = "block";
                                    divTextMask.Style["display"] = "block";
                                    // Without a mask the numeric spinner rows stay hidden; when a
                                    // mask exists, their visibility was already set by the mask
                                    // branch above.
                                    if(dt.Rows[0]["MASKID"].ToString() =="")
                                    {
                                        divlblfixed_digit.Style["display"] = "none";
                                        divspnfixed_digits.Style["display"] = "none";
                                        divspndecimals.Style["display"] = "none";
                                        divlblDecimals.Style["display"] = "none";
                                        divlblCrncySymb.Style["display"] = "none";
                                        divtxtCrncySymb.Style["display"] = "none";
                                    }
                                }
                                else if (dt.Rows[0]["DATATYPE"].ToString().ToUpperInvariant() == "DATE")
                                {
                                    cmbDataType.Items.Clear();
                                    cmbDataType.Items.Add("Text");
                                    cmbDataType.Items.Add("Date");
                                    cmbDataType.Text = "Date";
                                    divUserNum.Style["display"] = "none";
                                    divUserText.Style["display"] = "none";
                                    divTextMask.Style["display"] = "none";
                                    divlblfixed_digit.Style["display"] = "none";
                                    divspnfixed_digits.Style["display"] = "none";
                                    divspndecimals.Style["display"] = "none";
                                    divlblDecimals.Style["display"] = "none";
                                    divlblCrncySymb.Style["display"] = "none";
                                    divtxtCrncySymb.Style["display"] = "none";
                                }
                                else if (dt.Rows[0]["DATATYPE"].ToString().ToUpperInvariant() == "NUMERIC")
                                {
                                    cmbDataType.Items.Clear();
                                    cmbDataType.Items.Add("Text");
                                    cmbDataType.Items.Add("Numeric");
                                    cmbDataType.Text = "Numeric";
                                    divUserNum.Style["display"] = "block";
                                    divUserText.Style["display"] = "none";
                                    divTextMask.Style["display"] = "none";
                                    // The spinner rows are hidden only when there is no mask, so a
                                    // restored numeric mask keeps the visibility chosen by its
                                    // SAMPLE format.
                                    if (dt.Rows[0]["MASKID"].ToString() == "")
                                    {
                                        divlblfixed_digit.Style["display"] = "none";
                                        divspnfixed_digits.Style["display"] = "none";
                                        divspndecimals.Style["display"] = "none";
                                        divlblDecimals.Style["display"] = "none";
                                        divlblCrncySymb.Style["display"] = "none";
                                        divtxtCrncySymb.Style["display"] = "none";
                                    }
                                }
                                hfPropID.Set("USERGROUP", "");
                            }
                            else if (dt.Rows[0]["PROPERTYFLAG"].ToString() == "0")
                            {
                                rdgUserInput.Checked = false;
                                rdgStatic.Checked = true;
                                rdgDynamic.Checked = false;
                                divUserNum.Style["display"] = "none";
                              
                                divUserText.Style["display"] = "block";
                                divTextMask.Style["display"] = "block";
                                enabledisableDynamic(false);
                                enabledisablestatic(true);
                                enabledisableUI(false);
                                cmbDataType.Items.Clear();
                                cmbDataType.Items.Add("Text");
                                cmbDataType.SelectedIndex = 0;
                                DataTable dtval = objDB.cmdDataTable("SELECT * FROM PROPERTYVALUE WHERE PROPERTYID='" + Propertyid.Replace("'", "''") + "' ORDER BY PROPERTYVALUE");
                                ViewState["PROPERTYVALS"] = dtval;
                                ViewState["PROPERTYVALS_OLD"] = dtval;
                                Bindlststatic(dtval);
                                hfPropID.Set("USERGROUP", "");
                            }
                            else if (dt.Rows[0]["PROPERTYFLAG"].ToString() == "3")
                            {
                                rdgUserInput.Checked = false;
                                rdgStatic.Checked = false;
                                rdgDynamic.Checked = true;
                                divUserNum.Style["display"] = "none";
                               
                                divUserText.Style["display"] = "block";
                                divTextMask.Style["display"] = "block";
                                enabledisableDynamic(true);
                                enabledisablestatic(false);
                                enabledisableUI(false);
                                cmbDataType.Items.Clear();
                                cmbDataType.Items.Add("Text");
                                cmbDataType.SelectedIndex = 0;
                                // LOCKED goes through bool.Parse with no NULL check, unlike the
                                // three flags read above.
                                if (bool.Parse(dt.Rows[0]["LOCKED"].ToString()) == true)
                                {
                                    chkDyn_locked.Checked = true;
                                }
                                else
                                {
                                    chkDyn_locked.Checked = false;
                                }
                                string dyntags = dt.Rows[0]["DYNAMIC_TAGS"].ToString();
                                // Text, Date and Numeric are compared with exact case here, while
                                // the Users/Groups type is compared after upper-casing, matching
                                // the "UserGroup" that the save writes.
                                if (dt.Rows[0]["DATATYPE"].ToString() == "Text")
                                {
                                    cmbDataType_dyn.Items.Clear();
                                    cmbDataType_dyn.Items.Add("Text");
                                    Numdiv.Style["display"] = "none";
                                    Dtdiv.Style["display"] = "none";
                                    UserGroupdiv.Style["display"] = "none";
                                    Textdiv.Style["display"] = "block";
                                    cmbDataType_dyn.Text = "Text";
                                    memDyntxt.Text = dyntags;
                                    hfPropID.Set("USERGROUP", "");
                                }
                                else if (dt.Rows[0]["DATATYPE"].ToString() == "Date")
                                {
                                    cmbDataType_dyn.Items.Clear();
                                    cmbDataType_dyn.Items.Add("Text");
                                    cmbDataType_dyn.Items.Add("Date");
                                    cmbDataType_dyn.Text = "Date";

                                    cmbDataType.Items.Clear();
                                    cmbDataType.Items.Add("Text");
                                    cmbDataType.Items.Add("Date");
                                    cmbDataType.Text = "Date";

                                    // Date tags are "index♠days"; for example "1♠30" selects cmbdt
                                    // item 1 and puts 30 in the days spinner.
                                    string[] arr = dyntags.Split(new string[] { "♠" }, StringSplitOptions.None);
                                    if (arr.Length != 0)
                                    {
                                        cmbdt.SelectedIndex = Convert.ToInt32(arr[0]);
                                        spndays.Value = arr[1];
                                    }
                                    Numdiv.Style["display"] = "none";
                                    Dtdiv.Style["display"] = "block";
                                    UserGroupdiv.Style["display"] = "none";
                                    Textdiv.Style["display"] = "none";
                                    hfPropID.Set("USERGROUP", "");
                                }
                                else if (dt.Rows[0]["DATATYPE"].ToString() == "Numeric")
                                {
                                    cmbDataType_dyn.Items.Clear();
                                    cmbDataType_dyn.Items.Add("Text");
                                    cmbDataType_dyn.Items.Add("Numeric");
                                    cmbDataType_dyn.Text = "Numeric";

                                    cmbDataType.Items.Clear();
                                    cmbDataType.Items.Add("Text");
                                    cmbDataType.Items.Add("Numeric");
                                    cmbDataType.Text = "Numeric";

                                    // Numeric tags are "from♠index♠to♠from" as the save writes
                                    // them; for example "10♠2♠100♠10" sets from 10, comparison
                                    // item 2 and to 100, and the fourth field is not read back.
                                    string[] arr = dyntags.Split(new string[] { "♠" }, StringSplitOptions.None);
                                    if (arr.Length != 0)
                                    {
                                        spnfrom.Value = arr[0];
                                        cmbnum.SelectedIndex = Convert.ToInt32(arr[1]);
                                        spnto.Value = arr[2];
                                    }
                                    Numdiv.Style["display"] = "block";
                                    Dtdiv.Style["display"] = "none";
                                    UserGroupdiv.Style["display"] = "none";
                                    Textdiv.Style["display"] = "none";
                                    hfPropID.Set("USERGROUP", "");
                                }
                                else if (dt.Rows[0]["DATATYPE"].ToString().ToUpperInvariant() == "USERGROUP")
                                {
                                    cmbDataType_dyn.Items.Clear();
                                    cmbDataType_dyn.Items.Add("Users/Groups");
                                    cmbDataType_dyn.Text = "Users/Groups";

                                    cmbDataType.Items.Clear();
                                    cmbDataType.Items.Add("Users/Groups");
                                    // User/group tags are "allusers♠allgroups♠custom♠list", for
                                    // example "False♠False♠True♠" followed by the list. The list
                                    // is put back into the USERGROUP hidden field only when the
                                    // custom flag is "True", and the attach panel is shown in that
                                    // case only.
                                    string[] arr = dyntags.Split(new string[] { "♠" }, StringSplitOptions.None);
                                    if (arr.Length != 0)
                                    {
                                        if (arr[0] == "True") { allusers.Checked = true; } else { allusers.Checked = false; }
                                        if (arr[1] == "True") { allgroups.Checked = true; } else { allgroups.Checked = false; }
                                        if (arr[2] == "True") { customlist.Checked = true; hfPropID.Set("USERGROUP", arr[3]); divAttachInitiators.Style["display"] = "block"; }
                                        else { customlist.Checked = false; hfPropID.Set("USERGROUP", ""); divAttachInitiators.Style["display"] = "none"; }
                                    }
                                    Numdiv.Style["display"] = "none";
                                    Dtdiv.Style["display"] = "none";
                                    Textdiv.Style["display"] = "none";
                                    UserGroupdiv.Style["display"] = "block";
                                    // With user/group content the user-input and static choices
                                    // are disabled on the client, so this property stays dynamic.
                                    rdgUserInput.ClientEnabled = false;
                                    rdgStatic.ClientEnabled = false;
                                }
                            }
                        }
                        txtIndexName.Focus();
                    }
                }
                else
                {
                    // Postback: the property id and mask id are read again, because none of this
                    // page's own fields outlive a request.
                    Propertyid = Request["ID"].Trim();
                    string strmaskid = hfPropID.Get("MASKID").ToString();
                    // An empty hidden MASKID is treated as "-1", the same as no mask.
                    if (strmaskid == "")
                    {
                        strmaskid = "-1";
                    }
                    // The empty-string test comes first because SETRELATION holds "" for a NULL,
                    // and Convert.ToBoolean("") would throw; "" therefore counts as false.
                    bool blnpropsetrelation = hfPropID.Get("SETRELATION").ToString() != "" && Convert.ToBoolean(hfPropID.Get("SETRELATION").ToString());
                    string strPostBackControlClientPropVal = "";
                    // postEventArgumentID is the page's event-argument field name. The client
                    // places a keyword there, and the Contains tests below are tried in order, so
                    // the first match decides which action runs.
                    strPostBackControlClientPropVal = Request[postEventArgumentID].Trim();
                    if (strPostBackControlClientPropVal.Contains("SAVEPROP") == true)
                    {
                        string SAVEPROPSTATUS;
                        if (Propertyid == "-1")
                        {
                            // ValidateName returns "-1" when the name is free and otherwise the
                            // message to show. On a clash the enabled state of the control groups
                            // is applied again for the chosen kind, the message is shown and
                            // nothing is saved.
                            SAVEPROPSTATUS = ValidateName("-1");
                            if (SAVEPROPSTATUS != "-1")
                            {
                                if (rdgStatic.Checked == true)
                                {
                                    enabledisablestatic(true);
                                    enabledisableUI(false);
                                    enabledisableDynamic(false);
                                }
                                else if (rdgUserInput.Checked == true)
                                {
                                    enabledisableUI(true);
                                    enabledisablestatic(false);
                                    enabledisableDynamic(false);
                                }
                                else if (rdgDynamic.Checked == true)
                                {
                                    enabledisableDynamic(true);
                                    enabledisablestatic(false);
                                    enabledisableUI(false);
                                }
                                ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.disp_Error_msg('" + SAVEPROPSTATUS + "')", true);
                                return;
                            }
                            // For a Numeric user-input property the mask string is built from the
                            // spinners, and a non-empty result is inserted as a new mask whose id
                            // replaces strmaskid.
                            if (cmbDataType.SelectedItem.ToString().ToUpperInvariant() == "NUMERIC")
                            {
                                string maskstring = "";
                                // Currency example with 5 digits, 2 decimals and the symbol "$":
                                // the digits give "####0" and the decimals "00", so the mask is
                                // "$####0.00"; with 0 decimals it is "$####0".
                                if (cmbNumericMask.SelectedItem.ToString().ToUpperInvariant() == "CURRENCY")
                                {
                                    string strdigits = "";
                                    if (Convert.ToInt16(spnfixed_digits.Value) == 1)
                                    {
                                        strdigits = "0";
                                    }
                                    else
                                    {
                                        // Builds digits minus one '#' characters followed by one
                                        // '0'; for example 4 digits give "###0".
                                        strdigits = new string('#', Convert.ToInt16(spnfixed_digits.Value) - 1) + "0";
                                    }
                                    string strdecimals = "";
                                    if (Convert.ToInt16(spndecimals.Value) == 1)
                                    {
                                        strdecimals = "0";
                                    }
                                    else if (Convert.ToInt16(spndecimals.Value) > 1)
                                    {
                                        strdecimals = new string('0', Convert.ToInt16(spndecimals.Value));
                                    }
                                    if (Convert.ToInt16(spndecimals.Value) == 0)
                                    {
                                        maskstring = txtCrncySymb.Text + strdigits;
                                    }
                                    else
                                    {
                                        maskstring = txtCrncySymb.Text + strdigits + "." + strdecimals;
                                    }
                                }
                                else if (cmbNumericMask.SelectedItem.ToString().ToUpperInvariant() == "FIXED DIGITS")
                                {
                                    // A single digit opens the group without a count: with 2
                                    // decimals the mask is "([0-9]\.)[0-9]{2}", and with no
                                    // decimals it is "([0-9])".
                                    if (Convert.ToInt16(spnfixed_digits.Value) == 1)
                                    {
                                        maskstring = "([0-9]";
                                    }
                                    else if (Convert.ToInt16(spnfixed_digits.Value) > 1)
                                    {
                                        // This builds a regex-like mask. For 5 digits and 2
                                        // decimals the result is "([0-9]{5}\.)[0-9]{2}". With 0
                                        // decimals the group is just
                                        // closed: "([0-9]{5})". When digits is 0 nothing opens the
                                        // group. In that case only the decimals part (if any) is
                                        // appended, and with no decimals the mask stays empty.
                                        maskstring = "([0-9]{" + spnfixed_digits.Value + "}";
                                    }
                                    if (Convert.ToInt16(spndecimals.Value) > 0)
                                    {
                                        maskstring = maskstring + @"\.)[0-9]{" + spndecimals.Value + "}";
                                    }
                                    else
                                    {
                                        if (maskstring != "")
                                        {
                                            maskstring = maskstring + ")";
                                        }
                                    }
                                }
                                else if (cmbNumericMask.SelectedItem.ToString().ToUpperInvariant() == "PERCENT")
                                {
                                    string strpcnt = new string('#', 2) + "0";
                                    string strdecimals = "";
                                    if (Convert.ToInt16(spndecimals.Value) == 0)
                                    {
                                        strdecimals = "";
                                        maskstring = strpcnt + "%";
                                    }
                                    else if (Convert.ToInt16(spndecimals.Value) == 1)
                                    {
                                        strdecimals = "0";
                                        maskstring = strpcnt + "." + strdecimals + "%";
                                    }
                                    else
                                    {
                                        strdecimals = new string('0', Convert.ToInt16(spndecimals.Value));
                                        maskstring = strpcnt + "." + strdecimals + "%";
                                    }
                                }
                                // When the choice matches none of the three masks, the string
                                // stays empty and strmaskid keeps the value from the hidden field.
                                if (maskstring != "")
                                {
                                    strmaskid = addeditnewmask(maskstring, "-1");
                                }
                            }
                            // cols and rows are parallel lists handed to the stored procedure by
                            // position. Each branch below must therefore add exactly the values
                            // for DTYPE, PFLG, PRVAL, MASKID, UNIQUEVAL, DYNAMIC_TAGS and LOCKED
                            // in that order, and the shared INHRT and RELATION follow.
                            ArrayList cols = new ArrayList();
                            ArrayList rows = new ArrayList();
                            cols.Add("PID");
                            cols.Add("PNAME");
                            cols.Add("PDESC");
                            cols.Add("DTYPE");
                            cols.Add("PFLG");
                            cols.Add("PRVAL");
                            cols.Add("MASKID");
                            cols.Add("UNIQUEVAL");
                            cols.Add("DYNAMIC_TAGS");
                            cols.Add("LOCKED");
                            cols.Add("INHRT");
                            cols.Add("RELATION");
                            rows.Add(Propertyid);
                            rows.Add(txtIndexName.Text);
                            rows.Add(txtIndexDesc.Text);
                            // For a static list the values go in one string joined with ♠, so the
                            // items Red and Blue give "Red♠Blue"; mask, unique value and locked do
                            // not apply and are sent as NULL or false.
                            if (rdgStatic.Checked == true)
                            {
                                string strstat = "";
                                rows.Add("Static");
                                rows.Add("0");
                                // The values are taken from the static list control's items, which
                                // were last bound from the PROPERTYVALS table.
                                for (int i = 0; i < lstStaticProps.Items.Count; i++)
                                {
                                    if (i == 0)
                                    {
                                        strstat = lstStaticProps.Items[i].ToString();
                                    }
                                    else
                                    {
                                        strstat = strstat + "♠" + lstStaticProps.Items[i].ToString();
                                    }
                                }
                                rows.Add(strstat);
                                rows.Add(DBNull.Value);
                                rows.Add(false);
                                rows.Add(DBNull.Value);
                                rows.Add(false);
                            }
                            else if (rdgUserInput.Checked == true)
                            {
                                // For user input PRVAL is an empty string. A mask id is sent only
                                // for Text and Numeric and only when it is not "-1"; Date always
                                // gets NULL.
                                rows.Add(cmbDataType.Value.ToString());
                                rows.Add("1");
                                rows.Add("");
                                if (cmbDataType.Value.ToString() == "Text" || cmbDataType.Value.ToString() == "Numeric")
                                {
                                    if (strmaskid == "-1")
                                    {
                                        rows.Add(DBNull.Value);
                                    }
                                    else
                                    {
                                        rows.Add(strmaskid);
                                    }
                                }
                                else
                                {
                                    rows.Add(DBNull.Value);
                                }
                                rows.Add(chkUnqVal.Checked);
                                rows.Add(DBNull.Value);
                                rows.Add(false);
                            }
                            else if (rdgDynamic.Checked == true)
                            {
                                // The Users/Groups choice is stored as "UserGroup", the name that
                                // the first load compares against.
                                if (cmbDataType_dyn.Value.ToString() == "Users/Groups")
                                {
                                    rows.Add("UserGroup");
                                }
                                else
                                {
                                    rows.Add(cmbDataType_dyn.Value.ToString());
                                }
                                rows.Add("3");
                                rows.Add(DBNull.Value);
                                rows.Add(DBNull.Value);
                                rows.Add(false);
                                // The tag format is chosen by item index, which depends on the
                                // full four-item list built on first load for a new property.
                                if (cmbDataType_dyn.SelectedIndex == 0)
                                {
                                    rows.Add(memDyntxt.Text.ToString());
                                }
                                else if (cmbDataType_dyn.SelectedIndex == 1)
                                {
                                    // Example: from 10, comparison item 2 and to 100 give
                                    // "10♠2♠100♠10", with the from value written both first and
                                    // last.
                                    rows.Add(spnfrom.Value.ToString() + "♠" + cmbnum.SelectedIndex.ToString() + "♠" + spnto.Value.ToString() + "♠" + spnfrom.Value.ToString());
                                }
                                else if (cmbDataType_dyn.SelectedIndex == 2)
                                {
                                    rows.Add(cmbdt.SelectedIndex.ToString() + "♠" + spndays.Value.ToString());
                                }
                                else if (cmbDataType_dyn.SelectedIndex == 3)
                                {
                                    string strUserGroup;
                                    if (customlist.Checked)
                                    {
                                        strUserGroup = hfPropID.Get("USERGROUP").ToString();
                                    }
                                    else
                                    {
                                        strUserGroup = "";
                                    }
                                    // Example: only the custom list checked gives
                                    // "False♠False♠True♠" followed by the USERGROUP list; with the
                                    // custom list unchecked the list part is empty.
                                    rows.Add(allusers.Checked.ToString() + "♠" + allgroups.Checked.ToString() + "♠" + customlist.Checked.ToString() + "♠" + strUserGroup);
                                }
                                rows.Add(chkDyn_locked.Checked);
                            }
                            rows.Add(chkInheritIndex.Checked);
                            rows.Add(chkDocRelation.Checked);
                            // After the insert a client script closes the window and refreshes its
                            // opener; no result is read back from the procedure.
                            objDB.storeProcedureNonQuery("NEWPROPERTY", cols, rows);
                            ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.Win_Close_Refresh()", true);
                        }
                        else
                        {
                            // For an existing property the name check leaves out its own row, so
                            // keeping the same name passes.
                            SAVEPROPSTATUS = ValidateName(Propertyid);
                            if (SAVEPROPSTATUS != "-1")
                            {
                                if (rdgStatic.Checked == true)
                                {
                                    enabledisablestatic(true);
                                    enabledisableUI(false);
                                    enabledisableDynamic(false);
                                }
                                else if (rdgUserInput.Checked == true)
                                {
                                    enabledisableUI(true);
                                    enabledisablestatic(false);
                                    enabledisableDynamic(false);
                                }
                                else if (rdgDynamic.Checked == true)
                                {
                                    enabledisableDynamic(true);
                                    enabledisablestatic(false);
                                    enabledisableUI(false);
                                }
                                ScriptManager.RegisterClientScriptBlock(btnSave, this.GetType(), "", "window.disp_Error_msg('" + SAVEPROPSTATUS + "')", true);
                                return;
                            }
                            // The update builds the mask exactly as the insert path does, but an
                            // existing mask id is passed on, so that mask is updated rather than a
                            // new one created.
                            if (cmbDataType.Value.ToString().ToUpperInvariant() == "NUMERIC")
                            {
                                string maskstring = "";
                                if (cmbNumericMask.SelectedItem.ToString().ToUpperInvariant() == "CURRENCY")
                                {
                                    string strdigits = "";
                                    if (Convert.ToInt16(spnfixed_digits.Value) == 1)
                                    {
                                        strdigits = "0";
                                    }
                                    else
                                    {
                                        strdigits = new string('#', Convert.ToInt16(spnfixed_digits.Value) - 1) + "0";
                                    }
                                    string strdecimals = "";
                                    if (Convert.ToInt16(spndecimals.Value) == 1)
                                    {
                                        strdecimals = "0";
                                    }
                                    else if (Convert.ToInt16(spndecimals.Value) > 1)
                                    {
                                        strdecimals = new string('0', Convert.ToInt16(spndecimals.Value));
                                    }
                                    if (Convert.ToInt16(spndecimals.Value) == 0)
                                    {
                                        maskstring = txtCrncySymb.Text + strdigits;
                                    }
                                    else
                                    {
                                        maskstring = txtCrncySymb.Text + strdigits + "." + strdecimals;
                                    }
                                }
                                else if (cmbNumericMask.SelectedItem.ToString().ToUpperInvariant() == "FIXED DIGITS")
                                {
                                    if (Convert.ToInt16(spnfixed_digits.Value) == 1)
                                    {
                                        maskstring = "([0-9]";
                                    }
                                    else if (Convert.ToInt16(spnfixed_digits.Value) > 1)
                                    {
                                        maskstring = "([0-9]{" + spnfixed_digits.Value + "}";
                                    }
                                    if (Convert.ToInt16(spndecimals.Value) > 0)
                                    {
                                        maskstring = maskstring + @"\.)[0-9]{" + spndecimals.Value + "}";
                                    }
                                    else
                                    {
                                        if (maskstring != "")
                                        {
                                            maskstring = maskstring + ")";
                                        }
                                    }
                                }
                                else if (cmbNumericMask.SelectedItem.ToString().ToUpperInvariant() == "PERCENT")
                                {
                                    string strpcnt = new string('#', 2) + "0";
                                    string strdecimals = "";
                                    if (Convert.ToInt16(spndecimals.Value) == 0)
                                    {
                                        strdecimals = "";
                                        maskstring = strpcnt + "%";
                                    }
                                    else if (Convert.ToInt16(spndecimals.Value) == 1)
                                    {
                                        strdecimals = "0";
                                        maskstring = strpcnt + "." + strdecimals + "%";
                                    }
                                    else
                                    {
                                        strdecimals = new string('0', Convert.ToInt16(spndecimals.Value));
                                        maskstring = strpcnt + "." + strdecimals + "%";
                                    }
                                }
                                if (maskstring != "")
                                {
                                    strmaskid = addeditnewmask(maskstring, strmaskid);
                                }
                                else
                                {
                                    // No numeric mask was chosen. The property's current MASKID is
                                    // read, and any value other than "-1" clears the reference and
                                    // deletes that mask row when it is a NUMERIC_MASK. The
                                    // property is detached before the delete, so no property row
                                    // points at a removed mask, and strmaskid becomes "-1" so NULL
                                    // is saved.
                                    string fk = objDB.cmdExecuteScalar("SELECT MASKID FROM PROPERTIES WHERE PROPERTYID='" + Propertyid.Replace("'", "''") + "'").ToString();
                                    if (fk != "-1")
                                    {
                                        objDB.cmdExecuteNonQuery("UPDATE PROPERTIES SET MASKID=NULL WHERE PROPERTYID='" + Propertyid.Replace("'", "''") + "'");
                                        objDB.cmdExecuteNonQuery("DELETE FROM MASK WHERE MASKID='" + fk + "' AND MASKTYPE='NUMERIC_MASK'");
                                        strmaskid = "-1";
                                    }
                                }
                            }
                            // The update uses PRNEW and PRRMV, the values added and removed, in
                            // place of the full PRVAL list; the rule of matching positions in cols
                            // and rows still holds.
                            ArrayList cols = new ArrayList();
                            ArrayList rows = new ArrayList();
                            cols.Add("PID");
                            cols.Add("PNAME");
                            cols.Add("PDESC");
                            cols.Add("DTYPE");
                            cols.Add("PFLG");
                            cols.Add("PRNEW");
                            cols.Add("PRRMV");
                            cols.Add("MASKID");
                            cols.Add("UNIQUEVAL");
                            cols.Add("DYNAMIC_TAGS");
                            cols.Add("LOCKED");
                            cols.Add("INHRT");
                            cols.Add("RELATION");
                            rows.Add(Propertyid);
                            rows.Add(txtIndexName.Text);
                            rows.Add(txtIndexDesc.Text);
                            if (rdgStatic.Checked == true)
                            {
                                rows.Add("Static");
                                rows.Add("0");
                            }
                            else if (rdgUserInput.Checked == true)
                            {
                                rows.Add(cmbDataType.Value.ToString());
                                rows.Add("1");
                            }
                            else if (rdgDynamic.Checked == true)
                            {
                                if (cmbDataType_dyn.Value.ToString() == "Users/Groups")
                                {
                                    rows.Add("UserGroup");
                                }
                                else
                                {
                                    rows.Add(cmbDataType_dyn.Value.ToString());
                                }
                                rows.Add("3");
                            }
                            // The working list is compared with the list as loaded, so that only
                            // the differences are sent. Either table can be null, and then it
                            // counts as empty.
                            DataTable dtpropval = (DataTable)ViewState["PROPERTYVALS"];
                            DataTable dtpropvaold = (DataTable)ViewState["PROPERTYVALS_OLD"];
                            ArrayList neweval = new ArrayList();
                            ArrayList oldeval = new ArrayList();
                            ArrayList neweval1 = new ArrayList();
                            ArrayList oldeval1 = new ArrayList();
                            string strneweval = "";
                            string stroldval = "";
                            if (dtpropvaold != null)
                            {
                                foreach (DataRow row in dtpropvaold.Rows)
                                {
                                    // Column index 2 is read as the value. That is PROPERTYVALUE
                                    // in tables from CreateDTPROP, and the SELECT * tables from
                                    // PROPERTYVALUE must keep the value in that position too.
                                    oldeval.Add(row[2].ToString());
                                }
                            }
                            if (dtpropval != null)
                            {
                                foreach (DataRow row in dtpropval.Rows)
                                {
                                    neweval.Add(row[2].ToString());
                                }
                            }
                            // Both lists are sorted so that BinarySearch works, and a negative
                            // result means not found. Example: old Red, Green, Blue and new Green,
                            // Blue, Pink give PRNEW "Pink" and PRRMV "Red".
                            oldeval.Sort();
                            neweval.Sort();
                            for (int i = 0; i < neweval.Count; i++)
                            {
                                if (oldeval.BinarySearch(neweval[i]) < 0)
                                {
                                    neweval1.Add(neweval[i]);
                                }
                            }
                            for (int j = 0; j < oldeval.Count; j++)
                            {
                                if (neweval.BinarySearch(oldeval[j]) < 0)
                                {
                                    oldeval1.Add(oldeval[j]);
                                }
                            }
                            foreach (string ne in neweval1)
                            {
                                if (strneweval == "")
                                {
                                    strneweval = ne;
                                }
                                else
                                {
                                    strneweval = strneweval + "♠" + ne;
                                }
                            }
                            foreach (string ol in oldeval1)
                            {
                                if (stroldval == "")
                                {
                                    stroldval = ol;
                                }
                                else
                                {
                                    stroldval = stroldval + "♠" + ol;
                                }
                            }
                            // An empty set of added or removed values is sent as NULL, not as an
                            // empty string.
                            if (strneweval == "")
                            {
                                rows.Add(DBNull.Value);
                            }
                            else
                            {
                                rows.Add(strneweval);
                            }
                            if (stroldval == "")
                            {
                                rows.Add(DBNull.Value);
                            }
                            else
                            {
                                rows.Add(stroldval);
                            }
                            // The remaining MASKID, UNIQUEVAL, DYNAMIC_TAGS and LOCKED values are
                            // added per kind with the same meaning as in the insert path.
                            if (rdgStatic.Checked == true)
                            {
                                rows.Add(DBNull.Value);
                                rows.Add(false);
                                rows.Add(DBNull.Value);
                                rows.Add(false);
                            }
                            else if (rdgUserInput.Checked == true)
                            {
                                // The mask id is compared against the type's text here; for Date
                                // or Users/Groups NULL is sent.
                                if (cmbDataType.Text.ToString() == "Text" || cmbDataType.Text.ToString() == "Numeric")
                                {
                                    if (strmaskid == "-1")
                                    {
                                        rows.Add(DBNull.Value);
                                    }
                                    else
                                    {
                                        rows.Add(strmaskid);
                                    }
                                }
                                else
                                {
                                    rows.Add(DBNull.Value);
                                }
                                rows.Add(chkUnqVal.Checked);
                                rows.Add(DBNull.Value);
                                rows.Add(false);               
                            }
                            else if (rdgDynamic.Checked == true)
                            {
                                rows.Add(DBNull.Value);
                                rows.Add(false);
                                // The tag format is chosen by item text, not by index, because the
                                // type list was narrowed on load. A Numeric property, for example,
                                // offers only Text and Numeric, at indexes 0 and 1.
                                if (cmbDataType_dyn.SelectedItem.Value.ToString() == "Text")
                                {
                                    rows.Add(memDyntxt.Text.ToString());
                                }
                                else if (cmbDataType_dyn.SelectedItem.Value.ToString() == "Numeric")
                                {
                                    rows.Add(spnfrom.Value.ToString() + "♠" + cmbnum.SelectedIndex.ToString() + "♠" + spnto.Value.ToString() + "♠" + spnfrom.Value.ToString());
                                }
                                else if (cmbDataType_dyn.SelectedItem.Value.ToString() == "Date")
                                {
                                    rows.Add(cmbdt.SelectedIndex.ToString() + "♠" + spndays.Value.ToString());
                                }
                                else if (cmbDataType_dyn.SelectedItem.Value.ToString() == "Users/Groups")
                                {
                                    string strUserGroup;
                                    if (customlist.Checked)
                                    {
                                        strUserGroup = hfPropID.Get("USERGROUP").ToString();
                                    }
                                    else
                                    {
                                        strUserGroup = "";
                                    }
                                    rows.Add(allusers.Checked.ToString() + "♠" + allgroups.Checked.ToString() + "♠" + customlist.Checked.ToString() + "♠" + strUserGroup);
                                }
                                rows.Add(chkDyn_locked.Checked);
                            }
                            rows.Add(chkInheritIndex.Checked);
                            rows.Add(chkDocRelation.Checked);
                            objDB.storeProcedureNonQuery("UPDATEPROPERTY", cols, rows);
                            // Runs only when document relation goes from off, as loaded, to on;
                            // turning it off or leaving it on calls nothing more.
                            if (blnpropsetrelation == false && chkDocRelation.Checked == true)
                            {
                                ArrayList evalue = new ArrayList();
                                ArrayList cname = new ArrayList();
                                cname.Add("PID");
                                evalue.Add(Propertyid);
                                objDB.storeProcedureNonQuery("SETAUTORELATIONBYEDITINDEX", cname, evalue);
                            }
                            // The startup script closes the window and refreshes its opener once
                            // the update has finished.
                            ScriptManager.RegisterStartupScript(this, GetType(), "", "Win_Close_Refresh();", true);
                        }
                    }
                    else if (strPostBackControlClientPropVal.Contains("PROPVALTOST") == true)
                    {
                        DataTable dtpropvalnew = (DataTable)ViewState["PROPERTYVALS"];
                        if (dtpropvalnew == null)
                        {
                            dtpropvalnew = CreateDTPROP();
                        }
                        Bindlststatic(dtpropvalnew);
                        lstUIProps.Items.Clear();
                        enabledisableUI(false);
                        enabledisablestatic(true);
                        enabledisableDynamic(false);
                    }
                    else if (strPostBackControlClientPropVal.Contains("PROPVALTOUI") == true)
                    {
                        DataTable dtpropvalnew = (DataTable)ViewState["PROPERTYVALS"];
                        if (dtpropvalnew == null)
                        {
                            dtpropvalnew = CreateDTPROP();
                        }
                        BindLstUI(dtpropvalnew);
                        lstStaticProps.Items.Clear();
                        enabledisableUI(true);
                        enabledisablestatic(false);
                        enabledisableDynamic(false);
                    }
                    else if (strPostBackControlClientPropVal.Contains("BTNDELETEINDEX_CLICK") == true)
                    {
                        SelectedItemCollection col = lstUIProps.SelectedItems;
                        DataTable dt = (DataTable)ViewState["PROPERTYVALS"];
                        if (dt == null)
                        {
                            dt = CreateDTPROP();
                        }
                        foreach (ListEditItem lst in col)
                        {
                            DataRow[] drnew = dt.Select("PROPERTYVALUE='" + lst.Text.Trim().Replace("'", "''") + "'");
                            if (drnew.Length != 0)
                            {
                                dt.Rows.Remove(drnew[0]);
                                dt.AcceptChanges();
                            }
                        }
                        ViewState["PROPERTYVALS"] = dt;
                        BindLstUI(dt);
                    }
                    else if (strPostBackControlClientPropVal.Contains("BTNDELETEALLINDEX_CLICK") == true)
                    {
                        DataTable dt = (DataTable)ViewState["PROPERTYVALS"];
                        if (dt == null)
                        {
                            dt = CreateDTPROP();
                        }
                        dt.Rows.Clear();
                        dt.AcceptChanges();
                        ViewState["PROPERTYVALS"] = dt;
                        BindLstUI(dt);
                    }
                    else if (strPostBackControlClientPropVal.Contains("BTNSTATICEDIT_CLICK") == true)
                    {
                        DataTable dt = (DataTable)ViewState["PROPERTYVALS"];
                        if (dt == null)
                        {
                            dt = CreateDTPROP();
                        }
                        lstStaticProps.ClientEnabled = true;
                        // The selected item's text is the old value; it both finds the row and is
                        // passed as POLDVALUE.
                        string strstaticdata = lstStaticProps.SelectedItem.Text;
                        string strid = "";
                        string strnames = dt.Columns[2].ColumnName;
                        DataRow[] df = dt.Select(strnames + "= '" + strstaticdata.Replace("'", "''") + "'");
                        if (df.Length != 0)
                        {
                            strid = df[0][0].ToString();
                            df[0][2] = txtStatic.Text.Trim();
                        }
                        if (Propertyid != "-1")
                        {
                            ArrayList evalue = new ArrayList();
                            ArrayList cname = new ArrayList();
                            cname.Add("PID");
                            evalue.Add(strid);
                            cname.Add("PROPERTYVALUE");
                            evalue.Add(txtStatic.Text.Trim());
                            cname.Add("STATUS");
                            evalue.Add(0);
                            cname.Add("MODIFIEDBY");
                            evalue.Add(clsAppSetting.ApplicationSetting.UserID);
                            objDB.storeProcedureNonQuery("PRO_EDITSTATICVALUE", cname, evalue);
                            cname.Clear();
                            evalue.Clear();
                            cname.Add("PRID");
                            evalue.Add(Propertyid);
                            cname.Add("POLDVALUE");
                            evalue.Add(strstaticdata);
                            cname.Add("PNEWVALUE");
                            evalue.Add(txtStatic.Text.Trim());
                            objDB.storeProcedureNonQuery("PRO_UPDATEINDEXES", cname, evalue);
                        }
                        txtStatic.Text = "";
                        btnaddstatic.Text = "Add";
                        btnstaticEdit.Text = "Edit";
                        dt.AcceptChanges();
                        // The list binds through the table's default view, so this sort puts the
                        // rebound list in value order.
                        dt.DefaultView.Sort = "PROPERTYVALUE ASC";
                        ViewState["PROPERTYVALS"] = dt;
                        Bindlststatic(dt);
                        // Asks the update panel to refresh in this partial postback, so the
                        // renamed list and the reset buttons reach the client.
                        UPProperties.Update();
                    }
                    else if (strPostBackControlClientPropVal.Contains("BTNSTATICDEL_CLICK") == true)
                    {
                        SelectedItemCollection col = lstStaticProps.SelectedItems;
                        DataTable dt = (DataTable)ViewState["PROPERTYVALS"];
                        if (dt == null)
                        {
                            dt = CreateDTPROP();
                        }
                        foreach (ListEditItem lst in col)
                        {
                            DataRow[] drnew = dt.Select("PROPERTYVALUE='" + lst.Text.Trim().Replace("'", "''") + "'");
                            if (drnew.Length != 0)
                            {
                                dt.Rows.Remove(drnew[0]);
                                dt.AcceptChanges();
                            }
                        }
                        dt.DefaultView.Sort = "PROPERTYVALUE ASC";
                        ViewState["PROPERTYVALS"] = dt;
                        Bindlststatic(dt);
                    }
                    else if (strPostBackControlClientPropVal.Contains("BTNADDSTATIC_CLICK") == true)
                    {
                        DataTable dt = (DataTable)ViewState["PROPERTYVALS"];
                        if (dt == null)
                        {
                            dt = CreateDTPROP();
                        }
                        Random pid = new Random();
                        int p = pid.Next(500000);
                        DataRow drvals = dt.NewRow();
                        drvals[0] = p;
                        drvals[1] = Propertyid;
                        drvals[2] = txtStatic.Text.Trim();
                        dt.Rows.Add(drvals);
                        dt.AcceptChanges();
                        dt.DefaultView.Sort = "PROPERTYVALUE ASC";
                        ViewState["PROPERTYVALS"] = dt;
                        txtStatic.Text = "";
                        Bindlststatic(dt);
                        enabledisableUI(false);
                        enabledisablestatic(true);
                        enabledisableDynamic(false);
                    }
                    else if (strPostBackControlClientPropVal.Contains("ADDFROMCSV") == true)
                    {
                        string indexval;
                        DataTable dt = (DataTable)Session["DTCOL"];
                        if (dt != null)
                        {
                            string[] arr = strPostBackControlClientPropVal.Split('♠');
                            string site = arr[1];
                            // When the header flag is "TRUE" (in any case), the column names are
                            // added as one more data row, so they are imported as values too.
                            if (arr[2].ToUpper() == "TRUE")
                            {
                                DataRow headrow = dt.NewRow();
                                for (int i = 0; i <= dt.Columns.Count - 1; i++)
                                {
                                    headrow[i] = dt.Columns[i].ColumnName.ToString().Trim();
                                }
                                dt.Rows.Add(headrow);
                                dt.AcceptChanges();
                            }
                            // Produces the distinct values of the chosen column only, so repeats
                            // within the file are added at most once.
                            DataTable dtcopy = dt.DefaultView.ToTable(true, site);
                            DataTable dtprop = (DataTable)ViewState["PROPERTYVALS"];
                            if (dtprop == null)
                            {
                                dtprop = CreateDTPROP();
                            }
                            Random pid = new Random();
                            for (int p = 0; p <= dtcopy.Rows.Count - 1; p++)
                            {
                                indexval = dtcopy.Rows[p][0].ToString();
                                // The match is made on trimmed, upper-cased text, so an existing
                                // "Red" blocks "RED " from the file; a new value is stored with
                                // the file's original spacing.
                                if (dtprop.AsEnumerable().Where(n => n["PROPERTYVALUE"].ToString().ToUpperInvariant() == (indexval.Trim().ToUpperInvariant())).Count() == 0)
                                {
                                    DataRow drvals = dtprop.NewRow();
                                    drvals[0] = pid.Next();
                                    drvals[1] = Propertyid;
                                    drvals[2] = indexval;
                                    dtprop.Rows.Add(drvals);
                                    dtprop.AcceptChanges();
                                }
                            }
                            dtprop.DefaultView.Sort = "PROPERTYVALUE ASC";
                            ViewState["PROPERTYVALS"] = dtprop;
                            // The session table is cleared so the same import is not applied
                            // twice.
                            Session["DTCOL"] = null;
                            Bindlststatic(dtprop);
                            enabledisableUI(false);
                            enabledisablestatic(true);
                            enabledisableDynamic(false);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception from the handlers above goes to Common.Error_Display, including
                // one that addeditnewmask logs and rethrows; the finally block still runs.
                Common.Error_Display(ex);
            }
            finally
            {
                // objDB is null when the login check or the constructor threw, so there is nothing
                // to close.
                if (objDB != null)
                {
                    objDB.closeConnection();
                    objDB.Dispose();
                }
            }
        }
        /// <summary>
        /// This inserts a new numeric mask when strmaskid is "-1", and otherwise updates the given
        /// mask. Only on insert is the new id taken from the first output parameter and stored in
        /// MASKID. On any exception it logs and rethrows, so the caller does not save the property
        /// and the error is reported.
        /// </summary>
        private string addeditnewmask(string maskstring,string strmaskid)
        {
            try
            {
                ArrayList cols = new ArrayList();
                ArrayList evalue = new ArrayList();
                ArrayList dtype = new ArrayList();
                ArrayList nvcharlen = new ArrayList();
                ArrayList outparam = new ArrayList();
                ArrayList rettype = new ArrayList();
                // A new GUID is sent as MASKNAME on every call, so updating a mask also gives it a
                // new name.
                string guidstring = Guid.NewGuid().ToString();
                cols.Add("MASKID");
                evalue.Add(strmaskid);
                dtype.Add(SqlDbType.Char);
                nvcharlen.Add(10);
                // Every parameter is marked ReturnType.BOTH, so outparam comes back in parameter
                // order and outparam[0] is the MASKID that ADDMASK returns.
                rettype.Add((int)ReturnType.BOTH);
                cols.Add("MASKNAME");
                evalue.Add(guidstring);
                dtype.Add(SqlDbType.NVarChar);
                nvcharlen.Add(guidstring.Trim().Length);
                rettype.Add((int)ReturnType.BOTH);
                cols.Add("EDITMASK");
                evalue.Add(maskstring);
                dtype.Add(SqlDbType.NVarChar);
                nvcharlen.Add(maskstring.Trim().Length);
                rettype.Add((int)ReturnType.BOTH);
                cols.Add("MASKTYPE");
                evalue.Add("NUMERIC_MASK");
                dtype.Add(SqlDbType.VarChar);
                nvcharlen.Add("NUMERIC_MASK".Length);
                rettype.Add((int)ReturnType.BOTH);
                cols.Add("CUSTOM");
                evalue.Add(true);
                dtype.Add(SqlDbType.Bit);
                nvcharlen.Add(1);
                rettype.Add((int)ReturnType.BOTH);
                cols.Add("SAMPLE");
                // SAMPLE stores the settings in the formats that Page_Load parses back. Currency
                // with 2 decimals, symbol "$" and 5 digits gives "C2#$#M5", fixed digits 5 and 2
                // give "F5, D2", and percent with 2 decimals gives "P2#M3".
                if (cmbNumericMask.SelectedItem.ToString().ToUpperInvariant() == "CURRENCY")
                {
                    evalue.Add("C" + spndecimals.Value + "#" + txtCrncySymb.Text + "#M" + spnfixed_digits.Value);
                }
                else if (cmbNumericMask.SelectedItem.ToString().ToUpperInvariant() == "FIXED DIGITS")
                {
                    evalue.Add("F" + spnfixed_digits.Value + ", D" + spndecimals.Value);
                }
                else if (cmbNumericMask.SelectedItem.ToString().ToUpperInvariant() == "PERCENT")
                {
                    evalue.Add("P" + spndecimals.Value + "#M3");
                }
                else
                {
                    // Any other mask choice stores an empty SAMPLE, which Page_Load skips when
                    // restoring the spinners.
                    evalue.Add("");
                }
                dtype.Add(SqlDbType.NVarChar);
                nvcharlen.Add(0);
                rettype.Add((int)ReturnType.BOTH);
                objDB.storeProcedureNonQuery("ADDMASK", cols, evalue, rettype, ref outparam, dtype, nvcharlen);
                // Only an insert returns a new id, which is also written to the hidden field so
                // the next postback updates this mask rather than inserting another; on update the
                // id passed in is returned unchanged.
                if (strmaskid == "-1")
                {
                    hfPropID.Set("MASKID", outparam[0]);
                    strmaskid = outparam[0].ToString();
                }
                cols.Clear();
                evalue.Clear();
                dtype.Clear();
                nvcharlen.Clear();
                rettype.Clear();
                return strmaskid;
            }
            catch (Exception ex)
            {
                strmaskid = "-1";
                Common.WriteLog(ex.ToString());
                throw;
            }
        }
        /// <summary>
        /// Builds the empty shape of the value list with string columns PID, PROPERTYID and
        /// PROPERTYVALUE. The handlers reach these columns by index 0, 1 and 2 as well as by name,
        /// so their order must not change.
        /// </summary>
        private DataTable CreateDTPROP()
        {
            DataTable dt = new DataTable();
            dt.Columns.Add("PID");
            dt.Columns.Add("PROPERTYID");
            dt.Columns.Add("PROPERTYVALUE");
            return dt;
        }
        /// <summary>
        /// Rebinds the static list and restores the selected index. It keeps the position, not the
        /// item: with index 3 selected and item 1 removed, index 3 now points at what was item 4.
        /// </summary>
        private void Bindlststatic(DataTable dtpropval)
        {
            int li = lstStaticProps.SelectedIndex;
            lstStaticProps.DataSource = dtpropval;
            lstStaticProps.TextField = "PROPERTYVALUE";
            lstStaticProps.ValueField = "PID";
            lstStaticProps.DataBind();
            lstStaticProps.SelectedIndex = li;
        }
        /// <summary>
        /// Rebinds the user-input list the same way, then enables the delete buttons only when the
        /// list has items. Handlers that call enabledisableUI afterwards set those buttons again,
        /// and the later setting wins.
        /// </summary>
        private void BindLstUI(DataTable dtpropval)
        {
            int li = lstUIProps.SelectedIndex;
            lstUIProps.DataSource = dtpropval;
            lstUIProps.TextField = "PROPERTYVALUE";
            lstUIProps.ValueField = "PID";
            lstUIProps.DataBind();
            lstUIProps.SelectedIndex = li;
            if (lstUIProps.Items.Count == 0)
            {
                btnDeleteAllIndex.ClientEnabled = false;
                btnDeleteIndex.ClientEnabled = false;
            }
            else
            {
                btnDeleteAllIndex.ClientEnabled = true;
                btnDeleteIndex.ClientEnabled = true;
            }
        }
        /// <summary>
        /// The name is upper-cased and trimmed in .NET and compared with UPPER(PROPERTYNAME) in SQL
        /// as a Unicode literal. A non-empty strID leaves that property's own row out of the check.
        /// A scalar of "-1" counts as no match; any other value means the name is taken, and the
        /// message is returned.
        /// </summary>
        private string ValidateName(string strID)
        {
            string val;
            if (strID == "")
            {
                val = objDB.cmdExecuteScalar("SELECT PROPERTYNAME FROM PROPERTIES WHERE UPPER(PROPERTYNAME)=N'" + txtIndexName.Text.ToString().ToUpper().Trim().Replace("'", "''") + "'").ToString();
            }
            else
            {
                val = objDB.cmdExecuteScalar("SELECT PROPERTYNAME FROM PROPERTIES WHERE UPPER(PROPERTYNAME) =N'" + txtIndexName.Text.ToString().ToUpper().Trim().Replace("'", "''") + "' AND PROPERTYID <> '" + strID.Replace("'", "''") + "'").ToString();
            }
            if (val != "-1")
            {
                return "A Profile with same name already exists.";
            }
            else
            {
                return "-1";
            }
        }
        /// <summary>
        /// Registers the update panel that raised Unload through Common, using this page.
        /// </summary>
        protected void UP_Unload(object sender, EventArgs e)
        {
            Common.RegisterUpdatePanel((UpdatePanel)sender, this.Page);
        }
        /// <summary>
        /// Turns the user-input controls on or off together on the client; the radio handlers call
        /// this with the static and dynamic toggles so that one group is enabled at a time.
        /// </summary>
        private void enabledisableUI(bool blnenable)
        {
            lblDatatype.ClientEnabled = blnenable;
            cmbDataType.ClientEnabled = blnenable;
            chkUnqVal.ClientEnabled = blnenable;
            lstUIProps.ClientEnabled = blnenable;
            btnDeleteIndex.ClientEnabled = blnenable;
            btnDeleteAllIndex.ClientEnabled = blnenable;
            lblmask.ClientEnabled = blnenable;
            txtMask.ClientEnabled = blnenable;
            btnSetMask.ClientEnabled = blnenable;
            btnDelMask.ClientEnabled = blnenable;
        }
        /// <summary>
        /// Turns the static-list controls on or off together on the client, including the
        /// add-from-file button that leads to the CSV import.
        /// </summary>
        private void enabledisablestatic(bool blnenable)
        {
            lblstatic1.ClientEnabled = blnenable;
            txtStatic.ClientEnabled = blnenable;
            btnaddstatic.ClientEnabled = blnenable;
            btnaddfromfile.ClientEnabled = blnenable;
            lstStaticProps.ClientEnabled = blnenable;
            btnstaticEdit.ClientEnabled = blnenable;
            btnstaticDel.ClientEnabled = blnenable;
        }
        /// <summary>
        /// Turns all dynamic controls on or off on the client, for every dynamic type at once,
        /// whichever of the Text, Numeric, Date or Users/Groups areas is visible.
        /// </summary>
        private void enabledisableDynamic(bool blnenable)
        {
            lblDyna.ClientEnabled = blnenable;
            cmbDataType_dyn.ClientEnabled = blnenable;
            chkDyn_locked.ClientEnabled = blnenable;
            ASPxLabel8.ClientEnabled = blnenable;
            cmbText_Dyn.ClientEnabled = blnenable;
            btnAddText.ClientEnabled = blnenable;
            memDyntxt.ClientEnabled = blnenable;
            ASPxLabel10.ClientEnabled = blnenable;
            spnfrom.ClientEnabled = blnenable;
            cmbnum.ClientEnabled = blnenable;
            spnto.ClientEnabled = blnenable;
            ASPxLabel11.ClientEnabled = blnenable;
            cmbdt.ClientEnabled = blnenable;
            spndays.ClientEnabled = blnenable;
            ASPxLabel12.ClientEnabled = blnenable;
        }
    }
}
