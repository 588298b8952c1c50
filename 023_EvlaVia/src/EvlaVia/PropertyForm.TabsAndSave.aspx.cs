// The members of PropertyForm that its other parts (PropertyForm.PageLoad, .DisplayTab) call and no file declares, written from their
// callers, the tables they fill (ViewState "DSProperty", Session "dtSecurity"/"dtSection") and, where NewCabinet has
// the same helper, from its version there.
using System;
using System.Collections;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Web.UI;
using DevExpress.Web;

namespace EvlaVia
{
    public partial class PropertyForm : System.Web.UI.Page
    {
        DataSet DSProperty { get { return (DataSet)ViewState["DSProperty"]; } }
        DataRow OtherRow { get { return DSProperty.Tables["Other"].Rows[0]; } }

        static void Exec(SqlConnection con, SqlTransaction tran, string sql, params object[] values)
        {
            using (var cmd = new SqlCommand(sql, con, tran))
            {
                for (int i = 0; i < values.Length; i++) cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
                cmd.ExecuteNonQuery();
            }
        }

        #region Tabs
        /// <summary>The available profiles, columns and sections are settings of a folder: a file's form hides them.</summary>
        private void TabVisibility(string FFID)
        {
            foreach (string name in new[] { "Profiles", "Columns", "Sections" })
            {
                TabPage tab = pageControlProperty.TabPages.FindByName(name);
                if (tab != null) tab.ClientVisible = FFID.StartsWith("FD");
            }
        }

        /// <summary>Radio i (0 as the parent, 1 its own, 2 a user template) of a setting: the template combo shows only with 2.</summary>
        static void RadioSelection(short i, ASPxRadioButton rd0, ASPxRadioButton rd1, ASPxRadioButton rd2, ASPxComboBox cbTemplate)
        {
            rd0.Checked = i == 1;
            rd1.Checked = i == 2;
            rd2.Checked = i == 3;
            cbTemplate.Visible = i == 3;
        }

        /// <summary>The user templates of a kind (TEMPLATEMASTER TEMPTYPE PF, SE or AT) in a template combo.</summary>
        static void FillTemplates(ASPxComboBox cb, string type)
        {
            var dt = new DataTable();
            using (var da = new SqlDataAdapter("SELECT TEMPLATEID, TEMPNAME FROM TEMPLATEMASTER WHERE TEMPTYPE = @p0 AND USERTEMPLATE = 1 ORDER BY TEMPNAME", Common.GetConnStr()))
            {
                da.SelectCommand.Parameters.AddWithValue("@p0", type);
                da.Fill(dt);
            }
            cb.TextField = "TEMPNAME";
            cb.ValueField = "TEMPLATEID";
            cb.DataSource = dt;
            cb.DataBind();
        }
        #endregion

        #region Profiles
        private void ProfileRadioSelection(ref PropertyDisplay objPropertyDisplay)
        {
            string name = "";
            RadioSelection(objPropertyDisplay.RadioSelection(OtherRow["PROFILEID"].ToString(), OtherRow["PARENTPROFILEID"].ToString(), ref name), rdProfile0, rdProfile1, rdProfile2, cbProfileTemplate);
            if (rdProfile2.Checked) { FillTemplates(cbProfileTemplate, "PF"); cbProfileTemplate.Value = OtherRow["PROFILEID"].ToString(); }
        }
        private void ProfileRadioSelection(string templateId)
        {
            using (var objPropertyDisplay = new PropertyDisplay())
            {
                string name = "";
                RadioSelection(objPropertyDisplay.RadioSelection(templateId, OtherRow["PARENTPROFILEID"].ToString(), ref name), rdProfile0, rdProfile1, rdProfile2, cbProfileTemplate);
            }
            if (rdProfile2.Checked) { FillTemplates(cbProfileTemplate, "PF"); cbProfileTemplate.Value = templateId; }
        }
        /// <summary>Radio i of the available profiles: 0 the parent's, 1 the folder's own, 2 a user template (chosen next).</summary>
        private void ProfileSelectionChanged(short i)
        {
            if (i == 0) OtherRow["PROFILEID"] = OtherRow["PARENTPROFILEID"];
            rdProfile0.Checked = i == 0; rdProfile1.Checked = i == 1; rdProfile2.Checked = i == 2;
            cbProfileTemplate.Visible = i == 2;
            if (i == 2) FillTemplates(cbProfileTemplate, "PF");
            DisplayTab("Profiles");
        }
        private void FillProfile_ByTemplate(string templateId)
        {
            cbProfileTemplate.Value = templateId;
        }
        #endregion

