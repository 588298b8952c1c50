/*
 * Fills the controls of one tab of the property page for the item whose ID is in FFID. Most of the
 * data comes from the DataSet kept in ViewState under "DSProperty"; the Security and Section grids
 * bind to DataTables kept in Session instead. The General tab also asks helper methods on Common
 * about the item and, for PDF files, runs one scalar database query for the digital-sign status.
 * The Audit and Alert tabs turn one character per position of a stored flag string into checkbox
 * states and then work out the matching "check all" box. Any exception thrown while a tab is
 * filled is handed to Common.Error_Display, and whatever controls were set before the failure keep
 * their values.
 */
#region "using"

using System;
using System.Data;

using DevExpress.Web;

using System.Web.UI;
using System.Web.Security;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.IO;

using DBOperation;
using System.Security.Cryptography;
using obveFen;

#endregion

namespace EvlaVia
{
    public partial class PropertyForm : System.Web.UI.Page
    {
        #region "Methods"

        /// <summary>
        /// Takes the tab name ("General", "Profiles", "Security", "Audit", "Alert" or "Section");
        /// any other name matches no case and changes nothing. The DSProperty DataSet must already
        /// be in ViewState with the tables a case reads, and the Session tables must be loaded
        /// before the Security or Section tab is shown.
        /// </summary>
        private void DisplayTab(string tabName)
        {
            // Holds the pieces of the path string split on ">"; only the General case uses it.
            string[] strPath;

            // A single try wraps every case, so an error in one tab stops that tab part way
            // through without ending the request.
            try
            {
                switch (tabName)
                {
                    // Reads row 0 of the "General" table, so that table needs at least one row or
                    // the indexer throws and the error is displayed.
                    case "General":

                        this.txtName.Text = ((DataSet)this.ViewState["DSProperty"]).Tables["General"].Rows[0]["NAME"].ToString();
                        this.txtDesc.Text = ((DataSet)this.ViewState["DSProperty"]).Tables["General"].Rows[0]["DESCR"].ToString();

                        // The name box is made read-only on the client when automatic naming
                        // applies to this item; in the folder path below, automatic filling can
                        // disable it as well.
                        if (Common.IsAutoNamingApplied(this.FFID))
                        {
                            this.txtName.ClientEnabled = false;
                        }

                        // IDs beginning with "FL" take the file path of this case; every other ID
                        // is handled as a cabinet or a folder in the else branch.
                        if ((this.FFID.StartsWith("FL")))
                        {
                            this.txtType.Text = Resources.Resource.File;

                            // SIZES goes through Convert.ToDecimal before it is formatted, so a
                            // DBNull size throws InvalidCastException and ends up in the catch
                            // block.
                            this.txtSize.Text = Common.DisplayFileSize(Convert.ToDecimal(((DataSet)this.ViewState["DSProperty"]).Tables["General"].Rows[0]["SIZES"]));

                            // Files have no folder template, so both its label and its box are
                            // hidden.
                            this.lblFolderTemplate.ClientVisible = false;
                            this.txtFoldeTemplate.ClientVisible = false;

                            this.txtVersionNote.Text = ((DataSet)this.ViewState["DSProperty"]).Tables["General"].Rows[0]["VNOTE"].ToString();
                            // The round panel is looked up by ID on the first tab page; the "as"
                            // cast gives null if it is missing or of another type, and setting
                            // Visible on null would throw.
                            ASPxRoundPanel RPContain = pageControlProperty.TabPages[0].FindControl("ASPxRoundPanel2") as DevExpress.Web.ASPxRoundPanel;
                            RPContain.Visible = false;

                            //DigitalSign
                            if (((DataSet)this.ViewState["DSProperty"]).Tables["General"].Rows[0]["NAME"].ToString().EndsWith("PDF", StringComparison.InvariantCultureIgnoreCase))
                            {
                                // The digital-sign status is not in the cached DataSet, so it is
                                // read live; this query runs only for names ending in "PDF",
                                // compared without regard to case.
                                clsSQLDBOperation objSQLOperation = new clsSQLDBOperation(Common.GetConnStr());
                                // The connection is opened before the try, so the finally block
                                // only closes a connection that opened.
                                objSQLOperation.OpenConnection();
                                try
                                {


                                // Each single quote in FFID is doubled so the ID stays inside the
                                // SQL string literal; for example an ID of O'X is sent as O''X.
                                string strSQL = "SELECT DIGISIGN FROM CONTAINER  WHERE FILEID ='" + this.FFID.Replace("'", "''") + "'";

                                // The scalar result is compared as text; if the call returns null,
                                // ToString throws, the finally still closes the connection and the
                                // catch shows the error. A value with no case below leaves the
                                // label text as it was.
                                switch (objSQLOperation.cmdExecuteScalar(strSQL, false).ToString())
                                {
                                    case "-1":

                                        this.lblDigitalSignStatus.Text = Resources.Resource.DigitalSignStatus1;


                                        break;
                                    case "1":
                                        this.lblDigitalSignStatus.Text = Resources.Resource.DigitalSignStatus2;

                                        break;
                                    case "2":
                                        this.lblDigitalSignStatus.Text = Resources.Resource.DigitalSignStatus3;

                                        break;
                                    case "3":
                                        this.lblDigitalSignStatus.Text = Resources.Resource.DigitalSignStatus4;

                                        break;
                                }

                                // Both digital-sign controls are shown for PDF files; the non-PDF
                                // branch and the non-file branch hide them again.
                                lblDigitalSign.ClientVisible = true;
                                lblDigitalSignStatus.ClientVisible = true;
                                }
                                finally
                                {
                                // The connection is closed whether or not the query succeeds.
                                objSQLOperation.closeConnection();
                                }
                                //OCR Status
                                int intOCRStatus;
                                // A null OCR_FLAG is read as status 0, so it shows the same text
                                // as a stored 0 instead of failing in the conversion.
                                if (((DataSet)ViewState["DSProperty"]).Tables["General"].Rows[0]["OCR_FLAG"] == DBNull.Value)
                                {
                                    intOCRStatus = 0;
                                }
                                else
                                {
                                    // Convert.ToInt16 throws if the stored value is not a whole
                                    // number in the Int16 range; that error goes to the catch
                                    // block.
                                    intOCRStatus = Convert.ToInt16(((DataSet)ViewState["DSProperty"]).Tables["General"].Rows[0]["OCR_FLAG"]);
                                }

                                // Each handled status picks its own resource text; a status with
                                // no case leaves the OCR status box with whatever text it already
                                // had.
                                switch (intOCRStatus)
                                {
                                    case 0:
                                        this.txtOCRStatus.Text = Resources.Resource.OCR_status1;

                                        break;

                                    case 1:
                                        this.txtOCRStatus.Text = Resources.Resource.OCR_status2;

                                        break;

                                    case 2:
                                        this.txtOCRStatus.Text = Resources.Resource.OCR_status3;

                                        break;

                                    case 3:
                                        this.txtOCRStatus.Text = Resources.Resource.OCR_status4;

                                        break;

                                    case 4:
                                        this.txtOCRStatus.Text = Resources.Resource.OCR_status5;

                                        break;

                                    case 5:
                                        this.txtOCRStatus.Text = Resources.Resource.OCR_status6;

                                        break;

                                    case 6:
                                        this.txtOCRStatus.Text = Resources.Resource.OCR_status7;

                                        break;

                                    case 7:
                                        this.txtOCRStatus.Text = Resources.Resource.OCR_status8;

                                        break;
                                    case 8:
                                        this.txtOCRStatus.Text = Resources.Resource.OCR_status9;

                                        break;
                                    case 10:
                                        this.txtOCRStatus.Text = Resources.Resource.OCR_status10;

                                        break;
                                    case 11:
                                        this.txtOCRStatus.Text = Resources.Resource.OCR_status11;

                                        break;
                                }
                            }
                            else
                            {
                                // Non-PDF files hide the OCR status, re-OCR and digital-sign
                                // controls, because none of them apply without the PDF query and
                                // the OCR flag.
                                txtOCRStatus.ClientVisible = false;
                                lblOCRStatus.ClientVisible = false;
                                chkboxReOCR.ClientVisible = false;
                                lblReOCR.ClientVisible = false;
                                lblDigitalSign.ClientVisible = false;
                                lblDigitalSignStatus.ClientVisible = false;
                            }





                            // The details link is hidden for every file; only cabinets and folders
                            // can show it, through the analytics setting below.
                            lnkDetails.Visible = false;
                        }
                        else
                        {
                            // Cabinets and folders have no size, version note, OCR or digital-sign
                            // data, so all of those controls are hidden before the type is chosen.
                            lblDigitalSign.ClientVisible = false;
                            lblDigitalSignStatus.ClientVisible = false;


                            this.lblSize.ClientVisible = false;
                            this.txtSize.ClientVisible = false;

                            this.txtVersionNote.ClientVisible = false;
                            this.lblVersionNotes.ClientVisible = false;

                            this.txtOCRStatus.ClientVisible = false;
                            this.lblOCRStatus.ClientVisible = false;
                            this.chkboxReOCR.ClientVisible = false;
                            this.lblReOCR.ClientVisible = false;
                            // A drawer is shown as a cabinet with no check-out and no folder
                            // template; unlike the folder path, this branch leaves ASPxRoundPanel2
                            // as it is.
                            if (Common.IsDrawer(this.FFID))
                            {
                                this.txtType.Text = Resources.Resource.Cabinet;

                                this.txtCheckout.ClientVisible = false;
                                this.lblCheckOutBy.ClientVisible = false;

                                this.lblFolderTemplate.ClientVisible = false;
                                this.txtFoldeTemplate.ClientVisible = false;
                            }
                            else
                            {
                                // Folders hide the same round panel that files do, with the same
                                // null risk if the lookup finds nothing.
                                ASPxRoundPanel RPContain = pageControlProperty.TabPages[0].FindControl("ASPxRoundPanel2") as DevExpress.Web.ASPxRoundPanel;
                                RPContain.Visible = false;

                                this.txtType.Text = Resources.Resource.Folder;
                                // The folder template comes from row 0 of the "Other" table, so
                                // that table needs a row for folders, but it is not read for files
                                // or drawers.
                                this.txtFoldeTemplate.Text = ((DataSet)this.ViewState["DSProperty"]).Tables["Other"].Rows[0]["FOLDERTEMPLATE"].ToString();

                                // When automatic filling applies, the name box is disabled on the
                                // client as well, on top of the auto-naming check above.
                                if (Common.IsAutoFillingApplied(this.FFID))
                                {
                                    this.txtName.ClientEnabled = false;
                                }
                            }

                            // The details link follows the application-wide analytics setting for
                            // cabinets and folders.
                            if (clsAppSetting.ApplicationSetting.ShowAnalyticsTool)
                            {
                                this.lnkDetails.Visible = true;
                            }
                            else
                            {
                                this.lnkDetails.Visible = false;
                            }
                        }

                        // Splits the path returned for FFID on ">" and keeps every piece, empty
                        // ones included; for "A>B>C" the pieces are "A", "B" and "C".
                        strPath = Common.GetPath(this.FFID, "N").Split(new string[] { ">" }, StringSplitOptions.None);

                        // Only the second piece is shown after the resource text and a backslash,
                        // so "A>B>C" gives that text plus "\B". A path with no ">" has one piece,
                        // and strPath[1] then throws IndexOutOfRangeException.
                        this.txtLocation.Text = Resources.Resource.MelranexNode + "\\" + strPath[1];
                        // The dates and the check-out user are shown as their ToString text, so
                        // dates follow the server's current culture and a null value shows as an
                        // empty box.
                        this.txtCreated.Text = ((DataSet)this.ViewState["DSProperty"]).Tables["General"].Rows[0]["CREATEDDATE"].ToString();
                        this.txtModified.Text = ((DataSet)this.ViewState["DSProperty"]).Tables["General"].Rows[0]["MODIFIEDDATE"].ToString();
                        this.txtAccessed.Text = ((DataSet)this.ViewState["DSProperty"]).Tables["General"].Rows[0]["ACCESSEDDATE"].ToString();
                        this.txtCheckout.Text = ((DataSet)this.ViewState["DSProperty"]).Tables["General"].Rows[0]["OUTBY"].ToString();

                        // Section assignment is filled last, after all General controls have been
                        // set.
                        this.FillSectionAssign();
                        break;

                    case "Profiles":

                        // The Profiles grid binds straight to the cached table, with no selection
                        // or sorting changes.
                        this.gvProfile.DataSource = ((DataSet)this.ViewState["DSProperty"]).Tables["Profiles"];
                        this.gvProfile.DataBind();

                        break;
                    case "Security":

                        // The Security grid takes its rows from Session, not from DSProperty, so
                        // changes held in that Session table show up here without a reload.
                        this.gvSecurity.DataSource = (DataTable)Session["dtSecurity"];
                        this.gvSecurity.DataBind();
                        // Selection is cleared and the focused index set to -1 after binding, so
                        // the tab opens with no row selected or focused.
                        this.gvSecurity.Selection.UnselectAll();
                        this.gvSecurity.FocusedRowIndex = -1;

                        // Every visible column except the one whose ToString is "User" is
                        // centered.
                        foreach (GridViewColumn column in this.gvSecurity.VisibleColumns)
                        {
                            if (column.ToString() != "User")
                            {
                                column.CellStyle.HorizontalAlign = HorizontalAlign.Center;
                            }
                        }

                        // The grid is passed by ref, so SecurityGridSetting could swap the
                        // reference the field holds as well as change its settings.
                        this.SecurityGridSetting(ref gvSecurity);

                        // Rows are sorted by the GUID column in ascending order; this runs after
                        // the grid settings are applied.
                        this.gvSecurity.SortBy(this.gvSecurity.Columns["GUID"], DevExpress.Data.ColumnSortOrder.Ascending);

                        // Button states are set last, after the grid is bound, cleared of
                        // selection and sorted.
                        this.SecurityButtonEnableDisable();


                        break;

                    case "Audit":

                        // With no audit row, the checkboxes are not read from data and the else
                        // branch calls EnableDisableAuditFlags instead.
                        if (((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows.Count > 0)
                        {
                            // Each audit checkbox takes one character of AUDITFLG, starting at
                            // index 1 (index 0 is not read here). For "01011…", index 1 is "1",
                            // ToInt16 gives 1 and ToBoolean gives true; "0" gives false. A string
                            // shorter than 29 characters makes Substring throw, and a character
                            // that is not a digit makes ToInt16 throw.
                            this.chkAudit_View.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(1, 1)));
                            this.chkAudit_ImportScan.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(2, 1)));
                            this.chkAudit_Copy.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(3, 1)));
                            this.chkAudit_Route.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(4, 1)));
                            this.chkAudit_Rename.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(5, 1)));
                            this.chkAudit_Move.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(6, 1)));
                            this.chkAudit_CheckIn.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(7, 1)));
                            this.chkAudit_CheckOut.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(8, 1)));
                            this.chkAudit_Version.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(9, 1)));
                            this.chkAudit_AuditSetting.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(10, 1)));
                            this.chkAudit_ProfileChange.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(11, 1)));
                            this.chkAudit_SecurityChange.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(12, 1)));
                            this.chkAudit_OwnerChange.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(13, 1)));
                            this.chkAudit_Delete.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(14, 1)));
                            this.chkAudit_Restore.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(15, 1)));
                            this.chkAudit_DeleteRecycleBin.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(16, 1)));
                            this.chkAudit_Export.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(17, 1)));
                            this.chkAudit_Scanned.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(18, 1)));
                            this.chkAudit_Overwrite.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(19, 1)));
                            this.chkAudit_Print.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(20, 1)));

                            // Positions 21 to 28 follow in the same way; the string must reach
                            // index 28 for the last of them.
                            this.chkAudit_DocNoteChange.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(21, 1)));
                            this.chkAudit_UndoCheckout.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(22, 1)));

                            this.chkAudit_Shared.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(23, 1)));
                            this.chkAudit_AssignFlag.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(24, 1)));
                            this.chkAudit_WFInitiate.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(25, 1)));
                            this.chkAudit_WFComplete.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(26, 1)));
                            this.chkAudit_WFCancel.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(27, 1)));
                            this.chkAudit_SharedSpace.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Audit"].Rows[0]["AUDITFLG"].ToString().Substring(28, 1)));

                            // The "all" box is checked only if all 27 flags listed here are set;
                            // chkAudit_Scanned is the one audit box left out of this test.
                            if (this.chkAudit_View.Checked && this.chkAudit_Version.Checked && this.chkAudit_ImportScan.Checked && this.chkAudit_AuditSetting.Checked &&
                                this.chkAudit_Copy.Checked && this.chkAudit_ProfileChange.Checked && this.chkAudit_Route.Checked && this.chkAudit_Rename.Checked &&
                                this.chkAudit_OwnerChange.Checked && this.chkAudit_Move.Checked && this.chkAudit_Delete.Checked && this.chkAudit_CheckIn.Checked &&
                                this.chkAudit_Restore.Checked && this.chkAudit_CheckOut.Checked && this.chkAudit_DeleteRecycleBin.Checked && this.chkAudit_Export.Checked &&
                                this.chkAudit_Overwrite.Checked && this.chkAudit_Print.Checked && this.chkAudit_DocNoteChange.Checked && this.chkAudit_UndoCheckout.Checked && this.chkAudit_SecurityChange.Checked &&
                                this.chkAudit_Shared.Checked && this.chkAudit_AssignFlag.Checked &&
                                this.chkAudit_WFInitiate.Checked && this.chkAudit_WFComplete.Checked && this.chkAudit_WFCancel.Checked && this.chkAudit_SharedSpace.Checked)
                            {
                                chkAuditAll.Checked = true;
                            }
                            else
                            {
                                chkAuditAll.Checked = false;
                            }

                            // After the "all" test, Scanned is overwritten with the ImportScan
                            // state, so the character stored at index 18 does not decide what
                            // Scanned shows.
                            this.chkAudit_Scanned.Checked = this.chkAudit_ImportScan.Checked;
                        }
                        else
                        {
                            // This is called with true only when no audit row exists for the item.
                            this.EnableDisableAuditFlags(true);

                        }


                        break;

                    case "Alert":

                        // An existing alert row is shown read-only; with no row, the else branch
                        // checks the email settings and decides whether a new alert can be
                        // entered.
                        if (((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows.Count > 0)
                        {
                            // The alert checkboxes decode ALERTFLG in the same way as AUDITFLG,
                            // one digit per position from index 1 to 28, with the same length and
                            // digit rules.
                            this.chkAlert_View.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(1, 1)));
                            this.chkAlert_ImportScan.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(2, 1)));
                            this.chkAlert_Copy.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(3, 1)));
                            this.chkAlert_Route.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(4, 1)));
                            this.chkAlert_Rename.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(5, 1)));
                            this.chkAlert_Move.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(6, 1)));
                            this.chkAlert_CheckIn.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(7, 1)));
                            this.chkAlert_CheckOut.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(8, 1)));
                            this.chkAlert_Version.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(9, 1)));
                            this.chkAlert_AuditSetting.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(10, 1)));
                            this.chkAlert_ProfileChange.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(11, 1)));
                            this.chkAlert_SecurityChange.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(12, 1)));
                            this.chkAlert_OwnerChange.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(13, 1)));
                            this.chkAlert_Delete.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(14, 1)));
                            this.chkAlert_Restore.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(15, 1)));
                            this.chkAlert_DeleteRecycleBin.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(16, 1)));
                            this.chkAlert_Export.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(17, 1)));
                            this.chkAlert_Scanned.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(18, 1)));
                            this.chkAlert_Overwrite.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(19, 1)));
                            this.chkAlert_Print.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(20, 1)));

                            this.chkAlert_DocNoteChange.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(21, 1)));
                            this.chkAlert_UndoCheckout.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(22, 1)));

                            this.chkAlert_Shared.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(23, 1)));
                            this.chkAlert_AssignFlag.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(24, 1)));
                            this.chkAlert_WFInitiate.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(25, 1)));
                            this.chkAlert_WFComplete.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(26, 1)));
                            this.chkAlert_WFCancel.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(27, 1)));
                            this.chkAlert_SharedSpace.Checked = Convert.ToBoolean(Convert.ToInt16(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["ALERTFLG"].ToString().Substring(28, 1)));

                            // Substring(0, 2) throws if FFID is shorter than two characters; the
                            // inherit checkbox is only filled for IDs beginning with "FD".
                            if (this.FFID.Substring(0, 2) == "FD")
                            {
                                // Convert.ToBoolean on a DBNull APPLYSUBFDFLG throws
                                // InvalidCastException, which goes to the catch block.
                                this.chkAlert_Inherit.Checked = Convert.ToBoolean(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["APPLYSUBFDFLG"]);

                            }
                            else
                            {
                                // Items that are not "FD" hide the inherit checkbox instead of
                                // filling it.
                                this.chkAlert_Inherit.ClientVisible = false;
                            }
                            // The alert name and email are shown in text boxes that are disabled
                            // further down.
                            this.txtEmailAlertName.Text = ((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["EMAILALERTNAME"].ToString();
                            this.txtUserEmail.Text = ((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["USEREMAIL"].ToString();
                            // The hidden fields keep the alert ID and the raw inherit flag text,
                            // whatever the ID prefix, for later client or postback use.
                            this.hdnEmailAlertName.Value = ((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["EMAILALERTID"].ToString();
                            this.hdnAlertInherit.Value = ((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["APPLYSUBFDFLG"].ToString();


                            // The frequency type sets the combo value, and the branches below show
                            // only the schedule controls that type uses.
                            this.cmbNotifyType.Value = ((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["FREQUENCYTYPE"].ToString();

                            // Immediate alerts have no day, month or time, so all three controls
                            // and the "alert at" label are hidden.
                            if (this.cmbNotifyType.Value.ToString() == "Immediate")
                            {
                                this.cmbMonth.ClientVisible = false;
                                this.cmbDay.ClientVisible = false;
                                this.cmbAlertTime.ClientVisible = false;
                                this.lblAlertAt.ClientVisible = false;
                            }
                            else if (this.cmbNotifyType.Value.ToString() == "Daily")
                            {
                                // Daily alerts keep the time box but hide day and month.
                                this.cmbDay.ClientVisible = false;
                                this.cmbMonth.ClientVisible = false;
                            }
                            else if (this.cmbNotifyType.Value.ToString() == "Weekly")
                            {
                                // Weekly alerts first select the first day entry and then set the
                                // value from FREQUENCYDAY.
                                this.cmbDay.ClientVisible = true;
                                this.cmbDay.SelectedIndex = 0;
                                this.cmbMonth.ClientVisible = false;
                                // The stored day is applied by value, after the first entry has
                                // been selected.
                                this.cmbDay.Value = ((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["FREQUENCYDAY"].ToString();

                            }
                            else if (this.cmbNotifyType.Value.ToString() == "Monthly")
                            {
                                // Monthly alerts show the month box instead of the day box and
                                // take their value from the same FREQUENCYDAY column.
                                this.cmbDay.ClientVisible = false;
                                this.cmbMonth.ClientVisible = true;
                                // A frequency type that matches none of the four strings leaves
                                // the schedule controls as they were.
                                this.cmbMonth.Value = ((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["FREQUENCYDAY"].ToString();
                            }

                            // FREQUENCYTIME is parsed with the current culture; an alert stored with
                            // no time (an Immediate one) leaves the box empty.
                            if (((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["FREQUENCYTIME"].ToString() != "")
                                this.cmbAlertTime.DateTime = Convert.ToDateTime(((DataSet)this.ViewState["DSProperty"]).Tables["Alert"].Rows[0]["FREQUENCYTIME"].ToString());


                            // Delete is the only alert control enabled here, so an existing alert
                            // can be removed but not edited on this tab.
                            this.btnAlert_Delete.ClientEnabled = true;


                            // Every schedule field, text box and alert checkbox, "check all"
                            // included, is disabled on the client to keep the saved alert
                            // read-only.
                            this.cmbNotifyType.ClientEnabled = false;
                            this.cmbDay.ClientEnabled = false;
                            this.cmbMonth.ClientEnabled = false;
                            this.cmbAlertTime.ClientEnabled = false;
                            this.txtEmailAlertName.ClientEnabled = false;
                            this.txtUserEmail.ClientEnabled = false;
                            this.chkAlert_CheckAll.ClientEnabled = false;
                            this.chkAlert_View.ClientEnabled = false;
                            this.chkAlert_ImportScan.ClientEnabled = false;
                            this.chkAlert_Copy.ClientEnabled = false;
                            this.chkAlert_Route.ClientEnabled = false;
                            this.chkAlert_Rename.ClientEnabled = false;
                            this.chkAlert_Move.ClientEnabled = false;
                            this.chkAlert_CheckIn.ClientEnabled = false;
                            this.chkAlert_CheckOut.ClientEnabled = false;
                            this.chkAlert_Version.ClientEnabled = false;
                            this.chkAlert_AuditSetting.ClientEnabled = false;
                            this.chkAlert_ProfileChange.ClientEnabled = false;
                            this.chkAlert_SecurityChange.ClientEnabled = false;
                            this.chkAlert_OwnerChange.ClientEnabled = false;
                            this.chkAlert_DeleteRecycleBin.ClientEnabled = false;
                            this.chkAlert_Restore.ClientEnabled = false;
                            this.chkAlert_Delete.ClientEnabled = false;
                            this.chkAlert_Export.ClientEnabled = false;
                            this.chkAlert_Scanned.ClientEnabled = false;
                            this.chkAlert_Overwrite.ClientEnabled = false;
                            this.chkAlert_Print.ClientEnabled = false;
                            this.chkAlert_DocNoteChange.ClientEnabled = false;
                            this.chkAlert_UndoCheckout.ClientEnabled = false;
                            this.chkAlert_Shared.ClientEnabled = false;
                            this.chkAlert_AssignFlag.ClientEnabled = false;
                            this.chkAlert_WFInitiate.ClientEnabled = false;
                            this.chkAlert_WFComplete.ClientEnabled = false;
                            this.chkAlert_WFCancel.ClientEnabled = false;
                            this.chkAlert_SharedSpace.ClientEnabled = false;

                            // The alert "check all" box uses the same 27-flag test as the audit
                            // box, with Scanned left out.
                            if (this.chkAlert_View.Checked && this.chkAlert_Version.Checked && this.chkAlert_ImportScan.Checked &&
                                this.chkAlert_AuditSetting.Checked && this.chkAlert_Copy.Checked && this.chkAlert_ProfileChange.Checked && this.chkAlert_Route.Checked &&
                                this.chkAlert_Rename.Checked && this.chkAlert_OwnerChange.Checked && this.chkAlert_Move.Checked && this.chkAlert_Delete.Checked &&
                                this.chkAlert_CheckIn.Checked && this.chkAlert_Restore.Checked && this.chkAlert_CheckOut.Checked && this.chkAlert_DeleteRecycleBin.Checked
                                && this.chkAlert_Export.Checked && this.chkAlert_Overwrite.Checked && this.chkAlert_Print.Checked && this.chkAlert_DocNoteChange.Checked && this.chkAlert_UndoCheckout.Checked &&
                                this.chkAlert_SecurityChange.Checked &&
                                this.chkAlert_Shared.Checked && this.chkAlert_AssignFlag.Checked &&
                                this.chkAlert_WFInitiate.Checked && this.chkAlert_WFComplete.Checked && this.chkAlert_WFCancel.Checked && this.chkAlert_SharedSpace.Checked)
                            {
                                chkAlert_CheckAll.Checked = true;
                            }
                            else
                            {
                                chkAlert_CheckAll.Checked = false;
                            }

                            // Scanned is set to match ImportScan after the test, so the character
                            // at index 18 of ALERTFLG is overridden on display.
                            this.chkAlert_Scanned.Checked = this.chkAlert_ImportScan.Checked;
                        }
                        else
                        {
                            // With no alert row, three settings are checked in order, and the
                            // first one that fails shows its message and disables the tab: the
                            // user's email, then email alerts enabled, then client-side alerts.
                            if (clsAppSetting.ApplicationSetting.UserEmail == "")
                            {
                                Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A231);
                                ResetEmailAlertFlags();
                                DisableAlertTab();
                            }
                            else
                            {
                                // Reached only when the user has an email; if email alerts are
                                // switched off, message A269 is shown and the tab is disabled.
                                if (!clsAppSetting.EmailSetting.EmailAlert.Enable)
                                {
                                    Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A269);
                                    ResetEmailAlertFlags();
                                    DisableAlertTab();
                                }
                                else
                                {
                                    

                                    // Reached only when email alerts are on; if client-side alerts
                                    // are off, message A270 is shown and the tab is disabled.
                                    if (!clsAppSetting.EmailSetting.ClientSideAlert)
                                    {
                                        Common.ShowMessage(Resources.Resource.strDVTitle, Resources.messages.A270);
                                        ResetEmailAlertFlags();
                                        DisableAlertTab();
                                    }
                                    else
                                    {                                       
                                        // When all three settings pass, the flags are reset but
                                        // the tab stays enabled, so a new alert can be set up.
                                        ResetEmailAlertFlags();
                                    }
                                }
                            }


                        }
                        break;

                    case "Section":

                        // The Section grid, like Security, binds to a Session table and is then
                        // cleared of selection and focus.
                        gvSection.DataSource = (DataTable)Session["dtSection"];
                        gvSection.DataBind();
                        gvSection.Selection.UnselectAll();
                        gvSection.FocusedRowIndex = -1;

                        // Section button states are set after the selection is cleared.
                        this.SectionButtonEnableDisable();

                        break;
                }


            }
            catch (Exception ex)
            {
                // Errors from every tab end here and are not rethrown, so the page still renders
                // with whatever controls were filled before the failure.
                Common.Error_Display(ex);
            }
        }







        #endregion

    }
}
