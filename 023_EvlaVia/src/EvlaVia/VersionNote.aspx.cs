/*
 * Backs a notes popup that, depending on the Mode query value, saves notes on an existing version
 * ("U"), creates a version with notes and an optional flag ("MC"), or assigns or clears a flag on
 * the file held in Session FileID. Page_Load fills the icon combo on the first request and stores
 * FID in ViewState, and BtnSave_Click reads it back on postback, so modes "U" and "MC" need FID on
 * that first request. InitializeCulture sets the thread cultures from the LNCulture setting before
 * the controls load. After a save that completes, a startup script calls RefreshGrid on the parent
 * window.
 */
using System;
using System.Configuration;
using System.Threading;
using JalraVex;

namespace EvlaVia
{
    using DevExpress.Web;
    using System.Globalization;
    using System.Data;
    using System.Web;
    using System.Web.UI;

    public class VersionNote : System.Web.UI.Page
    {
        DBOperation.clsSQLDBOperation objDB;
        DataTable dtFlag;

        protected System.Web.UI.HtmlControls.HtmlForm form1;
        protected ScriptManager ScriptManager1;
        protected UpdatePanel UPNotes;
        protected ASPxLabel lblVersion;
        protected System.Web.UI.WebControls.TextBox TxtNotes;
        protected ASPxLabel lblDocStatus;
        protected ASPxComboBox cmbIcon;
        protected ASPxButton BtnSave;
        protected ASPxButton btnCancel;

        protected void Page_Load(object sender, EventArgs e)
        {
            try
            {
                Common.CheckUserLogin(false);

                if (!IsPostBack)
                {
                    dtFlag = new DataTable();
                    // The icon list comes from clsGetIcon and is bound directly as the combo's
                    // data source.
                    dtFlag = new clsGetIcon().getFlagIcon();
                    this.cmbIcon.DataSource       = dtFlag;
                    this.cmbIcon.DataBind();
                    // The blank entry is inserted after DataBind so binding cannot replace it; its
                    // value "-1" and image ~/images/Flags/-1.png match the no-flag image that
                    // VersionViewer shows.
                    this.cmbIcon.Items.Insert(0, new DevExpress.Web.ListEditItem("", "-1", "~/images/Flags/-1.png"));
                    // Nothing is selected at first, so the "MC" save skips flagging unless the
                    // user picks an entry.
                    this.cmbIcon.SelectedIndex    = -1;

                    // Only mode "MC" shows the icon controls here, but a FlagID in session below
                    // can still make them visible in any mode.
                    if (Request["Mode"] == "MC")
                    {
                        this.lblDocStatus.Visible = true;
                        this.cmbIcon.Visible      = true;
                    }
                    else
                    {
                        this.lblDocStatus.Visible = false;
                        this.cmbIcon.Visible      = false;
                    }

                    if (Request["FID"] != null)
                    {
                        // FID is trimmed and kept in ViewState because BtnSave_Click runs on a
                        // postback and reads it from there.
                        ViewState["FileID"] = Request["FID"].Trim();

                        if (Request["Mode"] == "U")
                        {
                            // Only mode "U" preloads the stored notes; any other mode starts with
                            // empty text.
                            this.TxtNotes.Text = new ClsVersions().GetVersionNotes(ViewState["FileID"].ToString());
                        }
                        else
                        {
                            this.TxtNotes.Text = "";
                        }
                    }
                    
                    // A FlagID left in session preselects that icon, locks the combo on the client
                    // and empties the notes. Setting it to null makes this apply to one load only.
                    if (Session["FlagID"] != null)
                    {
                        this.lblDocStatus.Visible   = true;
                        this.cmbIcon.Visible        = true;
                        this.cmbIcon.Value          = Session["FlagID"].ToString();
                        this.cmbIcon.ClientEnabled  = false; 
                        this.TxtNotes.Text          = "";
                        Session["FlagID"]   = null;
                    }
                }

            }
            catch (Exception ex)
            {
                // Errors go to Common.Error_Display and are not rethrown, so the page still
                // renders.
                Common.Error_Display(ex);
            }
        }