        #region Security
        private void SecurityRadioSelection(ref PropertyDisplay objPropertyDisplay)
        {
            string name = "";
            RadioSelection(objPropertyDisplay.RadioSelection(OtherRow["SECURITYID"].ToString(), OtherRow["PARENTSECURITYID"].ToString(), ref name), rdSecurity0, rdSecurity1, rdSecurity2, cbSecurityTemplate);
            if (rdSecurity2.Checked) { FillTemplates(cbSecurityTemplate, "SE"); cbSecurityTemplate.Value = OtherRow["SECURITYID"].ToString(); }
            SecurityButtonEnableDisable();
        }
        private void SecurityRadioSelection(string templateId)
        {
            using (var objPropertyDisplay = new PropertyDisplay())
            {
                string name = "";
                RadioSelection(objPropertyDisplay.RadioSelection(templateId, OtherRow["PARENTSECURITYID"].ToString(), ref name), rdSecurity0, rdSecurity1, rdSecurity2, cbSecurityTemplate);
            }
            if (rdSecurity2.Checked) { FillTemplates(cbSecurityTemplate, "SE"); cbSecurityTemplate.Value = templateId; }
            SecurityButtonEnableDisable();
        }
        /// <summary>Radio i of the security: 0 the parent's rights, 1 the item's own (edited in the grid), 2 a user template.</summary>
        private void SecuritySelectionChanged(short i)
        {
            if (i == 0)
            {
                OtherRow["SECURITYID"] = OtherRow["PARENTSECURITYID"];
                using (var objSecurity = new ClsSecurity()) Session["dtSecurity"] = objSecurity.Fill_SecurityTemplate(OtherRow["PARENTSECURITYID"].ToString());
            }
            rdSecurity0.Checked = i == 0; rdSecurity1.Checked = i == 1; rdSecurity2.Checked = i == 2;
            cbSecurityTemplate.Visible = i == 2;
            if (i == 2) FillTemplates(cbSecurityTemplate, "SE");
            DisplayTab("Security");
        }
        private void FillSecurity_ByTemplate(string templateId)
        {
            using (var objSecurity = new ClsSecurity()) Session["dtSecurity"] = objSecurity.Fill_SecurityTemplate(templateId);
        }
        /// <summary>The rights the AddSecurity window hands back: mode E changes the rights of user/group UGID, else adds it
        /// (rights: one Y/N letter a right, in the grid's column order).</summary>
        private void UpdateSecurity(string mode, string UGID, string UGName, string rights)
        {
            DataTable dt = (DataTable)Session["dtSecurity"];
            if (dt == null) return;
            DataRow row = mode == "E" ? dt.Rows.Cast<DataRow>().FirstOrDefault(r => r["GUID"].ToString() == UGID) : null;
            if (row == null)
            {
                row = dt.NewRow();
                row["GUID"] = UGID;
                row["USER"] = UGName;
                dt.Rows.Add(row);
            }
            for (int j = 0; j < rights.Length && j + 2 < dt.Columns.Count; j++) row[j + 2] = rights.Substring(j, 1);
            Session["dtSecurity"] = dt;
        }
        private void Remove_SecurityRights(string guid)
        {
            DataTable dt = (DataTable)Session["dtSecurity"];
            foreach (DataRow dr in dt.Select("GUID = '" + guid.Replace("'", "''") + "'")) dr.Delete();
            dt.AcceptChanges();
            Session["dtSecurity"] = dt;
            DisplayTab("Security");
        }
        /// <summary>The grid shows the user or group and its rights; the id column stays hidden.</summary>
        private void SecurityGridSetting(ref ASPxGridView gv)
        {
            if (gv.Columns["GUID"] != null) gv.Columns["GUID"].Visible = false;
        }
        /// <summary>The rights are edited only when the item has its own security and the user may change it.</summary>
        private void SecurityButtonEnableDisable()
        {
            bool own = rdSecurity1.Checked && Common.FileFolderRight(FFID, RIGHT.CHANGESECURITY);
            btnAddSecurity.ClientEnabled = own;
            btnEditSecurity.ClientEnabled = own;
            btnRemoveSecurity.ClientEnabled = own;
        }
        #endregion

