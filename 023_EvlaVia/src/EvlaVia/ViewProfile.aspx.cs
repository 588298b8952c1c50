/*
 * Shows the general details and the profile properties of one file or folder, identified by an ID
 * beginning with "FL" or "FD", and lets the user switch the property grid into edit mode and save
 * it. The first request takes the ID from the FID or WFINSTID request value, checks rights, fills
 * the header rows from GETFILEFOLDERINFO and binds the read-only grid. Later postbacks are
 * dispatched on the event argument (favorites, a new static value, a dependent-value change) or
 * handled by the button, combo and grid events. While editing, the working property table, the
 * external-property table and the external lookup DataSet live in ViewState, and every rebind of
 * the edit grid rebuilds the client list in hfPropDS. Saving merges and validates the grid input,
 * may rename or move the item by the profile's mapping table, rewrites the property rows through
 * stored procedures, audits against a Session copy taken when the view was loaded, and returns to
 * view mode.
 */
using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.Services;

using System.Data.SqlClient;
using System.IO;
using System.Drawing;
using DBOperation;

using System.Threading;
using System.Globalization;
using JalraVex.MelranexWorkflow;
 
using DevExpress.Utils;
using DevExpress.Web;
using DevExpress.Web.Data;
using DevExpress.Data;

namespace EvlaVia
{
    public partial class ViewProfile : System.Web.UI.Page
    {
        /// <summary>
        /// Runs before control values are loaded, so both the formatting culture and the UI culture
        /// come from the LNCulture app setting for the whole request; every ToShortDateString on
        /// this page therefore prints in that culture. Passing false ignores the user overrides of
        /// the machine's regional settings, and a missing setting passes null to CultureInfo, which
        /// throws.
        /// </summary>
        protected override void InitializeCulture()
        {
            Thread.CurrentThread.CurrentCulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"], false);
            base.InitializeCulture();
        }
      
