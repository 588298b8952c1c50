/*
 * Edits one flag record in a window hosted by the parent page: name, description, image, version
 * option, document security and document ownership. On first load it fills the owner combo and the
 * image combo with every PNG in images\Flags. When a FLAGID comes with the request, it also loads
 * that flag through JalraVex.Flag into the controls; in every case FillGridRight puts a security
 * table into Session. The "Save" postback validates the fields, copies them into a new
 * JalraVex.Flag and flattens the Session security table into comma-separated user and rights
 * strings. It then checks for duplicates and saves as an insert or an update, depending on FLAGID,
 * before hiding the parent's window.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using JalraVex;
using System.Threading;
using System.Globalization;
using DBOperation;
using System.Collections.Generic;
using System.Linq;
using System.IO;

namespace EvlaVia
{
    public partial class FlagEntry : System.Web.UI.Page
    {
        #region "UI Culture"
        /// <summary>
        /// Both cultures come from the LNCulture setting, ignoring the server's user overrides, so
        /// resource strings and formats follow the configured culture.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
        #endregion

        /// <summary>
        /// Opened by FillOwner, FillGridRight and Save, each of which closes it in a finally block.
        /// </summary>
        clsSQLDBOperation objDB;
        DataTable dtFlag;
        /// <summary>
        /// Images offered by the combo; FLAGID is the file name stem, for example "7" for 7.png,
        /// which Save converts to the integer FlagImageID.
        /// </summary>
        DataTable dtRemFlagIcon;
        object[] myarray;
        /// <summary>
        /// Loaded from the database by id on first load, and rebuilt from the controls on Save.
        /// </summary>
        JalraVex.Flag Flg;

        /// <summary>
        /// Security rows: column 0 holds a user or group id, column 1 its name, and columns 2 to 13
        /// one rights character each. The table travels between requests through Session, because
        /// fields start empty on each request.
        /// </summary>
        DataTable dtSecurity;
        protected void Page_Load(object sender, EventArgs e)
        {

            try
            {
                #region "Page Load"

                // Runs first on every request.
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    // Fills the owner combo before the flag's values are applied, so the stored
                    // owner can be selected below.
                    FillOwner();

                    dtRemFlagIcon = new DataTable();
                    dtRemFlagIcon.Columns.Add(new DataColumn("FLAGPATH", System.Type.GetType("System.String")));
                    dtRemFlagIcon.Columns.Add(new DataColumn("FLAGTEXT", System.Type.GetType("System.String")));
                    dtRemFlagIcon.Columns.Add(new DataColumn("FLAGID", System.Type.GetType("System.String")));

                    DataRow dr = null;
                    string[] flag = Directory.GetFiles(Server.MapPath("~/images/Flags"), "*.png"); //get only png files

                    // No image is filtered out here except -1.png; an image already used by
                    // another flag is left to IsDuplicate on Save.
                    for (int i = 0; i < flag.Length; i++)
                    {
                        if (Path.GetFileNameWithoutExtension(flag[i].ToString()).ToString() != "-1")
                        {
                            dr = dtRemFlagIcon.NewRow();
                            dr["FLAGPATH"] = String.Concat(@"images\Flags\", Path.GetFileName(flag[i].ToString()));
                            dr["FLAGTEXT"] = "";
                            dr["FLAGID"] = Path.GetFileNameWithoutExtension(flag[i].ToString());
                            dtRemFlagIcon.Rows.Add(dr);
                        }

                    }

                    cmbFlag.DataSource = dtRemFlagIcon;
                    ViewState["dtRemFlagIcon"] = dtRemFlagIcon;
                    cmbFlag.DataBind();

                    // Request["FLAGID"] searches the query string, form, cookies and server
                    // variables. Its presence means an existing flag is being edited, and Save
                    // checks the same key to choose update over insert.
                    if (Request["FLAGID"] != null)
                    {
                        // A non-numeric FLAGID makes Convert.ToInt32 throw; the outer catch
                        // displays the error and the remaining fields stay unset.
                        Flg = new JalraVex.Flag(Convert.ToInt32(Request["FLAGID"]));

                        // Builds the security table from the flag's template, so Save has rows
                        // even if the user never opens the configuration.
                        FillGridRight(Flg.SecurityTemplateID);

                        txtStatusName.Text = Flg.FlagName;
                        txtDesc.Text = Flg.FlagDesc;
                        cmbFlag.Value = Flg.FlagImageID.ToString(); ;
                        chkDocSecurity.Checked = Flg.ApplyDocSecurity;
                        hdnSecurityTemplateID.Value = Flg.SecurityTemplateID;
                        chkMaintanVersion.Checked = Flg.MaintainVersion;

                        // The radio index is the enum's numeric value, while Save maps index 0 to
                        // CustomSecurity and 1 to ClearSecurity. Load and save therefore agree
                        // only while those members hold 0 and 1. Index 0 also enables the
                        // Configure button.
                        if (chkDocSecurity.Checked == true)
                        {
                            rdSecurity.ClientEnabled = true;
                            rdSecurity.SelectedIndex = Convert.ToInt32(Flg.SecurityType);
                            if (rdSecurity.SelectedIndex == 0)
                            {
                                btnConfigure.ClientEnabled = true;
                            }
                        }

                        chkDocOwnerShip.Checked = Flg.ApplyDocOwnership;

                        if (chkDocOwnerShip.Checked == true)
                        {
                            cmbDocOwnership.ClientEnabled = true;
                            // OwnerID may be a USERID or "CURUSR"; FillOwner put both kinds of
                            // entry in the list.
                            cmbDocOwnership.Value = Flg.OwnerID;
                        }
                    }

                    else
                    {
                        // A new flag has no template, but the table is still built and stored so
                        // Save can read it.
                        FillGridRight("");
                    }


                }

                else
                {
                    if (Request[postEventArgumentID] == "Save")
                    {
                        // Read back from Session because the field is empty on a postback.
                        dtSecurity = (DataTable)Session["dtSecurity"];

                        String strflag = Convert.ToString(txtStatusName.Text.Trim());

                        //Validation//
                        if (txtStatusName.Text == "" || txtStatusName.Text == null) //DocStatus Name Blank
                        {
                            Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A420);
                            txtStatusName.Focus();
                            return;
                        }

                        // strflag is the trimmed name, passed by reference to Common.Checkstring;
                        // a true result stops the save and lists the characters.
                        if (Common.Checkstring(ref strflag, "!&|^:'{}[]()-+"))
                        {
                            Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A140 + "!&|^:'{}[]()-+");
                            txtStatusName.Focus();
                            return;
                        }

                        if (cmbFlag.SelectedIndex == -1) //Flag Blank
                        {
                            Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A421);
                            txtStatusName.Focus();
                            return;
                        }

                        // An owner is required only when ownership is switched on.
                        if (chkDocOwnerShip.Checked == true && cmbDocOwnership.SelectedIndex == -1) //Ownership is Blank
                        {
                            Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A256);
                            txtStatusName.Focus();
                            return;
                        }

                        // Custom security (index 0) needs at least one configured row; clear
                        // security needs none.
                        if (chkDocSecurity.Checked == true && rdSecurity.SelectedIndex == 0 && dtSecurity.Rows.Count == 0) //Security Blank
                        {
                            Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A422);
                            btnConfigure.Focus();
                            return;
                        }


                        //Passing all variables to middle layer//
                        Flg = new JalraVex.Flag();

                        Flg.FlagName = txtStatusName.Text;
                        Flg.FlagDesc = txtDesc.Text;
                        Flg.FlagImageID = Convert.ToInt32(cmbFlag.Value);
                        Flg.ApplyDocOwnership = chkDocOwnerShip.Checked;
                        Flg.ApplyDocSecurity = chkDocSecurity.Checked;
                        Flg.OwnerID = Convert.ToString(cmbDocOwnership.Value);
                        Flg.MaintainVersion = chkMaintanVersion.Checked;
                        // With neither index selected, SecurityType keeps the value the new object
                        // starts with.
                        if (rdSecurity.SelectedIndex == 0)
                            Flg.SecurityType = SecurityType.CustomSecurity;
                        else if (rdSecurity.SelectedIndex == 1)
                            Flg.SecurityType = SecurityType.ClearSecurity;
                        // Carries the template id that was loaded with an existing flag back to
                        // the save.
                        Flg.SecurityTemplateID = hdnSecurityTemplateID.Value;

                        // For custom security, each row whose column 0 is not "GR0001" adds its id
                        // to UserFlag and its twelve joined rights characters to RightFlag. Rows
                        // are separated by commas and a trailing comma is added. Rows U1 with
                        // 110000000000 and U2 with 100000000000 give UserFlag "U1," "U2," joined
                        // as "U1,U2," and RightFlag "110000000000,100000000000,". The check above
                        // guarantees at least one row, so both properties get set.
                        if (chkDocSecurity.Checked == true && rdSecurity.SelectedIndex == 0)
                        {
                            String strr = "";
                            String stru = "";
                            String structri = "";

                            for (int i = 0; i <= dtSecurity.Rows.Count - 1; i++)
                            {
                                if (dtSecurity.Rows[i][0].ToString() != "GR0001")
                                {
                                    if (structri.Trim() == "")
                                    {
                                        structri = Convert.ToString(dtSecurity.Rows[i]["GUID"]);
                                    }
                                    else
                                    {
                                        structri = structri + "," + Convert.ToString(dtSecurity.Rows[i]["GUID"]);
                                    }
                                    // The first included row's rights start strr; each later row
                                    // is built in stru, appended after a comma, and stru is then
                                    // cleared for the next row.
                                    if (strr.Trim() == "")
                                    {
                                        for (int j = 2; j <= 13; j++)
                                        {
                                            strr = strr + Convert.ToString(dtSecurity.Rows[i][j]);
                                        }
                                    }
                                    else
                                    {
                                        for (int j = 2; j <= 13; j++)
                                        {
                                            stru = stru + Convert.ToString(dtSecurity.Rows[i][j]);
                                        }
                                    }
                                    if (stru != "")
                                    {
                                        strr = strr + "," + stru;
                                    }
                                    stru = "";
                                }
                                // Assigned on every pass, so the values left after the last row
                                // are the ones kept.
                                Flg.UserFlag = structri + ",";
                                Flg.RightFlag = strr + ",";
                            }
                        }
                        else
                        {
                            // Without custom security, empty user and rights lists are sent.
                            Flg.UserFlag = "";
                            Flg.RightFlag = "";
                        }


                        // The name with apostrophes doubled is used only for the duplicate check;
                        // FlagName keeps the text as typed.
                        string _flag = txtStatusName.Text.Replace("'", "''");
                        Int16 _iRetVal = 0;

                        // The connection opened here is closed in the finally block, even when a
                        // duplicate causes an early return.
                        objDB = new clsSQLDBOperation(Common.GetConnStr());
                        objDB.OpenConnection();

                        try
                        {
                        // No FLAGID in the request means a new flag and an insert; any value means
                        // an update of that id.
                        switch (Request["FLAGID"])
                        {
                            case null:
                                if (Flg.IsDuplicate(SaveMode.Insert, _flag, Convert.ToInt32(cmbFlag.Value), Flg.FlagID))
                                {
                                    Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A194);
                                    return;
                                }

                                Flg.SaveFlag(SaveMode.Insert, ref _iRetVal);

                                break;


                            default:

                                // Set before both calls: IsDuplicate receives it as an argument
                                // and SaveFlag runs on this object.
                                Flg.FlagID = Convert.ToInt32(Request["FLAGID"]);
                                if (Flg.IsDuplicate(SaveMode.Update, _flag, Convert.ToInt32(cmbFlag.Value), Flg.FlagID))
                                {
                                    Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A194);
                                    return;
                                }

                                Flg.SaveFlag(SaveMode.Update, ref _iRetVal);
                                break;
                        }
                        }
                        finally
                        {
                            objDB.closeConnection();
                        }

                        //Close the form
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "window", "javascript:parent._GeneralWindowNoRefresh.Hide();", true);
                    }
                }
                #endregion
            }
            catch (Exception ex)
            {
                // The close script is registered only after a successful save, so on an error or a
                // duplicate the window stays open with the message.
                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// Keeps a file when its path from "images" onward is not in myarray; if that lookup
        /// throws, the error is displayed and the file is kept.
        /// </summary>
        private bool IsNOTdotAPSIM(string s) //remove already used flag image no from options
        {
            try
            {
                return !myarray.Contains(s.Substring(s.IndexOf("images")).ToString());
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return true;
        }

        /// <summary>
        /// Copies the named column from every row, in row order, into an object array, or displays
        /// the error and returns null.
        /// </summary>
        public object[] ConvertToArray(DataTable dtSource, string columnName)
        {
            try
            {
                List<object> data = new List<object>();

                foreach (DataRow row in dtSource.Rows)
                {
                    data.Add(row[columnName]);
                }
                return data.ToArray();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            return null;
        }

        #region"Fill Owner"
        /// <summary>
        /// Builds the owner list from active, non-read-only users with DELFLAG '1', shown as "name
        /// [full name]" and sorted by user name. A blank entry is then inserted at position 0 and a
        /// CURRENT USER entry with id CURUSR at position 1, above the users. The connection is
        /// closed before these rows are added.
        /// </summary>
        private void FillOwner()
        {
            DataTable dtOwner = new DataTable();

            objDB = new clsSQLDBOperation(Common.GetConnStr());
            objDB.OpenConnection();

            try
            {
                dtOwner = objDB.cmdDataTable("SELECT USERID,USERNAME + ' [' + FULLNAME + ']' USERNAME FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER=0 AND ACTIVE='1' ORDER BY USERNAME ASC");
            }
            finally
            {
                objDB.closeConnection();
            }

            DataRow dRow = dtOwner.NewRow();
            dRow["USERID"] = "";
            dRow["USERNAME"] = "";
            dtOwner.Rows.InsertAt(dRow, 0);

            dRow = dtOwner.NewRow();
            dRow["USERID"] = "CURUSR";
            dRow["USERNAME"] = "CURRENT USER";
            dtOwner.Rows.InsertAt(dRow, 1);

            cmbDocOwnership.DataSource = dtOwner;
            cmbDocOwnership.DataBind();
        }
        #endregion

        #region "Security"
        /// <summary>
        /// Turns each template row for strSecTempID into a security row: ids starting with "UR"
        /// take their name from USERMASTER, others from GROUPMASTER. The first twelve characters of
        /// URIGHTS fill columns 2 to 13, so "110000000000" puts "1" in columns 2 and 3. A URIGHTS
        /// shorter than twelve characters makes Substring throw; the error is displayed and Session
        /// is not updated.
        /// </summary>
        public void FillGridRight(string strSecTempID)
        {

            DataRow dRow;
            DataSet ds = new DataSet();
            try
            {
                objDB = new clsSQLDBOperation(Common.GetConnStr());
                objDB.OpenConnection();

                objDB.cmdDataset("SELECT SECURITYTEMPLATE.USERID,'FID' AS FID,SECURITYTEMPLATE.URIGHTS FROM SECURITYTEMPLATE WHERE SECURITYID = '" + Convert.ToString(strSecTempID).Replace("'", "''") + "'", ref ds, "RIGHTTABLE");

                dtSecurity = MakeSecurityTable();

                for (int i = 0; i <= ds.Tables["RIGHTTABLE"].Rows.Count - 1; i++)
                {

                    dRow = dtSecurity.NewRow();
                    dRow[0] = ds.Tables["RIGHTTABLE"].Rows[i]["USERID"];

                    if (ds.Tables["RIGHTTABLE"].Rows[i]["USERID"].ToString().StartsWith("UR"))
                    {
                        dRow[1] = objDB.cmdExecuteScalar("SELECT USERNAME FROM USERMASTER WHERE USERID='" + Convert.ToString(ds.Tables[0].Rows[i]["USERID"]).Replace("'", "''") + "' AND DELFLAG='1'", false);
                    }

                    else
                    {
                        dRow[1] = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" + Convert.ToString(ds.Tables[0].Rows[i]["USERID"]).Replace("'", "''") + "'", false);
                    }
                    for (int j = 0; j <= 11; j++)
                    {
                        dRow[j + 2] = ds.Tables["RIGHTTABLE"].Rows[i]["URIGHTS"].ToString().Substring(j, 1);
                    }
                    dtSecurity.Rows.Add(dRow);
                }
                // The sort applies only to DefaultView; Save walks Rows, which stay in the order
                // the query returned them.
                dtSecurity.DefaultView.Sort = "GUID" + "," + "USER";
                dtSecurity.AcceptChanges();

                // Shared through Session with the Save postback.
                Session["dtSecurity"] = dtSecurity;

            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
            finally
            {
                if (objDB != null)
                    objDB.closeConnection();
            }
        }
        /// <summary>
        /// Returns the empty table from Common.MakeSecurityTable, which FillGridRight fills by
        /// column index.
        /// </summary>
        public DataTable MakeSecurityTable()
        {
            return Common.MakeSecurityTable();
        }
        #endregion
    }
}