        #region Audit
        private void FillAudit(string FFID)
        {
            DataTable dt;
            using (var objAudit = new ClsAudit()) dt = objAudit.Fill_Audit(FFID).Copy();
            dt.TableName = "Audit";
            if (DSProperty.Tables.Contains("Audit")) DSProperty.Tables.Remove("Audit");
            DSProperty.Tables.Add(dt);
        }
        private void AuditRadioSelection(ref PropertyDisplay objPropertyDisplay)
        {
            string name = "";
            RadioSelection(objPropertyDisplay.RadioSelection(OtherRow["AUDITID"].ToString(), OtherRow["PARENTAUDITID"].ToString(), ref name), rdAudit0, rdAudit1, rdAudit2, cbAuditTemplate);
            if (rdAudit2.Checked) { FillTemplates(cbAuditTemplate, "AT"); cbAuditTemplate.Value = OtherRow["AUDITID"].ToString(); }
            EnableDisableAuditFlags(rdAudit1.Checked);
        }
        private void AuditRadioSelection(string templateId)
        {
            using (var objPropertyDisplay = new PropertyDisplay())
            {
                string name = "";
                RadioSelection(objPropertyDisplay.RadioSelection(templateId, OtherRow["PARENTAUDITID"].ToString(), ref name), rdAudit0, rdAudit1, rdAudit2, cbAuditTemplate);
            }
            if (rdAudit2.Checked) { FillTemplates(cbAuditTemplate, "AT"); cbAuditTemplate.Value = templateId; }
            EnableDisableAuditFlags(rdAudit1.Checked);
        }
        /// <summary>Radio i of the audit: 0 the parent's events, 1 the item's own (the check boxes), 2 a user template.</summary>
        private void AuditSelectionChanged(short i)
        {
            if (i == 0) { OtherRow["AUDITID"] = OtherRow["PARENTAUDITID"]; FillAudit_ByTemplate(OtherRow["PARENTAUDITID"].ToString()); }
            rdAudit0.Checked = i == 0; rdAudit1.Checked = i == 1; rdAudit2.Checked = i == 2;
            cbAuditTemplate.Visible = i == 2;
            if (i == 2) FillTemplates(cbAuditTemplate, "AT");
            DisplayTab("Audit");
            EnableDisableAuditFlags(i == 1);
        }
        private void FillAudit_ByTemplate(string templateId)
        {
            DataTable dt;
            using (var objAudit = new ClsAudit()) dt = objAudit.Fill_AuditTemplate(templateId).Copy();
            dt.TableName = "Audit";
            if (DSProperty.Tables.Contains("Audit")) DSProperty.Tables.Remove("Audit");
            DSProperty.Tables.Add(dt);
        }
        private void EnableDisableAuditFlags(bool enable)
        {
            chkAuditAll.ClientEnabled = enable;
            foreach (Control c in EventFlags("Audit")) ((ASPxCheckBox)c).ClientEnabled = enable;
        }
        /// <summary>The event check boxes chkAudit_* or chkAlert_* (kind Audit or Alert), in the order of the events 2..29, the AUDITFLG and
        /// ALERTFLG digits after the first (as NewCabinet writes them).</summary>
        ASPxCheckBox[] EventFlags(string kind)
        {
            return new[] { "View", "ImportScan", "Copy", "Route", "Rename", "Move", "CheckIn", "CheckOut", "Version", "AuditSetting", "ProfileChange",
                "SecurityChange", "OwnerChange", "Delete", "Restore", "DeleteRecycleBin", "Export", "Scanned", "Overwrite", "Print", "DocNoteChange",
                "UndoCheckout", "Shared", "AssignFlag", "WFInitiate", "WFComplete", "WFCancel", "SharedSpace" }.Select(e => (ASPxCheckBox)FindControl("chk" + kind + "_" + e)).ToArray();
        }
        #endregion