        private bool blnUpdateGrid;
        /// <summary>
        /// Reset to false at the start of every Page_Load, so only a grid binding in the same
        /// request as an ADDSTATICVALUE postback passes true to the external row builder in
        /// GrdEditProfileProps_RowDataBound.
        /// </summary>
        private bool blnNewStaticValAdded;//set only when a new static value is added
        private int WFinstID;
        /// <summary>
        /// Value lists (element 1 of the arrays the ClsProfile loaders return) that
        /// GrdEditProfileProps_RowDataBound hands to the row builders. It is a plain field, not
        /// ViewState, so every path that binds the edit grid assigns it in the same request before
        /// DataBind.
        /// </summary>
        private DataTable CurProfilePropertyValues;
        /// <summary>
        /// Receives the PROPERTYID of the row changed by a DEPEN postback, or stays empty when no
        /// row matched the posted KEY.
        /// </summary>
        private string propidBeingUpdated = "";
        /// <summary>
        /// Handles both the first request, which builds the whole page for the item, and the
        /// postbacks raised by client script through the event argument; button and grid events are
        /// raised after it in the page lifecycle.
        /// </summary>
        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                // The login check runs first on every request, before any request value is read.
                Common.CheckUserLogin(false);
                blnNewStaticValAdded = false;               
                if (!IsPostBack)
                {                   

                    // Request[...] searches the query string, form, cookies and server variables
                    // in turn; a missing or empty FID becomes "-1", which fails the FL/FD prefix
                    // test below and leaves the page content hidden.
                    string strFFID = string.IsNullOrEmpty(Request["FID"]) ? "-1" : Request["FID"].ToString().Trim();

                    int intWFInstID;                    
                    // A non-numeric WFINSTID makes Convert.ToInt32 throw, which lands in the outer
                    // catch and Error_Display; -1 means no workflow instance was given.
                    intWFInstID = string.IsNullOrEmpty(Request["WFINSTID"]) ? -1 : Convert.ToInt32(Request["WFINSTID"].ToString().Trim());
                    if (intWFInstID != -1)
                    {
                        WFInstance wf = new WFInstance(intWFInstID);
                        // A workflow instance overrides FID: only the first 10 characters of its
                        // DocIDs are kept, so a 14-character value yields its first 10 and a
                        // shorter one is used whole. Ten characters is also the Char size this
                        // page gives FFID and FILEID parameters in its stored-procedure calls.
                        strFFID = wf.DocIDs.Length >= 10 ? wf.DocIDs.Substring(0, 10) : wf.DocIDs;
                        // Released right after DocIDs is read; nothing else from the instance is
                        // used.
                        wf.Dispose();
                    }                    
                    // ViewState carries the ID to every postback handler of this page, while the
                    // Session copy is what the static MaskValidation web method reads, since it
                    // has no page instance.
                    this.ViewState["FFID"] = strFFID;
                    Session["VIEWPROFILEFFID"] = strFFID;

                    // Any ID without an FL or FD prefix, including the "-1" default, shows only
                    // the bare page: the edit button, the general table and the profile label are
                    // hidden and loading stops.
                    if (strFFID.StartsWith("FL") == false && strFFID.StartsWith("FD") == false)
                    {
                        PnlProfile_BtnEditProfile.Visible = false;                        
                        tbgeneral.Attributes.Add("style", "display:none");
                        lblProfile1.ClientVisible = false;
                        return;
                    }                   

                    // Drawers pass this gate even without the LIST right; they get their general
                    // information filled below and leave at the drawer check before any profile
                    // data is loaded. Other items without LIST are hidden here.
                    if (!Common.IsDrawer(strFFID) && !Common.FileFolderRight(strFFID, RIGHT.LIST))
                    {
                        lblProfile1.Visible = false;
                        PnlProfile_BtnEditProfile.Visible = false;
                        tbgeneral.Attributes.Add("style", "display:none");
                        return;
                    }

                    // One connection serves the GETFILEFOLDERINFO call; the finally block below
                    // closes and disposes it whether the branch code succeeds or throws.
                    clsSQLDBOperation objClsDbOperations = new clsSQLDBOperation(Common.GetConnStr());

                    objClsDbOperations.OpenConnection();

                    System.Collections.ArrayList objParameterCollection = null;
                    System.Collections.ArrayList objParameterValueCollection = null;

                    objParameterCollection = new System.Collections.ArrayList();
                    objParameterValueCollection = new System.Collections.ArrayList();

                    // Parameter names and values travel in two lists matched by position, so each
                    // name needs its value at the same index.
                    objParameterCollection.Add("FFID");
                    objParameterValueCollection.Add(strFFID);

                    try
                    {
                    // Table 0 holds the item's row (name, flags, checkout and retention fields)
                    // and table 1 its workflow row, if any; both branches read only row 0 of each.
                    using (DataSet ds = objClsDbOperations.storeProcedureDataset("GETFILEFOLDERINFO", objParameterCollection, objParameterValueCollection, null, null, null, null))
                    {
                    if (strFFID.StartsWith("FL") == true)
                    {
                        // Files and folders share the same markup; the CSS class set on the view
                        // and edit containers is what tells them apart.
                        divView.Attributes.Add("class", "divFile");
                        divEdit.Attributes.Add("class", "divFile");

                        // An ID that returns no row hides the general table instead of filling it.
                        if (ds.Tables[0].Rows.Count > 0)
                        {
                            string imgFileIcon = "Others.png";

                            // The extension is taken from the lower-cased name, so "Report.PDF"
                            // gives ".pdf".
                            string extn = System.IO.Path.GetExtension(ds.Tables[0].Rows[0]["FILENAME"].ToString().ToLower(Common.getculture()));                                                      

                            if (extn == ".lnk")
                            {
                                // For a shortcut the extension in front of ".lnk" decides the
                                // icon: "report.docx.lnk" gives ".docx", while "shortcut.lnk"
                                // gives an empty extension and therefore the generic icon.
                                extn = System.IO.Path.GetExtension(System.IO.Path.GetFileNameWithoutExtension(ds.Tables[0].Rows[0]["FILENAME"].ToString().ToLower(Common.getculture())));
                            } 
                            // DOCUMENTTYPE "1" takes the retention icon before the extension is
                            // considered; the same value hides the version row further down.
                            if (ds.Tables[0].Rows[0]["DOCUMENTTYPE"].ToString() == "1")
                            {
                                imgFileIcon = "retention.png";
                            }                            
                            else if (extn == "")
                            {
                                imgFileIcon = "Others.png";
                            }                      
                            else if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + extn.Substring(1) + ".png")))
                            {
                                // An extension gets its own icon only when images\Folder holds a
                                // PNG named after it without the dot, e.g. ".pdf" needs pdf.png;
                                // any other extension falls back to Others.png.
                                imgFileIcon = extn.Substring(1) + ".png";
                            }
                            else
                            {
                                imgFileIcon = "Others.png";
                            }
                            imgFile.Src = string.Format("images/folder/{0}", imgFileIcon);
                            lblfilename.Text = ds.Tables[0].Rows[0]["FILENAME"].ToString();
                         
                            // The file layout uses no top margin for the workflow icon; the folder
                            // branch sets its own margins.
                            imgwf.Attributes.Add("style", "margin-left: 5px;height:16px;width:16px;");

                            // FAVORITES 0 shows the add icon and any other value the remove icon;
                            // the ADDTOFAV## and REMOVEFROMFAV## postbacks below swap the same
                            // icon and title after changing the database.
                            if (Convert.ToInt16(ds.Tables[0].Rows[0]["FAVORITES"]) == 0)
                            {
                                imgfav.Src = "images/Misc/addtofav.svg";
                                imgfav.Attributes.Add("title", "Add To Favorite");
                            }
                            else
                            {
                                imgfav.Src = "images/Misc/removefromfav.svg";
                                imgfav.Attributes.Add("title", "Remove From Favorite");
                            }

                            // The shown ID is the one in effect after any workflow substitution
                            // above.
                            lblFID.Text = strFFID;

                            // Whether a flag is set is judged by FLGNAME, and the image file is
                            // then named by FLAGIMAGEID. Without a flag the image points at -1.png
                            // and the flag name is blank.
                            if (ds.Tables[0].Rows[0]["FLGNAME"]!= System.DBNull.Value)
                            {
                                imgFlag.ImageUrl = string.Format("~/images/Flags/{0}.png", ds.Tables[0].Rows[0]["FLAGIMAGEID"]);
                                lblFlagName.Text = ds.Tables[0].Rows[0]["FLGNAME"].ToString();
                            }
                            else
                            {
                                imgFlag.ImageUrl = string.Format("~/images/Flags/{0}.png", "-1");
                                lblFlagName.Text = "";
                            }
                            if (ds.Tables[0].Rows[0]["DOCUMENTTYPE"].ToString() == "1")
                            {
                                trVer.Attributes.Add("style", "display:none");
                            }
                            // The label renders markup, so the version number is wrapped in bold
                            // tags and the version note is HTML-encoded before it is inserted.
                            lblVernotes.Text = string.Format("<b>{0}</b> - {1}", ds.Tables[0].Rows[0]["VERNO"].ToString(), HttpUtility.HtmlEncode(ds.Tables[0].Rows[0]["VERSIONNOTE"].ToString()));
                            // A checked-out file hides the modified row and shows who holds it;
                            // the holder is compared with the current user's full name
                            // case-insensitively, giving "by me" with the green icon or "by
                            // <name>" with the red one.
                            if (Convert.ToBoolean(ds.Tables[0].Rows[0]["CHECKOUTFLG"]) == true)
                            {
                                trModify.Attributes.Add("style", "display:none");

                                if (ds.Tables[0].Rows[0]["CHECKOUTBY"].ToString().ToUpper() == clsAppSetting.ApplicationSetting.UserFullName.ToUpper())
                                {
                                    lblCheckoutBy.Text = "by me";
                                    imgchkout.Src = "images/folder/greenchkout.png";
                                }
                                else
                                {
                                    lblCheckoutBy.Text = "by " + ds.Tables[0].Rows[0]["CHECKOUTBY"].ToString();
                                    imgchkout.Src = "images/folder/redchkout.png";
                                }

                            }
                            else
                            {
                                // A file that is not checked out hides the checkout row and shows
                                // the modification date as a short date in the culture set in
                                // InitializeCulture, with "me" replacing the current user's own
                                // name.
                                trCheckout.Attributes.Add("style", "display:none");
                                if (ds.Tables[0].Rows[0]["FULLNAME"].ToString().ToUpper() == clsAppSetting.ApplicationSetting.UserFullName.ToUpper())
                                {
                                    lblModifiedby.Text = string.Format("<i>Modified on {0} by {1}</i>", Convert.ToDateTime(ds.Tables[0].Rows[0]["FILEMODIFIEDDATE"]).ToShortDateString(), "me");
                                }
                                else
                                {
                                    lblModifiedby.Text = string.Format("<i>Modified on {0} by {1}</i>", Convert.ToDateTime(ds.Tables[0].Rows[0]["FILEMODIFIEDDATE"]).ToShortDateString(), ds.Tables[0].Rows[0]["FULLNAME"].ToString());
                                }
                            }

                            // Workflow name and step come from the first row of table 1; with no
                            // row both labels fall back to a greyed placeholder or an empty step.
                            if (ds.Tables[1].Rows.Count > 0)
                            {
                                lblWfname.Text = ds.Tables[1].Rows[0]["WFNAME"].ToString();
                                lblStep.Text = ds.Tables[1].Rows[0]["STEPNAME"].ToString();
                            }
                            else
                            {
                                // lblrtn is also given this text, but each branch of the retention
                                // block below replaces it for files.
                                lblWfname.Text = lblrtn.Text = "<span style='color:#666666;font-style:italic;' >Not under workflow</span>";
                                lblStep.Text = "";
                            }
                            // The signature text is compared case-insensitively with "NOT SIGNED";
                            // any other value is shown as stored.
                            if (ds.Tables[0].Rows[0]["DIGISIGN"].ToString().ToUpper() == "NOT SIGNED")
                            {
                                lblsign.Text = "<span style='color:#666666;font-style:italic;' >Not signed</span>";
                            }
                            else
                            {

                                lblsign.Text = ds.Tables[0].Rows[0]["DIGISIGN"].ToString();

                            }

                            // Retention has three outcomes: no disposition date and no hold shows
                            // a placeholder, a date without a hold shows only the date, and a hold
                            // adds its name in orange after the date.
                            if (ds.Tables[0].Rows[0]["DISPOSITIONDATE"] == System.DBNull.Value
                                && ds.Tables[0].Rows[0]["HOLDTYPENAME"] == System.DBNull.Value)
                            {
                                lblrtn.Text = "<span style='color:#666666;font-style:italic;' >Not under retention</span>";
                            }
                            else if (ds.Tables[0].Rows[0]["HOLDTYPENAME"] == System.DBNull.Value)
                            {
                                lblrtn.Text = Convert.ToDateTime(ds.Tables[0].Rows[0]["DISPOSITIONDATE"]).ToShortDateString();
                            }
                            else
                            {

                                lblrtn.Text = string.Format("{0} <span style='color:#e66900' ><i>Hold:</i> {1} </span>", 
                                    Convert.ToDateTime(ds.Tables[0].Rows[0]["DISPOSITIONDATE"]).ToShortDateString(),
                                    ds.Tables[0].Rows[0]["HOLDTYPENAME"].ToString());

                            }
                            

                        }
                        else
                        {
                            tbgeneral.Attributes.Add("style", "display:none");
                        }

                    }
                    else if (strFFID.StartsWith("FD") == true)
                    {
                        divView.Attributes.Add("class", "divFolder");
                        divEdit.Attributes.Add("class", "divFolder");

                        if (ds.Tables[0].Rows.Count > 0)
                        {

                            #region set properties
                            lblfilename.Text = ds.Tables[0].Rows[0]["FOLDERNAME"].ToString();

                            // Folder icons are cached as images\Folder\<ICONID>.png. When that
                            // file is missing, the icon bytes are read from ICONMASTER, written to
                            // that path and then used, so later requests find the file on disk.
                            if (File.Exists(HttpContext.Current.Server.MapPath("images\\Folder\\" + ds.Tables[0].Rows[0]["ICONID"].ToString() + ".png")))
                            {
                                imgFile.Src = string.Format("images/folder/{0}.png", ds.Tables[0].Rows[0]["ICONID"].ToString());
                            }
                            else
                            {
                                // A second connection is used for the icon lookup while the outer
                                // one is still open; the finally below closes it on every path.
                                clsSQLDBOperation clsDB = null;
                                try
                                {
                                    clsDB = new clsSQLDBOperation(Common.GetConnStr());
                                    clsDB.OpenConnection();
                                    // The scalar result is cast straight to a byte array; a
                                    // missing row or a non-binary value throws, and the catch
                                    // below then falls back to 1.png.
                                    byte[] blob = (byte[])clsDB.cmdExecuteScalar("SELECT ICON FROM ICONMASTER WHERE ICONID=" + ds.Tables[0].Rows[0]["ICONID"]?.ToString(), false);
                                    // FileMode.Create creates the file or truncates one that
                                    // already exists before the bytes are written.
                                    using (FileStream fs = new FileStream(HttpContext.Current.Server.MapPath("images\\Folder\\" + ds.Tables[0].Rows[0]["ICONID"].ToString() + ".png"), FileMode.Create))
                                    {
                                        fs.Seek(0, SeekOrigin.Begin);
                                        fs.Write(blob, 0, blob.Length);
                                        fs.Close();
                                    }
                                    clsDB.closeConnection();
                                    imgFile.Src = string.Format("images/folder/{0}.png", ds.Tables[0].Rows[0]["ICONID"].ToString());
                                }
                                catch (Exception)
                                {
                                    //In case the icon does not exist
                                    imgFile.Src = string.Format("images/folder/{0}.png", "1");
                                }
                                finally
                                {
                                    if (clsDB != null) clsDB.closeConnection();
                                }
                                
                            }



                            // Both branches of the workflow check below replace this style, using
                            // a 6px top margin when a workflow row exists and none when it does
                            // not.
                            imgwf.Attributes.Add("style", "margin-left: 5px;margin-top:11px;height:16px;width:16px;");

                            if (Convert.ToInt16(ds.Tables[0].Rows[0]["FAVORITES"]) == 0)
                            {
                                imgfav.Src = "images/Misc/addtofav.svg";
                                imgfav.Attributes.Add("title", "Add To Favorite");
                            }
                            else
                            {
                                imgfav.Src = "images/Misc/removefromfav.svg";
                                imgfav.Attributes.Add("title", "Remove From Favorite");
                            }

                            lblFID.Text = strFFID;

                            if (ds.Tables[0].Rows[0]["FLGNAME"] != System.DBNull.Value)
                            {
                                imgFlag.ImageUrl = string.Format("~/images/Flags/{0}.png", ds.Tables[0].Rows[0]["FLAGIMAGEID"]);
                                lblFlagName.Text = ds.Tables[0].Rows[0]["FLGNAME"].ToString();
                            }
                            else
                            {
                                imgFlag.ImageUrl = string.Format("~/images/Flags/{0}.png", "-1");
                                lblFlagName.Text = "";
                            }
                            // Folders have no version, modification or separator rows, so these
                            // are hidden.
                            trVer.Attributes.Add("style", "display:none");

                            trModify.Attributes.Add("style", "display:none");

                            trsep1.Attributes.Add("style", "display:none");
                            trsep2.Attributes.Add("style", "display:none");

                            // Folder checkout display follows the same rule as for files, except
                            // that the modified row stays hidden in every case.
                            if (Convert.ToBoolean(ds.Tables[0].Rows[0]["CHECKOUTFLG"]) == false)
                            {
                                trCheckout.Attributes.Add("style", "display:none");
                            }
                            else
                            {
                                if (ds.Tables[0].Rows[0]["CHECKOUTBY"].ToString().ToUpper() == clsAppSetting.ApplicationSetting.UserFullName.ToUpper())
                                {
                                    lblCheckoutBy.Text = "by me";
                                    imgchkout.Src = "images/folder/greenchkout.png";
                                }
                                else
                                {
                                    lblCheckoutBy.Text = "by " + ds.Tables[0].Rows[0]["CHECKOUTBY"].ToString();
                                    imgchkout.Src = "images/folder/redchkout.png";
                                }
                            }
                                                      

                            if (ds.Tables[1].Rows.Count > 0)
                            {

                                imgwf.Attributes.Add("style", "margin-left: 5px;margin-top:6px;height:16px;width:16px;");
                                lblWfname.Text = ds.Tables[1].Rows[0]["WFNAME"].ToString();
                                lblStep.Text = ds.Tables[1].Rows[0]["STEPNAME"].ToString();
                            }
                            else
                            {
                                imgwf.Attributes.Add("style", "margin-left: 5px;height:16px;width:16px;");
                                // Without a workflow the step label is given "None" and hidden on
                                // the client, and the workflow label shows the greyed placeholder.
                                lblWfname.Text = lblrtn.Text = "<span style='color:#666666;font-style:italic;' >Not under workflow</span>";
                                lblStep.Text = "None";
                                lblStep.ClientVisible = false;
                            }

                            // Signature and retention rows are shown only for files.
                            trSign.Attributes.Add("style", "display:none");
                            trRtn.Attributes.Add("style", "display:none");
                            
                            #endregion
                        }
                        
                        else
                        {
                            tbgeneral.Attributes.Add("style", "display:none");
                        }
                    }
                    }
                    }
                    finally
                    {
                    // Runs whether or not the branches above throw; the dataset itself was already
                    // disposed by its using block.
                    objClsDbOperations.closeConnection();
                    objClsDbOperations.Dispose();
                    }


                    #region ACL PROFILE CHECK
                    // Drawers show the general details but neither the profile section nor the
                    // last and workflow rows; loading stops before any profile lookup.
                    if (Common.IsDrawer(strFFID))
                    {
                        lblProfile1.Visible = false;
                        PnlProfile_BtnEditProfile.Visible = false;
                        trlast.Attributes.Add("style", "display:none");
                        trWF.Attributes.Add("style", "display:none");
                        return;
                    }
                    #endregion

                    // Non-drawers reach this point only after passing the LIST check at the top,
                    // so this repeats that test before any profile data is loaded.
                    if (!Common.FileFolderRight(strFFID, RIGHT.LIST))
                    {
                        lblProfile1.Visible = false;
                        PnlProfile_BtnEditProfile.Visible = false;                        
                        return;
                    }

                    // The combo is filled with the available profiles and the call returns the
                    // item's profile ID, kept in ViewState; ShowFolderProperties binds the
                    // read-only grid and saves the baseline copy used by the save's audit, and the
                    // label shows the current profile name.
                    using (ClsProfile objClsProfile = new ClsProfile())
                    {
                        this.ViewState["ProfileID"] = objClsProfile.FillFileFolderProfilesDDLDBValues(DDLProfiles, strFFID);
                        ShowFolderProperties(strFFID);
                        PnlProfile_LblProfile.Text = objClsProfile.GetFileFolderProfileName(strFFID);
                    }
                }
                else
                {
                    // Postbacks raised from client script carry a command in the standard
                    // __EVENTARGUMENT field; the first three commands are matched with Contains,
                    // DEPEN only as a prefix. A postback whose argument matches none of them does
                    // nothing here and is left to the button, combo and grid events.
                    if (Request[postEventArgumentID].Contains("ADDTOFAV##"))
                    {
                        // The LIST right is checked again on the postback itself; without it
                        // message A135 is shown and neither the database nor the icon changes.
                        if (Common.FileFolderRight(this.ViewState["FFID"].ToString(), RIGHT.LIST))
                        {
                            AddToFavorites(this.ViewState["FFID"].ToString());
                            imgfav.Src = "Images/misc/removefromfav.svg";
                            imgfav.Attributes.Add("title", "Remove From Favorite");
                            UPProfileProperties.Update();
                        }
                        else { Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A135); }
                    }
                    else if (Request[postEventArgumentID].Contains("REMOVEFROMFAV##"))
                    {
                        if (Common.FileFolderRight(this.ViewState["FFID"].ToString(), RIGHT.LIST))
                        {
                            RemoveFromFavorites(this.ViewState["FFID"].ToString());
                            imgfav.Src = "Images/misc/addtofav.svg";
                            imgfav.Attributes.Add("title", "Add To Favorite");
                            UPProfileProperties.Update();
                        }
                        else { Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A135); }
                        
                    }
                    else if (Request[postEventArgumentID].Contains("ADDSTATICVALUE"))
                    {
                        // After removing the command word and URL-decoding, the argument is split
                        // on '_': element 1 is the grid row index, and element 2 holds a part
                        // before '#' that AddStatcValuetoDB receives and, after its first '♠', the
                        // new value. For a decoded "a_3_12#b♠Red♣Blue", KeyIndex is 3, the value
                        // is "Red♣Blue" and the database call gets "12".
                        string[] strParams = System.Web.HttpUtility.UrlDecode(Request[postEventArgumentID].Replace("ADDSTATICVALUE", "").ToString()).Split('_');
                        // Values typed into the edit grid are first merged into the ViewState
                        // table, through the external variant when the hidden ExternalProfile
                        // field says True, so nothing typed since the last bind is lost when the
                        // grid is rebound below.
                        DataTable dtExternal = GetFileProfilePropertiesExternal();
                        if (Convert.ToBoolean(ExternalProfile.Value) == true)
                        {                            
                            SetFileProfileProperties(new ClsProfile().GetProfilePropertiesGridValues_External(GrdEditProfileProps, (DataTable)this.ViewState["DTProfileProps"], ref dtExternal));
                        }
                        else
                        {
                            SetFileProfileProperties(new ClsProfile().GetProfilePropertiesGridValues(GrdEditProfileProps, (DataTable)this.ViewState["DTProfileProps"]));
                        }
                        int KeyIndex = Convert.ToInt32(strParams[1]);
                        string GivenVal = strParams[2].Split('♠')[1];
                        // A '♣' in the value becomes '_', which lets an underscore reach the
                        // database without being cut by the '_' split above; "Red♣Blue" is stored
                        // as "Red_Blue".
                        if (GivenVal.Contains("♣"))
                        {
                            GivenVal = GivenVal.Replace("♣", "_");
                        }
                        // The posted index is used both as a grid row index and as the KEY to look
                        // up; an index past the last grid row throws and ends in the outer catch.
                        GridViewRow ROW = GrdEditProfileProps.Rows[KeyIndex];

                        DataTable dtProfileProperties = (DataTable)this.ViewState["DTProfileProps"];
                        // When no row has that KEY, the value is not written into the table, but
                        // the static value is still added and the grid rebound.
                        DataRow[] rows = dtProfileProperties.Select("KEY ='" + KeyIndex.ToString() + "'");
                        if (rows.Length != 0)
                        {
                            rows[0]["PROPERTYVALUE"] = GivenVal;
                        }

                        SetFileProfileProperties(dtProfileProperties);

                        #region set datasource
                        // A fresh, empty lookup DataSet replaces the stored one, so
                        // GrdEditProfileProps_RowDataBound rebuilds every external lookup during
                        // the bind below.
                        DataSet DS = new DataSet("DSLKP");

                        using (ClsProfile T = new ClsProfile())
                        {
                            // The new static value is stored first and the value lists are
                            // reloaded afterwards, so the rebound combos already offer it.
                            T.AddStatcValuetoDB(GivenVal, strParams[2].Split('#')[0]);
                            T.blndynamicfilename = true;
                            DataTable[] profilepropertylist = T.GetFileFolderProfilePropertiesDBValues(this.ViewState["FFID"].ToString());
                            CurProfilePropertyValues = profilepropertylist[1];
                        }

                        SetExternal_DS(DS);
                        // Must be set before DataBind, because the row builder reads it for each
                        // row during the bind.
                        blnNewStaticValAdded = true;
                        GrdEditProfileProps.DataSource = dtProfileProperties;

                        GrdEditProfileProps.DataBind();



                        // Each row becomes one '♠'-joined entry of KEY, EDITMASK, MASKTYPE,
                        // SAMPLE, UNIQUEVAL and PROPERTYID in that order; a row with KEY 3, no
                        // mask, MASKTYPE "TEXT", empty SAMPLE, UNIQUEVAL "False" and PROPERTYID
                        // "P9" gives "3♠♠TEXT♠♠False♠P9". The list is replaced as a whole so the
                        // browser gets exactly one entry per current row.
                        ArrayList list = new ArrayList();
                        foreach (DataRow row in dtProfileProperties.Rows)
                        {
                            list.Add(row["KEY"].ToString() + '♠' + row["EDITMASK"].ToString() + '♠' + row["MASKTYPE"].ToString() + '♠' + row["SAMPLE"].ToString() + '♠' + row["UNIQUEVAL"].ToString() + '♠' + row["PROPERTYID"].ToString());
                        }
                        hfPropDS.Remove("PropDS");
                        hfPropDS.Set("PropDS", list);

                        // The same table object is still referenced from ViewState, which is
                        // serialized after this handler finishes.
                        dtProfileProperties.Dispose();
                        #endregion
                       

                        UPProfileProperties.Update();
                    }
                    else if ((Request[postEventArgumentID].StartsWith("DEPEN")))
                    {
                        // "DEPEN" is removed and the rest is split on '♠' before URL-decoding, so
                        // an encoded '♠' inside the value survives the split; "DEPEN4♠Blue" gives
                        // KEY "4" and value "Blue".
                        string[] requestData = Request[postEventArgumentID].Replace("DEPEN", "").Split('♠');

                        string strPropID = System.Web.HttpUtility.UrlDecode(requestData[0]);
                        string strpropValue = System.Web.HttpUtility.UrlDecode(requestData[1]);
                        // Same merge of pending grid input as in the static-value branch, before
                        // the changed value is applied.
                        DataTable dtExternal = GetFileProfilePropertiesExternal();
                        if (Convert.ToBoolean(ExternalProfile.Value) == true)
                        {                           

                            SetFileProfileProperties(new ClsProfile().GetProfilePropertiesGridValues_External(GrdEditProfileProps, (DataTable)this.ViewState["DTProfileProps"], ref dtExternal));
                        }
                        else
                        {
                            SetFileProfileProperties(new ClsProfile().GetProfilePropertiesGridValues(GrdEditProfileProps, (DataTable)this.ViewState["DTProfileProps"]));
                        }
                        DataTable DTProfileProp = (DataTable)this.ViewState["DTProfileProps"];
                        // The posted KEY selects the row; its PROPERTYID is what the dependency
                        // fill and propidBeingUpdated use, and it stays empty when no row matches.
                        DataRow[] SelectedRow = DTProfileProp.Select("KEY ='" + strPropID + "'");
                        string PROPID = "";
                        if (SelectedRow.Length != 0)
                        {
                            SelectedRow[0]["PROPERTYVALUE"] = strpropValue;
                            PROPID = SelectedRow[0]["PROPERTYID"].ToString();
                        }
                        propidBeingUpdated = PROPID;
                        SetFileProfileProperties(DTProfileProp);

                        // Within one request this returns the same table object just stored, so
                        // DTprofileproperty and DTProfileProp start as one table; FillDepenPropVal
                        // receives it by reference and the grid binds whatever it leaves there,
                        // while the hidden list below is built from DTProfileProp.
                        DataTable DTprofileproperty = GetFileProfileProperties();
                        ArrayList propids = new ArrayList();
                        DataSet DS = new DataSet("DSLKP");
                        // The changed property and its value, the external definitions, the
                        // property table and an empty lookup DataSet go in by reference; the
                        // DataSet is afterwards stored as the lookup set for the bind.
                        new ClsProfile().FillDepenPropVal(PROPID, strpropValue, ref propids, ref dtExternal, ref DTprofileproperty, ref DS);

                        // Value lists are reloaded for the row builders, because
                        // CurProfilePropertyValues does not survive between requests.
                        using (ClsProfile T = new ClsProfile())
                        {
                            T.blndynamicfilename = true;
                            DataTable[] profilepropertylist = T.GetFileFolderProfilePropertiesDBValues(this.ViewState["FFID"].ToString());
                            CurProfilePropertyValues = profilepropertylist[1];
                        }

                        SetExternal_DS(DS);
                        GrdEditProfileProps.DataSource = DTprofileproperty;
                        GrdEditProfileProps.DataBind();

                        ArrayList list = new ArrayList();
                        foreach (DataRow row in DTProfileProp.Rows)
                        {
                            list.Add(row["KEY"].ToString() + '♠' + row["EDITMASK"].ToString() + '♠' + row["MASKTYPE"].ToString() + '♠' + row["SAMPLE"].ToString() + '♠' + row["UNIQUEVAL"].ToString() + '♠' + row["PROPERTYID"].ToString());
                        }
                        hfPropDS.Remove("PropDS");
                        hfPropDS.Set("PropDS", list);

                        DTProfileProp.Dispose();

                        UPProfileProperties.Update();
                    }
                }
                // Returning from inside the try still runs the finally below, as do the early
                // returns above.
                return;
            }
            catch (Exception ex)
            {
                // Exceptions from the first load or any postback command are shown through
                // Error_Display instead of failing the request.
                Common.Error_Display(ex);
            }
            finally
            {
                // Registered on every request, including the early returns on the first load and
                // failed requests, so the script that hides the client's processing window is
                // emitted each time.
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "HideProcessWindow();", true);
            }
        }


        #region "Favorites"
        /// <summary>
        /// Favorites are changed through UPDATEFAVORITE: this path sends INTID 0 with the item ID
        /// and the current user's ID, and RemoveFromFavorites sends 1 with the same pair. Failures
        /// are shown through Error_Display rather than thrown, so the postback handler still swaps
        /// the icon afterwards.
        /// </summary>
        private void AddToFavorites(string FFID)
        {
            ArrayList objParameterCollection = new ArrayList();
            ArrayList objParameterValueCollection = new ArrayList();
            try
            {
                objParameterCollection.Add("INTID");
                objParameterValueCollection.Add(0);
                objParameterCollection.Add("FFID");
                objParameterValueCollection.Add(FFID);
                objParameterCollection.Add("UID");
                objParameterValueCollection.Add(clsAppSetting.ApplicationSetting.UserID);


                clsSQLDBOperation objClsDbOperations = new clsSQLDBOperation(Common.GetConnStr());

                objClsDbOperations.OpenConnection();

                objClsDbOperations.storeProcedureNonQuery("UPDATEFAVORITE", objParameterCollection, objParameterValueCollection);

                objClsDbOperations.closeConnection();


                objParameterCollection.Clear();
                objParameterValueCollection.Clear();


                objClsDbOperations.Dispose();
              
            }
            catch (Exception ex)
            {
               
                Common.Error_Display(ex);
            }


        }

        /// <summary>
        /// Same call as AddToFavorites, differing only in INTID 1.
        /// </summary>
        private void RemoveFromFavorites(string FFID)
        {
            ArrayList objParameterCollection = new ArrayList();
            ArrayList objParameterValueCollection = new ArrayList();
            try
            {

                objParameterCollection.Add("INTID");
                objParameterValueCollection.Add(1);
                objParameterCollection.Add("FFID");
                objParameterValueCollection.Add(FFID);
                objParameterCollection.Add("UID");
                objParameterValueCollection.Add(clsAppSetting.ApplicationSetting.UserID);


                clsSQLDBOperation objClsDbOperations = new clsSQLDBOperation(Common.GetConnStr());

                objClsDbOperations.OpenConnection();

                objClsDbOperations.storeProcedureNonQuery("UPDATEFAVORITE", objParameterCollection, objParameterValueCollection);


                objParameterCollection.Clear();
                objParameterValueCollection.Clear();
                objClsDbOperations.closeConnection();

                objClsDbOperations.Dispose();
               
            }
            catch (Exception ex)
            {
             
                Common.Error_Display(ex);
            }
        }

        #endregion

        /// <summary>
        /// Loads the item's property values for the read-only grid. Element 0 is bound, element 1
        /// becomes the value lists and element 3 is kept as the mapping table the save reads from
        /// "dtProfPropMap"; a copy of element 0 goes to Session as the baseline for the save's
        /// audit and original profile ID, unaffected by later edits to the working table. The
        /// working edit table and KEY_COUNTER are not set here; EditFileProfileProperties sets them
        /// when editing starts.
        /// </summary>
        private void ShowFolderProperties(string FID)
        {
            try
            {
                using (ClsProfile objClsProfile = new ClsProfile())
                {
                    objClsProfile.blndynamicfilename = true;
                    DataTable[] profilepropertylist = objClsProfile.GetFileFolderProfilePropertiesDBValues(FID);
                    CurProfilePropertyValues = profilepropertylist[1];
                    Session["DTProfileProps_ORG"] = profilepropertylist[0].Copy();

                    this.ViewState["ProfileProperty"] = profilepropertylist[0];
                    this.ViewState["dtProfPropMap"] = profilepropertylist[3];

                    GrdViewProfilePropsDevExp.DataSource = profilepropertylist[0];
                    GrdViewProfilePropsDevExp.DataBind();

                    profilepropertylist[0].Dispose();
                    profilepropertylist[1].Dispose();
                }
            }
            catch (Exception ex)
            {
        
                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// The working edit table is kept in ViewState under "DTProfileProps" so it survives
        /// postbacks; handlers read it, merge grid input into it and write it back before
        /// rebinding.
        /// </summary>
        private void SetFileProfileProperties(DataTable DT)
        {
            this.ViewState["DTProfileProps"] = DT;
        }
        private DataTable GetFileProfileProperties()
        {
            return (DataTable)this.ViewState["DTProfileProps"];
        }
        /// <summary>
        /// The external-property table is stored only when a loader returns one, so it can be null
        /// for other profiles; the add and remove handlers replace a null with an empty table.
        /// </summary>
        private void SetFileProfilePropertiesExternal(DataTable DT)
        {
            this.ViewState["DTProfileProps_External"] = DT;
        }
        private DataTable GetFileProfilePropertiesExternal()
        {
            return (DataTable)this.ViewState["DTProfileProps_External"];
        }

        /// <summary>
        /// Lookup DataSet for the external row builder; GrdEditProfileProps_RowDataBound writes it
        /// back after each row, and the static-value and dependent-value postbacks and the profile
        /// change reset it before rebinding.
        /// </summary>
        private void SetExternal_DS(DataSet DS)
        {
            this.ViewState["DSExternal_Lookup"] = DS;
        }
        private DataSet GetExternal_DS()
        {
            return (DataSet)this.ViewState["DSExternal_Lookup"];
        }
        /// <summary>
        /// Merges the edit grid into the working table (the external merge when ExternalProfile is
        /// True), stores the result and returns ClsProfile's validation text for it; an empty
        /// string means the values passed, which is how the save handler reads it. The item ID is
        /// handed to ClsProfile before validating.
        /// </summary>
        protected string ValidateProfilesProperties()
        {
            using (ClsProfile objClsProfile = new ClsProfile())
            {
                objClsProfile.strfilefolderid = this.ViewState["FFID"].ToString();


                DataTable DT = GetFileProfileProperties();
                if (Convert.ToBoolean(ExternalProfile.Value) == false)
                {
                    DT = objClsProfile.GetProfilePropertiesGridValues(GrdEditProfileProps, DT);
                }
                else
                {
                    DataTable dtExternal = GetFileProfilePropertiesExternal();

                    DT = objClsProfile.GetProfilePropertiesGridValues_External(GrdEditProfileProps, DT, ref dtExternal);
                }
                SetFileProfileProperties(DT);

                return objClsProfile.ValidateFileFolderProfilePropertiesValues(DT);
            }
        }
        /// <summary>
        /// Loads the definitions of the profile picked in the combo, with an empty item ID, into
        /// the edit grid. The first row's ISEXTERNAL sets the ExternalProfile field the other
        /// handlers branch on, so a profile with no rows throws at Rows[0] and ends in
        /// Error_Display. Element 4 is stored as the mapping table here, and element 2 as the
        /// external table only when it is not null, leaving any earlier external table in place
        /// otherwise. KEY_COUNTER is not reset.
        /// </summary>
        private void ShowProfileProperties(string PROFILEID)
        {
            try
            {  
                ClsProfile objClsProfile = new ClsProfile();
                objClsProfile.blndynamicfilename = true;
                DataTable[] profilepropertylist = objClsProfile.GetProfilePropertiesDBValues(PROFILEID, "",true);
                if (profilepropertylist[0].Rows[0]["ISEXTERNAL"].ToString() == "True")
                {
                    ExternalProfile.Value = "True";
                }
                else
                {
                    ExternalProfile.Value = "False";
                }                   
                CurProfilePropertyValues = profilepropertylist[1];
                GrdEditProfileProps.DataSource = profilepropertylist[0];
                this.ViewState["ProfileProperty"] = profilepropertylist[0];
                this.ViewState["DTProfileProps"] = profilepropertylist[0];
                this.ViewState["dtProfPropMap"] = profilepropertylist[4];
                if (profilepropertylist[2] != null)
                {
                    this.ViewState["DTProfileProps_External"] = profilepropertylist[2];
                }
                GrdEditProfileProps.DataBind();

                ArrayList list = new ArrayList();
                foreach (DataRow row in profilepropertylist[0].Rows)
                {
                    list.Add(row["KEY"].ToString() + '♠' + row["EDITMASK"].ToString() + '♠' + row["MASKTYPE"].ToString() + '♠' + row["SAMPLE"].ToString() + '♠' + row["UNIQUEVAL"].ToString() + '♠' + row["PROPERTYID"].ToString());
                }
                hfPropDS.Remove("PropDS");
                hfPropDS.Set("PropDS", list);

                profilepropertylist[0].Dispose();
                profilepropertylist[1].Dispose();
                if (profilepropertylist[2] != null)
                {
                    profilepropertylist[2].Dispose();
                }
            }
            catch (Exception ex)
            {

                Common.Error_Display(ex);
            }

        }

        /// <summary>
        /// Returns only the value lists (element 1) of a profile's definitions, or null when the
        /// loader returns a shorter array or throws; the add and remove row handlers use it to
        /// refresh CurProfilePropertyValues before rebinding.
        /// </summary>
        private DataTable GetProfilePropertiesValueList(string PROFILEID)
        {
            try
            {
                ClsProfile objClsProfile = new ClsProfile();
                DataTable[] profilepropertylist = objClsProfile.GetProfilePropertiesDBValues(PROFILEID,"",true);
                if (profilepropertylist.Length > 1)
                {   
                    return profilepropertylist[1];
                }
                else
                {
                    return null;
                }

            }
            catch (Exception ex)
            {

                Common.Error_Display(ex);
                return null;
            }
        }

        /// <summary>
        /// Switches the profile section into edit mode: the combo is refilled, the item's values
        /// become the working table and, when present, the external table, the edit grid is bound
        /// and the hidden list rebuilt. ExternalProfile is set from the first row, so an empty
        /// result throws at Rows[0].
        /// </summary>
        private void EditFileProfileProperties(string FileFolderID)
        {
            ClsProfile objClsProfile = new ClsProfile();
            objClsProfile.FillFileFolderProfilesDDLDBValues(DDLProfiles, FileFolderID);
            DataTable[] profilepropertylist = objClsProfile.GetFileFolderProfilePropertiesDBValues(FileFolderID);
            CurProfilePropertyValues = profilepropertylist[1];
            if (profilepropertylist[0].Rows[0]["ISEXTERNAL"].ToString() == "True")
            {
                ExternalProfile.Value = "True";
            }
            else
            {
                ExternalProfile.Value = "False";
            }
            SetFileProfileProperties(profilepropertylist[0]);
            if (profilepropertylist[2] != null)
            {
                SetFileProfilePropertiesExternal(profilepropertylist[2]);
            }
            GrdEditProfileProps.DataSource = GetFileProfileProperties();
            GrdEditProfileProps.DataBind();

            ArrayList list = new ArrayList();
            foreach (DataRow row in profilepropertylist[0].Rows)
            {
                list.Add(row["KEY"].ToString() + '♠' + row["EDITMASK"].ToString() + '♠' + row["MASKTYPE"].ToString() + '♠' + row["SAMPLE"].ToString() + '♠' + row["UNIQUEVAL"].ToString() + '♠' + row["PROPERTYID"].ToString());
            }
            hfPropDS.Remove("PropDS");
            hfPropDS.Set("PropDS", list);
            // KEY_COUNTER starts at the row count minus one, e.g. 5 rows give 4, so the first row
            // added by BtnAddProfileProperty_Click gets KEY 5.
            this.ViewState["KEY_COUNTER"] = profilepropertylist[0].Rows.Count - 1;
            profilepropertylist[0].Dispose();
            if (profilepropertylist[1] != null)
            {
                profilepropertylist[1].Dispose();
            }
            // Edit mode hides the profile name label and the edit button and shows the combo with
            // the save and cancel buttons.
            PnlProfile_LblProfile.Text = "";
            PnlProfile_LblProfile.Visible = false;
            DDLProfiles.Visible = true;
            PnlProfile_BtnSaveProfile.Visible = true;
            PnlProfile_BtnCancelProfile.Visible = true;
            PnlProfile_BtnEditProfile.Visible = false;

            TblViewProfile.Visible = false;
            TblEditProfile.Visible = true;
        }
        /// <summary>
        /// Returns to view mode by reloading the item from the database, so cancelling discards
        /// unsaved grid edits and, after a save, shows what was written. It also replaces the
        /// Session baseline and resets KEY_COUNTER, so the next save's audit compares against this
        /// reload.
        /// </summary>
        private void ShowFileProfileProperties(string FileFolderID)
        {
            ClsProfile objClsProfile = new ClsProfile();
            DataTable[] profilepropertylist = objClsProfile.GetFileFolderProfilePropertiesDBValues(FileFolderID);
            CurProfilePropertyValues = profilepropertylist[1];
            SetFileProfileProperties(profilepropertylist[0]);
            Session["DTProfileProps_ORG"] = profilepropertylist[0].Copy();

            this.ViewState["KEY_COUNTER"] = profilepropertylist[0].Rows.Count - 1;

            GrdViewProfilePropsDevExp.DataSource = GetFileProfileProperties();
            GrdViewProfilePropsDevExp.DataBind();


            if (profilepropertylist[0] != null)
            {
                profilepropertylist[0].Dispose();
            }
            if (profilepropertylist[1] != null)
            {
                profilepropertylist[1].Dispose();
            }
            PnlProfile_LblProfile.Text = objClsProfile.GetFileFolderProfileName(FileFolderID);
            PnlProfile_LblProfile.Visible = true;
            DDLProfiles.Visible = false;
            PnlProfile_BtnSaveProfile.Visible = false;
            PnlProfile_BtnCancelProfile.Visible = false;
            PnlProfile_BtnEditProfile.Visible = true;
            TblViewProfile.Visible = true;
            TblEditProfile.Visible = false;
        }
        /// <summary>
        /// Hides both the read-only and the edit view together with every profile control.
        /// </summary>
        private void HideProfileProperties()
        {

            PnlProfile_LblProfile.Visible = false;
            DDLProfiles.Visible = false;
            PnlProfile_BtnSaveProfile.Visible = false;
            PnlProfile_BtnEditProfile.Visible = false;
            PnlProfile_BtnCancelProfile.Visible = false;
            TblViewProfile.Visible = false;
            TblEditProfile.Visible = false;
        }

        /// <summary>
        /// Editing needs the CREATEVERSION right (message A49 otherwise), and a folder with
        /// auto-filling applied cannot be edited here (message A507).
        /// </summary>
        protected void PnlProfile_BtnEditProfile_Click(object sender, ImageClickEventArgs e)
        {
            if (!Common.FileFolderRight(this.ViewState["FFID"].ToString(), RIGHT.CREATEVERSION))
            {
                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                return;

            }

            if ((this.ViewState["FFID"].ToString().StartsWith("FD")) && (Common.IsAutoFillingApplied(this.ViewState["FFID"].ToString())))
            {
                Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A507);
                return;
            }
            EditFileProfileProperties(this.ViewState["FFID"].ToString());
            DDLProfiles.Focus();
            UPProfileProperties.Update();
        }

        /// <summary>
        /// Cancel needs no save step: reloading from the database drops the working table's
        /// changes.
        /// </summary>
        protected void PnlProfile_BtnCancelProfile_Click(object sender, ImageClickEventArgs e)
        {
            ShowFileProfileProperties(this.ViewState["FFID"].ToString());
        }

        /// <summary>
        /// Save runs in this order: validate the grid, stop for a folder whose chosen profile has
        /// auto-filling, then either clear all properties (no value entered) or apply the mapping
        /// table's name, description, notes and location and rewrite the property rows, and finally
        /// audit, reload view mode and notify the parent page. Exceptions inside the try are shown
        /// through Error_Display and the connection is closed in the finally.
        /// </summary>
        protected void PnlProfile_BtnSaveProfile_Click(object sender, ImageClickEventArgs e)
        {
            // Becomes true only when the item is moved by CUTPASTE; it decides whether the parent
            // page's grid is refreshed.
            bool blnRefresh = false;
            string validationmsg = ValidateProfilesProperties();
            // A non-empty message shows alert A363 followed by the validation text and saves
            // nothing; the panel is still refreshed at the end.
            if (validationmsg != "")
            {
                ScriptManager.RegisterClientScriptBlock(Page, Page.GetType(), "", string.Format("alert(\"" + Resources.messages.A363 + "\\n{0}\");", validationmsg), true);
            }
            else
            {
                ArrayList objParameterCollection = new ArrayList();
                ArrayList objParameterValueCollection = new ArrayList();
                ArrayList objParameterCollectionArg = new ArrayList();
                ArrayList objParameterValueCollectionArg = new ArrayList();
                ArrayList objParameterNameCollection = new ArrayList();
                ArrayList objParameterValueNameCollection = new ArrayList();

                // Every direct query and procedure call of the save uses this object; the finally
                // closes it on every path, including the early returns.
                clsSQLDBOperation objClsDbOperations = new clsSQLDBOperation(Common.GetConnStr());


                try
                {

                    DataTable dtProfileProperties;
                    Boolean atleastonerowadded;
                    string qry;
                    string sqry;
                    string strActStatementAudit;

                    // ValidateProfilesProperties already merged the grid, and this merges it once
                    // more into the stored table before the values are read.
                    if (Convert.ToBoolean(ExternalProfile.Value) == false)
                    {
                        SetFileProfileProperties(new ClsProfile().GetProfilePropertiesGridValues(GrdEditProfileProps, (DataTable)this.ViewState["DTProfileProps"]));
                    }
                    else
                    {
                        DataTable dtExternal = GetFileProfilePropertiesExternal();
                        SetFileProfileProperties(new ClsProfile().GetProfilePropertiesGridValues_External(GrdEditProfileProps, (DataTable)this.ViewState["DTProfileProps"], ref dtExternal));
                    }
                    dtProfileProperties = GetFileProfileProperties();

                    atleastonerowadded = false;
                    qry = string.Empty;
                    sqry = string.Empty;
                    // Any non-empty value anywhere in the table selects the rewrite branch; only a
                    // table with no values takes the clearing branch.
                    foreach (DataRow row in dtProfileProperties.Rows)
                    {
                        if (row["PROPERTYVALUE"].ToString() != "")
                        {
                            atleastonerowadded = true;
                        }
                    }
                    // For folders the auto-filling test is made on the profile chosen in the
                    // combo, and a hit stops the save with message A511 before anything is
                    // written.
                    if ((this.ViewState["FFID"].ToString().StartsWith("FD")) && (Common.IsAutoFillingApplied(DDLProfiles.Value.ToString())))
                    {

                        ScriptManager.RegisterClientScriptBlock(this.Page, this.Page.GetType(), "", "alert(\"" + Resources.messages.A511 + "\");", true);

                        return;

                    }


                    // No values: the item's property rows are deleted and its PROFID set to the
                    // chosen profile. Path.GetFileName returns only the part after the last path
                    // separator, so an ID without one is used unchanged.
                    if (atleastonerowadded == false)
                    {
                        if (this.ViewState["FFID"].ToString().StartsWith("FL"))
                            qry = "DELETE FROM FILEPROPERTIES WHERE FILEID='" + System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()) + "'";
                        else if (this.ViewState["FFID"].ToString().StartsWith("FD"))
                            qry = "DELETE FROM FOLDERPROPERTIES WHERE FOLDERID='" + System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()) + "'";
                        objClsDbOperations.cmdExecuteNonQuery(qry);

                        // Profile ID and item ID are quote-doubled for the literal; a null
                        // DDLProfiles.Value ends the ?. chain in null, which concatenates as an
                        // empty string.
                        if (this.ViewState["FFID"].ToString().StartsWith("FL"))
                            sqry = "UPDATE CONTAINER SET PROFID= '" + DDLProfiles.Value?.ToString().Replace("'", "''") + "' WHERE FILEID= '" + this.ViewState["FFID"].ToString().Replace("'", "''") + "'";
                        else if (this.ViewState["FFID"].ToString().StartsWith("FD"))
                            sqry = "UPDATE FOLDERSTRUCTURE SET PROFID= '" + DDLProfiles.Value?.ToString().Replace("'", "''") + "' WHERE FOLDERID= '" + this.ViewState["FFID"].ToString().Replace("'", "''") + "'";
                        objClsDbOperations.cmdExecuteNonQuery(sqry);

                        // The original profile ID comes from the Session baseline (empty when it
                        // has no rows) and the new one from the first working row, which throws if
                        // the table is empty. Only a change of profile starts
                        // WF_WORKFLOWINITIATE_TRIGGER, with the item ID as FILEID for folders too
                        // and the other IDs null.
                        string strorgprofileid = ((DataTable)Session["DTProfileProps_ORG"]).Rows.Count > 0 ? ((DataTable)Session["DTProfileProps_ORG"]).Rows[0]["PROFILEID"].ToString() : "";
                        string strnewprfoileid = dtProfileProperties.Rows[0]["PROFILEID"].ToString();
                        if (strorgprofileid != strnewprfoileid)
                        {
                            objParameterCollection.Add("PROFILEID");
                            objParameterCollection.Add("FOLDERID");
                            objParameterCollection.Add("FILEID");
                            objParameterCollection.Add("INDEX");
                            objParameterCollection.Add("INDEXVAL");

                            objParameterValueCollection.Add(strnewprfoileid);
                            objParameterValueCollection.Add(System.DBNull.Value);
                            objParameterValueCollection.Add(this.ViewState["FFID"].ToString());
                            objParameterValueCollection.Add(System.DBNull.Value);
                            objParameterValueCollection.Add(System.DBNull.Value);

                            objClsDbOperations.storeProcedureNonQuery("WF_WORKFLOWINITIATE_TRIGGER", objParameterCollection, objParameterValueCollection);


                            // The shared parameter lists are cleared after each call so the next
                            // procedure starts with empty, position-matched lists.
                            objParameterCollection.Clear();
                            objParameterValueCollection.Clear();
                        }

                        // RTN_APPLYRETENTION_TRIGGER runs on every clearing save, profile change
                        // or not, with only the new profile, the user and the item ID set.
                        objParameterCollection.Add("PROFILEID");
                        objParameterCollection.Add("ORGPROPERTYID");
                        objParameterCollection.Add("ORGPROPERTYVALUE");
                        objParameterCollection.Add("UID");
                        objParameterCollection.Add("FLID");

                        objParameterValueCollection.Add(strnewprfoileid);
                        objParameterValueCollection.Add(System.DBNull.Value);
                        objParameterValueCollection.Add(System.DBNull.Value);
                        objParameterValueCollection.Add(clsAppSetting.ApplicationSetting.UserID);
                        objParameterValueCollection.Add(System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()));

                        objClsDbOperations.storeProcedureNonQuery("RTN_APPLYRETENTION_TRIGGER", objParameterCollection, objParameterValueCollection);

                        objParameterCollection.Clear();
                        objParameterValueCollection.Clear();

                    }
                    else
                    {
                        // A mapping table with rows lets the profile values rewrite the item's
                        // name, description and notes and move it to a mapped location; without
                        // rows only the property rows are rewritten below.
                        DataTable objDataTable = (DataTable)this.ViewState["dtProfPropMap"];
                        if (objDataTable.Rows.Count > 0)
                        {
                            // Becomes true only when a same-named item in the target folder forces
                            // a DBO.FILEMAXNAME name, which is then written after the move.
                            bool appenddesc;
                            ClsProfile ObjCLS = new ClsProfile();
                            ObjCLS.blnShowDynProp = true;
                            ObjCLS.blnFillInherited = true;
                            ObjCLS.blndynamicfilename = true;
                            // The return value is not kept; the mapping calls that follow run on
                            // the same instance, after it was called with the chosen profile and
                            // the item ID.
                            ObjCLS.GetProfilePropertiesDBValues(DDLProfiles.Value.ToString(), this.ViewState["FFID"].ToString(), true);
                            // Records that the mapped name differs from the current one; after the
                            // writes it triggers the recent-access update.
                            bool blnisfilename = false;
                            string updatequerystattment = "";
                            appenddesc = false;
                            // The mapped name keeps the extension of the current name; the
                            // description is built with true and the notes with false, and the
                            // code treats an empty result as nothing to write.
                            string strnewfilename = ObjCLS.SetMappedFileName(System.IO.Path.GetExtension(lblfilename.Text), objDataTable, DDLProfiles.Value.ToString(), dtProfileProperties, lblfilename.Text);
                            string strdescnotes = ObjCLS.SetMappedFileDescNotes(objDataTable, DDLProfiles.Value.ToString(), dtProfileProperties, true, lblfilename.Text);
                            string strnotes = ObjCLS.SetMappedFileDescNotes(objDataTable, DDLProfiles.Value.ToString(), dtProfileProperties, false, lblfilename.Text);

                            // Names are compared without extension and case-insensitively, so
                            // "Invoice.pdf" against "INVOICE.pdf" counts as unchanged and triggers
                            // no rename.
                            if (System.IO.Path.GetFileNameWithoutExtension(strnewfilename.ToUpperInvariant()) != System.IO.Path.GetFileNameWithoutExtension(lblfilename.Text).ToUpperInvariant())
                            {
                                blnisfilename = true;
                                using (ClsCheckInOut objClsCheckIn = new ClsCheckInOut())
                                {
                                    // Renaming requires the item not to be checked out; otherwise
                                    // error PP1 is shown and the save stops before any write.
                                    if (objClsCheckIn.IsCheckOut(System.IO.Path.GetFileName(this.ViewState["FFID"].ToString())) == false)
                                    {
                                        if (this.ViewState["FFID"].ToString().StartsWith("FL"))
                                        {
                                            // Only the SET part is built here; description and
                                            // notes are appended with ", ", and the accessed date
                                            // and WHERE clause are added once at the end. Quotes
                                            // are doubled and N marks a Unicode literal.
                                            updatequerystattment = "UPDATE CONTAINER SET FILENAME =N'" + strnewfilename.Replace("'", "''").Trim() + "'";
                                        }
                                        else
                                        {
                                            updatequerystattment = "UPDATE FOLDERSTRUCTURE SET FOLDERNAME =N'" + strnewfilename.Replace("'", "''").Trim() + "'";
                                        }
                                        blnisfilename = true;
                                    }
                                    else
                                    {
                                        string strerr = Resources.messages.PP1;
                                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "window.disp_Error_msg('" + strerr + "')", true);
                                        return;
                                    }
                                }
                            }
                            // The description becomes either the first SET item or is appended
                            // after the rename, into FILEDESC for files and FOLDERDESC for
                            // folders.
                            if (strdescnotes != "")
                            {
                                if (this.ViewState["FFID"].ToString().StartsWith("FL"))
                                {
                                    if (updatequerystattment == "")
                                    {
                                        updatequerystattment = "UPDATE CONTAINER SET FILEDESC =N'" + strdescnotes.Replace("'", "''").Trim() + "'";
                                    }
                                    else
                                    {
                                        updatequerystattment = updatequerystattment + ", FILEDESC =N'" + strdescnotes.Replace("'", "''").Trim() + "'";

                                    }
                                }
                                else
                                {
                                    if (updatequerystattment == "")
                                    {
                                        updatequerystattment = "UPDATE FOLDERSTRUCTURE SET FOLDERDESC =N'" + strdescnotes.Replace("'", "''").Trim() + "'";
                                    }
                                    else
                                    {
                                        updatequerystattment = updatequerystattment + ", FOLDERDESC =N'" + strdescnotes.Replace("'", "''").Trim() + "'";

                                    }
                                }
                                
                            }
                            // New notes are placed in front of the existing ones: Doc_Notes
                            // receives the server date, the user's full name, a newline, the new
                            // text, a blank line and the old notes (or an empty string) as
                            // arguments 0 to 5.
                            if (strnotes != "")
                            {
                                if (this.ViewState["FFID"].ToString().StartsWith("FL"))
                                {
                                    string strOldNotes = objClsDbOperations.cmdExecuteScalar("SELECT NOTES FROM CONTAINER WHERE FILEID='" + System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()) + "'", false).ToString();
                                    string strNewNotes = "";
                                    if (strOldNotes != "")
                                    {
                                        strNewNotes = string.Format(Resources.Resource.Doc_Notes, Common.GetServerDate_DocNotes(), clsAppSetting.ApplicationSetting.UserFullName, Environment.NewLine, strnotes.Trim(), Environment.NewLine + Environment.NewLine, strOldNotes.Trim());
                                    }
                                    else
                                    {
                                        strNewNotes = string.Format(Resources.Resource.Doc_Notes, Common.GetServerDate_DocNotes(), clsAppSetting.ApplicationSetting.UserFullName, Environment.NewLine, strnotes.Trim(), Environment.NewLine + Environment.NewLine, "");
                                    }
                                    if (updatequerystattment == "")
                                    {                                        
                                        updatequerystattment = "UPDATE CONTAINER SET NOTES =N'" + strNewNotes.Replace("'", "''").Trim() + "'";
                                    }
                                    else
                                    {
                                        updatequerystattment = updatequerystattment + ", NOTES =N'" + strNewNotes.Replace("'", "''").Trim() + "'";
                                    }
                                }
                                else
                                {
                                    // Same prefixing of notes for folders, reading the old notes
                                    // from FOLDERSTRUCTURE.
                                    string strOldNotes = objClsDbOperations.cmdExecuteScalar("SELECT NOTES FROM FOLDERSTRUCTURE WHERE FOLDERID='" + System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()) + "'", false).ToString();
                                    string strNewNotes = "";
                                    if (strOldNotes != "")
                                    {
                                        strNewNotes = string.Format(Resources.Resource.Doc_Notes, Common.GetServerDate_DocNotes(), clsAppSetting.ApplicationSetting.UserFullName, Environment.NewLine, strnotes.Trim(), Environment.NewLine + Environment.NewLine, strOldNotes.Trim());
                                    }
                                    else
                                    {
                                        strNewNotes = string.Format(Resources.Resource.Doc_Notes, Common.GetServerDate_DocNotes(), clsAppSetting.ApplicationSetting.UserFullName, Environment.NewLine, strnotes.Trim(), Environment.NewLine + Environment.NewLine, "");
                                    }
                                    if (updatequerystattment == "")
                                    {                                        
                                        updatequerystattment = "UPDATE FOLDERSTRUCTURE SET NOTES =N'" + strNewNotes.Replace("'", "''").Trim() + "'";
                                    }
                                    else
                                    {
                                        updatequerystattment = updatequerystattment + ", NOTES =N'" + strNewNotes.Replace("'", "''") + "'";

                                    }
                                }

                            }


                            // SetMappedBasLoc yields a '>'-separated pair: "FALSE" first means no
                            // base location is mapped and the whole move step is skipped;
                            // otherwise element 0 is an ID path whose last segment is the base
                            // folder ID and element 1 its name path.
                            string[] strPropsvalues = ObjCLS.SetMappedBasLoc(objDataTable, DDLProfiles.Value.ToString(), dtProfileProperties).Split('>');
                            if (strPropsvalues[0] != "FALSE")
                            {
                                string strfolderpath = ObjCLS.SetMappedDynLoc(objDataTable, DDLProfiles.Value.ToString(), dtProfileProperties, lblfilename.Text);
                                // GetPath gives the item's ID path and display path separated by
                                // '>'; cutting the ID path at its last backslash leaves the
                                // parent's path, e.g. A\B\C becomes A\B. A path without a
                                // backslash makes Substring throw, ending in the catch.
                                string[] strPaths = Common.GetPath(this.ViewState["FFID"].ToString(), "N").Split('>');
                                string strcurpath = strPaths[0];
                                string strcurdsplypath = strPaths[1];
                                strcurpath = strcurpath.Substring(0, strcurpath.LastIndexOf("\\"));
                                string strFileFolderID, strOutPutValue;
                                // A mapped dynamic location is appended to the base name path and
                                // resolved to a folder ID by DBO.GETID_BYNAMEPATH; "" or "-1"
                                // means no folder exists at that path yet.
                                if (strfolderpath != "FALSE")
                                {
                                    string strnewpath = strPropsvalues[1] + "\\" + strfolderpath;

                                    string strbasefolder = objClsDbOperations.cmdExecuteScalar("SELECT  DBO.GETID_BYNAMEPATH('" + strnewpath.Replace("'", "''") + "')", false).ToString();
                                    // When the destination does not exist yet, a checked-out item
                                    // stops the save with PP1.
                                    if (strbasefolder == "" || strbasefolder == "-1")
                                    {
                                        using (ClsCheckInOut objClsCheckIn = new ClsCheckInOut())
                                        {
                                            if (objClsCheckIn.IsCheckOut(System.IO.Path.GetFileName(this.ViewState["FFID"].ToString())) == true)
                                            {
                                                string strerrmsg = Resources.messages.PP1;
                                                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "window.disp_Error_msg('" + strerrmsg + "')", true);
                                                return;
                                            }
                                        }
                                    }
                                    else
                                    {
                                        string[] strspluitbasefoler = Common.GetPath(strbasefolder, "N").Split('>');
                                        // For an existing destination other than the current
                                        // parent, a checked-out item stops with PP1, and a folder
                                        // whose display path begins with the destination's display
                                        // path stops with PP5.
                                        if (strcurpath != strspluitbasefoler[0])
                                        {
                                            using (ClsCheckInOut objClsCheckIn = new ClsCheckInOut())
                                            {
                                                if (objClsCheckIn.IsCheckOut(System.IO.Path.GetFileName(this.ViewState["FFID"].ToString())) == true)
                                                {
                                                    string strerrmsg = Resources.messages.PP1;
                                                    ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "window.disp_Error_msg('" + strerrmsg + "')", true);
                                                    return;
                                                }
                                                else if (this.ViewState["FFID"].ToString().StartsWith("FD"))
                                                {
                                                    //made sure not to allow parent folder go inside a subfolder 
                                                    if (strcurdsplypath.IndexOf(strspluitbasefoler[1], 0) == 0)
                                                    {
                                                        string strerrmsg = Resources.messages.PP5;
                                                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "window.disp_Error_msg('" + strerrmsg + "')", true);
                                                        return;
                                                    }
                                                }
                                            }
                                        }
                                    }

                                    // When GetPath cannot resolve the base folder (its result
                                    // contains "FALSE"), the path sent to CREATEFOLDERPATH starts
                                    // with the FORMATNAME of the BASLOC mapping row and no folder
                                    // ID is sent; otherwise the dynamic path alone is sent
                                    // together with the base folder ID.
                                    strFileFolderID = strPropsvalues[0];
                                    string[] strPaths2 = Common.GetPath(System.IO.Path.GetFileName(strFileFolderID), "N").Split('>');
                                    string strpathdesc = "";
                                    bool blnprepore = true;
                                    if (strPaths2[0].Contains("FALSE"))
                                    {
                                        blnprepore = false;
                                        DataRow[] drrows = objDataTable.Select("MAPPEDTO='BASLOC'");
                                        if (drrows.Count() > 0)
                                        {
                                            strpathdesc = drrows[0]["FORMATNAME"].ToString() + "\\" + strfolderpath;
                                        }
                                    }
                                    else
                                    {
                                        strpathdesc = strfolderpath;
                                        blnprepore = true;
                                    }

                                    // Five lists describe CREATEFOLDERPATH's parameters by
                                    // position: names, values, a kind code (2 for FOLDERIDPATH,
                                    // whose returned value is read back from
                                    // paramvalues_outputvalu, 1 for the rest), SqlDbTypes and
                                    // sizes. Each parameter adds exactly one entry to each of the
                                    // five, so the Add calls must stay aligned.
                                    ArrayList paramarray_pathispreporiory = new ArrayList();
                                    ArrayList paramvalues_pathispreporiory = new ArrayList();
                                    ArrayList paramtype_pathispreporiory = new ArrayList();
                                    ArrayList paramsize_pathispreporiory = new ArrayList();
                                    ArrayList paramvalues_outputvalu = new ArrayList();
                                    ArrayList paramType_outputvalu = new ArrayList();
                                    paramarray_pathispreporiory.Add("FOLDERPATH");
                                    // The folder path sent always ends with a backslash.
                                    paramvalues_pathispreporiory.Add(strpathdesc + "\\");
                                    paramtype_pathispreporiory.Add(1);
                                    paramType_outputvalu.Add(SqlDbType.VarChar);
                                    paramsize_pathispreporiory.Add(255);
                                    if (blnprepore == true)
                                    {
                                        paramarray_pathispreporiory.Add("FOLDERID");
                                        paramvalues_pathispreporiory.Add(System.IO.Path.GetFileName(strFileFolderID) + "\\");
                                        paramtype_pathispreporiory.Add(1);
                                        paramType_outputvalu.Add(SqlDbType.Char);
                                        paramsize_pathispreporiory.Add(10);
                                    }
                                    else
                                    {
                                        paramarray_pathispreporiory.Add("FOLDERID");
                                        paramvalues_pathispreporiory.Add(System.DBNull.Value);
                                        paramtype_pathispreporiory.Add(1);
                                        paramType_outputvalu.Add(SqlDbType.Char);
                                        paramsize_pathispreporiory.Add(10);
                                    }
                                    paramarray_pathispreporiory.Add("UID");
                                    paramvalues_pathispreporiory.Add(clsAppSetting.ApplicationSetting.UserID.ToString());
                                    paramtype_pathispreporiory.Add(1);
                                    paramType_outputvalu.Add(SqlDbType.Char);
                                    paramsize_pathispreporiory.Add(6);

                                    paramarray_pathispreporiory.Add("FOLDERIDPATH");
                                    paramvalues_pathispreporiory.Add(System.DBNull.Value);
                                    paramtype_pathispreporiory.Add(2);
                                    paramType_outputvalu.Add(SqlDbType.Char);
                                    paramsize_pathispreporiory.Add(10);
                                    // PROPROPERTYIDS lists the PROPERTYID of each row with a
                                    // value, each followed by '♠', e.g. "P1♠P3♠"; this branch runs
                                    // only when some row has a value, so the string is never empty
                                    // here. Its size is its own length.
                                    paramarray_pathispreporiory.Add("PROPROPERTYIDS");

                                    if (dtProfileProperties.Rows.Count > 0)
                                    {
                                        string propids = string.Empty;
                                        foreach (DataRow drprop in dtProfileProperties.Rows)
                                        {
                                            if (drprop["PROPERTYVALUE"].ToString() != "")
                                            {
                                                propids = propids + drprop["PROPERTYID"] + "♠";
                                            }

                                        }
                                        paramvalues_pathispreporiory.Add(propids);
                                        paramsize_pathispreporiory.Add(propids.Length);
                                    }
                                    else
                                    {
                                        paramvalues_pathispreporiory.Add(System.DBNull.Value);
                                        paramsize_pathispreporiory.Add(10);
                                    }
                                    paramtype_pathispreporiory.Add(1);
                                    paramType_outputvalu.Add(SqlDbType.VarChar);

                                    // PROPROPERTYVALS carries one '♠'-terminated slot per row with
                                    // a value, in the same order as the IDs. Dates are read as
                                    // en-US text and reformatted by String_to_Date, user/group
                                    // values are turned into IDs, unresolved ones leave an empty
                                    // slot, and any other type is sent trimmed.
                                    paramarray_pathispreporiory.Add("PROPROPERTYVALS");
                                    if (dtProfileProperties.Rows.Count > 0)
                                    {
                                        string propids = string.Empty, tocheckemty = string.Empty;
                                        foreach (DataRow drprop in dtProfileProperties.Rows)
                                        {
                                            if (drprop["PROPERTYVALUE"].ToString() != "")
                                            {

                                                if (drprop["ISEXTERNAL"].ToString() == "True")
                                                {
                                                    if (drprop["DATATYPE"].ToString().ToUpper() == "DATE")
                                                    {
                                                        if (drprop["PROPERTYVALUE"].ToString() != "")
                                                        {
                                                            propids = propids + Common.String_to_Date(Convert.ToDateTime(drprop["PROPERTYVALUE"].ToString().Trim(), new CultureInfo("en-US"))) + '♠';
                                                        }
                                                        else
                                                        {
                                                            propids = propids + '♠';
                                                        }
                                                    }
                                                    else if (drprop["DATATYPE"].ToString().ToUpper() == "USERGROUP")
                                                    {
                                                        if (drprop["PROPERTYVALUE"].ToString() != "")
                                                        {
                                                            // External user/group values are resolved first as a
                                                            // user full name in USERMASTER, then as a group name
                                                            // in GROUPMASTER; an empty or -1 result from both
                                                            // leaves an empty slot.
                                                            string getUserID = objClsDbOperations.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + drprop["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();
                                                            if (getUserID == "-1" || getUserID == "")
                                                            {
                                                                getUserID = objClsDbOperations.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + drprop["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();
                                                            }
                                                            if (getUserID != "-1" && getUserID != "")
                                                            {
                                                                propids = propids + getUserID + '♠';
                                                            }
                                                            else
                                                            {
                                                                propids = propids + '♠';
                                                            }
                                                        }
                                                        else
                                                        {
                                                            propids = propids + '♠';
                                                        }
                                                    }
                                                    else
                                                    {
                                                        propids = propids + drprop["PROPERTYVALUE"].ToString().Trim() + '♠';
                                                    }
                                                }
                                                else if (drprop["DATATYPE"].ToString().ToUpper() == "DATE")
                                                {
                                                    propids = propids + Common.String_to_Date(Convert.ToDateTime(drprop["PROPERTYVALUE"].ToString().Trim(), new CultureInfo("en-US"))) + '♠';
                                                }
                                                else if (drprop["DATATYPE"].ToString().ToUpper() == "USERGROUP")
                                                {
                                                    if (drprop["PROPERTYVALUE"].ToString() != "")
                                                    {
                                                        ClsProfile objUserGroupProfile = new ClsProfile();
                                                        // Non-external user/group values are matched by NAME
                                                        // in the list getUserGroupProps builds from the
                                                        // row's DYNAMIC_TAGS, with quotes doubled for the
                                                        // filter expression.
                                                        DataRow[] rww = objUserGroupProfile.getUserGroupProps(drprop["DYNAMIC_TAGS"].ToString()).Select("NAME='" + drprop["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                                        if (rww.Count() > 0)
                                                        {
                                                            propids = propids + rww[0]["ID"].ToString() + '♠';
                                                        }
                                                        else
                                                        {
                                                            propids = propids + '♠';
                                                        }
                                                    }
                                                    else
                                                    {
                                                        propids = propids + '♠';
                                                    }

                                                }
                                                else
                                                {
                                                    propids = propids + drprop["PROPERTYVALUE"].ToString().Trim() + '♠';
                                                }
                                                tocheckemty = tocheckemty + '♠';
                                            }
                                        }

                                        // tocheckemty holds one '♠' per included row, so equality
                                        // means every slot came out empty, e.g. two unresolved
                                        // user names give "♠♠", and null is sent instead of bare
                                        // separators.
                                        if (tocheckemty == propids)
                                        {
                                            paramvalues_pathispreporiory.Add(System.DBNull.Value);
                                            paramsize_pathispreporiory.Add(10);
                                        }
                                        else
                                        {
                                            paramvalues_pathispreporiory.Add(propids);
                                            paramsize_pathispreporiory.Add(propids.Length);
                                        }

                                    }
                                    else
                                    {
                                        paramvalues_pathispreporiory.Add(System.DBNull.Value);
                                        paramsize_pathispreporiory.Add(10);
                                    }
                                    paramtype_pathispreporiory.Add(1);
                                    paramType_outputvalu.Add(SqlDbType.NVarChar);
                                    paramarray_pathispreporiory.Add("PROFID");
                                    paramvalues_pathispreporiory.Add(DDLProfiles.Value.ToString());
                                    paramtype_pathispreporiory.Add(1);
                                    paramType_outputvalu.Add(SqlDbType.VarChar);
                                    paramsize_pathispreporiory.Add(6);

                                    // CREATEFOLDERPATH returns the destination folder's ID in its
                                    // first output value, which becomes the move target.
                                    objClsDbOperations.storeProcedureNonQuery("CREATEFOLDERPATH", paramarray_pathispreporiory, paramvalues_pathispreporiory, paramtype_pathispreporiory, ref paramvalues_outputvalu, paramType_outputvalu, paramsize_pathispreporiory);


                                    strOutPutValue = paramvalues_outputvalu[0].ToString();


                                }
                                else
                                {
                                    // Without a dynamic location the base folder itself is the
                                    // target.
                                    strOutPutValue = System.IO.Path.GetFileName(strPropsvalues[0]);

                                }
                                // The parent path is reduced to its last segment, the parent's own
                                // ID, so it can be compared with the target ID: A\B becomes B.
                                if (strcurpath.Contains("\\"))
                                    strcurpath = strcurpath.Substring(strcurpath.LastIndexOf("\\") + 1);

                                char cutMode = '1';

                                if ((strcurpath != strOutPutValue) && strcurpath != System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()))///prevent fromfile to go into itself
                                {

                                    string strPasteOption = "Cut";
                                    System.Collections.ArrayList foldid = new System.Collections.ArrayList();

                                    string path = this.ViewState["FFID"].ToString();
                                    if (path != "")
                                    {

                                        if (Common.IsFileFolderExist(path))
                                        {
                                            if (strPasteOption == "Cut")
                                            {
                                                foldid.Add(path);
                                            }
                                        }


                                    }

                                    // The target must still exist; otherwise this message is shown
                                    // and the save stops before any move or rename.
                                    string sDeleteMessage = "The folder where file/folder is being moved to does not exist or have been deleted by another user.";

                                    if (!Common.IsFileFolderExist(System.IO.Path.GetFileNameWithoutExtension(strOutPutValue)))
                                    {
                                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "", "window.disp_Error_msg('" + sDeleteMessage + "')", true);
                                        return;
                                    }

                                    {

                                        // Another non-deleted file in the target folder with the
                                        // same upper-cased name (the item itself excluded) makes
                                        // the new name come from DBO.FILEMAXNAME for that name and
                                        // folder, with 1 for files; appenddesc then writes that
                                        // name after the move.
                                        if (this.ViewState["FFID"].ToString().StartsWith("FL"))
                                        {

                                            if (objClsDbOperations.cmdDataset("SELECT FILEID,FILENAME,FILESIZE,FILECREATEDDATE,CHECKOUTFLG,LINKTO,DOCUMENTTYPE FROM CONTAINER WHERE FOLDERID ='" + strOutPutValue + "' AND FILEDELETEFLAG='N'  AND UPPER(FILENAME) = '" + strnewfilename.ToUpper().Replace("'", "''") + "' AND FILEID<>'" + this.ViewState["FFID"].ToString() + "'").Tables[0].Rows.Count > 0)
                                            {

                                                appenddesc = true;
                                                strnewfilename = objClsDbOperations.cmdExecuteScalar("Select DBO.FILEMAXNAME('" + strnewfilename.Replace("'", "''") + "','" + strOutPutValue + "',1)", false).ToString();
                                            }

                                        }
                                        else
                                        {
                                            // Folders make the same check among the target's
                                            // subfolders, passing 0 to DBO.FILEMAXNAME.
                                            if (objClsDbOperations.cmdDataset("SELECT FOLDERID,FOLDERNAME,FOLDERCREATEDATE,CHECKOUTFLG FROM FOLDERSTRUCTURE WHERE FOLDERHEADER ='" + strOutPutValue + "' AND FOLDERDELETEFLAG='N'  AND UPPER(FOLDERNAME) = '" + strnewfilename.ToUpper().Replace("'", "''") + "' AND FOLDERID<>'" + this.ViewState["FFID"].ToString() + "'").Tables[0].Rows.Count > 0)
                                            {

                                                appenddesc = true;
                                                strnewfilename = objClsDbOperations.cmdExecuteScalar("Select DBO.FILEMAXNAME('" + strnewfilename.Replace("'", "''") + "','" + strOutPutValue + "',0)", false).ToString();
                                            }

                                        }



                                    }
                                }

                                // The move is guarded only by the parent comparison; CUTPASTE gets
                                // the item, the target, the user, DUPLICATE and CREATEVERSION
                                // false, an empty version note and cutMode, and blnRefresh later
                                // asks the parent page to reload its grid.
                                if (strcurpath != strOutPutValue)
                                {

                                    blnRefresh = true;
                                    ArrayList paramarray_cutpaste = new ArrayList();
                                    ArrayList paramvalues_cutpaste = new ArrayList();
                                    ArrayList paramtype_cutpaste = new ArrayList();
                                    ArrayList paramvalues_outputcutpaste = new ArrayList();
                                    ArrayList paramType_cutpaste = new ArrayList();
                                    ArrayList paramsize_cutpaste = new ArrayList();

                                    paramarray_cutpaste.Add("FFID");
                                    paramvalues_cutpaste.Add(this.ViewState["FFID"].ToString());
                                    paramtype_cutpaste.Add(1);
                                    paramType_cutpaste.Add(SqlDbType.Char);
                                    paramsize_cutpaste.Add(10);
                                    paramarray_cutpaste.Add("DESTID");
                                    paramvalues_cutpaste.Add(strOutPutValue);
                                    paramtype_cutpaste.Add(1);
                                    paramType_cutpaste.Add(SqlDbType.Char);
                                    paramsize_cutpaste.Add(10);
                                    paramarray_cutpaste.Add("UID");
                                    paramvalues_cutpaste.Add(clsAppSetting.ApplicationSetting.UserID);
                                    paramtype_cutpaste.Add(1);
                                    paramType_cutpaste.Add(SqlDbType.Char);
                                    paramsize_cutpaste.Add(6);

                                    paramarray_cutpaste.Add("DUPLICATE");
                                    paramvalues_cutpaste.Add(false);
                                    paramtype_cutpaste.Add(1);
                                    paramType_cutpaste.Add(SqlDbType.Bit);
                                    paramsize_cutpaste.Add(1);
                                    paramarray_cutpaste.Add("CREATEVERSION");
                                    paramvalues_cutpaste.Add(false);
                                    paramtype_cutpaste.Add(1);
                                    paramType_cutpaste.Add(SqlDbType.Bit);
                                    paramsize_cutpaste.Add(1);
                                    paramarray_cutpaste.Add("VERSIONNOTE");
                                    paramvalues_cutpaste.Add("");
                                    paramtype_cutpaste.Add(1);
                                    paramType_cutpaste.Add(SqlDbType.NVarChar);
                                    paramsize_cutpaste.Add(255);

                                    paramarray_cutpaste.Add("USERPROFILEDECISION");
                                    paramvalues_cutpaste.Add(cutMode);
                                    paramtype_cutpaste.Add(1);
                                    paramType_cutpaste.Add(SqlDbType.Char);
                                    paramsize_cutpaste.Add(1);

                                    objClsDbOperations.storeProcedureNonQuery("CUTPASTE", paramarray_cutpaste, paramvalues_cutpaste, paramtype_cutpaste, ref paramvalues_outputcutpaste, paramType_cutpaste, paramsize_cutpaste);

                                    paramarray_cutpaste.Clear();
                                    paramvalues_cutpaste.Clear();
                                    paramtype_cutpaste.Clear();
                                    paramvalues_outputcutpaste.Clear();
                                    paramType_cutpaste.Clear();
                                    paramsize_cutpaste.Clear();

                                }
                            }


                            // The collected SET items run as one UPDATE with the accessed date and
                            // the item's WHERE clause, after any move. A FILEMAXNAME name then
                            // overwrites the file name in a second statement, and a changed name
                            // also updates the recent-access record.
                            if (this.ViewState["FFID"].ToString().StartsWith("FL"))
                            {
                                if (updatequerystattment != "")
                                {
                                    updatequerystattment = updatequerystattment + ", FILEACCESSEDDATE = GETDATE() WHERE FILEID='" + System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()) + "'";
                                    objClsDbOperations.cmdExecuteNonQuery(updatequerystattment);
                                }

                                if (appenddesc)
                                {
                                    updatequerystattment = "UPDATE CONTAINER SET FILENAME=N'" + strnewfilename.Replace("'", "''") + "' WHERE FILEID='" + System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()) + "'";
                                    objClsDbOperations.cmdExecuteNonQuery(updatequerystattment);
                                }
                                if (blnisfilename)
                                {
                                    Common.UpdateRecentAccessed(System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()));

                                }

                            }
                            else
                            {
                                // Same finishing steps for folders against FOLDERSTRUCTURE.
                                if (updatequerystattment != "")
                                {
                                    updatequerystattment = updatequerystattment + ", FOLDERACCESSEDDATE = GETDATE() WHERE FOLDERID='" + System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()) + "'";
                                    objClsDbOperations.cmdExecuteNonQuery(updatequerystattment);
                                }
                                if (appenddesc)
                                {
                                    updatequerystattment = "UPDATE FOLDERSTRUCTURE SET FOLDERNAME=N'" + strnewfilename.Replace("'", "''") + "' WHERE FOLDERID='" + System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()) + "'";
                                    objClsDbOperations.cmdExecuteNonQuery(updatequerystattment);
                                }
                                if (blnisfilename)
                                {
                                    Common.UpdateRecentAccessed(System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()));

                                }
                            }

                        }


                        
                        // Every save with values deletes all the item's property rows first and
                        // lets UPDATEFILEFOLDERPROPERTY write the current set, so values removed
                        // in the grid do not remain.
                        if (this.ViewState["FFID"].ToString().StartsWith("FL"))
                            qry = "DELETE FROM FILEPROPERTIES WHERE FILEID='" + System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()) + "'";
                        else if (this.ViewState["FFID"].ToString().StartsWith("FD"))
                            qry = "DELETE FROM FOLDERPROPERTIES WHERE FOLDERID='" + System.IO.Path.GetFileName(this.ViewState["FFID"].ToString()) + "'";
                        objClsDbOperations.cmdExecuteNonQuery(qry);


                        // By position, objParameterCollection holds the names,
                        // objParameterValueCollection the values, objParameterValueNameCollection
                        // the kind code 1, objParameterNameCollection the SqlDbType and
                        // objParameterCollectionArg the size, while objParameterValueCollectionArg
                        // receives output. PROFILEID is Char(6) and FILEID Char(10), the latter
                        // also carrying folder IDs.
                        objParameterCollection.Add("PROFILEID");
                        objParameterValueCollection.Add(DDLProfiles.Value);
                        objParameterValueNameCollection.Add(1);
                        objParameterNameCollection.Add(System.Data.SqlDbType.Char);
                        objParameterCollectionArg.Add(6);

                        objParameterCollection.Add("FILEID");
                        objParameterValueCollection.Add(this.ViewState["FFID"].ToString());
                        objParameterValueNameCollection.Add(1);
                        objParameterNameCollection.Add(System.Data.SqlDbType.Char);
                        objParameterCollectionArg.Add(10);

                        // Name, kind, type and size are added before the value so the value still
                        // lands at the same position; the value is the same '♠'-terminated ID list
                        // as for CREATEFOLDERPATH.
                        objParameterCollection.Add("PROPERTYID");
                        objParameterValueNameCollection.Add(1);
                        objParameterNameCollection.Add(System.Data.SqlDbType.NVarChar);
                        objParameterCollectionArg.Add(1000);
                        if (dtProfileProperties.Rows.Count > 0)
                        {
                            string propids = string.Empty;
                            foreach (DataRow drprop in dtProfileProperties.Rows)
                            {
                                if (drprop["PROPERTYVALUE"].ToString() != "")
                                {
                                    propids = propids + drprop["PROPERTYID"] + "♠";
                                }
                            }
                            objParameterValueCollection.Add(propids);
                        }
                        else
                        {
                            objParameterValueCollection.Add(System.DBNull.Value);
                        }


                        // PROPERTYVALUE is built by the same per-type conversion as
                        // PROPROPERTYVALS above, with null sent when every slot is empty.
                        objParameterCollection.Add("PROPERTYVALUE");
                        objParameterValueNameCollection.Add(1);
                        objParameterNameCollection.Add(System.Data.SqlDbType.NVarChar);
                        objParameterCollectionArg.Add(1000);
                        if (dtProfileProperties.Rows.Count > 0)
                        {
                            string propids = string.Empty;
                            string tocheckemty = string.Empty;
                            foreach (DataRow drprop in dtProfileProperties.Rows)
                            {
                                if (drprop["PROPERTYVALUE"].ToString() != "")
                                {
                                    if (drprop["ISEXTERNAL"].ToString() == "True")
                                    {
                                        if (drprop["DATATYPE"].ToString().ToUpper() == "DATE")
                                        {
                                            if (drprop["PROPERTYVALUE"].ToString() != "")
                                            {
                                                propids = propids + Common.String_to_Date(Convert.ToDateTime(drprop["PROPERTYVALUE"].ToString().Trim(), new CultureInfo("en-US"))) + '♠';
                                            }
                                            else
                                            {

                                                propids = propids + '♠';
                                            }
                                        }
                                        else if (drprop["DATATYPE"].ToString().ToUpper() == "USERGROUP")
                                        {
                                            if (drprop["PROPERTYVALUE"].ToString() != "")
                                            {
                                                string getUserID = objClsDbOperations.cmdExecuteScalar("SELECT USERID FROM USERMASTER WHERE FULLNAME='" + drprop["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();
                                                if (getUserID == "-1" || getUserID == "")
                                                {
                                                    getUserID = objClsDbOperations.cmdExecuteScalar("SELECT GROUPID FROM GROUPMASTER WHERE GROUPNAME='" + drprop["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'", false).ToString();
                                                }
                                                if (getUserID != "-1" && getUserID != "")
                                                {
                                                    propids = propids + getUserID + '♠';
                                                }
                                                else
                                                {
                                                    propids = propids + '♠';
                                                }
                                            }
                                            else
                                            {
                                                propids = propids + '♠';
                                            }

                                        }
                                        else
                                        {
                                            propids = propids + drprop["PROPERTYVALUE"].ToString().Trim() + '♠';

                                        }
                                    }
                                    else if (drprop["DATATYPE"].ToString().ToUpper() == "DATE")
                                    {
                                        propids = propids + Common.String_to_Date(Convert.ToDateTime(drprop["PROPERTYVALUE"].ToString().Trim(), new CultureInfo("en-US"))) + '♠';
                                    }
                                    else if (drprop["DATATYPE"].ToString().ToUpper() == "USERGROUP")
                                    {
                                        if (drprop["PROPERTYVALUE"].ToString() != "")
                                        {
                                            ClsProfile objUserGroupProfile = new ClsProfile();
                                            DataRow[] rww = objUserGroupProfile.getUserGroupProps(drprop["DYNAMIC_TAGS"].ToString()).Select("NAME='" + drprop["PROPERTYVALUE"].ToString().Trim().Replace("'", "''") + "'");
                                            if (rww.Count() > 0)
                                            {
                                                propids = propids + rww[0]["ID"].ToString() + '♠';
                                            }
                                            else
                                            {
                                                propids = propids + '♠';
                                            }
                                        }
                                        else
                                        {
                                            propids = propids + '♠';
                                        }
                                    }
                                    else
                                    {
                                        propids = propids + drprop["PROPERTYVALUE"].ToString().Trim() + '♠';

                                    }
                                    tocheckemty = tocheckemty + '♠';
                                }
                            }
                            if (tocheckemty == propids)
                            {
                                objParameterValueCollection.Add(System.DBNull.Value);
                            }
                            else
                            {
                                objParameterValueCollection.Add(propids);
                            }
                        }
                        else
                        {
                            objParameterValueCollection.Add(System.DBNull.Value);
                        }

                        objParameterCollection.Add("USERID");
                        objParameterValueCollection.Add(clsAppSetting.ApplicationSetting.UserID.ToString());
                        objParameterValueNameCollection.Add(1);
                        objParameterNameCollection.Add(System.Data.SqlDbType.Char);
                        objParameterCollectionArg.Add(6);

                        // Writes the item's current property set from the position-matched lists
                        // assembled above.
                        objClsDbOperations.storeProcedureNonQuery("UPDATEFILEFOLDERPROPERTY", objParameterCollection, objParameterValueCollection, objParameterValueNameCollection, ref objParameterValueCollectionArg, objParameterNameCollection, objParameterCollectionArg);

                    }                   
                    // The audit compares the Session baseline from the last view load with the
                    // saved table, after either branch; an empty result records nothing.
                    ClsProfile objClsProfile = new ClsProfile();
                    DataTable dtOrgProfileProperties;

                    dtOrgProfileProperties = (DataTable)Session["DTProfileProps_ORG"];
                    strActStatementAudit = objClsProfile.SetAuditTrail(dtOrgProfileProperties, dtProfileProperties).ToString();
                    if (strActStatementAudit != "")
                    {
                        Common.AddEvent(this.ViewState["FFID"].ToString(), AuditEvent.ProfileChanged, strActStatementAudit, AuditAccess.Access, 2);

                    }

                    // Reloading view mode also refreshes the baseline, so a later save audits only
                    // its own changes.
                    ShowFileProfileProperties(this.ViewState["FFID"].ToString());
                    if (blnRefresh)
                    {
                        ScriptManager.RegisterClientScriptBlock(PnlProfile_BtnSaveProfile, this.GetType(), "", "window.parent.RefreshGrid();", true);

                    }
                   
                    // The parent page is told about the profile change on every save that gets
                    // this far, moved or not.
                    updategrid_workflow();
                }
                catch (Exception ex)
                {
                    Common.Error_Display(ex);
                }
                finally
                {
                    objClsDbOperations.closeConnection();
                }
            }
            // Reached after a failed validation and after a save, but not after the early returns
            // inside the try.
            UPProfileProperties.Update();
        }


        /// <summary>
        /// Registers RefreshOnProfileChange on the parent window; any exception while registering
        /// is ignored.
        /// </summary>
        private void updategrid_workflow()
        {
            try
            {
              
                ScriptManager.RegisterClientScriptBlock(PnlProfile_BtnSaveProfile, this.GetType(), "", "window.parent.RefreshOnProfileChange();", true);


            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Adds another, empty value row for a multi-valued property below the clicked row's group;
        /// the button's CommandArgument is the row index. Nothing is added when the clicked row is
        /// empty or any later row of the same property is empty.
        /// </summary>
        protected void BtnAddProfileProperty_Click(object sender, ImageClickEventArgs e)
        {
            try
            {
                DataTable DTProfileProperties = GetFileProfileProperties();
                // The merge variant is chosen here by the first row's ISEXTERNAL, while the
                // dependency check below reads the ExternalProfile field.
                if (DTProfileProperties.Rows[0]["ISEXTERNAL"].ToString() == "True")
                {
                    DataTable dtExternal = GetFileProfilePropertiesExternal();
                    if (dtExternal == null)
                    {
                        dtExternal = new DataTable();
                    }
                    DTProfileProperties = new ClsProfile().GetProfilePropertiesGridValues_External(GrdEditProfileProps, DTProfileProperties, ref dtExternal);
                }
                else
                {
                    DTProfileProperties = new ClsProfile().GetProfilePropertiesGridValues(GrdEditProfileProps, DTProfileProperties);
                }
                int intCurRow = Convert.ToInt16(((ImageButton)sender).CommandArgument);
                DataRow NewDT = DTProfileProperties.Rows[intCurRow];
                if (NewDT["PROPERTYVALUE"].ToString().Trim() == "") ///means new row need not be created as last row empty
                {
                    return;
                }
                string strCurPropertyID = NewDT["PROPERTYID"].ToString().Trim();

                for (int intCounter = intCurRow; intCounter <= DTProfileProperties.Rows.Count - 1; intCounter++) ///check below for any empty mulitple values
                {
                    DataRow drRow = DTProfileProperties.Rows[intCounter];
                    if (drRow["PROPERTYID"].ToString() == strCurPropertyID)
                    {
                        if (drRow["PROPERTYVALUE"].ToString() == "")
                        {
                            return;
                        }
                    }
                }

                int intLastRow = intCurRow;
                for (int intCounter = intCurRow; intCounter <= DTProfileProperties.Rows.Count - 1; intCounter++) ///check below for any empty mulitple values
                {
                    DataRow drRow = DTProfileProperties.Rows[intCounter];
                    if (drRow["PROPERTYID"].ToString() == strCurPropertyID)
                    {
                        if (drRow["PROPERTYVALUE"].ToString() == "")
                        {
                            return;
                        }

                    }
                }


                // Starting from the clicked row, walks down while PROPERTYID stays the same: with
                // rows 2 to 4 holding one property and row 5 another, a click on row 2 gives 4 and
                // the new row is inserted at 5.
                for (int intCounter = intLastRow; intCounter <= DTProfileProperties.Rows.Count - 1; intCounter++) ///find last repeat row
                {
                    if (DTProfileProperties.Rows[intCounter]["PROPERTYID"].ToString() != strCurPropertyID)
                    {
                        break;
                    }
                    intLastRow = intCounter;
                }

                // For external profiles a property that another external definition depends on
                // cannot be repeated (message A413); the test is a LIKE substring match on
                // DEPENDENTON.
                if (ExternalProfile.Value == "True")
                {
                    DataTable dtExternal = GetFileProfilePropertiesExternal();                    
                    if (dtExternal.Rows.Count > 0 && dtExternal.Select("DEPENDENTON LIKE '%" + NewDT["PROPERTYID"].ToString() + "%'").Count() > 0)
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A413);
                        return;
                    }
                }
                // The new row copies the clicked row's columns; a null PROPERTYNAME marks it as an
                // added repeat, which the remove handler deletes and the read-only grid shows
                // without a name. KEY comes from KEY_COUNTER, e.g. 4 gives KEY 5 and the counter
                // becomes 5.
                NewDT = DTProfileProperties.NewRow();
                NewDT.ItemArray = DTProfileProperties.Rows[intCurRow].ItemArray;
                NewDT["PROPERTYNAME"] = System.DBNull.Value;
                NewDT["PROPERTYVALUE"] = "";
                NewDT["KEY"] = Convert.ToInt16(this.ViewState["KEY_COUNTER"]) + 1;
                this.ViewState["KEY_COUNTER"] = Convert.ToInt16(this.ViewState["KEY_COUNTER"]) + 1;
                DTProfileProperties.Rows.InsertAt(NewDT, intLastRow + 1);
                SetFileProfileProperties(DTProfileProperties);

                // Value lists are fetched again for the working profile, taken from the first row,
                // because the field does not survive postbacks.
                string strcur_proflieid = ((DataTable)this.ViewState["DTProfileProps"]).Rows[0]["PROFILEID"].ToString();
                CurProfilePropertyValues = GetProfilePropertiesValueList(strcur_proflieid);

                GrdEditProfileProps.DataSource = DTProfileProperties;
                GrdEditProfileProps.DataBind();
                ArrayList list = new ArrayList();
                foreach (DataRow row in DTProfileProperties.Rows)
                {
                    list.Add(row["KEY"].ToString() + '♠' + row["EDITMASK"].ToString() + '♠' + row["MASKTYPE"].ToString() + '♠' + row["SAMPLE"].ToString() + '♠' + row["UNIQUEVAL"].ToString() + '♠' + row["PROPERTYID"].ToString());
                }
                hfPropDS.Remove("PropDS");
                hfPropDS.Set("PropDS", list);
                DTProfileProperties.Dispose();
            }
            catch (Exception ex)
            {

                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Removes a value: an added repeat row (null PROPERTYNAME) is deleted, while an original
        /// row only has its value blanked so the property stays listed. For external profiles the
        /// values depending on the property are cleared first. KEY_COUNTER is not lowered, so later
        /// added rows still get unused keys.
        /// </summary>
        protected void BtnRemoveProfileProperty_Click(object sender, ImageClickEventArgs e)
        {
            try
            {
                //delete additional row, or set value to blank if the property value is orginal - non empty
                int intCurRow = Convert.ToInt16(((ImageButton)sender).CommandArgument);
                DataTable DTProfileProperties = GetFileProfileProperties();
                if (DTProfileProperties.Rows[0]["ISEXTERNAL"].ToString() == "True")
                {
                    ClsProfile objCls = new ClsProfile();
                    DataTable dtExternal = GetFileProfilePropertiesExternal();
                    if (dtExternal == null)
                    {
                        dtExternal = new DataTable();
                    }
                    DTProfileProperties = objCls.GetProfilePropertiesGridValues_External(GrdEditProfileProps, DTProfileProperties, ref dtExternal);
                    ArrayList arrDependentUpdationArray = new ArrayList();
                    objCls.ClearDepenPropVals(DTProfileProperties.Rows[intCurRow]["PROPERTYID"].ToString(), ref arrDependentUpdationArray, dtExternal, ref DTProfileProperties);
                }
                else
                {
                    DTProfileProperties = new ClsProfile().GetProfilePropertiesGridValues(GrdEditProfileProps, DTProfileProperties);
                }
                // The index refers to the table after the merge; removing a row shifts the later
                // rows up before the grid is rebound.
                if (DTProfileProperties.Rows[intCurRow]["PROPERTYNAME"] == System.DBNull.Value)
                {
                    DTProfileProperties.Rows.RemoveAt(intCurRow);
                }
                else
                {
                    DTProfileProperties.Rows[intCurRow]["PROPERTYVALUE"] = "";
                }
                SetFileProfileProperties(DTProfileProperties);
                string strcur_proflieid = ((DataTable)this.ViewState["DTProfileProps"]).Rows[0]["PROFILEID"].ToString();
                CurProfilePropertyValues = GetProfilePropertiesValueList(strcur_proflieid);

                GrdEditProfileProps.DataSource = DTProfileProperties;
                GrdEditProfileProps.DataBind();
                ArrayList list = new ArrayList();
                foreach (DataRow row in DTProfileProperties.Rows)
                {
                    list.Add(row["KEY"].ToString() + '♠' + row["EDITMASK"].ToString() + '♠' + row["MASKTYPE"].ToString() + '♠' + row["SAMPLE"].ToString() + '♠' + row["UNIQUEVAL"].ToString() + '♠' + row["PROPERTYID"].ToString());
                }
                hfPropDS.Remove("PropDS");
                hfPropDS.Set("PropDS", list);
                DTProfileProperties.Dispose();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// Builds the edit controls of each data row. The plain builder needs only the PROPERTYID
        /// and the value lists; the external builder also gets the external definitions, the whole
        /// working table, the static-value flag and the lookup DataSet by reference, which is
        /// stored back after each row so lookups built for earlier rows carry over to later ones
        /// and to the next postback.
        /// </summary>
        protected void GrdEditProfileProps_RowDataBound(object sender, GridViewRowEventArgs e)
        {
            if (e.Row.RowType == DataControlRowType.DataRow)
            {
                if (ExternalProfile.Value == "False")
                {
                    new ClsProfile().CreateProfilePropertyGridRow(e.Row, ((DataRowView)e.Row.DataItem)["PROPERTYID"].ToString(), CurProfilePropertyValues);
                }
                else
                {
                    DataTable dtExternal = GetFileProfilePropertiesExternal();
                    DataSet DS = GetExternal_DS();
                    if (DS == null)
                    {
                        DS = new DataSet();
                    }
                    DataTable dtProfileProperties = GetFileProfileProperties();
                    new ClsProfile().CreateProfilePropertyGridRow_External(e.Row, ((DataRowView)e.Row.DataItem)["PROPERTYID"].ToString(), CurProfilePropertyValues, dtExternal, ref DS,dtProfileProperties, blnNewStaticValAdded);
                    SetExternal_DS(DS);
                }

            }
        }

        /// <summary>
        /// Page method called from client script to check one typed value. The reply has two parts
        /// joined by '♠': first "TRUE" when the mask accepts the value, ClsProfile's error text
        /// when it does not, or "FALSE" when there is no mask; then "FALSE" when uniqueness is not
        /// required, "TRUE" when CheckUniqueVal returns false, or a duplicate message. No mask and
        /// no uniqueness gives "FALSE♠FALSE".
        /// </summary>
        [WebMethod]
        public static string MaskValidation(string strval, string mask, string masktype, string unqval, string prop)
        {

            string str = "";
            ClsProfile objClsProfile = new ClsProfile();
            // A static method has no page instance, so the item ID comes from the Session value
            // written on the first load.
            objClsProfile.strfilefolderid =HttpContext.Current.Session["VIEWPROFILEFFID"].ToString();
            if (mask != "")
            {
                // Each '♠' in the posted mask is turned back into a backslash before validation,
                // which always uses the en-US culture.
                mask = mask.Replace("♠", "\\");
                if (objClsProfile.ValidateMask(strval, mask, System.Globalization.CultureInfo.CreateSpecificCulture("en-US"), masktype) == false)
                {
                    str = objClsProfile.STRERRORSTRING;
                }
                else
                {
                    str = "TRUE";
                }
            }
            else
            {
                str = "FALSE";
            }

            if (unqval.ToUpper() == "TRUE")
            {
                if (objClsProfile.CheckUniqueVal(prop, strval) == false)
                {
                    str = str + "♠TRUE";
                }
                else
                {
                    str = str + "♠Duplicate values are not allowed";
                }
            }
            else
            {
                str = str + "♠FALSE";
            }

            return str;
        }

        /// <summary>
        /// Switching profiles empties the stored lookup DataSet, rows and tables, so lookups built
        /// for the previous profile are not reused, and then binds the new profile's definitions
        /// into the edit grid.
        /// </summary>
        protected void DDLProfiles_SelectedIndexChanged(object sender, EventArgs e)
        {
            try
            {
                DataSet DS = GetExternal_DS();
                if (DS != null)
                {
                    DS.Clear();
                    DS.Tables.Clear();
                    SetExternal_DS(DS);
                }
                ShowProfileProperties(DDLProfiles.Value.ToString());
                UPProfileProperties.Update();
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        /// <summary>
        /// DevExpress combo callback that adds a typed static value. The parameter is split on '_':
        /// element 1 is the combo's control ID, element 2 the grid row index, and elements 0 and 3
        /// go to AddStatcValuetoDB; "Red_cmbX_2_P5" looks up cmbX in cell 2 of row 2. The raw
        /// parameter is returned to the client as cpText.
        /// </summary>
        protected void cmbPropValStatic_Callback(object sender, CallbackEventArgsBase e)
        {
            ASPxComboBox cmbDDL = sender as ASPxComboBox;
            string[] strSplitVal = e.Parameter.ToString().Split('_');
            cmbDDL.JSProperties["cpText"] = e.Parameter.ToString();
            int i = Convert.ToInt32(strSplitVal[2]);
            cmbDDL = (ASPxComboBox)GrdEditProfileProps.Rows[i].Cells[2].FindControl(strSplitVal[1]);

            if (cmbDDL != null)
            {
                using (ClsProfile OBJPROF = new ClsProfile())
                {
                    OBJPROF.AddStatcValuetoDB(cmbDDL, strSplitVal[0], strSplitVal[3]);
                }
            }
        }

        /// <summary>
        /// Property names are shown in italics in the read-only grid.
        /// </summary>
        protected void GrdViewProfilePropsDevExp_HtmlDataCellPrepared(object sender, ASPxGridViewTableDataCellEventArgs e)
        {
            if (e.DataColumn.FieldName == "PROPERTYNAME")
            {
                e.Cell.Font.Italic = true;
            }
        }

        /// <summary>
        /// Formats each read-only row for display only, without touching the data. Named rows get a
        /// trailing colon, so added repeat rows with no name keep an empty name cell.
        /// </summary>
        protected void GrdViewProfilePropsDevExp_HtmlRowPrepared(object sender, ASPxGridViewTableRowEventArgs e)
        {

            if (e.RowType == GridViewRowType.Data)
            {
                #region ConcatenatePropertyName
                if ((e.GetValue("PROPERTYNAME")).ToString() != "")
                {
                    e.Row.Cells[0].Text = ((e.GetValue("PROPERTYNAME")).ToString() + ":");
                }
                #endregion

                // Value formatting applies to non-external profiles, treating an empty
                // ExternalProfile field the same as False.
                if (ExternalProfile.Value == "False" || ExternalProfile.Value == "")
                {
                    if (((e.GetValue("MASKTYPE")).ToString() == "NUMERIC_MASK") && ((e.GetValue("PROPERTYVALUE")).ToString() != ""))
                    {
                        // A SAMPLE starting with C must split on '#' into exactly three parts; the
                        // middle part is put in front of the value, e.g. "C10#$#M2" with 12.50
                        // shows "$12.50".
                        if (((e.GetValue("SAMPLE")).ToString()).StartsWith("C"))
                        {
                            string[] strfields = ((e.GetValue("SAMPLE")).ToString()).Split('#');
                            if (strfields.Length == 3)
                            {
                                string strprefix = strfields[1];
                                string strScale = strfields[2].Replace("M", "");
                                string strRightChar = new string('9', Convert.ToInt16(strScale));
                                string strPreci = strfields[0].Replace("C", "");
                                string strchars = new string('9', Convert.ToInt16(strPreci));
                                string strzeroChars = new string('0', Convert.ToInt16(strPreci));

                                e.Row.Cells[1].Text = strprefix + ((e.GetValue("PROPERTYVALUE")).ToString());
                            }
                        }
                        else if (((e.GetValue("SAMPLE")).ToString()).StartsWith("P"))
                        {
                            // A SAMPLE starting with P appends a percent sign to the value.
                            e.Row.Cells[1].Text = ((e.GetValue("PROPERTYVALUE")).ToString()) + "%";
                        }
                    }

                    // Stored dates are read as en-US text and printed with ToShortDateString,
                    // which uses the thread culture set from LNCulture; if the en-US parse fails,
                    // the text is parsed again with the current culture.
                    if (((e.GetValue("DATATYPE")).ToString()).ToUpper() == "DATE" && (((e.GetValue("PROPERTYVALUE")).ToString()) != ""))
                    {

                        try
                        {
                            e.Row.Cells[1].Text = Convert.ToDateTime(Convert.ToDateTime(((e.GetValue("PROPERTYVALUE")).ToString()), new CultureInfo("en-US")), new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"])).ToShortDateString();

                        }
                        catch (Exception)
                        {
                            e.Row.Cells[1].Text = Convert.ToDateTime(Convert.ToDateTime(((e.GetValue("PROPERTYVALUE")).ToString())), new CultureInfo(System.Configuration.ConfigurationManager.AppSettings["LNCulture"])).ToShortDateString();

                        }


                    }
                }
            }

        }

    }
}