        protected override void InitializeCulture()
        {
            // Both cultures come from the same setting; passing false ignores the user's own
            // overrides of the culture settings.
            System.Threading.Thread.CurrentThread.CurrentCulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo(ConfigurationManager.AppSettings["LNCulture"], false);
            
            base.InitializeCulture();
        }

        protected void BtnSave_Click(object sender, EventArgs e)
        {
            JalraVex.Flag flag;

            try
            {
                if (Request["Mode"] == "U")
                {
                    using (ClsVersions versions = new ClsVersions())
                    {
                        versions.UpdateVersionNotes(ViewState["FileID"].ToString(), TxtNotes.Text.Trim());
                    }
                }
                else if (Request["Mode"] == "MC")
                {

                    // The right is checked against the trimmed FID. On refusal, message A49 is
                    // shown and the method returns before any version is created or the parent
                    // grid is refreshed.
                    if (Common.FileFolderRight(Request["FID"].Trim(), RIGHT.CREATEVERSION, null) == false)
                    {
                        Common.ShowMessage(Resources.Resource.App_MessageTitle, Resources.messages.A49);
                        return;
                    }

                    using (ClsVersions versions = new ClsVersions())
                    {
                        // Addversion4 receives the first 10 characters of FileID and the full
                        // value, and the notes are then saved under the 10-character id. For
                        // example, "ABCDEFGHIJ0002" yields "ABCDEFGHIJ".
                        versions.Addversion4(ViewState["FileID"].ToString().Substring(0, 10), ViewState["FileID"].ToString(), "MAKEASCURR", "NEWVERSION");
                        versions.UpdateVersionNotes(ViewState["FileID"].ToString().Substring(0, 10), TxtNotes.Text.Trim());
                    }

                    // Picking the blank first entry still passes this check, and Convert.ToInt32
                    // then gives -1 for the icon.
                    if (this.cmbIcon.SelectedIndex != -1)
                    {
                        flag = new JalraVex.Flag();
                        // The flag goes on the full FileID, with the current user id and the
                        // trimmed notes as its text.
                        flag.Assign_Clear_Flag(FlagOperation.Assign, ViewState["FileID"].ToString(), clsAppSetting.ApplicationSetting.UserID.ToString(), this.TxtNotes.Text.Trim(), Convert.ToInt32(this.cmbIcon.Value));
                        flag.Dispose();

                    }
                }
                else
                {
                    // Other modes act only when Session FileID is set; otherwise nothing is saved,
                    // but the refresh script below is still registered.
                    if (Session["FileID"] != null)
                    {
                        flag = new JalraVex.Flag();
                        // With no icon chosen the flag is cleared, passing empty text and icon 0;
                        // otherwise the chosen icon is assigned.
                        if (this.cmbIcon.Value != null)
                        { 
                            flag.Assign_Clear_Flag(FlagOperation.Assign, Session["FileID"].ToString(), clsAppSetting.ApplicationSetting.UserID.ToString(), this.TxtNotes.Text.Trim(), Convert.ToInt32(this.cmbIcon.Value));
                        }
                        else
                        {
                            flag.Assign_Clear_Flag(FlagOperation.Clear, Session["FileID"].ToString(), clsAppSetting.ApplicationSetting.UserID, "", 0);
                        }
                        flag.Dispose();
                        ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "javascript:CloseMain()", true);
                    }
                }
                
                ScriptManager.RegisterStartupScript(this.Page, this.Page.GetType(), "", "window.parent.RefreshGrid();", true);
            }
            catch (Exception ex)
            {
                Common.Error_Display(ex);
            }
        }

        protected void btnCancel_Click(object sender, EventArgs e)
        {
            // The closing client function matches the one used by the save path: CloseMain when
            // Session FileID is set, otherwise Win_Close.
            if(Session["FileID"] != null)
            { 
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "javascript:CloseMain()", true);
            }
            else
            { 
                ScriptManager.RegisterClientScriptBlock(this, this.GetType(), "alert", "javascript:Win_Close()", true);
            }
        }
    }
}