        #region Columns, alerts, sections
        private void SetColumnChooser(string FFID)
        {
            using (var objClsColumn = new ClsColumn())
            using (DataSet ds = objClsColumn.FillColumn_Default(0, false, FFID))
            {
                ViewState["dsColumn"] = ds;
                gvIndex.DataSource = ds.Tables["INDEX"]; gvIndex.DataBind();
                gvDefaultColumn.DataSource = ds.Tables["DEFCOL"]; gvDefaultColumn.DataBind();
                gvAssPro.DataSource = ds.Tables["ASSPRO"]; gvAssPro.DataBind();
            }
        }
        private void FillAlert(string FFID)
        {
            DataTable dt = new ClsAlert().Fill_Alert(FFID).Copy();
            dt.TableName = "Alert";
            if (DSProperty.Tables.Contains("Alert")) DSProperty.Tables.Remove("Alert");
            DSProperty.Tables.Add(dt);
        }
        private void LoadAlertTab()
        {
            FillAlert(FFID);
            DisplayTab("Alert");
            UpdateTab.Update();
        }
        /// <summary>Removes the user's alert NotifyId (its settings, frequency and queued events' rows).</summary>
        private void DeleteAlert(string NotifyId)
        {
            using (var con = new SqlConnection(Common.GetConnStr()))
            {
                con.Open();
                Exec(con, null, "DELETE FROM EMAILALERTSETTINGS WHERE EMAILALERTID = @p0 AND USERID = @p1", NotifyId, clsAppSetting.ApplicationSetting.UserID);
                Exec(con, null, "DELETE FROM EMAILALERTFREQUENCY WHERE EMAILALERTID = @p0", NotifyId);
                Exec(con, null, "DELETE FROM EMAILALERTEVENTS WHERE EMAILALERTID = @p0", NotifyId);
            }
        }
        /// <summary>A new alert: no events checked, the user's address, editable.</summary>
        private void ResetEmailAlertFlags()
        {
            foreach (ASPxCheckBox c in EventFlags("Alert").Concat(new[] { chkAlert_CheckAll, chkAlert_Inherit }))
            {
                c.Checked = false;
                c.ClientEnabled = true;
            }
            foreach (ASPxEditBase c in new ASPxEditBase[] { cmbNotifyType, cmbDay, cmbMonth, cmbAlertTime, txtEmailAlertName, txtUserEmail }) c.ClientEnabled = true;
            txtEmailAlertName.Text = "";
            txtUserEmail.Text = clsAppSetting.ApplicationSetting.UserEmail;
            hdnEmailAlertName.Value = "";
            btnAlert_Delete.ClientEnabled = false;
        }
        private void LoadSectionTab()
        {
            using (var objPropertyDisplay = new PropertyDisplay()) Session["dtSection"] = objPropertyDisplay.FillTab(FFID, "Section");
            var ds = new DataSet();
            DataTable deleted = ((DataTable)Session["dtSection"]).Clone();
            deleted.TableName = "DELETEDSEC";
            ds.Tables.Add(deleted);
            ViewState["dsSection"] = ds;
            DisplayTab("Section");
            UpdateTab.Update();
        }
        /// <summary>The sections the item can be put in, its own selected.</summary>
        private void FillSectionAssign()
        {
            using (var objSection = new ClsSection())
            {
                DataSet ds = objSection.FillSectionAssign(FFID);
                lkupSection.TextField = "SECTIONNAME";
                lkupSection.ValueField = "SECTIONID";
                lkupSection.DataSource = ds.Tables["SECTION"];
                lkupSection.DataBind();
            }
            lkupSection.Value = DSProperty.Tables["General"].Rows[0]["SECTIONID"].ToString();
        }
        private void SectionButtonEnableDisable()
        {
            bool may = clsAppSetting.ApplicationSetting.getCREATESECTIONSright;
            foreach (ASPxButton b in new[] { cmdUpSec, cmdDownSec, cmdAddSection, cmdEditSection, cmdRemoveSection, cmdRemAllSec }) b.ClientEnabled = may;
        }
        #endregion

        #region Save
        /// <summary>Writes the form: name, description, section and version note (General), the profile and index values
        /// (Indexes, when its grid was loaded), the security, audit and available profiles the other tabs chose, and a new alert. The
        /// arguments are the client's flags of the profile, content and version parts; the values are read from the form.</summary>
        private bool PerformSave(string strProfile, string strContent, string strVersion)
        {
            bool file = FFID.StartsWith("FL");
            using (var con = new SqlConnection(Common.GetConnStr()))
            {
                con.Open();
                SqlTransaction tran = con.BeginTransaction();
                try
                {
                    object section = lkupSection.Value == null || lkupSection.Value.ToString() == "" ? (object)DBNull.Value : lkupSection.Value.ToString();
                    if (file)
                        Exec(con, tran, "UPDATE CONTAINER SET FILENAME = @p0, FILEDESC = @p1, SECTIONID = @p2, VERSIONNOTE = @p3, FILEMODIFIEDDATE = GETDATE() WHERE FILEID = @p4",
                            txtName.Text.Trim(), txtDesc.Text.Trim(), section, txtVersionNote.Text, FFID);
                    else
                        Exec(con, tran, "UPDATE FOLDERSTRUCTURE SET FOLDERNAME = @p0, FOLDERDESC = @p1, SECTIONID = @p2, ICONID = ISNULL(@p3, ICONID), FOLDERMODIFIEDDATE = GETDATE() WHERE FOLDERID = @p4",
                            txtName.Text.Trim(), txtDesc.Text.Trim(), section, int.TryParse(hdnIconId.Value, out int icon) ? (object)icon : DBNull.Value, FFID);

                    DataTable props = (DataTable)ViewState["ProfileProperty"];
                    if (props != null && props.Rows.Count > 0)
                    {
                        string ids = "", values = "";
                        foreach (DataRow row in props.Rows)
                        {
                            if (row["ISLIVE"].ToString() == "True" && row["ISMASTER"].ToString() != "True") continue;
                            string value = row["PROPERTYVALUE"].ToString().Trim();
                            if (row["DATATYPE"].ToString().ToUpper() == "USERGROUP" && value != "")
                            {
                                DataRow[] ug = new ClsProfile().getUserGroupProps(row["DYNAMIC_TAGS"].ToString()).Select("NAME = '" + value.Replace("'", "''") + "'");
                                value = ug.Length > 0 ? ug[0]["ID"].ToString() : "";
                            }
                            ids += row["PROPERTYID"] + "♠";
                            values += value + "♠";
                        }
                        Exec(con, tran, file ? "DELETE FROM FILEPROPERTIES WHERE FILEID = @p0" : "DELETE FROM FOLDERPROPERTIES WHERE FOLDERID = @p0", FFID);
                        string was = "";   // the file's profile before
                        if (file)
                            using (var cmd = new SqlCommand("SELECT PROFID FROM CONTAINER WHERE FILEID = @p0", con, tran)) { cmd.Parameters.AddWithValue("@p0", FFID); was = Convert.ToString(cmd.ExecuteScalar()).Trim(); }
                        using (var cmd = new SqlCommand("UPDATEFILEFOLDERPROPERTY", con, tran) { CommandType = CommandType.StoredProcedure })
                        {
                            cmd.Parameters.AddWithValue("@PROPERTYID", ids);
                            cmd.Parameters.AddWithValue("@PROPERTYVALUE", values);
                            cmd.Parameters.AddWithValue("@FILEID", FFID);
                            cmd.Parameters.AddWithValue("@PROFILEID", props.Rows[0]["PROFILEID"].ToString());
                            cmd.Parameters.AddWithValue("@USERID", clsAppSetting.ApplicationSetting.UserID);
                            cmd.ExecuteNonQuery();
                        }
                        // a profile newly given to a file starts the workflows it triggers, as the Profile window does
                        if (file && was != props.Rows[0]["PROFILEID"].ToString())
                            using (var cmd = new SqlCommand("WF_WORKFLOWINITIATE_TRIGGER", con, tran) { CommandType = CommandType.StoredProcedure })
                            {
                                cmd.Parameters.AddWithValue("@PROFILEID", props.Rows[0]["PROFILEID"].ToString());
                                cmd.Parameters.AddWithValue("@FILEID", FFID);
                                cmd.ExecuteNonQuery();
                            }
                    }

                    // security: the parent's or a template's id, or (own rights edited in the grid) the item's own template
                    string table = file ? "CONTAINER" : "FOLDERSTRUCTURE", key = file ? "FILEID" : "FOLDERID";
                    DataTable security = (DataTable)Session["dtSecurity"];
                    if (rdSecurity1.Checked && security != null)
                    {
                        string secId = OtherRow["SECURITYID"].ToString(), name = "";
                        short shown;   // as the form shows the id: 1 the parent's (or no TEMPLATEMASTER row), 2 the item's own, 3 a user template
                        using (var display = new PropertyDisplay()) shown = display.RadioSelection(secId, OtherRow["PARENTSECURITYID"].ToString(), ref name);
                        if (secId == "" || secId == OtherRow["PARENTSECURITYID"].ToString() || shown == 3)
                        {
                            // a new id with its TEMPLATEMASTER row (USERTEMPLATE 0), by which RadioSelection knows it as the item's own; its rows follow
                            using (var cmd = new SqlCommand("NEWSECURITYTEMPLATE", con, tran) { CommandType = CommandType.StoredProcedure })
                            {
                                cmd.Parameters.AddWithValue("@SNAME", FFID);
                                cmd.Parameters.AddWithValue("@SDESC", txtName.Text.Trim());
                                cmd.Parameters.AddWithValue("@USERTEMP", false);
                                cmd.Parameters.AddWithValue("@USERFLAG", "");
                                cmd.Parameters.AddWithValue("@RIGHTFLAG", "");
                                cmd.Parameters.AddWithValue("@UID", clsAppSetting.ApplicationSetting.UserID);
                                cmd.Parameters.Add("@SETEMPID", SqlDbType.Char, 10).Direction = ParameterDirection.Output;
                                cmd.ExecuteNonQuery();
                                secId = cmd.Parameters["@SETEMPID"].Value.ToString().Trim();
                            }
                            OtherRow["SECURITYID"] = secId;
                        }
                        else if (shown == 1)   // an id of the item's own with no TEMPLATEMASTER row (as NEWFOLDER made them before it wrote this row): given its row
                            Exec(con, tran, "INSERT INTO TEMPLATEMASTER (TEMPLATEID, TEMPNAME, TEMPDESC, TEMPTYPE, USERTEMPLATE) VALUES (@p0, @p1, @p2, 'SE', 0)", secId, FFID, txtName.Text.Trim());
                        Exec(con, tran, "DELETE FROM SECURITYTEMPLATE WHERE SECURITYID = @p0", secId);
                        foreach (DataRow r in security.Rows)
                        {
                            if (r["GUID"].ToString() == "GR0001" && r["USER"].ToString() == "Administrator") continue;   // the row ClsSecurity.FillAdminOwner shows, not stored
                            string rights = "";
                            for (int c = 2; c < security.Columns.Count && rights.Length < 12; c++) rights += r[c].ToString() == "Y" ? "Y" : "N";
                            Exec(con, tran, "INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES (@p0, @p1, @p2)", secId, r["GUID"].ToString(), rights);
                        }
                    }
                    else if (rdSecurity2.Checked && cbSecurityTemplate.Value != null)
                        OtherRow["SECURITYID"] = cbSecurityTemplate.Value.ToString();
                    if (OtherRow["SECURITYID"].ToString() != "")
                    {
                        object was;   // a folder's id before: the files and folders below it that hold it (down the tree) follow it
                        using (var cmd = new SqlCommand("SELECT SECURITYID FROM " + table + " WHERE " + key + " = @p0", con, tran)) { cmd.Parameters.AddWithValue("@p0", FFID); was = cmd.ExecuteScalar(); }
                        Exec(con, tran, "UPDATE " + table + " SET SECURITYID = @p0 WHERE " + key + " = @p1", OtherRow["SECURITYID"].ToString(), FFID);
                        if (!file)
                            foreach (string below in new[] { "CONTAINER SET SECURITYID = @p0 WHERE FOLDERID", "FOLDERSTRUCTURE SET SECURITYID = @p0 WHERE FOLDERHEADER" })
                                Exec(con, tran, "WITH T AS (SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERID = @p1 UNION ALL SELECT F.FOLDERID FROM FOLDERSTRUCTURE F INNER JOIN T ON F.FOLDERHEADER = T.FOLDERID WHERE F.SECURITYID = @p2) " +
                                    "UPDATE " + below + " IN (SELECT FOLDERID FROM T) AND SECURITYID = @p2", OtherRow["SECURITYID"].ToString(), FFID, was);
                    }

                    // audit: the parent's or a template's id, or the item's own events
                    if (DSProperty.Tables.Contains("Audit"))
                    {
                        string auditId = OtherRow["AUDITID"].ToString();
                        if (rdAudit1.Checked)
                        {
                            string flags = "0" + string.Concat(EventFlags("Audit").Select(c => c.Checked ? "1" : "0"));
                            string name = "";
                            short shown;   // as the form shows the id, as for the security above
                            using (var display = new PropertyDisplay()) shown = display.RadioSelection(auditId, OtherRow["PARENTAUDITID"].ToString(), ref name);
                            if (auditId == "" || auditId == OtherRow["PARENTAUDITID"].ToString() || shown == 3)
                            {
                                // a new id with its TEMPLATEMASTER row (USERTEMPLATE 0), by which RadioSelection knows it as the item's own
                                using (var cmd = new SqlCommand("NEWAUDITTEMPLATE", con, tran) { CommandType = CommandType.StoredProcedure })
                                {
                                    cmd.Parameters.AddWithValue("@ANAME", FFID);
                                    cmd.Parameters.AddWithValue("@ADESC", txtName.Text.Trim());
                                    cmd.Parameters.AddWithValue("@USERTEMP", false);
                                    cmd.Parameters.AddWithValue("@AUDITFLAG", flags);
                                    cmd.Parameters.AddWithValue("@UID", clsAppSetting.ApplicationSetting.UserID);
                                    cmd.Parameters.Add("@ATTEMPID", SqlDbType.Char, 10).Direction = ParameterDirection.Output;
                                    cmd.ExecuteNonQuery();
                                    auditId = cmd.Parameters["@ATTEMPID"].Value.ToString().Trim();
                                }
                            }
                            else
                            {
                                if (shown == 1)   // an id of the item's own with no TEMPLATEMASTER row (as this save made them before): given its row
                                    Exec(con, tran, "INSERT INTO TEMPLATEMASTER (TEMPLATEID, TEMPNAME, TEMPDESC, TEMPTYPE, USERTEMPLATE) VALUES (@p0, @p1, @p2, 'AT', 0)", auditId, FFID, txtName.Text.Trim());
                                Exec(con, tran, "UPDATE AUDITTEMPLATE SET AUDITFLG = @p0 WHERE AUDITTEMPID = @p1", flags, auditId);
                            }
                        }
                        else if (rdAudit2.Checked && cbAuditTemplate.Value != null)
                            auditId = cbAuditTemplate.Value.ToString();
                        if (auditId != "")
                            Exec(con, tran, "UPDATE " + table + " SET AUDITID = @p0 WHERE " + key + " = @p1", auditId, FFID);
                    }

                    // a new alert (the Alerts tab loaded with none of the user's, events ticked), stored as New cabinet stores one:
                    // the subfolders' digit first, then the events; the day of a weekly or monthly one
                    if (DSProperty.Tables.Contains("Alert") && DSProperty.Tables["Alert"].Rows.Count == 0 && EventFlags("Alert").Any(c => c.Checked))
                        Exec(con, tran, "EXEC SETEMAILALERT @p0, @p1, NULL, @p2, @p3, @p4, @p5, @p6, @p7", FFID, clsAppSetting.ApplicationSetting.UserID,
                            txtEmailAlertName.Text, txtUserEmail.Text.Trim(), (chkAlert_Inherit.Checked ? "1" : "0") + string.Concat(EventFlags("Alert").Select(c => c.Checked ? "1" : "0")),
                            cmbNotifyType.Text, cmbNotifyType.Text == "Weekly" ? cmbDay.Value : cmbNotifyType.Text == "Monthly" ? cmbMonth.Value : "", cmbAlertTime.Text);

                    // the profiles a folder offers: the parent's or a user template
                    if (!file && DSProperty.Tables.Contains("Profiles"))
                    {
                        if (rdProfile2.Checked && cbProfileTemplate.Value != null) OtherRow["PROFILEID"] = cbProfileTemplate.Value.ToString();
                        Exec(con, tran, "UPDATE FOLDERSTRUCTURE SET PROFILEID = @p0 WHERE FOLDERID = @p1",
                            OtherRow["PROFILEID"].ToString() == "" ? (object)DBNull.Value : OtherRow["PROFILEID"].ToString(), FFID);
                        // the profile picked in the list: the one its documents take (GETALL's DEFAULTPROFILE)
                        if (strProfile != "0")
                            Exec(con, tran, "UPDATE FOLDERSTRUCTURE SET PROFID = @p0 WHERE FOLDERID = @p1", strProfile, FFID);
                    }

                    // the folder's sections, when its Sections tab was loaded (LoadSectionTab): those removed (DELETEDSEC),
                    // those added (TRANSTYPE N, or Y once edited) as NewCabinet adds them, the others in the grid's order
                    DataTable sections = (DataTable)Session["dtSection"];
                    if (!file && sections != null && ViewState["dsSection"] != null)
                    {
                        foreach (DataRow r in ((DataSet)ViewState["dsSection"]).Tables["DELETEDSEC"].Rows)
                            Exec(con, tran, "DELETE FROM SECTION WHERE SECTIONID = @p0", r["SECTIONID"].ToString());
                        for (int i = 0; i < sections.Rows.Count; i++)
                        {
                            DataRow r = sections.Rows[i];
                            if (r["TRANSTYPE"].ToString() == "N" || r["TRANSTYPE"].ToString() == "Y")
                                Exec(con, tran, "EXEC ADDSECTION @SECTIONNAME = @p0, @SECTIONDESC = @p1, @SECTIONCOLOR = @p2, @SECORDID = @p3, @SECTYPE = @p4, @FID = @p5, @DEFAULTSECTION = @p6",
                                    r["SECTIONNAME"].ToString(), r["SECDESCRIPTION"], r["COLORNO"], i + 1, r["SECTYPE"], FFID, r["DEFAULTSECTION"]);
                            else
                                Exec(con, tran, "UPDATE SECTION SET SECTIONNAME = @p0, SECDESCRIPTION = @p1, SECCOLOR = @p2, ORDERID = @p3, DEFAULTSECTION = @p4 WHERE SECTIONID = @p5",
                                    r["SECTIONNAME"].ToString(), r["SECDESCRIPTION"], r["COLORNO"], i + 1, r["DEFAULTSECTION"], r["SECTIONID"].ToString());
                        }
                    }
                    tran.Commit();
                }
                catch (Exception ex)
                {
                    tran.Rollback();
                    Common.Error_Display(ex);
                    return false;
                }
            }
            DSProperty.Tables["General"].Rows[0]["NAME"] = txtName.Text.Trim();
            DSProperty.Tables["General"].Rows[0]["DESCR"] = txtDesc.Text.Trim();
            return true;
        }
        #endregion
    }
}
